Imports System.Collections.ObjectModel
Imports System.IO.Ports
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shows MainForm as the program builds it, on the stand-in serial line of stubs/serial-line,
''' and answers its modal message boxes and dialogs as a user would: a timer ticks inside their
''' modal loops and inside the form's DoEvents.
''' </summary>
Friend Class Bench
    Implements IDisposable

    Public ReadOnly Form As MainForm
    ''' <summary>Each message box shown, as "caption: text".</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Runs on each tick while Start Bootload is sending a file.</summary>
    Public DuringTransfer As Action
    ''' <summary>Where the stand-in instrument writes what it took.</summary>
    Public ReadOnly Taken As String
    Private ReadOnly root As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Private ReadOnly answerer As New Timer With {.Interval = 50}
    Private choice As String
    Private instrument As Process
    Private ReadOnly instrumentSaid As New List(Of String)
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Public Sub New(ByVal ParamArray commandLine As String())
        ' MainForm opens the first serial port it can; only behind the stand-in line is that
        ' /dev/ttyACM0 and never the machine's console.
        If Environment.GetEnvironmentVariable("INSTRUMENT_LINE") Is Nothing Then
            Throw New InvalidOperationException("Run the tests through stubs/serial-line.")
        End If
        Taken = IO.Directory.CreateDirectory(IO.Path.Combine(root, "taken")).FullName
        AddHandler answerer.Tick, AddressOf Answer
        answerer.Start()
        ' As My.Application.Run does: the command line, then the main form that it names.
        Dim program As Object = Global.BootLoader.My.Application
        Dim base As Type = GetType(ApplicationServices.WindowsFormsApplicationBase)
        base.GetProperty("InternalCommandLine", Hidden).SetValue(program, New ReadOnlyCollection(Of String)(commandLine))
        base.GetMethod("OnCreateMainForm", Hidden).Invoke(program, Nothing)
        Form = base.GetProperty("MainForm", Hidden).GetValue(program)
        Form.Show()
    End Sub

    Public ReadOnly Property Port As SerialPort
        Get
            Return GetType(MainForm).GetField("m_comPort", Hidden).GetValue(Form)
        End Get
    End Property

    ''' <summary>Makes a firmware folder with the model's files and ver.txt, less those named.</summary>
    Public Function Folder(ByVal model As String, ByVal ParamArray without As String()) As String
        Dim path As String = IO.Directory.CreateDirectory(IO.Path.Combine(root, IO.Path.GetRandomFileName())).FullName
        For Each name As String In Firmware.Files(model).Concat({"ver.txt"}).Except(without)
            IO.File.WriteAllBytes(IO.Path.Combine(path, name), Firmware.Content(name))
        Next
        Return path
    End Function

    Public Sub ChooseModel(ByVal model As String)
        Form.cmbModel.SelectedItem = model
    End Sub

    ''' <summary>Picks the model and a folder made for it, less the files named.</summary>
    Public Sub ChooseModelAndFolder(ByVal model As String, ByVal ParamArray without As String())
        ChooseModel(model)
        Choose(Folder(model, without))
    End Sub

    ''' <summary>Select Folder (or Select File), and the user picks the path in the dialog.</summary>
    Public Sub Choose(ByVal path As String)
        choice = path
        Form.FolderBrowserDlg.SelectedPath = path
        Form.SelFolderBtn.PerformClick()
    End Sub

    Public Sub StartBootload()
        Form.Program.PerformClick()
    End Sub

    ''' <summary>Starts the stand-in instrument on the other end of the line.</summary>
    Public Sub StartInstrument(ByVal ParamArray answers As String())
        Dim exe As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Instrument.exe")
        Dim start As New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" ""{2}"" {3}", exe, Environment.GetEnvironmentVariable("INSTRUMENT_LINE"), Taken, String.Join(" ", answers)))
        start.UseShellExecute = False
        start.RedirectStandardOutput = True
        instrument = Process.Start(start)
        AddHandler instrument.OutputDataReceived, Sub(sender, e)
                                                       SyncLock instrumentSaid
                                                           instrumentSaid.Add(e.Data)
                                                       End SyncLock
                                                   End Sub
        instrument.BeginOutputReadLine()
        WaitForInstrument("Waiting for 0x00")
    End Sub

    ''' <summary>Waits until the instrument has printed a line that starts with the text.</summary>
    Public Sub WaitForInstrument(ByVal text As String)
        Dim limit As Date = Date.Now.AddSeconds(20)
        Do
            SyncLock instrumentSaid
                If instrumentSaid.Exists(Function(line) line IsNot Nothing AndAlso line.StartsWith(text)) Then Return
            End SyncLock
            If Date.Now > limit Then Throw New TimeoutException("The instrument did not say " & text)
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    Public Function TakenFile(ByVal name As String) As Byte()
        Return IO.File.ReadAllBytes(IO.Path.Combine(Taken, name))
    End Function

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        If DuringTransfer IsNot Nothing AndAlso Form.LoadProgressBar.Visible Then DuringTransfer()
        For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not dialog.Modal Then Continue For
            Dim text As FieldInfo = dialog.GetType().GetField("msgbox_text", Hidden)
            If text IsNot Nothing Then
                Messages.Add(dialog.Text & ": " & text.GetValue(dialog))
                dialog.DialogResult = DialogResult.OK
                Continue For
            End If
            ' A folder or file dialog: the folder is picked already; a file's name is typed in.
            For Each control As Control In dialog.Controls
                If TypeOf control Is ComboBox AndAlso CType(control, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then control.Text = choice
            Next
            For Each control As Control In dialog.Controls
                If control.Text = "OK" Or control.Text = "Open" Then CType(control, Button).PerformClick()
            Next
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        answerer.Stop()
        Form.Close()
        Form.Dispose()
        If instrument IsNot Nothing AndAlso Not instrument.HasExited Then instrument.Kill()
        IO.Directory.Delete(root, True)
    End Sub
End Class

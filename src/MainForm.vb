' Windows form that loads instrument firmware over a serial port. The user picks a model in
' cmbModel, which sets the file names, then a folder or single file; GetBootFiles builds
' m_fileList from that choice. The Program button is enabled only while the port is open, a folder
' is chosen and the files exist. Program_Click sends 0x00 at 19200 baud and reads one reply byte
' that chooses the loader file, sends that file with SendFile, then moves both sides to 57600 with
' SetBaudRate. It then sends each file in m_fileList with an erase handshake and returns to 19200.
' m_bootloading is True during the transfer and stops the form from closing.
Imports System.IO.Ports
Public Class MainForm
    'Return Values
    Private Const FAILURE As Integer = -1 'Program terminated with error
    Private Const SUCCESS As Integer = 0 'Program terminated ok
    Private Const ABORTED As Integer = 1 'Delivery aborted by User
    Private Const TIMED_OUT As Integer = 2 'Communications error (Could possibly be an aborted delivery
    Private Const CSUM_ERR As Integer = 3 'Checksum error on received record

    'File Names
    Private flLoadProgram As String
    ''' <summary>
    ''' These four fields are filled by cmbModel_SelectedIndexChanged. Until a model is picked they
    ''' are Nothing, and GetBootFiles and Program_Click read them.
    ''' </summary>
    Private bootloadProgram As String
    Private modelNumber As String
    Private fixedFiles As String()

    'Bootload response
    Private Const C165_BOOTLOAD As Byte = &HB5
    ''' <summary>
    ''' The first byte the instrument answers to the 0x00 probe chooses the loader. Either bootload
    ''' value selects bootloadProgram, and QUARTET_RELOAD selects flLoadProgram.
    ''' </summary>
    Private Const C165_BOOTLOAD_HA As Byte = &HD5
    Private Const QUARTET_RELOAD As Byte = &HD7

    'Flash Status after erase
    Private Const ERASE_FINISHED As Byte = &HC6
    Private Const ERASE_FAILED As Byte = &HE7
    ''' <summary>
    ''' With the 500 ms ReadTimeout set in InitComPort, this allows 120 timed-out reads before the
    ''' erase is given up.
    ''' </summary>
    Private Const ERASE_TIMEOUT As Integer = 60000 'ms to wait for the erase status

    'Send File Types
    Private Const LOAD_TYPE As Integer = 1
    ''' <summary>
    ''' A LOAD_TYPE file starts with a two-byte erase command and gets a progress bar and possibly
    ''' an end-of-file byte. A SEND_TYPE file is streamed byte for byte.
    ''' </summary>
    Private Const SEND_TYPE As Integer = 2

    'Hex Record Types
    Private Const HEX_DATA_RECORD As Byte = &H0
    ''' <summary>
    ''' END_OF_FILE_RECORD is written alone by SendEOF. BAUD_RATE_RECORD is the first byte of the
    ''' two-byte command in SetBaudRate.
    ''' </summary>
    Private Const END_OF_FILE_RECORD As Byte = &H1
    Private Const ADDRESS_RECORD As Byte = &H4
    Private Const START_ADDRESS_RECORD As Byte = &H5
    Private Const BAUD_RATE_RECORD As Byte = &H8
    Private Const LOAD_TYPE_RECORD As Byte = &H9

    ''' <summary>
    ''' SendFile collects file bytes into a buffer of this size and writes it whenever it fills,
    ''' updating status and progress once per chunk.
    ''' </summary>
    Private Const PROG_BUF_SIZE As Integer = 1024

    'Com Port
    Private m_comPort As SerialPort
    ''' <summary>
    ''' Set only by a successful OpenComPort and cleared by CloseComPort. With m_bootFolderSelected
    ''' and m_fileListOk it gates the Program button.
    ''' </summary>
    Private m_comPortOpen As Boolean = False

    'Boot Folder
    Private m_bootFolder As String
    Private m_bootFolderSelected As Boolean = False

    'Boot Files
    Private m_fileList As String()
    Private m_fileListOk As Boolean = False

    'Bootloading in progress
    Private m_bootloading As Boolean = False

    'Firmware is in a single file, not multiple files
    Private m_singleFile As Boolean = False

    ''' <summary>
    ''' The members are 0, 1 and 2, not rates. SetBaudRate maps each to a setting byte and a port
    ''' speed.
    ''' </summary>
    Public Enum BaudRates As Integer
        Baud_19200
        Baud_38400
        Baud_57600
    End Enum


    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.Text = Application.ProductName
    End Sub

    ''' <summary>
    ''' Uses non-short-circuit And, so all three flags are read and all must be True.
    ''' </summary>
    Private Function ProgramBtnEnable() As Boolean
        Return (m_comPortOpen And m_bootFolderSelected And m_fileListOk)
    End Function
    ''' <summary>
    ''' A port held elsewhere raises UnauthorizedAccessException, which is reported only when
    ''' reportError is True. Any other exception is always reported. On failure m_comPortOpen keeps
    ''' its value, and every caller reaches here with it False.
    ''' </summary>
    Private Sub OpenComPort(ByVal reportError As Boolean)
        Try
            Me.m_comPort.Open()
            m_comPortOpen = True
        Catch e As UnauthorizedAccessException
            If reportError = True Then
                MsgBox("COM port is in use.", MsgBoxStyle.Exclamation, "Com Port Error")
                Me.UpdateStatus("COM PORT IN USE")
            End If
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Exclamation, "Com Port Error")
            Me.UpdateStatus("COM PORT ERROR")
        End Try

    End Sub

    ''' <summary>
    ''' Errors from Close are swallowed so that the flag is always reset for a later OpenComPort.
    ''' </summary>
    Private Sub CloseComPort()
        If m_comPortOpen = True Then
            Try
                Me.m_comPort.Close()
            Catch
            End Try
            m_comPortOpen = False
        End If
    End Sub

    ''' <summary>
    ''' Tries the listed ports in order until one opens. If COM1 is busy and COM3 opens in the list
    ''' COM1, COM3, COM4, then i is 1. An empty list makes Items(0) throw, and MainForm_Load's
    ''' handler catches that.
    ''' </summary>
    Private Sub InitComPort()
        Dim i As Integer = 0

        'Create Port Object
        m_comPort = New SerialPort

        'Set Com Port properties
        With m_comPort
            'Name comes from selected com port
            .PortName = ComPortList.Items(i)

            'Baud rate must be 19200 for communications with bootloader
            .BaudRate = 19200
            .DataBits = 8
            .StopBits = IO.Ports.StopBits.One
            .Parity = IO.Ports.Parity.None
            .ReadTimeout = 500
            .WriteTimeout = -1
        End With

        'Try to open port with last selected or first port in list
        Me.OpenComPort(False)
        ' Stops at the last index, Count - 1, so each port is tried at most once.
        While m_comPortOpen = False And i < ComPortList.Items.Count - 1
            i = i + 1
            m_comPort.PortName = ComPortList.Items(i)
            Me.OpenComPort(False)
        End While
        If m_comPortOpen = True Then
            ' Changing the selection raises ComPortList_SelectedIndexChanged, which closes this
            ' port and reopens it with errors reported.
            ComPortList.SelectedIndex = i
        Else
            MsgBox("All COM ports are in use.", MsgBoxStyle.Exclamation, "Com Port Error")
            Me.UpdateStatus("ALL COM PORTS IN USE!")
        End If

    End Sub

    ''' <summary>
    ''' Returns the first line of ver.txt in the boot folder. A missing file or read error gives "",
    ''' and the caller then keeps the version fields hidden.
    ''' </summary>
    Private Function GetVersionInfo() As String
        Dim fileName As String = Me.m_bootFolder & "\ver.txt"
        Dim versionString As String

        Try
            Using sReader As System.IO.StreamReader = New System.IO.StreamReader(fileName)
                versionString = sReader.ReadLine()
                sReader.Close()
            End Using

            Return versionString
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' In single-file mode the list is just the chosen file. Otherwise it holds one full path per
    ''' name in fixedFiles, in that order; three names give three paths. It returns False at the
    ''' first missing file, and the callers store the result in m_fileListOk.
    ''' </summary>
    Private Function GetBootFiles() As Boolean
        Dim fileName As String
        Dim arrayIndex As Integer = 0
        Dim fixedFile As String

        If m_singleFile Then
            ReDim Preserve m_fileList(0)
            m_fileList(arrayIndex) = FolderText.Text
            Return True
        End If

        For Each fixedFile In fixedFiles

            fileName = Me.m_bootFolder & "\" & fixedFile

            If IO.File.Exists(fileName) = False Then
                MsgBox("Firmware file missing in this folder.", MsgBoxStyle.Exclamation, "File Error")
                Me.UpdateStatus("FILE ERROR")
                Return False
            End If

            arrayIndex = arrayIndex + 1
            ' Growing the array to arrayIndex at each step leaves it exactly fixedFiles.Length
            ' long on success.
            ReDim Preserve m_fileList(arrayIndex - 1)
            m_fileList(arrayIndex - 1) = fileName

        Next

        Return True
    End Function

    ''' <summary>
    ''' Cancelling while m_bootloading is True keeps the form open, whether closing comes from the
    ''' Exit menu or the window frame.
    ''' </summary>
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Prevent closure during bootload operation
        If m_bootloading = True Then
            e.Cancel = True
        Else
            e.Cancel = False
            If m_comPort Is Nothing = False Then
                Me.CloseComPort()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any failure while listing or opening ports disables the port list and leaves the Program
    ''' button off. The command-line scan runs either way.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim portNames As String()

        Try
            portNames = SerialPort.GetPortNames
            Array.Sort(portNames, New ComPortNameComparer())
            ComPortList.Items.AddRange(portNames)
            Me.InitComPort()
        Catch ex As Exception
            ComPortList.Enabled = False
            Program.Enabled = Me.ProgramBtnEnable
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Com Port Error")
            Me.UpdateStatus("COM PORT ERROR")
        End Try

        For Each arg As String In My.Application.CommandLineArgs
            ' Any argument containing "sf" in any case, such as "/SF", switches to single-file
            ' mode.
            If arg.ToLower.Contains("sf") Then
                m_singleFile = True
                SelFolderBtn.Text = "Select File"
            End If
        Next

    End Sub

    Private Sub Program_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Program.Click
        Dim bootCmd(1) As Byte
        Dim bootResponse(1) As Byte
        Dim programFile As String
        Dim index As Integer
        Dim returnVal As Integer = SUCCESS
        Dim fileCount As Integer
        Dim followOn As Boolean

        'Disable buttons
        ComPortList.Enabled = False
        SelFolderBtn.Enabled = False
        Program.Enabled = False
        ExitToolStripMenuItem.Enabled = False
        cmbModel.Enabled = False

        'Check to see if instrument is in bootload mode
        If (modelNumber = "ML243xx") Then
            MsgBox("Set the instrument to bootload mode by pressing: System > Service > More > More > More > Empty > Empty > Bootload.", MsgBoxStyle.Information, "Bootload Mode Check")
        Else
            MsgBox("Set the instrument to bootload mode by pressing: System > Service > Upgrade.", MsgBoxStyle.Information, "Bootload Mode Check")
        End If

        'Send 0x00 to change baud rate on instrument
        Me.UpdateStatus("Communicating with Instrument...")
        ' The 0x00 byte goes out at 19200 baud. The single reply byte is read below within the 500
        ' ms ReadTimeout.
        bootCmd(0) = 0

        Try
            m_comPort.Write(bootCmd, 0, 1)
        Catch
            MsgBox("Could not write to COM port.", MsgBoxStyle.Exclamation, "Com Port Error")
            Me.UpdateStatus("COM PORT ERROR")
            ComPortList.Enabled = True
            SelFolderBtn.Enabled = True
            Me.CloseComPort()
            Program.Enabled = Me.ProgramBtnEnable
            ExitToolStripMenuItem.Enabled = True
            cmbModel.Enabled = True
            Exit Sub
        End Try

        'Expect response of "C165_BOOTLOAD" from the custom bootload command
        'or C165_BOOTLOAD_HA from the hardware assist
        Try
            ' A read that times out raises TimeoutException, which lands in the Catch as "No
            ' response".
            m_comPort.Read(bootResponse, 0, 1)
            If bootResponse(0) = C165_BOOTLOAD Then
                programFile = m_bootFolder & "\" & bootloadProgram
            ElseIf bootResponse(0) = C165_BOOTLOAD_HA Then
                programFile = m_bootFolder & "\" & bootloadProgram
            ElseIf bootResponse(0) = QUARTET_RELOAD Then
                programFile = m_bootFolder & "\" & flLoadProgram
            Else
                MsgBox("Unknown response.  Restart instrument and ensure that bootload mode is selected and cable is connected from PC to power meter.", MsgBoxStyle.Exclamation, "Comms Error")
                Me.UpdateStatus("COMMS ERROR")
                ComPortList.Enabled = True
                SelFolderBtn.Enabled = True
                Program.Enabled = True
                ExitToolStripMenuItem.Enabled = True
                cmbModel.Enabled = True
                Exit Sub
            End If
        Catch
            MsgBox("No response.  Restart instrument and ensure that bootload mode is selected.", MsgBoxStyle.Exclamation, "Comms Error")
            Me.UpdateStatus("COMMS ERROR")
            ComPortList.Enabled = True
            SelFolderBtn.Enabled = True
            Program.Enabled = True
            ExitToolStripMenuItem.Enabled = True
            cmbModel.Enabled = True
            Exit Sub
        End Try

        ' Checks only the loader file here. The files in m_fileList were checked by GetBootFiles
        ' when the folder or model was chosen.
        If IO.File.Exists(programFile) = False Then
            MsgBox("Firmware file(s) missing in this folder.", MsgBoxStyle.Exclamation, "File Error")
            Me.UpdateStatus("FILE ERROR")
            ComPortList.Enabled = True
            SelFolderBtn.Enabled = True
            Program.Enabled = True
            ExitToolStripMenuItem.Enabled = True
            cmbModel.Enabled = True
            Exit Sub
        End If

        ' Set before any transfer, so FormClosing refuses to close from here until the flag is
        ' cleared.
        m_bootloading = True

        Try
            'Send the bootload loader program
            Me.UpdateStatus("Sending loader file...")
            returnVal = Me.SendFile(programFile, SEND_TYPE, False)
            If returnVal <> SUCCESS Then
                ComPortList.Enabled = True
                SelFolderBtn.Enabled = True
                Program.Enabled = True
                ExitToolStripMenuItem.Enabled = True
                cmbModel.Enabled = True
                m_bootloading = False
                Exit Sub

            End If
            Me.UpdateStatus("Waiting for loader to start...")
            ' Gives the loader two seconds to start before it must accept the baud-rate command.
            System.Threading.Thread.Sleep(2000)

            'Switch processing side to the bootload loader
            Me.SetBaudRate(BaudRates.Baud_57600)
            ' SetBaudRate has already moved both ends to 57600, so every file below is sent at
            ' that rate.
            fileCount = m_fileList.GetLength(0)

            'The first files are typically loaded to flash on the 16-bit processor.
            'The last file is typically to be loaded to ram on the 32-bit processor
            index = 1
            ' The loop variable only counts passes, and index picks the file. With three files
            ' followOn is True, True, False, so only the last file triggers SendEOF and the first
            ' two lose their final byte in SendFile.
            For Each programFile In m_fileList
                If index = fileCount Then
                    followOn = False
                Else
                    followOn = True
                End If
                returnVal = SendFile(m_fileList(index - 1), LOAD_TYPE, followOn)
                If returnVal <> SUCCESS Then
                    Exit For
                End If
                index = index + 1
            Next

            ' Runs after both success and failure so that the next session starts at 19200. It is
            ' skipped when an exception reaches the Catch below.
            Me.SetBaudRate(BaudRates.Baud_19200)
            If returnVal = SUCCESS Then
                Me.UpdateStatus("OPERATION COMPLETE")
            Else
                Me.UpdateStatus("OPERATION FAILED")
            End If
        Catch ex As Exception
            ' A port or file error ends the transfer. The port is closed and set back to 19200, so
            ' that choosing it again allows another try.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Com Port Error")
            Me.UpdateStatus("OPERATION FAILED")
            Me.CloseComPort()
            m_comPort.BaudRate = 19200
        End Try

        ' Program is re-evaluated rather than forced on, because the Catch may have closed the
        ' port.
        ComPortList.Enabled = True
        SelFolderBtn.Enabled = True
        Program.Enabled = Me.ProgramBtnEnable
        ExitToolStripMenuItem.Enabled = True
        cmbModel.Enabled = True
        m_bootloading = False

    End Sub

    ''' <summary>
    ''' Returns SUCCESS, or FAILURE when the erase is refused or not answered. Exceptions from
    ''' File.Open, ReadByte or a serial write are not caught here and reach the caller; the file is
    ''' closed either way.
    ''' </summary>
    Private Function SendFile(ByVal filename As String, ByVal fileType As Integer, ByVal followOn As Boolean) As Integer

        ' Per file, the order is: two erase bytes, wait for ERASE_FINISHED, then the data.
        ' SEND_TYPE skips the erase.
        Dim bootResponse(1) As Byte
        Dim eraseCmd(1) As Byte
        Dim fileSize As Long
        Dim fHandle As System.IO.FileStream
        Dim ii As Long
        Dim fileGroup As String
        Dim FileGroupTotalCnt As Integer
        Dim bytesInBuf As Integer
        Dim progBuf(PROG_BUF_SIZE - 1) As Byte
        Dim [Continue] As Boolean = True
        Dim eraseWait As Integer = 0

        'Open File and get size
        fHandle = IO.File.Open(filename, System.IO.FileMode.Open, System.IO.FileAccess.Read)

        Try
            'Display file name
            Me.CurrentFileText.Text = System.IO.Path.GetFileName(filename)

            fileSize = fHandle.Length
            ' A follow-on file's last byte is never read or sent. A 5000-byte LOAD_TYPE file sent
            ' with followOn gives 2 erase bytes and then 4997 data bytes.
            If followOn = True Then
                fileSize = fileSize - 1
            End If
            Me.CurrentFileSizeText.Text = fileSize

            'Erase flash must be done with quartet fl loader
            'Send erase command
            If fileType = LOAD_TYPE Then
                Me.UpdateStatus("Erasing flash...")

                ' ReadByte gives -1 past the end, which does not convert to Byte, so a file under
                ' two bytes throws here.
                For ii = 0 To 1
                    eraseCmd(ii) = fHandle.ReadByte()
                Next
                m_comPort.Write(eraseCmd, 0, 2)
                fileSize = fileSize - 2

                'Get response indicating erase status
                While [Continue]
                    Try
                        m_comPort.Read(bootResponse, 0, 1)
                        ' Any byte other than ERASE_FINISHED, including ERASE_FAILED, ends the
                        ' erase as a failure.
                        If bootResponse(0) = ERASE_FINISHED Then
                            [Continue] = False
                        ElseIf bootResponse(0) <> ERASE_FINISHED Then
                            MsgBox("Failed to erase flash.  Restart instrument.", MsgBoxStyle.Exclamation, "Programming Error")
                            Me.UpdateStatus("COMMS ERROR")

                            fHandle.Close()
                            Return (FAILURE)

                        End If
                    Catch ex As TimeoutException
                        ' Each read waits ReadTimeout; the erase gets ERASE_TIMEOUT in all.
                        eraseWait = eraseWait + m_comPort.ReadTimeout
                        ' Each timeout adds 500 ms, so the 120th timeout reaches 60000 and the
                        ' method gives up.
                        If eraseWait >= ERASE_TIMEOUT Then
                            MsgBox("No response to erase command.  Restart instrument.", MsgBoxStyle.Exclamation, "Comms Error")
                            Me.UpdateStatus("COMMS ERROR")
                            Return (FAILURE)
                        End If
                    End Try
                End While

            End If

            'Show progress bar
            If fileType = LOAD_TYPE Then
                Me.LoadProgressBar.Visible = True
                ' Maximum is the data byte count after the erase bytes are removed, so
                ' FileGroupTotalCnt can never push Value past it.
                Me.LoadProgressBar.Maximum = fileSize
                Me.LoadProgressBar.Value = 0
            End If

            'Send <fileType> file
            If fileType = LOAD_TYPE Then
                fileGroup = "Programming flash"
            Else
                fileGroup = "Sending loader program"
            End If
            Me.UpdateStatus(String.Format("{0}...", fileGroup))

            bytesInBuf = 0
            FileGroupTotalCnt = 0
            ' Reads exactly fileSize bytes. For 4997 bytes that is four full writes of 1024, with
            ' the remaining 901 sent after the loop.
            For ii = 1 To fileSize
                progBuf(bytesInBuf) = fHandle.ReadByte()
                bytesInBuf = bytesInBuf + 1
                FileGroupTotalCnt = FileGroupTotalCnt + 1

                If bytesInBuf = PROG_BUF_SIZE Then
                    ' Shows the running count, such as "Programming flash 2048", and UpdateStatus
                    ' repaints it while the loop blocks.
                    Me.UpdateStatus(String.Format("{0} {1:D}", fileGroup, FileGroupTotalCnt))
                    m_comPort.Write(progBuf, 0, bytesInBuf)
                    bytesInBuf = 0
                    If fileType = LOAD_TYPE Then
                        Me.LoadProgressBar.Value = FileGroupTotalCnt
                    End If

                End If
            Next

            'Send any remaining data
            If bytesInBuf > 0 Then
                m_comPort.Write(progBuf, 0, bytesInBuf)
            End If
        Finally
            'close file
            fHandle.Close()
        End Try

        'Send end of file
        If fileType = LOAD_TYPE Then

            ' Only the last file in the list gets the end-of-file byte, so the follow-on files
            ' form one continuous stream.
            If followOn = False Then
                SendEOF()
            End If

            'hide progress bar
            Me.LoadProgressBar.Visible = False
        End If

        Me.CurrentFileText.Text = "-"
        Me.CurrentFileSizeText.Text = "-"

        Return (SUCCESS)

    End Function

    ''' <summary>
    ''' Writes the single END_OF_FILE_RECORD byte at the current port speed.
    ''' </summary>
    Private Sub SendEOF()
        Dim bootCmd(0) As Byte

        'Send end of file command
        bootCmd(0) = END_OF_FILE_RECORD
        m_comPort.Write(bootCmd, 0, 1)


    End Sub

    ''' <summary>
    ''' DoEvents repaints the label and handles pending input during the blocking transfers.
    ''' Program_Click disables its controls before it calls this.
    ''' </summary>
    Private Sub UpdateStatus(ByVal Text As String)
        Me.StatusText.Text = Text
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Sends BAUD_RATE_RECORD followed by the rate in thousands (19, 38 or 57) at the old speed. It
    ''' waits two seconds for the instrument to switch and only then changes the local port.
    ''' Reversing that order would send the command at a speed the instrument is not using.
    ''' </summary>
    Private Sub SetBaudRate(ByVal newBaudRate As BaudRates)
        Dim bootCmd(1) As Byte
        Dim newSetting As Byte
        Dim newBaudRateVal As Integer

        Select Case newBaudRate
            Case BaudRates.Baud_19200
                newSetting = 19
                newBaudRateVal = 19200

            Case BaudRates.Baud_38400
                newSetting = 38
                newBaudRateVal = 38400

            Case BaudRates.Baud_57600
                newSetting = 57
                newBaudRateVal = 57600

        End Select

        'Send Baud Rate setting command
        bootCmd(0) = BAUD_RATE_RECORD
        bootCmd(1) = newSetting
        m_comPort.Write(bootCmd, 0, 2)

        'Wait for baud rate to change
        System.Threading.Thread.Sleep(2000)

        m_comPort.BaudRate = newBaudRateVal

    End Sub

    ''' <summary>
    ''' Rebuilds the list each time it opens, so ports added since start-up appear. The open port
    ''' object is left as it is.
    ''' </summary>
    Private Sub ComPortList_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComPortList.DropDown
        Dim portNames As String()

        Try
            portNames = SerialPort.GetPortNames
            Array.Sort(portNames, New ComPortNameComparer())
            ComPortList.Items.Clear()
            ComPortList.Items.AddRange(portNames)

        Catch ex As Exception
            ComPortList.Enabled = False
            Program.Enabled = Me.ProgramBtnEnable
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Com Port Error")
            Me.UpdateStatus("COM PORT ERROR")
        End Try
    End Sub
    ''' <summary>
    ''' Only after InitComPort has created the port. The current port is closed before the new name
    ''' is set, because SerialPort does not allow renaming an open port.
    ''' </summary>
    Private Sub ComPortList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComPortList.SelectedIndexChanged
        If m_comPort Is Nothing = False Then

            'Close Port
            Me.CloseComPort()

            'Open new selection
            m_comPort.PortName = ComPortList.SelectedItem
            Me.OpenComPort(True)
            Program.Enabled = Me.ProgramBtnEnable

            If m_comPortOpen = True Then
                Me.UpdateStatus("")
            End If
        End If

    End Sub

    Private Sub SelFolderBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelFolderBtn.Click
        Dim result As DialogResult
        ' Single-file mode takes a file and derives the folder from its path. Folder mode takes a
        ' folder and also shows the version from ver.txt.
        If m_singleFile Then
            result = OpenFileDialog1.ShowDialog
            If result = DialogResult.OK Then
                FolderText.Text = OpenFileDialog1.FileName
                ' i counts the characters from the last directory separator ("\" on Windows, "/"
                ' under Mono) to the end. For "C:\fw\a.bin" (11 chars, last "\" at position 6),
                ' i = 6 and the folder is "C:\fw". Like the folder-mode path, it has no trailing
                ' separator.
                Dim i As Integer = Len(FolderText.Text) - (InStrRev(FolderText.Text, IO.Path.DirectorySeparatorChar) - 1)
                m_bootFolder = Microsoft.VisualBasic.Left(FolderText.Text, Len(FolderText.Text) - i)
                m_bootFolderSelected = True
                ' In single-file mode GetBootFiles stores the chosen file and always succeeds.
                m_fileListOk = GetBootFiles()
                Program.Enabled = Me.ProgramBtnEnable

                If m_fileListOk Then
                    Me.UpdateStatus("")
                End If
            End If
        Else
            result = FolderBrowserDlg.ShowDialog
            If result = DialogResult.OK Then
                VersionText.Text = ""
                VersionText.Visible = False
                VersionLabel.Visible = False

                FolderText.Text = FolderBrowserDlg.SelectedPath
                m_bootFolder = FolderText.Text
                m_bootFolderSelected = True
                FolderToolTip.SetToolTip(FolderText, FolderText.Text)
                m_fileListOk = GetBootFiles()
                Program.Enabled = Me.ProgramBtnEnable

                If m_fileListOk Then
                    Me.UpdateStatus("")
                    VersionText.Text = Me.GetVersionInfo()
                    If VersionText.Text <> "" Then
                        VersionText.Visible = True
                        VersionLabel.Visible = True
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox.Show()
    End Sub

    ''' <summary>
    ''' Closing goes through MainForm_FormClosing, which closes the port or refuses while
    ''' bootloading.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub
    Private Sub SelectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SelFolderBtn.PerformClick()
    End Sub

    Private Sub MenuStrip_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuStrip.ItemClicked

    End Sub

    ''' <summary>
    ''' Sets the loader names and required files for each known model. Any other text leaves the
    ''' previous values in place.
    ''' </summary>
    Private Sub cmbModel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbModel.SelectedIndexChanged
        If cmbModel.Text = "ML243xx" Then
            flLoadProgram = "FL_LOAD.BIN"
            bootloadProgram = "BOOTLOAD.BIN"
            modelNumber = "ML243xx"
            fixedFiles = {"QUART_FL.BIN"}
        ElseIf cmbModel.Text = "ML248xA" Then
            flLoadProgram = "FL_LOAD.AXF"
            bootloadProgram = "BOOTLOAD.AXF"
            modelNumber = "ML248xA"
            fixedFiles = {"STING_FL.AXF", "DSPCODEC.AXF"}
        ElseIf cmbModel.Text = "ML248xB_ML249xA" Then
            flLoadProgram = "FL_LOAD.AXF"
            bootloadProgram = "BOOTLOAD.AXF"
            modelNumber = "ML248xB_ML249xA"
            fixedFiles = {"STING_FL.AXF", "DSPCODEC.AXF", "TIGFISH.AXF"}
        End If

        ' Before any model is chosen both names are Nothing, which VB compares equal to "", so the
        ' folder button stays disabled.
        If (flLoadProgram <> "" And bootloadProgram <> "") Then
            SelFolderBtn.Enabled = True
        Else
            SelFolderBtn.Enabled = False
        End If

        ' A folder already chosen is checked again for this model's files.
        If m_bootFolderSelected Then
            m_fileListOk = GetBootFiles()
            Program.Enabled = Me.ProgramBtnEnable
        End If
    End Sub
End Class

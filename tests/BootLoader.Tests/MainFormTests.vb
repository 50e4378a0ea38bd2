Imports System.Reflection

Public Class MainFormTests
    ''' <summary>
    ''' This is the AssemblyProductAttribute that My.Application.Info.ProductName reads; the form
    ''' title and the about box should both show it.
    ''' </summary>
    Private Shared ReadOnly Product As String = GetType(MainForm).Assembly.GetCustomAttribute(Of AssemblyProductAttribute)().Product

    <Fact>
    Public Sub StartOpensTheFirstPortInOrder()
        Using bench As New Bench()
            Dim ports As String() = bench.Form.ComPortList.Items.Cast(Of String)().ToArray()
            ' The line the tests run behind gives /dev/ttyACM0 and /dev/ttyACM1, which the list
            ' puts first.
            Assert.Equal({"/dev/ttyACM0", "/dev/ttyACM1"}, ports.Take(2))
            ' The list is already in ComPortNameComparer order.
            Assert.Equal(ports.OrderBy(Function(name) name, New ComPortNameComparer()), ports)
            Assert.Equal("/dev/ttyACM0", bench.Form.ComPortList.SelectedItem)
            Assert.True(bench.Port.IsOpen)
            Assert.Equal("/dev/ttyACM0", bench.Port.PortName)
            Assert.Equal(Product, bench.Form.Text)
            Assert.Empty(bench.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingAPortOpensItOrReportsTheError()
        Using bench As New Bench()
            bench.ChooseModelAndFolder("ML243xx")
            Assert.True(bench.Form.Program.Enabled)

            bench.Form.ComPortList.SelectedItem = "/dev/ttyACM1"
            ' Opening /dev/ttyACM1 is expected to fail. Single asserts exactly one box, and the
            ' split keeps the caption before the first colon.
            Assert.Equal("Com Port Error", bench.Messages.Single().Split(":"c)(0))
            Assert.Equal("COM PORT ERROR", bench.Form.StatusText.Text)
            Assert.False(bench.Port.IsOpen)
            Assert.False(bench.Form.Program.Enabled)

            bench.Form.ComPortList.SelectedItem = "/dev/ttyACM0"
            Assert.True(bench.Port.IsOpen)
            Assert.Equal("/dev/ttyACM0", bench.Port.PortName)
            ' The status clears and Start Bootload comes back on, since the model and folder are
            ' still chosen.
            Assert.Equal("", bench.Form.StatusText.Text)
            Assert.True(bench.Form.Program.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ComparerCountsTheNumberInAName()
        Dim names As String() = {"COM10", "/dev/ttyS0", "COM2", "/dev/ttyACM10", "COM", "/dev/ttyACM2", "COM02", "/dev/ttyUSB0", "COM1"}
        ' The text before the trailing digits orders first, by ordinal, so / comes before C. Then
        ' the number decides: COM counts as 0 and comes before COM1. COM02 and COM2 tie at 2, and
        ' the ordinal tie-break puts 0 before 2.
        Array.Sort(names, New ComPortNameComparer())
        Assert.Equal({"/dev/ttyACM2", "/dev/ttyACM10", "/dev/ttyS0", "/dev/ttyUSB0", "COM", "COM1", "COM02", "COM2", "COM10"}, names)
    End Sub

    <Fact>
    Public Sub HelpAboutShowsTheProduct()
        Using bench As New Bench()
            bench.Form.AboutToolStripMenuItem.PerformClick()
            ' The about box is still open after the click returns.
            Dim about As AboutBox = Application.OpenForms.OfType(Of AboutBox)().Single()
            Assert.Equal(Product, about.ProductNameLabel.Text)
            about.OKButton.PerformClick()
            Assert.True(about.IsDisposed)
        End Using
    End Sub
End Class

''' <summary>
''' Runs whole bootloads through Bench against the instrument program on the other end of the line,
''' which keeps what it took in loader.bin and load.bin. Each case sets the instrument's answers, a
''' model and a folder, and presses Start Bootload. It then checks the status text, the last message
''' box, the bytes taken and the port's rate.
''' </summary>
Public Class BootloadTests
    ''' <summary>
    ''' A baud-rate record, &amp;H8 then 19 for 19200; the instrument keeps it as the end of
    ''' load.bin.
    ''' </summary>
    Private Shared ReadOnly BackTo19200 As Byte() = {&H8, 19}

    <Fact>
    Public Sub StartBootloadSendsTheLoaderAndEveryFile()
        Using bench As New Bench()
            ' With no answers given, the instrument replies &HB5 to the 0x00 and &HC6 to the erase
            ' command.
            bench.StartInstrument()
            bench.ChooseModelAndFolder("ML248xB_ML249xA")
            bench.StartBootload()

            Assert.Equal("OPERATION COMPLETE", bench.Form.StatusText.Text)
            ' The instrument writes its files only after the record back to 19 and a second of
            ' quiet, so the test waits for its Wrote line.
            bench.WaitForInstrument("Wrote")
            Assert.Equal(Firmware.Content("BOOTLOAD.AXF"), bench.TakenFile("loader.bin"))
            ' With &HB5, FL_LOAD.AXF is never sent. Each firmware file but the last arrives short
            ' of its final byte, and the end records follow.
            Assert.Equal(Firmware.LoadPhase("STING_FL.AXF", "DSPCODEC.AXF", "TIGFISH.AXF"), bench.TakenFile("load.bin"))
            Assert.Equal(19200, bench.Port.BaudRate)
        End Using
    End Sub

    <Fact>
    Public Sub InstrumentAnswersChooseTheBranch()
        ' QUARTET_RELOAD: the FL_LOAD file is the loader.
        Using bench As New Bench()
            bench.StartInstrument("&HD7")
            bench.ChooseModelAndFolder("ML243xx")
            bench.StartBootload()
            Assert.Equal("OPERATION COMPLETE", bench.Form.StatusText.Text)
            bench.WaitForInstrument("Wrote")
            Assert.Equal(Firmware.Content("FL_LOAD.BIN"), bench.TakenFile("loader.bin"))
            Assert.Equal(Firmware.LoadPhase("QUART_FL.BIN"), bench.TakenFile("load.bin"))
        End Using

        ' An unknown answer, and no answer at all: nothing is sent and the user may try again.
        For Each answer As String In {"&H42", Nothing}
            Using bench As New Bench()
                ' Without an instrument, nothing answers the 0x00; &H42 is an answer with no
                ' branch.
                If answer IsNot Nothing Then bench.StartInstrument(answer)
                bench.ChooseModelAndFolder("ML243xx")
                bench.StartBootload()
                Assert.Equal("COMMS ERROR", bench.Form.StatusText.Text)
                ' Messages are recorded as caption: text, so the prefix covers the caption and the
                ' start of the text.
                Assert.StartsWith(If(answer Is Nothing, "Comms Error: No response.", "Comms Error: Unknown response."), bench.Messages.Last())
                Assert.True(bench.Form.Program.Enabled And bench.Form.SelFolderBtn.Enabled And bench.Form.ComPortList.Enabled)
                Assert.True(bench.Form.ExitToolStripMenuItem.Enabled)
            End Using
        Next

        ' The loader that the answer names is missing.
        Using bench As New Bench()
            bench.StartInstrument()
            ' Selection accepts a folder without its loaders, so the missing BOOTLOAD.BIN is found
            ' only once the &HB5 answer names it.
            bench.ChooseModelAndFolder("ML243xx", "BOOTLOAD.BIN")
            bench.StartBootload()
            Assert.Equal("FILE ERROR", bench.Form.StatusText.Text)
            Assert.Equal("File Error: Firmware file(s) missing in this folder.", bench.Messages.Last())
        End Using

        ' ERASE_FAILED, and no erase answer within a minute: the load stops and both ends go back
        ' to 19200.
        For Each answer As String In {"&HE7", "none"}
            Using bench As New Bench()
                bench.StartInstrument("&HB5", answer)
                bench.ChooseModelAndFolder("ML248xA")
                bench.StartBootload()
                Assert.Equal("OPERATION FAILED", bench.Form.StatusText.Text)
                Assert.Equal(If(answer = "none", "Comms Error: No response to erase command.  Restart instrument.", "Programming Error: Failed to erase flash.  Restart instrument."), bench.Messages.Last())
                Assert.Equal(19200, bench.Port.BaudRate)
                bench.WaitForInstrument("Wrote")
                ' The instrument drops the rate record that opens the phase and keeps the two-byte
                ' erase command, answering it or not. It then keeps the &H8 19 the form sends on
                ' giving up, which ends the phase.
                Assert.Equal(Firmware.Content("STING_FL.AXF").Take(2).Concat(BackTo19200), bench.TakenFile("load.bin"))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub ClosingWaitsForTheTransfer()
        Using bench As New Bench()
            Dim refused As Boolean = False
            bench.DuringTransfer = Sub()
                                       bench.Form.Close()
                                       ' This is set on every tick, so the assert sees the last
                                       ' one: Close left the form shown with Exit and the model
                                       ' list disabled.
                                       refused = bench.Form.Visible And Not (bench.Form.ExitToolStripMenuItem.Enabled Or bench.Form.cmbModel.Enabled)
                                   End Sub
            bench.StartInstrument()
            bench.ChooseModelAndFolder("ML243xx")
            bench.StartBootload()
            Assert.True(refused)
            Assert.Equal("OPERATION COMPLETE", bench.Form.StatusText.Text)

            bench.Form.ExitToolStripMenuItem.PerformClick()
            Assert.False(bench.Form.Visible)
            Assert.False(bench.Port.IsOpen)
        End Using

        ' The port fails during the transfer: it ends, and the port, closed and back at 19200,
        ' may be chosen again.
        Using bench As New Bench()
            bench.DuringTransfer = Sub()
                                       ' Cleared first so the port is closed on one tick only.
                                       bench.DuringTransfer = Nothing
                                       bench.Port.Close()
                                   End Sub
            bench.StartInstrument()
            bench.ChooseModelAndFolder("ML243xx")
            bench.StartBootload()
            Assert.Equal("OPERATION FAILED", bench.Form.StatusText.Text)
            Assert.StartsWith("Com Port Error: ", bench.Messages.Last())
            Assert.Equal(19200, bench.Port.BaudRate)
            Assert.True(bench.Form.ComPortList.Enabled And bench.Form.ExitToolStripMenuItem.Enabled)
            bench.Form.Close()
            Assert.False(bench.Form.Visible)
        End Using
    End Sub
End Class

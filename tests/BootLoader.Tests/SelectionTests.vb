''' <summary>
''' Checks how choosing a model and then a folder or a file enables Select Folder and Start
''' Bootload, using folders that Bench builds from Firmware's lists less the named files. Folder
''' mode is checked for each model, for ver.txt and for a missing file. Single-file mode is run
''' through a whole bootload.
''' </summary>
Public Class SelectionTests
    <Fact>
    Public Sub EachModelSetsItsFiles()
        Using bench As New Bench()
            ' Select Folder stays off until a model is chosen.
            Assert.False(bench.Form.SelFolderBtn.Enabled)
            For Each model As String In Firmware.Files.Keys
                bench.ChooseModel(model)
                Assert.True(bench.Form.SelFolderBtn.Enabled)
                ' The model's firmware files alone, without the loaders, make a complete folder.
                Dim files As String() = Firmware.Files(model).Skip(2).ToArray()
                bench.Choose(bench.Folder(model, Firmware.Files(model).Take(2).ToArray()))
                Assert.True(bench.Form.Program.Enabled, model)
                ' Dropping the model's last firmware file instead turns Start Bootload off.
                bench.Choose(bench.Folder(model, files.Last()))
                Assert.False(bench.Form.Program.Enabled, model)
            Next

            ' Another model checks the chosen folder again for its own files.
            bench.ChooseModelAndFolder("ML248xA")
            ' The ML248xA folder holds only .AXF files, so ML243xx finds its .BIN files missing.
            bench.ChooseModel("ML243xx")
            Assert.Equal("File Error: Firmware file missing in this folder.", bench.Messages.Last())
            Assert.False(bench.Form.Program.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub FolderModeChecksTheFolder()
        Using bench As New Bench()
            bench.ChooseModel("ML248xA")
            bench.Choose(bench.Folder("ML248xA"))
            Assert.True(bench.Form.Program.Enabled)
            Assert.True(bench.Form.VersionText.Visible)
            ' VersionText holds only the first line of ver.txt.
            Assert.Equal("V2.07", bench.Form.VersionText.Text)

            bench.Choose(bench.Folder("ML248xA", "ver.txt"))
            ' ver.txt is optional: without it the version is hidden rather than reported as an
            ' error.
            Assert.True(bench.Form.Program.Enabled)
            Assert.False(bench.Form.VersionText.Visible Or bench.Form.VersionLabel.Visible)

            bench.Choose(bench.Folder("ML248xA", "DSPCODEC.AXF"))
            ' Single shows that the two earlier folders raised no message box.
            Assert.Equal("File Error: Firmware file missing in this folder.", bench.Messages.Single())
            Assert.Equal("FILE ERROR", bench.Form.StatusText.Text)
            Assert.False(bench.Form.Program.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SingleFileModeSendsTheChosenFile()
        ' The -SF command line turns on single-file mode.
        Using bench As New Bench("-SF")
            Assert.Equal("Select File", bench.Form.SelFolderBtn.Text)
            bench.StartInstrument()
            bench.ChooseModel("ML243xx")
            Dim folder As String = bench.Folder("ML243xx")
            Dim file As String = IO.Path.Combine(folder, "FIRMWARE.BIN")
            ' FIRMWARE.BIN is in no model's list; in this mode the chosen file is sent whatever
            ' its name.
            IO.File.WriteAllBytes(file, Firmware.Content("FIRMWARE.BIN"))
            bench.Choose(file)
            Assert.Equal(file, bench.Form.FolderText.Text)
            Assert.True(bench.Form.Program.Enabled)

            bench.StartBootload()
            Assert.Equal("OPERATION COMPLETE", bench.Form.StatusText.Text)
            bench.WaitForInstrument("Wrote")
            ' The &HB5 loader BOOTLOAD.BIN comes first, then the chosen file whole as the only and
            ' last file, then the end records.
            Assert.Equal(Firmware.Content("BOOTLOAD.BIN"), bench.TakenFile("loader.bin"))
            Assert.Equal(Firmware.LoadPhase("FIRMWARE.BIN"), bench.TakenFile("load.bin"))
        End Using
    End Sub
End Class

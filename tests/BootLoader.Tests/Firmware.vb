''' <summary>
''' The firmware files that cmbModel_SelectedIndexChanged names for each model, loaders first, and
''' made-up contents for them.
''' </summary>
Friend Module Firmware
    Public ReadOnly Files As New Dictionary(Of String, String()) From {
        {"ML243xx", {"BOOTLOAD.BIN", "FL_LOAD.BIN", "QUART_FL.BIN"}},
        {"ML248xA", {"BOOTLOAD.AXF", "FL_LOAD.AXF", "STING_FL.AXF", "DSPCODEC.AXF"}},
        {"ML248xB_ML249xA", {"BOOTLOAD.AXF", "FL_LOAD.AXF", "STING_FL.AXF", "DSPCODEC.AXF", "TIGFISH.AXF"}}}

    Public Function Content(ByVal name As String) As Byte()
        If name = "ver.txt" Then Return Text.Encoding.ASCII.GetBytes("V2.07" & vbCrLf & "second line" & vbCrLf)
        Dim random As New Random(name.GetHashCode())
        Dim data(random.Next(1500, 3500)) As Byte
        random.NextBytes(data)
        ' The first two bytes are the erase command; they must not look like a baud-rate record.
        data(0) = &HEE
        Return data
    End Function

    ''' <summary>What the instrument takes in the load phase: each follow-on file less its last
    ''' byte, the last file whole, END_OF_FILE_RECORD and the baud-rate record back to 19.</summary>
    Public Function LoadPhase(ByVal ParamArray files As String()) As Byte()
        Dim expected As New List(Of Byte)
        For Each name As String In files
            Dim data As Byte() = Content(name)
            expected.AddRange(If(name Is files.Last(), data, data.Take(data.Length - 1)))
        Next
        expected.AddRange({&H1, &H8, 19})
        Return expected.ToArray()
    End Function
End Module

' Stand-in instrument: there is no instrument on these machines, so this console program plays
' the instrument's side of the bootload protocol that MainForm.vb writes, on the other end of the
' stand-in serial line (stubs/serial-line). It answers from what it is sent and keeps what it
' took: the loader in loader.bin and the load phase in load.bin of the folder it is given.
' Usage: mono Instrument.exe LINE FOLDER [BOOTLOAD_ANSWER] [ERASE_ANSWER]
' The answers are bytes such as &HD7; they are &HB5 (C165_BOOTLOAD) and &HC6 (ERASE_FINISHED)
' when not given. An ERASE_ANSWER of none leaves the erase command unanswered.
Imports System.IO.Ports

Module Instrument
    Private Const BAUD_RATE_RECORD As Byte = &H8

    Sub Main(ByVal args As String())
        Dim bootloadAnswer As Byte = &HB5
        Dim eraseAnswer As Byte = &HC6
        If args.Length > 2 Then bootloadAnswer = CByte(args(2))
        Dim answersErase As Boolean = args.Length < 4 OrElse args(3) <> "none"
        If args.Length > 3 And answersErase Then eraseAnswer = CByte(args(3))

        Dim port As New SerialPort(args(0), 19200, Parity.None, 8, StopBits.One)
        ' A second of quiet ends what the instrument takes in one go.
        port.ReadTimeout = 1000
        port.Open()
        port.DiscardInBuffer()

        Do
            Console.WriteLine("Waiting for 0x00")
            Do
                Try
                    If port.ReadByte() = 0 Then Exit Do
                Catch ex As TimeoutException
                End Try
            Loop
            port.Write({bootloadAnswer}, 0, 1)
            Console.WriteLine("Answered 0x00 with &H{0:X2}", bootloadAnswer)

            Dim loader As Byte() = TakeUntilQuiet(port)
            Console.WriteLine("Took the loader: {0} bytes", loader.Length)

            ' The baud-rate record that starts the load phase is not part of it; the one back to 19
            ' ends it and is.
            Dim loadPhase As New IO.MemoryStream
            Dim rate As Integer = 0
            Do Until rate = 19
                Dim taken As Byte() = TakeUntilQuiet(port)
                If rate <> 0 Then loadPhase.Write(taken, 0, taken.Length)
                Dim newRate As Integer = BaudRateRecord(taken)
                If newRate <> 0 Then
                    rate = newRate
                    ' 19, 38 and 57 stand for 19200, 38400 and 57600.
                    port.BaudRate = (rate \ 19) * 19200
                    Console.WriteLine("Set the line to {0} baud", port.BaudRate)
                ElseIf answersErase Then
                    port.Write({eraseAnswer}, 0, 1)
                    Console.WriteLine("Answered the erase command with &H{0:X2}", eraseAnswer)
                End If
            Loop

            IO.File.WriteAllBytes(IO.Path.Combine(args(1), "loader.bin"), loader)
            IO.File.WriteAllBytes(IO.Path.Combine(args(1), "load.bin"), loadPhase.ToArray())
            Console.WriteLine("Wrote loader.bin and load.bin: {0} bytes in the load phase", loadPhase.Length)
        Loop
    End Sub

    ''' <summary>
    ''' Takes all that arrives until the line has been quiet for a second after the first byte.
    ''' </summary>
    Private Function TakeUntilQuiet(ByVal port As SerialPort) As Byte()
        Dim taken As New IO.MemoryStream
        Dim buffer(4095) As Byte
        Do
            Try
                taken.Write(buffer, 0, port.Read(buffer, 0, buffer.Length))
            Catch ex As TimeoutException
                If taken.Length > 0 Then Return taken.ToArray()
            End Try
        Loop
    End Function

    ''' <summary>
    ''' Returns the rate in thousands (19, 38 or 57) when the bytes end in a baud-rate record, else 0.
    ''' </summary>
    Private Function BaudRateRecord(ByVal taken As Byte()) As Integer
        Dim n As Integer = taken.Length
        If n >= 2 AndAlso taken(n - 2) = BAUD_RATE_RECORD AndAlso (taken(n - 1) = 19 Or taken(n - 1) = 38 Or taken(n - 1) = 57) Then
            Return taken(n - 1)
        End If
        Return 0
    End Function
End Module

''' <summary>
''' Orders serial port names so that the number at the end of a name counts as a number: COM2
''' comes before COM10, /dev/ttyACM2 before /dev/ttyACM10. Names are otherwise ordered by their
''' text.
''' </summary>
Public Class ComPortNameComparer
    Implements IComparer(Of String)

    Private Shared ReadOnly Digits As Char() = "0123456789".ToCharArray()

    Public Function Compare(ByVal x As String, ByVal y As String) As Integer Implements IComparer(Of String).Compare
        Dim xText As String = x.TrimEnd(Digits)
        Dim yText As String = y.TrimEnd(Digits)
        Dim result As Integer = String.CompareOrdinal(xText, yText)

        If result = 0 Then
            result = Val(x.Substring(xText.Length)).CompareTo(Val(y.Substring(yText.Length)))
        End If
        If result = 0 Then
            result = String.CompareOrdinal(x, y)
        End If
        Return result
    End Function
End Class

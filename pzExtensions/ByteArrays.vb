''' <summary>
''' Byte array helpers.
''' </summary>
Public NotInheritable Class ByteArrays

    Private Sub New()
    End Sub

    ''' <summary>
    ''' True when both arrays have the same length and the same bytes.
    ''' </summary>
    Public Shared Function AreEqual(bytsFirst() As Byte, bytsSecond() As Byte) As Boolean
        If bytsFirst.Length <> bytsSecond.Length Then Return False
        For i As Integer = 0 To bytsFirst.Length - 1
            If bytsFirst(i) <> bytsSecond(i) Then Return False
        Next
        Return True
    End Function

End Class

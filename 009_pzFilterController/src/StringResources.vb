''' <summary>
''' Hidden-string accessor. The text behind each number is not available here, so fg hands back
''' the number it is given, as text.
''' </summary>
Friend Module StringResources

    Friend Function fg(ByVal id As Integer) As String
        Return id.ToString()
    End Function

End Module

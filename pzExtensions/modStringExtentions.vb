''' <summary>
''' Zero-terminated ASCII strings as the descriptor bytes hold them.
''' </summary>
Public Module modStringExtentions

    ''' <summary>
    ''' The string as ASCII bytes followed by one zero byte.
    ''' </summary>
    <Extension()>
    Public Function ToASCIIZBytes(strValue As String) As Byte()
        Return Encoding.ASCII.GetBytes(strValue & vbNullChar)
    End Function

    ''' <summary>
    ''' The ASCII text up to the first zero byte (or the whole array when it has none).
    ''' </summary>
    <Extension()>
    Public Function ToStringFromASCII(bytsBytes() As Byte) As String
        Dim intLength As Integer = Array.IndexOf(bytsBytes, CByte(0))
        Return Encoding.ASCII.GetString(bytsBytes, 0, If(intLength < 0, bytsBytes.Length, intLength))
    End Function

End Module

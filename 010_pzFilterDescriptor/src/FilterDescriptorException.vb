''' <summary>
''' Thrown when a filter descriptor cannot be encoded or decoded.
''' </summary>
Public Class FilterDescriptorException : Inherits Exception

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub

End Class

''' <summary>
''' Event arguments that carry one value of type T, fixed at construction and exposed read-only
''' through Value.
''' </summary>
Public Class ChangedEventArgs(Of T)
    Inherits EventArgs

    Private _val As T

    <DebuggerStepThrough()>
    Public Sub New(ByVal value As T)
        _val = value
    End Sub

    Public ReadOnly Property Value As T
        Get
            Return _val
        End Get
    End Property
End Class

''' <summary>
''' Three cancel values; None is zero, so an unset variable holds it.
''' </summary>
Public Enum CancelOption
    None
    Canceled
    NotCanceled
End Enum

''' <summary>
''' The function the form is showing; None until one is chosen.
''' </summary>
Public Enum ViewMode
    None
End Enum

''' <summary>
''' Same order and values as Windows Forms' DialogResult, which the WinForms dialog service maps it to.
''' </summary>
Public Enum PZDialogResult
    None
    OK
    Cancel
    Abort
    Retry
    Ignore
    Yes
    No
End Enum

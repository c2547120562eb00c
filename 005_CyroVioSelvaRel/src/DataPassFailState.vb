''' <summary>
''' NotRun - no data.
''' </summary>
Public Enum DataPassFailState
    NotRun
    Pass
    Fail
    ''' <summary>
    ''' Error is bracketed because it is a Visual Basic keyword.
    ''' </summary>
    [Error]
    NotSupported
End Enum

Option Explicit On
Option Infer Off
Option Strict On

''' <summary>
''' Represents the functional grouping of one or more related variables that provide mutual functionality.
''' </summary>
Public Enum ExposureGroupType
    ''' <summary>
    '''  An exposure group that is associated with one or more borrowers.
    ''' </summary>
    Borrower

    ''' <summary>
    ''' An exposure group that is not defined with a specific software parameter.  
    ''' </summary>
    SoftwareParameter

    ''' <summary>
    ''' An exposure group that is for tracing from a dialog and can be cleared parameter.  
    ''' </summary>
    LoggedTrace

    ''' <summary>
    ''' An exposure group that is not defined a borrower, software parameter, or loggged trace.
    ''' </summary>
    Other

End Enum

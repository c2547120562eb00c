Namespace DataDisplay
''' <summary>
''' String, Date and Boolean are bracketed because they are Visual Basic keywords.
''' </summary>
Public Enum ColumnDataType
    None
    Numeric
    [String]
    [Date]
    [Boolean]
    PassFail
End Enum
End Namespace

Namespace DataDisplay
<Flags()>
Public Enum ColumnVisibility
    None = 0
    Table = 1
    Report = 1 << 1
    ''' <summary>
    ''' All is 3, so both HasFlag(Table) and HasFlag(Report) are True for it.
    ''' </summary>
    All = Table Or Report
End Enum
End Namespace

' Describes one column of an automatically built data view: its name, header text, visibility,
' data type and report settings, such as whether it is a pass/fail column or repeats on every
' report page.
Namespace DataDisplay

    Public Interface IAutoDataViewColumn

        ReadOnly Property ColumnName As String

        ReadOnly Property ColumnHeader As String

        ''' <summary>
        ''' Unlike the other members, this width can also be set by callers.
        ''' </summary>
        Property ReportColumnMinWidth As Decimal

        ReadOnly Property ColumnVisibility As ColumnVisibility

        ReadOnly Property ColumnDataType As ColumnDataType

        ReadOnly Property IsPassFailColumn As Boolean

        ReadOnly Property IncludeOnAllReportPages As Boolean

    End Interface

End Namespace

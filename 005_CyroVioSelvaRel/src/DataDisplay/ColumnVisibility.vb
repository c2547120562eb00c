Option Explicit On
Option Infer Off
Option Strict On

Namespace DataDisplay
    ''' <summary>
    ''' Represents whether the column is shown on either in the report, the table, both report and table, or
    ''' not displayed at all.  This gives the user the flexibility in the report and allows the status to be
    ''' used as a filter.
    ''' </summary>
    ''' <remarks>
    ''' This class is to be implemented into the user interface and/or database function classes.
    ''' </remarks>
    <Flags()>
    Public Enum ColumnVisibility
        ''' <summary>
        ''' Represents that the column is invisible in the table or report, i.e., not displayed.
        ''' </summary>
        None = 0

        ''' <summary>
        ''' Represents that the column is visible in the report.
        ''' </summary>
        Report = &H1

        ''' <summary>
        ''' Represents that the column is visible in the table.
        ''' </summary>
        Table = &H2

        ''' <summary>
        ''' Represents that the column is visible in both the table and report.
        ''' </summary>
        Both = Report Or Table

        ''' <summary>
        ''' All is 3, so both HasFlag(Table) and HasFlag(Report) are True for it.
        ''' </summary>
        All = Table Or Report

    End Enum

    ''' <summary>
    ''' The report and table checks each test a single bit, so Both satisfies both. IsInvisible
    ''' needs exactly None, so an undefined value such as 4 counts as neither visible nor invisible.
    ''' </summary>
    Public Module ColumnVisibilityExtensions

        Public Function IsVisibleInReport(visibility As ColumnVisibility) As Boolean
            Return (visibility And ColumnVisibility.Report) <> 0
        End Function


        Public Function IsVisibleInTable(visibility As ColumnVisibility) As Boolean
            Return (visibility And ColumnVisibility.Table) <> 0
        End Function


        Public Function IsInvisible(visibility As ColumnVisibility) As Boolean
            Return visibility = ColumnVisibility.None
        End Function

    End Module
End Namespace

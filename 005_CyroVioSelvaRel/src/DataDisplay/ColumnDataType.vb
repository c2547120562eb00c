Option Explicit On
Option Infer Off
Option Strict On

Namespace DataDisplay
    ''' <summary>
    ''' ColumnDataType represents a classification of data.  Ignoring all the different mathematical, physical, or
    ''' other representations of discrete and continuous domains, a domain can be categorized as classification:
    ''' types of character strings, ordered collection of values, and Boolean and more or less can represents
    ''' the data.
    ''' String, Date and Boolean are bracketed because they are Visual Basic keywords.
    ''' </summary>
    Public Enum ColumnDataType
        ''' <summary>
        ''' Represents the value Nothing.  In that sense, the domain is represents no type of data.
        ''' </summary>
        None

        ''' <summary>
        ''' Represents the ordered arrangement of digits as a string of characters, for examples numbers 1, 2, 3, e.g., 1, 1.23, -5, etc.
        ''' </summary>
        Numeric

        ''' <summary>
        ''' Represents the ordered arrangement of string of Unicode characters used for signs, symbols, text, image, and other
        ''' like visual objects.
        ''' </summary>
        [String]

        ''' <summary>
        ''' Represents a string of characters that follow a Date and Time syntax, e.g., "M/d/yyyy h:mm:ss", "h:mm:ss", etc.
        ''' Note that the date and time could be in a culture representation but must still represent date and time values.
        ''' </summary>
        [Date]

        ''' <summary>
        ''' Represents a Boolean data type that only takes "true" or "false", not other values.
        ''' </summary>
        [Boolean]

        ''' <summary>
        ''' Represents either a pass, fail, or valued representation that can be reported. <see cref="ReturnState" /> for more information.
        ''' </summary>
        PassFail
    End Enum

    ''' <summary>
    ''' Each function tests for exactly one member. None, and any value outside the enum, return
    ''' False from all of them.
    ''' </summary>
    Public Module ColumnDataTypeExtensions
        Public Function IsNumeric(columnDataType As ColumnDataType) As Boolean
            Return columnDataType = ColumnDataType.Numeric
        End Function


        Public Function IsString(columnDataType As ColumnDataType) As Boolean
            Return columnDataType = ColumnDataType.String
        End Function


        Public Function IsDate(columnDataType As ColumnDataType) As Boolean
            Return columnDataType = ColumnDataType.Date
        End Function


        Public Function IsBoolean(columnDataType As ColumnDataType) As Boolean
            Return columnDataType = ColumnDataType.Boolean
        End Function


        ''' <summary>
        ''' A PassFail column is not treated as Numeric or Boolean. Only this function reports it.
        ''' </summary>
        Public Function IsPassFail(columnDataType As ColumnDataType) As Boolean
            Return columnDataType = ColumnDataType.PassFail
        End Function
    End Module
End Namespace

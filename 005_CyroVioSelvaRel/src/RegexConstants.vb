''' <summary>
''' Common regular expressions for consistency; however, the code should still verify the given value is what is expected.
''' Doing only the regular expression can conceivably still allow values that are not in the table and/or out of the expected range,
''' e.g, January 32, 1943 is not a valid day but passes Month Day Year Regex.  There is no regular expression for LDT, Standard Time, etc.
''' </summary>
Public NotInheritable Class RegexConstants
    ''' <summary>
    ''' Private so the class is never instantiated. Its members are used through the type name.
    ''' </summary>
    Private Sub New()

    End Sub
    ''' <summary>
    ''' The value is an unsigned integer made of digits only, no decimal values.
    ''' </summary>
    Public Const RegexInteger As String = "^[0-9]*$"

    ''' <summary>
    ''' The value may have a leading minus sign and is a decimal value with only one period.
    ''' </summary>
    Public Const RegexDecimal As String = "^(-?(([0-9]*\.[0-9]*)?|\.[0-9]*|[0-9]*))$"

    ''' <summary>
    ''' Returns a regular expression for a hex number of the given number of nibbles, with or without the 0x or &amp;H prefix.
    ''' </summary>
    Public Shared Function RegexHexNumberMethod(nibbleCount As Integer) As String
        ' The doubled braces yield literal braces around the count, so the match has exactly
        ' that many hex digits. With 4 this gives
        ' "^((0[xX])[0-9A-Fa-f]{4}|(&[hH])[0-9A-Fa-f]{4}|[0-9A-Fa-f]{4})$". That accepts
        ' "0x1A2F", "&H1A2F" and "1a2f", but rejects "1A2" and "0x1A2F0". With 0, only "0x",
        ' "&H" (in either case) or an empty string match.
        Return $"^((0[xX])[0-9A-Fa-f]{{{nibbleCount}}}|(&[hH])[0-9A-Fa-f]{{{nibbleCount}}}|[0-9A-Fa-f]{{{nibbleCount}}})$"
    End Function

    ''' <summary>
    ''' The value is a hex number with or without the 0x or &amp;H prefix.
    ''' </summary>
    Public Const RegexHexNumber As String = "^(((((0[xX])|(&[hH]))[0-9a-fA-F]*))|([0-9a-fA-F]*))$"

    ''' <summary>
    ''' The value is a hex number with 0x or &amp;H as the prefix.
    ''' </summary>
    Public Const RegexHexNumberWithPrefix As String = "^(((0[xX])|(&[hH]))[0-9a-fA-F]*)$"

    ''' <summary>
    ''' The value is a hex number without the prefixes.
    ''' </summary>
    Public Const RegexHexNumberWithoutPrefix As String = "^[0-9a-fA-F]*$"

    ''' <summary>
    ''' Returns a value that checks whether the time is a valid month-day-year.  Not Validated Means:
    ''' Cannot guarantee that the given day is in the given year; rather all "M/D/Y" strings that match the RegEx qualify to be a MDY.
    ''' Year can only be between 00 and 20**
    ''' Month can only be 1 to 12.
    ''' Day can only be 1 to 31.
    ''' </summary>
    Public Const RegexMonthDayYear As String = "^(((0|)[1-9]|1[0-2])\/((0|)[1-9]|([1-2]|)\d|3[0-1])\/(19|20|21|)\d\d)$"

    ''' <summary>
    ''' Regexes the military time.  Not Validated Means:
    ''' The first value can be 0-9 or 00-09.  This seems inconsistent; however, in terms of the RegEx there is a difference between 9
    ''' and 09 for the military time representation. Hours can only be 0-23; Minutes can only 0-59, Seconds can only be 0-59;
    ''' </summary>
    Public Const RegexMilitaryTime As String = "^(((0|)\d|1\d|2[0-3])\:[0-5]\d\:[0-5]\d)$"

    ''' <summary>
    ''' Regexes the standard time.  Not Validated Means:
    ''' Hours can only be 0-12; Minutes can only 0-59, Seconds can only be 0-59;  Postmeridem Notation can be am, Am, pm, pM, etc.
    ''' </summary>
    Public Const RegexStandardTime As String = "^(((0|)[1-9]|1[0-2])\:[0-5]\d\:[0-5]\d(|(\s|)(AM|am|Am|PM|pm|Pm)))$"

    ''' <summary>
    ''' The standard time expression without the start and end anchors.
    ''' </summary>
    Public Const RegexStandardTimeBase As String = "((0|)[1-9]|1[0-2])\:[0-5]\d\:[0-5]\d(|(\s|)(AM|am|Am|PM|pm|Pm))"

    ''' <summary>
    ''' The month-day-year expression without the start and end anchors.
    ''' </summary>
    Public Const RegexMonthDayYearBase As String = "((0|)[1-9]|1[0-2])\/((0|)[1-9]|([1-2]|)\d|3[0-1])\/(19|20|21|)\d\d"

    ''' <summary>
    ''' The military time expression without the start and end anchors.
    ''' </summary>
    Public Const RegexMilitaryTimeBase As String = "((0|)\d|1\d|2[0-3])\:[0-5]\d\:[0-5]\d"

    ''' <summary>
    ''' Regex for Date & Military Time or Date & Standard Time.
    ''' </summary>
    Public Const RegexDateTime As String = "^((((0|)[1-9]|1[0-2])\/((0|)[1-9]|([1-2]|)\d|3[0-1])\/(19|20|21|)\d\d) (((((0|)\d|1\d|2[0-3])\:[0-5]\d\:[0-5]\d))|((((0|)[1-9]|1[0-2])\:[0-5]\d\:[0-5]\d(|(\s|)(AM|am|Am|PM|pm|Pm))))))$"

    ''' <summary>
    ''' Regex for Date & Military Time
    ''' </summary>
    Public Const RegexMilitaryOnlyDateTime As String = "^((((0|)[1-9]|1[0-2])\/((0|)[1-9]|([1-2]|)\d|3[0-1])\/(19|20|21|)\d\d) ((((0|)\d|1\d|2[0-3])\:[0-5]\d\:[0-5]\d)))$"

    ''' <summary>
    ''' Regex for Date & Standard Time
    ''' </summary>
    Public Const RegexStandardOnlyDateTime As String = "^((((0|)[1-9]|1[0-2])\/((0|)[1-9]|([1-2]|)\d|3[0-1])\/(19|20|21|)\d\d) ((((0|)[1-9]|1[0-2])\:[0-5]\d\:[0-5]\d(|(\s|)(AM|am|Am|PM|pm|Pm)))))$"

    ''' <summary>
    ''' Value begins with a letter and then has any number of letters, numbers, and underscores.  With an underscore being the only supported
    ''' seperator character.  Acceptable as column names for a database.
    ''' </summary>
    Public Const RegexValidNameForVariable As String = "^(?=[a-zA-Z])\w*$"

    ''' <summary>
    ''' Value begins with a letter and then has any number of letters, numbers, underscores, and spaces.
    ''' </summary>
    Public Const RegexValidNameWithSpaceForVariable As String = "^(?=[a-zA-Z])[ \w]*$"
End Class

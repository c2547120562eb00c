' The test assembly states its identity by attribute, so New ConfigurationManagementInfo(assembly)
' takes the attribute branch and reads the build date of a real file.
<Assembly: ConfigurationManagementInfoAssembly("GM 999", "999001 B", "Shared Types Tests", "999001 B Shared Types Tests")>

''' <summary>
''' This assembly carries a ConfigurationManagementInfoAssembly attribute, so the tests that use it
''' take the attribute branch. The other tests use dynamic assemblies or given values.
''' </summary>
Public Class SharedTypesTests
    ''' <summary>
    ''' The folders come back with a trailing separator in FullName, so expected paths add it.
    ''' </summary>
    Private Shared ReadOnly Sep As String = Path.DirectorySeparatorChar

    ''' <summary>
    ''' Builds an empty assembly in memory; only its name counts, and Run access means nothing is
    ''' written to disk.
    ''' </summary>
    Private Shared Function NamedAssembly(name As String) As Assembly
        Return AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName(name), AssemblyBuilderAccess.Run)
    End Function

    <Fact>
    Public Sub FoldersFollowTheAssemblyIdentity()
        ' Worked case: "123123 A ABC" gives group "GM 123" and part "123123 A".
        ' ApplicationConfiguration becomes root\GM 123\123123 A, ApplicationStorage becomes
        ' root\123123 A ABC, and MachineConfiguration becomes root\Settings. ConfigLocation is
        ' left unset by this constructor.
        Dim dirs As New ApplicationDirectories(New ConfigurationManagementInfo(NamedAssembly("123123 A ABC")))
        Dim root As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "CyroVio")
        Assert.Equal(Path.Combine(root, "GM 123", "123123 A") & Sep, dirs.GetSpecialDirectory(PZSpecialDirectories.ApplicationConfiguration).FullName)
        Assert.Equal(Path.Combine(root, "123123 A ABC") & Sep, dirs.ApplicationStorage.FullName)
        Assert.Equal(Path.Combine(root, "Settings") & Sep, dirs.GetSpecialDirectory(PZSpecialDirectories.MachineConfiguration).FullName)
        Assert.Null(dirs.GetSpecialDirectory(PZSpecialDirectories.ConfigLocation))
    End Sub

    <Fact>
    Public Sub InstallLocationJoinsProgramFilesAndManufacturerOnce()
        Dim dirs As New ApplicationDirectories(New ConfigurationManagementInfo("GM 123", "123456", "ABC", "123456 ABC"))
        ' The folder is Program Files only when both the OS and the process are 64-bit, else
        ' Program Files (x86). The manufacturer folder must appear just once in the joined path.
        Dim programFiles As String = Environment.GetFolderPath(If(Environment.Is64BitOperatingSystem AndAlso Environment.Is64BitProcess, Environment.SpecialFolder.ProgramFiles, Environment.SpecialFolder.ProgramFilesX86))
        Assert.Equal(Path.GetFullPath(Path.Combine(programFiles, "CyroVio", "GM 123", "123456")) & Sep, dirs.GetSpecialDirectory(PZSpecialDirectories.ApplicationInstall).FullName)
    End Sub

    <Fact>
    Public Sub GivenPathsGetASeparatorAndBlanksStayUnset()
        Dim given As String = Path.Combine(Path.GetTempPath(), "cfg")
        ' The second and third arguments, "" and " ", are blank and leave their folders Nothing,
        ' just as Nothing does. The two paths, one without and one with a trailing separator, both
        ' come back with exactly one.
        Dim dirs As New ApplicationDirectories(Nothing, "", " ", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                               given, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, given & Sep)
        Assert.Equal(given & Sep, dirs.GetSpecialDirectory(PZSpecialDirectories.ConfigLocation).FullName)
        Assert.Equal(given & Sep, dirs.CalConfigLocation.FullName)
        Assert.Null(dirs.GetSpecialDirectory(PZSpecialDirectories.ManufacturerRoot))
        Assert.Null(dirs.GlobalConfiguration)
        Assert.Null(dirs.MachineConfiguration)
    End Sub

    <Theory>
    <InlineData(PZSpecialDirectories.None)>
    <InlineData(PZSpecialDirectories.ConfigLocation Or PZSpecialDirectories.FirmwareLocation)>
    Public Sub UnknownAliasIsNotSupported(directoryAlias As PZSpecialDirectories)
        ' Only a single known alias is accepted: None (0) and a pair of flags OR-ed together both
        ' throw.
        Dim dirs As New ApplicationDirectories(New ConfigurationManagementInfo("GM 123", "123456", "ABC", "123456 ABC"))
        Assert.Throws(Of NotSupportedException)(Function() dirs.GetSpecialDirectory(directoryAlias))
    End Sub

    <Fact>
    Public Sub NomenclatureNameGivesPartGroupAndName()
        ' The assembly name alone supplies every part. SoftwareName is trimmed before comparing,
        ' so only its trimmed text is fixed.
        Dim cmi As New ConfigurationManagementInfo(NamedAssembly("123123 A ABC"))
        Assert.Equal("123123 A", cmi.SoftwarePartId)
        Assert.Equal("GM 123", cmi.SoftwareGroupId)
        Assert.Equal("ABC", cmi.SoftwareName.Trim())
        Assert.Equal("123123 A ABC", cmi.AssemblyName)
    End Sub

    <Theory>
    <InlineData("CyroVioSelvaRel")>
    <InlineData("12312 A ABC")>
    <InlineData("123123 a ABC")>
    <InlineData("123123A ABC")>
    Public Sub NameOutsideNomenclatureThrows(name As String)
        ' Each failing name breaks the pattern of six digits, a space, one capital letter and a
        ' space: no digits, five digits, a lowercase letter, or a missing space.
        Assert.Throws(Of SelvaRelException)(Function() New ConfigurationManagementInfo(NamedAssembly(name)))
    End Sub

    <Fact>
    Public Sub AttributeWinsAndBuildDateIsRead()
        ' The attribute's values win over name parsing. The date is read from the assembly file,
        ' and the range check fails if that file was built more than 30 days before the run.
        Dim cmi As New ConfigurationManagementInfo(GetType(SharedTypesTests).Assembly)
        Assert.Equal("999001 B", cmi.SoftwarePartId)
        Assert.Equal("GM 999", cmi.SoftwareGroupId)
        Assert.Equal("999001 B Shared Types Tests", cmi.AssemblyName)
        Assert.True(cmi.SoftwareDate.HasValue)
        Assert.InRange(cmi.SoftwareDate.Value, Date.Now.AddDays(-30), Date.Now)
    End Sub

    <Fact>
    Public Sub ToStringListsEveryField()
        ' A date of Nothing prints as nothing after "Software Date: ". The field order in the
        ' output is fixed by ToString.
        Dim cmi As New ConfigurationManagementInfo("GM 801", "801138 B", "Filters", New Version(1, 2, 3, 4), Nothing, "801138 B Filters")
        Assert.Equal("Software Group ID: GM 801, Software Part ID: 801138 B, Software Version: 1.2.3.4, Software Date: , Software Name: Filters, Assembly Name: 801138 B Filters", cmi.ToString())
    End Sub

    ' ReturnState values as numbers: Passed 1, Errored 2, Stopped 4, Complete 8, Failed 16, Incomplete 32.
    <Theory>
    <InlineData(1, TestStates.Pass, TestStatus.Pass)>
    <InlineData(16, TestStates.Fail, TestStatus.Fail)>
    <InlineData(17, TestStates.Pass, TestStatus.Pass)>
    <InlineData(18, TestStates.Fail, TestStatus.Fail)>
    <InlineData(8, TestStates.Pass, TestStatus.Fail)>
    <InlineData(2, TestStates.Invalid, TestStatus.Errored)>
    <InlineData(4, TestStates.Invalid, TestStatus.Stopped)>
    <InlineData(32, TestStates.Invalid, TestStatus.Stopped)>
    <InlineData(0, TestStates.Invalid, TestStatus.Errored)>
    Public Sub ReturnStateMapsToTestStateAndStatus(value As Integer, state As TestStates, status As TestStatus)
        ' Worked cases: 17 (Passed plus Failed) still maps to Pass, while 18 (Errored plus Failed)
        ' maps to Fail. 8 (Complete alone) gives state Pass but status Fail, and 0 gives Invalid
        ' and Errored.
        Assert.Equal(state, ReturnStateExtensions.GetTestState(CType(value, ReturnState)))
        Assert.Equal(status, ReturnStateExtensions.GetTestStatus(CType(value, ReturnState)))
        ' For every value tried, DidComplete and DidNotComplete disagree, and DidStart is True
        ' exactly when some flag is set.
        Assert.NotEqual(ReturnStateExtensions.DidComplete(CType(value, ReturnState)), ReturnStateExtensions.DidNotComplete(CType(value, ReturnState)))
        Assert.Equal(value > 0, ReturnStateExtensions.DidStart(CType(value, ReturnState)))
    End Sub

    <Theory>
    <InlineData(RegexConstants.RegexDecimal, "-1.5", True)>
    <InlineData(RegexConstants.RegexDecimal, ".5", True)>
    <InlineData(RegexConstants.RegexDecimal, "1a5", False)>
    <InlineData(RegexConstants.RegexDecimal, "1.5.5", False)>
    <InlineData(RegexConstants.RegexDateTime, "1/2/2020 13:45:00", True)>
    <InlineData(RegexConstants.RegexDateTime, "12/31/2024 1:45:00 PM", True)>
    <InlineData(RegexConstants.RegexDateTime, "1/2/2020", False)>
    <InlineData(RegexConstants.RegexMilitaryOnlyDateTime, "1/2/2020 13:45:00", True)>
    <InlineData(RegexConstants.RegexMilitaryOnlyDateTime, "1/2/2020 1:45:00 PM", False)>
    <InlineData(RegexConstants.RegexMilitaryTime, "00:30:00", True)>
    <InlineData(RegexConstants.RegexMilitaryTime, "0:30:00", True)>
    <InlineData(RegexConstants.RegexMilitaryTime, "24:00:00", False)>
    <InlineData(RegexConstants.RegexMilitaryOnlyDateTime, "1/2/2020 00:30:00", True)>
    <InlineData(RegexConstants.RegexDateTime, "1/2/2020 0:30:00", True)>
    <InlineData(RegexConstants.RegexStandardOnlyDateTime, "1/2/2020 1:45:00 pm", True)>
    <InlineData(RegexConstants.RegexStandardOnlyDateTime, "1/2/2020 13:45:00", False)>
    <InlineData(RegexConstants.RegexMonthDayYear, "13/2/2020", False)>
    <InlineData(RegexConstants.RegexValidNameForVariable, "Band_1", True)>
    <InlineData(RegexConstants.RegexValidNameForVariable, "1Band", False)>
    Public Sub PatternsAcceptOnlyTheirValues(pattern As String, value As String, expected As Boolean)
        ' Several rejected samples contain a matching part, such as "1.5" inside "1.5.5" or
        ' "4:00:00" inside "24:00:00", so these cases hold only if a pattern must cover the whole
        ' value. Hours run 0–23, with or without a leading zero.
        Assert.Equal(expected, Regex.IsMatch(value, pattern))
    End Sub

    <Fact>
    Public Sub HexPatternHasExactlyTheGivenNibbles()
        ' The argument fixes the digit count: four digits match, while three and five fail. The
        ' "&H" prefix and lowercase digits are both accepted.
        Dim pattern As String = RegexConstants.RegexHexNumberMethod(4)
        Assert.True(Regex.IsMatch("&H1a2F", pattern))
        Assert.False(Regex.IsMatch("0x1A2", pattern))
        Assert.False(Regex.IsMatch("0x1A2F0", pattern))
    End Sub

    <Theory>
    <InlineData("maxValue", False, "max Value")>
    <InlineData("maxValue", True, "Max Value")>
    <InlineData("XMLParser", True, "XML Parser")>
    <InlineData("TuneBandFilter", False, "Tune Band Filter")>
    Public Sub DefaultFriendlyNameSplitsWords(name As String, isTitle As Boolean, expected As String)
        ' Words are split where a lowercase letter meets a capital, and before the last capital of
        ' a run that is followed by a lowercase letter.
        Assert.Equal(expected, FriendlyNameAttribute.DefaultFriendlyName(name, isTitle))
    End Sub

    <Theory>
    <InlineData(Nothing)>
    <InlineData("")>
    <InlineData("  ")>
    Public Sub BlankNameThrows(name As String)
        ' Nothing, an empty string and whitespace alike throw ArgumentException.
        Assert.Throws(Of ArgumentException)(Function() FriendlyNameAttribute.DefaultFriendlyName(name, True))
    End Sub

    <Fact>
    Public Sub EqualityComparesTheName()
        ' = and <> compare the names and handle Nothing on either side: an attribute never equals
        ' Nothing, while Nothing equals Nothing. Equals(Object) agrees with =.
        Dim pass As New FriendlyNameAttribute("Pass")
        Assert.True(pass = CType("Pass", FriendlyNameAttribute))
        Assert.True(pass <> New FriendlyNameAttribute("Fail"))
        Assert.False(pass = Nothing)
        Assert.True(CType(Nothing, FriendlyNameAttribute) = Nothing)
        Assert.True(pass.Equals(CObj(New FriendlyNameAttribute("Pass"))))
    End Sub

    <Fact>
    Public Sub CaseExceptionsNameTheCase()
        ' The enum overload uses the member's name, the type-and-number overload uses the type's
        ' name, and the parameter overload quotes the value and the parameter.
        Assert.Equal("The enum type 'Date' is not implemented", New NotImplementedCaseException(ColumnDataType.Date).Message)
        Assert.Equal("The ColumnDataType enum '7' is not implemented", New NotImplementedCaseException(GetType(ColumnDataType), 7).Message)
        Assert.Equal("The value '1.5' is not implemented by the value of parameter 'gain'", New NotImplementedCaseException("gain", 1.5).Message)
        Assert.Equal("The enum type '7' is set to the invalid", New NotSupportedCaseException(CType(7, ColumnDataType)).Message)
        ' A value of Nothing prints as empty quotes.
        Assert.Equal("The enum type 'ColumnDataType' is set to the invalid value of ''", New NotSupportedCaseException(GetType(ColumnDataType), Nothing).Message)
        ' The parameterless exception derives from NotSupportedException, so catching that type
        ' catches it too.
        Assert.IsAssignableFrom(Of NotSupportedException)(New NotImplementedCaseException())
    End Sub

    <Fact>
    Public Sub SelvaRelExceptionSurvivesSerialization()
        Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        Using stream As New MemoryStream()
            ' A BinaryFormatter round trip goes through the serialization constructor and
            ' GetObjectData, and must keep the message and the inner exception.
            formatter.Serialize(stream, New SelvaRelException("bad", New InvalidOperationException("inner")))
            stream.Position = 0
            Dim back As SelvaRelException = CType(formatter.Deserialize(stream), SelvaRelException)
            Assert.Equal("bad", back.Message)
            Assert.Equal("inner", back.InnerException.Message)
        End Using
        ' GetObjectData rejects a Nothing info argument with ArgumentNullException.
        Assert.Throws(Of ArgumentNullException)(Sub() Call New SelvaRelException().GetObjectData(Nothing, Nothing))
    End Sub

    <Theory>
    <InlineData(ColumnDataType.None, "")>
    <InlineData(ColumnDataType.Numeric, "Numeric")>
    <InlineData(ColumnDataType.String, "String")>
    <InlineData(ColumnDataType.Date, "Date")>
    <InlineData(ColumnDataType.Boolean, "Boolean")>
    <InlineData(ColumnDataType.PassFail, "PassFail")>
    <InlineData(6, "")>
    Public Sub DataTypeHelpersReportOneType(dataType As ColumnDataType, expected As String)
        ' Joins the names of the helpers that return True. Each defined type must give exactly its
        ' own name, while None and the undefined 6 give an empty string.
        Dim found As String = String.Concat(
            If(ColumnDataTypeExtensions.IsNumeric(dataType), "Numeric", ""), If(ColumnDataTypeExtensions.IsString(dataType), "String", ""),
            If(ColumnDataTypeExtensions.IsDate(dataType), "Date", ""), If(ColumnDataTypeExtensions.IsBoolean(dataType), "Boolean", ""),
            If(ColumnDataTypeExtensions.IsPassFail(dataType), "PassFail", ""))
        Assert.Equal(expected, found)
    End Sub

    ' Numbers as the enum keeps them: Report 1, Table 2, Both = All = 3.
    <Theory>
    <InlineData(0, False, False, True)>
    <InlineData(1, True, False, False)>
    <InlineData(2, False, True, False)>
    <InlineData(3, True, True, False)>
    <InlineData(4, False, False, False)>
    Public Sub VisibilityHelpers(value As Integer, inReport As Boolean, inTable As Boolean, invisible As Boolean)
        ' Report is bit 1 and Table is bit 2, and IsInvisible holds only for 0. So 4 counts as
        ' neither visible anywhere nor invisible.
        Dim visibility As ColumnVisibility = CType(value, ColumnVisibility)
        Assert.Equal(inReport, ColumnVisibilityExtensions.IsVisibleInReport(visibility))
        Assert.Equal(inTable, ColumnVisibilityExtensions.IsVisibleInTable(visibility))
        Assert.Equal(invisible, ColumnVisibilityExtensions.IsInvisible(visibility))
    End Sub

    <Fact>
    Public Sub VisibilityAllIsTableAndReport()
        ' All and Both share the value 3, so they compare equal.
        Assert.Equal(3, CInt(ColumnVisibility.All))
        Assert.Equal(ColumnVisibility.Both, ColumnVisibility.All)
    End Sub

    ' PZDialogResult is mapped to Windows Forms' DialogResult by value (008).
    <Fact>
    Public Sub PZDialogResultMatchesDialogResult()
        ' Names and order must match DialogResult exactly.
        Dim names As String() = [Enum].GetNames(GetType(PZDialogResult))
        Assert.Equal({"None", "OK", "Cancel", "Abort", "Retry", "Ignore", "Yes", "No"}, names)
        For Each name As String In names
            ' Each value is compared with its DialogResult namesake because the mapping goes by
            ' number; any reordering would return the wrong result from dialogs.
            Assert.Equal(CInt([Enum].Parse(GetType(Windows.Forms.DialogResult), name)), CInt([Enum].Parse(GetType(PZDialogResult), name)))
        Next
    End Sub
End Class

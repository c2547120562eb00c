''' <summary>
''' Calls the shared types the way a caller does and prints what they give.
''' </summary>
Module Program
    ''' <summary>
    ''' Each block stands alone and prints one kind of shared type's results, so a block can be
    ''' removed without affecting the others.
    ''' </summary>
    Sub Main()
        ' An assembly named after the nomenclature "123123 A ABC", built in memory.
        Dim named As Assembly = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName("123123 A ABC"), AssemblyBuilderAccess.Run)
        ' The name is parsed into its parts: part ID "123123 A", group "GM 123" and name "ABC".
        ' ToString prints them together with the version and the date.
        Dim cmi As New ConfigurationManagementInfo(named)
        Console.WriteLine("from assembly: " & cmi.ToString())
        ' Given values are taken as they are, with no parsing: group, part, name, version, date
        ' and assembly name, in that order.
        Dim cmiGiven As New ConfigurationManagementInfo("GM 801", "801138 B", "Tune Band Filters", New Version(1, 2, 3, 4), #2024-05-06#, "801138 B Tune Band Filters")
        Console.WriteLine("given:         " & cmiGiven.ToString())
        ' A name outside the nomenclature makes the constructor throw SelvaRelException, so bad is
        ' never assigned and only the message is printed.
        Try
            Dim bad As New ConfigurationManagementInfo(AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName("NotNamed"), AssemblyBuilderAccess.Run))
        Catch ex As SelvaRelException
            Console.WriteLine("badly named:   " & ex.Message)
        End Try

        ' The folders laid out for that assembly.
        Dim dirs As New ApplicationDirectories(cmi)
        ' Aliases are passed one at a time, because GetSpecialDirectory throws
        ' NotSupportedException for None and for combined flags.
        For Each directoryAlias As PZSpecialDirectories In {PZSpecialDirectories.ManufacturerRoot, PZSpecialDirectories.MachineConfiguration, PZSpecialDirectories.ProductConfiguration, PZSpecialDirectories.ApplicationStorage, PZSpecialDirectories.ApplicationConfiguration, PZSpecialDirectories.RemoteMirrorRoot, PZSpecialDirectories.ApplicationInstall, PZSpecialDirectories.UserSpecificRoot, PZSpecialDirectories.UserSpecificApplicationConfiguration, PZSpecialDirectories.ConfigLocation}
            Dim folder As IO.DirectoryInfo = dirs.GetSpecialDirectory(directoryAlias)
            ' A folder that is not set comes back as Nothing. For information built from an
            ' assembly, ConfigLocation is one of these, so it prints "(not set)".
            Console.WriteLine($"{directoryAlias,-38} {If(folder Is Nothing, "(not set)", folder.FullName)}")
        Next

        ' Reading ReturnState values.
        For Each state As ReturnState In {ReturnState.NotRun, ReturnState.Passed, ReturnState.Failed, ReturnState.Errored, ReturnState.Stopped}
            ' The extension methods are called as shared methods, so each state gets all six
            ' readings on one line.
            Console.WriteLine($"{state,-16} DidPass={ReturnStateExtensions.DidPass(state)} DidFail={ReturnStateExtensions.DidFail(state)} DidComplete={ReturnStateExtensions.DidComplete(state)} DidStop={ReturnStateExtensions.DidStop(state)} TestState={ReturnStateExtensions.GetTestState(state)} TestStatus={ReturnStateExtensions.GetTestStatus(state)}")
        Next

        ' Validation patterns.
        For Each check As String() In {New String() {"RegexDecimal", RegexConstants.RegexDecimal, "-1.5"}, New String() {"RegexDecimal", RegexConstants.RegexDecimal, "1a5"},
                                       New String() {"RegexHexNumberMethod(4)", RegexConstants.RegexHexNumberMethod(4), "0x1A2F"}, New String() {"RegexMonthDayYear", RegexConstants.RegexMonthDayYear, "12/31/2024"},
                                       New String() {"RegexDateTime", RegexConstants.RegexDateTime, "1/2/2020 13:45:00"}, New String() {"RegexStandardOnlyDateTime", RegexConstants.RegexStandardOnlyDateTime, "1/2/2020 1:45:00 PM"},
                                       New String() {"RegexMilitaryOnlyDateTime", RegexConstants.RegexMilitaryOnlyDateTime, "1/2/2020 1:45:00 PM"}, New String() {"RegexValidNameForVariable", RegexConstants.RegexValidNameForVariable, "Band_1"}}
            ' Each entry holds a label, a pattern and a sample. "1a5" fails RegexDecimal, and
            ' "1/2/2020 1:45:00 PM" fails the military-only pattern because of its AM/PM part.
            Console.WriteLine($"{check(0),-26} ""{check(2)}"" matches: {Regex.IsMatch(check(2), check(1))}")
        Next

        ' Display names.
        Console.WriteLine($"DefaultFriendlyName(""maxValue"", False) = ""{FriendlyNameAttribute.DefaultFriendlyName("maxValue", False)}""")
        ' With True the first letter is capitalised, giving "Max Value". Without it the result is
        ' "max Value". A run of capitals stays whole, so "XMLParser" becomes "XML Parser".
        Console.WriteLine($"DefaultFriendlyName(""maxValue"", True)  = ""{FriendlyNameAttribute.DefaultFriendlyName("maxValue", True)}""")
        Console.WriteLine($"DefaultFriendlyName(""XMLParser"", True) = ""{FriendlyNameAttribute.DefaultFriendlyName("XMLParser", True)}""")
        ' CType turns the string into an attribute, and = compares the two names, so this prints
        ' True.
        Console.WriteLine($"New FriendlyNameAttribute(""Pass"") = ""Pass"": {New FriendlyNameAttribute("Pass") = CType("Pass", FriendlyNameAttribute)}")

        ' The "unhandled case" exceptions' messages.
        Console.WriteLine(New NotImplementedCaseException(ColumnDataType.Date).Message)
        ' The overload taking a type and a number names the type in its text: "The ColumnDataType
        ' enum '7' is not implemented".
        Console.WriteLine(New NotImplementedCaseException(GetType(ColumnDataType), 7).Message)
        ' 7 is not a defined member, so the message shows the bare number '7'.
        Console.WriteLine(New NotSupportedCaseException(CType(7, ColumnDataType)).Message)
        Console.WriteLine(New NotSupportedCaseException("gain", 1.5).Message)
        Console.WriteLine(New SelvaRelException("Given information is not valid").Message)

        ' Column helpers.
        For Each dataType As ColumnDataType In [Enum].GetValues(GetType(ColumnDataType))
            ' Every defined ColumnDataType is tried; each one except None answers True to exactly
            ' one helper.
            Console.WriteLine($"{dataType,-9} IsNumeric={ColumnDataTypeExtensions.IsNumeric(dataType)} IsString={ColumnDataTypeExtensions.IsString(dataType)} IsDate={ColumnDataTypeExtensions.IsDate(dataType)} IsBoolean={ColumnDataTypeExtensions.IsBoolean(dataType)} IsPassFail={ColumnDataTypeExtensions.IsPassFail(dataType)}")
        Next
        ' All has the same value as Both, 3, so it is visible in both places. Only None is
        ' invisible.
        For Each visibility As ColumnVisibility In {ColumnVisibility.None, ColumnVisibility.Report, ColumnVisibility.Table, ColumnVisibility.All}
            Console.WriteLine($"{visibility,-6} InReport={ColumnVisibilityExtensions.IsVisibleInReport(visibility)} InTable={ColumnVisibilityExtensions.IsVisibleInTable(visibility)} Invisible={ColumnVisibilityExtensions.IsInvisible(visibility)}")
        Next
    End Sub
End Module

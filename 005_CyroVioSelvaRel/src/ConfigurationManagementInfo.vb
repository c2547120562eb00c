Option Explicit On
Option Infer Off
Option Strict On

Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Security.Permissions
Imports System.Text.RegularExpressions

''' <summary>
''' Identifies an assembly for configuration management. Every field is set only in a
''' constructor and exposed read-only, so an instance never changes after it is built.
''' </summary>
Public Class ConfigurationManagementInfo
    ''' <summary>
    ''' The pattern requires three digits, three more digits, one whitespace and an uppercase
    ''' letter, then anything. For "123123 A ABC" the four groups are "123", "123", " A" and "
    ''' ABC"; the first three together are "nnnnnn_w_star" ("123123 A"), the last is "w_star".
    ''' </summary>
    Private Shared ReadOnly AssemblyNameRegex As New Regex("^(?<nnnnnn_w_star>(\d{3})(\d{3})(\s[A-Z]))(?<w_star>.*)$")
    Private m_softwareGroupId As String
    Private m_softwarePartId As String
    Private m_softwareName As String
    Private m_softwareVersion As Version
    Private m_softwareDate As DateTime?
    Private m_assemblyName As String

    ''' <summary>
    ''' Describes the entry assembly. When there is none, it uses the assembly chosen from the
    ''' call stack.
    ''' </summary>
    Public Sub New()
        Me.New(GetDefaultAssembly)
    End Sub

    ''' <summary>
    ''' Reports and assembly's Software Part Name.  If this field is not specified then an exception
    ''' is thrown because this means we did not have enough information to uniquely define the assembly used by this test
    ''' </summary>
    ''' <param name="assembly">The assembly to report</param>
    ''' <exception cref="SelvaRelException">Thrown if the Software Part Name is not specified</exception>
    Public Sub New(assembly As Assembly)
        Dim assemblyName As String = assembly.GetName().Name
        m_softwareVersion = assembly.GetName.Version
        ' A read failure leaves the date Nothing. A date outside the accepted range throws
        ' InvalidOperationException out of this constructor.
        m_softwareDate = GetSoftwareDate(assembly)
        ' Only attributes declared on this assembly itself are read. When one is present, the
        ' name is never parsed.
        Dim identityAttributes As ConfigurationManagementInfoAssemblyAttribute() = CType(assembly.GetCustomAttributes(GetType(ConfigurationManagementInfoAssemblyAttribute), False), ConfigurationManagementInfoAssemblyAttribute())

        If identityAttributes.Length > 0 Then
            m_softwareGroupId = identityAttributes(0).SoftwareGroupId
            m_softwarePartId = identityAttributes(0).SoftwarePartId
            m_softwareName = identityAttributes(0).SoftwareName
            m_assemblyName = identityAttributes(0).AssemblyName
        Else
            Dim m As Match = AssemblyNameRegex.Match(assemblyName)

            If Not m.Success Then
                Throw New SelvaRelException("Assembly name doesn't follow nomenclature of nnnnnnw* nnnnnnw*, e.g. 123123 A ABC")
            End If

            m_softwarePartId = m.Groups("nnnnnn_w_star").Value
            ' This reads the SoftwarePartId property, so it must stay after the part id is
            ' assigned.
            m_softwareGroupId = $"GM {SoftwarePartId.Substring(0, 3)}"
            m_softwareName = m.Groups("w_star").Value
            m_assemblyName = assemblyName
        End If
    End Sub

    Public Sub New(softwareGroupId As String, softwarePartId As String, softwareName As String, assemblyName As String)
        Me.New(softwareGroupId, softwarePartId, softwareName, Nothing, Nothing, assemblyName)
    End Sub


    Public Sub New(softwareGroupId As String, softwarePartId As String, softwareName As String, softwareVersion As Version, softwareDate As DateTime?, assemblyName As String)
        m_softwareGroupId = softwareGroupId
        m_softwarePartId = softwarePartId
        m_softwareName = softwareName
        m_softwareVersion = softwareVersion
        m_softwareDate = softwareDate
        m_assemblyName = assemblyName
    End Sub
    ''' <summary>
    ''' Reports the test assembly's software group.
    ''' </summary>
    Public ReadOnly Property SoftwareGroupId As String
        Get
            Return m_softwareGroupId
        End Get
    End Property
    ''' <summary>
    ''' Reports the assembly's part number.
    ''' </summary>
    Public ReadOnly Property SoftwarePartId As String
        Get
            Return m_softwarePartId
        End Get
    End Property
    ''' <summary>
    ''' Reports the Configuration Management name of the assembly.
    ''' </summary>
    Public ReadOnly Property SoftwareName As String
        Get
            Return m_softwareName
        End Get
    End Property
    ''' <summary>
    ''' Reports the Configuration Management version of the assembly.
    ''' </summary>
    Public ReadOnly Property SoftwareVersion As Version
        Get
            Return m_softwareVersion
        End Get
    End Property

    ''' <summary>
    ''' Reports the build date of the assembly, or Nothing if it could not be determined.
    ''' </summary>
    Public ReadOnly Property SoftwareDate As Date?
        Get
            Return m_softwareDate
        End Get
    End Property

    ''' <summary>
    ''' Reports the Configuration Management assembly name.
    ''' </summary>
    Public ReadOnly Property AssemblyName As String
        Get
            Return m_assemblyName
        End Get
    End Property


    ''' <summary>
    ''' Gets the file creation time stamp.  If we dealing with the executable assembly, then get the location
    ''' of the EntryAssembly and find it. Since this EntryAssembly was loaded, it had to be get from somewhere and thus
    ''' the most likely place is from the startup directory.  If it was loaded from GAC, the file won't be found but an
    ''' invalid operation exception is thrown.  This case should be rare but still need to replace it with the custom
    ''' assembly attribute .  This attribute method is much more complex and hopefully not needed, but right now the
    ''' .Net Framework version doesn't win Microsoft certification.  Also you cannot access entry assembly in a dll using
    ''' load from.  You create an object and load it using Activator.CreateInstance and it works.
    ''' </summary>
    ''' <param name="assembly">The current assembly</param>
    ''' <returns>The software date according to the date reported within the binary header information.</returns>
    ''' <exception cref="InvalidOperationException">If file corruption occurs or the date is an invalid (i.e., before application
    ''' inception date or in the future</exception>
    Private Shared Function GetSoftwareDate(assembly As Assembly) As DateTime?
        ' In the PE format the 4 bytes at offset 60 (0x3C) hold the file offset of the PE
        ' header. The linker time stamp sits 8 bytes past its start.
        Const peOffset As Integer = 60
        Const linkerTimestampOffset As Integer = 8

        Dim stream As FileStream
        Dim softwareDate As Date

        Try
            Dim buffer As Byte() = New Byte(3) {}
            Dim file As String = assembly.Location
            ' An empty Location or an unreadable file raises an exception, which the outer
            ' Catch turns into Nothing.
            stream = New FileStream(file, FileMode.Open, FileAccess.Read)

            Try
                stream.Position = peOffset
                stream.Read(buffer, 0, 4)
                stream.Position = BitConverter.ToUInt32(buffer, 0)
                stream.Position += linkerTimestampOffset
                stream.Read(buffer, 0, 4)
            Finally
                ' The file is closed before conversion, so the handle is released even when a
                ' read throws.
                stream.Dispose()
            End Try

            'See Microsoft KB 171090 for what these lines of code are doing.  There may
            'be a simpler way and confirming that the mod date is more than adequate.
            Dim secondsSinceEpoch As Integer = BitConverter.ToInt32(buffer, 0)

            ' The stamp counts seconds since the Unix epoch, at 10,000,000 ticks per second,
            ' so 86400 is one day past it before local conversion. TicksPerSecond, a Long, keeps the
            ' multiply in Long, because Integer would overflow for stamps above 214.
            softwareDate = TimeZone.CurrentTimeZone.ToLocalTime(New DateTime(1970, 1, 1) + New TimeSpan(secondsSinceEpoch * TimeSpan.TicksPerSecond))
        Catch
            ' Any failure while opening or reading the file yields Nothing instead of an
            ' exception.
            GetSoftwareDate = Nothing
            Exit Function
        End Try

        ' A date before the fixed cutoff or later than now is thrown as corruption, not
        ' returned as Nothing.
        If softwareDate < CType(#04/06/2022#, DateTime) OrElse softwareDate > DateTime.Now Then
            Throw New InvalidOperationException("File corruption is possible occured")
        End If
        GetSoftwareDate = softwareDate
    End Function

    Public Overrides Function ToString() As String
        Return $"Software Group ID: {SoftwareGroupId}" &
               $", Software Part ID: {SoftwarePartId}" &
               $", Software Version: {SoftwareVersion}" &
               $", Software Date: {SoftwareDate}" &
               $", Software Name: {SoftwareName}" &
               $", Assembly Name: {AssemblyName}"
    End Function

    ''' <summary>
    ''' GetEntryAssembly returns Nothing when a native host loads the library. The fallback then
    ''' takes the last distinct assembly in stack order, innermost frame first.
    ''' </summary>
    Private Shared Function GetDefaultAssembly() As Assembly
        Dim entryAssembly As Assembly = Assembly.GetEntryAssembly
        If entryAssembly Is Nothing Then
            Dim stackFrames As StackFrame() = (New StackTrace).GetFrames
            entryAssembly = (From frame In stackFrames
                             Select frame.GetMethod.ReflectedType.Assembly).Distinct.Last
        End If
        Return entryAssembly
    End Function

End Class

''' <summary>
''' Lets an assembly state its identity directly instead of through its name. The constructor
''' above uses the first instance found.
''' </summary>
<AttributeUsage(AttributeTargets.Assembly)>
Public Class ConfigurationManagementInfoAssemblyAttribute
    Inherits Attribute

    Private m_softwareGroupId As String
    Private m_softwarePartId As String
    Private m_softwareName As String
    Private m_assemblyName As String

    Public Sub New(softwareGroupId As String, softwarePartId As String, softwareName As String, assemblyName As String)
        m_softwareGroupId = softwareGroupId
        m_softwarePartId = softwarePartId
        m_softwareName = softwareName
        m_assemblyName = assemblyName
    End Sub

    Public ReadOnly Property SoftwareGroupId As String
        Get
            Return m_softwareGroupId
        End Get
    End Property

    Public ReadOnly Property SoftwarePartId As String
        Get
            Return m_softwarePartId
        End Get
    End Property

    Public ReadOnly Property SoftwareName As String
        Get
            Return m_softwareName
        End Get
    End Property

    Public ReadOnly Property AssemblyName As String
        Get
            Return m_assemblyName
        End Get
    End Property
End Class

' Resolves and holds the program's well-known directories, each as a DirectoryInfo whose path ends
' in a directory separator. The first constructor derives the locations from the all-users and
' per-user application-data folders and from Program Files, joined with the manufacturer name and
' with identifiers from the configuration info. The second constructor takes every path
' explicitly. Every path passes through CreateTerminatedDirectoryInfo, which turns blank input
' into Nothing and appends a separator when one is missing. Property getters refresh the stored
' DirectoryInfo before returning it, and GetSpecialDirectory dispatches an enum alias to those
' getters.
Imports System.IO

''' <summary>
''' Holds one DirectoryInfo per location and hands out the same instance on every read, so all
''' callers share it, including any refresh a getter performs.
''' </summary>
Public Class ApplicationDirectories


    ''' <summary>
    ''' The reference is fixed after construction. Refresh in the getter still updates the
    ''' instance's cached file-system state, such as Exists and timestamps.
    ''' </summary>
    Private ReadOnly _manufacturerRoot As DirectoryInfo 'immutable directory
    Private ReadOnly _globalConfiguration As DirectoryInfo 'immutable directory
    Private ReadOnly _machineConfiguration As DirectoryInfo 'immutable directory
    Private ReadOnly _productConfiguration As DirectoryInfo 'immutable directory
    Private ReadOnly _installerStorage As DirectoryInfo 'immutable directory
    Private ReadOnly _applicationStorage As DirectoryInfo 'immutable directory
    Private ReadOnly _applicationConfiguration As DirectoryInfo 'immutable directory
    Private ReadOnly _remoteMirrorRoot As DirectoryInfo 'immutable directory
    ''' <summary>
    ''' Built under Program Files rather than an application-data folder when the first constructor
    ''' is used.
    ''' </summary>
    Private ReadOnly _applicationInstallLocation As DirectoryInfo
    ''' <summary>
    ''' Not ReadOnly, because the private UserSpecificRoot setter can replace it after construction.
    ''' </summary>
    Private _userSpecificRoot As DirectoryInfo
    Private ReadOnly _userSpecificMachineConfiguration As DirectoryInfo 'immutable directory
    Private ReadOnly _userSpecificProductConfiguration As DirectoryInfo 'immutable directory
    Private ReadOnly _userSpecificApplicationStorage As DirectoryInfo 'immutable directory
    Private ReadOnly _userSpecificApplicationConfiguration As DirectoryInfo 'immutable directory

    ''' <summary>
    ''' These nine locations have Friend setters. They are filled only by the second constructor or
    ''' by other code in the same assembly; the first constructor leaves all of them Nothing.
    ''' </summary>
    Private _configLocation As DirectoryInfo
    Private _releasedConfigLocation As DirectoryInfo
    Private _unreleasedConfigLocation As DirectoryInfo
    Private _firmwareLocation As DirectoryInfo
    Private _unreleasedFirmwareLocation As DirectoryInfo
    Private _productDataLocation As DirectoryInfo
    Private _productDataOldLocation As DirectoryInfo
    Private _calDataLocation As DirectoryInfo
    Private _calConfigLocation As DirectoryInfo


    ''' <summary>
    ''' Builds every location from the running user's environment. SoftwareGroupId, AssemblyName and
    ''' SoftwarePartId become folder names, so a value containing a separator produces a deeper
    ''' nesting.
    ''' </summary>
    Public Sub New(ByVal configurationManagementInfo As ConfigurationManagementInfo)
        Dim softwareGroupIdPath As String = configurationManagementInfo.SoftwareGroupId
        ' Root for all-users data: CommonApplicationData joined with ManufacturerName. Every
        ' shared location except the install folder hangs off it.
        Dim allUsersLocation As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), ManufacturerInfo.ManufacturerName)
        Dim currentMachineUserAppData As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), ManufacturerInfo.ManufacturerName)
        ' Uses the native Program Files folder only when both the OS and the process are 64-bit. A
        ' 32-bit process on a 64-bit OS, or a 32-bit OS, takes the ProgramFilesX86 branch.
        Dim programFilesRoot As String = Environment.GetFolderPath(If(Environment.Is64BitOperatingSystem AndAlso Environment.Is64BitProcess, Environment.SpecialFolder.ProgramFiles, Environment.SpecialFolder.ProgramFilesX86))

        _manufacturerRoot = CreateTerminatedDirectoryInfo(allUsersLocation)
        ' Global configuration is the same folder as the manufacturer root, held as a second,
        ' separate DirectoryInfo instance.
        _globalConfiguration = CreateTerminatedDirectoryInfo(allUsersLocation)
        _machineConfiguration = CreateTerminatedDirectoryInfo(Path.Combine(allUsersLocation, "Settings"))
        _productConfiguration = CreateTerminatedDirectoryInfo(Path.Combine(allUsersLocation, softwareGroupIdPath))
        ' Reads the ProductConfiguration getter, so this line must stay after
        ' _productConfiguration is assigned. If it were moved earlier, the getter would return
        ' Nothing and .FullName would throw a NullReferenceException. Installer storage ends up
        ' being the same folder as product configuration.
        _installerStorage = CreateTerminatedDirectoryInfo(ProductConfiguration.FullName)
        _applicationStorage = CreateTerminatedDirectoryInfo(Path.Combine(allUsersLocation, configurationManagementInfo.AssemblyName))
        ' Also depends on ProductConfiguration already being set. Its FullName already ends in a
        ' separator, and Path.Combine does not add a second one, giving
        ' <common>\<maker>\<group>\<part>\ once the result is terminated.
        _applicationConfiguration = CreateTerminatedDirectoryInfo(Path.Combine(ProductConfiguration.FullName, configurationManagementInfo.SoftwarePartId))
        _remoteMirrorRoot = CreateTerminatedDirectoryInfo(Path.Combine(allUsersLocation, "RemoteMirror"))
        ' The install folder is Program Files\ManufacturerName\SoftwareGroupId\SoftwarePartId.
        ' This mirrors the group and part nesting used under the all-users folder.
        _applicationInstallLocation = CreateTerminatedDirectoryInfo(Path.Combine(programFilesRoot, ManufacturerInfo.ManufacturerName, softwareGroupIdPath, configurationManagementInfo.SoftwarePartId))
        ' The per-user tree mirrors the shared one under the roaming ApplicationData folder, but
        ' it has no installer-storage or remote-mirror entry.
        _userSpecificRoot = CreateTerminatedDirectoryInfo(currentMachineUserAppData)
        _userSpecificMachineConfiguration = CreateTerminatedDirectoryInfo(Path.Combine(currentMachineUserAppData, "Settings"))
        _userSpecificProductConfiguration = CreateTerminatedDirectoryInfo(Path.Combine(currentMachineUserAppData, softwareGroupIdPath))
        _userSpecificApplicationStorage = CreateTerminatedDirectoryInfo(Path.Combine(currentMachineUserAppData, configurationManagementInfo.AssemblyName))
        ' Same layout as ApplicationConfiguration, but built from the raw SoftwareGroupId, which
        ' holds the same value as softwareGroupIdPath.
        _userSpecificApplicationConfiguration = CreateTerminatedDirectoryInfo(Path.Combine(currentMachineUserAppData, configurationManagementInfo.SoftwareGroupId, configurationManagementInfo.SoftwarePartId))
    End Sub


    ''' <summary>
    ''' Takes every location explicitly. A Nothing, empty or whitespace string leaves that location
    ''' Nothing instead of throwing, so callers can skip any location by passing a blank value.
    ''' </summary>
    Public Sub New(ByVal manufacturerRoot As String, ByVal globalConfiguration As String, ByVal machineConfiguration As String, ByVal productConfiguration As String, ByVal installerStorage As String, ByVal applicationStorage As String, ByVal applicationConfiguration As String, ByVal remoteMirrorRoot As String, ByVal applicationInstallLocation As String,
           ByVal userSpecificRoot As String, ByVal userSpecificMachineConfiguration As String, ByVal userSpecificProductConfiguration As String, ByVal userSpecificApplicationStorage As String, ByVal userSpecificApplicationConfiguration As String, ByVal configLocation As String, ByVal releasedConfigLocation As String, ByVal unreleasedConfigLocation As String,
           ByVal firmwareLocation As String, ByVal unreleasedFirmwareLocation As String, ByVal productDataLocation As String, ByVal productDataOldLocation As String, ByVal supportDataLocation As String, ByVal calDataLocation As String, ByVal calConfigLocation As String)
        _manufacturerRoot = CreateTerminatedDirectoryInfo(manufacturerRoot)
        _globalConfiguration = CreateTerminatedDirectoryInfo(globalConfiguration)
        _machineConfiguration = CreateTerminatedDirectoryInfo(machineConfiguration)
        _productConfiguration = CreateTerminatedDirectoryInfo(productConfiguration)
        _installerStorage = CreateTerminatedDirectoryInfo(installerStorage)
        _applicationStorage = CreateTerminatedDirectoryInfo(applicationStorage)
        _applicationConfiguration = CreateTerminatedDirectoryInfo(applicationConfiguration)
        _remoteMirrorRoot = CreateTerminatedDirectoryInfo(remoteMirrorRoot)
        _applicationInstallLocation = CreateTerminatedDirectoryInfo(applicationInstallLocation)
        _userSpecificRoot = CreateTerminatedDirectoryInfo(userSpecificRoot)
        _userSpecificMachineConfiguration = CreateTerminatedDirectoryInfo(userSpecificMachineConfiguration)
        _userSpecificProductConfiguration = CreateTerminatedDirectoryInfo(userSpecificProductConfiguration)
        _userSpecificApplicationStorage = CreateTerminatedDirectoryInfo(userSpecificApplicationStorage)
        _userSpecificApplicationConfiguration = CreateTerminatedDirectoryInfo(userSpecificApplicationConfiguration)
        ' These go through the Friend setters, which call the DirectoryInfo overload. Because the
        ' value already ends in a separator, that overload returns the same instance unchanged,
        ' and Nothing stays Nothing.
        Me.ConfigLocation = CreateTerminatedDirectoryInfo(configLocation)
        Me.ReleasedConfigLocation = CreateTerminatedDirectoryInfo(releasedConfigLocation)
        Me.UnreleasedConfigLocation = CreateTerminatedDirectoryInfo(unreleasedConfigLocation)
        Me.FirmwareLocation = CreateTerminatedDirectoryInfo(firmwareLocation)
        Me.UnreleasedFirmwareLocation = CreateTerminatedDirectoryInfo(unreleasedFirmwareLocation)
        Me.ProductDataLocation = CreateTerminatedDirectoryInfo(productDataLocation)
        Me.ProductDataOldLocation = CreateTerminatedDirectoryInfo(productDataOldLocation)
        Me.CalDataLocation = CreateTerminatedDirectoryInfo(calDataLocation)
        Me.CalConfigLocation = CreateTerminatedDirectoryInfo(calConfigLocation)
    End Sub


    Public ReadOnly Property ManufacturerRoot As DirectoryInfo
        Get
            ' Refresh reloads the cached attributes, so Exists and timestamps reflect the disk at
            ' the moment of the read rather than at construction. The ?. operator skips the
            ' refresh and returns Nothing for an unset location. Every getter below follows this
            ' pattern.
            _manufacturerRoot?.Refresh()
            Return _manufacturerRoot
        End Get
    End Property

    Public ReadOnly Property GlobalConfiguration As DirectoryInfo
        Get
            _globalConfiguration?.Refresh()
            Return _globalConfiguration
        End Get
    End Property

    Public ReadOnly Property MachineConfiguration As DirectoryInfo
        Get
            _machineConfiguration?.Refresh()
            Return _machineConfiguration
        End Get
    End Property

    Public ReadOnly Property ProductConfiguration As DirectoryInfo
        Get
            _productConfiguration?.Refresh()
            Return _productConfiguration
        End Get
    End Property

    Public ReadOnly Property InstallerStorage As DirectoryInfo
        Get
            _installerStorage?.Refresh()
            Return _installerStorage
        End Get
    End Property

    Public ReadOnly Property ApplicationStorage As DirectoryInfo
        Get
            _applicationStorage?.Refresh()
            Return _applicationStorage
        End Get
    End Property

    Public ReadOnly Property ApplicationConfiguration As DirectoryInfo
        Get
            _applicationConfiguration?.Refresh()
            Return _applicationConfiguration
        End Get
    End Property

    Public ReadOnly Property RemoteMirrorRoot As DirectoryInfo
        Get
            _remoteMirrorRoot?.Refresh()
            Return _remoteMirrorRoot
        End Get
    End Property

    Public ReadOnly Property ApplicationInstallLocation As DirectoryInfo
        Get
            _applicationInstallLocation?.Refresh()
            Return _applicationInstallLocation
        End Get
    End Property

    Public Property UserSpecificRoot As DirectoryInfo
        Get
            _userSpecificRoot?.Refresh()
            Return _userSpecificRoot
        End Get
        Private Set(ByVal value As DirectoryInfo)
            ' Routed through the DirectoryInfo overload so that a replacement path also gets a
            ' trailing separator.
            _userSpecificRoot = CreateTerminatedDirectoryInfo(value)
        End Set
    End Property

    Public ReadOnly Property UserSpecificMachineConfiguration As DirectoryInfo
        Get
            _userSpecificMachineConfiguration?.Refresh()
            Return _userSpecificMachineConfiguration
        End Get
    End Property

    Public ReadOnly Property UserSpecificProductConfiguration As DirectoryInfo
        Get
            _userSpecificProductConfiguration?.Refresh()
            Return _userSpecificProductConfiguration
        End Get
    End Property

    Public ReadOnly Property UserSpecificApplicationStorage As DirectoryInfo
        Get
            _userSpecificApplicationStorage?.Refresh()
            Return _userSpecificApplicationStorage
        End Get
    End Property

    Public ReadOnly Property UserSpecificApplicationConfiguration As DirectoryInfo
        Get
            _userSpecificApplicationConfiguration?.Refresh()
            Return _userSpecificApplicationConfiguration
        End Get
    End Property

    Public Property ConfigLocation As DirectoryInfo
        Get
            _configLocation?.Refresh()
            Return _configLocation
        End Get
        Friend Set(ByVal value As DirectoryInfo)
            ' Only code in this assembly can relocate this folder. The value is normalised before
            ' it is stored, so C:\Cfg is kept as C:\Cfg\, and the later setters below do the same.
            _configLocation = CreateTerminatedDirectoryInfo(value)
        End Set
    End Property

    Public Property ReleasedConfigLocation As DirectoryInfo
        Get
            _releasedConfigLocation?.Refresh()
            Return _releasedConfigLocation
        End Get
        Friend Set(ByVal value As DirectoryInfo)
            _releasedConfigLocation = CreateTerminatedDirectoryInfo(value)
        End Set
    End Property

    Public Property UnreleasedConfigLocation As DirectoryInfo
        Get
            _unreleasedConfigLocation?.Refresh()
            Return _unreleasedConfigLocation
        End Get
        Friend Set(ByVal value As DirectoryInfo)
            _unreleasedConfigLocation = CreateTerminatedDirectoryInfo(value)
        End Set
    End Property

    Public Property FirmwareLocation As DirectoryInfo
        Get
            _firmwareLocation?.Refresh()
            Return _firmwareLocation
        End Get
        Friend Set(ByVal value As DirectoryInfo)
            _firmwareLocation = CreateTerminatedDirectoryInfo(value)
        End Set
    End Property

    Public Property UnreleasedFirmwareLocation As DirectoryInfo
        Get
            _unreleasedFirmwareLocation?.Refresh()
            Return _unreleasedFirmwareLocation
        End Get
        Friend Set(ByVal value As DirectoryInfo)
            _unreleasedFirmwareLocation = CreateTerminatedDirectoryInfo(value)
        End Set
    End Property

    Public Property ProductDataLocation As DirectoryInfo
        Get
            _productDataLocation?.Refresh()
            Return _productDataLocation
        End Get
        Friend Set(ByVal value As DirectoryInfo)
            _productDataLocation = CreateTerminatedDirectoryInfo(value)
        End Set
    End Property

    Public Property ProductDataOldLocation As DirectoryInfo
        Get
            _productDataOldLocation?.Refresh()
            Return _productDataOldLocation
        End Get
        Friend Set(ByVal value As DirectoryInfo)
            _productDataOldLocation = CreateTerminatedDirectoryInfo(value)
        End Set
    End Property

    Public Property CalDataLocation As DirectoryInfo
        Get
            _calDataLocation?.Refresh()
            Return _calDataLocation
        End Get
        Friend Set(ByVal value As DirectoryInfo)
            _calDataLocation = CreateTerminatedDirectoryInfo(value)
        End Set
    End Property

    Public Property CalConfigLocation As DirectoryInfo
        Get
            _calConfigLocation?.Refresh()
            Return _calConfigLocation
        End Get
        Friend Set(ByVal value As DirectoryInfo)
            _calConfigLocation = CreateTerminatedDirectoryInfo(value)
        End Set
    End Property

    ''' <summary>
    ''' Normalises an existing DirectoryInfo. It returns the same instance when FullName already
    ''' ends in either separator; otherwise it delegates to the string overload, which builds a new
    ''' instance. Nothing passes through as Nothing.
    ''' </summary>
    Private Function CreateTerminatedDirectoryInfo(ByVal directory As DirectoryInfo) As DirectoryInfo
        If directory Is Nothing Then Return Nothing
        ' FullName is an absolute path, so it has at least one character for Last() to read.
        Dim lastChar As Char = directory.FullName().Last()
        If lastChar = Path.DirectorySeparatorChar OrElse lastChar = Path.AltDirectorySeparatorChar Then
            Return directory
        Else
            ' Rebuilt from the string form so the new instance's FullName ends in a separator; for
            ' example, C:\Data becomes C:\Data\.
            Return CreateTerminatedDirectoryInfo(directory.FullName())
        End If
    End Function

    Private Function CreateTerminatedDirectoryInfo(ByVal directory As String) As DirectoryInfo
        ' Blank input maps to Nothing rather than reaching the DirectoryInfo constructor, which
        ' rejects an empty path. The getters and GetSpecialDirectory then return Nothing for that
        ' location.
        If String.IsNullOrWhiteSpace(directory) Then Return Nothing
        Dim lastChar As Char = directory.Last()
        ' Either separator counts, so a path ending in / is kept as given and does not get a
        ' second separator appended.
        If lastChar = Path.DirectorySeparatorChar OrElse lastChar = Path.AltDirectorySeparatorChar Then
            Return New DirectoryInfo(directory)
        Else
            ' Appends the platform's primary separator; for example, C:\Data becomes C:\Data\,
            ' while C:\Data\ or C:\Data/ take the branch above unchanged.
            Return New DirectoryInfo(directory & Path.DirectorySeparatorChar)
        End If
    End Function

    ''' <summary>
    ''' Maps an alias to the matching property getter, so the result is refreshed on each call and
    ''' is Nothing for a location that was never set.
    ''' </summary>
    Public Function GetSpecialDirectory(ByVal directoryAlias As PZSpecialDirectories) As DirectoryInfo
        Select Case directoryAlias
            Case PZSpecialDirectories.ManufacturerRoot
                Return ManufacturerRoot
            Case PZSpecialDirectories.GlobalConfiguration
                Return GlobalConfiguration
            Case PZSpecialDirectories.MachineConfiguration
                Return MachineConfiguration
            Case PZSpecialDirectories.ProductConfiguration
                Return ProductConfiguration
            Case PZSpecialDirectories.InstallerStorage
                Return InstallerStorage
            Case PZSpecialDirectories.ApplicationStorage
                Return ApplicationStorage
            Case PZSpecialDirectories.ApplicationConfiguration
                Return ApplicationConfiguration
            Case PZSpecialDirectories.RemoteMirrorRoot
                Return RemoteMirrorRoot
            Case PZSpecialDirectories.ApplicationInstall
                Return ApplicationInstallLocation
            Case PZSpecialDirectories.UserSpecificRoot
                Return UserSpecificRoot
            Case PZSpecialDirectories.UserSpecificMachineConfiguration
                Return UserSpecificMachineConfiguration
            Case PZSpecialDirectories.UserSpecificProductConfiguration
                Return UserSpecificProductConfiguration
            Case PZSpecialDirectories.UserSpecificApplicationStorage
                Return UserSpecificApplicationStorage
            Case PZSpecialDirectories.UserSpecificApplicationConfiguration
                Return UserSpecificApplicationConfiguration
            Case PZSpecialDirectories.ConfigLocation
                Return ConfigLocation
            Case PZSpecialDirectories.ReleasedConfigLocation
                Return ReleasedConfigLocation
            Case PZSpecialDirectories.UnreleasedConfigLocation
                Return UnreleasedConfigLocation
            Case PZSpecialDirectories.FirmwareLocation
                Return FirmwareLocation
            Case PZSpecialDirectories.UnreleasedFirmwareLocation
                Return UnreleasedFirmwareLocation
            Case PZSpecialDirectories.ProductDataLocation
                Return ProductDataLocation
            Case PZSpecialDirectories.ProductDataOldLocation
                Return ProductDataOldLocation
            Case Else
                ' Any alias without a case here throws, including an undefined numeric enum value.
                ' The message uses the alias's ToString, which for an undefined value is just the
                ' number.
                Throw New NotSupportedException($"{directoryAlias.ToString()} is not a known Special Directory Alias.")
        End Select
    End Function

End Class

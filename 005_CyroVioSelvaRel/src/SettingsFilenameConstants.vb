Option Explicit On
Option Infer Off
Option Strict On


''' <summary>
''' Contains available settings of services for cross interfaces: test ware, tools, and core functionality.
''' </summary>
Public NotInheritable Class SettingsFilenameConstants
    ''' <summary>
    ''' Filename for the Global Settings 2 v1.  Settings are used across all machines.  
    ''' </summary>
    Public Const CyroVioGlobalSettings As String = "801138 - CyroVio Global Settings 2, v1.xml"

    ''' <summary>
    ''' Machine settings such as Borrower Settings and other machine specific items.
    ''' </summary>
    Public Const MachineSettings As String = "MachineSettings_v2.xml"

    ''' <summary>
    ''' Machine settings that are persistent across test ware.  Settings are used for persisting data such as device mode across
    ''' test ware and across BTS machines.
    ''' </summary>
    Public Const MachineSettingsPersistent As String = "MachineSettingsPersistent_v2.xml"

    ''' <summary>
    ''' Machine settings that are persistent and are a combination of machines and users.  By default, it is a combination
    ''' of user-specific but not machine-specific settings.
    ''' </summary>
    Public Const MachineSettingsUserPersistent As String = "MachineSettingsUserPersistent.xml"

    ''' <summary>
    ''' Settings that must be set to a machine for a particular platform.  These include whether the DAP version, TestStand Version,
    ''' core platform app code (i.e., settings for a Finniwffer, SPUE, etc.)
    ''' </summary>
    Public Const PlatformSettings As String = "PlatformSettings.xml"

    ''' <summary>
    ''' Settings that must be set to a machine for a particular platform.  These include the DCX-ROM file that must be used and the private
    ''' store.
    ''' </summary>
    Public Const PlatformSettingsPersistent As String = "PlatformSettingsPersistent.xml"

    ''' <summary>
    ''' Settings that must be set on a machine for a particular platform.  These include whether the platform should open Internet Explorer
    ''' or communicate with the user by firing off a message.
    ''' </summary>
    Public Const PlatformSettingsUserPersistent As String = "PlatformSettingsUserPersistent.xml"

    ''' <summary>
    ''' Settings that are not persisted across all users and machines.  
    ''' </summary>
    Public Const AppSettingsNonPersistent As String = "AppSettingsNonPersistent.xml"

    ''' <summary>
    ''' Settings that are persisted across all users and machines.  
    ''' </summary>
    Public Const AppSettingsPersistent As String = "AppSettingsPersistent.xml"

    ''' <summary>
    ''' Settings that are persisted across all machines but are user dependently.  
    ''' </summary>
    Public Const AppSettingsUserPersistent As String = "AppSettingsUserPersistent.xml"

    ''' <summary>
    ''' Private so the class only exposes its constants. These are compile-time constants, so
    ''' referencing assemblies copy the strings at build time. After renaming a file here, every
    ''' consumer must be rebuilt to pick up the new name. The version suffixes are part of the
    ''' file names, so changing one points all code that uses the constant at a different file.
    ''' </summary>
    Private Sub New()

    End Sub
End Class

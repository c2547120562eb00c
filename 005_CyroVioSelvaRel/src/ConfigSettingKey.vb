''' <summary>
''' Keys naming configuration settings, from storage locations to mail, logging and app-mode
''' options; None is zero and the rest count up in declaration order, so reordering changes their
''' integers.
''' </summary>
Public Enum ConfigSettingKey
    None
    CalConfigLocation
    CalDataLocation
    FirmwareLocation
    ProductDataLocation
    ProductDataOldLocation
    ReleasedConfigLocation
    UnreleasedConfigLocation
    UnreleasedFirmwareLocation
    CalDataConfigFile
    CalDataConfigType
    MailServerAddress
    CyroVioSecurityAuthoritiesGroupsFile
    DevManRestrictedPermission
    ShowAppModeDialog
    SavedAppModeSetting
    ConfigType
    SerilogConfigFile
    LogLevel
    PackageAppSettings
End Enum

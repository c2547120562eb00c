''' <summary>
''' Flags set of special directory kinds. Each named member is a distinct power of two, from 1 up to
''' 2097152, so members combine with Or and can be tested with HasFlag. For example,
''' ManufacturerRoot Or GlobalConfiguration is 3, and None (zero) means no directory.
''' </summary>
<Flags()>
Public Enum PZSpecialDirectories
    None = 0
    ManufacturerRoot = 1
    GlobalConfiguration = 2
    MachineConfiguration = 4
    ProductConfiguration = 8
    InstallerStorage = 16
    ApplicationStorage = 32
    ApplicationConfiguration = 64
    RemoteMirrorRoot = 128
    ApplicationInstall = 256

    'User Data Folders
    UserSpecificRoot = 512
    UserSpecificMachineConfiguration = 1024
    UserSpecificProductConfiguration = 2048
    UserSpecificApplicationStorage = 4096
    UserSpecificApplicationConfiguration = 8192

    ConfigLocation = 16384
    ReleasedConfigLocation = 32768
    UnreleasedConfigLocation = 65536

    FirmwareLocation = 131072
    UnreleasedFirmwareLocation = 262144
    ProductDataLocation = 524288
    ProductDataOldLocation = 2097152
End Enum

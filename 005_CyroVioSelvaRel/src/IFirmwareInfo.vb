''' <summary>
''' Contract for one firmware image: its kind, part number, version and file.
''' </summary>
Public Interface IFirmwareInfo

    Property FirmwareType As FirmwareType

    Property FirmwarePartNumber As String

    Property FirmwareVerion As String

    Property FirmwareFile As String

End Interface

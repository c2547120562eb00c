''' <summary>
''' Four firmware kinds with FriendlyName labels; Application, at zero, is the default.
''' </summary>
Public Enum FirmwareType
    <FriendlyName("Application")>
    Application

    <FriendlyName("Boot Loader")>
    BootLoader

    <FriendlyName("FPGA")>
    Fpga

    <FriendlyName("Basic Micro")>
    BasicMicro
End Enum

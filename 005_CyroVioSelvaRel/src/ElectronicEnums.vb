''' <summary>
''' File extension names, and six ZIF connectors numbered one to six with FriendlyName labels; zero
''' matches no connector.
''' </summary>
Public Enum FileExtension
    csv
    xml
    pdf
    txt
End Enum

Public Enum PN802305_2Connector
    <FriendlyName("ZIF 1")>
    Zif1 = 1

    <FriendlyName("ZIF 2")>
    Zif2

    <FriendlyName("ZIF 3")>
    Zif3

    <FriendlyName("ZIF 4")>
    Zif4

    <FriendlyName("ZIF 5")>
    Zif5

    <FriendlyName("ZIF 6")>
    Zif6
End Enum

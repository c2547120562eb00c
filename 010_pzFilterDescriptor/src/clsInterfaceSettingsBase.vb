' Abstract base for a tune interface block, written as its one-byte interface ID followed by
' whatever a subclass's EncodeBytes produces. The block is optional in the byte stream.
' ConditionalEncodeBytes emits it only when UseInterface is set, and ConditionalDecodeBytes
' recognises it by matching the leading ID byte.
Imports System.Xml.Serialization
Imports pzExtensions

<XmlType("InterfaceSettingsBase")> _
Public MustInherit Class clsInterfaceSettingsBase
    Implements IDescriptorBytes

    Public Enum enumTuneInterfaceID As Byte
        ParallelPortCollection = 1
        TWS = 2
        SPI_Interface = 3
    End Enum
    <XmlIgnore()> _
    Public MustOverride Property TuneInterfaceID As enumTuneInterfaceID
    Public MustOverride ReadOnly Property UseSettingCount As Byte

    <XmlAttribute("ID")> _
    Public Property AsByteId As Byte
        Get
            AsByteId = Convert.ToByte(TuneInterfaceID)
        End Get
        Set(value As Byte)
            ' Any byte value is accepted; values outside 1 to 3 become unnamed enumeration values.
            TuneInterfaceID = CType(value, enumTuneInterfaceID)
        End Set
    End Property

    <XmlAttribute()> Public Property UseInterface As Boolean

    Public Overridable Function EncodeBytes() As Byte() Implements IDescriptorBytes.EncodeBytes
        ' The default encoding is the ID byte alone, which is the byte ConditionalDecodeBytes
        ' consumes before calling DecodeBytes.
        EncodeBytes = New Byte() {CByte(TuneInterfaceID)}
    End Function

    Public Sub ConditionalEncodeBytes(objByteList As List(Of Byte))

        If UseInterface Then
            objByteList.AddRange(EncodeBytes)
        End If

    End Sub

    Public MustOverride Sub DecodeBytes(bytsBytes() As Byte, ByRef intOffset As Integer) Implements IDescriptorBytes.DecodeBytes

    Public Sub ConditionalDecodeBytes(bytsBytes() As Byte, ByRef intOffset As Integer, ByRef intRemaining As Integer)

        ' On a match, the ID byte is skipped before DecodeBytes reads the body, and one block is
        ' counted off intRemaining; on a mismatch, nothing is consumed.
        If bytsBytes(intOffset) = AsByteId AndAlso intRemaining > 0 Then
            intOffset += 1
            DecodeBytes(bytsBytes, intOffset)
            UseInterface = True
            intRemaining -= 1
        Else
            UseInterface = False
        End If

    End Sub

End Class

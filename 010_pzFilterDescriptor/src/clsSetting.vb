' Holds one typed setting value with display metadata and converts that value to and from
' descriptor bytes. Only Type and Value go to XML, as an attribute and element text. EncodeBytes
' and DecodeBytes choose the byte layout from TType. DecodeBytes moves the shared ByRef offset
' past what it read, so settings decode one after another from one array in encoding order.
Imports System.ComponentModel
Imports pzExtensions.modStringExtentions

<Xml.Serialization.XmlType("Setting", AnonymousType:=True)> Public Class clsSetting(Of TType As {IComparable, IConvertible}) : Implements IDescriptorBytes

#Region "Private Members"

    ''' <summary>
    ''' Encoding and decoding take their layout from TType, not from this stored code.
    ''' </summary>
    Private mentTypeCode As TypeCode = Nothing
    Private mStrucValue As TType
    Private mstrDisplayName As String
    Private mobjRange As Object
    Private mDefault As TType
    Private mstrNotes As String

#End Region 'Private Members

#Region "Constructors"

    Public Sub New()
        Value = Nothing
        ' A String default would be null, so strings start empty; Convert.GetTypeCode of null
        ' gives TypeCode.Empty, hence the explicit String code.
        If GetType(String) Is GetType(TType) Then
            Value = CType(CObj(String.Empty), TType)
            Type = TypeCode.String
        Else
            ' For value types Nothing is zero, so the boxed default gives the code, e.g. UShort
            ' yields TypeCode.UInt16 and a Byte-backed enum yields TypeCode.Byte.
            Type = Convert.GetTypeCode(Value)
        End If
    End Sub

#End Region 'Constructors

#Region "Public Properties"

    <Xml.Serialization.XmlAttribute()> Public Property Type As TypeCode
        Get
            Return mentTypeCode
        End Get
        Set
            mentTypeCode = Value
        End Set
    End Property

    <Xml.Serialization.XmlText()> Public Property Value As TType
        Get
            Return mStrucValue
        End Get
        Set
            mStrucValue = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnore> Public Property DisplayName As String
        Get
            Return mstrDisplayName
        End Get
        Set
            mstrDisplayName = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnore> Public Property Range As Object
        Get
            Return mobjRange
        End Get
        Set
            mobjRange = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnore> Public Property [Default] As TType
        Get
            Return mDefault
        End Get
        Set
            mDefault = Value
        End Set
    End Property

    <Xml.Serialization.XmlIgnore> Public Property Notes As String
        Get
            Return mstrNotes
        End Get
        Set
            mstrNotes = Value
        End Set
    End Property

#End Region 'Public Properties

#Region "Public Functions"

#Region "IDescriptorBytes Members"

    Public Function EncodeBytes() As Byte() Implements IDescriptorBytes.EncodeBytes
        ' Byte-backed enums are written as their underlying byte; enums with any other underlying
        ' type match no branch and throw.
        If If(GetType(TType).IsEnum, GetType(TType).GetEnumUnderlyingType, GetType(TType)) Is GetType(Byte) Then
            Return New Byte() {Convert.ToByte(Value)}
        ElseIf GetType(TType) Is GetType(UShort) Then
            ' BitConverter uses host byte order, e.g. &H1234 becomes {&H34, &H12} on little-endian
            ' hosts; DecodeBytes reads in the same order.
            Return BitConverter.GetBytes(Convert.ToUInt16(Value))
        ElseIf GetType(TType) Is GetType(UInteger) Then
            Return BitConverter.GetBytes(Convert.ToUInt32(Value))
        ElseIf GetType(TType) Is GetType(String) Then
            Return Convert.ToString(Value).ToASCIIZBytes
        Else
            Throw New FilterDescriptorException($"Unsupported setting type ({GetType(TType).FullName}).")
        End If
    End Function

    Public Sub DecodeBytes(bytsBytes() As Byte, ByRef intOffset As Integer) Implements IDescriptorBytes.DecodeBytes
        If If(GetType(TType).IsEnum, GetType(TType).GetEnumUnderlyingType, GetType(TType)) Is GetType(Byte) Then
            Value = CType(CObj(bytsBytes(intOffset)), TType) : intOffset += 1
        ElseIf GetType(TType) Is GetType(UShort) Then
            Value = CType(CObj(System.BitConverter.ToUInt16(bytsBytes, intOffset)), TType) : intOffset += 2
        ElseIf GetType(TType) Is GetType(UInteger) Then
            Value = CType(CObj(System.BitConverter.ToUInt32(bytsBytes, intOffset)), TType) : intOffset += 4
        ElseIf GetType(TType) Is GetType(String) Then
            With New List(Of Byte)
                ' The zero terminator is kept in the list and the offset ends just past it; with
                ' no zero byte before the array end, indexing throws.
                Do : .Add(bytsBytes(intOffset)) : intOffset += 1 : Loop While bytsBytes(intOffset - 1) <> 0
                Value = CType(CObj(.ToArray.ToStringFromASCII), TType)
            End With
        Else
            Throw New FilterDescriptorException($"Unsupported setting type ({GetType(TType).FullName}).")
        End If
    End Sub

#End Region 'IDescriptorBytes Members

#End Region 'Public Functions

End Class

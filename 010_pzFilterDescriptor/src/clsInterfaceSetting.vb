' Binds a clsSetting value to an enumeration ID so it can be written as an optional, ID-tagged
' field. The ID byte comes before the value bytes only when UseSetting is set. Decoding decides
' whether the field is present by checking if the byte at the offset matches this ID, so settings
' must be decoded in the order they were encoded.
Imports System.Text.RegularExpressions
Imports System.Xml.Serialization
Imports pzExtensions

<System.Xml.Serialization.XmlType("InterfaceSetting", AnonymousType:=True)> _
Partial Public Class clsInterfaceSetting(Of TEnum As {Structure, IComparable, IFormattable, IConvertible}, TType As {IComparable, IConvertible})
    Inherits clsSetting(Of TType)
    Public Sub New(enuID As TEnum)
        Me.New()

        'Assign parameters to class properties
        ID = enuID

        'Assign default display name
        DisplayName = GetDefaultDisplayName(ID)

    End Sub

    ''' <summary>
    ''' Inserts a space wherever a lowercase letter is followed by an uppercase one, so a name like
    ''' "ChipSelect" becomes "Chip Select", while "CSB" stays unchanged.
    ''' </summary>
    Private Function GetDefaultDisplayName(enuID As TEnum) As String
        'Splits words with capitals in the enumeration ID
        GetDefaultDisplayName = Regex.Replace(ID.ToString(Nothing), "([a-z])([A-Z])", "$1 $2")
    End Function

    <XmlIgnore()> _
    Public Property ID As TEnum

    <XmlAttribute("ID")> _
    Public Property AsByteId As Byte
        Get
            AsByteId = Convert.ToByte(ID)
        End Get
        Set(value As Byte)
            ' Unboxing the boxed Byte into TEnum works only when the enumeration's underlying type
            ' is Byte; otherwise an InvalidCastException is thrown.
            ID = DirectCast(CObj(value), TEnum)
            DisplayName = GetDefaultDisplayName(ID)
        End Set
    End Property

    <XmlAttribute()> _
    Public Property UseSetting As Boolean

    Public Sub ConditionalEncodeBytes(objByteList As List(Of Byte))

        If UseSetting Then
            objByteList.Add(AsByteId)
            objByteList.AddRange(EncodeBytes)
        End If

    End Sub

    Public Sub ConditionalDecodeBytes(bytsBytes() As Byte, ByRef intOffset As Integer, ByRef intRemaining As Integer)

        ' A mismatched ID leaves intOffset unchanged, so the next candidate setting can test the
        ' same byte; intRemaining counts the tagged settings still expected.
        If bytsBytes(intOffset) = AsByteId AndAlso intRemaining > 0 Then
            intOffset += 1
            DecodeBytes(bytsBytes, intOffset)
            UseSetting = True
            intRemaining -= 1
        Else
            UseSetting = False
        End If

    End Sub

End Class

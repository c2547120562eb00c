''' <summary>
''' Contract for every packed part: DecodeBytes reads from intOffset and leaves it just past the
''' bytes it used. This lets parts be decoded one after another from a single array, in the order
''' they were encoded.
''' </summary>
Public Interface IDescriptorBytes
    Function EncodeBytes() As Byte()
    Sub DecodeBytes(bytsBytes() As Byte, ByRef intOffset As Integer)
End Interface

''' <summary>
''' Stored XML carries these type names, so renaming them stops existing files from being read.
''' </summary>
<Xml.Serialization.XmlType("TuneInterfaces")>
Public Class clsTuneInterfaces
    Implements IDescriptorBytes

    ''' <summary>
    ''' Settings for the Parallel interface.
    ''' </summary>
    Public Property Parallel As New clsInterfaceSettingsParallel
    ''' <summary>
    ''' Settings for the TWS interface.
    ''' </summary>
    Public Property TWS As New clsInterfaceSettingsTWS
    ''' <summary>
    ''' Settings for the SPI interface.
    ''' </summary>
    Public Property SPI As New clsInterfaceSettingsSPI

    ''' <summary>
    ''' Get the number of interfaces that this unit instructs to use.
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property UseInterfaceCount As Byte
        Get
            Return Convert.ToByte(Parallel.UseInterface) + Convert.ToByte(TWS.UseInterface) + Convert.ToByte(SPI.UseInterface)
        End Get
    End Property
    ''' <summary>
    ''' Encode into a byte array.
    ''' </summary>
    ''' <returns></returns>
    Public Function EncodeBytes() As Byte() Implements IDescriptorBytes.EncodeBytes
        Dim out As New List(Of Byte)

        out.Add(UseInterfaceCount)

        Parallel.ConditionalEncodeBytes(out)
        TWS.ConditionalEncodeBytes(out)
        SPI.ConditionalEncodeBytes(out)

        Return out.ToArray
    End Function
    ''' <summary>
    ''' Decode from a set of bytes.
    ''' </summary>
    ''' <param name="bytsBytes"></param>
    ''' <param name="intOffset"></param>
    Public Sub DecodeBytes(bytsBytes() As Byte, ByRef intOffset As Integer) Implements IDescriptorBytes.DecodeBytes
        ' This count is passed to each interface so it can decide whether its block is present.
        Dim nUseCount As Integer = bytsBytes(intOffset)
        intOffset += 1

        ' These calls must run in the same Parallel, TWS, SPI order as EncodeBytes, because they
        ' read in sequence from one shared offset.
        Parallel.ConditionalDecodeBytes(bytsBytes, intOffset, nUseCount)
        TWS.ConditionalDecodeBytes(bytsBytes, intOffset, nUseCount)
        SPI.ConditionalDecodeBytes(bytsBytes, intOffset, nUseCount)
    End Sub
End Class

<Xml.Serialization.XmlType("Tuneword")>
Public Class clsTuneWord
    Implements IDescriptorBytes

    ''' <summary>
    ''' The first integer unique to the frequency.
    ''' </summary>
    Public Property Word As UInt16
    ''' <summary>
    ''' The frequency unique to the first integer.
    ''' </summary>
    Public Property Frequency As UInt32

    ''' <summary>
    ''' Encodes the current word into bytes.
    ''' </summary>
    ''' <returns></returns>
    Public Function EncodeBytes() As Byte() Implements IDescriptorBytes.EncodeBytes
        Dim out As New List(Of Byte)

        ' BitConverter writes in the machine's byte order, which is little-endian on usual Windows
        ' hardware. Word takes 2 bytes, then Frequency 4, giving 6 bytes per tuneword.
        out.AddRange(BitConverter.GetBytes(Word))
        out.AddRange(BitConverter.GetBytes(Frequency))

        Return out.ToArray
    End Function
    ''' <summary>
    ''' Function that decodes bytes into words.
    ''' </summary>
    ''' <param name="bytsBytes"></param>
    ''' <param name="intOffset"></param>
    Public Sub DecodeBytes(bytsBytes() As Byte, ByRef intOffset As Integer) Implements IDescriptorBytes.DecodeBytes
        ' At least 6 bytes must remain from intOffset, or BitConverter throws.
        Word = BitConverter.ToUInt16(bytsBytes, intOffset)
        intOffset += 2
        Frequency = BitConverter.ToUInt32(bytsBytes, intOffset)
        intOffset += 4
    End Sub
End Class

<Xml.Serialization.XmlType("Tuneband")>
Public Class clsTuneband
    Implements IDescriptorBytes

    ''' <summary>
    ''' The bottom frequency of this band.
    ''' </summary>
    Public Property FrequencyLow As UInt32
    ''' <summary>
    ''' The highest frequency of this band.
    ''' </summary>
    Public Property FrequencyHigh As UInt32
    ''' <summary>
    ''' The amount of tuneword frequencies below the FrequencyLow point.
    ''' </summary>
    Public Property TunewordCount As UInt16

    ''' <summary>
    ''' Encodes the current band into bytes.
    ''' </summary>
    ''' <returns></returns>
    Public Function EncodeBytes() As Byte() Implements IDescriptorBytes.EncodeBytes
        Dim out As New List(Of Byte)

        ' The layout is 4 + 4 + 2 = 10 bytes per band, in this field order, which DecodeBytes must
        ' mirror.
        out.AddRange(BitConverter.GetBytes(FrequencyLow))
        out.AddRange(BitConverter.GetBytes(FrequencyHigh))
        out.AddRange(BitConverter.GetBytes(TunewordCount))

        Return out.ToArray
    End Function
    ''' <summary>
    ''' Function that decodes tuneband bytes into a tuneband instance.
    ''' </summary>
    ''' <param name="bytsBytes"></param>
    ''' <param name="intOffset"></param>
    Public Sub DecodeBytes(bytsBytes() As Byte, ByRef intOffset As Integer) Implements IDescriptorBytes.DecodeBytes
        FrequencyLow = BitConverter.ToUInt32(bytsBytes, intOffset)
        intOffset += 4
        FrequencyHigh = BitConverter.ToUInt32(bytsBytes, intOffset)
        intOffset += 4
        TunewordCount = BitConverter.ToUInt16(bytsBytes, intOffset)
        intOffset += 2
    End Sub
End Class

<Xml.Serialization.XmlType("Tunebands")>
Public Class clsTunebands
    Inherits List(Of clsTuneband)
    Implements IDescriptorBytes

    ''' <summary>
    ''' Encodes the current band group into bytes.
    ''' </summary>
    ''' <returns></returns>
    Public Function EncodeBytes() As Byte() Implements IDescriptorBytes.EncodeBytes
        Dim out As New List(Of Byte)

        ' A single count byte limits the list to 255 bands, and CByte throws OverflowException
        ' above that. Two bands encode to 1 + 2 × 10 = 21 bytes.
        out.Add(CByte(Count))
        For Each band In Me
            out.AddRange(band.EncodeBytes)
        Next

        Return out.ToArray
    End Function
    ''' <summary>
    ''' Function that decodes bytes into a set of tunebands.
    ''' </summary>
    ''' <param name="bytsBytes"></param>
    ''' <param name="intOffset"></param>
    Public Sub DecodeBytes(bytsBytes() As Byte, ByRef intOffset As Integer) Implements IDescriptorBytes.DecodeBytes
        ' Decoding replaces any existing bands instead of appending to them.
        Clear()

        Dim intTunebandCount As Byte = bytsBytes(intOffset)
        intOffset += 1

        ' A count of 0 skips the loop and leaves the list empty.
        For i As Integer = 1 To intTunebandCount
            Dim band As New clsTuneband
            band.DecodeBytes(bytsBytes, intOffset)
            Add(band)
        Next
    End Sub
End Class

<Xml.Serialization.XmlType("Tunewords")>
Public Class clsTunewords
    Inherits List(Of clsTuneWord)
    Implements IDescriptorBytes

    ''' <summary>
    ''' Encode the current word group into bytes.
    ''' </summary>
    ''' <returns></returns>
    Public Function EncodeBytes() As Byte() Implements IDescriptorBytes.EncodeBytes
        Dim out As New List(Of Byte)

        ' A single count byte limits the list to 255 words, and CByte throws OverflowException
        ' above that. Three words encode to 1 + 3 × 6 = 19 bytes.
        out.Add(CByte(Count))
        For Each word In Me
            out.AddRange(word.EncodeBytes)
        Next

        Return out.ToArray
    End Function
    ''' <summary>
    ''' Function that decodes bytes into a tuneword group.
    ''' </summary>
    ''' <param name="bytsBytes"></param>
    ''' <param name="intOffset"></param>
    Public Sub DecodeBytes(bytsBytes() As Byte, ByRef intOffset As Integer) Implements IDescriptorBytes.DecodeBytes
        ' Decoding replaces any existing words instead of appending to them.
        Clear()

        Dim intTuneCount As Byte = bytsBytes(intOffset)
        intOffset += 1

        For i As Integer = 1 To intTuneCount
            Dim word As New clsTuneWord
            word.DecodeBytes(bytsBytes, intOffset)
            Add(word)
        Next
    End Sub
End Class

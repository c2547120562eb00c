' Holds the settings of an SPI tuning interface and converts them to and from a compact byte form,
' and also to XML as the type InterfaceSettingsSPI. Each setting is a clsInterfaceSetting tagged
' with its enumSettingID. EncodeBytes writes the base class's bytes, then one count byte from
' UseSettingCount, then every setting in a fixed order. DecodeBytes reads that count and walks the
' same settings in the same order, moving one shared offset forward, so the two sequences must
' stay identical.
Imports System.Xml.Serialization
<Xml.Serialization.XmlType("InterfaceSettingsSPI")>
Public Class clsInterfaceSettingsSPI
    Inherits clsInterfaceSettingsBase

    ''' <summary>
    ''' Backed by Byte, so every setting ID fits in one byte.
    ''' </summary>
    Public Enum enumSettingID As Byte
        Bits = 1
        TuneWordMask = 2
        BandMask = 3
        LoadPolarity = 4
        ClockPhase = 5
        LoadRiseToClockTime = 6
        ClockToLoadFallTime = 7
        ClockFrequency = 8
        DataOrder = 9
        ClockAndDataPort = 10
        LoadPort = 11
        LoadPin = 12
        PortD_OutputMaskAndSet = 13
        PortE_OutputMaskAndSet = 14
        PortR_OutputMaskAndSet = 15
        PinPurpose = 16
        IMF_Features = 17
        ''' <summary>
        ''' CSB is an alias sharing the value 16 with PinPurpose, so both names stand for the same
        ''' ID.
        ''' </summary>
        CSB = PinPurpose
    End Enum

    ''' <summary>
    ''' Always SPI_Interface for this class, so it is left out of the XML.
    ''' </summary>
    <XmlIgnore>
    Public Overrides Property TuneInterfaceID As enumTuneInterfaceID = enumTuneInterfaceID.SPI_Interface

    ''' <summary>
    ''' Each property is built with its own enumSettingID, which pairs the value with its ID; the
    ''' second type argument sets the value's width, such as Byte, UInt16 or UInt32.
    ''' </summary>
    Public Property Bits As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.Bits)
    Public Property TuneWordMask As New clsInterfaceSetting(Of enumSettingID, UInt32)(enumSettingID.TuneWordMask)
    Public Property BandMask As New clsInterfaceSetting(Of enumSettingID, UInt32)(enumSettingID.BandMask)
    Public Property LoadPolarity As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.LoadPolarity)
    Public Property ClockPhase As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.ClockPhase)
    Public Property LoadRiseToClockTime As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.LoadRiseToClockTime)
    Public Property ClockToLoadFallTime As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.ClockToLoadFallTime)
    Public Property ClockFrequency As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.ClockFrequency)
    Public Property DataOrder As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.DataOrder)
    Public Property ClockAndDataPort As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.ClockAndDataPort)
    Public Property LoadPort As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.LoadPort)
    Public Property LoadPin As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.LoadPin)
    Public Property PortD_OutputMaskAndSet As New clsInterfaceSetting(Of enumSettingID, UInt16)(enumSettingID.PortD_OutputMaskAndSet)
    Public Property PortE_OutputMaskAndSet As New clsInterfaceSetting(Of enumSettingID, UInt16)(enumSettingID.PortE_OutputMaskAndSet)
    Public Property PortR_OutputMaskAndSet As New clsInterfaceSetting(Of enumSettingID, UInt16)(enumSettingID.PortR_OutputMaskAndSet)
    ''' <summary>
    ''' Each entry of the PinPurposes collection is written to XML as a PinPurpose element.
    ''' </summary>
    <XmlArrayItem("PinPurpose")>
    Public Property PinPurposes As New clsPinPurposes(Of enumSettingID)(enumSettingID.PinPurpose)
    Public Property IMF_Features As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.IMF_Features)

    ''' <summary>
    ''' Counts the settings in use, and this count is the byte EncodeBytes writes ahead of the
    ''' settings.
    ''' </summary>
    Public Overrides ReadOnly Property UseSettingCount() As Byte
        Get
            ' Convert.ToByte turns each True flag into 1 and each False flag into 0. PinPurposes
            ' adds its own count, which can be more than one. For example, if Bits and LoadPin are
            ' in use and PinPurposes reports 2, the count is 4.
            Return Convert.ToByte(Bits.UseSetting) +
            Convert.ToByte(TuneWordMask.UseSetting) +
            Convert.ToByte(BandMask.UseSetting) +
            Convert.ToByte(LoadPolarity.UseSetting) +
            Convert.ToByte(ClockPhase.UseSetting) +
            Convert.ToByte(LoadRiseToClockTime.UseSetting) +
            Convert.ToByte(ClockToLoadFallTime.UseSetting) +
            Convert.ToByte(ClockFrequency.UseSetting) +
            Convert.ToByte(DataOrder.UseSetting) +
            Convert.ToByte(ClockAndDataPort.UseSetting) +
            Convert.ToByte(LoadPort.UseSetting) +
            Convert.ToByte(LoadPin.UseSetting) +
            Convert.ToByte(PortD_OutputMaskAndSet.UseSetting) +
            Convert.ToByte(PortE_OutputMaskAndSet.UseSetting) +
            Convert.ToByte(PortR_OutputMaskAndSet.UseSetting) +
            Convert.ToByte(PinPurposes.UseSettingCount) +
            Convert.ToByte(IMF_Features.UseSetting)
        End Get
    End Property

    ''' <summary>
    ''' The setting order here must match the order in DecodeBytes, or decoding reads values into
    ''' the wrong settings.
    ''' </summary>
    Public Overrides Function EncodeBytes() As Byte()
        Dim lstBytes As New List(Of Byte)
        ' The base class's bytes come first, ahead of the count.
        lstBytes.AddRange(MyBase.EncodeBytes)
        ' The count is read back by DecodeBytes and handed to each setting there.
        lstBytes.Add(UseSettingCount)

        Bits.ConditionalEncodeBytes(lstBytes)
        TuneWordMask.ConditionalEncodeBytes(lstBytes)
        BandMask.ConditionalEncodeBytes(lstBytes)
        LoadPolarity.ConditionalEncodeBytes(lstBytes)
        ClockPhase.ConditionalEncodeBytes(lstBytes)
        LoadRiseToClockTime.ConditionalEncodeBytes(lstBytes)
        ClockToLoadFallTime.ConditionalEncodeBytes(lstBytes)
        ClockFrequency.ConditionalEncodeBytes(lstBytes)
        DataOrder.ConditionalEncodeBytes(lstBytes)
        ClockAndDataPort.ConditionalEncodeBytes(lstBytes)
        LoadPort.ConditionalEncodeBytes(lstBytes)
        LoadPin.ConditionalEncodeBytes(lstBytes)
        PortD_OutputMaskAndSet.ConditionalEncodeBytes(lstBytes)
        PortE_OutputMaskAndSet.ConditionalEncodeBytes(lstBytes)
        PortR_OutputMaskAndSet.ConditionalEncodeBytes(lstBytes)
        ' PinPurposes appends the array from its own EncodeBytes, not a ConditionalEncodeBytes
        ' call, but it still sits between PortR_OutputMaskAndSet and IMF_Features, as in
        ' DecodeBytes.
        lstBytes.AddRange(PinPurposes.EncodeBytes)
        IMF_Features.ConditionalEncodeBytes(lstBytes)

        Return lstBytes.ToArray
    End Function

    ''' <summary>
    ''' The caller must set intOffset past the base class's bytes, onto the count byte. Because
    ''' intOffset is ByRef, it ends just past the last setting read, ready for whatever comes next.
    ''' </summary>
    Public Overrides Sub DecodeBytes(bytsBytes() As Byte, ByRef intOffset As Integer)
        ' The first byte is the count of settings in use, as written by EncodeBytes.
        Dim intUseSettingCount As Integer = bytsBytes(intOffset) : intOffset += 1

        ' Each call gets the same count and moves intOffset forward, so the order of these calls
        ' fixes which bytes go to which setting.
        Bits.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        TuneWordMask.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        BandMask.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        LoadPolarity.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        ClockPhase.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        LoadRiseToClockTime.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        ClockToLoadFallTime.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        ClockFrequency.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        DataOrder.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        ClockAndDataPort.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        LoadPort.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        LoadPin.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        PortD_OutputMaskAndSet.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        PortE_OutputMaskAndSet.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        PortR_OutputMaskAndSet.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        PinPurposes.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        ' IMF_Features is decoded last, in the same place EncodeBytes writes it.
        IMF_Features.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)

    End Sub

End Class

#Region "Option Statements"

Option Compare Binary
Option Explicit On
Option Infer Off
Option Strict On

#End Region 'Option Statements

#Region "Imports Statements"

Imports pzExtensions.modStringExtentions
Imports System.Xml.Serialization

#End Region 'Imports Statements

''' <summary>
''' Settings for the TWS tune interface. EncodeBytes writes the base bytes, then one byte with the
''' number of settings in use, then each setting in use in property order, then the pin purposes.
''' </summary>
<XmlTypeAttribute("InterfaceSettingsTWS")> Public Class clsInterfaceSettingsTWS : Inherits clsInterfaceSettingsBase
    ''' <summary>
    ''' Fixed identity of this class, so it is not stored in XML.
    ''' </summary>
    <XmlIgnore> Public Overrides Property TuneInterfaceID As enumTuneInterfaceID = enumTuneInterfaceID.TWS
    Public Property Bits As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.Bits)
    Public Property TuneWordMask As New clsInterfaceSetting(Of enumSettingID, UInteger)(enumSettingID.TuneWordMask)
    Public Property BandMask As New clsInterfaceSetting(Of enumSettingID, UInteger)(enumSettingID.BandMask)
    Public Property LoadPolarity As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.LoadPolarity)
    Public Property ClockPhase As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.ClockPhase)
    Public Property LoadRiseToClockTime As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.LoadRiseToClockTime)
    Public Property ClockToLoadFallTime As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.ClockToLoadFallTime)
    Public Property ClockFrequency As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.ClockFrequency)
    Public Property DataOrder As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.DataOrder)
    Public Property ClockAndDataPort As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.ClockAndDataPort)
    Public Property LoadPort As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.LoadPort)
    Public Property LoadPin As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.LoadPin)
    Public Property PortD_OutputMaskAndSet As New clsInterfaceSetting(Of enumSettingID, UShort)(enumSettingID.PortD_OutputMaskAndSet)
    Public Property PortE_OutputMaskAndSet As New clsInterfaceSetting(Of enumSettingID, UShort)(enumSettingID.PortE_OutputMaskAndSet)
    Public Property PortR_OutputMaskAndSet As New clsInterfaceSetting(Of enumSettingID, UShort)(enumSettingID.PortR_OutputMaskAndSet)
    <XmlArrayItem("PinPurpose")> Public Property PinPurposes As New clsPinPurposes(Of enumSettingID)(enumSettingID.PinPurpose)

    ''' <summary>
    ''' After DataOrder the values are implicit, running from ClockAndDataPort at 10 through
    ''' PinPurpose at 16. Inserting or reordering a member renumbers every member that follows.
    ''' </summary>
    Public Enum enumSettingID As Byte
        Bits = 1                'Unsigned: bits. Space reserved for LGT, GT, EQ, and LT.
        TuneWordMask = 2        'Unsigned: Mask describing which bits in the tune word need to be changed.
        BandMask = 3            'Unsigned: Mask describing which bits in the band need to be be changed.
        LoadPolarity = 4        'Unsigned: Polarity of the load pulse.
        ClockPhase = 5          'Unsigned: Phase of the clock.
        LoadRiseToClockTime = 6 'Unsigned: Minimum time between the rising edge of the load pulse and the processing pulse (0 does no introduce a delay.)
        ClockToLoadFallTime = 7 'Unsigned: Minimum time between the processing pulse and the falling edge of the load pulse.
        ClockFrequency = 8      'Unsigned: The desired clock frequency.
        DataOrder = 9           'Unsigned: The order of the data: MSB First or LSB First.

        ' NOTE: The following ports/pins are mutually explusive but we aren't going to use enums or union to guarnatee this.
        ClockAndDataPort        'Unsigned: Which GPIO port will have the clock and data pins on it.
        LoadPort                'Unsigned: Which GPIO port will have the load pin on it.
        LoadPin                 'Unsigned: Which pin on the LoadPort will be used for the load signal.
        PortD_OutputMaskAndSet  'Unsigned: D0-D15 GPIO Masks where 1's bits are configured as outputs, and bits set to 1 are set to 1. 0's are read-only inputs.
        PortE_OutputMaskAndSet  'Unsigned: E0-E15 GPIO Masks where 1's bits are configured as outputs, and bits set to 1 are set to 1. 0's are read-only inputs.
        PortR_OutputMaskAndSet  'Unsigned: R0-R15 GPIO Masks where 1's bits are configured as outputs, and bits set to 1 are set to 1. 0's are read-only inputs.
        PinPurpose              'Unsigned: IPortPortPinID & IPin-Purpose. PortPinID & PurposeID.
        SClk = PinPurpose
    End Enum

    ''' <summary>
    ''' Each True flag counts as 1. The count is a single byte, so more than 255 pin purposes in use
    ''' makes Convert.ToByte throw OverflowException. The sum with the 15 flags must also stay
    ''' within 255.
    ''' </summary>
    Public Overrides ReadOnly Property UseSettingCount As Byte
        Get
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
                   Convert.ToByte(PinPurposes.UseSettingCount)
        End Get
    End Property

#Region "IDescriptorBytes Members"

    Public Overrides Function EncodeBytes() As Byte()
        Dim lstBytes As New List(Of Byte)
        lstBytes.AddRange(MyBase.EncodeBytes)
        ' The count byte must directly follow the base bytes, because DecodeBytes reads it first.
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
        ' Pin purposes stay last, here and in DecodeBytes. Their decoder has no count of its own
        ' and stops only on an entry that is not in use.
        lstBytes.AddRange(PinPurposes.EncodeBytes)
        Return lstBytes.ToArray
    End Function

    ''' <summary>
    ''' Decoding begins at the count byte, so the offset must already be past the base bytes. The
    ''' settings are read in the same order EncodeBytes writes them.
    ''' </summary>
    Public Overrides Sub DecodeBytes(bytsBytes() As Byte, ByRef intOffset As Integer)

        ' The count is passed by reference through every setting, pin purposes included, so all
        ' calls share one remaining count.
        Dim intUseSettingCount As Integer = bytsBytes(intOffset) : intOffset += 1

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
    End Sub

#End Region 'IDescriptorBytes Members

End Class

''' <summary>
''' List of pin purposes that all carry the same setting ID. Only the entries in use are counted.
''' </summary>
<XmlTypeAttribute("PinPurposes")> Public Class clsPinPurposes(Of TenumSettingID As {IComparable, IConvertible, IFormattable, Structure}) : Inherits List(Of clsPinPurpose(Of TenumSettingID)) : Implements IDescriptorBytes

    Private mSettingID As TenumSettingID

    Sub New(ByVal enuSettingID As TenumSettingID)
        mSettingID = enuSettingID
    End Sub

    Public ReadOnly Property UseSettingCount As Integer
        Get
            UseSettingCount = 0
            For Each objPinPurpose As clsPinPurpose(Of TenumSettingID) In Me
                If objPinPurpose.UseSetting Then UseSettingCount += 1
            Next
        End Get
    End Property

#Region "IDescriptorBytes Members"

    Function EncodeBytes() As Byte() Implements IDescriptorBytes.EncodeBytes
        Dim lstBytes As New List(Of Byte)
        For Each objPinPurpose As clsPinPurpose(Of TenumSettingID) In Me
            objPinPurpose.ConditionalEncodeBytes(lstBytes)
        Next
        Return lstBytes.ToArray
    End Function

    ''' <summary>
    ''' The stream holds no entry count for this list, so decoding needs the parent's remaining
    ''' count through ConditionalDecodeBytes.
    ''' </summary>
    Sub DecodeBytes(bytsBytes() As Byte, ByRef intOffset As Integer) Implements IDescriptorBytes.DecodeBytes
        Throw New FilterDescriptorException($"Use the {NameOf(ConditionalDecodeBytes)} for the {GetType(clsPinPurposes(Of TenumSettingID)).FullName} class.")
    End Sub

    Sub ConditionalDecodeBytes(bytsBytes() As Byte, ByRef intOffset As Integer, ByRef intRemaining As Integer)
        ' Decoding replaces the list instead of appending to it.
        Me.Clear()
        Do
            Dim objPinPurpose As New clsPinPurpose(Of TenumSettingID)(mSettingID)
            objPinPurpose.ConditionalDecodeBytes(bytsBytes, intOffset, intRemaining)
            ' The first entry not in use ends the list and is not added.
            If objPinPurpose.UseSetting Then
                Me.Add(objPinPurpose)
            Else
                Exit Do
            End If
        Loop
    End Sub
#End Region 'IDescriptorBytes Members

End Class

<XmlTypeAttribute("PinPurpose", AnonymousType:=True)> Partial Public Class clsPinPurpose(Of TenumSettingID As {IComparable, IConvertible, IFormattable, Structure}) : Inherits clsInterfaceSetting(Of TenumSettingID, UShort)

    ''' <summary>
    ''' Value packs PortPinID in the high byte and PurposeID in the low byte. For example, port pin
    ''' 3 with purpose 5 is 0x0305, or 773. Each setter keeps the other byte unchanged.
    ''' </summary>
    <Xml.Serialization.XmlIgnore> Property PortPinID As Byte
        Get
            Return CByte((Value >> 8) And Byte.MaxValue)
        End Get
        Set(value As Byte)
            Me.Value = CUShort((CUShort(value) << 8) Or (Me.Value And Byte.MaxValue))
        End Set
    End Property

    <Xml.Serialization.XmlIgnore> Property PurposeID As Byte
        Get
            Return CByte(Value And Byte.MaxValue)
        End Get
        Set(value As Byte)
            ' 65280US is 0xFF00, which keeps the PortPinID byte unchanged.
            Me.Value = CUShort(value Or (Me.Value And 65280US))
        End Set
    End Property

End Class

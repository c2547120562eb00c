Imports System.Xml.Serialization
Imports pzExtensions

''' <summary>
''' XmlType fixes the XML type name, so saved XML keeps the name InterfaceSettingsParallel even
''' if the class is renamed.
''' </summary>
<XmlType("InterfaceSettingsParallel")> Public Class clsInterfaceSettingsParallel
    Inherits clsInterfaceSettingsBase

#Region "Inherited Setting Definitions"
    ' clsInterfaceSettings(Part).vb contains more information on each of these setting and how they should change as more
    ' parts of a setting definition type are added.

    ''' <summary>
    '''  Lists all settings for this interface TYPE by category to assist with development.  A setting is only being used if a form contains an activated element (a non-zero width check box for example). 
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enumSettingID As Byte

#Region "Serial Port Programming Only"

        ' 0xC0-0xFF (:=128)

#End Region

#Region "Parallel Port Programming Only"

        ' 0x00-0xBF (:=192)
        Bits = 1 'Number of bits per word (0 means no parallel port interfaces exist)
        ''' <summary>
        ''' Each member is the previous one plus one, so IDs run from 1 (Bits) to 22
        ''' (IMF_Features). Inserting a member in the middle renumbers every member after it.
        ''' </summary>
        InterfaceWidth = enumSettingID.Bits + 1 'integer 1-32 = 32*8 bits; must be a multiple of 8 bits
        TuneWordMask = enumSettingID.InterfaceWidth + 1 'unsigned long containing 1s anywhere a TuneWord bit is present in output word (default = all 1s)
        BandMask = enumSettingID.TuneWordMask + 1 'unsigned long containing 1s anywhere a Band bit is present in output word

        MultiWordLoad = enumSettingID.BandMask + 1 'boolean
        LoadOnSuccessiveEdges = enumSettingID.MultiWordLoad + 1 'If true (1) CMD (usually LoadTTL) is asserted on pin every time a word is changed (a change after the last output word change)
        LoadOrSTB_Polarity = enumSettingID.LoadOnSuccessiveEdges + 1 'If true (1) LoadTTL is asserted high (future update; make LoadTTL into Port# enumerations?)
        LoadOrSTB_WakesMicro_Controller = enumSettingID.LoadOrSTB_Polarity + 1

        FirstLoadHoldTime = enumSettingID.LoadOrSTB_WakesMicro_Controller + 1
        LastLoadHoldTime = enumSettingID.FirstLoadHoldTime + 1
        LoadSTB_AssertTime = enumSettingID.LastLoadHoldTime + 1
        LoadSTB_N_AssertTime = enumSettingID.LoadSTB_AssertTime + 1

        ParallelPortLS_Byte = enumSettingID.LoadSTB_N_AssertTime + 1
        ParallelPortMS_Byte = enumSettingID.ParallelPortLS_Byte + 1
        LoadOrSTB_Port = enumSettingID.ParallelPortMS_Byte + 1
        LoadOrSTB_Pin = enumSettingID.LoadOrSTB_Port + 1

        PortD_OutputMaskAndSet = enumSettingID.LoadOrSTB_Pin + 1
        PortE_OutputMaskAndSet = enumSettingID.PortD_OutputMaskAndSet + 1
        PortR_OutputMaskAndSet = enumSettingID.PortE_OutputMaskAndSet + 1

        ' This type within clsInterfaceSettingPinPurposes is a Parallel Port specific class of a base type
        PinPurpose = enumSettingID.PortR_OutputMaskAndSet + 1

        DuplicateInfo = enumSettingID.PinPurpose + 1 'This setting must always come after a pin purpose list since it replicates some of the values
        ''' <summary>
        ''' IMF_Features is 22, the highest ID. A setting appended after it leaves all existing
        ''' numbers unchanged.
        ''' </summary>
        IMF_Features = DuplicateInfo + 1
        CSB = PinPurpose

#End Region

    End Enum

#End Region

#Region "Tune Interface ID (Parallel Port Collection)"
    ''' <summary>
    ''' XmlIgnore keeps this out of XML. A deserialized object therefore always gets
    ''' ParallelPortCollection from this initializer.
    ''' </summary>
    <XmlIgnore> _
    Public Overrides Property TuneInterfaceID As clsInterfaceSettingsBase.enumTuneInterfaceID = enumTuneInterfaceID.ParallelPortCollection
#End Region

#Region "Parallel Port Programing Setting Definitions"

    ''' <summary>
    '''  Specifies number of bits per word (0 means NO parallel port interfaces exist); eg, an 8-bit interface
    ''' </summary>
    Public Property Bits As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.Bits)

    ''' <summary>
    '''  Specifies interface width (1-32 bytes).  
    ''' </summary>
    Public Property InterfaceWidth As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.InterfaceWidth)

    ''' <summary>
    '''  For LT8560/LT2158 respectively, contains 0xFFFFFFFF (unless some bits are reserved). For others, zero.
    ''' </summary>
    Public Property TuneWordMask As New clsInterfaceSetting(Of enumSettingID, UInt32)(enumSettingID.TuneWordMask)

    ''' <summary>
    '''  unsigned long containing 1s anywhere a Band Selection bit is present in output word (might or might not be part of TuneWord)
    ''' </summary>
    Public Property BandMask As New clsInterfaceSetting(Of enumSettingID, UInt32)(enumSettingID.BandMask)

    ''' <summary>
    '''  If False, single output Word load time, rather than multiple word load over multiple clock cycles implied; also if true, implies a parallel registe load rather than a serial shift register one
    ''' </summary>
    Public Property MultiWordLoad As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.MultiWordLoad)


    ''' <summary>
    '''  If true, command pin is asserted every time parallel word is changed (a change in any output word marks time of successive transition only after last change if multiple words)
    ''' </summary>
    Public Property LoadOnSuccessiveEdges As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.LoadOnSuccessiveEdges)


    ''' <summary>
    '''  If TRUE load serial clock command or strobe command is asserted HI
    ''' </summary>
    Public Property LoadOrSTB_Polarity As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.LoadOrSTB_Polarity)


    ''' <summary>
    '''  If non zero, Boolean controls whether the last Load/Strobe instruction wakes the micro-controller when the micro-controller is put into dormant
    ''' </summary>
    Public Property LoadOrSTB_WakesMicro_Controller As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.LoadOrSTB_WakesMicro_Controller)


    ''' <summary>
    '''  The number of 0.5 T times the first load clock command is held (zero = no first load clock is asserted; that is, the implied double initialize W0, W0, W1 occurs without a load pulse, but instead the LoadOnSuccessiveEdges would have to be true to get the first load edge
    ''' </summary>
    Public Property FirstLoadHoldTime As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.FirstLoadHoldTime)


    ''' <summary>
    '''  The number of uS the last load clock is held high before change over time (if the last edge isn't the last data change; if they are the same, then LoadOnSuccessiveEdges should be zero (opposite polarity on edges) and this value should be non zero (because of setup to data change over time requirements, keep the minimum value for this at zero)
    ''' </summary>
    Public Property LastLoadHoldTime As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.LastLoadHoldTime)


    ''' <summary>
    '''  If a strobe signal is required, this value is nonzero and gives the time to bring the strobe signal (for the minimum width) to HI (or LO, based on polarity)
    ''' </summary>
    Public Property LoadSTB_AssertTime As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.LoadSTB_AssertTime)


    ''' <summary>
    '''  If parallel registers are used, specify the strobe duration (typically 1/4 T) (OR if using Load and it's high polarity value both hold time and assert time are both specified in .5uS resolution and sum together) 
    ''' </summary>
    Public Property LoadSTB_N_AssertTime As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.LoadSTB_N_AssertTime)


    ''' <summary>
    '''  Controls Parallel port Lower Bank BYTE  
    ''' </summary>
    Public Property ParallelPortLS_Byte As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.ParallelPortLS_Byte)

    ''' <summary>
    '''  Controls Parallel port Most Significant Byte in DSPIC30F5013 CPU Data (if D17=0 (as well) on LT8560 lower or upper half being loaded with USB data)
    ''' </summary>
    Public Property ParallelPortMS_Byte As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.ParallelPortMS_Byte)


    ''' <summary>
    '''  Port that has the Load pin
    ''' </summary>
    Public Property LoadOrSTB_Port As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.LoadOrSTB_Port)


    ''' <summary>
    '''  This is the pin (0-15) (and how many times to reduce the input to access the Load Port information with the LoadOrSTB_Port parameter to reach the desired port) 
    ''' </summary>
    Public Property LoadOrSTB_Pin As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.LoadOrSTB_Pin)


    ''' <summary>
    '''  Mask of PORTD output bits, respectively, to be changed 
    ''' </summary>
    Public Property PortD_OutputMaskAndSet As New clsInterfaceSetting(Of enumSettingID, UInt16)(enumSettingID.PortD_OutputMaskAndSet)

    ''' <summary>
    '''  Mask of PORTE output bits, respectively, to be changed 
    ''' </summary>
    Public Property PortE_OutputMaskAndSet As New clsInterfaceSetting(Of enumSettingID, UInt16)(enumSettingID.PortE_OutputMaskAndSet)


    ''' <summary>
    '''  Mask of PORTR output bits, respectively, to be changed 
    ''' </summary>
    Public Property PortR_OutputMaskAndSet As New clsInterfaceSetting(Of enumSettingID, UInt16)(enumSettingID.PortR_OutputMaskAndSet)

    ''' <summary>
    ''' Each list entry is written as a PinPurpose element. Changing this name stops XML saved
    ''' under the old name from reading back into the list.
    ''' </summary>
    <XmlArrayItem("PinPurpose")> _
    Public Overloads Property PinPurposes As New clsPinPurposes(Of enumSettingID)(enumSettingID.PinPurpose)

    ''' <summary>
    '''  Parallel port 0 and parallel port 4 can share the same values (if F2 selected then that applies to D2 and visa versa).  If the bit is set to true, then that bit is off limits (and this setting should come after the complete pin purposes setting.
    ''' </summary>
    Public Property DuplicateInfo As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.DuplicateInfo)

    ''' <summary>
    '''  Flag used to denote which feature this interface is used for.
    ''' </summary>
    Public Property IMF_Features As New clsInterfaceSetting(Of enumSettingID, Byte)(enumSettingID.IMF_Features)
#End Region

#Region "Encode/Decode"

    ''' <summary>
    ''' This is the number of settings in use, and EncodeBytes writes it as a single byte. Each
    ''' Boolean UseSetting converts to 1 or 0, while PinPurposes adds its own UseSettingCount
    ''' rather than one flag. For example, Bits and InterfaceWidth in use with a pin purpose
    ''' count of 2 gives 1 + 1 + 2 = 4. The result is a Byte, so the total must stay within
    ''' 0-255. A new setting must be added here as well as in EncodeBytes and DecodeBytes.
    ''' </summary>
    Public Overrides ReadOnly Property UseSettingCount As Byte
        Get
            Return Convert.ToByte(Bits.UseSetting) + Convert.ToByte(InterfaceWidth.UseSetting) + Convert.ToByte(TuneWordMask.UseSetting) + Convert.ToByte(BandMask.UseSetting) +
                   Convert.ToByte(MultiWordLoad.UseSetting) + Convert.ToByte(LoadOnSuccessiveEdges.UseSetting) + Convert.ToByte(LoadOrSTB_Polarity.UseSetting) +
                   Convert.ToByte(LoadOrSTB_WakesMicro_Controller.UseSetting) + Convert.ToByte(FirstLoadHoldTime.UseSetting) +
                   Convert.ToByte(LastLoadHoldTime.UseSetting) + Convert.ToByte(LoadSTB_AssertTime.UseSetting) + Convert.ToByte(LoadSTB_N_AssertTime.UseSetting) +
                   Convert.ToByte(ParallelPortLS_Byte.UseSetting) + Convert.ToByte(ParallelPortMS_Byte.UseSetting) + Convert.ToByte(LoadOrSTB_Port.UseSetting) +
                   Convert.ToByte(LoadOrSTB_Pin.UseSetting) + Convert.ToByte(PortD_OutputMaskAndSet.UseSetting) + Convert.ToByte(PortE_OutputMaskAndSet.UseSetting) +
                   Convert.ToByte(PortR_OutputMaskAndSet.UseSetting) + Convert.ToByte(PinPurposes.UseSettingCount) +
                   Convert.ToByte(DuplicateInfo.UseSetting) + Convert.ToByte(IMF_Features.UseSetting)
        End Get
    End Property

#Region "Encode"

    ''' <summary>
    ''' The layout is the base-class bytes, then one count byte, then the settings in enum
    ''' order, with PinPurposes between PortR_OutputMaskAndSet and DuplicateInfo. DecodeBytes
    ''' reads the settings in this same order, so reordering one side alone shifts every later
    ''' value.
    ''' </summary>
    Public Overrides Function EncodeBytes() As Byte()
        Dim lstBytes As New List(Of Byte)
        lstBytes.AddRange(MyBase.EncodeBytes())

        ' The count goes ahead of the settings so the decoder has it before reading any of
        ' them.
        lstBytes.Add(UseSettingCount)

        ' Every call is passed the same list, so the order of these calls is the order of the
        ' bytes in the output.
        Bits.ConditionalEncodeBytes(lstBytes)
        InterfaceWidth.ConditionalEncodeBytes(lstBytes)
        TuneWordMask.ConditionalEncodeBytes(lstBytes)
        BandMask.ConditionalEncodeBytes(lstBytes)
        MultiWordLoad.ConditionalEncodeBytes(lstBytes)
        LoadOnSuccessiveEdges.ConditionalEncodeBytes(lstBytes)
        LoadOrSTB_Polarity.ConditionalEncodeBytes(lstBytes)
        LoadOrSTB_WakesMicro_Controller.ConditionalEncodeBytes(lstBytes)
        FirstLoadHoldTime.ConditionalEncodeBytes(lstBytes)
        LastLoadHoldTime.ConditionalEncodeBytes(lstBytes)
        LoadSTB_AssertTime.ConditionalEncodeBytes(lstBytes)
        LoadSTB_N_AssertTime.ConditionalEncodeBytes(lstBytes)
        ParallelPortLS_Byte.ConditionalEncodeBytes(lstBytes)
        ParallelPortMS_Byte.ConditionalEncodeBytes(lstBytes)
        LoadOrSTB_Port.ConditionalEncodeBytes(lstBytes)
        LoadOrSTB_Pin.ConditionalEncodeBytes(lstBytes)
        PortD_OutputMaskAndSet.ConditionalEncodeBytes(lstBytes)
        PortE_OutputMaskAndSet.ConditionalEncodeBytes(lstBytes)
        PortR_OutputMaskAndSet.ConditionalEncodeBytes(lstBytes)

        ' PinPurposes returns its own array instead of taking the list. It still sits before
        ' DuplicateInfo, which the enum requires to follow the pin purpose list.
        lstBytes.AddRange(PinPurposes.EncodeBytes())

        DuplicateInfo.ConditionalEncodeBytes(lstBytes)
        IMF_Features.ConditionalEncodeBytes(lstBytes)

        Return lstBytes.ToArray
    End Function

#End Region

#Region "Decode"

    ''' <summary>
    ''' intOffset starts at the count byte and is ByRef, so on return it points past the last
    ''' setting read and the caller can carry on from there. An offset at or beyond the end of
    ''' bytsBytes throws IndexOutOfRangeException on the first read.
    ''' </summary>
    Public Overrides Sub DecodeBytes(bytsBytes() As Byte, ByRef intOffset As Integer)
        ' This is the count byte written by EncodeBytes, and it is handed to every setting's
        ' decoder below.
        Dim intUseSettingCount As Integer = bytsBytes(intOffset)
        intOffset += 1

        ' These calls must follow EncodeBytes call for call. A missing or swapped line makes
        ' every later setting read the wrong bytes.
        Bits.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        InterfaceWidth.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        TuneWordMask.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        BandMask.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        MultiWordLoad.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        LoadOnSuccessiveEdges.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        LoadOrSTB_Polarity.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        LoadOrSTB_WakesMicro_Controller.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        FirstLoadHoldTime.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        LastLoadHoldTime.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        LoadSTB_AssertTime.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        LoadSTB_N_AssertTime.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        ParallelPortLS_Byte.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        ParallelPortMS_Byte.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        LoadOrSTB_Port.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        LoadOrSTB_Pin.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        PortD_OutputMaskAndSet.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        PortE_OutputMaskAndSet.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        PortR_OutputMaskAndSet.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)

        ' PinPurposes decodes here, between PortR_OutputMaskAndSet and DuplicateInfo, matching
        ' where EncodeBytes placed its bytes.
        PinPurposes.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)

        DuplicateInfo.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)
        IMF_Features.ConditionalDecodeBytes(bytsBytes, intOffset, intUseSettingCount)

    End Sub

#End Region

#End Region

End Class

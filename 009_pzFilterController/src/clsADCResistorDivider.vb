''' <summary>
''' Converts a raw ADC reading taken behind a two-resistor divider back into the voltage at the
''' divider's top. The constructor stores the settings and derives a full-scale mask once, which
''' CalculateVoltage then scales by the reference voltage and the divider ratio.
''' </summary>
Public Class clsADCResistorDivider
    Public Structure structADCResistorDivider
        Public dblTopResistor As Double
        Public dblBottomResistor As Double
        Public dblADCReferenceVoltage As Double
        Public intADCResolution As Integer
        Public intADCBits As Integer
        Public enuJustification As enumJustification

        ''' <summary>
        ''' Writes the resistor pair into this instance and returns it; being a structure, the
        ''' caller gets a copy, so one base setting can seed several dividers.
        ''' </summary>
        Public Function SetResistors(ByVal dblTopResistor As Double, ByVal dblBottomResistor As Double) As structADCResistorDivider
            Me.dblTopResistor = dblTopResistor
            Me.dblBottomResistor = dblBottomResistor
            Return Me
        End Function
    End Structure

    Public Enum enumJustification
        LEFT_JUSTIFIED
        RIGHT_JUSTIFIED
    End Enum

    Private mstcADCResistorDivider As structADCResistorDivider


    ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::
    '
    ': Constructor
    '
    ':-------------------------------------------------------
    Public Sub New(ByVal stcADCResistorDivider As structADCResistorDivider)
        mstcADCResistorDivider = stcADCResistorDivider
        ' The mask is fixed here from the settings as passed in.
        mintMSKADC = getMSKADC(mstcADCResistorDivider)
    End Sub


    Private mintMSKADC As Integer

    Private ReadOnly Property MSKADC() As Integer
        Get
            Return mintMSKADC
        End Get
    End Property

    ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::
    '
    ': Is used to calculate the bit mask to use on the raw ADC value
    '
    ':-------------------------------------------------------
    Private Function getMSKADC(ByVal stcADCResistorDivider As structADCResistorDivider) As Integer
        Dim intMSKADC As Integer = 0

        'BUILD RESOLUTION MASK
        For intIndex As Integer = 0 To (stcADCResistorDivider.intADCResolution - 1)
            ' Sets the low intADCResolution bits, so a resolution of 12 gives 0xFFF, and zero or
            ' less leaves 0.
            intMSKADC = intMSKADC Or (1 << intIndex)
        Next

        'SHIFT MSK TO FIT ADC BITS
        If (stcADCResistorDivider.enuJustification = enumJustification.LEFT_JUSTIFIED) Then
            ' Left-justified data sits in the top bits, so 0xFFF << (16 - 12) gives 0xFFF0
            ' (65520).
            intMSKADC <<= (stcADCResistorDivider.intADCBits - stcADCResistorDivider.intADCResolution)
        End If

        Return intMSKADC
    End Function

    ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::
    '
    ': Is used to convert the raw ADC data back to a voltage value
    '
    ':-------------------------------------------------------
    Public Overridable Function CalculateVoltage(ByVal intRawADCData As Integer) As Double
        ' The mask acts as full scale: raw 0xFFF0 gives 1.0, times 2.5 V, divided by
        ' 2.49/(2.49+2.49) = 0.5, is 5.0 V.
        Return ((((intRawADCData) / MSKADC) * mstcADCResistorDivider.dblADCReferenceVoltage) / (mstcADCResistorDivider.dblBottomResistor / (mstcADCResistorDivider.dblBottomResistor + mstcADCResistorDivider.dblTopResistor)))
    End Function


End Class

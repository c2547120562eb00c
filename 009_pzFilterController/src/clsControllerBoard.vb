''' <summary>
''' Holds one divider converter per monitored board supply, all sharing a 2.5 V reference and a
''' 12-bit left-justified reading in a 16-bit word, and routes each raw reading to the converter
''' that matches its enumADC value.
''' </summary>
Public Class clsControllerBoard
    Public Const CARRIER_EEPROM_SIZE As Integer = 32768

    Public Enum enumADC
        HIGH_BIAS
        P3V3
        VCC_IO
        VCC
        VIN
    End Enum

    Private mstcADCResistorDivider As clsADCResistorDivider.structADCResistorDivider
    Private mobjADCHighBias As clsADCResistorDivider
    Private mobjADCp3V3 As clsADCResistorDivider
    Private mobjADCVCC_IO As clsADCResistorDivider
    Private mobjADCVCC As clsADCResistorDivider
    Private mobjADCVIN As clsADCResistorDivider

    Public Sub New()
        ' The shared settings are filled in first; each SetResistors call below overwrites only
        ' the resistor pair in this field and hands a copy to the new converter.
        With mstcADCResistorDivider
            .dblADCReferenceVoltage = 2.5
            .enuJustification = clsADCResistorDivider.enumJustification.LEFT_JUSTIFIED
            .intADCBits = 16
            .intADCResolution = 12
        End With
        mobjADCHighBias = New clsADCResistorDivider(mstcADCResistorDivider.SetResistors(215, 2.49))
        mobjADCp3V3 = New clsADCResistorDivider(mstcADCResistorDivider.SetResistors(2.49, 2.49))
        mobjADCVCC_IO = New clsADCResistorDivider(mstcADCResistorDivider.SetResistors(27.4, 10))
        mobjADCVCC = New clsADCResistorDivider(mstcADCResistorDivider.SetResistors(27.4, 10))
        ' A full-scale reading here maps to 2.5 × (75 + 10.7) / 10.7, about 20.0 V.
        mobjADCVIN = New clsADCResistorDivider(mstcADCResistorDivider.SetResistors(75, 10.7))
    End Sub

    Public Function GetVoltage(ByVal enuADC As enumADC, ByVal intRawValue As Integer) As Double
        Select Case enuADC
            Case enumADC.HIGH_BIAS
                Return mobjADCHighBias.CalculateVoltage(intRawValue)
            Case enumADC.P3V3
                Return mobjADCp3V3.CalculateVoltage(intRawValue)
            Case enumADC.VCC_IO
                Return mobjADCVCC_IO.CalculateVoltage(intRawValue)
            Case enumADC.VCC
                Return mobjADCVCC.CalculateVoltage(intRawValue)
            Case enumADC.VIN
                Return mobjADCVIN.CalculateVoltage(intRawValue)
            Case Else
                ' An enumADC value not listed above yields 0 instead of raising an error.
                Return 0
        End Select
    End Function


End Class

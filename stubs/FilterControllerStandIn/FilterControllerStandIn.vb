''' <summary>
''' A stand-in for the filter controller board, a device that cannot be had here. It opens the
''' device end of a serial line (a pseudo-terminal made by socat) given as its argument, reads the
''' frames clsSerialPort writes (80, 90, command, payload length low byte first, payload, XOR
''' checksum), answers each with the byte 6 (21 when it refuses it), and each read command with a
''' reply frame in the same format whose payload is what clsFilterControllerFunctions decodes. It
''' keeps its state in memory and computes every answer from it. It prints "ready" once the line
''' is open, then nothing more.
''' </summary>
Public Module FilterControllerStandIn

    Private Const ACK As Byte = 6
    Private Const NAK As Byte = 21
    Private Const COPYRIGHT_LOCATION As Integer = &H4200

    ' Fixed identity of the board.
    Private Const BOOT_LOADER_VERSION As Byte = 3
    Private Const BOOT_LOADER_PART_NUMBER As String = "SI-BOOT-0003"
    Private Const APP_MAJOR_VERSION As Byte = 2
    Private Const APP_MINOR_VERSION As Byte = 7
    Private Const APP_PART_NUMBER As String = "SI-FILTCTRL-0207"
    Private Const FW_FILT_DESCRIPTOR_VERSION As Integer = &H102
    Private Const PROTOCOL_GENERATION As Integer = 1
    Private Const COPYRIGHT As String = "(c) Filter controller stand-in"

    ' Supplies the board measures without setting them.
    Private Const VIN_VOLTS As Double = 12.0
    Private Const P3V3_VOLTS As Double = 3.3

    ' Flash with its page buffer, data memory, carrier EEPROM.
    Private mbytFlash(&HFFFF) As Byte
    Private mbytPageBuffer(&HFF) As Byte
    Private mintPageBase As Integer
    Private mintFlashAddress As Integer
    Private mbytData(&HFFFF) As Byte
    Private mintDataAddress As Integer
    Private mbytEEPROM(32767) As Byte
    Private mbooEEPROMWriteProtect As Boolean = True

    ' Mode, boot flag and the application checksum the bootloader stored.
    Private mbytMode As Byte = 2
    Private mbooBootFlag As Boolean
    Private mintStoredAppCRC As Integer

    ' Power: VCC code (1 = 3.3 V, 2 = 5.0 V), high bias in volts, VCC IO in millivolts.
    Private mbytVCC As Byte
    Private mintHighBias As Integer
    Private mintVCCIO_mV As Integer
    Private mbooPower As Boolean

    ' A fault is latched at power-up and cleared when read. The tune-ready line is input pin
    ' PORTD0 (pin map 1); the other input pins read low.
    Private mbooFault As Boolean = True
    Private mbooTuneReady As Boolean
    Private mbytTuneInterface As Byte()
    Private mintTuneWord As Integer
    Private mbytTuneByte As Byte

    Public Sub Main(ByVal args As String())
        For i As Integer = 0 To mbytFlash.Length - 1
            mbytFlash(i) = &HFF
        Next
        For i As Integer = 0 To mbytEEPROM.Length - 1
            mbytEEPROM(i) = &HFF
        Next
        System.Text.Encoding.ASCII.GetBytes(COPYRIGHT).CopyTo(mbytFlash, COPYRIGHT_LOCATION)
        mbytFlash(COPYRIGHT_LOCATION + COPYRIGHT.Length) = 0
        mintStoredAppCRC = AppCRC()

        Using objLine As New FileStream(args(0), FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
            Console.WriteLine("ready")
            Dim lstIn As New List(Of Byte)
            Dim bytRead(1023) As Byte
            Do
                Dim intRead As Integer = objLine.Read(bytRead, 0, bytRead.Length)
                If intRead <= 0 Then Exit Do
                lstIn.AddRange(bytRead.Take(intRead))
                HandleFrames(lstIn, objLine)
            Loop
        End Using
    End Sub

    ' Takes every whole frame off the front of lstIn and answers it.
    Private Sub HandleFrames(ByVal lstIn As List(Of Byte), ByVal objLine As Stream)
        Do While lstIn.Count > 0
            If lstIn(0) <> 80 OrElse (lstIn.Count > 1 AndAlso lstIn(1) <> 90) Then
                lstIn.RemoveAt(0)
                Continue Do
            End If
            If lstIn.Count < 5 Then Return
            Dim intLength As Integer = lstIn(3) Or (CInt(lstIn(4)) << 8)
            If lstIn.Count < 6 + intLength Then Return
            Dim bytFrame As Byte() = lstIn.Take(6 + intLength).ToArray()
            lstIn.RemoveRange(0, bytFrame.Length)

            Dim bytAnswer As New List(Of Byte)
            Dim bytReply As Byte() = Nothing
            If Checksum(bytFrame, bytFrame.Length - 1) = bytFrame(bytFrame.Length - 1) AndAlso
                Answer(bytFrame(2), bytFrame.Skip(5).Take(intLength).ToArray(), bytReply) Then
                bytAnswer.Add(ACK)
                If bytReply IsNot Nothing Then bytAnswer.AddRange(MakeFrame(bytFrame(2), bytReply))
            Else
                bytAnswer.Add(NAK)
            End If
            objLine.Write(bytAnswer.ToArray(), 0, bytAnswer.Count)
            objLine.Flush()
        Loop
    End Sub

    Private Function Checksum(ByVal bytBytes As Byte(), ByVal intLength As Integer) As Byte
        Dim bytXor As Byte = 0
        For i As Integer = 0 To intLength - 1
            bytXor = bytXor Xor bytBytes(i)
        Next
        Return bytXor
    End Function

    Private Function MakeFrame(ByVal bytCommand As Byte, ByVal bytPayload As Byte()) As Byte()
        Dim lstFrame As New List(Of Byte) From {80, 90, bytCommand, CByte(bytPayload.Length And 255), CByte(bytPayload.Length >> 8)}
        lstFrame.AddRange(bytPayload)
        lstFrame.Add(Checksum(lstFrame.ToArray(), lstFrame.Count))
        Return lstFrame.ToArray()
    End Function

    ''' <summary>
    ''' Carries out one command. Returns False to refuse it; bytReply is set for a read command.
    ''' Arguments that are too short also refuse the command.
    ''' </summary>
    Private Function Answer(ByVal bytCommand As Byte, ByVal bytArgs As Byte(), ByRef bytReply As Byte()) As Boolean
        Try
            Select Case bytCommand
                Case 1  ' set flash address
                    mintFlashAddress = Word(bytArgs)
                Case 2  ' erase the page the buffer was filled from
                    For i As Integer = 0 To 255
                        mbytFlash(mintPageBase + i) = &HFF
                    Next
                Case 3  ' flush: write the page buffer to its page
                    Array.Copy(mbytPageBuffer, 0, mbytFlash, mintPageBase, 256)
                Case 4  ' fill the page buffer from the page of the current address
                    mintPageBase = mintFlashAddress And &HFF00
                    Array.Copy(mbytFlash, mintPageBase, mbytPageBuffer, 0, 256)
                Case 5  ' load bytes into the page buffer from the current address on
                    For Each bytValue As Byte In bytArgs
                        mbytPageBuffer(mintFlashAddress And &HFF) = bytValue
                        mintFlashAddress = (mintFlashAddress + 1) And &HFFFF
                    Next
                Case 6  ' read flash from the current address on
                    bytReply = ReadOn(mbytFlash, mintFlashAddress, bytArgs(0))
                Case 7
                    mintDataAddress = Word(bytArgs)
                Case 8
                    For Each bytValue As Byte In bytArgs
                        mbytData(mintDataAddress) = bytValue
                        mintDataAddress = (mintDataAddress + 1) And &HFFFF
                    Next
                Case 9
                    bytReply = ReadOn(mbytData, mintDataAddress, bytArgs(0))
                Case 10
                    bytReply = {BOOT_LOADER_VERSION}
                Case 11
                    bytReply = Text(BOOT_LOADER_PART_NUMBER)
                Case 12
                    bytReply = {mbytMode}
                Case 13 ' restart: the bootloader stays when asked to or when the application changed
                    mbytMode = If(mbooBootFlag OrElse mintStoredAppCRC <> AppCRC(), CByte(1), CByte(2))
                    mbooBootFlag = False
                Case 14
                    mintStoredAppCRC = AppCRC()
                Case 32
                    mbooBootFlag = True
                Case 33
                    bytReply = {APP_MAJOR_VERSION}
                Case 34
                    bytReply = {APP_MINOR_VERSION}
                Case 35
                    bytReply = Text(APP_PART_NUMBER)
                Case 36
                    bytReply = WordBytes(FW_FILT_DESCRIPTOR_VERSION)
                Case 37
                    bytReply = WordBytes(PROTOCOL_GENERATION)
                Case 38 ' fault status, cleared by reading it
                    bytReply = {If(mbooFault, CByte(1), CByte(0))}
                    mbooFault = False
                Case 64
                    If bytArgs(0) <> 1 AndAlso bytArgs(0) <> 2 Then Return False
                    mbytVCC = bytArgs(0)
                Case 65
                    mintHighBias = bytArgs(0)
                Case 66
                    mintVCCIO_mV = Word(bytArgs)
                Case 67
                    mbooPower = bytArgs(0) <> 0
                    If Not mbooPower Then mbooTuneReady = False
                Case 72 ' VCC status: 1 good, 2 on but not good, 3 off
                    bytReply = {If(Not mbooPower, CByte(3), If(mbytVCC <> 0, CByte(1), CByte(2)))}
                Case 73 ' high bias status: 1 on, 2 off
                    bytReply = {If(mbooPower AndAlso mintHighBias > 0, CByte(1), CByte(2))}
                Case 74
                    bytReply = ADCCounts(If(mbooPower, {0.0, 3.3, 5.0}(mbytVCC), 0.0), 27.4, 10)
                Case 75
                    bytReply = ADCCounts(If(mbooPower, mintHighBias, 0), 215, 2.49)
                Case 76
                    bytReply = ADCCounts(If(mbooPower, mintVCCIO_mV / 1000, 0), 27.4, 10)
                Case 77
                    bytReply = ADCCounts(VIN_VOLTS, 75, 10.7)
                Case 78
                    bytReply = ADCCounts(P3V3_VOLTS, 2.49, 2.49)
                Case 80 ' carrier EEPROM read: address low, high, count
                    bytReply = ReadOn(mbytEEPROM, Word(bytArgs) And &H7FFF, bytArgs(2))
                Case 81 ' carrier EEPROM write: address low, high, data; refused while protected
                    If mbooEEPROMWriteProtect Then Return False
                    For i As Integer = 2 To bytArgs.Length - 1
                        mbytEEPROM((Word(bytArgs) + i - 2) And &H7FFF) = bytArgs(i)
                    Next
                Case 82
                    mbooEEPROMWriteProtect = bytArgs(0) <> 0
                Case 96 ' input port: the level of the pin asked for; a frame without the pin is refused
                    bytReply = {If(bytArgs(0) = 1 AndAlso mbooTuneReady, CByte(1), CByte(0))}
                Case 97
                    mbytTuneInterface = bytArgs
                    mbooTuneReady = False
                Case 98 ' tune: needs power and a tune interface; a latched fault keeps it from completing
                    mintTuneWord = Word(bytArgs)
                    mbytTuneByte = bytArgs(2)
                    If Not mbooPower OrElse mbytTuneInterface Is Nothing OrElse mbytTuneInterface.Length = 0 Then mbooFault = True
                    mbooTuneReady = Not mbooFault
                Case Else
                    Return False
            End Select
            Return True
        Catch ex As IndexOutOfRangeException
            Return False
        End Try
    End Function

    Private Function Word(ByVal bytArgs As Byte()) As Integer
        Return bytArgs(0) Or (CInt(bytArgs(1)) << 8)
    End Function

    Private Function WordBytes(ByVal intValue As Integer) As Byte()
        Return {CByte(intValue And 255), CByte((intValue >> 8) And 255)}
    End Function

    Private Function Text(ByVal strText As String) As Byte()
        Return System.Text.Encoding.ASCII.GetBytes(strText & vbNullChar)
    End Function

    ' Reads on from intAddress and moves it past what was read. A count of 0 reads 256 bytes, as
    ' an 8-bit count does on the board; so a reply never holds more than 256 bytes.
    Private Function ReadOn(ByVal bytMemory As Byte(), ByRef intAddress As Integer, ByVal bytCount As Byte) As Byte()
        Dim bytOut(If(bytCount = 0, 256, CInt(bytCount)) - 1) As Byte
        For i As Integer = 0 To bytOut.Length - 1
            bytOut(i) = bytMemory(intAddress)
            intAddress = (intAddress + 1) Mod bytMemory.Length
        Next
        Return bytOut
    End Function

    ' The voltage as a 12-bit reading of a 2.5 V ADC behind the divider, left-justified in 16 bits,
    ' low byte first.
    Private Function ADCCounts(ByVal dblVolts As Double, ByVal dblTop As Double, ByVal dblBottom As Double) As Byte()
        Dim intCounts As Integer = CInt(Math.Round(dblVolts * dblBottom / (dblTop + dblBottom) / 2.5 * 4095))
        Return WordBytes(Math.Min(4095, Math.Max(0, intCounts)) << 4)
    End Function

    Private Function AppCRC() As Integer
        Dim intSum As Integer = 0
        For Each bytValue As Byte In mbytFlash
            intSum = (intSum + bytValue) And &HFFFF
        Next
        Return intSum
    End Function

End Module

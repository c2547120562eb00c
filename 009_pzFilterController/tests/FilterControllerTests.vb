''' <summary>
''' The commands of clsFilterControllerFunctions, sent over the pseudo-terminal to the stand-in
''' controller, and the error paths they rest on. Each test sets the controller state it reads.
''' </summary>
Public Class FilterControllerTests
    Implements IClassFixture(Of ControllerLine)

    ''' <summary>
    ''' Ctrl comes from the class fixture, so every test here drives one shared connection and finds
    ''' whatever state the test before it left behind.
    ''' </summary>
    Private ReadOnly Ctrl As clsFilterControllerFunctions
    Private ReadOnly mobjLine As ControllerLine

    ''' <summary>
    ''' xUnit builds a new instance for each test but hands it the same ControllerLine, so this runs
    ''' before every test and Arm restarts the 60-second watchdog, giving each test a full minute of
    ''' its own.
    ''' </summary>
    Public Sub New(ByVal objLine As ControllerLine)
        mobjLine = objLine
        Ctrl = objLine.Ctrl
        objLine.Arm()
    End Sub

    <Fact>
    Public Sub DisconnectAndConnectAgain()
        ' Reading the protocol generation after reconnecting shows that the port really carries
        ' traffic again, which IsConnected alone cannot show.
        Dim intGeneration As Integer
        Ctrl.Disconnect()
        Assert.False(Ctrl.IsConnected)
        Ctrl.Connect(mobjLine.Line.PortName)
        Assert.True(Ctrl.IsConnected)
        Assert.True(Ctrl.ReadProtocolGeneration(intGeneration))
        Assert.Equal(1, intGeneration)
    End Sub

    <Fact>
    Public Sub ReadsIdentity()
        ' Each call returns True when the exchange succeeded and fills its ByRef argument;
        ' bytValue, strText and intValue are reused, so each assert must follow its own call.
        Dim bytValue As Byte, strText As String = Nothing, intValue As Integer
        Dim enuMode As clsFilterControllerFunctions.enumBootloaderMode
        Assert.True(Ctrl.BootLoaderVersion(bytValue)) : Assert.Equal(3, bytValue)
        Assert.True(Ctrl.BootLoaderPartNumber(strText)) : Assert.Equal("SI-BOOT-0003", strText)
        Assert.True(Ctrl.AppMode(enuMode)) : Assert.Equal(clsFilterControllerFunctions.enumBootloaderMode.Application, enuMode)
        Assert.True(Ctrl.ApplicationMajorVersion(bytValue)) : Assert.Equal(2, bytValue)
        Assert.True(Ctrl.ApplicationMinorVersion(bytValue)) : Assert.Equal(7, bytValue)
        Assert.True(Ctrl.ApplicationPartNumber(strText)) : Assert.Equal("SI-FILTCTRL-0207", strText)
        Assert.True(Ctrl.ReadFWFiltDescriptorVersion(intValue)) : Assert.Equal(&H102, intValue)
        Assert.True(Ctrl.ReadProtocolGeneration(intValue)) : Assert.Equal(1, intValue)
        Assert.True(Ctrl.CopyRight(strText)) : Assert.Equal("(c) Filter controller stand-in", strText)
    End Sub

    <Fact>
    Public Sub PowerAndVoltages()
        ' Voltages are set before PowerEnable(True); the Get calls return raw ADC counts, which
        ' clsControllerBoard.GetVoltage turns into volts, compared rounded to one decimal place,
        ' or to whole volts for the high bias.
        Dim objBoard As New clsControllerBoard, intRaw As UShort
        Dim enuVCC As clsFilterControllerFunctions.enumVCCStatus, enuBias As clsFilterControllerFunctions.enumHighBiasStatus
        Assert.True(Ctrl.SetVCCVoltage(clsFilterControllerFunctions.enuVCCVoltage.V5_0))
        Assert.True(Ctrl.SetHighBiasVoltage(100))
        Assert.True(Ctrl.SetVCCIOVoltage(3300))
        Assert.True(Ctrl.PowerEnable(True))
        Assert.True(Ctrl.GetVCCStatus(enuVCC)) : Assert.Equal(clsFilterControllerFunctions.enumVCCStatus.Power_Good, enuVCC)
        Assert.True(Ctrl.GetHighBiasStatus(enuBias)) : Assert.Equal(clsFilterControllerFunctions.enumHighBiasStatus.Power_On, enuBias)
        Assert.True(Ctrl.GetVCCVoltage(intRaw)) : Assert.Equal(5.0, objBoard.GetVoltage(clsControllerBoard.enumADC.VCC, intRaw), 1)
        Assert.True(Ctrl.GetHighBiasVoltage(intRaw)) : Assert.Equal(100.0, objBoard.GetVoltage(clsControllerBoard.enumADC.HIGH_BIAS, intRaw), 0)
        Assert.True(Ctrl.GetIOVoltage(intRaw)) : Assert.Equal(3.3, objBoard.GetVoltage(clsControllerBoard.enumADC.VCC_IO, intRaw), 1)
        Assert.True(Ctrl.GetVinVoltage(intRaw)) : Assert.Equal(12.0, objBoard.GetVoltage(clsControllerBoard.enumADC.VIN, intRaw), 1)
        Assert.True(Ctrl.GetP3V3Voltage(intRaw)) : Assert.Equal(3.3, objBoard.GetVoltage(clsControllerBoard.enumADC.P3V3, intRaw), 1)
        Assert.True(Ctrl.PowerEnable(False))
        Assert.True(Ctrl.GetVCCStatus(enuVCC)) : Assert.Equal(clsFilterControllerFunctions.enumVCCStatus.Power_Off, enuVCC)
        Assert.True(Ctrl.GetHighBiasStatus(enuBias)) : Assert.Equal(clsFilterControllerFunctions.enumHighBiasStatus.Power_Off, enuBias)
        Assert.True(Ctrl.GetVCCVoltage(intRaw)) : Assert.Equal(0, intRaw)
    End Sub

    <Theory>
    <InlineData(clsControllerBoard.enumADC.HIGH_BIAS, clsFilterControllerFunctions.MAX_ADC_VALUE, 218.3635)>
    <InlineData(clsControllerBoard.enumADC.P3V3, 32760, 2.5)>
    <InlineData(clsControllerBoard.enumADC.VCC_IO, clsFilterControllerFunctions.MAX_ADC_VALUE, 9.35)>
    <InlineData(clsControllerBoard.enumADC.VCC, 16, 0.0022833)>
    <InlineData(clsControllerBoard.enumADC.VIN, clsFilterControllerFunctions.MAX_ADC_VALUE, 20.0234)>
    <InlineData(99, clsFilterControllerFunctions.MAX_ADC_VALUE, 0.0)>
    Public Sub GetVoltage_DividerArithmetic(ByVal enuADC As clsControllerBoard.enumADC, ByVal intRaw As Integer, ByVal dblVolts As Double)
        ' Each case converts one raw count for one ADC channel and compares to four decimal
        ' places; 99 is no member of enumADC and must give 0.0 V.
        Assert.Equal(dblVolts, New clsControllerBoard().GetVoltage(enuADC, intRaw), 4)
    End Sub

    <Fact>
    Public Sub FaultStatusAndInputPort()
        ' booValue starts True so the later False has to come from the call; the first read takes
        ' up any fault an earlier test on the shared line latched, so the second read must find
        ' none.
        Dim booValue As Boolean = True
        Assert.True(Ctrl.ReadFaultStatus(booValue))
        Assert.True(Ctrl.ReadFaultStatus(booValue)) : Assert.False(booValue)
        ' Tuning without power latches a fault and leaves the tune-ready input low.
        Assert.True(Ctrl.PowerEnable(False))
        ' The tune itself still returns True; the failure shows only as the latched fault flag and
        ' the low input pin.
        Assert.True(Ctrl.TuneTuneInterface(1, 0))
        Assert.True(Ctrl.ReadFaultStatus(booValue)) : Assert.True(booValue)
        Assert.True(Ctrl.ReadInputPort(clsFilterControllerFunctions.PortPinMap.PORTD0, booValue)) : Assert.False(booValue)
    End Sub

    <Fact>
    Public Sub FlashBlocksAcrossPagesAndSerialNumber()
        ' 512 bytes of A5h fill 2000h to 21FFh, both pages around the 2100h boundary; the second
        ' write covers 2080h to 21ABh (2080h + 300 = 21ACh), so 2000h–207Fh and 21ACh–21FFh must
        ' still read A5h.
        Dim bytOld As Byte() = Enumerable.Repeat(CByte(&HA5), 512).ToArray()
        Dim bytNew As Byte() = Enumerable.Range(0, 300).Select(Function(i) CByte(i And 255)).ToArray()
        Dim bytRead As Byte() = Nothing, lngSerial As Long
        Assert.True(Ctrl.WriteFlashBlock(&H2000, 512, bytOld))
        ' 300 bytes from 2080h cross the page boundary at 2100h; the rest of both pages must stay.
        Assert.True(Ctrl.WriteFlashBlock(&H2080, 300, bytNew))
        ' The expected image takes bytNew at offset 80h, which is 2080h − 2000h.
        Array.Copy(bytNew, 0, bytOld, &H80, 300)
        Assert.True(Ctrl.ReadFlashBlock(&H2000, 512, bytRead))
        Assert.Equal(bytOld, bytRead)
        Assert.True(Ctrl.WriteSerialNumber(654321))
        Assert.True(Ctrl.ReadSerialNumber(lngSerial)) : Assert.Equal(654321L, lngSerial)
    End Sub

    <Fact>
    Public Sub CarrierEEPROMHonoursWriteProtect()
        ' bytData runs from 255 down to 56; written at 7F00h, its 200 bytes end at 7FC7h.
        Dim bytData As Byte() = Enumerable.Range(0, 200).Select(Function(i) CByte(255 - i)).ToArray()
        Dim bytRead As Byte() = Nothing
        Assert.True(Ctrl.SetEEPROMWP(True))
        ' With write protection on, WriteCarrierEEPROM reports the refusal by returning False
        ' rather than by an exception.
        Assert.False(Ctrl.WriteCarrierEEPROM(&H7F00, 200, bytData))
        Assert.True(Ctrl.SetEEPROMWP(False))
        Assert.True(Ctrl.WriteCarrierEEPROM(&H7F00, 200, bytData))
        Assert.True(Ctrl.ReadCarrierEEPROM(&H7F00, 200, bytRead))
        Assert.Equal(bytData, bytRead)
    End Sub

    <Fact>
    Public Sub SetAndTuneTuneInterface()
        Dim booReady As Boolean
        Assert.True(Ctrl.SetTuneInterface(New Byte() {1, 3, 1, 1, 12}))
        Assert.True(Ctrl.PowerEnable(True))
        ' This read takes up any fault latched by an earlier test, such as the unpowered tune in
        ' FaultStatusAndInputPort, before this tune runs.
        Assert.True(Ctrl.ReadFaultStatus(booReady))
        Assert.True(Ctrl.TuneTuneInterface(1000, 7))
        ' After a powered tune, the tune-ready input PORTD0 reads high, unlike after the unpowered
        ' tune in FaultStatusAndInputPort.
        Assert.True(Ctrl.ReadInputPort(clsFilterControllerFunctions.PortPinMap.PORTD0, booReady)) : Assert.True(booReady)
        ' Only the tune-ready pin is high, so the answer is that of the pin sent.
        Assert.True(Ctrl.ReadInputPort(clsFilterControllerFunctions.PortPinMap.PORTE0, booReady)) : Assert.False(booReady)
    End Sub

    <Fact>
    Public Sub ProgramVerifyAndCompareFirmware()
        ' The data records cover 3000h–301Fh in one run, then 30F8h–3107h across the 3100h
        ' boundary and 3108h–310Fh right after it; the last line is the end-of-file record. Column
        ' 0 of each compare row holds a record address in hex.
        Dim strHex As String = WriteHex("firmware", HexRecord(&H3000, 16), HexRecord(&H3010, 16), HexRecord(&H30F8, 16), HexRecord(&H3108, 8), ":00000001FF")
        Assert.True(Ctrl.ProgramApplication(strHex))
        Assert.True(Ctrl.VerifyApplication(strHex))
        Assert.Equal({"3000", "3010", "30F8", "3108"}, CompareRows(strHex).Select(Function(r) CStr(r.Cells(0).Value)))
        ' One byte changed in flash: verify fails and only its row turns red.
        Assert.True(Ctrl.WriteFlashBlock(&H3012, 1, New Byte() {0}))
        ' Address 3012h lies in the second record (3010h–301Fh), where HexData put (3012h × 3) And
        ' FFh = 36h, so writing 0 is a real change and only that record's row should be marked.
        Assert.False(Ctrl.VerifyApplication(strHex))
        Assert.Equal({False, True, False, False}, CompareRows(strHex).Select(Function(r) r.Cells(3).Style.BackColor = Drawing.Color.Red))
    End Sub

    <Fact>
    Public Sub ProgramApplication_PassesOverLineFailingItsChecksum()
        ' The record for 3220h ends in checksum 36h; replacing its last two hex digits with 00
        ' makes it fail the check.
        Dim strBad As String = HexRecord(&H3220, 16)
        strBad = strBad.Substring(0, strBad.Length - 2) & "00"
        Dim strHex As String = WriteHex("bad", HexRecord(&H3200, 16), strBad)
        Dim bytRead As Byte() = Nothing
        Assert.True(Ctrl.ProgramApplication(strHex))
        Assert.True(Ctrl.ReadFlashBlock(&H3200, 48, bytRead))
        ' ProgramApplication still returns True: 3200h–320Fh hold the good record, while
        ' 3210h–321Fh, never written, and 3220h–322Fh, from the skipped line, both read FFh. This
        ' file has no end-of-file record.
        Assert.Equal(HexData(&H3200, 16).Concat(Enumerable.Repeat(CByte(&HFF), 32)), bytRead)
    End Sub

    <Fact>
    Public Sub BootFlagResetStoreCRCAndSendCommand()
        Dim enuMode As clsFilterControllerFunctions.enumBootloaderMode
        ' Command EEh is refused: SendCommand returns False rather than throwing.
        Assert.False(Ctrl.SendCommand(&HEE, 0))
        Assert.True(Ctrl.SetBootFlag())
        ' Setting the boot flag and resetting brings the controller up in the bootloader; storing
        ' the application CRC and resetting again brings it back to the application, so the shared
        ' line ends in application mode.
        Assert.True(Ctrl.ResetController())
        Assert.True(Ctrl.AppMode(enuMode)) : Assert.Equal(clsFilterControllerFunctions.enumBootloaderMode.Bootloader, enuMode)
        Assert.True(Ctrl.StoreAppCRC())
        Assert.True(Ctrl.ResetController())
        Assert.True(Ctrl.AppMode(enuMode)) : Assert.Equal(clsFilterControllerFunctions.enumBootloaderMode.Application, enuMode)
    End Sub

    <Fact>
    Public Sub ReplyWithWrongChecksumThrows()
        ' Here the test plays the device: it waits for the request, then sends the ack and a
        ' version reply whose checksum is off by one.
        Using objLine As New StandInLine(False),
              objDevice As New FileStream(objLine.DevicePath, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
            ' A separate line and controller object, so the bytes written to objDevice below reach
            ' only this connection.
            Dim objCtrl As New clsFilterControllerFunctions, bytVersion As Byte
            objCtrl.Connect(objLine.PortName)
            Threading.Tasks.Task.Run(Sub()
                                                          ' ReadByte blocks until the request arrives, so the
                                                          ' reply is written only after the command has gone
                                                          ' out.
                                                          objDevice.ReadByte()
                                                          ' The first byte is the ack; the XOR of the reply
                                                          ' bytes 80, 90, 10, 1, 0, 3 is 2 (80 Xor 90 = 10, 10
                                                          ' Xor 10 = 0, then 1, then 1 Xor 3 = 2), so the 3
                                                          ' sent fails the check.
                                                          objDevice.Write({6, 80, 90, 10, 1, 0, 3, CByte((80 Xor 90 Xor 10 Xor 1 Xor 3) + 1)}, 0, 8)
                                                          objDevice.Flush()
                                                      End Sub)
            ' The bad checksum surfaces as an ApplicationException from BootLoaderVersion, not as
            ' a False result.
            Dim ex As ApplicationException = Assert.Throws(Of ApplicationException)(Sub() objCtrl.BootLoaderVersion(bytVersion))
            Assert.Equal("1243592377", ex.Message)
            objCtrl.Disconnect()
        End Using
    End Sub

    <Fact>
    Public Sub ReplyAfterStrayByteInSameBatchIsRead()
        ' The test plays the device: after the ack, a stray byte and then a valid version reply.
        Using objLine As New StandInLine(False),
              objDevice As New FileStream(objLine.DevicePath, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
            Dim objCtrl As New clsFilterControllerFunctions, bytVersion As Byte
            objCtrl.Connect(objLine.PortName)
            Threading.Tasks.Task.Run(Sub()
                                         objDevice.ReadByte()
                                         ' The stray 55h sits between the ack and the reply in one
                                         ' write; the checksum here is the correct 2, so the
                                         ' packet is valid once the stray byte is passed over.
                                         objDevice.Write({6, &H55, 80, 90, 10, 1, 0, 3, CByte(80 Xor 90 Xor 10 Xor 1 Xor 3)}, 0, 9)
                                         objDevice.Flush()
                                     End Sub)
            ' A Nothing from ClosingMessageBoxes means the step threw nothing, the assertion
            ' inside it included.
            Assert.Null(ClosingMessageBoxes(Sub() Assert.True(objCtrl.BootLoaderVersion(bytVersion))))
            Assert.Equal(3, bytVersion)
            objCtrl.Disconnect()
        End Using
    End Sub

    <Fact>
    Public Sub ReceiveWithNoLimitThrowsOnReadError()
        ' Timeout is still -1 (no limit); a silent device or a closed port must end the receive
        ' with the read's error after its message box, not loop on message boxes.
        Using objLine As New StandInLine(False)
            ' Before Open, ReceivePacket must fail with InvalidOperationException; after Open,
            ' with nobody answering on the line, it must fail with TimeoutException, each after
            ' its message boxes are closed.
            Dim objPort As New clsSerialPort, bytPayload As Byte() = Nothing
            Assert.IsType(Of InvalidOperationException)(ClosingMessageBoxes(Sub() objPort.ReceivePacket(bytPayload)))
            objPort.Open(objLine.PortName)
            Assert.IsType(Of TimeoutException)(ClosingMessageBoxes(Sub() objPort.ReceivePacket(bytPayload)))
            objPort.Close()
        End Using
    End Sub

    ' Runs objStep on a worker thread, closing each message box it shows, and returns what it
    ' threw. Fails when the step has not ended within 10 s.
    Private Function ClosingMessageBoxes(ByVal objStep As Action) As Exception
        ' Record.Exception returns Nothing when objStep completes; the loop wakes every 100 ms and
        ' closes each modal form through Invoke on the thread that owns it. ToArray takes a
        ' snapshot, since closing a form changes Application.OpenForms.
        Dim objRun As Threading.Tasks.Task(Of Exception) = Threading.Tasks.Task.Run(Function() Record.Exception(objStep))
        Dim dteLimit As Date = Now.AddSeconds(10)
        Do Until objRun.Wait(100)
            Assert.True(Now < dteLimit, "The step did not end.")
            For Each objBox As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToArray()
                objBox.Invoke(New MethodInvoker(AddressOf objBox.Close))
            Next
        Loop
        Return objRun.Result
    End Function

    ' Runs CompareFirmware, returns the rows of the window it opened, and closes the window.
    Private Function CompareRows(ByVal strHex As String) As DataGridViewRow()
        Assert.True(Ctrl.CompareFirmware(strHex))
        ' Single also asserts that exactly one compare window is open, which is why each window is
        ' closed before the next call.
        Dim objForm As Form = Application.OpenForms.OfType(Of FormApplicationFirmwareCompare)().Single()
        Dim objRows As DataGridViewRow() = objForm.Controls.OfType(Of DataGridView)().Single().Rows.Cast(Of DataGridViewRow)().ToArray()
        objForm.Close()
        Return objRows
    End Function

    Private Function WriteHex(ByVal strName As String, ByVal ParamArray strLines As String()) As String
        Dim strPath As String = Path.Combine(Path.GetTempPath(), $"pzFilterController.Tests-{strName}.hex")
        File.WriteAllLines(strPath, strLines)
        Return strPath
    End Function

    Private Function HexData(ByVal intAddress As Integer, ByVal intCount As Integer) As Byte()
        ' Each byte is its address times 3, low byte only, so flash content can be checked by
        ' address alone; 3200h gives 60h, 3201h gives 63h.
        Return Enumerable.Range(intAddress, intCount).Select(Function(i) CByte((i * 3) And 255)).ToArray()
    End Function

    ' An Intel HEX data record of intCount bytes of HexData at intAddress.
    Private Function HexRecord(ByVal intAddress As Integer, ByVal intCount As Integer) As String
        ' Layout: byte count, address high and low byte, record type 0, the data, then a checksum
        ' chosen so that all bytes sum to 0 mod 256; a 16-byte record at 3220h gets 36h.
        Dim lstBytes As New List(Of Byte) From {CByte(intCount), CByte(intAddress >> 8), CByte(intAddress And 255), 0}
        lstBytes.AddRange(HexData(intAddress, intCount))
        lstBytes.Add(CByte((256 - lstBytes.Sum(Function(b) CInt(b))) And 255))
        Return ":" & String.Concat(lstBytes.Select(Function(b) b.ToString("X2")))
    End Function

End Class

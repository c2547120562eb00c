''' <summary>
''' Runs the filter controller's commands against the stand-in controller on a socat
''' pseudo-terminal pair, on input made here, and prints each result. Run under Xvfb: programming
''' shows a progress window and the comparison opens FormApplicationFirmwareCompare.
''' </summary>
Module Program

    ''' <summary>
    ''' STA is needed for the Windows Forms windows opened below: the progress window, the
    ''' comparison form and Application.Run.
    ''' </summary>
    <STAThread>
    Sub Main()
        ' Applied first, before Connect opens any serial port.
        MonoSerialPortPatch.MonoSerialPortPatch.Apply()
        ' The Using block keeps the line open until after Disconnect below, then disposes it.
        Using objLine As New FilterControllerStandIn.StandInLine()
            Dim objCtrl As New clsFilterControllerFunctions
            ' These variables are reused as ByRef outputs: each call returns True or False and
            ' fills one of them, and the results are printed as "name result: value".
            Dim bytVersion As Byte, strText As String = Nothing, intValue As Integer, lngSerial As Long, booValue As Boolean, bytRead As Byte() = Nothing

            ' Connect
            objCtrl.Connect(objLine.PortName)
            Console.WriteLine($"Connect {objLine.PortName}: IsConnected = {objCtrl.IsConnected}")

            ' Identity
            Console.WriteLine($"BootLoaderVersion {objCtrl.BootLoaderVersion(bytVersion)}: {bytVersion}")
            Console.WriteLine($"BootLoaderPartNumber {objCtrl.BootLoaderPartNumber(strText)}: {strText}")
            Dim enuMode As clsFilterControllerFunctions.enumBootloaderMode
            Console.WriteLine($"AppMode {objCtrl.AppMode(enuMode)}: {enuMode}")
            Console.WriteLine($"ApplicationMajorVersion {objCtrl.ApplicationMajorVersion(bytVersion)}: {bytVersion}")
            Console.WriteLine($"ApplicationMinorVersion {objCtrl.ApplicationMinorVersion(bytVersion)}: {bytVersion}")
            Console.WriteLine($"ApplicationPartNumber {objCtrl.ApplicationPartNumber(strText)}: {strText}")
            ' The descriptor version is printed as four hex digits.
            Console.WriteLine($"ReadFWFiltDescriptorVersion {objCtrl.ReadFWFiltDescriptorVersion(intValue)}: {intValue:X4}h")
            Console.WriteLine($"ReadProtocolGeneration {objCtrl.ReadProtocolGeneration(intValue)}: {intValue}")
            Console.WriteLine($"CopyRight {objCtrl.CopyRight(strText)}: {strText}")

            ' Power and voltages
            Console.WriteLine($"SetVCCVoltage(V5_0) {objCtrl.SetVCCVoltage(clsFilterControllerFunctions.enuVCCVoltage.V5_0)}, SetHighBiasVoltage(120) {objCtrl.SetHighBiasVoltage(120)}, SetVCCIOVoltage(3300) {objCtrl.SetVCCIOVoltage(3300)}, PowerEnable(True) {objCtrl.PowerEnable(True)}")
            Dim enuVCC As clsFilterControllerFunctions.enumVCCStatus, enuBias As clsFilterControllerFunctions.enumHighBiasStatus
            Console.WriteLine($"GetVCCStatus {objCtrl.GetVCCStatus(enuVCC)}: {enuVCC}, GetHighBiasStatus {objCtrl.GetHighBiasStatus(enuBias)}: {enuBias}")
            Dim intRaw As UShort
            ' Each read returns a raw ADC count; PrintVolts converts it to volts for the matching
            ' channel.
            PrintVolts("GetVCCVoltage", objCtrl.GetVCCVoltage(intRaw), intRaw, clsControllerBoard.enumADC.VCC)
            PrintVolts("GetHighBiasVoltage", objCtrl.GetHighBiasVoltage(intRaw), intRaw, clsControllerBoard.enumADC.HIGH_BIAS)
            PrintVolts("GetIOVoltage", objCtrl.GetIOVoltage(intRaw), intRaw, clsControllerBoard.enumADC.VCC_IO)
            PrintVolts("GetVinVoltage", objCtrl.GetVinVoltage(intRaw), intRaw, clsControllerBoard.enumADC.VIN)
            PrintVolts("GetP3V3Voltage", objCtrl.GetP3V3Voltage(intRaw), intRaw, clsControllerBoard.enumADC.P3V3)

            ' Fault status and input port
            Console.WriteLine($"ReadFaultStatus {objCtrl.ReadFaultStatus(booValue)}: faulted = {booValue} (latched at power-up)")
            ' The two reads must stay in this order: the first reports the latched fault and
            ' clears it, so the second shows the cleared state.
            Console.WriteLine($"ReadFaultStatus {objCtrl.ReadFaultStatus(booValue)}: faulted = {booValue} (cleared by the read)")
            Console.WriteLine($"ReadInputPort(PORTD0) {objCtrl.ReadInputPort(clsFilterControllerFunctions.PortPinMap.PORTD0, booValue)}: set = {booValue}")

            ' Flash blocks and serial number
            Dim bytBlock As Byte() = Enumerable.Range(0, 300).Select(Function(i) CByte(i * 7 And 255)).ToArray()
            Console.WriteLine($"WriteFlashBlock(2080h, 300 bytes) {objCtrl.WriteFlashBlock(&H2080, 300, bytBlock)}")
            Console.WriteLine($"ReadFlashBlock(2080h, 300) {objCtrl.ReadFlashBlock(&H2080, 300, bytRead)}: equal = {bytRead.SequenceEqual(bytBlock)}")
            Console.WriteLine($"WriteSerialNumber(123456) {objCtrl.WriteSerialNumber(123456)}, ReadSerialNumber {objCtrl.ReadSerialNumber(lngSerial)}: {lngSerial}")

            ' Carrier EEPROM
            Dim bytEE As Byte() = System.Text.Encoding.ASCII.GetBytes("carrier EEPROM")
            ' With write protection on, the write is expected to return False. With it off, the
            ' same write succeeds, and the read at 100h returns the text.
            Console.WriteLine($"SetEEPROMWP(True) {objCtrl.SetEEPROMWP(True)}, WriteCarrierEEPROM {objCtrl.WriteCarrierEEPROM(&H100, CByte(bytEE.Length), bytEE)} (refused)")
            Console.WriteLine($"SetEEPROMWP(False) {objCtrl.SetEEPROMWP(False)}, WriteCarrierEEPROM {objCtrl.WriteCarrierEEPROM(&H100, CByte(bytEE.Length), bytEE)}")
            Console.WriteLine($"ReadCarrierEEPROM(100h) {objCtrl.ReadCarrierEEPROM(&H100, CByte(bytEE.Length), bytRead)}: {System.Text.Encoding.ASCII.GetString(bytRead)}")

            ' Tune interface, with the tune-interface bytes of a filter descriptor
            Dim objDescriptor As pzFilterDescriptor.clsFilterDescriptor = pzFilterDescriptor.clsFilterDescriptor.CreateTemplate()
            ' Turns on the SPI interface with 12 bits. EncodeBytes gives the bytes
            ' SetTuneInterface sends, printed as hyphenated hex.
            With objDescriptor.TuneInterfaces.SPI
                .UseInterface = True
                .Bits.Value = 12
                .Bits.UseSetting = True
            End With
            Dim bytTune As Byte() = objDescriptor.TuneInterfaces.EncodeBytes()
            Console.WriteLine($"SetTuneInterface({BitConverter.ToString(bytTune)}) {objCtrl.SetTuneInterface(bytTune)}")
            ' After the tune command, PORTD0 is read to show the tune-ready pin.
            Console.WriteLine($"TuneTuneInterface(1000, 7) {objCtrl.TuneTuneInterface(1000, 7)}, ReadInputPort {objCtrl.ReadInputPort(clsFilterControllerFunctions.PortPinMap.PORTD0, booValue)}: tune ready = {booValue}")

            ' Program, verify and compare firmware
            Dim strHex As String = Path.Combine(Path.GetTempPath(), "pzFilterController.Example.hex")
            ' The file holds two contiguous runs, 1000h–101Fh and 10F8h–110Fh, and ends with the
            ' end-of-file record.
            File.WriteAllLines(strHex, {HexRecord(&H1000, 16), HexRecord(&H1010, 16), HexRecord(&H10F8, 16), HexRecord(&H1108, 8), ":00000001FF"})
            Console.WriteLine($"Hex file {strHex}:{Environment.NewLine}   {String.Join(Environment.NewLine & "   ", File.ReadAllLines(strHex))}")
            Console.WriteLine($"ProgramApplication {objCtrl.ProgramApplication(strHex)}")
            Console.WriteLine($"VerifyApplication {objCtrl.VerifyApplication(strHex)}")
            Console.WriteLine($"CompareFirmware {objCtrl.CompareFirmware(strHex)}")
            ' CompareFirmware leaves FormApplicationFirmwareCompare open, and this finds it among
            ' the open forms. First throws if it is not there.
            Dim objCompare As Form = Application.OpenForms.OfType(Of FormApplicationFirmwareCompare)().First()
            For Each objRow As DataGridViewRow In objCompare.Controls.OfType(Of DataGridView)().First().Rows
                ' Prints four grid cells per row and whether cell 1 is painted red.
                Console.WriteLine($"   {objRow.Cells(0).Value} {objRow.Cells(1).Value} | {objRow.Cells(2).Value} {objRow.Cells(3).Value} | red: {objRow.Cells(1).Style.BackColor = Drawing.Color.Red}")
            Next
            ' Application.Run blocks until the form closes. The timer is started first and closes
            ' the form after 2 s, so the example goes on without a person.
            Dim objClose As New Timer With {.Interval = 2000}
            AddHandler objClose.Tick, Sub() objCompare.Close()
            objClose.Start()
            Application.Run(objCompare)
            Console.WriteLine("Comparison window shown and closed")

            ' Raw command, boot flag, reset and stored CRC
            Console.WriteLine($"SendCommand(43h PowerEnable, 0) {objCtrl.SendCommand(&H43, 1, {0})}, GetVCCStatus {objCtrl.GetVCCStatus(enuVCC)}: {enuVCC}")
            ' AppMode is read after each reset to show the mode the controller came back in.
            Console.WriteLine($"SetBootFlag {objCtrl.SetBootFlag()}, ResetController {objCtrl.ResetController()}, AppMode {objCtrl.AppMode(enuMode)}: {enuMode}")
            Console.WriteLine($"StoreAppCRC {objCtrl.StoreAppCRC()}, ResetController {objCtrl.ResetController()}, AppMode {objCtrl.AppMode(enuMode)}: {enuMode}")

            ' Disconnect
            objCtrl.Disconnect()
            Console.WriteLine($"Disconnect: IsConnected = {objCtrl.IsConnected}")
        End Using
    End Sub

    ' Prints a raw reading and the volts clsControllerBoard makes of it.
    Private Sub PrintVolts(ByVal strName As String, ByVal booResult As Boolean, ByVal intRaw As UShort, ByVal enuADC As clsControllerBoard.enumADC)
        ' A new clsControllerBoard does each conversion. The raw count is printed as four hex
        ' digits and the volts to two decimals.
        Console.WriteLine($"{strName} {booResult}: raw {intRaw:X4}h = {New clsControllerBoard().GetVoltage(enuADC, intRaw):0.00} V")
    End Sub

    ' An Intel HEX data record of intCount bytes at intAddress; byte i holds the low byte of the address + i.
    Private Function HexRecord(ByVal intAddress As Integer, ByVal intCount As Integer) As String
        ' Record layout: byte count, address high byte, address low byte, type 0 for data, the
        ' data, then a checksum. The address takes two bytes, so intAddress stays within 0–FFFFh.
        Dim lstBytes As New List(Of Byte) From {CByte(intCount), CByte(intAddress >> 8), CByte(intAddress And 255), 0}
        lstBytes.AddRange(Enumerable.Range(intAddress, intCount).Select(Function(i) CByte(i And 255)))
        ' The checksum makes all bytes sum to 0 mod 256. For HexRecord(&H1108, 8), the header sums
        ' to 8+17+8+0 = 33 and the data 08h–0Fh to 92, so (256 − 125) And 255 = 83h. And 255 also
        ' handles sums above 256: 256 − 300 = −44, and −44 And 255 = 212.
        lstBytes.Add(CByte((256 - lstBytes.Sum(Function(b) CInt(b))) And 255))
        Return ":" & String.Concat(lstBytes.Select(Function(b) b.ToString("X2")))
    End Function

End Module

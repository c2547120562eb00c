Imports System.IO
Imports System.Text

''' <summary>
''' Sends the controller's command set through clsSerialPort. Most methods return False when the
''' transmit or receive fails and hand results back through ByRef arguments, which stay unchanged on
''' failure. Several methods rewrap exceptions with their own name in front of the message.
''' </summary>
Public Class clsFilterControllerFunctions

    Public Const MAX_ADC_VALUE As Integer = 65520

    Protected Const _intClassVersion As Integer = 1
    Protected Const _strClassName As String = "DemoControllerUpdater"
    '-----------------------------------------
    Protected _objSerialPort As clsSerialPort
    Protected _lngTimeOut As Long = INT_DEFAULT_TIMEOUT   ' 0.8 sec

    Protected Const _UserDataBase As Integer = &HFD00
    ''' <summary>
    ''' &amp;HFD00 + 496 is &amp;HFEF0. The three serial bytes sit 16 bytes below the end of that
    ''' 256-byte page, so WriteFlashBlock handles them in a single page.
    ''' </summary>
    Protected Const _SerialNumberLocation As Integer = _UserDataBase + 496                  ' Serial # base offset
    Protected Const _SerialNumberSize As Integer = 3                     ' bytes

    Protected Const HeaderSize As Integer = 4
    Protected Const CopyRightLocation As Integer = &H4200

    Protected Const INT_DEFAULT_TIMEOUT As Integer = 800                 ' 0.8 sec

    '------------------------------------------
    Protected Enum MsgCommand As Integer
        ''' <summary>
        ''' Codes travel as a single byte through SendCommand, so they must stay within 0 to 255.
        ''' </summary>
        mcSetFlashAddress = 1               ' 0x01
        mcEraseFlashMemoryPage = 2          ' 0x02
        mcFlushFlashPageBuffer = 3          ' 0x03
        mcFillFlashPageBuffer = 4           ' 0x04
        mcWriteFlashPageBuffer = 5          ' 0x05
        mcReadFlashMemory = 6               ' 0x06
        mcSetDataMemoryAddress = 7          ' 0x07
        mcWriteDataMemory = 8               ' 0x08
        mcReadDataMemory = 9                ' 0x09

        mcReadBootLoaderVersion = 10        ' 0x0A
        mcReadBootLoaderPartNumber = 11     ' 0x0B

        mcReadBootLoaderMode = 12           ' 0x0C

        mcRestart = 13                      ' 0x0D
        mcStoreAppCRC = 14                  ' 0x0E

        'From application.
        mcSetBootFlag = 32              ' 0x20                  
        mcReadApplicationMajorVersion = 33  ' 0x21
        mcReadApplicationMinorVersion = 34  ' 0x22
        mcReadApplicationPartNumber = 35    ' 0x23
        mcReadFWFiltDescriptorVersion = 36  ' 0x24
        mcReadProtocolGeneration = 37       ' 0x25
        mcReadFaultStatus = 38              ' 0x26

        mcSetVCCVoltage = 64                '0x40
        mcSetHighBiasVoltage = 65           '0x41
        mcSetVCCIOVoltage = 66              '0x42
        mcPowerEnable = 67                  '0x43

        mcGetVCCStatus = 72                 '0x48
        mcGetHighBiasStatus = 73            '0x49
        mcGetVCCVoltage = 74                '0x4A
        mcGetHighBiasVoltage = 75           '0x4B 
        mcGetIOVoltage = 76                 '0x4C
        mcGetVinVoltage = 77                '0x4D
        mcGetP3V3Voltage = 78               '0x4E

        mcReadCarrierEEPROM = 80
        mcWriteCarrierEEPROM = 81
        mcCarrierEEPROMWP = 82

        mcReadInputPort = 96                           '0x60
        mcSetTuneInterface = 97                        '0x61
        mcTuneTuneInterface = 98                       '0x62
    End Enum

    Public Enum enumBootloaderMode
        Unknown = 0
        Bootloader = 1
        Application = 2
    End Enum

    Public Enum enumHighBiasStatus
        Unknown
        Power_On        '  Indicator to indicate power is On
        Power_Off   '  Indicator to indicate power is OFF
    End Enum

    Public Enum PinPurpose
        NOT_USED
        TuneReady
        FilterError
    End Enum

    ''' <summary>
    ''' PORTD0 to PORTD7 are 1 to 8, PORTE0 to PORTE7 are 17 to 24, and PORTR0 and PORTR1 are 33 and
    ''' 34. Inserting a member before an explicit value shifts the implicit values after it.
    ''' </summary>
    Public Enum PortPinMap
        NOT_USED
        PORTD0
        PORTD1
        PORTD2
        PORTD3
        PORTD4
        PORTD5
        PORTD6
        PORTD7
        PORTE0 = 17
        PORTE1
        PORTE2
        PORTE3
        PORTE4
        PORTE5
        PORTE6
        PORTE7
        PORTR0 = 33
        PORTR1
    End Enum

    ''' <summary>
    ''' Members follow the status byte order: 0 Unknown, 1 Power_Good, 2 Power_Bad, 3 Power_Off.
    ''' </summary>
    Public Enum enumVCCStatus
        'VCC power state.  The following values are defined:
        Unknown
        Power_Good 'VCC is on and good
        Power_Bad  'VCC is on but not good
        Power_Off  'VCC is off
    End Enum

    Public Enum enuVCCVoltage
        V3_3 = 1  'VCC state
        V5_0     'VCC state
    End Enum
    ' Connect() method opens the port with given ports.  This
    '                   must be called before using this class.
    ' Disconnect() method closes the port
    ' IsConnected() property keeps state of the serial port

    Public Sub Connect(ByVal strPort As String)

        ' The baud rate is set before Open, and only while the port is closed. Calling Connect
        ' again while open keeps the existing port and speed, even if strPort differs.
        If Not _objSerialPort.IsOpen Then
            _objSerialPort.SetBaud(57600)                           ' 19200 or 57600 are supported at this time
            _objSerialPort.Open(strPort)
        End If

    End Sub  ' Sub Connect(ByVal strPort as String)

    Public Sub Disconnect()
        If _objSerialPort.IsOpen Then
            _objSerialPort.Close()
        End If
    End Sub

    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return _objSerialPort.IsOpen
        End Get
    End Property

    Public Sub New()
        _objSerialPort = New clsSerialPort
    End Sub

    Public Const MAXIMUM_ARGUMENT_LENGTH As Integer = 255
    ' Sends a 16-bit value as command argument
    Private Function SendADDRESS(ByVal Address As Integer) As Boolean

        Dim address_bytes(1) As Byte

        ' MAXIMUM_ARGUMENT_LENGTH is 255, so here it serves as a byte mask. The address goes low
        ' byte first and only 16 bits are kept: &HFEF0 is sent as F0 FE.
        address_bytes(0) = Address And MAXIMUM_ARGUMENT_LENGTH
        address_bytes(1) = (Address \ 256) And MAXIMUM_ARGUMENT_LENGTH

        Return SendCommand(MsgCommand.mcSetFlashAddress, 2, address_bytes)

    End Function

    ' Communication advances to bootloader on every startup or reset.  This
    '               function issues a bootloader specific request. A lot of errors return 0
    '               here for communication. Try again.

    Public Function BootLoaderPartNumber(ByRef strAppPartNumber As String) As Boolean

        Dim cBuffer() As Byte = Nothing                ' part # data
        Dim intIndex As Integer                         ' looping variable
        Dim intLength As Integer                        ' size of the string
        Dim bResult As Boolean                          ' func result
        Dim encoder As New System.Text.ASCIIEncoding()

        ' transmit the command
        If _objSerialPort.TransmitPacket(MsgCommand.mcReadBootLoaderPartNumber, Nothing) Then

            ' receive answer
            If _objSerialPort.ReceivePacket(cBuffer, 10000) > 0 Then

                intLength = 16                              ' part numbers need to be 16 chars long
                If cBuffer.Length < intLength Then
                    intLength = cBuffer.Length
                End If

                ' If no NUL turns up, the For loop leaves intIndex equal to intLength, so every
                ' byte up to 16 becomes part of the string. A reply of "ABC" followed by a NUL
                ' gives "ABC".
                For intIndex = 0 To intLength - 1
                    If cBuffer(intIndex) = 0 Then
                        Exit For                            ' part number is null terminated, but can still be exactly 16 chars long.
                    End If
                Next
                ' build the result by converting the byte array to spring
                If intIndex = 0 Then
                    strAppPartNumber = String.Empty
                Else
                    strAppPartNumber = encoder.GetString(cBuffer, 0, intIndex)
                End If

                bResult = True

            End If
        End If

        Return bResult

    End Function

    Public Function AppMode(ByRef enuBootloaderMode As clsFilterControllerFunctions.enumBootloaderMode) As Boolean

        Dim bResult As Boolean = False                  ' func result
        Dim cBuffer() As Byte = Nothing                 ' for read data

        If _objSerialPort.TransmitPacket(MsgCommand.mcReadBootLoaderMode, cBuffer) Then

            ' receive answer
            If _objSerialPort.ReceivePacket(cBuffer, _lngTimeOut) > 0 Then
                ' 1 means bootloader and 2 means application. Any other byte is stored as it is.
                enuBootloaderMode = CType(cBuffer(0), enumBootloaderMode)
                bResult = True
            End If

        End If

        Return bResult

    End Function

    Public Function ResetController() As Boolean
        Return SendCommand(MsgCommand.mcRestart, 0, Nothing)
    End Function

    ' PURPOSE OF THIS FUNCTION:
    '               This function tells bootloader to load current application crc and calculate
    '               application memory crc.

    Public Function StoreAppCRC() As Boolean
        Return SendCommand(MsgCommand.mcStoreAppCRC, 0, Nothing)
    End Function

    Public Function BootLoaderVersion(ByRef cVersion As Byte) As Boolean

        Dim cBuffer() As Byte = Nothing                 ' for read data
        Dim bResult As Boolean = False                  ' func result

        ' transmit the command
        If _objSerialPort.TransmitPacket(MsgCommand.mcReadBootLoaderVersion, cBuffer) Then

            ' receive answer
            If _objSerialPort.ReceivePacket(cBuffer, 10) > 0 Then
                cVersion = cBuffer(0)
                bResult = True
            End If

        End If

        Return bResult

    End Function

    Private Function SendEraseCommand() As Boolean
        Return SendCommand(MsgCommand.mcEraseFlashMemoryPage, 0, Nothing)
    End Function

    Private Function FlushBuffer() As Boolean
        Return SendCommand(MsgCommand.mcFlushFlashPageBuffer, 0, Nothing)
    End Function

    Private Function SendWriteCommand() As Boolean
        Return SendCommand(MsgCommand.mcFillFlashPageBuffer, 0, Nothing)
    End Function

    Private Function SendLoadDataCommand(ByVal cCount As Integer, ByRef cBuffer() As Byte) As Boolean

        ' 256 bytes is one flash page. WriteFlashBlock never passes more than that.
        If cCount > 256 Then
            Throw New Exception("Bootloader flash buffer limited to 256 bytes.")
        End If

        Return SendCommand(MsgCommand.mcWriteFlashPageBuffer, cCount, cBuffer)

    End Function

    ' This function requests cCount bytes of flash memory starting at the current flash address
    '               and reads the answer into cBuffer.

    Private Function ReadFlashMemory(ByVal cCount As Byte, ByRef cBuffer() As Byte) As Boolean
        Dim tmpBuffer(0) As Byte            ' tmpBuffer to send the count
        Dim bResult As Boolean = False      ' result 

        ' The count travels as one byte, so a single read returns at most 255 bytes.
        ' ReadFlashBlock splits larger reads.
        tmpBuffer(0) = cCount

        If _objSerialPort.TransmitPacket(MsgCommand.mcReadFlashMemory, tmpBuffer, 1) Then

            If _objSerialPort.ReceivePacket(cBuffer, 25 + cCount) > 0 Then       ' should recv 25+cCount bytes
                bResult = True
            End If
        End If

        Return bResult
    End Function

    Public Function SetBootFlag() As Boolean
        Try
            Dim cBuffer As Byte() = Nothing
            Return SendCommand(MsgCommand.mcSetBootFlag, 0, cBuffer)
        Catch ex As Exception
            Throw New Exception("SetBootFlag() - " & ex.Message, ex)
        End Try
    End Function

    ' Purpose of this is to read the version number of an application.
    Public Function ApplicationMajorVersion(ByRef cVersion As Byte) As Boolean

        Dim cBuffer() As Byte = Nothing         ' buffer to read to

        Try
            ApplicationMajorVersion = False

            If _objSerialPort.TransmitPacket(MsgCommand.mcReadApplicationMajorVersion, cBuffer) Then

                If _objSerialPort.ReceivePacket(cBuffer, MsgCommand.mcReadApplicationMajorVersion) > 0 Then
                    cVersion = cBuffer(0)
                    Return True
                End If
            End If

        Catch ex As Exception
            Throw New Exception("ApplicationMajorVersion() - " & ex.Message, ex)
        End Try

    End Function

    Public Function ApplicationMinorVersion(ByRef bytVersion As Byte) As Boolean

        Dim cBuffer() As Byte = Nothing

        Try
            ApplicationMinorVersion = False

            If SendCommand(MsgCommand.mcReadApplicationMinorVersion, 0, Nothing) Then
                If _objSerialPort.ReceivePacket(cBuffer, _lngTimeOut) > 0 Then
                    bytVersion = cBuffer(0)
                    Return True
                End If
            End If

        Catch ex As Exception
            Throw New Exception("ApplicationMinorVersion() - " & ex.Message, ex)
        End Try

    End Function

    'This function reads back the part number
    Public Function ApplicationPartNumber(ByRef strAppPartNumber As String) As Boolean

        Dim cBuffer() As Byte = Nothing                ' part # data
        Dim intIndex As Integer                         ' looping variable
        Dim intLength As Integer                        ' size of the string
        Dim encoder As New System.Text.ASCIIEncoding()
        Dim bCRLF_String As Boolean = False

        Try
            ApplicationPartNumber = False

            If _objSerialPort.TransmitPacket(MsgCommand.mcReadApplicationPartNumber, Nothing) Then

                If _objSerialPort.ReceivePacket(cBuffer, MsgCommand.mcReadApplicationPartNumber) > 0 Then

                    intLength = 16                              ' part numbers need to be 16 chars long
                    If cBuffer.Length < intLength Then
                        intLength = cBuffer.Length
                    End If

                    ' Same rule as BootLoaderPartNumber: stop at the first NUL, or take all 16
                    ' bytes if there is none.
                    For intIndex = 0 To intLength - 1
                        If cBuffer(intIndex) = 0 Then
                            Exit For                            ' part number is null terminated, but can still be exactly 16 chars long.
                        End If
                    Next
                    ' build the result by converting the byte array to spring
                    If intIndex = 0 Then
                        strAppPartNumber = String.Empty
                    Else
                        If Not bCRLF_String Then
                            strAppPartNumber = encoder.GetString(cBuffer, 0, intIndex)
                        Else
                            strAppPartNumber = encoder.GetString(cBuffer, 0, intIndex - 1)
                        End If
                    End If

                    Return True
                End If
            End If

        Catch ex As System.Exception
            Throw New System.Exception("GetPartNumber() - " & ex.Message, ex)
        End Try
    End Function

    'This function reads back the FW Filter Version number
    Public Function ReadFWFiltDescriptorVersion(ByRef intVersion As Integer) As Boolean

        Dim cBuffer() As Byte = Nothing                ' part # data

        intVersion = 0
        Try
            ReadFWFiltDescriptorVersion = False
            If SendCommand(MsgCommand.mcReadFWFiltDescriptorVersion, 0, Nothing) Then
                If _objSerialPort.ReceivePacket(cBuffer, _lngTimeOut) > 0 Then
                    intVersion = cBuffer(0)
                    ' Little-endian 16-bit value, so bytes 02 01 give 258. The reply must hold at
                    ' least two bytes.
                    intVersion = intVersion Or cBuffer(1) * 256
                    ReadFWFiltDescriptorVersion = True
                End If
            End If
        Catch ex As System.Exception
            Throw New System.Exception("ReadFWFiltDescriptorVersion() - " & ex.Message, ex)
        End Try

    End Function

    ' this gives the communication generation protocol. It is expected to become 1 due to 
    ' having now shipped units, but rarely possible it could change to 2, so this is defined

    Public Function ReadProtocolGeneration(ByRef intGeneration As Integer) As Boolean

        Dim cBuffer() As Byte = Nothing
        Dim bResult As Boolean = False

        intGeneration = 0
        If SendCommand(clsFilterControllerFunctions.MsgCommand.mcReadProtocolGeneration, 0, Nothing) Then

            If _objSerialPort.ReceivePacket(cBuffer, _lngTimeOut) > 0 Then
                intGeneration = cBuffer(0)
                ' Same two-byte little-endian decoding as ReadFWFiltDescriptorVersion.
                intGeneration = intGeneration Or cBuffer(1) * 256
                bResult = True
            End If
        End If

        Return bResult

    End Function

    'The controller will signal when a hardware fault occurs. The fault status will be retained
    ' until read and cleared. If it is set, the tuning operation will not complete even
    ' if the filter successfully tunes. If the filter is disconnected and communication stops
    ' the fault will be latched and the filter will not achieve tune as long as communication
    ' is not established or the fault status is read and cleared. Tuning in hardware underway
    ' will complete so long as communication is properly established, but the tuning should be
    ' considered to have failed.
    Public Function ReadFaultStatus(ByRef booFaulted As Boolean) As Boolean

        Dim cBuffer() As Byte = Nothing
        Dim bResult As Boolean = False

        If SendCommand(MsgCommand.mcReadFaultStatus, 0, Nothing) Then

            If _objSerialPort.ReceivePacket(cBuffer, _lngTimeOut) > 0 Then
                ' Any nonzero first byte counts as a fault.
                booFaulted = cBuffer(0) <> 0
                bResult = True
            End If
        End If

        Return bResult

    End Function

    Public Function SetVCCVoltage(ByVal enuVoltage As clsFilterControllerFunctions.enuVCCVoltage) As Boolean

        Dim cBuffer(0) As Byte                      ' buffer for send command
        ' The enum value itself is the argument, so V3_3 sends 1 and V5_0 sends 2.
        cBuffer(0) = enuVoltage                     ' the only arg

        Return SendCommand(clsFilterControllerFunctions.MsgCommand.mcSetVCCVoltage, 1, cBuffer)

    End Function

    Public Function SetHighBiasVoltage(ByVal nVoltage As Integer) As Boolean

        Dim cBuffer(0) As Byte                      ' buffer for send command

        ' CByte throws OverflowException for values outside 0 to 255 instead of truncating them.
        cBuffer(0) = CByte(nVoltage)                ' arg is one byte
        Return SendCommand(clsFilterControllerFunctions.MsgCommand.mcSetHighBiasVoltage, 1, cBuffer)

    End Function

    Public Function SetVCCIOVoltage(ByVal nVoltage_mV As Integer) As Boolean
        Dim cBuffer(1) As Byte                      ' buffer centain 2 bytes argument
        ' The value is in millivolts, sent low byte first: 3300 goes out as E4 0C. Only the low 16
        ' bits survive.
        cBuffer(0) = nVoltage_mV And 255            ' low byte
        cBuffer(1) = (nVoltage_mV \ 256) And 255    ' high byte
        Return SendCommand(clsFilterControllerFunctions.MsgCommand.mcSetVCCIOVoltage, 2, cBuffer)
    End Function

    Public Function PowerEnable(ByVal booEnable As Boolean) As Boolean
        Dim cBuffer(0) As Byte                                                      ' buffer for send command
        ' CByte(True) is 255 and CByte(False) is 0, so enable goes out as &HFF.
        cBuffer(0) = CByte(booEnable)
        Return SendCommand(clsFilterControllerFunctions.MsgCommand.mcPowerEnable, 1, cBuffer)
    End Function

    Public Function GetVCCStatus(ByRef enuVCCStatus As clsFilterControllerFunctions.enumVCCStatus) As Boolean

        Dim bRetVal As Boolean = False                                  ' ret value
        Dim cBuffer() As Byte = Nothing                                 ' for read data

        If _objSerialPort.TransmitPacket(clsFilterControllerFunctions.MsgCommand.mcGetVCCStatus, cBuffer) Then
            ' receive answer
            If _objSerialPort.ReceivePacket(cBuffer, _lngTimeOut) > 0 Then
                ' The raw byte is stored without a range check. Anything outside 0 to 3 leaves a
                ' value with no named member.
                enuVCCStatus = cBuffer(0)
                bRetVal = True
            End If
        End If

        GetVCCStatus = bRetVal

    End Function

    Public Function GetHighBiasStatus(ByRef enuHighBiasStatus As clsFilterControllerFunctions.enumHighBiasStatus) As Boolean

        Dim bRetVal As Boolean = False                                  ' ret value
        Dim cBuffer() As Byte = Nothing                                 ' for read data

        If _objSerialPort.TransmitPacket(clsFilterControllerFunctions.MsgCommand.mcGetHighBiasStatus, cBuffer) Then
            ' receive answer
            If _objSerialPort.ReceivePacket(cBuffer, _lngTimeOut) > 0 Then
                ' The raw byte is stored without a range check. Anything outside 0 to 2 has no
                ' named member.
                enuHighBiasStatus = cBuffer(0)
                bRetVal = True
            End If
        End If

        Return bRetVal

    End Function

    Public Function GetVCCVoltage(ByRef intVoltage As UInt16) As Boolean

        Dim bRetVal As Boolean = False                                  ' ret value
        Dim cBuffer() As Byte = Nothing                                 ' for read data

        If SendCommand(clsFilterControllerFunctions.MsgCommand.mcGetVCCVoltage, 0, Nothing) Then
            ' receive answer
            If _objSerialPort.ReceivePacket(cBuffer, 25) > 0 Then
                ' The reply is a little-endian 16-bit reading, so 34 12 gives &H1234. The high
                ' byte times 256 is at most 65280, which keeps the OR within UInt16.
                intVoltage = cBuffer(0) * 1                                             ' low byte
                intVoltage = intVoltage Or cBuffer(1) * 256                             ' high byte
                bRetVal = True
            End If
        End If

        Return bRetVal

    End Function

    ''' <summary>
    ''' Decodes the reply the same way as GetVCCVoltage, as do the IO, Vin and P3V3 readers below.
    ''' </summary>
    Public Function GetHighBiasVoltage(ByRef intVoltage As UInt16) As Boolean

        Dim bRetVal As Boolean = False                                  ' ret value
        Dim cBuffer() As Byte = Nothing                                 ' for read data

        If SendCommand(clsFilterControllerFunctions.MsgCommand.mcGetHighBiasVoltage, 0, Nothing) Then
            ' receive answer
            If _objSerialPort.ReceivePacket(cBuffer, 25) > 0 Then
                intVoltage = cBuffer(0) * 1                                             ' low byte
                intVoltage = intVoltage Or cBuffer(1) * 256                             ' high byte
                bRetVal = True
            End If
        End If


        Return bRetVal

    End Function

    Public Function GetIOVoltage(ByRef intVoltage As UInt16) As Boolean

        Dim bRetVal As Boolean = False                                  ' ret value
        Dim cBuffer() As Byte = Nothing                                 ' for read data

        If SendCommand(MsgCommand.mcGetIOVoltage, 0, Nothing) Then
            ' receive answer
            If _objSerialPort.ReceivePacket(cBuffer, 25) > 0 Then
                intVoltage = cBuffer(0) * 1                                             ' low byte
                intVoltage = intVoltage Or cBuffer(1) * 256                             ' high byte
                bRetVal = True
            End If
        End If

        Return bRetVal

    End Function

    Public Function GetVinVoltage(ByRef intVoltage As UInt16) As Boolean

        Dim bRetVal As Boolean = False                                  ' ret value
        Dim cBuffer() As Byte = Nothing                                 ' for read data

        If SendCommand(MsgCommand.mcGetVinVoltage, 0, Nothing) Then
            ' receive answer
            If _objSerialPort.ReceivePacket(cBuffer, 25) > 0 Then
                intVoltage = cBuffer(0) * 1                                             ' low byte
                intVoltage = intVoltage Or cBuffer(1) * 256                             ' high byte
                bRetVal = True
            End If
        End If

        Return bRetVal

    End Function

    Public Function GetP3V3Voltage(ByRef intVoltage As UInt16) As Boolean

        Dim bRetVal As Boolean = False                                  ' ret value
        Dim cBuffer() As Byte = Nothing                                 ' for read data

        If SendCommand(MsgCommand.mcGetP3V3Voltage, 0, Nothing) Then
            ' receive answer
            If _objSerialPort.ReceivePacket(cBuffer, 25) > 0 Then
                intVoltage = cBuffer(0) * 1                                             ' low byte
                intVoltage = intVoltage Or cBuffer(1) * 256                             ' high byte
                bRetVal = True
            End If
        End If

        Return bRetVal

    End Function

    Public Function ReadSerialNumber(ByRef lSerialNum As Long) As Boolean

        Dim cBuffer() As Byte = Nothing            ' data buffer

        Try
            ReadSerialNumber = False
            If ReadFlashBlock(_SerialNumberLocation, _SerialNumberSize, cBuffer) Then
                ' The three bytes are little-endian, so 39 30 00 gives 12345.
                lSerialNum = cBuffer(0) + cBuffer(1) * 256 + cBuffer(2) * 65536
                Return True
            End If
        Catch ex As Exception
            Throw New Exception("ReadSerialNumber() - " & ex.Message, ex)
        End Try

    End Function

    Public Function WriteSerialNumber(ByVal lSerialNumber As Long) As Boolean

        Dim cBuffer(_SerialNumberSize - 1) As Byte                  ' buffer to send

        Try
            WriteSerialNumber = False
            ' Only the low 24 bits are kept, low byte first. 12345 is written as 39 30 00, and a
            ' value above &HFFFFFF loses its upper bits.
            cBuffer(0) = (lSerialNumber And &HFF) \ 1 And &HFF
            cBuffer(1) = (lSerialNumber And &HFF00) \ 256 And &HFF
            cBuffer(2) = (lSerialNumber And &HFF0000) \ 65536 And &HFF

            WriteSerialNumber = WriteFlashBlock(_SerialNumberLocation, _SerialNumberSize, cBuffer)

            ' Flash has been rewritten, so the stored application CRC is recalculated. Its result
            ' is ignored, and the return value reflects only WriteFlashBlock.
            StoreAppCRC()
        Catch ex As Exception
            Throw New Exception("WriteSerialNumber() - " & ex.Message, ex)
        End Try

    End Function

    ' read an entire block of data from the controller's flash memory into buffer.
    Public Function ReadFlashBlock(ByVal nAddress As Integer, ByVal nCount As Integer, ByRef cBuffer() As Byte) As Boolean

        ' Reads nCount bytes from nAddress in chunks of 255, the most a one-byte count can
        ' request. For nCount = 600 there are two full chunks and then a final read of 90 bytes.
        ' The address is sent only once, so each later chunk depends on the controller continuing
        ' from where the previous read ended.
        Dim b As Integer, i As Integer                                 ' looping vars
        Dim intPacketCount As Integer
        Dim cPageBuffer() As Byte = Nothing                            ' buffer for 1-page
        Dim cAllBuffer() As Byte                                       ' buffer for all
        ' With nCount of zero or less nothing is sent, cBuffer is left as it was, and the function
        ' still returns True.
        If nCount > 0 Then
            ReDim cAllBuffer(nCount - 1)                                                ' set size of the global buffer
            intPacketCount = nCount \ MAXIMUM_ARGUMENT_LENGTH
            If Not SendADDRESS(nAddress) Then
                Return False                                                           ' set address failed
            End If

            For b = 0 To intPacketCount - 1     ' read the right number of pages
                If Not ReadFlashMemory(MAXIMUM_ARGUMENT_LENGTH, cPageBuffer) Then
                    Return False
                End If

                ' The fixed range 0 to 254 matches the 255-byte chunk size and has to change
                ' together with MAXIMUM_ARGUMENT_LENGTH.
                For i = 0 To 254
                    cAllBuffer(b * MAXIMUM_ARGUMENT_LENGTH + i) = cPageBuffer(i)
                Next
            Next

            ' After the For loop b equals intPacketCount, so the remainder lands right after the
            ' full chunks. When nCount is an exact multiple of 255, this final request asks for
            ' zero bytes and nothing is copied.
            If Not ReadFlashMemory(CByte(nCount Mod MAXIMUM_ARGUMENT_LENGTH), cPageBuffer) Then
                Return False
            End If

            For i = 0 To (nCount Mod MAXIMUM_ARGUMENT_LENGTH) - 1
                cAllBuffer(b * MAXIMUM_ARGUMENT_LENGTH + i) = cPageBuffer(i)
            Next

            cBuffer = cAllBuffer
        End If

        Return True
    End Function

    ' this func writes a block of continious flash memory
    ' total bytes s/b less than 256

    Public Function WriteFlashBlock(ByVal nAddress As Integer, ByVal nCount As Integer, ByRef cBuffer() As Byte) As Boolean

        ' Writes nCount bytes from cBuffer page by page. Each 256-byte page goes through fill,
        ' exact address, load, erase and flush. The first address sent is the page start of
        ' nAddress. After the first pass nAddress sits on a page boundary, so each later exact
        ' address is also a page start.
        Dim i As Integer, nBufferStart As Integer           ' i is just a loop var
        Dim nLength As Integer                              ' length of
        Dim cPageBuffer(255) As Byte                        ' temp buffer

        ' set the address of the 256-byte page of memory
        If Not SendADDRESS(nAddress And &HFFFFFF00) Then
            Return False
        End If

        ' With nCount of zero or less nothing is loaded, but the page address is still sent and
        ' True is returned.
        Do Until nCount <= 0   'Write each page that contains data to be written.
            If Not SendWriteCommand() Then
                Return False
            End If

            If Not SendADDRESS(nAddress) Then
                Return False
            End If

            'At this point the buffer that is going to be written is clear and ready to be filled.
            nLength = 256 - ((nAddress) And MAXIMUM_ARGUMENT_LENGTH)  'Number of bytes to right starting at address.
            ' nLength is what fits before the next page boundary. Writing 300 bytes from &H4210
            ' puts 240 bytes up to &H42FF, then 60 bytes at &H4300.
            If nLength > nCount Then
                nLength = nCount                                    'If less than 255 bytes are remain then only nCount bytes are written.
            End If

            For i = 0 To nLength - 1                                'Write nLength bytes, starting at nBufferStart, into cPageBuffer
                cPageBuffer(i) = cBuffer(nBufferStart + i)
            Next

            nBufferStart += nLength                                 'Advance the beginning of the block to be written for next time.
            nCount -= nLength                                       'Reduce the number of bytes to be written by the number actually written.
            nAddress += nLength                                     'Move up the address to write to by the length of this write.

            ' Only the first nLength bytes of the reused cPageBuffer are passed as the count.
            If Not SendLoadDataCommand(nLength, cPageBuffer) Then
                Return False
            End If

            If Not SendEraseCommand() Then
                Return False
            End If

            If Not FlushBuffer() Then
                Return False
            End If
        Loop

        Return True

    End Function

    ' writes one byte to the controller's data memory at the given address.
    Private Function WriteDataByte(ByVal nAddress As Integer, ByRef bytValue As Byte) As Boolean
        Dim tmpBuffer(0) As Byte
        Dim bResult As Boolean = False

        If SetDataMemoryAddress(nAddress) Then
            tmpBuffer(0) = bytValue
            If WriteDataMemory(1, tmpBuffer) Then
                bResult = True
            End If
        End If

        Return bResult
    End Function

    ' reads one byte from the controller's data memory at the given address.
    Private Function ReadDataByte(ByVal nAddress As Integer, ByRef bytValue As Byte) As Boolean
        Dim tmpBuffer() As Byte = Nothing
        Dim bResult As Boolean = False

        If SetDataMemoryAddress(nAddress) Then
            If ReadDataMemory(1, tmpBuffer) Then
                bytValue = tmpBuffer(0)
                bResult = True
            End If
        End If

        Return bResult
    End Function

    ' Sends a 16-bit data memory address as command argument
    Private Function SetDataMemoryAddress(ByVal nAddress As Integer) As Boolean

        ' Same two-byte, low-first encoding as SendADDRESS, but under the data memory command.
        Dim address_bytes(1) As Byte

        address_bytes(0) = nAddress And MAXIMUM_ARGUMENT_LENGTH
        address_bytes(1) = (nAddress \ 256) And MAXIMUM_ARGUMENT_LENGTH

        Return SendCommand(MsgCommand.mcSetDataMemoryAddress, 2, address_bytes)

    End Function

    ' serial port must be open for this function to operate
    Private Function WriteDataMemory(ByVal cCount As Byte, ByRef cBuffer() As Byte) As Boolean
        Return SendCommand(MsgCommand.mcWriteDataMemory, cCount, cBuffer)
    End Function

    ' serial port must be open for this function to operate
    Private Function ReadDataMemory(ByVal cCount As Byte, ByRef cBuffer() As Byte) As Boolean
        Dim tmpBuffer(0) As Byte
        Dim bResult As Boolean = False

        tmpBuffer(0) = cCount     ' put payload into the list

        ' transmit request
        If _objSerialPort.TransmitPacket(MsgCommand.mcReadDataMemory, tmpBuffer, 1) Then

            ' receive answer
            If _objSerialPort.ReceivePacket(cBuffer, 25 + cCount) > 0 Then       ' should recv 25+cCount bytes
                bResult = True
            End If

        End If

        Return bResult

    End Function

    ' serial port must be open for this function to operate
    Public Function WriteCarrierEEPROM(ByVal nAddress As Integer, ByVal cCount As Byte, ByRef cBuffer() As Byte) As Boolean

        ' The request is address low, address high, then cCount data bytes. cCount is a Byte, so
        ' one call writes at most 255 bytes.
        Dim tmpBuffer(cCount + 1) As Byte                  ' temp buffer (+2 header)
        Dim b As Integer                                   ' looping var

        tmpBuffer(0) = nAddress And [Byte].MaxValue
        tmpBuffer(1) = (nAddress >> 8) And [Byte].MaxValue

        ' copy data
        For b = 0 To cCount - 1
            tmpBuffer(2 + b) = cBuffer(b)
        Next

        ' send out to the port
        Return _objSerialPort.TransmitPacket(MsgCommand.mcWriteCarrierEEPROM, tmpBuffer, 2 + cCount)

    End Function

    Public Function ReadCarrierEEPROM(ByVal nAddress As Integer, ByVal cCount As Byte, ByRef cBuffer() As Byte) As Boolean

        Dim bResult As Boolean = False                      ' func result
        Dim tmpBuffer(2) As Byte                            ' temp buffer (+2 hdr)

        tmpBuffer(0) = nAddress And [Byte].MaxValue
        tmpBuffer(1) = (nAddress >> 8) And [Byte].MaxValue
        ' The request is address low, address high, then the count.
        tmpBuffer(2) = cCount

        ' transmit the command
        If _objSerialPort.TransmitPacket(MsgCommand.mcReadCarrierEEPROM, tmpBuffer, 3) Then
            ' receive answer
            If _objSerialPort.ReceivePacket(cBuffer, 25 + cCount) > 0 Then      ' should recv 25+N bytes
                bResult = True
            End If
        End If

        Return bResult
    End Function

    ' Sets or clears the write protection of the carrier EEPROM.
    Public Function SetEEPROMWP(ByVal boolWriteProtect As Boolean) As Boolean
        Dim cBuffer(0) As Byte
        ' Same conversion as PowerEnable: write protect on is sent as &HFF, off as 0.
        cBuffer(0) = CByte(boolWriteProtect)
        Return SendCommand(MsgCommand.mcCarrierEEPROMWP, cBuffer.Length, cBuffer)
    End Function

    Public Function ReadInputPort(ByVal PortPin As PortPinMap, ByRef pinSet As Boolean) As Boolean

        Dim bResult As Boolean = False                ' func result
        Dim cBuffer() As Byte = {CByte(PortPin)}                          ' pin map

        ' transmit the command
        If _objSerialPort.TransmitPacket(MsgCommand.mcReadInputPort, cBuffer) Then

            ' receive answer
            If _objSerialPort.ReceivePacket(cBuffer, 33) > 0 Then
                ' Any nonzero first byte counts as set.
                pinSet = cBuffer(0) <> 0
                bResult = True
            End If

        End If

        Return bResult

    End Function

    Public Function SetTuneInterface(ByVal bytInterfaceSettings As Byte()) As Boolean

        ' bytInterfaceSettings must not be Nothing, and its whole length is sent.
        Return SendCommand(MsgCommand.mcSetTuneInterface, bytInterfaceSettings.Length, bytInterfaceSettings)

    End Function

    Public Function TuneTuneInterface(ByVal nTuneWord As Integer, ByVal bByte As Byte) As Boolean

        ' The argument is the tune word low byte, its high byte, then bByte. A tune word of 1000
        ' with 7 goes out as E8 03 07, and only the low 16 bits of nTuneWord are used.
        Dim cBuffer(2) As Byte                      ' buffer argument

        cBuffer(0) = nTuneWord And 255              ' low byte first
        cBuffer(1) = (nTuneWord \ 256) And 255      ' high byte next
        cBuffer(2) = bByte

        Return SendCommand(MsgCommand.mcTuneTuneInterface, 3, cBuffer)

    End Function

    ' This is probably the only command that should be exposed. Everything
    '               else is global.

    ' Return the existing result of the functions.
    Public Function SendCommand(ByVal bytCommand As Byte, ByVal bytBufferSize As Integer, Optional ByRef bytBuffer() As Byte = Nothing) As Boolean

        Return _objSerialPort.TransmitPacket(bytCommand, bytBuffer, bytBufferSize)

    End Function

    'A structure to hold the data to be taken from a hex file.
    Private Structure FirmwareRecord
        Public ByteCount As Integer
        Public Address() As Byte
        Public Data() As Byte
    End Structure

#Region "Firmware burn support functions"

    'Take a line from the hex file, return the length, address, and data fields. 
    'If the checksum fails the function aborts and returns false.
    Private Function ReadHexLine(ByVal sSource As String, ByRef HexLineInfo As FirmwareRecord) As Boolean
        ' Parses one Intel HEX record: byte count, two address bytes, record type, data and
        ' checksum. It returns True only for a type 00 data record with at least one byte and a
        ' valid checksum. Every other record returns False and leaves HexLineInfo unchanged,
        ' including end-of-file and extended address records. Because of this, callers place each
        ' line by its 16-bit address alone.
        Dim bLength As Integer          'Length of this line in bytes.
        Dim nCheckSum As Integer        'used to compare the check sum as it is calculated.
        Dim i As Integer                'looping variable
        Dim bytAddress(1) As Byte       'Where first data byte is written
        Dim bytData() As Byte           'Data on this line.

        nCheckSum = 0
        If Left(sSource, 1) = ":" Then  'Hex files must start with ':'
            bLength = Val("&H" & Mid(sSource, 2, 2))    'Read length from hex file
            nCheckSum += bLength

            ' Address(0) is the high byte, in the same order as the file.
            bytAddress(0) = Val("&H" & Mid(sSource, 4, 2)) ' Read high byte of address
            nCheckSum += bytAddress(0)

            bytAddress(1) = Val("&H" & Mid(sSource, 6, 2)) ' Read low byte of address
            nCheckSum += bytAddress(1)

            Dim nCodeType As Integer = Val("&H" & Mid(sSource, 8, 2)) ' Read code type
            nCheckSum += nCodeType

            If nCodeType = 0 And bLength <> 0 Then          ' If there is data
                ReDim bytData(bLength - 1)                  'Resize the data buffer
                For i = 0 To bLength - 1
                    bytData(i) = Val("&H" & Mid(sSource, i * 2 + 10, 2)) 'Read next data byte
                    nCheckSum += bytData(i)
                Next
                ' After the loop i equals bLength, so this reads the byte right after the data.
                nCheckSum += Val("&H" & Mid(sSource, i * 2 + 10, 2))  'Read and check checksum
                ' The sum of all record bytes, checksum included, must be 0 modulo 256. For
                ' :0300300002337A1E the bytes before the checksum add up to &HE2, and &HE2 + &H1E
                ' = &H100.
                nCheckSum = nCheckSum And 255
                If nCheckSum = 0 Then
                    HexLineInfo.ByteCount = bLength
                    HexLineInfo.Address = bytAddress
                    HexLineInfo.Data = bytData

                    Return True
                End If 'Ok checksum
            End If 'Actual data
        End If 'Properly terminated line.

    End Function

#End Region

    ' program the application hex file to the carrier.
    Public Function ProgramApplication(ByVal sHexFile As String) As Boolean

        Dim nFileHandle As Integer                  'File descriptor for hex file
        Dim sHexLine As String                      'Data from each line of the hex file
        Dim HexLineInfo As FirmwareRecord           'A structure holding each field of the hex file line.
        Dim nLineAddress As Integer                 'Where hex line wants to write
        Dim nLineLength As Integer                  ' As is said.
        Dim bIsWriting As Boolean = False           'True when writing to the target else programing is off.
        Dim nLastAddress As Integer = -1            'The next hex line may build onto the last one (prevent repeatly flushing and writing from buffer) set to -1, so PAGE% assignment below.
        Dim pPage As Integer                        'Address of the best fitting page of bootloader flash buffer.
        Dim nLines As Integer, nLine As Integer     'Total number of lines in file and current line #.
        Dim bTempBuf() As Byte                      'Buffer for moving package up when partial line is to be written.

        Dim fProgressIndicator As New formProgress

        Try
            ProgramApplication = False
            nFileHandle = FreeFile()
            nLines = File.ReadAllLines(sHexFile).Length         'Fast, but sloppy way to get total number of lines.
            FileOpen(nFileHandle, sHexFile, OpenMode.Input)

            fProgressIndicator.StartPosition = FormStartPosition.CenterScreen
            fProgressIndicator.Show()
            fProgressIndicator.Info = "Writing new firmware to Filter Controller."

            'The following is a one line parser to build the structure for each line.
            Do Until EOF(nFileHandle)                             'Read until end of file
                sHexLine = LineInput(nFileHandle)                          'Read hex line
                fProgressIndicator.HandleProgressUpdate((nLine * 100) \ nLines)
                nLine += 1
                ' Records that are not data, or that fail the checksum, are passed over without
                ' error.
                If ReadHexLine(sHexLine, HexLineInfo) Then        'Break it into a structure

                    With HexLineInfo
                        ' Hex records store the address high byte first, while SendADDRESS sends
                        ' the low byte first. Record bytes 12 F8 give &H12F8.
                        nLineAddress = .Address(0) * 256 + .Address(1)
                        nLineLength = .ByteCount

                        ' Only lines that reach address 4 or beyond are written. A 2-byte line at
                        ' &H0000 is skipped entirely.
                        If nLineLength >= 4 Or nLineAddress + nLineLength >= 4 Then
                            If nLineAddress < 4 And nLineAddress + nLineLength >= 4 Then
                                'If nAddress is between DAC and whole hex line is crossing DAC initialization bytes, skip them.
                                'Cal hex files should not start with a DAC intitialization value unless it is for all other peices but this one.
                                nLineAddress = 4
                                ' After this trim the line keeps only its bytes from address 4 on.
                                ' A 16-byte line at &H0000 becomes 12 bytes at &H0004.
                                nLineLength -= 4
                                ReDim bTempBuf(nLineLength - 1)
                                Array.Copy(.Data, 4, bTempBuf, 0, nLineLength)
                                ReDim .Data(nLineLength - 1)
                                Array.Copy(bTempBuf, .Data, nLineLength)
                            End If

                            ' nLastAddress holds the address just past the last byte loaded. A
                            ' line that continues exactly where the previous one stopped keeps
                            ' adding to the open page buffer without a new setup. It starts at -1,
                            ' so the first data line always goes through setup.
                            If nLastAddress <> nLineAddress Then 'Check where nLineAddress is pointing and do setup for writing
                                'Lines are often sequencial, so let's not flush and rewrite the buffer every line...
                                If bIsWriting Then  'If bytWriting appropriately Flush anything left in buffer from the last set.
                                    ' The open page is erased and flushed before a new address is
                                    ' set, so bytes already loaded reach flash before the buffer
                                    ' is set up again.
                                    If Not SendEraseCommand() Then Return False
                                    If Not FlushBuffer() Then Return False
                                End If

                                ' Setup sends the page start, issues the fill command, then sends
                                ' the exact line address. WriteFlashBlock uses the same order for
                                ' each page.
                                If Not SendADDRESS(nLineAddress And &HFF00) Then Return False                                                           ' set address failed
                                If Not SendWriteCommand() Then Return False

                                If Not SendADDRESS(nLineAddress) Then Return False                                                           ' set address failed

                                bIsWriting = False
                                nLastAddress = nLineAddress
                            End If

                            ' A line that runs past a 256-byte page boundary is split here. For a
                            ' 16-byte line at &H12F8 the end is &H1308, so 8 bytes go into the
                            ' current page. That page is then erased and flushed, and the other 8
                            ' bytes are shifted to the front of .Data and loaded for the next
                            ' page.
                            If (nLineAddress And &HFF00) <> ((nLineAddress + nLineLength) And &HFF00) Then
                                ' A line that ends exactly on a page boundary, for example 16
                                ' bytes at &H12F0, subtracts nothing here. It loads all its bytes
                                ' in this branch and then loads zero bytes below.
                                nLineLength -= ((nLineAddress + nLineLength) And 255)
                                If Not SendLoadDataCommand(CByte(nLineLength), .Data) Then Return False
                                nLastAddress += nLineLength
                                If Not SendEraseCommand() Then Return False
                                If Not FlushBuffer() Then Return False
                                ' No address is sent after this fill. Loading the remainder relies
                                ' on the controller's address having moved on to the next page
                                ' start.
                                If Not SendWriteCommand() Then Return False
                                For pPage = nLineLength To .ByteCount - 1
                                    .Data(pPage - nLineLength) = .Data(pPage)
                                Next
                                nLineLength = .ByteCount - nLineLength
                                .ByteCount = nLineLength
                            End If

                            If Not SendLoadDataCommand(CByte(nLineLength), .Data) Then Return False
                            nLastAddress += nLineLength
                            bIsWriting = True
                        End If
                    End With

                End If

            Loop

            ' The last page is still open in the buffer when the loop ends, so it needs its own
            ' erase and flush.
            If bIsWriting Then
                If Not SendEraseCommand() Then Return False
                If Not FlushBuffer() Then Return False
            End If

            ' The result of StoreAppCRC is not checked. A True return here means only that every
            ' write command was accepted.
            Call StoreAppCRC()                                       'Tell bootloader to calculate and store CRC for verification.

            ProgramApplication = True
            FileClose(nFileHandle)
            fProgressIndicator.Close()
            ProgramApplication = True

        Catch ex As Exception
            Throw New Exception("ProgramApplication() - " & ex.Message, ex)
        Finally
            ' The Finally block closes the file and the progress form on every exit, including the
            ' early Return False paths.
            FileClose(nFileHandle)
            fProgressIndicator.Close()      'Clean up in case the return was not via the finally clause above.
        End Try

    End Function

    'This is to verify the application is loaded..
    Public Function VerifyApplication(ByVal sHexFile As String) As Boolean

        Dim nFileHandle As Integer                  'File descriptor for hex file
        Dim sHexLine As String                      'Data from a hex line
        Dim HexLineInfo As FirmwareRecord           'Used to fill data structure with a hex file line
        Dim bytBuffer() As Byte = Nothing           'Verify buffer, so we can verify one segement of a line at a time and also partial lines.
        Dim i As Integer
        Dim nVSeg As Integer
        Dim nLineLength As Integer
        Dim nLineAddress As Integer

        VerifyApplication = False
        Try
            nFileHandle = FreeFile()
            FileOpen(nFileHandle, sHexFile, OpenMode.Input)

            Do Until EOF(nFileHandle)                             'Read until end of file
                sHexLine = LineInput(nFileHandle)                            'Read hex line
                If Not ReadHexLine(sHexLine, HexLineInfo) Then Continue Do

                With HexLineInfo
                    nLineAddress = .Address(0) * 256 + .Address(1)  'Build address from two bytes
                    nLineLength = .ByteCount                              'Length of this line in bytes.

                    If nLineLength >= 4 Or nLineAddress + nLineLength >= 4 Then
                        If nLineAddress < 4 And nLineAddress + nLineLength >= 4 Then
                            'If address is between DAC and whole hex line is crossing DAC start value then skip them. DAC will be initalized
                            'by the bootloader. Verifying the initialized value was written adds little value and has potintial to complicate things.
                            nLineAddress = 4
                            nLineLength -= 4
                            Dim bTempBuf(nLineLength - 1) As Byte
                            Array.Copy(.Data, 4, bTempBuf, 0, nLineLength)
                            ReDim .Data(nLineLength - 1)
                            Array.Copy(bTempBuf, .Data, nLineLength)
                        End If

                        If nLineLength > 0 Then
                            ' A read failure or the first mismatching byte returns False at once.
                            ' The file is still closed by the Finally block.
                            If Not ReadFlashBlock(nLineAddress, nLineLength, bytBuffer) Then Exit Function    'Read target flash memory into buffer.
                            For i = 0 To nLineLength - 1                                                'Compare each data byte to its equivlent in hex file buffer
                                If bytBuffer(i) <> .Data(i) Then Exit Function                          'Stop verifying if there is a mismatch
                            Next i
                        End If

                        ' Lines trimmed to zero bytes by the skip above still count here.
                        nVSeg += 1                                  'Verified memory hex line count.
                    End If

                End With

            Loop                                                'Loop back for next line of hex file

            ' A file with no usable data records, or with only records below address 4, gives
            ' False.
            If nVSeg > 0 Then                                   'At least one line verified.
                VerifyApplication = True
            End If

        Catch ex As Exception
            Throw New Exception("VerifyApplication() - " & ex.Message, ex)
        Finally
            FileClose(nFileHandle)
        End Try

    End Function

    'Read from a give hex file and compare what the FW reads to what has been read from the FW flash.
    'This will invervally give different results as global variables in the FW change at run time.
    Public Function CompareFirmware(ByVal sHexFile As String) As Boolean

        Dim nFileHandle As Integer                  'File descriptor for hex file
        Dim sHexLine As String                      'Data from a hex line
        Dim HexLineInfo As FirmwareRecord           'Used to fill data structure with a hex file line
        Dim nLines As Integer                       'Total number of lines in hex file.
        Dim bytBuffer() As Byte = Nothing           'Verify buffer, so we can verify one segement of a line at a time and also partial lines.
        Dim nLineLength As Integer
        Dim nLineAddress As Integer

        Dim cFromFile As New Dictionary(Of String, String)
        Dim cReadBack As New Dictionary(Of String, String)

        Dim cAddr As String
        Dim nProgressCounter As Integer = 0

        Dim fProgressIndicator As New formProgress

        Try
            nFileHandle = FreeFile()
            nLines = File.ReadAllLines(sHexFile).Length         'Fast, but sloppy way to get total number of lines.
            FileOpen(nFileHandle, sHexFile, OpenMode.Input)

            fProgressIndicator.StartPosition = FormStartPosition.CenterScreen
            fProgressIndicator.Show()
            fProgressIndicator.Info = "Comparing in flash version with programmed file."

            Do Until EOF(nFileHandle)                             'Read until end of file
                sHexLine = LineInput(nFileHandle)                          'Read hex line

                fProgressIndicator.HandleProgressUpdate((nProgressCounter * 100) \ nLines)
                nProgressCounter += 1

                If ReadHexLine(sHexLine, HexLineInfo) Then        'Read hex line into a structure
                    With HexLineInfo
                        nLineAddress = .Address(0) * 256 + .Address(1)  'Build address from two bytes
                        nLineLength = .ByteCount                              'Length of this line in bytes.

                        If nLineLength >= 4 Or nLineAddress + nLineLength >= 4 Then
                            If nLineAddress < 4 And nLineAddress + nLineLength >= 4 Then
                                'If address is between DAC and whole hex line is crossing DAC start value then skip them. DAC will be initalized
                                'by the bootloader. Verifying the initialized value was written adds little value and has potintial to complicate things.
                                nLineAddress = 4
                                nLineLength -= 4
                                Dim bTempBuf(nLineLength - 1) As Byte
                                Array.Copy(.Data, 4, bTempBuf, 0, nLineLength)
                                ReDim .Data(nLineLength - 1)
                                Array.Copy(bTempBuf, .Data, nLineLength)
                            End If

                            If nLineLength > 0 Then
                                ' A failed read closes the file and returns False before any
                                ' comparison is shown.
                                If Not ReadFlashBlock(nLineAddress, nLineLength, bytBuffer) Then
                                    FileClose(nFileHandle)
                                    Return False 'What is in flash how is different.
                                End If


                                ' Keys are the four-digit hex start address after the skip above.
                                ' A second record with the same address appends to the same entry
                                ' instead of replacing it.
                                cAddr = nLineAddress.ToString("X4")                'Build address from two bytes
                                If Not cFromFile.ContainsKey(cAddr) Then             'Add this address to the dictonary if it is not already there.
                                    cFromFile.Add(cAddr, String.Empty)
                                End If
                                If Not cReadBack.ContainsKey(cAddr) Then             'Add this address to the dictonary if it is not already there.
                                    cReadBack.Add(cAddr, String.Empty)
                                End If

                                For i As Integer = 0 To nLineLength - 1                                                'Compare each data byte to its equivlent in hex file buffer
                                    cFromFile(cAddr) &= .Data(i).ToString("X2")
                                    cReadBack(cAddr) &= bytBuffer(i).ToString("X2")

                                Next i
                            End If
                        End If
                    End With
                End If

            Loop                                                'Loop back for next line of hex file

            FileClose(nFileHandle)                                       'Note done
            fProgressIndicator.Close()  'Clean up in case the return was not via the finally clause above.

            ' Once the whole file is read this always returns True. Differences appear only in the
            ' comparison form, which opens without blocking.
            Dim mCompare As New FormApplicationFirmwareCompare(cFromFile, cReadBack)
            mCompare.StartPosition = FormStartPosition.CenterScreen
            mCompare.Show()
            mCompare.LoadComparison()

            Return True                                         'Hex line processed.

        Catch ex As Exception
            Throw New Exception("CompareApplication() - " & ex.Message, ex)
        Finally
            FileClose(nFileHandle)
            fProgressIndicator.Close()  'Clean up in case the return was not via the finally clause above.
        End Try

    End Function

    Public Function CopyRight(ByRef sCopyRight As String) As Boolean

        Dim cBuffer() As Byte = Nothing ' init to nothing
        Dim nIndex As Integer
        ' vbNullString is Nothing, so if the first byte is 0, sCopyRight comes back as Nothing
        ' rather than an empty string.
        Dim sOutput As String = vbNullString
        Dim bResult As Boolean = False

        ' Reads 128 bytes at &H4200 and stops at the first NUL.
        If ReadFlashBlock(CopyRightLocation, &H80, cBuffer) Then
            For nIndex = 0 To &H80 - 1
                If cBuffer(nIndex) = 0 Then Exit For
                ' Chr maps bytes above 127 through the current ANSI code page.
                sOutput += Chr(cBuffer(nIndex))
            Next
            sCopyRight = sOutput
            bResult = True
        End If
        Return bResult
    End Function

End Class

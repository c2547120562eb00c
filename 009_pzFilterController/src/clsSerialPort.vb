''' <summary>
''' Frames commands for the device and parses its replies. A frame is 80, 90 ('P', 'Z'), the command
''' byte, the payload length as two bytes with the low byte first, the payload, then one byte that
''' is the XOR of every byte before it.
''' </summary>
Public Class clsSerialPort

    '------------------------------------------------------------------------------------
    'Member variables
    '------------------------------------------------------------------------------------
    Private objSerialPort As New System.IO.Ports.SerialPort
    Private strDefaultPortName As String = String.Empty
    '------------------------------------------------------------------------------------
    'Constructor
    '------------------------------------------------------------------------------------
    Public Sub New()
        ' Only ReadTimeout is set here. WriteTimeout keeps the SerialPort default of -1 (infinite)
        ' until the Timeout setter runs.
        With objSerialPort
            .DataBits = 8
            .Parity = System.IO.Ports.Parity.None
            .StopBits = System.IO.Ports.StopBits.One
            .ReadBufferSize = 256
            .WriteBufferSize = 256
            .ReadTimeout = 1000
        End With
    End Sub

    '-------------------------------------------------------------------------------
    'Timeout Property
    '-------------------------------------------------------------------------------
    'Summary:   Read/Write property that Gets / Set the number of milliseconds
    '           to timeout when  writing/reading bytes to/from the serial port.
    '-------------------------------------------------------------------------------
    Public Overridable Property Timeout() As Integer
        Get
            ' Reads WriteTimeout, not ReadTimeout. Until the setter is first called this returns
            ' -1, which TransmitPacket and ReceivePacket treat as waiting with no limit.
            Return objSerialPort.WriteTimeout
        End Get
        Set(ByVal Value As Integer)
            ' Both timeouts are kept equal so the getter matches either one.
            objSerialPort.ReadTimeout = Value
            objSerialPort.WriteTimeout = Value
        End Set
    End Property

    '-------------------------------------------------------------------------------
    'Open method
    '-------------------------------------------------------------------------------
    'Summary:   Opens serial port communication and sets the communications
    '           port to the argument.
    'Parameters:    
    '           strPort -- string name for port, e.g. "COM3"
    'Returns:   True if the port opened correctly.
    '           Otherwise throws exception.
    '-------------------------------------------------------------------------------
    Public Function Open(Optional ByVal strPort As String = "") As Boolean
        ' The name must be set before Open. Open throws, rather than returning False, when the
        ' port cannot be opened.
        strDefaultPortName = strPort
        objSerialPort.PortName = strPort
        objSerialPort.Open()
        Return True
    End Function

    '-------------------------------------------------------------------------------
    'IsOpen property
    '-------------------------------------------------------------------------------
    'Summary:   Getter Method returns whether the port is open.
    'Parameters:    None.
    'Returns:   The IsOpen property value.
    'Throws:    No exceptions.
    'Notes:     Calls the underlying System.IO.Ports
    '           read method.
    '-------------------------------------------------------------------------------
    Public ReadOnly Property IsOpen() As Boolean
        Get
            Return objSerialPort.IsOpen
        End Get
    End Property

    '-------------------------------------------------------------------------------
    'Close method
    '-------------------------------------------------------------------------------
    'Summary:   Closes the port.
    'Parameters:    None.
    'Returns:   Nothing.
    'Throws:    No exceptions.
    '-------------------------------------------------------------------------------
    Public Sub Close()
        strDefaultPortName = String.Empty
        objSerialPort.Close()
    End Sub

    '-------------------------------------------------------------------------------
    'SetBaud method
    '-------------------------------------------------------------------------------
    'Summary:   Sets the baud rate of the serial port.
    'Parameters:    
    '           baudRate -- The baud rate to set for the serial port.
    'Returns:   Nothing.
    '-------------------------------------------------------------------------------
    Public Sub SetBaud(ByVal baudRate As UInt32)
        objSerialPort.BaudRate = baudRate
    End Sub

    '-------------------------------------------------------------------------------
    'SendData method
    '-------------------------------------------------------------------------------
    'Summary:   Sends the specified raw data out of the serial port.
    'Parameters:
    '           data -- An array of type Byte containing the data to send.
    'Returns:   Nothing.
    '-------------------------------------------------------------------------------
    Public Sub SendData(ByVal data As Byte())
        objSerialPort.Write(data, 0, data.Length)
    End Sub

    '-------------------------------------------------------------------------------
    'TransmitPacket method
    '-------------------------------------------------------------------------------
    'Summary:   Assembles a command, and transmits over the serial port.
    'Parameters:
    '           bytCommand -- the command to transmit
    '           bytPayLoad -- an array of bytes containing the payload, or
    '               Nothing if no payload is to be transmitted
    '          
    'Returns:   True if no timeout occured during the transmit, False otherwise
    '       
    '-------------------------------------------------------------------------------
    Public Overloads Function TransmitPacket(ByVal bytCommand As Byte, ByVal bytPayLoad As Byte()) As Boolean

        ' A Nothing payload goes out with a length field of 0.
        If bytPayLoad Is Nothing Then
            Return TransmitPacket(bytCommand, bytPayLoad, 0)
        Else
            Return TransmitPacket(bytCommand, bytPayLoad, bytPayLoad.Length)
        End If

    End Function

    '-------------------------------------------------------------------------------
    'TransmitPacket method
    '-------------------------------------------------------------------------------
    'Summary:   Assembles a command, and transmits over the serial port.
    'Parameters:
    '           bytCommand -- the command to transmit
    '           bytPayLoad -- an array of bytes containing the payload, or
    '               Nothing if no payload is to be transmitted
    '           length -- the length of the buffer, for use when the first parameter
    '               is not Nothing.
    '          
    'Returns:   True if no timeout occured during the transmit, False otherwise
    '       
    '-------------------------------------------------------------------------------
    Public Overloads Function TransmitPacket( _
    ByVal bytCommand As Byte, _
    ByVal bytPayLoad As Byte(), _
    ByVal intLength As Integer) _
    As Boolean

        ' Assemble the command and the payload
        Dim bytTX(6 + intLength - 1) As Byte
        ' Payload writing starts after the two header bytes and the command byte. Each step
        ' advances this index, and it ends as the frame length. bytTX is 6 + intLength bytes
        ' (header 2, command 1, length 2, checksum 1), so a 4-byte payload gives a 10-byte frame.
        ' The deadline below is one millisecond to 10,000 ticks, so a Timeout of 1000 gives
        ' 10,000,000 ticks.
        Dim intIndex As Integer = 3

        ' Start time need to be established prior to calling the SendPacket method
        Dim lngTimeout As Long = Now.Ticks + (CType(Timeout, Long) * 10000)

        ' Payloads above 256 bytes are refused, so the largest frame sent is 262 bytes.
        If intLength > 256 Then
            Throw New ArgumentOutOfRangeException( _
            String.Format(StringResources.fg(1243590962), 256))
        End If

        ' Create header of the packet
        MoveHeaderIntoPacket(bytCommand, bytTX)

        ' Create payload of the packet
        MovePayloadIntoPacket(bytPayLoad, intLength, bytTX, intIndex)

        ' Create checksum field
        MoveChecksumIntoPacket(bytTX, intIndex)

        ' Send the packet
        Return SendPacket(bytTX, intIndex, lngTimeout)

    End Function

    '-------------------------------------------------------------------------------
    'MoveHeaderIntoPacket method
    '-------------------------------------------------------------------------------
    'Summary:   Places the header into the buffer.
    'Parameters:    
    '           bytCommand -- the command that is being issued
    '           bytTX -- the buffer in which to place the buffer
    'Returns:   Nothing.
    'Assumptions:   1.  bytTX is at least 3 bytes long.
    '-------------------------------------------------------------------------------
    Private Shared Sub MoveHeaderIntoPacket(ByVal bytCommand As Byte, _
    ByVal bytTX As Byte())

        ' 80 and 90 are 'P' and 'Z', the same start bytes ReceivePacket looks for.
        bytTX(0) = 80
        bytTX(1) = 90
        bytTX(2) = bytCommand

    End Sub

    '-------------------------------------------------------------------------------
    'MovePayloadIntoPacket method
    '-------------------------------------------------------------------------------
    'Summary:   Places the payload into the buffer.
    'Parameters:    
    '           bytPayload -- The payload bytes.  May be nothing
    '               if there is no payload
    '           bytTX -- the buffer in which to place the buffer
    '           intIndex -- The current index into the transmit buffer
    'Returns:   Nothing.
    'Assumptions:   
    '           1.  bytTX is at least (6 + intLength) bytes long
    '           2.  intIndex is within bounds of the buffer
    '-------------------------------------------------------------------------------
    Private Shared Sub MovePayloadIntoPacket(ByVal bytPayload As Byte(), _
        ByVal intLength As Integer, _
        ByVal bytTX As Byte(), _
        ByRef intIndex As Integer)
        Dim i As Integer
        Dim intLengthRemaining As Integer

        ' With no payload, only a zero length is written and intIndex ends at 5, even when
        ' intLength is above 0. The unused tail of bytTX is cut off before sending.
        If bytPayload Is Nothing Then
            ' For a nothing payload, just zero out the length bytes
            For i = 1 To 2
                bytTX(intIndex) = 0
                intIndex += 1
            Next i
        Else
            ' Move the length bytes
            intLengthRemaining = intLength
            For i = 1 To 2
                ' The low byte comes first: a length of 256 is written as 0, 1 and 300 as 44, 1.
                bytTX(intIndex) = CByte(intLengthRemaining And 255)
                intLengthRemaining >>= 8
                intIndex += 1
            Next i

            ' Move the payload bytes
            If bytPayload IsNot Nothing AndAlso intLength > 0 Then
                Try
                    ' A payload shorter than intLength makes Array.Copy fail. That failure is
                    ' rethrown as ArgumentException with the original as the inner exception.
                    System.Array.Copy(bytPayload, 0, bytTX, intIndex, intLength)
                    intIndex += intLength
                Catch ex As Exception
                    Throw New ArgumentException(StringResources.fg(1243590926), ex)
                End Try
            End If
        End If
    End Sub

    '-------------------------------------------------------------------------------
    'MoveChecksumIntoPacket method
    '-------------------------------------------------------------------------------
    'Summary:   Calculates the checksum, and places it into the buffer.
    'Parameters:    
    '           bytTX -- the buffer in which to place the checksum
    '           intIndex -- The current index into the transmit buffer
    'Returns:   Nothing.
    'Assumptions:   1.  intIndex is within bounds of the buffer
    '-------------------------------------------------------------------------------
    Private Shared Sub MoveChecksumIntoPacket(ByVal bytTX As Byte(), _
        ByRef intIndex As Integer)
        ' The checksum covers bytes 0 to intIndex-1, header and length included. For example,
        ' header 80, 90, command 1 and length 0, 0 give 80 Xor 90 = 10, then 10 Xor 1 = 11.
        bytTX(intIndex) = ComputeChecksum(bytTX, intIndex)
        intIndex += 1
    End Sub

    '-------------------------------------------------------------------------------
    'SendPacket method
    '-------------------------------------------------------------------------------
    'Summary:   Sends the contents of the buffer over the serial port and waits
    '           for the reply byte of the device.
    'Parameters:    
    '           bytTX -- the buffer containing the packet to send
    '           intLength -- the length of the packet
    '           lngTimeout -- the time, in ticks, until which to wait for the reply
    'Returns:   False if failure
    '-------------------------------------------------------------------------------
    Private Overloads Function SendPacket( _
        ByVal bytTX As Byte(), _
        ByVal intLength As Integer, _
        ByVal lngTimeout As Long) As Boolean

        ' Create an array and read buffer for processing the echo
        Dim bytOne As Byte() = New Byte(0) {}

        ' Send out the data
        SendDataNoSyncLock(bytTX, intLength)

        ' Read in data until we get the echo indicating success
        objSerialPort.ReceivedBytesThreshold = 1
        System.Threading.Thread.Sleep(10)
        ' The loop runs until the deadline passes, or without end while Timeout is -1.
        Do
            ' Read blocks for up to ReadTimeout for each byte. A TimeoutException from it is not
            ' caught here and reaches the caller.
            If objSerialPort.Read(bytOne, 0, 1) > 0 Then
                ' 6 and 7 both mean success and 21 means failure. Any other byte is skipped and
                ' reading goes on. Every return path sets ReceivedBytesThreshold back to 1024.
                If bytOne(0) = 6 Then
                    objSerialPort.ReceivedBytesThreshold = 1024
                    Return True
                ElseIf bytOne(0) = 7 Then
                    objSerialPort.ReceivedBytesThreshold = 1024
                    Return True
                ElseIf bytOne(0) = 21 Then
                    objSerialPort.ReceivedBytesThreshold = 1024
                    Return False
                End If
            End If
        Loop While lngTimeout >= Now.Ticks OrElse Timeout = -1

        ' Reached only after the deadline passes with no 6, 7 or 21 received.
        objSerialPort.ReceivedBytesThreshold = 1024
        Return False
    End Function

    '-------------------------------------------------------------------------------
    'ClearBuffer method
    '-------------------------------------------------------------------------------
    'Summary:   Read the remaining bytes out of the buffer.
    '-------------------------------------------------------------------------------
    Private Sub ClearBuffer()
        ' Empties the input so that a byte left from an earlier exchange is not taken as the reply
        ' to the packet about to be sent.
        Dim btRemainingBuffer As Byte() = New Byte(objSerialPort.ReadBufferSize - 1) {}
        Do While objSerialPort.BytesToRead > 0
            objSerialPort.Read(btRemainingBuffer, 0, objSerialPort.ReadBufferSize)
        Loop
    End Sub

    '-------------------------------------------------------------------------------
    'SendDataNoSyncLock method
    '-------------------------------------------------------------------------------
    'Summary:   Sends the specified raw data out of the serial port.
    'Parameters:
    '           bytTX -- Buffer to write
    '           intLength -- number of bytes to write
    'Returns:   Nothing.
    'Notes:     Calls the underlying System.IO.Ports
    '           write method.  
    '-------------------------------------------------------------------------------
    Private Overloads Sub SendDataNoSyncLock(ByRef bytTX As Byte(), ByVal intLength As Integer)
        ' Trims bytTX to the bytes actually filled. The buffer is longer than that when a Nothing
        ' payload was given with a nonzero length. bytTX is passed ByRef, so the caller's array is
        ' resized too.
        ReDim Preserve bytTX(intLength - 1)
        ' This must run before the write, because clearing after it could discard the device's
        ' reply.
        ClearBuffer()  'Clear the buffer as a last input check.
        objSerialPort.Write(bytTX, 0, intLength)
    End Sub


    '-------------------------------------------------------------------------------
    'ComputeChecksum method
    '-------------------------------------------------------------------------------
    'Summary:   Computes the checksum of a packet.
    'Parameters:
    '           bytPacket -- the serialized packet
    '           intLength -- length of the packet
    'Returns:   The computed checksum
    '-------------------------------------------------------------------------------
    Private Overloads Shared Function ComputeChecksum(ByVal bytPacket As Byte(), ByVal intLength As Integer) As Byte
        ' XOR of bytes 0 to intLength-1. With intLength 0 the result is 0.
        Dim bytOR As Byte = 0
        Dim intI As Integer

        ' XOR all of the bytes together
        For intI = 0 To intLength - 1
            bytOR = bytOR Xor bytPacket(intI)
        Next intI

        ' Return the result
        Return bytOR
    End Function

    '-------------------------------------------------------------------------------
    'ReceivePacket method
    '-------------------------------------------------------------------------------
    'Summary:   Receives a packet
    'Parameters:    
    '           bytPayLoad -- the payload that is expected
    '           Returns the length of the packet and sets the bytPayload
    'Returns:   The length of the payload.
    '-------------------------------------------------------------------------------
    Public Overloads Function ReceivePacket(ByRef bytPayLoad As Byte()) As Integer
        ' Passes the Timeout property, so while WriteTimeout is still -1 this waits with no limit.
        Return ReceivePacket(bytPayLoad, Timeout)

    End Function

    '-------------------------------------------------------------------------------
    'ReceivePacket method
    '-------------------------------------------------------------------------------
    'Summary:   Receives a packet
    'Parameters:    
    '           bytPayLoad -- receives the payload of the packet
    '           lngTimeout -- the timeout in milliseconds, or -1 to wait indefinitely
    'Returns:   The length of the payload.
    'Throws:        System.TimeoutException if a timeout occurs.
    'Notes:     
    '           The protocol has no terminator character.  Therefore, must stick
    '           in a parsing pattern.  Reading from the buffer is as follows:
    '           1 byte 'P', 1 byte 'Z', 1 byte command, 2 bytes payload length
    '           (low byte first), the payload, 1 byte checksum
    '-------------------------------------------------------------------------------
    Public Overloads Function ReceivePacket(ByRef bytPayLoad As Byte(), ByVal lngTimeout As Long) As Integer

        ' Loop variables
        Dim intBytesRead As Integer = 0

        ' Current length of packet being received
        Dim bytPacket As Byte() = Nothing
        Dim intLengthOfPacket As Integer
        Dim eState As enumReceiveState = enumReceiveState.Reset
        Dim intPayLoadLength As Integer
        Dim intIndex As Integer

        ' Calculate the timeout
        Dim lngStartTime As Long = Now.Ticks
        ' Milliseconds become ticks here, so 500 ms is 5,000,000 ticks. With -1 the deadline is
        ' already past, and only the -1 test keeps the loop going.
        Dim lngTimeoutTime As Long = lngStartTime + (lngTimeout * 10000)

        ' Buffer receive buffer for reading of bytes
        Dim bytReceiveBuffer As Byte() = New Byte(objSerialPort.ReadBufferSize - 1) {}


        ' Loop until are finished decoding the packet or until timeout has expired
        Do
            ' Reads whatever is waiting, up to ReadBufferSize bytes. Errors are rethrown after a
            ' message box.
            intBytesRead = ReadBytesNoSyncLock(bytReceiveBuffer)

            ' Next, process the most recent bytes
            If intBytesRead > 0 Then
                ' The steps run in frame order and each acts only in its own state, so one batch
                ' can carry the parse from P through the checksum. They run only when bytes
                ' arrive, so a reordered step could leave a fully buffered packet waiting for
                ' bytes that never come.
                AddBytesToPacket(intBytesRead, eState, bytReceiveBuffer, bytPacket, intLengthOfPacket, intIndex)
                UpdateState_ZeroOrMore_PeekForP(eState, bytPacket, intLengthOfPacket, intIndex)
                UpdateState_One_SearchForCommand(eState, intLengthOfPacket, intIndex)
                UpdateState_Many_SearchForLength(eState, bytPacket, intLengthOfPacket, intIndex, intPayLoadLength)
                UpdateState_One_CorrectLengthOfCommand(eState, bytPacket, intLengthOfPacket, intIndex)
            End If

        Loop While (lngTimeoutTime >= Now.Ticks Or lngTimeout = -1 Or intBytesRead <> 0) AndAlso _
            eState <> enumReceiveState.Done

        ' If we get to this point and have not built an entire packet, then timeout
        If eState <> enumReceiveState.Done Then
            ' The loop runs past the deadline while reads keep returning bytes. It ends only on a
            ' read of 0 after the deadline, on Done, or on a read error, which is rethrown.
            Throw New TimeoutException(StringResources.fg(1243592202))
        Else
            ' The payload starts at offset 5, after P, Z, the command and the two length bytes. A
            ' zero length gives an empty array and returns 0.
            ReDim bytPayLoad(intPayLoadLength - 1)
            Array.Copy(bytPacket, 5, bytPayLoad, 0, intPayLoadLength)
            Return intPayLoadLength
        End If
    End Function

    '-------------------------------------------------------------------------------
    'AddBytesToPacket method
    '-------------------------------------------------------------------------------
    'Summary:   Adds the received bytes to the intermediate/very long buffer
    'Parameters:    
    '       intBytesRead -- The number of bytes read
    '       eState -- The current state - may restart packet if state is idle
    '       bytBytes -- Buffer containing the recently read bytes
    '       bytPacket -- Very large buffer for maximum packet length
    '       intLengthOfPacket -- length of bytPacket that has been used, used as a return value
    '       intIndex -- The current parse position, reset when a new packet is started
    'Notes:     Throws:        ApplicationException, which should not occur.
    '           This should not ever be an issue, if the length of the buffer
    '           has been used, it should not be longer than the packet buffer.
    '-------------------------------------------------------------------------------
    Private Shared Sub AddBytesToPacket(ByVal intBytesRead As Integer, _
    ByRef eState As enumReceiveState, _
    ByVal bytBytes As Byte(), _
    ByRef bytPacket As Byte(), _
    ByRef intLengthOfPacket As Integer, _
    ByRef intIndex As Integer)


        ' If this is the case, then the current index should be at 0
        If eState = enumReceiveState.Reset Then
            ' 263 bytes holds the largest 262-byte frame with one to spare. Bytes kept from the
            ' previous attempt are dropped whenever the state is Reset.
            bytPacket = New Byte(263 - 1) {}
            intLengthOfPacket = 0
            intIndex = 0
            eState = enumReceiveState.IdleP
        End If
        Try
            ' Each call appends after intLengthOfPacket. If the total would pass 263 bytes,
            ' Array.Copy throws ArgumentException, which is rethrown as ApplicationException.
            Array.Copy(bytBytes, 0, bytPacket, intLengthOfPacket, intBytesRead)
            intLengthOfPacket += intBytesRead
        Catch e As ArgumentException
            Throw New ApplicationException(StringResources.fg(1243592438), e)
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    'UpdateState_ZeroOrMore_PeekForP method
    '-------------------------------------------------------------------------------
    'Summary:   Updates the state if need to look for the P character (begin packet char)
    '-------------------------------------------------------------------------------
    Private Shared Sub UpdateState_ZeroOrMore_PeekForP(ByRef eState As enumReceiveState, _
        ByVal bytBuffer As Byte(), _
        ByRef intBufferLength As Integer, _
        ByRef intIndex As Integer)

        Do While eState = enumReceiveState.IdleP AndAlso intBufferLength > intIndex
            ' A byte other than 80 before the frame start is dropped from the buffer, so the frame
            ' still starts at index 0 and the rest of the batch is parsed.
            If bytBuffer(intIndex) = 80 Then
                intIndex = intIndex + 1
                eState = enumReceiveState.IdleZ
            Else
                intBufferLength -= 1
                Array.Copy(bytBuffer, intIndex + 1, bytBuffer, intIndex, intBufferLength - intIndex)
            End If
        Loop

        If eState = enumReceiveState.IdleZ AndAlso intBufferLength > intIndex Then
            ' A P that is not followed by Z throws, rather than searching for the next P.
            If bytBuffer(intIndex) = 90 Then
                ' If z was found, look for command.
                intIndex = intIndex + 1
                eState = enumReceiveState.Command
            Else
                Throw New ApplicationException(StringResources.fg(1243592411))
            End If
        End If
    End Sub

    '-------------------------------------------------------------------------------
    'UpdateState_One_SearchForCommand method
    '-------------------------------------------------------------------------------
    'Summary:   Updates the state if need to look for the command character
    '-------------------------------------------------------------------------------
    Private Shared Sub UpdateState_One_SearchForCommand(ByRef eState As enumReceiveState, _
            ByVal intBufferLength As Integer, _
            ByRef intIndex As Integer)

        ' The command byte is skipped without being checked or returned.
        If eState = enumReceiveState.Command AndAlso intBufferLength > intIndex Then
            intIndex = intIndex + 1
            eState = enumReceiveState.Length
        End If
        'No need to check else, no chance for infinite loop 
    End Sub
    '-------------------------------------------------------------------------------
    'UpdateState_Many_SearchForLength method
    '-------------------------------------------------------------------------------
    'Summary:   Updates the state if need to look for the length characters
    '-------------------------------------------------------------------------------
    Private Shared Sub UpdateState_Many_SearchForLength(ByRef eState As enumReceiveState, _
        ByVal bytBuffer As Byte(), _
            ByVal intBufferLength As Integer, _
            ByRef intIndex As Integer, _
        ByRef intPayLoadLength As Integer)

        ' Decoding waits for both length bytes plus at least one more byte.
        If eState = enumReceiveState.Length AndAlso _
        intBufferLength > intIndex + 2 Then
            intPayLoadLength = 0
            For i As Integer = 1 To 2
                ' The low byte comes first, so bytes 44, 1 decode as 300. A value above 257 cannot
                ' fit in the 263-byte packet buffer, and AddBytesToPacket throws before the packet
                ' completes.
                intPayLoadLength = intPayLoadLength Or CInt(bytBuffer(intIndex)) << ((i - 1) * 8)
                intIndex += 1
            Next i
            eState = enumReceiveState.Payload
        End If
        ' Waits until the checksum byte is also present. With intIndex 5 and a 4-byte payload it
        ' needs more than 9 bytes, and the checksum then sits at index 9.
        If eState = enumReceiveState.Payload AndAlso _
        intBufferLength > intIndex + intPayLoadLength Then
            intIndex += intPayLoadLength
            eState = enumReceiveState.Checksum
        End If
    End Sub

    '-------------------------------------------------------------------------------
    'UpdateState_One_CorrectLengthOfCommand method
    '-------------------------------------------------------------------------------
    'Summary:   Updates the state if need to verify the checksum character
    '-------------------------------------------------------------------------------
    Private Shared Sub UpdateState_One_CorrectLengthOfCommand(ByRef eState As enumReceiveState, _
        ByVal bytBuffer As Byte(), _
            ByVal intBufferLength As Integer, _
            ByRef intIndex As Integer)

        If eState = enumReceiveState.Checksum AndAlso _
        intBufferLength > intIndex Then
            ' Compares against the XOR of every byte before it. A mismatch throws instead of
            ' resynchronising.
            If bytBuffer(intIndex) = ComputeChecksum(bytBuffer, intIndex) Then
                intIndex += 1
                eState = enumReceiveState.Done
            Else
                Throw New ApplicationException(StringResources.fg(1243592377))
            End If
        End If
    End Sub

    '-------------------------------------------------------------------------------
    'ReadBytesNoSyncLock method
    '-------------------------------------------------------------------------------
    'Summary:   Reads the available bytes from the serial port.
    'Parameters:    
    '           bytBuffer -- An array of type Byte for holding the data.
    'Returns:   The number of bytes read.
    'Notes:     Calls the underlying System.IO.Ports
    '           read method.  Errors are shown to the user and then rethrown.
    '-------------------------------------------------------------------------------
    Private Function ReadBytesNoSyncLock(ByRef bytBuffer As Byte()) As Integer
        Try
            ' Asks for up to ReadBufferSize bytes, so bytBuffer must be at least that long.
            Return objSerialPort.Read(bytBuffer, 0, objSerialPort.ReadBufferSize)
        Catch e As System.ArgumentNullException
            MessageBox.Show(StringResources.fg(1243591138))
            Throw
        Catch e As System.InvalidOperationException
            MessageBox.Show(String.Format(StringResources.fg(1243591107), objSerialPort.PortName))
            Throw
        Catch e As System.ArgumentOutOfRangeException
            MessageBox.Show(StringResources.fg(1243591073))
            Throw
        Catch e As System.ArgumentException
            MessageBox.Show(String.Format(StringResources.fg(1243592315), _
            bytBuffer.Length, _
            objSerialPort.ReadBufferSize))
            Throw
        Catch e As System.TimeoutException
            ' A read timeout shows a message box and then reaches the caller, so a receive that
            ' waits with no limit still ends when nothing arrives.
            MessageBox.Show(String.Format(StringResources.fg(1243592251), _
            objSerialPort.ReadTimeout))
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The states follow frame order. Reset starts a new buffer on the next batch, and Done ends
    ''' ReceivePacket.
    ''' </summary>
    Public Enum enumReceiveState
        Reset
        IdleP
        IdleZ
        Command
        Length
        Payload
        Checksum
        Done
    End Enum
End Class

Imports pzExtensions

''' <summary>
''' Binary layout: revision, 2-byte total length, part numbers, voltages, tune interfaces,
''' tunebands, optional tunewords, then a 16-byte MD5 hash of everything before it.
''' </summary>
<System.Xml.Serialization.XmlType("FilterDescriptor")> _
Public Class clsFilterDescriptor
    Implements IDescriptorBytes

    Public Shared ReadOnly SUPPORTED_FILTER_DESCRIPTOR_REVISION As UInt16 = &H0

    Public Property FilterDescriptorRevision As New clsSetting(Of UInt16) With {.Value = SUPPORTED_FILTER_DESCRIPTOR_REVISION}

    Public Property CustomerOrderingPartNumber As New clsSetting(Of String)

    Public Property InternalPartNumber As New clsSetting(Of String)

    Public Property SerialNumber As New clsSetting(Of String)

    Public Property VoltageVcc As New clsSetting(Of Byte)

    Public Property VoltageHighBiasMin As New clsSetting(Of Byte)

    Public Property VoltageHighBiasMax As New clsSetting(Of Byte)

    Public Property VoltageIO_Min As New clsSetting(Of UInt16)

    Public Property VoltageIO_Max As New clsSetting(Of UInt16)

    Public Property TuneInterfaces As New clsTuneInterfaces

    Public Property Tunebands As New clsTunebands

    Public Property Tunewords As New clsTunewords

    Public ReadOnly Property HasValidTunewords As Boolean
        Get
            If Tunewords.Count = 0 Then
                'Definitely not..
                Return False
            End If
            ' A single tuneword at frequency 0 counts as having no valid tunewords.
            If Tunewords.Count = 1 And Tunewords(0).Frequency = 0UL Then
                Return False
            End If
            Return True
        End Get
    End Property

    Public Shared Function CreateTemplate() As clsFilterDescriptor

        CreateTemplate = New clsFilterDescriptor

        'Add predefined pin purposes
        With CreateTemplate
            .TuneInterfaces.Parallel.PinPurposes.Add(New clsPinPurpose(Of clsInterfaceSettingsParallel.enumSettingID)(clsInterfaceSettingsParallel.enumSettingID.CSB))
            .TuneInterfaces.SPI.PinPurposes.Add(New clsPinPurpose(Of clsInterfaceSettingsSPI.enumSettingID)(clsInterfaceSettingsSPI.enumSettingID.CSB))
            .TuneInterfaces.TWS.PinPurposes.Add(New clsPinPurpose(Of clsInterfaceSettingsTWS.enumSettingID)(clsInterfaceSettingsTWS.enumSettingID.SClk))

            'Add default tuneband
            .Tunebands.Add(New clsTuneband)

            'Add default tuneword
            .Tunewords.Add(New clsTuneWord)
        End With

    End Function

    Private Function CreateMD5Hash(bytBytes As Byte(), intExcludedTailLength As Integer) As Byte()

        'Create the MD5 hash
        Using objMD5 As New System.Security.Cryptography.MD5CryptoServiceProvider
            ' Hashes all but the last intExcludedTailLength bytes. EncodeBytes passes 0 before the hash is
            ' appended, and DecodeBytes passes 16 to leave out the stored hash.
            CreateMD5Hash = objMD5.ComputeHash(bytBytes, 0, bytBytes.Length - intExcludedTailLength)
        End Using

    End Function

    Public Function EncodeBytes() As Byte() Implements IDescriptorBytes.EncodeBytes

        Dim bytDescriptor As New List(Of Byte)

        'Encode descriptor revision
        bytDescriptor.AddRange(FilterDescriptorRevision.EncodeBytes)

        'Insert the length word - initially, this is at the current position in the byte stream
        Dim intLengthWordPosition As Integer = bytDescriptor.Count

        'Add filter data
        bytDescriptor.AddRange(CustomerOrderingPartNumber.EncodeBytes)
        bytDescriptor.AddRange(InternalPartNumber.EncodeBytes)
        bytDescriptor.AddRange(SerialNumber.EncodeBytes)

        bytDescriptor.AddRange(VoltageVcc.EncodeBytes)
        bytDescriptor.AddRange(VoltageHighBiasMin.EncodeBytes)
        bytDescriptor.AddRange(VoltageHighBiasMax.EncodeBytes)
        bytDescriptor.AddRange(VoltageIO_Min.EncodeBytes)
        bytDescriptor.AddRange(VoltageIO_Max.EncodeBytes)

        bytDescriptor.AddRange(TuneInterfaces.EncodeBytes)
        bytDescriptor.AddRange(Tunebands.EncodeBytes)

        ' Empty tunewords write nothing. DecodeBytes tells they are absent because only the 16
        ' hash bytes remain after the tunebands.
        If Tunewords.Count > 0 Then
            bytDescriptor.AddRange(Tunewords.EncodeBytes)
        End If

        'Calculate descriptor length (add 2 for this length word, add 16 for MD5 hash)
        Dim uintDescriptorLength As UInt16 = bytDescriptor.Count + 2 + 16

        ' Goes right after the revision, at the position taken before any fields were added, so
        ' the hash below also covers the length.
        bytDescriptor.InsertRange(intLengthWordPosition, BitConverter.GetBytes(uintDescriptorLength))

        'Finally, calculate a checksum
        bytDescriptor.AddRange(CreateMD5Hash(bytDescriptor.ToArray, 0))

        'Done
        Return bytDescriptor.ToArray()

    End Function

    ''' <summary>
    ''' The array must hold exactly one descriptor starting at index 0. The hash is always taken
    ''' from index 0 and the array end, and the length is compared with the whole array. On any
    ''' exception, the fields decoded so far stay overwritten.
    ''' </summary>
    Public Sub DecodeBytes(bytsBytes() As Byte, ByRef intOffset As Integer) Implements IDescriptorBytes.DecodeBytes

        'Calculate checksum for the bytes specified in bytBytes - i.e. all bytes from descriptor start to where the hash appears at the end of the packet
        Dim bytChecksum As Byte() = CreateMD5Hash(bytsBytes, 16)

        'Extract checksum from byte array
        Dim bytContentChecksum(15) As Byte
        ' Arrays shorter than 16 bytes already throw when the hash is computed.
        Array.Copy(bytsBytes, bytsBytes.Length - 16, bytContentChecksum, 0, 16)

        'Compare hash
        If Not ByteArrays.AreEqual(bytChecksum, bytContentChecksum) Then
            Throw New FilterDescriptorException(My.Resources.ExceptionFilterDescriptorChecksumInvalid)
        End If

        'Extract revision
        FilterDescriptorRevision.DecodeBytes(bytsBytes, intOffset)
        If FilterDescriptorRevision.Value <> SUPPORTED_FILTER_DESCRIPTOR_REVISION Then
            Throw New FilterDescriptorException(String.Format(My.Resources.ExceptionFilterDescriptorRevisionNotSupported, FilterDescriptorRevision.Value, SUPPORTED_FILTER_DESCRIPTOR_REVISION))
        End If

        'Extract descriptor length
        Dim uintDescriptorLength As UInt16 = BitConverter.ToUInt16(bytsBytes, intOffset)
        intOffset += 2
        If uintDescriptorLength <> bytsBytes.Length Then
            Throw New FilterDescriptorException(My.Resources.ExceptionFilterDescriptorUnexpectedSize)
        End If

        'Extract filter data
        CustomerOrderingPartNumber.DecodeBytes(bytsBytes, intOffset)
        InternalPartNumber.DecodeBytes(bytsBytes, intOffset)
        SerialNumber.DecodeBytes(bytsBytes, intOffset)

        VoltageVcc.DecodeBytes(bytsBytes, intOffset)
        VoltageHighBiasMin.DecodeBytes(bytsBytes, intOffset)
        VoltageHighBiasMax.DecodeBytes(bytsBytes, intOffset)
        VoltageIO_Min.DecodeBytes(bytsBytes, intOffset)
        VoltageIO_Max.DecodeBytes(bytsBytes, intOffset)

        TuneInterfaces.DecodeBytes(bytsBytes, intOffset)
        Tunebands.DecodeBytes(bytsBytes, intOffset)

        'If there are more than 16 bytes remaining for the descriptor, there are tunewords
        If bytsBytes.Length - intOffset > &H10 Then
            Tunewords.DecodeBytes(bytsBytes, intOffset)
        Else
            Tunewords.Clear()
        End If

        'Check remaining bytes
        If bytsBytes.Length - intOffset <> &H10 Then
            Throw New FilterDescriptorException(My.Resources.ExceptionFilterDescriptorUnexpectedSize)
        End If

        'Finally, perform a sanity check. Start by getting the re-encoded bytes.
        Dim bytCheckBytes As Byte() = EncodeBytes()
        If Not ByteArrays.AreEqual(bytCheckBytes, bytsBytes) Then
            Throw New FilterDescriptorException(My.Resources.ExceptionFilterDescriptorInternal)
        End If

    End Sub

End Class

''' <summary>
''' Checks that clsFilterDescriptor keeps its values through byte encoding, decoding and XML
''' serialization. Filled puts TWS and Parallel interfaces in use on a template and sets one
''' tuneband and tuneword; Decode turns bytes into a fresh descriptor. AssertSameValues checks the
''' values by name and then compares re-encoded bytes, so fields it does not name are covered too.
''' Further tests fix single interface byte layouts, template pin purposes, count bytes of 255,
''' decoding into a filled target and the exception messages for damaged bytes.
''' </summary>
Public Class FilterDescriptorTests

    Private Shared Function Filled() As clsFilterDescriptor
        Dim objDescriptor As clsFilterDescriptor = clsFilterDescriptor.CreateTemplate()
        With objDescriptor
            .SerialNumber.Value = "SN-0001" : .InternalPartNumber.Value = "IPN" : .VoltageVcc.Value = 50 : .VoltageIO_Max.Value = 3300
            With .TuneInterfaces.TWS
                .UseInterface = True
                .Bits.Value = 12 : .Bits.UseSetting = True
                .PinPurposes.Add(New clsPinPurpose(Of clsInterfaceSettingsTWS.enumSettingID)(clsInterfaceSettingsTWS.enumSettingID.PinPurpose) With {.UseSetting = True, .PortPinID = 3, .PurposeID = 5})
            End With
            With .TuneInterfaces.Parallel
                .UseInterface = True
                .TuneWordMask.Value = &HFFFFUI : .TuneWordMask.UseSetting = True
                .IMF_Features.Value = 7 : .IMF_Features.UseSetting = True
            End With
            .Tunebands(0).FrequencyLow = 100000 : .Tunebands(0).FrequencyHigh = 200000 : .Tunebands(0).TunewordCount = 1
            .Tunewords(0).Word = 42 : .Tunewords(0).Frequency = 150000
        End With
        Return objDescriptor
    End Function

    ''' <summary>
    ''' The function name doubles as the result variable, so the decoded descriptor is returned
    ''' without a Return statement.
    ''' </summary>
    Private Shared Function Decode(bytsBytes As Byte()) As clsFilterDescriptor
        Decode = New clsFilterDescriptor
        Decode.DecodeBytes(bytsBytes, 0)
    End Function

    Private Shared Sub AssertSameValues(objExpected As clsFilterDescriptor, objActual As clsFilterDescriptor)
        Assert.Equal("SN-0001", objActual.SerialNumber.Value)
        Assert.Equal("IPN", objActual.InternalPartNumber.Value)
        Assert.Equal(CByte(50), objActual.VoltageVcc.Value)
        Assert.Equal(3300US, objActual.VoltageIO_Max.Value)
        ' Filled puts exactly two interfaces, TWS and Parallel, in use.
        Assert.Equal(CByte(2), objActual.TuneInterfaces.UseInterfaceCount)
        Assert.False(objActual.TuneInterfaces.SPI.UseInterface)
        Assert.Equal(CByte(12), objActual.TuneInterfaces.TWS.Bits.Value)
        Dim objPin = objActual.TuneInterfaces.TWS.PinPurposes.Single(Function(p) p.UseSetting)
        Assert.Equal(Tuple.Create(clsInterfaceSettingsTWS.enumSettingID.PinPurpose, CByte(3), CByte(5)), Tuple.Create(objPin.ID, objPin.PortPinID, objPin.PurposeID))
        Assert.Equal(&HFFFFUI, objActual.TuneInterfaces.Parallel.TuneWordMask.Value)
        Assert.Equal(CByte(7), objActual.TuneInterfaces.Parallel.IMF_Features.Value)
        Assert.Equal(Tuple.Create(100000UI, 200000UI, 1US), Tuple.Create(objActual.Tunebands(0).FrequencyLow, objActual.Tunebands(0).FrequencyHigh, objActual.Tunebands(0).TunewordCount))
        Assert.Equal(Tuple.Create(42US, 150000UI), Tuple.Create(objActual.Tunewords.Single().Word, objActual.Tunewords.Single().Frequency))
        ' Comparing re-encoded bytes also catches any value the asserts above do not name.
        Assert.Equal(objExpected.EncodeBytes(), objActual.EncodeBytes())
    End Sub

    <Fact>
    Public Sub EncodeDecode_RoundTripsAllValues()
        Dim objDescriptor As clsFilterDescriptor = Filled()
        Dim bytsBytes As Byte() = objDescriptor.EncodeBytes()

        ' The length word and the MD5 hash of everything before it.
        Assert.Equal(bytsBytes.Length, BitConverter.ToUInt16(bytsBytes, 2))
        ' The last 16 bytes are the MD5 hash of all bytes before them.
        Using objMD5 As New System.Security.Cryptography.MD5CryptoServiceProvider
            Assert.Equal(objMD5.ComputeHash(bytsBytes, 0, bytsBytes.Length - 16), bytsBytes.Skip(bytsBytes.Length - 16).ToArray())
        End Using
        AssertSameValues(objDescriptor, Decode(bytsBytes))
    End Sub

    <Fact>
    Public Sub TuneInterfaceBytes_IdCountSettingsThenPinPurposes()
        ' Interface ID 2, 2 settings in use, Bits (1) = 12, PinPurpose (16) = &H0305 little-endian.
        Dim objDescriptor As clsFilterDescriptor = Filled()
        Assert.Equal(New Byte() {2, 2, 1, 12, 16, 5, 3}, objDescriptor.TuneInterfaces.TWS.EncodeBytes())
        ' Parallel: interface ID 1, 2 settings, setting 3 followed by the mask FFFFh as four bytes
        ' FF FF 00 00, then setting 22 with IMF_Features 7. An interface in use with no settings,
        ' like SPI below, still writes its ID and a count of 0.
        Assert.Equal(New Byte() {1, 2, 3, 255, 255, 0, 0, 22, 7}, objDescriptor.TuneInterfaces.Parallel.EncodeBytes())
        objDescriptor.TuneInterfaces.SPI.UseInterface = True
        Assert.Equal(New Byte() {3, 0}, objDescriptor.TuneInterfaces.SPI.EncodeBytes())
    End Sub

    <Fact>
    Public Sub XmlSaveAndLoad_RoundTrips()
        Dim objDescriptor As clsFilterDescriptor = Filled()
        Dim objSerializer As New XmlSerializer(GetType(clsFilterDescriptor))
        Using objStream As New MemoryStream
            objSerializer.Serialize(objStream, objDescriptor)
            objStream.Position = 0
            Dim strXml As String = New StreamReader(objStream).ReadToEnd()
            Assert.Contains("<FilterDescriptor ", strXml)
            ' An unused template pin purpose is still written to XML, with its ID, UseSetting
            ' false and value 0.
            Assert.Contains("<PinPurpose Type=""UInt16"" ID=""16"" UseSetting=""false"">0</PinPurpose>", strXml)
            objStream.Position = 0
            Dim objLoaded As clsFilterDescriptor = DirectCast(objSerializer.Deserialize(objStream), clsFilterDescriptor)
            AssertSameValues(objDescriptor, objLoaded)
            ' The template's unused CSB pin purpose keeps the pin purpose ID through XML.
            Assert.Equal(clsInterfaceSettingsSPI.enumSettingID.PinPurpose, objLoaded.TuneInterfaces.SPI.PinPurposes.Single().ID)
        End Using
    End Sub

    <Fact>
    Public Sub TemplatePinPurposesInUse_RoundTripThroughBytesAndXml()
        Dim objSource As clsFilterDescriptor = clsFilterDescriptor.CreateTemplate()
        With objSource.TuneInterfaces
            ' The template holds exactly one pin purpose per interface; here each is switched on
            ' with its own port pin and purpose.
            .Parallel.UseInterface = True : .Parallel.PinPurposes(0).UseSetting = True : .Parallel.PinPurposes(0).PortPinID = 4 : .Parallel.PinPurposes(0).PurposeID = 3
            .SPI.UseInterface = True : .SPI.PinPurposes(0).UseSetting = True : .SPI.PinPurposes(0).PortPinID = 7 : .SPI.PinPurposes(0).PurposeID = 2
            .TWS.UseInterface = True : .TWS.PinPurposes(0).UseSetting = True : .TWS.PinPurposes(0).PortPinID = 2 : .TWS.PinPurposes(0).PurposeID = 1
        End With
        Dim fnPins = Function(objDescriptor As clsFilterDescriptor) New UShort() {objDescriptor.TuneInterfaces.Parallel.PinPurposes.Single().Value, objDescriptor.TuneInterfaces.SPI.PinPurposes.Single().Value, objDescriptor.TuneInterfaces.TWS.PinPurposes.Single().Value}

        ' Value packs PortPinID in the high byte and PurposeID in the low byte: port pin 4 with
        ' purpose 3 gives 0403h.
        Assert.Equal(New UShort() {&H403US, &H702US, &H201US}, fnPins(Decode(objSource.EncodeBytes())))
        Dim objSerializer As New XmlSerializer(GetType(clsFilterDescriptor))
        Using objStream As New MemoryStream
            objSerializer.Serialize(objStream, objSource)
            objStream.Position = 0
            ' The XML round trip is compared with the source, so the XML path must give the same
            ' packed values the byte path gave.
            Assert.Equal(fnPins(objSource), fnPins(DirectCast(objSerializer.Deserialize(objStream), clsFilterDescriptor)))
        End Using
    End Sub

    <Fact>
    Public Sub Decode_CountByte255_DecodesAllTunebandsAndTunewords()
        Dim objSource As clsFilterDescriptor = clsFilterDescriptor.CreateTemplate()
        ' The template already holds one tuneband and one tuneword; 254 more make 255 of each, the
        ' most one count byte holds, and entry 254 is the last one added.
        For intIndex As Integer = 1 To 254
            objSource.Tunebands.Add(New clsTuneband With {.FrequencyLow = CUInt(intIndex)})
            objSource.Tunewords.Add(New clsTuneWord With {.Word = CUShort(intIndex)})
        Next
        Dim objDecoded As clsFilterDescriptor = Decode(objSource.EncodeBytes())
        Assert.Equal(Tuple.Create(255, 255, 254UI, 254US), Tuple.Create(objDecoded.Tunebands.Count, objDecoded.Tunewords.Count, objDecoded.Tunebands(254).FrequencyLow, objDecoded.Tunewords(254).Word))
    End Sub

    <Fact>
    Public Sub Decode_NoTunewords_EmptiesTheTargetsTunewords()
        Dim objSource As clsFilterDescriptor = clsFilterDescriptor.CreateTemplate()
        objSource.Tunewords.Clear()
        Dim objTarget As clsFilterDescriptor = clsFilterDescriptor.CreateTemplate()
        ' The target template starts with a tuneword; decoding a zero count must clear the list,
        ' not leave the old entry.
        objTarget.DecodeBytes(objSource.EncodeBytes(), 0)
        Assert.Empty(objTarget.Tunewords)
    End Sub

    <Theory>
    <InlineData(8, &H1, False, "The filter descriptor checksum is invalid.")>
    <InlineData(0, &H1, True, "Filter descriptor revision 1 is not supported (supported revision: 0).")>
    <InlineData(2, &H1, True, "The filter descriptor does not have the expected size.")>
    Public Sub Decode_BadBytes_ThrowsFilterDescriptorException(intIndex As Integer, bytXor As Byte, blnRehash As Boolean, strMessage As String)
        ' Byte 8 changed without a new hash trips the checksum; byte 0 turned from 0 to 1 with a
        ' new hash trips the revision check; byte 2, in the length word, trips the size check.
        Dim bytsBytes As Byte() = Filled().EncodeBytes()
        bytsBytes(intIndex) = bytsBytes(intIndex) Xor bytXor
        ' Recomputing the MD5 over the changed bytes lets decoding get past the checksum to the
        ' check each case aims at.
        If blnRehash Then
            Using objMD5 As New System.Security.Cryptography.MD5CryptoServiceProvider
                objMD5.ComputeHash(bytsBytes, 0, bytsBytes.Length - 16).CopyTo(bytsBytes, bytsBytes.Length - 16)
            End Using
        End If
        Assert.Equal(strMessage, Assert.Throws(Of FilterDescriptorException)(Sub() Decode(bytsBytes)).Message)
    End Sub

    <Fact>
    Public Sub UnusedSettingAndInterface_WriteNothingAndDecodeAsUnused()
        Dim objSource As clsFilterDescriptor = clsFilterDescriptor.CreateTemplate()
        ' With no interface in use, the section is only its count byte, 0.
        Assert.Equal(New Byte() {0}, objSource.TuneInterfaces.EncodeBytes())
        objSource.TuneInterfaces.TWS.UseInterface = True
        objSource.TuneInterfaces.TWS.LoadPin.Value = 9 : objSource.TuneInterfaces.TWS.LoadPin.UseSetting = True
        ' One interface, TWS (ID 2), with one setting in use: LoadPin, written as its ID 12 and
        ' value 9. Bits and the template pin purpose, both unused, write nothing.
        Assert.Equal(New Byte() {1, 2, 1, 12, 9}, objSource.TuneInterfaces.EncodeBytes())

        ' A target whose flags were set decodes them as unused.
        Dim objTarget As clsFilterDescriptor = Filled()
        objTarget.DecodeBytes(objSource.EncodeBytes(), 0)
        Assert.False(objTarget.TuneInterfaces.Parallel.UseInterface)
        Assert.False(objTarget.TuneInterfaces.TWS.Bits.UseSetting)
        Assert.True(objTarget.TuneInterfaces.TWS.LoadPin.UseSetting)
        Assert.Equal(CByte(9), objTarget.TuneInterfaces.TWS.LoadPin.Value)
        ' The template's unused pin purpose is gone too: decoding leaves only the entries it read.
        Assert.Empty(objTarget.TuneInterfaces.TWS.PinPurposes)
    End Sub

    <Fact>
    Public Sub PinPurposes_ListEndsAtFirstEntryNotInUse()
        Dim objSource As clsFilterDescriptor = clsFilterDescriptor.CreateTemplate()
        With objSource.TuneInterfaces.SPI
            .UseInterface = True
            ' The template's unused CSB entry is skipped; two used entries follow, then IMF_Features.
            For intPin As Integer = 1 To 2
                .PinPurposes.Add(New clsPinPurpose(Of clsInterfaceSettingsSPI.enumSettingID)(clsInterfaceSettingsSPI.enumSettingID.PinPurpose) With {.UseSetting = True, .PortPinID = CByte(intPin), .PurposeID = 9})
            Next
            .IMF_Features.Value = 4 : .IMF_Features.UseSetting = True
        End With

        ' The decoded list holds only the two used entries, in order, and IMF_Features, written
        ' after them, still decodes.
        Dim objSPI As clsInterfaceSettingsSPI = Decode(objSource.EncodeBytes()).TuneInterfaces.SPI
        Assert.Equal(New Byte() {1, 2}, objSPI.PinPurposes.Select(Function(p) p.PortPinID).ToArray())
        Assert.True(objSPI.IMF_Features.UseSetting)
        Assert.Equal(CByte(4), objSPI.IMF_Features.Value)
    End Sub

End Class

''' <summary>
''' Builds a filter descriptor from the template, encodes it and prints the bytes, then decodes them
''' into a new descriptor. It saves the original as XML in a temp file and reads it back, printing
''' each copy with Show so they can be compared by eye. Last, it flips one byte and prints the
''' FilterDescriptorException that decoding raises.
''' </summary>
Module Program

    Sub Main()
        ' A template, filled with one TWS tune interface, a tuneband and a tuneword.
        Dim objDescriptor As clsFilterDescriptor = clsFilterDescriptor.CreateTemplate()
        With objDescriptor
            .SerialNumber.Value = "SN-0001"
            .VoltageVcc.Value = 50
            With .TuneInterfaces.TWS
                .UseInterface = True
                .Bits.Value = 12 : .Bits.UseSetting = True
                ' The decoder reads pin purposes under the PinPurpose setting ID.
                .PinPurposes.Add(New clsPinPurpose(Of clsInterfaceSettingsTWS.enumSettingID)(clsInterfaceSettingsTWS.enumSettingID.PinPurpose) With {.UseSetting = True, .PortPinID = 3, .PurposeID = 5})
            End With
            ' The template already holds one tuneband and one tuneword, so index 0 exists without
            ' an Add.
            .Tunebands(0).FrequencyLow = 100000 : .Tunebands(0).FrequencyHigh = 200000 : .Tunebands(0).TunewordCount = 1
            .Tunewords(0).Word = 42 : .Tunewords(0).Frequency = 150000
        End With

        ' EncodeBytes gives the whole descriptor, trailing MD5 hash included; the second line
        ' prints only the TWS section's bytes.
        Dim bytsBytes As Byte() = objDescriptor.EncodeBytes()
        Console.WriteLine("Encoded ({0} bytes): {1}", bytsBytes.Length, BitConverter.ToString(bytsBytes))
        Console.WriteLine("TWS tune-interface bytes: {0}", BitConverter.ToString(objDescriptor.TuneInterfaces.TWS.EncodeBytes()))

        ' A fresh descriptor is the decode target, so nothing set on objDescriptor can show up in
        ' the decoded copy unless it came through the bytes.
        Dim objDecoded As New clsFilterDescriptor
        objDecoded.DecodeBytes(bytsBytes, 0)
        Show("Decoded", objDecoded)

        ' XML save and load.
        Dim objSerializer As New XmlSerializer(GetType(clsFilterDescriptor))
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "pzFilterDescriptor.Example.xml")
        Using objStream As New FileStream(strFile, FileMode.Create)
            objSerializer.Serialize(objStream, objDescriptor)
        End Using
        Console.WriteLine("Saved XML to {0} ({1} bytes)", strFile, New FileInfo(strFile).Length)
        Using objStream As New FileStream(strFile, FileMode.Open)
            Show("Read from XML", DirectCast(objSerializer.Deserialize(objStream), clsFilterDescriptor))
        End Using

        ' One corrupted byte.
        bytsBytes(8) = CByte(bytsBytes(8) Xor &HFF)
        Try
            ' Call is needed here because a Visual Basic statement cannot begin with New.
            Call New clsFilterDescriptor().DecodeBytes(bytsBytes, 0)
        Catch ex As FilterDescriptorException
            Console.WriteLine("Corrupted byte 8: {0}: {1}", ex.GetType().Name, ex.Message)
        End Try
    End Sub

    Private Sub Show(strTitle As String, objDescriptor As clsFilterDescriptor)
        With objDescriptor
            Console.WriteLine("{0}: serial {1}, Vcc {2}, interfaces in use {3}", strTitle, .SerialNumber.Value, .VoltageVcc.Value, .TuneInterfaces.UseInterfaceCount)
            With .TuneInterfaces.TWS
                ' Only pin purposes marked in use are listed, each as its setting ID, port pin and
                ' purpose.
                Console.WriteLine("  TWS in use {0}: Bits {1} (in use {2}), pin purposes {3}", .UseInterface, .Bits.Value, .Bits.UseSetting,
                                  String.Join(", ", .PinPurposes.Where(Function(p) p.UseSetting).Select(Function(p) $"{p.ID} port pin {p.PortPinID} purpose {p.PurposeID}")))
            End With
            For Each objBand As clsTuneband In .Tunebands
                Console.WriteLine("  Tuneband {0}-{1}, {2} tuneword(s)", objBand.FrequencyLow, objBand.FrequencyHigh, objBand.TunewordCount)
            Next
            For Each objWord As clsTuneWord In .Tunewords
                Console.WriteLine("  Tuneword {0} = {1}", objWord.Word, objWord.Frequency)
            Next
        End With
    End Sub

End Module

''' <summary>
''' The typed tables of dsetFilter name their schema method for the XML serializer.
''' </summary>
Public Class DsetFilterTests

    <Fact>
    Public Sub TypedTables_SerializeWithTheXmlSerializer()
        Dim ds As New dsetFilter()
        ds.Tables("Band").Rows.Add(1, 10.0, 20.0, 3, 5.0)
        Assert.Equal(3, ds.Tables.Count)
        For Each table As Data.DataTable In ds.Tables
            Using writer As New StringWriter()
                Call New Xml.Serialization.XmlSerializer(table.GetType()).Serialize(writer, table)
                Assert.Contains(table.TableName, writer.ToString())
            End Using
        Next
    End Sub

End Class

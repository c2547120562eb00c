''' <summary>
''' The manufacturer's name, the folder under which ApplicationDirectories lays out its folders.
''' </summary>
Public NotInheritable Class ManufacturerInfo
    Public Const ManufacturerName As String = "CyroVio"
End Class

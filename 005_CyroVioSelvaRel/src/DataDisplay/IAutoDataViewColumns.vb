' Lets a type supply a read-only, indexed list of column descriptions for a data view.
Namespace DataDisplay

    Public Interface IAutoDataViewColumns

        Function GetAutoDataViewColumns() As IReadOnlyList(Of IAutoDataViewColumn)

    End Interface

End Namespace

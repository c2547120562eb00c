Partial Public Class clsInterfaceSetting(Of TEnum As {Structure, IComparable, IFormattable, IConvertible}, TType As {IComparable, IConvertible})

    ''' <summary>
    ''' Used by Sub New(enuID) and by XmlSerializer.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

End Class

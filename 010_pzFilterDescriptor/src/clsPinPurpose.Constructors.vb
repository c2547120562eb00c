Partial Public Class clsPinPurpose(Of TenumSettingID As {IComparable, IConvertible, IFormattable, Structure})

    ''' <summary>
    ''' Used by XmlSerializer.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Hands enuID to the base constructor, so the new entry carries that setting ID, which ID
    ''' later returns.
    ''' </summary>
    Public Sub New(enuID As TenumSettingID)
        MyBase.New(enuID)
    End Sub

End Class

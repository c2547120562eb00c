Public Class DemoFormTests

    Private Shared Function Member(form As DemoForm, name As String) As Object
        Return GetType(DemoForm).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    <Fact>
    Public Sub DemoForm_OpensWithItsControls_AndSetupFormBindsTheFilterDataSet()
        Using form As New DemoForm()
            form.Show()
            Application.DoEvents()
            For Each field As PropertyInfo In GetType(DemoForm).GetProperties(BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
                If GetType(System.ComponentModel.Component).IsAssignableFrom(field.PropertyType) Then
                    Assert.True(field.GetValue(form) IsNot Nothing, field.Name)
                End If
            Next
            Assert.Same(form, DirectCast(Member(form, "Filter_VScrollbar"), Control).FindForm())
            Assert.False(DirectCast(Member(form, "LogoBox"), Control).Visible)
            Assert.IsType(Of pzFilterController.clsFilterControllerFunctions)(Member(form, "DemoCtrl"))
            Assert.Same(Member(form, "dsetFilter1"), DirectCast(Member(form, "dsetFilterBindingSource"), BindingSource).DataSource)
        End Using
    End Sub

End Class

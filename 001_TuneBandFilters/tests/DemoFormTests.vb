''' <summary>
''' Runs the program's Main on an STA thread in an application domain of its own, the way mono starts it, so that the
''' start joins its parts for real; once DemoForm is shown, the checks run in that domain and close the window.
''' </summary>
Public Class DemoFormTests
    Inherits MarshalByRefObject

    Private Shared Function Member(form As DemoForm, name As String) As Object
        Return GetType(DemoForm).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    ''' <summary>
    ''' Runs in the program's domain: waits for DemoForm, checks it and the parts the start joins, logs through DemoForm's
    ''' logger and closes the window on the UI thread. Returns what failed, as text (exceptions of the checks don't
    ''' cross domains).
    ''' </summary>
    Public Function CheckAndClose() As String
        Dim form As DemoForm = Nothing
        For i As Integer = 1 To 100
            form = Application.OpenForms.OfType(Of DemoForm)().FirstOrDefault()
            If form IsNot Nothing AndAlso form.IsHandleCreated Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Try
            form.Invoke(Sub()
                            For Each field As PropertyInfo In GetType(DemoForm).GetProperties(BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
                                If GetType(System.ComponentModel.Component).IsAssignableFrom(field.PropertyType) Then Assert.True(field.GetValue(form) IsNot Nothing, field.Name)
                            Next
                            Assert.Same(form, DirectCast(Member(form, "Filter_VScrollbar"), Control).FindForm())
                            Assert.False(DirectCast(Member(form, "LogoBox"), Control).Visible)
                            Assert.IsType(Of pzFilterController.clsFilterControllerFunctions)(Member(form, "DemoCtrl"))
                            Assert.Same(Member(form, "dsetFilter1"), DirectCast(Member(form, "dsetFilterBindingSource"), BindingSource).DataSource)
                            Assert.True(UISynchronizationContextSingleton.IsInitialized)
                            Assert.IsType(Of WinFormsUIDialogDisplay)(DialogDisplay.Singleton)
                            DirectCast(GetType(DemoForm).GetField("logger", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), ILog).Info("DemoForm is up")
                        End Sub)
            Return Nothing
        Catch ex As Exception
            Return ex.ToString()
        Finally
            form.Invoke(Sub() form.Close())
        End Try
    End Function

    <Fact>
    Public Sub Program_OpensDemoForm_JoinsItsParts_AndLogsToTheTextFile()
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Dim exe As String = Path.Combine(folder, "TuneBandFilters.exe")
        Dim domain As AppDomain = AppDomain.CreateDomain("TuneBandFilters", Nothing, New AppDomainSetup() With {.ApplicationBase = folder})
        Dim program As New Threading.Thread(Sub() domain.ExecuteAssembly(exe))
        program.SetApartmentState(Threading.ApartmentState.STA)
        program.Start()
        Assert.Null(DirectCast(domain.CreateInstanceAndUnwrap(GetType(DemoFormTests).Assembly.FullName, GetType(DemoFormTests).FullName), DemoFormTests).CheckAndClose())
        Assert.True(program.Join(30000))
        Assert.Contains("DemoForm is up", File.ReadAllText(Path.Combine(folder, "logs", "TuneBandFilters.txt")))
    End Sub

End Class

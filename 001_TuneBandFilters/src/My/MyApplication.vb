Imports CyroVio.Logger.LibLogUtil.Logging
Imports CyroVio.Logger.SerilogUtil
Imports CyroVio.SynchronizationContextUtil
Imports CyroVio.UIDialogUtil
Imports CyroVio.UIDialogUtil.WinForms

Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Function OnInitialize(commandLineArgs As System.Collections.ObjectModel.ReadOnlyCollection(Of String)) As Boolean
            Me.MinimumSplashScreenDisplayTime = 0
            Return MyBase.OnInitialize(commandLineArgs)
        End Function

        ''' <summary>
        ''' Sets up logging before DemoForm takes its logger, with the settings file and the log files beside the program;
        ''' then, on this UI thread and with its Windows Forms context, the UI synchronization context and the dialog service.
        ''' </summary>
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim strFolder As String = AppDomain.CurrentDomain.BaseDirectory
            PZSerilog.Initialize(LogLevel.Info, New FileInfo(Path.Combine(strFolder, "PZSerilog.config")), New FileInfo(Path.Combine(strFolder, "logs", "TuneBandFilters.txt")), New FileInfo(Path.Combine(strFolder, "logs", "TuneBandFilters.json")))
            SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
            UISynchronizationContextSingleton.Initialize()
            DialogDisplay.InitializeSingleton(New WinFormsUIDialogDisplay())
        End Sub

        Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown
            PZSerilog.CloseAndFlush()
        End Sub

    End Class

End Namespace

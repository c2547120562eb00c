<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's start on a UI thread of its own: its context captured and the Windows Forms
''' dialog service set, noting each message it shows; a timer closes each dialog by its focused
''' button. MSTest's TestClass attribute is how ThreadUtils.IsInUnitTest waives Initialize's
''' main-thread check for calls from this class.
''' </summary>
<Microsoft.VisualStudio.TestTools.UnitTesting.TestClass>
Public Class LogExtensionMethodsTests

    ''' <summary>
    ''' Lazy so the UI thread is started once for the whole test run, by whichever test instance is
    ''' built first; the Boolean it yields is only there to fit Lazy and is never used.
    ''' </summary>
    Private Shared ReadOnly UiStarted As New Lazy(Of Boolean)(AddressOf StartUiThread)
    ''' <summary>
    ''' Shared rather than per instance because the nested RecordingDisplay adds to it from the UI
    ''' thread while the test thread reads it, hence a ConcurrentQueue.
    ''' </summary>
    Private Shared ReadOnly Shown As New ConcurrentQueue(Of String)
    ''' <summary>
    ''' A fresh provider per test, so Entries holds only the current test's lines; this works
    ''' because test parallelization is turned off for the assembly and the provider is set
    ''' globally.
    ''' </summary>
    Private ReadOnly Provider As New RecordingProvider()
    Private ReadOnly Log As ILog

    ''' <summary>
    ''' Order matters: the UI side must exist before any log call can show a dialog, and the
    ''' provider must be set before the logger is asked for, so Log writes into this test's
    ''' Provider. Draining Shown then drops any messages left by an earlier test.
    ''' </summary>
    Public Sub New()
        Dim started = UiStarted.Value
        LogProvider.SetCurrentLogProvider(Provider)
        Log = LogProvider.GetLogger("Tests")
        Dim ignored As String = Nothing
        While Shown.TryDequeue(ignored)
        End While
    End Sub

    ''' <summary>
    ''' Starts a background STA thread and blocks until it signals that its context and dialog
    ''' service are set, so the constructor never returns before the UI side is ready. As a
    ''' background thread, its endless message loop does not keep the test process alive.
    ''' </summary>
    Private Shared Function StartUiThread() As Boolean
        Dim ready As New ManualResetEventSlim()
        Dim ui As New Thread(AddressOf RunUiThread) With {.IsBackground = True}
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start(ready)
        ready.Wait()
        Return True
    End Function

    ''' <summary>
    ''' The Windows Forms context is installed on this thread first because
    ''' UISynchronizationContextSingleton.Initialize takes the context current at that moment.
    ''' </summary>
    Private Shared Sub RunUiThread(ready As Object)
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        UISynchronizationContextSingleton.Initialize()
        DialogDisplay.InitializeSingleton(New RecordingDisplay())
        ' A Windows Forms timer ticks on this thread even while a modal dialog runs its own loop.
        ' Every 300 ms it takes the last visible modal form and clicks its focused button, so no
        ' test waits on a person.
        Dim closer As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler closer.Tick, Sub()
                                    Dim dialog = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso f.Modal)
                                    If dialog IsNot Nothing Then DirectCast(dialog.ActiveControl, IButtonControl).PerformClick()
                                End Sub
        closer.Start()
        ' Signals readiness only once everything is set. Application.Run then blocks this thread
        ' for good, supplying the message loop that timer ticks and calls sent to the UI thread
        ' rely on.
        DirectCast(ready, ManualResetEventSlim).Set()
        Application.Run()
    End Sub

    <Fact>
    Public Sub LogError_WithDisplay_LogsThenShowsOnUiThread()
        ' The two-argument form fills the caller slot of the entry with the calling method's own
        ' name. The assertion right after the call needs the dialog to be shown, on the UI thread,
        ' before LogError returns.
        Log.LogError("Port COM3 not found", True)
        Assert.Equal({"Error Error Caught: LogError_WithDisplay_LogsThenShowsOnUiThread : Port COM3 not found"}, Provider.Entries)
        Assert.Equal({"Note: Port COM3 not found (on UI thread True)"}, Shown)
    End Sub

    <Theory>
    <InlineData("Error", False, Nothing, "Error", Nothing)>
    <InlineData("Error", True, "Check the cable", "Error", "Check the cable")>
    <InlineData("Warning", False, Nothing, "Warn", Nothing)>
    <InlineData("Warning", True, Nothing, "Warn", "Voltage low")>
    <InlineData("Warning", True, "Check the cable", "Warn", "Check the cable")>
    <InlineData("Info", False, Nothing, "Info", Nothing)>
    <InlineData("Info", True, Nothing, "Info", "Voltage low")>
    <InlineData("Info", True, "Check the cable", "Info", "Check the cable")>
    Public Sub LogLevels_LogAtTheirLevel_ShowOnlyWhenAsked(method As String, displayIt As Boolean, messageToDisplay As String, level As String, expectedShown As String)
        ' One theory covers all three extension methods. "Caller" is passed explicitly so the
        ' logged line is the same for each of them.
        Select Case method
            Case "Error" : Log.LogError("Voltage low", displayIt, messageToDisplay, "Caller")
            Case "Warning" : Log.LogWarning("Voltage low", displayIt, messageToDisplay, "Caller")
            Case "Info" : Log.LogInfo("Voltage low", displayIt, messageToDisplay, "Caller")
        End Select
        Assert.Equal({$"{level} Error Caught: Caller : Voltage low"}, Provider.Entries)
        ' The displayed text is messageToDisplay when given, otherwise the logged message. Without
        ' displayIt nothing is shown, so the expected sequence is empty.
        Assert.Equal(If(expectedShown Is Nothing, {}, {$"Note: {expectedShown} (on UI thread True)"}), Shown)
    End Sub

    <Theory>
    <InlineData(False, Nothing, Nothing)>
    <InlineData(True, Nothing, "Port closed")>
    <InlineData(True, "", "")>
    Public Sub LogException_LogsTheException_ShowsItsMessageOrTheGivenText(displayIt As Boolean, messageToDisplay As String, expectedShown As String)
        Dim ex As New InvalidOperationException("Port closed")
        ' The overload without a message is used for Nothing. The third case passes an empty
        ' string explicitly and expects it to be shown as given, not replaced by the exception's
        ' message.
        If messageToDisplay Is Nothing Then Log.LogException(ex, displayIt) Else Log.LogException(ex, displayIt, messageToDisplay)
        Assert.Equal({"Error Exception Caught Port closed"}, Provider.Entries)
        Assert.Equal(If(expectedShown Is Nothing, {}, {$"Note: {expectedShown} (on UI thread True)"}), Shown)
    End Sub

    ''' <summary>The Windows Forms service, noting the caption, text and thread of each message.</summary>
    Private Class RecordingDisplay
        Inherits WinFormsUIDialogDisplay

        ''' <summary>
        ''' Notes the caption, the text and whether the call runs on the UI thread, then lets the
        ''' base class show the real modal dialog, which the timer closes.
        ''' </summary>
        Public Overrides Function ShowMessageModalOnCurrentThread(text As String, caption As String, buttons As PZMessageBoxButton, icon As PZMessageBoxIcon, defaultButton As PZMessageBoxDefaultButton, logUserResponse As Boolean) As PZDialogResult
            Shown.Enqueue($"{caption}: {text} (on UI thread {Thread.CurrentThread Is UISynchronizationContextSingleton.UIThread})")
            Return MyBase.ShowMessageModalOnCurrentThread(text, caption, buttons, icon, defaultButton, logUserResponse)
        End Function
    End Class

    ''' <summary>A LibLog provider noting each entry as its level, text and exception message.</summary>
    Private Class RecordingProvider
        Implements ILogProvider

        Public ReadOnly Entries As New List(Of String)

        ''' <summary>
        ''' Gives the same delegate for every logger name. In LibLog a call with no message function
        ''' only checks whether a level is on, so it records nothing, and returning True reports
        ''' every level as enabled. For a logged line, level Error, text "Exception Caught" and an
        ''' exception "Port closed" give "Error Exception Caught Port closed". TrimEnd drops the
        ''' trailing space left when there is no exception.
        ''' </summary>
        Public Function GetLogger(name As String) As LibLogUtil.Logging.Logger Implements ILogProvider.GetLogger
            Return Function(level, messageFunc, exception, formatParameters)
                       If messageFunc IsNot Nothing Then Entries.Add($"{level} {String.Format(messageFunc(), formatParameters)} {exception?.Message}".TrimEnd())
                       Return True
                   End Function
        End Function

        ''' <summary>
        ''' Contexts are not recorded; the tests here never use them.
        ''' </summary>
        Public Function OpenNestedContext(message As String) As IDisposable Implements ILogProvider.OpenNestedContext
            Return Nothing
        End Function

        Public Function OpenMappedContext(key As String, value As String) As IDisposable Implements ILogProvider.OpenMappedContext
            Return Nothing
        End Function
    End Class
End Class

/*
 * Runs the Windows Forms dialog service from the test thread while one background STA thread,
 * started on first use, owns the message loop, the synchronization context and the dialog
 * singleton. Each test calls the service and blocks until the dialog closes. On the UI thread, a
 * 300 ms timer finds the newest visible modal form, queues its caption, focused-control text and
 * whether it ran on the UI thread, and then presses or closes it. Tests compare the returned
 * result with that queue. Start-up checks that need uninitialized statics run in separate
 * application domains, so the run's own singletons stay as they are.
 */
using System;
using System.Collections.Concurrent;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using CyroVio.SelvaRel;
using CyroVio.SynchronizationContextUtil;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace CyroVio.UIDialogUtil.WinForms.Tests;

/// <summary>
/// One UI thread for the run, set going as the program does; a timer on it closes each modal
/// window by its focused button (or, in a file dialog with a name typed, its accept button).
/// MSTest's TestClass attribute is how ThreadUtils.IsInUnitTest waives Initialize's main-thread
/// check for calls from this class.
/// </summary>
[Microsoft.VisualStudio.TestTools.UnitTesting.TestClass]
public class DialogTests
{
    /// <summary>
    /// Lazy runs StartUiThread at most once for the whole run, so every test shares the same UI
    /// thread and singletons.
    /// </summary>
    private static readonly Lazy<Thread> UiThread = new(StartUiThread);
    /// <summary>
    /// Each entry is "caption|focused text|on UI thread", in the order CloseDialog closed the
    /// windows; tests compare it to the exact expected sequence.
    /// </summary>
    private static readonly ConcurrentQueue<string> Closed = new();
    /// <summary>
    /// Set only when the closed window had a show-details check box: the details text if it became
    /// visible after checking, otherwise null.
    /// </summary>
    private static string shownDetails;
    /// <summary>
    /// Created on the UI thread, so it can be passed as an owner window to the overloads that take
    /// one.
    /// </summary>
    private static Form owner;
    private static IUIDialogDisplay Display => DialogDisplay.Singleton;

    /// <summary>
    /// xUnit builds a new instance for each test, so this runs before every test; parallel runs are
    /// disabled, so no other test can enqueue in the meantime.
    /// </summary>
    public DialogTests()
    {
        _ = UiThread.Value;
        // Emptying the queue here means each test sees only the windows its own calls opened.
        while (Closed.TryDequeue(out _)) { }
    }

    /// <summary>
    /// Windows Forms needs an STA thread. IsBackground lets the process end even though
    /// Application.Run never returns, and waiting on the event keeps the first test from starting
    /// before both singletons exist.
    /// </summary>
    private static Thread StartUiThread()
    {
        var ready = new ManualResetEventSlim();
        var thread = new Thread(RunUiThread) { IsBackground = true };
        thread.SetApartmentState(ApartmentState.STA);
        thread.Start(ready);
        ready.Wait();
        return thread;
    }

    /// <summary>
    /// The order matters: the form installs the context, Initialize captures it, and only then is
    /// the display singleton set. The event is signalled last, and Application.Run with no form
    /// pumps messages for the rest of the run.
    /// </summary>
    private static void RunUiThread(object ready)
    {
        owner = new Form(); // a form installs the Windows Forms synchronization context, as in the program
        UISynchronizationContextSingleton.Initialize();
        DialogDisplay.InitializeSingleton(new WinFormsUIDialogDisplay());
        var closer = new System.Windows.Forms.Timer { Interval = 300 };
        // The timer is created on this thread, so its ticks run here and every close happens on
        // the thread that owns the dialogs.
        closer.Tick += (_, _) => CloseDialog();
        closer.Start();
        ((ManualResetEventSlim)ready).Set();
        Application.Run();
    }

    private static void CloseDialog()
    {
        // The last match is the topmost modal window; on a tick with nothing open, nothing is
        // recorded.
        var dialog = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Visible && f.Modal);
        if (dialog == null) return;
        var focused = dialog.ActiveControl;
        // Only the detailed message box has this check box. Checking it before the close lets the
        // test see whether the details text really appears.
        if (dialog.Controls.Find("showDetailsCheckBox", true).FirstOrDefault() is CheckBox showDetails)
        {
            showDetails.Checked = true;
            var details = dialog.Controls.Find("textDetails", true).Single();
            shownDetails = details.Visible ? details.Text : null;
        }
        // The text is read before any click, so it names the default button that had focus when
        // the dialog opened.
        Closed.Enqueue($"{dialog.Text}|{focused?.Text}|{!dialog.InvokeRequired}");
        // A focused button is clicked. If the focused control is not a button but holds text, such
        // as a typed file name, the accept button is pressed instead. With neither, Close ends a
        // modal form with Cancel.
        var button = focused as IButtonControl ?? (focused?.Text.Length > 0 ? dialog.AcceptButton : null);
        if (button != null) button.PerformClick(); else dialog.Close();
    }

    /// <summary>
    /// Send blocks the caller until the action has run on the UI thread, so values it assigns can
    /// be read right afterwards.
    /// </summary>
    private static void OnUi(Action action) => UISynchronizationContextSingleton.UISynchronizationContext.Send(_ => action(), null);

    [Fact]
    public void Initialize_CapturesUiThreadAndContext_Once()
    {
        // The captured UI thread must be the one StartUiThread started, not the thread that runs
        // the tests.
        Assert.Same(UiThread.Value, UISynchronizationContextSingleton.UIThread);
        Assert.IsType<WindowsFormsSynchronizationContext>(UISynchronizationContextSingleton.UISynchronizationContext);
        Assert.True(UISynchronizationContextSingleton.UISynchronizationRequired);
        var onUi = true;
        // Read on the UI thread itself, the flag must be false, while on the test thread it was
        // true.
        OnUi(() => onUi = UISynchronizationContextSingleton.UISynchronizationRequired);
        Assert.False(onUi);
        // Both second initializations must fail. The display singleton must keep the instance it
        // already had.
        Assert.Throws<InvalidOperationException>(UISynchronizationContextSingleton.Initialize);
        var display = Display;
        Assert.Throws<UIDialogException>(() => DialogDisplay.InitializeSingleton(new WinFormsUIDialogDisplay()));
        Assert.Same(display, Display);
    }

    [Fact]
    public void Initialize_ChecksThreadContextAndNullDisplay_InFreshDomains()
    {
        // A worker thread that calls Initialize from a class without the test attribute must get
        // InvalidOperationException.
        Assert.Equal(new[] { "InvalidOperationException" }, InFreshDomain(NotATest.InitializeOnWorker));
        Assert.Equal(new[] { "InvalidOperationException", "InvalidOperationException", "False", "ok", "False", "ArgumentNullException", "False", "ok" },
            InFreshDomain(InitializeSteps));
    }

    /// <summary>
    /// Each domain has its own statics, so the singletons start uninitialized there. Results come
    /// back as a string array through GetData, and Unload in finally runs even when a step throws.
    /// </summary>
    private static string[] InFreshDomain(CrossAppDomainDelegate steps)
    {
        var domain = AppDomain.CreateDomain("fresh", null, AppDomain.CurrentDomain.SetupInformation);
        try
        {
            domain.DoCallBack(steps);
            return (string[])domain.GetData("steps");
        }
        finally
        {
            AppDomain.Unload(domain);
        }
    }

    /// <summary>
    /// Turns each step into a comparable string: "ok" on success, otherwise the exception's type
    /// name.
    /// </summary>
    private static string Try(Action step)
    {
        try { step(); return "ok"; }
        catch (Exception e) { return e.GetType().Name; }
    }

    /// <summary>
    /// Expected trace: reading the flag before Initialize throws, Initialize without a context
    /// throws, and IsInitialized stays False. With a plain context Initialize succeeds and the flag
    /// reads False on the same thread. A null display throws ArgumentNullException and leaves
    /// IsSingletonInitialized False, and a real display then succeeds.
    /// </summary>
    private static void InitializeSteps()
    {
        var context = SynchronizationContext.Current;
        try
        {
            SynchronizationContext.SetSynchronizationContext(null);
            var before = Try(() => _ = UISynchronizationContextSingleton.UISynchronizationRequired);
            var noContext = Try(UISynchronizationContextSingleton.Initialize);
            var initialized = UISynchronizationContextSingleton.IsInitialized.ToString();
            SynchronizationContext.SetSynchronizationContext(new SynchronizationContext());
            var withContext = Try(UISynchronizationContextSingleton.Initialize);
            AppDomain.CurrentDomain.SetData("steps", new[] { before, noContext, initialized, withContext,
                UISynchronizationContextSingleton.UISynchronizationRequired.ToString(),
                Try(() => DialogDisplay.InitializeSingleton(null)), DialogDisplay.IsSingletonInitialized.ToString(),
                Try(() => DialogDisplay.InitializeSingleton(new WinFormsUIDialogDisplay())) });
        }
        finally
        {
            // Restores the thread's original context so later code on this thread is unaffected.
            SynchronizationContext.SetSynchronizationContext(context);
        }
    }

    [Theory]
    [InlineData(false, "Confirm|Yes|True", PZDialogResult.Yes)]
    [InlineData(true, "Port|Cancel|True", PZDialogResult.Cancel)]
    public void ShowMessageModal_FromWorker_ShowsOnUiThreadAndReturnsAnswer(bool withOwner, string closed, PZDialogResult expected)
    {
        // The owner-less call uses the Confirm type, whose Yes/No set focuses Yes. The owner call
        // uses OKCancel with Button2 as default, so Cancel is focused and becomes the answer.
        var result = withOwner
            ? Display.ShowMessageModal(owner, "Port busy", "Port", PZMessageBoxButton.OKCancel, PZMessageBoxIcon.Error, PZMessageBoxDefaultButton.Button2)
            : Display.ShowMessageModal("Delete the filter?", MessageType.Confirm);
        Assert.Equal(expected, result);
        Assert.Equal(new[] { closed }, Closed);
    }

    [Theory]
    [InlineData(PZMessageBoxButton.YesNoCancel, PZMessageBoxDefaultButton.Button2, PZMessageBoxIcon.Question, "No", PZDialogResult.No)]
    [InlineData(PZMessageBoxButton.AbortRetryIgnore, PZMessageBoxDefaultButton.Button3, PZMessageBoxIcon.Shield, "Ignore", PZDialogResult.Ignore)]
    [InlineData(PZMessageBoxButton.OKCancel, PZMessageBoxDefaultButton.Button3, PZMessageBoxIcon.Error, "Cancel", PZDialogResult.Cancel)]
    [InlineData(PZMessageBoxButton.RetryCancel, PZMessageBoxDefaultButton.Button1, PZMessageBoxIcon.None, "Retry", PZDialogResult.Retry)]
    public void DetailedMessage_FocusesDefaultButtonAndMapsItsResult(PZMessageBoxButton buttons, PZMessageBoxDefaultButton defaultButton, PZMessageBoxIcon icon, string focused, PZDialogResult expected)
    {
        // Each row pairs a button set and default with the button expected to have focus. In the
        // OKCancel row, Button3 asks for a third button the set lacks, and the expected focus is
        // Cancel.
        Assert.Equal(expected, Display.ShowMessageModal("Save the changes?", "Detailed", "Three filters changed.", buttons, icon, defaultButton));
        Assert.Equal(new[] { $"Detailed|{focused}|True" }, Closed);
        // Proves the details passed in are the text revealed once the check box is checked.
        Assert.Equal("Three filters changed.", shownDetails);
    }

    [Fact]
    public void ModelessMessages_FromWorkerThenUi_AppendToLogWindowOnUiThread_WhichHidesOnClose()
    {
        // The first message comes from this worker thread; the window must still be made on the UI thread.
        Assert.True(Task.Run(() => Display.ShowMessageModeless("first")).Wait(10000));
        Form log = null;
        Assert.True(Task.Run(() => OnUi(() =>
        {
            Display.ShowMessageModeless("second");
            log = Application.OpenForms["LogWindow"];
        })).Wait(10000));
        var nl = Environment.NewLine;
        // InvokeRequired true on the test thread shows the window belongs to the UI thread,
        // although its first message came from a worker.
        Assert.True(log.Visible && log.InvokeRequired);
        // Messages are joined by a blank line, so "first" and "second" are separated by two
        // newlines.
        Assert.EndsWith($"first{nl}{nl}second", log.Controls[0].Text);
        OnUi(log.Close);
        // Closing hides the window without disposing it, so the same instance can show again.
        Assert.False(log.Visible || log.IsDisposed);
        OnUi(() => Display.ShowMessageModeless("third"));
        // The third message reopens that same hidden window and keeps the earlier text above it.
        Assert.True(log.Visible);
        Assert.EndsWith($"second{nl}{nl}third", log.Controls[0].Text);
        OnUi(log.Close);
    }

    [Fact]
    public void FileAndFolderDialogs_ApplySettingsAndReturnTheSelection()
    {
        var folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()));
        var file = Path.Combine(folder.FullName, "filters.xml");
        // With FileName set, the name box holds text, so CloseDialog presses the accept button and
        // the save dialog returns OK with that one path.
        var saved = Display.ShowSaveFileDialog(new ShowFileDialogSettings { Title = "Save filters", InitialDirectory = folder.FullName, FileName = file });
        Assert.Equal((PZDialogResult.OK, file, file), (saved.result, saved.selectedFile.FullName, saved.selectedFiles.Single().FullName));
        // No file name is given, so the dialog is closed and returns Cancel with a null file and
        // an empty array.
        var opened = Display.ShowOpenFileDialog(new ShowFileDialogSettings { Title = "Open filters", InitialDirectory = folder.FullName });
        Assert.Equal((PZDialogResult.Cancel, null, 0), (opened.result, opened.selectedFile, opened.selectedFiles.Length));
        // SelectedPath starts at the initial directory, so accepting returns that folder.
        var picked = Display.ShowDirectoryDialog("Pick a folder", folder.FullName);
        Assert.Equal((PZDialogResult.OK, folder.FullName), (picked.result, picked.selectedDirectory.FullName));
        // Only the first two closures are checked: the save dialog focused on "filters.xml" and
        // the open dialog with empty focused text.
        Assert.Equal(new[] { "Save filters|filters.xml|True", "Open filters||True" }, Closed.Take(2));
        folder.Delete();
    }

    [Theory]
    [InlineData(MessageType.Confirm, PZMessageBoxButton.YesNo, PZMessageBoxIcon.Question)]
    [InlineData(MessageType.Instruction, PZMessageBoxButton.OKCancel, PZMessageBoxIcon.Asterisk)]
    [InlineData(MessageType.Note, PZMessageBoxButton.OK, PZMessageBoxIcon.Asterisk)]
    [InlineData(MessageType.Option, PZMessageBoxButton.YesNo, PZMessageBoxIcon.Question)]
    [InlineData(MessageType.Problem, PZMessageBoxButton.OK, PZMessageBoxIcon.Exclamation)]
    [InlineData(MessageType.Retry, PZMessageBoxButton.RetryCancel, PZMessageBoxIcon.Question)]
    public void MessageType_GivesButtonsAndIcon(MessageType type, PZMessageBoxButton buttons, PZMessageBoxIcon icon)
    {
        // Both mappings come from the type alone. For example, Retry gives RetryCancel with a
        // Question icon.
        Assert.Equal((buttons, icon), (type.GetButtons(), type.GetIcon()));
    }

    [Fact]
    public void MessageType_Unknown_Throws()
    {
        // A value outside the enum makes both lookups throw InvalidEnumArgumentException.
        Assert.Throws<InvalidEnumArgumentException>(() => ((MessageType)99).GetButtons());
        Assert.Throws<InvalidEnumArgumentException>(() => ((MessageType)99).GetIcon());
    }

    [Fact]
    public void ToStringAppendInnerExceptions_AppendsEachInnerException()
    {
        var inner2 = new ArgumentException("bad port");
        var inner1 = new IOException("no answer", inner2);
        var outer = new InvalidOperationException("connect failed", inner1);
        // The chain is outer, then inner1, then inner2. The result must start with the outer text,
        // contain inner1 after it and end with the innermost text.
        var text = outer.ToStringAppendInnerExceptions();
        Assert.StartsWith(outer.ToString(), text);
        Assert.EndsWith(inner2.ToString(), text);
        Assert.Contains(inner1.ToString(), text.Substring(outer.ToString().Length));
        // A null exception gives ArgumentNullException.
        Assert.Throws<ArgumentNullException>(() => ((Exception)null).ToStringAppendInnerExceptions());
    }

    [Theory]
    [InlineData(DialogResult.None)]
    [InlineData(DialogResult.OK)]
    [InlineData(DialogResult.Cancel)]
    [InlineData(DialogResult.Abort)]
    [InlineData(DialogResult.Retry)]
    [InlineData(DialogResult.Ignore)]
    [InlineData(DialogResult.Yes)]
    [InlineData(DialogResult.No)]
    public void DialogResult_MapsBothWays(DialogResult result)
    {
        // Each listed result must map to the PZ value with the same name, and mapping back must
        // give the original value.
        Assert.Equal(result.ToString(), result.ToPZDialogResult().ToString());
        Assert.Equal(result, result.ToPZDialogResult().ToDialogResult());
    }

    [Fact]
    public void DialogResult_Unmapped_Throws()
    {
        // A value with no mapping throws NotSupportedException in either direction.
        Assert.Throws<NotSupportedException>(() => ((DialogResult)99).ToPZDialogResult());
        Assert.Throws<NotSupportedException>(() => ((PZDialogResult)99).ToDialogResult());
    }
}

/// <summary>
/// No test attribute here: Initialize called from this class on a worker thread is not waived.
/// </summary>
internal static class NotATest
{
    /// <summary>
    /// The worker gets its own context so Initialize gets past the context check and fails on the
    /// thread check alone. Join makes sure outcome is set before it is stored for the other domain.
    /// </summary>
    public static void InitializeOnWorker()
    {
        string outcome = null;
        var worker = new Thread(() =>
        {
            SynchronizationContext.SetSynchronizationContext(new SynchronizationContext());
            try { UISynchronizationContextSingleton.Initialize(); }
            catch (Exception e) { outcome = e.GetType().Name; }
        });
        worker.Start();
        worker.Join();
        AppDomain.CurrentDomain.SetData("steps", new[] { outcome });
    }
}

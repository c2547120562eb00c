using System;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using CyroVio.Logger.LibLogUtil.Logging;
using CyroVio.Logger.LogUtil;
using CyroVio.SynchronizationContextUtil;
using CyroVio.UIDialogUtil;
using CyroVio.UIDialogUtil.WinForms;

// Shows each dialog of the Windows Forms dialog service; a timer closes every window by pressing
// its focused (default) button, so the run needs no user. Run it under Xvfb.
internal static class Program
{
    [STAThread]
    private static void Main()
    {
        var main = new Form { Text = "Example" };
        // Start-up as the program does it: on the UI thread, once a form has installed its context.
        UISynchronizationContextSingleton.Initialize();
        DialogDisplay.InitializeSingleton(new WinFormsUIDialogDisplay());

        var closer = new System.Windows.Forms.Timer { Interval = 500 };
        closer.Tick += (_, _) =>
        {
            var dialog = Application.OpenForms.Cast<Form>().LastOrDefault(f => f != main && f.Visible && f.Modal);
            if (dialog == null) return;
            Console.WriteLine($"  closing '{dialog.Text}' (on UI thread {!dialog.InvokeRequired}), focused button '{dialog.ActiveControl?.Text}'");
            if (dialog.ActiveControl is IButtonControl button) button.PerformClick(); else dialog.Close();
        };
        closer.Start();
        main.Shown += async (_, _) =>
        {
            var ui = Thread.CurrentThread.ManagedThreadId;
            Console.WriteLine($"UI thread {ui}");
            await Task.Run(() =>
            {
                Console.WriteLine($"LogError with displayIt True from worker thread {Thread.CurrentThread.ManagedThreadId}");
                new ConsoleLog().LogError("Filter file not found", true);
            });

            var detailed = DialogDisplay.Singleton.ShowMessageModal("Save the changes?", "Detailed", "Details: three filters changed.",
                PZMessageBoxButton.YesNoCancel, PZMessageBoxIcon.Question, PZMessageBoxDefaultButton.Button2);
            Console.WriteLine($"Detailed Yes/No/Cancel, Button2 default: {detailed}");

            // The first modeless message comes from a worker thread; the log window is still made on the UI thread.
            await Task.Run(() => DialogDisplay.Singleton.ShowMessageModeless("First modeless message, from a worker thread"));
            DialogDisplay.Singleton.ShowMessageModeless("Second modeless message");
            var log = Application.OpenForms["LogWindow"];
            Console.WriteLine($"Log window visible {log.Visible}, text: {log.Controls[0].Text.Replace(Environment.NewLine, "|")}");
            log.Close();

            foreach (MessageType type in Enum.GetValues(typeof(MessageType)))
            {
                var result = DialogDisplay.Singleton.ShowMessageModal($"A {type} message", type);
                Console.WriteLine($"{type}: {type.GetButtons()} {type.GetIcon()} -> {result}");
            }
            main.Close();
        };
        Application.Run(main);
    }

    /// <summary>Writes each log entry to the console.</summary>
    private sealed class ConsoleLog : ILog
    {
        public bool Log(LogLevel logLevel, Func<string> messageFunc, Exception exception = null, params object[] formatParameters)
        {
            if (messageFunc != null) Console.WriteLine($"  log {logLevel}: {string.Format(messageFunc(), formatParameters)}");
            return true;
        }
    }
}

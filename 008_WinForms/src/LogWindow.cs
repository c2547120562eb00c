/*
 * A single, lazily created log window collects messages in a read-only text box. Any thread may
 * call AppendLog or ShowLog, because both re-invoke themselves on the UI thread. ShowLog also
 * shows the window and scrolls to the newest text. When the user closes the window it is only
 * hidden, so the one instance and its text persist.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

internal sealed class LogWindow : Form
{
    private const uint WM_VSCROLL = 0x115;
    private const int SB_BOTTOM = 7;

    private static readonly Lazy<LogWindow> _instance = new Lazy<LogWindow>(() => new LogWindow());

    private IContainer? components;
    private TextBox _logTextBox;
    private string _separator = string.Empty;

    [DllImport("User32.dll", EntryPoint = "SendMessage", CharSet = CharSet.Auto)]
    private static extern IntPtr SendMessage(IntPtr hWnd, uint msg, IntPtr wParam, IntPtr lParam);

    private LogWindow()
    {
        InitializeComponent();
    }

    public static LogWindow GetInstance()
    {
        return _instance.Value;
    }

    public void AppendLog(string message)
    {
        if (InvokeRequired)
        {
            Invoke(new MethodInvoker(() => AppendLog(message)));
            return;
        }

        _logTextBox.AppendText(_separator);
        _logTextBox.AppendText(message);
        // The separator starts empty, so the first message has no leading blank line, and each
        // later message is preceded by two newlines.
        _separator = Environment.NewLine + Environment.NewLine;
    }

    public void ShowLog(string message)
    {
        if (InvokeRequired)
        {
            Invoke(new MethodInvoker(() => ShowLog(message)));
            return;
        }

        AppendLog(message);
        Show();
        ScrollToEnd(_logTextBox);
    }

    public static void ScrollToEnd(TextBox textBox)
    {
        // Sends a vertical-scroll message with SB_BOTTOM to the text box's native handle, which
        // creates the handle if it does not exist yet.
        SendMessage(textBox.Handle, WM_VSCROLL, new IntPtr(SB_BOTTOM), IntPtr.Zero);
    }

    private void LogWindow_FormClosing(object? sender, FormClosingEventArgs e)
    {
        if (e.CloseReason == CloseReason.UserClosing)
        {
            Hide();
            e.Cancel = true;
        }
    }

    protected override void Dispose(bool disposing)
    {
        if (disposing && components != null)
        {
            components.Dispose();
        }

        base.Dispose(disposing);
    }

    private void InitializeComponent()
    {
        _logTextBox = new TextBox();
        SuspendLayout();
        //
        // _logTextBox
        //
        _logTextBox.BackColor = Color.Yellow;
        _logTextBox.Dock = DockStyle.Fill;
        _logTextBox.Location = new Point(0, 0);
        _logTextBox.Multiline = true;
        _logTextBox.Name = "_logTextBox";
        _logTextBox.ReadOnly = true;
        _logTextBox.ScrollBars = ScrollBars.Vertical;
        _logTextBox.Size = new Size(463, 410);
        _logTextBox.TabIndex = 0;
        //
        // LogWindow
        //
        AutoScaleDimensions = new SizeF(6F, 13F);
        AutoScaleMode = AutoScaleMode.Font;
        ClientSize = new Size(463, 410);
        Controls.Add(_logTextBox);
        FormBorderStyle = FormBorderStyle.SizableToolWindow;
        Name = "LogWindow";
        Text = "Log";
        FormClosing += LogWindow_FormClosing;
        ResumeLayout(false);
        PerformLayout();
    }
}

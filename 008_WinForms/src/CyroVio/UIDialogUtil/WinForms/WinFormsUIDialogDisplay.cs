using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using CyroVio.SelvaRel;
using CyroVio.SynchronizationContextUtil;

namespace CyroVio.UIDialogUtil.WinForms;

/// <summary>
/// Windows Forms implementation of the dialog service: message boxes, the detailed message box,
/// the log window and the file and folder dialogs.
/// </summary>
public class WinFormsUIDialogDisplay : UIDialogDisplay
{
    /// <summary>
    /// The PZ enums carry MessageBox's values, so they are cast straight across.
    /// </summary>
    public override PZDialogResult ShowMessageModalOnCurrentThread(string text, string caption, PZMessageBoxButton buttons, PZMessageBoxIcon icon, PZMessageBoxDefaultButton defaultButton, bool logUserResponse)
    {
        return MessageBox.Show(text, caption, (MessageBoxButtons)buttons, (MessageBoxIcon)icon, (MessageBoxDefaultButton)defaultButton).ToPZDialogResult();
    }

    public override PZDialogResult ShowMessageModalOnCurrentThread(object owner, string text, string caption, PZMessageBoxButton buttons, PZMessageBoxIcon icon, PZMessageBoxDefaultButton defaultButton, bool logUserResponse)
    {
        return MessageBox.Show((IWin32Window)owner, text, caption, (MessageBoxButtons)buttons, (MessageBoxIcon)icon, (MessageBoxDefaultButton)defaultButton).ToPZDialogResult();
    }

    public override PZDialogResult ShowMessageModal(string text, string caption, string details, PZMessageBoxButton buttons, PZMessageBoxIcon icon, PZMessageBoxDefaultButton defaultButton, bool logUserResponse)
    {
        return ShowMessageModal(null, text, caption, details, buttons, icon, defaultButton, logUserResponse);
    }

    public override PZDialogResult ShowMessageModal(object owner, string text, string caption, string details, PZMessageBoxButton buttons, PZMessageBoxIcon icon, PZMessageBoxDefaultButton defaultButton, bool logUserResponse)
    {
        return OnUIThread(() =>
        {
            using var form = new ModalDetailedMessageBoxForm(text, caption, details, buttons, icon, defaultButton);
            return form.ShowDialog((IWin32Window)owner).ToPZDialogResult();
        });
    }

    /// <summary>
    /// Runs on the UI thread, so the log window is always created and owned there whichever
    /// thread calls first; the window is shown modeless, so the call returns without waiting for
    /// the user.
    /// </summary>
    public override void ShowMessageModeless(string text)
    {
        OnUIThread(() => { LogWindow.GetInstance().ShowLog(text); return true; });
    }

    /// <summary>
    /// On cancel the file is null and the array is empty.
    /// </summary>
    public override (PZDialogResult result, FileInfo selectedFile, FileInfo[] selectedFiles) ShowOpenFileDialog(ShowFileDialogSettings settings, bool logUserResponse)
    {
        return OnUIThread(() =>
        {
            using var dialog = new OpenFileDialog();
            if (settings.Multiselect.HasValue) dialog.Multiselect = settings.Multiselect.Value;
            return ShowFileDialog(dialog, settings);
        });
    }

    public override (PZDialogResult result, FileInfo selectedFile, FileInfo[] selectedFiles) ShowSaveFileDialog(ShowFileDialogSettings settings, bool logUserResponse)
    {
        return OnUIThread(() =>
        {
            using var dialog = new SaveFileDialog();
            return ShowFileDialog(dialog, settings);
        });
    }

    /// <summary>
    /// The initial directory is the dialog's starting selection; on cancel the directory is null.
    /// </summary>
    public override (PZDialogResult result, DirectoryInfo selectedDirectory) ShowDirectoryDialog(string title, string initialDirectory, bool logUserResponse)
    {
        return OnUIThread(() =>
        {
            using var dialog = new FolderBrowserDialog { Description = title, SelectedPath = initialDirectory };
            var result = dialog.ShowDialog().ToPZDialogResult();
            return (result, result == PZDialogResult.OK ? new DirectoryInfo(dialog.SelectedPath) : null);
        });
    }

    /// <summary>
    /// Strings are always applied; a null flag or index leaves the dialog's own default.
    /// </summary>
    private static (PZDialogResult, FileInfo, FileInfo[]) ShowFileDialog(FileDialog dialog, SaveFileDialogSettings settings)
    {
        dialog.DefaultExt = settings.DefaultExt;
        dialog.Title = settings.Title;
        dialog.Filter = settings.Filter;
        dialog.FileName = settings.FileName;
        dialog.InitialDirectory = settings.InitialDirectory;
        if (settings.AddExtension.HasValue) dialog.AddExtension = settings.AddExtension.Value;
        if (settings.ValidateNames.HasValue) dialog.ValidateNames = settings.ValidateNames.Value;
        if (settings.CheckFileExists.HasValue) dialog.CheckFileExists = settings.CheckFileExists.Value;
        if (settings.DereferenceLinks.HasValue) dialog.DereferenceLinks = settings.DereferenceLinks.Value;
        if (settings.FilterIndex.HasValue) dialog.FilterIndex = settings.FilterIndex.Value;
        if (settings.RestoreDirectory.HasValue) dialog.RestoreDirectory = settings.RestoreDirectory.Value;
        var result = dialog.ShowDialog().ToPZDialogResult();
        var files = result == PZDialogResult.OK ? dialog.FileNames.Select(f => new FileInfo(f)).ToArray() : new FileInfo[0];
        return (result, files.FirstOrDefault(), files);
    }

    /// <summary>
    /// Same marshalling as the base class: Send blocks until the dialog closes, so the result is
    /// set before it is returned.
    /// </summary>
    private static T OnUIThread<T>(Func<T> show)
    {
        T result = default;
        if (UISynchronizationContextSingleton.UISynchronizationRequired)
        {
            UISynchronizationContextSingleton.UISynchronizationContext.Send(_ => result = show(), null);
        }
        else
        {
            result = show();
        }
        return result;
    }
}

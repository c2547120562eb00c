/*
 * Converts dialog results both ways between the WinForms DialogResult enum and PZDialogResult.
 * Each of None, OK, Cancel, Abort, Retry, Ignore, Yes and No maps to the value of the same name.
 */
using System;
using System.Windows.Forms;
using CyroVio.SelvaRel;

namespace CyroVio.UIDialogUtil.WinForms;

public static class DialogResultExtensions
{
    /// <summary>
    /// A value outside these eight, such as an undefined cast integer, throws NotSupportedException
    /// with the value's text instead of falling back to a default; ToDialogResult below works the
    /// same way.
    /// </summary>
    public static PZDialogResult ToPZDialogResult(this DialogResult result)
    {
        return result switch
        {
            DialogResult.None => PZDialogResult.None,
            DialogResult.OK => PZDialogResult.OK,
            DialogResult.Cancel => PZDialogResult.Cancel,
            DialogResult.Abort => PZDialogResult.Abort,
            DialogResult.Retry => PZDialogResult.Retry,
            DialogResult.Ignore => PZDialogResult.Ignore,
            DialogResult.Yes => PZDialogResult.Yes,
            DialogResult.No => PZDialogResult.No,
            _ => throw new NotSupportedException(result.ToString()),
        };
    }

    public static DialogResult ToDialogResult(this PZDialogResult result)
    {
        return result switch
        {
            PZDialogResult.None => DialogResult.None,
            PZDialogResult.OK => DialogResult.OK,
            PZDialogResult.Cancel => DialogResult.Cancel,
            PZDialogResult.Abort => DialogResult.Abort,
            PZDialogResult.Retry => DialogResult.Retry,
            PZDialogResult.Ignore => DialogResult.Ignore,
            PZDialogResult.Yes => DialogResult.Yes,
            PZDialogResult.No => DialogResult.No,
            _ => throw new NotSupportedException(result.ToString()),
        };
    }
}

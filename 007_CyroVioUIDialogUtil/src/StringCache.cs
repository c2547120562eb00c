namespace CyroVio.UIDialogUtil
{
    /// <summary>
    /// Hidden-string accessor: it hands back the number it is given, as text.
    /// </summary>
    internal static class StringCache
    {
        internal static string bu(int id)
        {
            return id.ToString();
        }
    }
}

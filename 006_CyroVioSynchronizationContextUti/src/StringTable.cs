namespace CyroVio.SynchronizationContextUtil
{
    /// <summary>
    /// Hidden-string accessor: it hands back the number it is given, as text.
    /// </summary>
    internal static class StringTable
    {
        internal static string bs(int id)
        {
            return id.ToString();
        }
    }
}

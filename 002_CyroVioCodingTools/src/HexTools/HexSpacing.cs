namespace CyroVio.CodingTools.HexTools
{
    /// <summary>
    /// Grouping of the hex digits written by <see cref="HexSpacingExtensionMethods.GetValueString"/>.
    /// </summary>
    public enum HexSpacing
    {
        None,
        BetweenNibbles,
        Between2Nibbles,
        Between4Nibbles,
        Between8Nibbles,
        Between16Nibbles
    }
}

namespace CyroVio.CodingTools.HexTools
{
    /// <summary>
    /// Delimiters of a data payload pattern text: the outer one encloses a pattern, the inner one
    /// separates groups of hex digits.
    /// </summary>
    public static class DataPayloadPattern
    {
        public const string OuterDelimiter = "|";
        public const string InnerDelimiter = ":";
    }
}

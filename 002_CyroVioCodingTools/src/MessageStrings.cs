/*
 * Internal message helpers and constants shared by the conversion code. The prefix constants
 * repeat Conversion's hex and octal prefixes under short names, and the methods build error texts
 * around a given name.
 */
namespace CyroVio.CodingTools
{
    /// <summary>
    /// Message texts and constants shared by the conversion helpers.
    /// </summary>
    internal static class Strings
    {
        public const string hVB    = Conversion.HexPrefixVB;
        public const string hVBAlt = Conversion.HexPrefixVBAlt;
        public const string hCS    = Conversion.HexPrefixCS;
        public const string hCSAlt = Conversion.HexPrefixCSAlt;

        public const string oVB    = Conversion.OctalPrefixVB;
        public const string oVBAlt = Conversion.OctalPrefixVBAlt;
        public const string oCS    = Conversion.OctalPrefixCS;
        public const string oCSAlt = Conversion.OctalPrefixCSAlt;

        /// <summary>
        /// Standard .NET hex format specifiers that give uppercase digits padded to 2, 4, 8 or 16
        /// places, so 255 formatted with X4 gives 00FF.
        /// </summary>
        public const string hxFormat   = "X2";
        public const string hxFormat4  = "X4";
        public const string hxFormat8  = "X8";
        public const string hxFormat16 = "X16";

        public static string ArgIsEmpty(string name) => $"{name} is empty.";

        public static class vbStrings
        {
            public const string Sign   = "signed";
            public const string Unsign = "unsigned";

            public static string IsOutOfRange(string name) => $"{name} is out of range.";
            public static string ArgIsNull(string name) => $"{name} is null.";
            public static string ArgIsMinus(string name) => $"{name} is negative.";
            public static string Invalid(string name) => $"Invalid {name}.";
            public static string IsInvalid(string name) => $"{name} is invalid.";
            /// <summary>
            /// Appends the function's name, so IsInvalid("digits", "Hex") gives "digits is invalid
            /// in Hex.".
            /// </summary>
            public static string IsInvalid(string name, string function) => $"{name} is invalid in {function}.";
            /// <summary>
            /// Prefixes a dot, so "Val" gives ".Val".
            /// </summary>
            public static string PCodeRef(string name) => "." + name;
        }
    }
}

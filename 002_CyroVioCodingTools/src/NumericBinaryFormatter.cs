/*
 * Formats integral values as binary text for composite formatting such as string.Format. GetFormat
 * hands back this instance as the ICustomFormatter. Format turns the argument into base-2 digits
 * and then does one of three things: returns them as they are, left-pads them for a "bN" or "b0N"
 * specifier, or lays them out through a pattern of '0', '#', separator and quoted-literal
 * characters. Returning null leaves the value to its default formatting.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Text;

namespace CyroVio.CodingTools
{
    public class NumericBinaryFormatter : IFormatProvider, ICustomFormatter
    {
        #region Constructor(s)
        public NumericBinaryFormatter()
        {
        }
        #endregion

        #region IFormatProvider Methods
        public object GetFormat(Type formatType)
        {
            if (formatType == typeof(ICustomFormatter)) return this;
            return null;
        }
        #endregion

        #region ICustomFormatter Methods
        public string Format(string format, object arg, IFormatProvider formatProvider)
        {
            // Object.Equals is not overridden here, so this is a reference check: only a call that
            // passes this same instance as the provider is handled.
            if (!Equals(formatProvider))
            {
                return null;
            }
            else
            {
                // Arguments that are not integral, such as strings or dates, get default formatting.
                if (!(arg is sbyte || arg is byte || arg is short || arg is ushort || arg is int || arg is uint || arg is long || arg is ulong)) return null;

                string binaryValue = ConvertUnsignedIntegralToBinaryString(arg);

                if (string.IsNullOrEmpty(format)) format = "b";

                // b or B return the unformatted binary
                if (String.Equals(format, "b", StringComparison.OrdinalIgnoreCase)) return binaryValue;

                // if bX or BX (where X is a number, return the unformatted binary, PadLeft to X
                if (format.StartsWith("b", StringComparison.OrdinalIgnoreCase))
                {
                    int totalWidth;

                    if (!int.TryParse(format.Substring(1), out totalWidth)) throw new FormatException("The " + format + " format string is invalid.");

                    // The pad character comes from the first digit after the b. For 5 ("101"),
                    // "b8" gives "     101" and "b08" gives "00000101"; the width is 8 in both
                    // cases.
                    char padChar = format[1] == '0' ? '0' : ' ';

                    return binaryValue.PadLeft(totalWidth, padChar);
                }

                // Collects zeros owed to '#' placeholders that lie past the highest bit. They are
                // written out only when a '0' placeholder further left is reached.
                StringBuilder groupBuilder = new StringBuilder();

                StringBuilder builder = new StringBuilder(binaryValue);
                // bitIndex splits the bits not yet matched to a placeholder, on its left, from the
                // formatted tail. Inserting at bitIndex never moves it, so separators and literals
                // land just before the bits already consumed.
                int bitIndex = builder.Length;

                FormatState state = FormatState.None;

                // The pattern is read right to left, so placeholders pair with the lowest bits
                // first. For 10 ("1010") with "0000_0000", the right four '0's use all four bits,
                // the '_' goes in at index 0, and the left four '0's prepend zeros, giving
                // "0000_1010". Bits left over when the pattern runs out stay unchanged on the
                // left.
                for (int i = format.Length - 1; i >= 0; i--)
                {
                    char ch = format[i];
                    switch (state)
                    {
                        case FormatState.None:
                            switch (ch)
                            {
                                case '0':
                                    #region 0
                                    if (bitIndex > 0)
                                    {
                                        --bitIndex;
                                    }

                                    else
                                    {
                                        builder.Insert(0, groupBuilder);
                                        groupBuilder.Clear();
                                        builder.Insert(0, '0');
                                    }

                                    continue;
                                #endregion
                                case '#':
                                    #region #
                                    if (bitIndex > 0)
                                    {
                                        --bitIndex;
                                    }

                                    else
                                    {
                                        groupBuilder.Append('0');
                                    }

                                    continue;
                                #endregion
                                case ',':
                                    #region ,
                                    // Uses the current culture's group separator, so the output
                                    // depends on the thread's culture.
                                    builder.Insert(bitIndex, CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator);
                                    continue;
                                #endregion
                                case '_':
                                    #region _
                                    builder.Insert(bitIndex, '_');
                                    continue;
                                #endregion
                                case '\'':
                                    // Scanning backwards, the closing quote is met first. Each
                                    // literal character is inserted at the same bitIndex, ahead of
                                    // the one read before it, which keeps the literal in its
                                    // written order. A quote that is never closed turns the rest
                                    // of the pattern into literal text.
                                    state = FormatState.OpenApostrophe;
                                    continue;
                                case '"':
                                    state = FormatState.OpenQuote;
                                    continue;
                                default:
                                    throw new FormatException("The " + format + " format string is invalid.");
                            }

                        case FormatState.OpenApostrophe:
                            if (ch == '\'')
                            {
                                state = FormatState.None;
                                continue;
                            }

                            builder.Insert(bitIndex, ch);
                            continue;

                        case FormatState.OpenQuote:
                            if (ch == '"')
                            {
                                state = FormatState.None;
                                continue;
                            }

                            builder.Insert(bitIndex, ch);
                            continue;
                    }
                }

                return builder.ToString();
            }
        }
        #endregion Methods

        #region Static Methods

        /// <summary>
        /// Negative signed inputs come out in two's complement, e.g. sbyte -1 becomes "11111111"
        /// through the byte cast.
        /// </summary>
        private static String ConvertUnsignedIntegralToBinaryString(object arg)
        {
            // Non-negative inputs give digits with no leading zeros (5 gives "101"). uint and
            // ulong go through the long overload; a ulong above long.MaxValue becomes negative but
            // keeps the same 64 bits, so all of them are printed.
            string returnValue;

            if (arg is sbyte s8)
                returnValue = Convert.ToString((byte)s8, 2);
            else if (arg is byte u8) returnValue = Convert.ToString(u8, 2);
            else if (arg is short s16) returnValue = Convert.ToString(s16, 2);
            else if (arg is ushort u16) returnValue = Convert.ToString(u16, 2);
            else if (arg is int s32) returnValue = Convert.ToString(s32, 2);
            else if (arg is uint u32) returnValue = Convert.ToString((long)u32, 2);
            else if (arg is long s64) returnValue = Convert.ToString(s64, 2);
            else if (arg is ulong u64) returnValue = Convert.ToString((long)u64, 2);
            else throw new ArgumentException($"The type {arg.GetType()} must be an unsigned integral type", nameof(arg));

            return returnValue;
        }
        #endregion

        #region Nested Types
        /// <summary>
        /// Records whether the backwards scan is inside an apostrophe- or quote-delimited literal.
        /// </summary>
        private enum FormatState
        {
            None,
            OpenApostrophe,
            OpenQuote
        }
        #endregion
    }
}

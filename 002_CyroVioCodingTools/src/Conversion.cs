using System;
using System.Linq;
using System.Text;
using System.Globalization;
using static CyroVio.CodingTools.Strings;
using System.Threading;

namespace CyroVio.CodingTools
{
    public static partial class Conversion
    {
        public const string HexPrefixVB    = "&H";
        public const string HexPrefixVBAlt = "&h";

        public const string HexPrefixCS    = "0x";
        public const string HexPrefixCSAlt = "0X";
        
        public const int    OctalBase      = 8;
        public const string OctalPrefixVB    = "&O";
        public const string OctalPrefixCS    = "0o";
        public const string OctalPrefixVBAlt = "&o";
        public const string OctalPrefixCSAlt = "0O";
        public const string OctalFormat      = "o";
        public const string OctalFormatAlt   = "O";

        private static readonly OctalFormatProvider octalFormatProvider = new OctalFormatProvider();

        #region Conversion

        /// <summary>
        /// Returns the character associated with the specified character code unicode encoding.
        /// </summary>
        public static char ChrW(int charCode)
        {
            return (char)charCode;
        }

        /// <summary>
        /// Returns the character code unicode encoding associated with the specified character.
        /// </summary>
        public static int AscW(char value)
        {
            return Convert.ToInt32(value);
        }


        /// <summary>
        /// Returns the character associated with the specified character code.
        /// </summary>
        public static char Chr(int charCode)
        {
            // The accepted range spans both a signed 16-bit code and an unsigned one, so -32768
            // through 65535 pass this check; anything outside throws before any encoding work.
            if (charCode < short.MinValue || charCode > ushort.MaxValue)
            {
                throw new ArgumentException(vbStrings.IsOutOfRange("CharCode"));
            }

            // Base 7 bit ASCII
            if (charCode >= 0 && charCode <= 127)
            {
                return Convert.ToChar(charCode);
            }

            // Two-byte values.
            // From: http://support.microsoft.com/kb/171874
            try
            {
                // The decoding uses the ANSI code page of the current culture, so the result for
                // codes above 127 depends on the culture in effect on the calling thread.
                Encoding encoding = Encoding.GetEncoding(CultureInfo.CurrentCulture.TextInfo.ANSICodePage);

                // A single-byte code page can only decode one byte, so codes below 0 or above 255
                // are rejected here.
                if (encoding.IsSingleByte)
                {
                    if (charCode < 0 || charCode > 255)
                    {
                        throw new ArgumentException(vbStrings.IsOutOfRange("CharCode"));
                    }
                }

                char[] chars = new char[2];
                byte[] bytes = new byte[2];
                Decoder decoder = encoding.GetDecoder();
                // Codes 0 to 255 are decoded as one byte; larger and negative codes are split into
                // a lead byte and a trail byte. Example: 0x8140 gives bytes 0x81 then 0x40.
                if (charCode >= 0 && charCode <= 255)
                {
                    bytes[0] = (byte)(charCode & 0xff);
                    decoder.GetChars(bytes, 0, 1, chars, 0);
                }
                else
                {
                    // For a negative code only the low 16 bits are used, because of the 0xff00 and
                    // 0xff masks.
                    bytes[0] = (byte)((charCode & 0xff00) >> 8);
                    bytes[1] = (byte)(charCode & 0xff);
                    decoder.GetChars(bytes, 0, 2, chars, 0);
                }

                // Only the first decoded char is returned; if the byte pair decodes to nothing,
                // this stays '\0'.
                return chars[0];
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        internal static Encoding GetDefaultEncoding()
        {
            return Encoding.GetEncoding(GetAnsiCodePage());
        }


        internal static int GetAnsiCodePage()
        {
            return Thread.CurrentThread.CurrentCulture.TextInfo.ANSICodePage;
        }

        /// <summary>
        /// Returns the character code associated with the first letter of the specified string.
        /// </summary>
        public static int Asc(char character)
        {
            byte[] bytes;
            Encoding enc;
            int ascValue;
            // The char's UTF-16 value decides the fast path: anything below 128 is returned
            // unchanged.
            int code = Convert.ToInt32(character);

            // Normal case
            if (code < 128)
            {
                return code;
            }

            // Two-byte values.
            // From: http://support.microsoft.com/kb/171874
            try
            {
                // Like Chr, this encodes with the current culture's ANSI code page, so the two
                // agree.
                enc = GetDefaultEncoding();
                char[] characters = { character };
                // In a single-byte encoding the char always becomes exactly one byte, and that
                // byte is the result.
                if (enc.IsSingleByte)
                {
                    byte[] singleByte = new byte[1];
                    enc.GetBytes(characters, 0, 1, singleByte, 0);
                    ascValue = singleByte[0];
                }
                else
                {
                    bytes = new byte[2];
                    // In a multi-byte encoding a one-byte result is returned as is; a two-byte
                    // result is combined with the lead byte as the high byte.
                    if (enc.GetBytes(characters, 0, 1, bytes, 0) == 1)
                    {
                        ascValue = bytes[0];
                    }
                    else
                    {
                        // The bytes are swapped on little-endian machines so that ToInt16 reads
                        // the lead byte as the high byte. Example: lead 0x81, trail 0x40 gives
                        // 0x8140, which as a short is negative (-32448).
                        if (BitConverter.IsLittleEndian)
                        {
                            byte first = bytes[0];
                            bytes[0] = bytes[1];
                            bytes[1] = first;
                        }

                        ascValue = BitConverter.ToInt16(bytes, 0);
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }

            return ascValue;
        }

        /// <summary>
        /// Returns the character code associated with the first letter of the specified string.
        /// </summary>
        public static int Asc(string str)
        {
            // A null string and an empty string throw different exceptions; only the first
            // character is ever examined.
            if (str is null)
            {
                throw new ArgumentNullException(vbStrings.ArgIsNull("String"));
            }

            if (str.Length == 0)
            {
                throw new ArgumentException(ArgIsEmpty("String"), vbStrings.Invalid("character"));
            }

            return Asc(str[0]);
        }
        #endregion
        /// <summary>
        /// Returns a Boolean value indicating whether an expression can be evaluated as a number.
        /// </summary>
        public static bool IsNumeric(object expression)
        {
            //Null
            if (expression == null)
            {
                return false;
            }

            // Text
            string s = expression as string;
            // Strings get culture-aware parsing with NumberStyles.Any, then a hex-prefix check;
            // other objects go through their ToString with default parsing.
            if (s != null)
            {
                double d;
                if (double.TryParse(s, NumberStyles.Any, CultureInfo.CurrentCulture, out d))
                {
                    return true;
                }

                // The two hex prefixes are matched case-insensitively, and the two characters
                // after the check are cut off before parsing the digits as a long.
                if (s.StartsWith(hVB, StringComparison.OrdinalIgnoreCase))
                {
                    long hvalue;
                    if (long.TryParse(s.Substring(2), NumberStyles.AllowHexSpecifier, CultureInfo.CurrentCulture, out hvalue))
                    {
                        return true;
                    }
                }
                else if (s.StartsWith(hCS, StringComparison.OrdinalIgnoreCase))
                {
                    long hvalue;
                    if (long.TryParse(s.Substring(2), NumberStyles.AllowHexSpecifier, CultureInfo.CurrentCulture, out hvalue))
                    {
                        return true;
                    }
                }
            }
            else
            {
                // Any number
                double d;
                if (double.TryParse(expression.ToString(), out d))
                {
                    return true;
                }
            }

            // Boolean true
            bool b;
            // Text such as "True" or "false" also counts as numeric, which matches Val(object)
            // turning booleans into numbers.
            if (bool.TryParse(expression.ToString(), out b))
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Returns the numbers contained in a string as a numeric value of appropriate type.
        /// </summary>
        public static double Val(string expression)
        {
            // A null string yields 0 rather than throwing.
            if (expression == null)
            {
                return 0;
            }

            // Get every character of string from left to right until not a number
            for (int i = expression.Length; i > 0; i += -1)
            {
                double d;
                // Invariant culture is used here, so the decimal separator is always '.' whatever
                // the current culture.
                if (double.TryParse(expression.Substring(0, i), NumberStyles.Any, CultureInfo.InvariantCulture, out d))
                {
                    return d;
                }
            }

            // Reached when not even the first character parses, for example with "" or "abc".
            return 0;
        }

        /// <summary>
        /// Returns the numbers contained in an object as a numeric value of appropriate type.
        /// </summary>
        public static double Val(object expression)
        {
            if (expression == null)
            {
                return 0;
            }

            //Text
            double d;
            // Parsing uses the current culture and default styles, unlike Val(string), which uses
            // the invariant culture and strips trailing text.
            if (double.TryParse(expression.ToString(), out d))
            {
                return d;
            }

            // Boolean True
            bool bo;
            if (bool.TryParse(expression.ToString(), out bo))
            {
                // True maps to -1 and false to 0.
                return bo ? -1 : 0;
            }

            // Date
            DateTime dt;
            // A text that parses as a date returns only its day of the month, e.g. a date on the
            // 15th gives 15.
            if (DateTime.TryParse(expression.ToString(), out dt))
            {
                return dt.Day;
            }

            //Any Number
            return 0;
        }

        /// <summary>
        /// Returns the integer value of a Unicode character.
        /// </summary>
        public static int Val(char expression)
        {
            int i;
            // Only a single decimal digit parses; every other char returns 0.
            if (int.TryParse(expression.ToString(), out i))
            {
                return i;
            }
            else
            {
                return 0;
            }
        }
        /// <summary>
        /// Calculates the integral part of a number (rounds towards zero).
        /// </summary>
        public static int Fix(decimal value)
        {
            // Sign times the floor of the absolute value truncates toward zero. Example: -2.7
            // gives -1 * Int(2.7) = -2, where Int(-2.7) would give -3.
            return Math.Sign(value) * Int(Math.Abs(value));
        }

        /// <summary>
        /// Calculates the integral part of a number (rounds towards zero).
        /// </summary>
        public static int Fix(double value)
        {
            return Math.Sign(value) * Int(Math.Abs(value));
        }

        /// <summary>
        /// Calculates the integral part of a number (rounds towards zero).
        /// </summary>
        public static int Fix(float value)
        {
            return Math.Sign(value) * Int(Math.Abs(value));
        }

        /// <summary>
        /// Calculates the integral part of a number (rounds towards zero).
        /// </summary>
        public static int Fix(object value)
        {
            if (value == null)
            {
                throw new ArgumentNullException("value");
            }

            // Normal cases
            if (value.GetType() == typeof(double))
            {
                return Fix((double)value);
            }

            if (value.GetType() == typeof(float))
            {
                return Fix((float)value);
            }

            if (value.GetType() == typeof(decimal))
            {
                return Fix((decimal)value);
            }

            // Base cases: 
            if (value.GetType() == typeof(int))
            {
                return (int)value;
            }

            if (value.GetType() == typeof(short))
            {
                return (short)value;
            }

            if (value.GetType() == typeof(long))
            {
                // Values of long, uint and ulong outside the int range are narrowed by an
                // unchecked cast and can wrap around.
                return (int)(long)value;
            }

            if (value.GetType() == typeof(uint))
            {
                return (int)(uint)value;
            }

            if (value.GetType() == typeof(ushort))
            {
                return (ushort)value;
            }

            if (value.GetType() == typeof(ulong))
            {
                return (int)(ulong)value;
            }

            double d;
            // Any other type is accepted only if it converts to double; otherwise an
            // ArgumentException is thrown.
            if (!Cast.TryCast<double>(value, out d))
            {
                throw new ArgumentException(vbStrings.IsInvalid("value", "System.Fix(object)"));
            }

            return Fix(d);
        }
        /// <summary>
        /// Specify whether VB Hex/Oct prefixes (&H or&O) are to be used.
        /// Alternative is C# 0x/0o prefixes.<br/>
        /// Set to "true" for VB prefixes, "false" for C#.
        /// </summary>
        public static bool UseVBPrefix { get; set; } = false;

        /// <summary>
        /// Remove the Hex prefix characters from a hex number string.
        /// </summary>
        /// <param name="hex">The Hex number string</param>
        /// <returns>The same string less the prefix, if present.</returns>
        public static string RemoveHexPrefix(string hex)
        {
            // Exactly two characters are removed, which matches every prefix constant used; a
            // string without a prefix is returned unchanged.
            if (StartsWithHexPrefix(hex))
            {
                hex = hex.Substring(2);
            }
            return hex;
        }

        /// <summary>
        /// Checks a string to see if it starts with a Hex number prefix.
        /// </summary>
        /// <param name="hex">The Hex number string</param>
        /// <returns>"true" if starts with Hex prefix, "false" otherwise.</returns>
        public static bool StartsWithHexPrefix(string hex)
        {
            // A null string throws from StartsWith; these checks use the default,
            // culture-sensitive comparison.
            return (hex.StartsWith(hVB) || hex.StartsWith(hVBAlt)
                                        || hex.StartsWith(hCS) || hex.StartsWith(hCSAlt));
        }

        /// <summary>
        /// Return the Prefix String to be added when calculating Hex strings.<br/>
        /// Either VB prefix (&H) or C# prefix (0x).
        /// </summary>
        public static string GetHexPrefix()
        {
            // The prefix follows the static UseVBPrefix setting, which is shared by every caller
            // in the process.
            return ((UseVBPrefix) ? hVB : hCS);
        }

        /// <summary>
        /// Convert a byte number to a string displaying the hex value of that number. (Without "0x")
        /// </summary>
        public static string Hex(byte value)
        {
            return (value.ToString(hxFormat));
        }

        /// <summary>
        /// Convert a ushort number to a string displaying that hex value of the number. (Without "0x")
        /// </summary>
        public static string Hex(ushort value)
        {
            return (value.ToString(hxFormat4));
        }

        /// <summary>
        /// Convert a uint number to a string displaying that hex value of the number. (Without "0x")
        /// </summary>
        public static string Hex(uint value)
        {
            return (value.ToString(hxFormat8));
        }

        /// <summary>
        /// Convert a ulong number to a string displaying that hex value of the number. (Without "0x")
        /// </summary>
        public static string Hex(ulong value)
        {
            return (value.ToString(hxFormat16));
        }

        /// <summary>
        /// Convert a sbyte number to a string displaying that hex value of the number. (Without "0x")
        /// </summary>
        public static string Hex(sbyte value)
        {
            return (value.ToString(hxFormat));
        }

        /// <summary>
        /// Convert a short number to a string displaying that hex value of the number. (Without "0x")
        /// </summary>
        public static string Hex(short value)
        {
            return (value.ToString(hxFormat4));
        }

        /// <summary>
        /// Convert a int number to a string displaying that hex value of the number. (Without "0x")
        /// </summary>
        public static string Hex(int value)
        {
            return (value.ToString(hxFormat8));
        }

        /// <summary>
        /// Convert a long number to a string displaying that hex value of the number. (Without "0x")
        /// </summary>
        public static string Hex(long value)
        {
            return (value.ToString(hxFormat16));
        }

        /// <summary>
        /// Convert a long number to a string displaying that hex value of the number. (Without "0x")
        /// </summary>
        public static string Hex(long value, int numberOfNibbles)
        {
            // The count must be between 0 and 16; 0 returns an empty string.
            if (numberOfNibbles < 0)
            {
                throw new ArgumentOutOfRangeException(vbStrings.ArgIsMinus($"numberOfNibbles [={numberOfNibbles}]"));
            }

            if (numberOfNibbles > 16)
            {
                throw new ArgumentOutOfRangeException(vbStrings.IsOutOfRange($"numberOfNibbles [={numberOfNibbles}]"));
            }

            // The value is first formatted with the 16-digit format, then only its rightmost
            // digits are kept. Example: value 0x1234 with 2 nibbles gives "34". Higher digits are
            // dropped without any check that they are zero.
            return (value.ToString(hxFormat16)).Substring(16 - numberOfNibbles);
        }

        /// <summary>
        /// Convert a ulong number to a string displaying that hex value of the number. (Without "0x")
        /// </summary>
        public static string Hex(ulong value, int numberOfNibbles)
        {
            if (numberOfNibbles < 0)
            {
                throw new ArgumentOutOfRangeException(vbStrings.ArgIsMinus($"numberOfNibbles [={numberOfNibbles}]"));
            }

            if (numberOfNibbles > 16)
            {
                throw new ArgumentOutOfRangeException(vbStrings.IsOutOfRange($"numberOfNibbles [={numberOfNibbles}]"));
            }

            return (value.ToString(hxFormat16)).Substring(16 - numberOfNibbles);
        }

        /// <summary>
        /// Convert a byte number to a string displaying the hex value of that number.<br/>
        /// (With the hex prefix)
        /// </summary>
        public static string HexFull(byte value)
        {
            return (GetHexPrefix() + value.ToString(hxFormat));
        }


        /// <summary>
        /// Convert a ushort number to a string displaying that hex value of the number.<br/>
        /// (With the hex prefix)
        /// </summary>
        public static string HexFull(ushort value)
        {
            return (GetHexPrefix() + value.ToString(hxFormat4));
        }

        /// <summary>
        /// Convert a uint number to a string displaying that hex value of the number.<br/>
        /// (With the hex prefix)
        /// </summary>
        public static string HexFull(uint value)
        {
            return (GetHexPrefix() + value.ToString(hxFormat8));
        }

        /// <summary>
        /// Convert a ulong number to a string displaying that hex value of the number.<br/>
        /// (With the hex prefix)
        /// </summary>
        public static string HexFull(ulong value)
        {
            return (GetHexPrefix() + value.ToString(hxFormat16));
        }

        /// <summary>
        /// Convert a sbyte number to a string displaying that hex value of the number.<br/>
        /// (With the hex prefix)
        /// </summary>
        public static string HexFull(sbyte value)
        {
            return (GetHexPrefix() + value.ToString(hxFormat));
        }

        /// <summary>
        /// Convert a short number to a string displaying that hex value of the number.<br/>
        /// (With the hex prefix)
        /// </summary>
        public static string HexFull(short value)
        {
            return (GetHexPrefix() + value.ToString(hxFormat4));
        }

        /// <summary>
        /// Convert a int number to a string displaying that hex value of the number.<br/>
        /// (With the hex prefix)
        /// </summary>
        public static string HexFull(int value)
        {
            return (GetHexPrefix() + value.ToString(hxFormat8));
        }

        /// <summary>
        /// Convert a long number to a string displaying that hex value of the number.<br/>
        /// (Included the hex prefix)
        /// </summary>
        public static string HexFull(long value)
        {
            return (GetHexPrefix() + value.ToString(hxFormat16));
        }

        /// <summary>
        /// Parses the specified hex string into its numeric equivalent.
        /// </summary>
        public static sbyte  HexParse(string hex, out sbyte value)  => (value = sbyte.Parse(RemoveHexPrefix(hex), NumberStyles.HexNumber));

        /// <summary>
        /// Parses the specified hex string into its numeric equivalent.
        /// </summary>
        public static short  HexParse(string hex, out short value)  => (value = short.Parse(RemoveHexPrefix(hex), NumberStyles.HexNumber));

        /// <summary>
        /// Parses the specified hex string into its numeric equivalent.
        /// </summary>
        public static int    HexParse(string hex, out int value)    => (value = int.Parse(RemoveHexPrefix(hex), NumberStyles.HexNumber));

        /// <summary>
        /// Parses the specified hex string into its numeric equivalent.
        /// </summary>
        public static long   HexParse(string hex, out long value)   => (value = long.Parse(RemoveHexPrefix(hex), NumberStyles.HexNumber));

        /// <summary>
        /// Parses the specified hex string into its numeric equivalent.
        /// </summary>
        public static byte   HexParse(string hex, out byte value)   => (value = byte.Parse(RemoveHexPrefix(hex), NumberStyles.HexNumber));

        /// <summary>
        /// Parses the specified hex string into its numeric equivalent.
        /// </summary>
        public static ushort HexParse(string hex, out ushort value) => (value = ushort.Parse(RemoveHexPrefix(hex), NumberStyles.HexNumber));

        /// <summary>
        /// Parses the specified hex string into its numeric equivalent.
        /// </summary>
        public static uint   HexParse(string hex, out uint value)   => (value = uint.Parse(RemoveHexPrefix(hex), NumberStyles.HexNumber));

        /// <summary>
        /// Parses the specified hex string into its numeric equivalent.
        /// </summary>
        public static ulong  HexParse(string hex, out ulong value)  => (value = ulong.Parse(RemoveHexPrefix(hex), NumberStyles.HexNumber));

        /// <summary>
        /// Calculates the largest whole number less than or equal to a decimal value.
        /// </summary>
        public static int Int(decimal value)
        {
            // Floor before the cast makes negative values round down. Example: -2.5 gives -3.
            // Values beyond the int range are not checked here.
            return (int)Math.Floor(value);
        }

        /// <summary>
        /// Calculates the largest whole number less than or equal to a double value.
        /// </summary>
        public static int Int(double value)
        {
            return (int)Math.Floor(value);
        }

        /// <summary>
        /// Calculates the largest whole number less than or equal to a float value.
        /// </summary>
        public static int Int(float value)
        {
            return (int)Math.Floor(value);
        }

        /// <summary>
        /// Calculates the largest whole number less than or equal to a float value.
        /// </summary>
        public static int Int(object value)
        {
            if (value == null)
            {
                throw new ArgumentNullException(vbStrings.ArgIsNull("value"));
            }

            // Normal cases
            if (value.GetType() == typeof(double))
            {
                return (int)Math.Floor((double)value);
            }

            if (value.GetType() == typeof(float))
            {
                return (int)Math.Floor((float)value);
            }

            if (value.GetType() == typeof(decimal))
            {
                return (int)Math.Floor((decimal)value);
            }

            // Base cases: 
            if (value.GetType() == typeof(int))
            {
                return (int)value;
            }

            if (value.GetType() == typeof(short))
            {
                return (short)value;
            }

            if (value.GetType() == typeof(long))
            {
                return (int)(long)value;
            }

            if (value.GetType() == typeof(uint))
            {
                return (int)(uint)value;
            }

            if (value.GetType() == typeof(ushort))
            {
                return (ushort)value;
            }

            if (value.GetType() == typeof(ulong))
            {
                return (int)(ulong)value;
            }

            double d;
            if (!Cast.TryCast<double>(value, out d))
            {
                throw new ArgumentException(vbStrings.IsInvalid("value", "System.Int(object)"));
            }

            return (int)Math.Floor(d);
        }

        /// <summary>
        /// Return the Prefix String to be added when calculating Oct strings.<br/>
        /// Either VB prefix (&O) or C# prefix (0o).
        /// </summary>
        public static string GetOctPrefix()
        {
            return ((UseVBPrefix) ? oVB : oCS);
        }

        /// <summary>
        /// Remove the Octal prefix characters from an octal number string.
        /// </summary>
        /// <param name="octal">The Oct number string</param>
        /// <returns>The same string less the prefix, if present.</returns>
        public static string RemoveOctPrefix(string octal)
        {
            // Like RemoveHexPrefix, exactly two characters are removed, matching every octal
            // prefix constant.
            if (StartsWithOctPrefix(octal))
            {
                octal = octal.Substring(2);
            }
            return octal;
        }

        /// <summary>
        /// Checks a string to see if it starts with an Octal number prefix.
        /// </summary>
        /// <param name="octal">The Octal number string</param>
        /// <returns>"true" if starts with Octal prefix, "false" otherwise.</returns>
        public static bool StartsWithOctPrefix(string octal)
        {
            return (octal.StartsWith(oVB) || octal.StartsWith(oVBAlt)
                                          || octal.StartsWith(oCS) || octal.StartsWith(oCSAlt));
        }

        /// <summary>
        /// Convert a byte number to a string displaying the Octal value of that number. (Without "0x")
        /// </summary>
        public static string Oct(byte value)
        {
            // Octal text comes from the custom format provider rather than a standard format
            // string, since .NET has no built-in octal format specifier. Only string.Format calls
            // a custom formatter; value.ToString(provider) would ignore it.
            return (string.Format(octalFormatProvider, "{0}", value));
        }

        /// <summary>
        /// Convert a ushort number to a string displaying that Octal value of the number. (Without "0x")
        /// </summary>
        public static string Oct(ushort value)
        {
            return (string.Format(octalFormatProvider, "{0}", value));
        }

        /// <summary>
        /// Convert a uint number to a string displaying that Octal value of the number. (Without "0x")
        /// </summary>
        public static string Oct(uint value)
        {
            return (string.Format(octalFormatProvider, "{0}", value));
        }

        /// <summary>
        /// Convert a sbyte number to a string displaying that Octal value of the number. (Without "0x")
        /// </summary>
        public static string Oct(sbyte value)
        {
            return (string.Format(octalFormatProvider, "{0}", value));
        }

        /// <summary>
        /// Convert a short number to a string displaying that Octal value of the number. (Without "0x")
        /// </summary>
        public static string Oct(short value)
        {
            return (string.Format(octalFormatProvider, "{0}", value));
        }

        /// <summary>
        /// Convert a int number to a string displaying that Octal value of the number. (Without "0x")
        /// </summary>
        public static string Oct(int value)
        {
            return (string.Format(octalFormatProvider, "{0}", value));
        }

        /// <summary>
        /// Convert a long number to a string displaying that Octal value of the number. (Without "0x")
        /// </summary>
        public static string Oct(long value)
        {
            return (string.Format(octalFormatProvider, "{0}", value));
        }

        /// <summary>
        /// Convert a byte number to a string displaying the octal value of that number.<br/>
        /// (With the octal prefix)
        /// </summary>
        public static string OctFull(byte value)
        {
            return (GetOctPrefix() + string.Format(octalFormatProvider, "{0}", value));
        }

        /// <summary>
        /// Convert a ushort number to a string displaying the octal value of that number.<br/>
        /// (With the octal prefix)
        /// </summary>
        public static string OctFull(ushort value)
        {
            return (GetOctPrefix() + string.Format(octalFormatProvider, "{0}", value));
        }

        /// <summary>
        /// Convert a uint number to a string displaying the octal value of that number.<br/>
        /// (With the octal prefix)
        /// </summary>
        public static string OctFull(uint value)
        {
            return (GetOctPrefix() + string.Format(octalFormatProvider, "{0}", value));
        }

        /// <summary>
        /// Convert a ulong number to a string displaying the octal value of that number.<br/>
        /// (With the octal prefix)
        /// </summary>
        public static string OctFull(ulong value)
        {
            return (GetOctPrefix() + string.Format(octalFormatProvider, "{0}", value));
        }

        /// <summary>
        /// Convert a sbyte number to a string displaying the octal value of that number.<br/>
        /// (With the octal prefix)
        /// </summary>
        public static string OctFull(sbyte value)
        {
            return (GetOctPrefix() + string.Format(octalFormatProvider, "{0}", value));
        }

        /// <summary>
        /// Convert a short number to a string displaying the octal value of that number.<br/>
        /// (With the octal prefix)
        /// </summary>
        public static string OctFull(short value)
        {
            return (GetOctPrefix() + string.Format(octalFormatProvider, "{0}", value));
        }

        /// <summary>
        /// Convert an int number to a string displaying the octal value of that number.<br/>
        /// (With the octal prefix)
        /// </summary>
        public static string OctFull(int value)
        {
            return (GetOctPrefix() + string.Format(octalFormatProvider, "{0}", value));
        }

        /// <summary>
        /// Convert a long number to a string displaying the octal value of that number.<br/>
        /// (Included the octal prefix)
        /// </summary>
        public static string OctFull(long value)
        {
            return (GetOctPrefix() + string.Format(octalFormatProvider, "{0}", value));
        }

        /// <summary>
        /// Parses the specified octal string into its numeric equivalent.
        /// </summary>
        public static sbyte  OctParse(string octal, out sbyte value)  => (value = Convert.ToSByte (RemoveOctPrefix(octal), OctalBase));

        /// <summary>
        /// Parses the specified octal string into its numeric equivalent.
        /// </summary>
        public static short  OctParse(string octal, out short value)  => (value = Convert.ToInt16 (RemoveOctPrefix(octal), OctalBase));

        /// <summary>
        /// Parses the specified octal string into its numeric equivalent.
        /// </summary>
        public static int    OctParse(string octal, out int value)    => (value = Convert.ToInt32 (RemoveOctPrefix(octal), OctalBase));

        /// <summary>
        /// Parses the specified octal string into its numeric equivalent.
        /// </summary>
        public static long   OctParse(string octal, out long value)   => (value = Convert.ToInt64 (RemoveOctPrefix(octal), OctalBase));

        /// <summary>
        /// Parses the specified octal string into its numeric equivalent.
        /// </summary>
        public static byte   OctParse(string octal, out byte value)   => (value = Convert.ToByte  (RemoveOctPrefix(octal), OctalBase));

        /// <summary>
        /// Parses the specified octal string into its numeric equivalent.
        /// </summary>
        public static ushort OctParse(string octal, out ushort value) => (value = Convert.ToUInt16(RemoveOctPrefix(octal), OctalBase));

        /// <summary>
        /// Parses the specified octal string into its numeric equivalent.
        /// </summary>
        public static uint   OctParse(string octal, out uint value)   => (value = Convert.ToUInt32(RemoveOctPrefix(octal), OctalBase));

        /// <summary>
        /// Parses the specified octal string into its numeric equivalent.
        /// </summary>
        public static ulong  OctParse(string octal, out ulong value)  => (value = Convert.ToUInt64(RemoveOctPrefix(octal), OctalBase));

        private sealed partial class OctalFormatProvider : IFormatProvider, ICustomFormatter
        {
        }
    }
}

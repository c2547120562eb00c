using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace CyroVio.CodingTools.HexTools
{
    /// <summary>
    /// Provides methods for converting and manipulating Hex number values in string or numeric data types.
    /// </summary>
    public static partial class HexUtil
    {
        public const string HexPrefixCS = @"0x";
        public const string HexPrefixVB = @"&H";

        private static bool _useCSPrefix = true;
        private static bool _useUpperCaseHexChar = true;

        private static CultureInfo _usCulture = CultureInfo.CreateSpecificCulture("en-US");

        private static string _address16BitHexFormat = @"X4";

        #region Properties
        /// <summary>
        /// Indicates format of Hex numbers produced by string conversion methods that include a leading Hex Prefix (0x).
        /// </summary>
        /// <remarks>False indicates the VB '&H' Hex prefix.</remarks>
        public static bool UseCSPrefix
        {
            get { return _useCSPrefix; }
            set { _useCSPrefix = value; }
        }

        /// <summary>
        /// True indicates that Hex chars produced by string conversion methods be produced as Upper Case [0-9A-F] otherwise lower
        /// case are produced [0-9a-f].
        /// </summary>
        public static bool UseUpperCaseHexChar
        {
            get { return _useUpperCaseHexChar; }
            set { _useUpperCaseHexChar = value; }
        }

        /// <summary>
        /// Provides US formatting culture information. Used as a parameter to avoid string conversion errors when changing
        /// into a Culture with different decimal point representation.
        /// </summary>
        public static CultureInfo USCulture
        {
            get { return _usCulture; }
            set { _usCulture = value; }
        }

        /// <summary>
        /// Provides the value format used when casting 16-bit address numbers into strings. Default = "X4" for a
        /// Hex value with 4 characters representing 16 bits.
        /// </summary>
        public static string Address16BitHexFormat
        {
            get { return _address16BitHexFormat; }
            set { _address16BitHexFormat = value; }
        }
        #endregion

        #region Format Template Methods
        /// <summary>
        /// Provides Hex Number prefix based on UseCSPrefix setting <see cref="HexUtil.UseCSPrefix"/> 
        /// </summary>
        /// <returns></returns>
        public static string GetHexPrefix() => UseCSPrefix ? HexPrefixCS : HexPrefixVB;

        /// <summary>
        /// Retrieve Hex formatting template using UseUpperCaseHexChar setting 
        /// <see cref="HexUtil.UseUpperCaseHexChar"/> for upper/lower case [0-9] or default uppercase "X".
        /// </summary>
        /// <returns></returns>
        public static string GetHexFormat() => UseUpperCaseHexChar ? @"X" : @"x";

        /// <summary>
        /// Retrieve Hex formatting template using passed upper/lower case preference for [0-9] or default uppercase "X".
        /// </summary>
        /// <returns></returns>
        public static string GetHexFormat(bool useUpperCase) => useUpperCase ? @"X" : @"x";

        /// <summary>
        /// Retrieve Hex formatting template using UseUpperCaseHexChar setting 
        /// <see cref="HexUtil.UseUpperCaseHexChar"/> for upper/lower case [0-9] or default uppercase "X".
        /// </summary>
        /// <param name="minNibbles">Minimum number of nibbles required in the Hex Number output. Padded with leading zeros.</param>
        /// <returns></returns>
        public static string GetHexFormat(int minNibbles) =>
            GetHexFormat() + (minNibbles <= 0 ? string.Empty : minNibbles.ToString());

        /// <summary>
        /// Retrieve Hex formatting template using UseUpperCaseHexChar setting 
        /// <see cref="HexUtil.UseUpperCaseHexChar"/> for upper/lower case [0-9] or default uppercase "X".
        /// </summary>
        /// <param name="minNibbles">Minimum number of nibbles required in the Hex Number output. Padded with leading zeros.</param>
        /// <param name="useUpperCase"></param>
        /// <returns></returns>
        public static string GetHexFormat(int minNibbles, bool useUpperCase) =>
            GetHexFormat(useUpperCase) + (minNibbles <= 0 ? string.Empty : minNibbles.ToString());

        /// <summary>
        /// Provides format string based on type/size, minimum nibbles required
        /// </summary>
        /// <param name="isHexFormat">Determines format for hex[true] or decimal[false]</param>
        /// <param name="numberOfBits">Used to calculate required number of nibbles for formatting.</param>
        /// <param name="minNibbles">Used to calculate required number of nibbles for formatting.</param> leave blank
        /// if unknown.</param>
        /// <returns></returns>
        public static string GetFormatString(bool isHexFormat, int numberOfBits, int minNibbles) =>
            isHexFormat ? GetHexFormat(NumberOfNibbles(numberOfBits, minNibbles)) : @"D";
        #endregion

        #region Regex Objects For Numeric Readers
        /// <summary>
        /// Regular expression used for converting Hex number Strings into number object types.
        /// </summary>
        /// <remarks>
        /// Pattern accepts either hex or cs prefixes or no prefix to accomodate for strings with additional numbering types.
        /// Accepts empty strings.
        /// </remarks>
        public static Regex RegexHexNumber => new Regex(@"^(0x|&H|)([0-9A-Fa-f])+$");

        /// <summary>
        /// Regular expression used for converting Hex number Strings into number object types.
        /// </summary>
        /// <remarks>
        /// Pattern requires the prefixes to be ommited. Accepts empty strings. 
        /// </remarks>
        public static Regex RegexHexNumberWithoutPrefix => new Regex(@"^([0-9A-Fa-f])+$");

        /// <summary>
        /// Regular expression used for converting Hex number Strings into number object types.
        /// </summary>
        /// <remarks>
        /// Pattern requires the Hex prefixes to be present. Accepts empty strings. 
        /// </remarks>
        public static Regex RegexHexNumberWithPrefix => new Regex(@"^(0x|&H)([0-9A-Fa-f])+$");
        #endregion

        #region Hex Encoding and Decoding Templates
        /// <summary>
        /// Template used for formatting output as one byte Hex Value.
        /// </summary>
        public static string HexByteFormat => GetHexFormat(2);

        /// <summary>
        /// Template used for formatting output as word (two byte) Hex Value.
        /// </summary>
        public static string HexWordFormat => GetHexFormat(4);

        /// <summary>
        /// Template used for formatting output as int (four byte) Hex Value.
        /// </summary>
        public static string HexIntFormat => GetHexFormat(8);

        /// <summary>
        /// Template used for formatting output as long (eight byte) Hex Value.
        /// </summary>
        public static string HexLongFormat => GetHexFormat(16);


        #endregion

        /// <summary>
        /// Converts int Number into Hex formatted 16-bit address string representation. Default format is four Hex characters 
        /// with 0x prefix. Use HexUtil.Address16BitHexFormat to change the default format.
        /// </summary>
        /// <param name="address"></param>
        /// <returns></returns>
        public static string ToHex16BitAddress(this int address) =>
            GetHexPrefix() + address.ToString(Address16BitHexFormat);

        #region Hex String Encoding Methods
        /// <summary>
        /// Converts a long value, masked to the specified number of bits, to a Hex string equivalent. Nibbles are
        /// padded with leading zeros.
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public static string ToHex(this long value, int numberOfBits, int minNibbles)
        {
            // Apply Bit Mask Based on size.
            bool[] numberOfBitsMask = Hex2Bits(MaskString(numberOfBits));
            // The value is round-tripped through bit arrays so only the low numberOfBits survive.
            // For example, 0x1234 with 8 bits becomes 0x34, because ApplyBitMask clears every bit
            // past the end of the mask.
            value = BitConversion.ToInt64(ApplyBitMask(BitConversion.GetBits(value), numberOfBitsMask));
            // The nibble count is the larger of minNibbles and the bits rounded up to whole
            // nibbles. For example, 10 bits with minNibbles 2 gives "X3".
            string formatString = GetFormatString(true, numberOfBits, minNibbles);
            return GetHexPrefix() + value.ToString(formatString);
        }

        /// <summary>
        /// Converts a long value to a Hex string equivalent.
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public static string ToHex(this long value) => GetHexPrefix() + value.ToString(GetHexFormat());

        /// <summary>
        /// Converts a long value to a Hex string equivalent with a minimum of minNibbles nibbles/chars. Nibbles are
        /// padded with leading zeros.
        /// </summary>
        /// <param name="value"></param>
        /// /// <param name="minNibbles">Used to calculate required number of nibbles for formatting.</param>
        /// <returns></returns>
        public static string ToHex(this long value, int minNibbles)
        {
            // Passing minNibbles * 4 as the bit count makes the bit-derived width equal
            // minNibbles, so the output pads to exactly minNibbles digits. A negative value still
            // prints all 16 two's-complement digits.
            string formatString = GetFormatString(true, minNibbles * 4, minNibbles);
            return GetHexPrefix() + value.ToString(formatString);
        }
        #endregion

        #region Hex String Decoding Methods

        public static int ToInt32(this string hexValue)
        {
            // ValidateHex trims hexValue in place, so the trimmed text is what gets parsed. Null
            // throws, and blank or non-hex text throws ArgumentException.
            if (!ValidateHex(ref hexValue)) throw new System.ArgumentException(HexMessage_ValidationError);
            hexValue = RemoveHexPrefix(hexValue);
            // With NumberStyles.HexNumber, eight digits with the top bit set parse as negative, so
            // "FFFFFFFF" gives -1. More than eight significant digits throws OverflowException.
            return int.Parse(hexValue, NumberStyles.HexNumber);
        }

        public static uint ToUInt32(this string hexValue)
        {
            if (!ValidateHex(ref hexValue)) throw new System.ArgumentException(HexMessage_ValidationError);
            hexValue = RemoveHexPrefix(hexValue);
            // Up to eight digits are read as unsigned, so "FFFFFFFF" gives 4294967295.
            return uint.Parse(hexValue, NumberStyles.HexNumber);
        }

        public static long ToInt64(this string hexValue)
        {
            if (!ValidateHex(ref hexValue)) throw new System.ArgumentException(HexMessage_ValidationError);
            hexValue = RemoveHexPrefix(hexValue);
            // Sixteen digits with the top bit set parse as a negative long.
            return long.Parse(hexValue, NumberStyles.HexNumber);
        }

        public static ulong ToUInt64(this string hexValue)
        {
            if (!ValidateHex(ref hexValue)) throw new System.ArgumentException(HexMessage_ValidationError);
            hexValue = RemoveHexPrefix(hexValue);
            return ulong.Parse(hexValue, NumberStyles.HexNumber);
        }

        #endregion

        #region Hex Mask Method
        /// <summary>
        /// Provides a string containing the specified Bits turned ON.
        /// </summary>
        /// <param name="bitCount">Masked bit length. Total string length will be a minimum of 4 bits (Hex Nibble).</param>
        public static string MaskString(int bitCount) => 
            MaskString(0, bitCount, bitCount, true);

        /// <summary>
        /// Provides a string containing the specified Bits turned ON.
        /// </summary>
        /// <param name="bitStartIndex">Bit Offset applied to the mask. Total string length will be a minimum of 4 bits 
        /// (Hex Nibble).</param>
        /// <param name="bitCount">Masked bit length.</param>
        public static string MaskString(int bitStartIndex, int bitCount) => 
            MaskString(bitStartIndex, bitCount, bitStartIndex + bitCount, true); 

        /// <summary>
        /// Provides a hex string containing the specified Bits turned ON or the unspecified bits turned off ('0).
        /// </summary>
        /// <param name="bitStartIndex">Bit Offset applied to the mask. Total string length will be a minimum of 4 bits 
        /// (Hex Nibble).</param>
        /// <param name="bitCount">Masked bit length.</param>
        /// <param name="totalBits">Used to calculate required number of nibbles (four-bit groups).
        /// If the number of nibbles provided is less than the minimum required then up to six leading zero chars
        /// are applied to the output hex string when <see cref="trimInitialZeros"/> is false.</param>
        /// <param name="trimInitialZeros"></param>
        public static string MaskString(int bitStartIndex, int bitCount, int totalBits, bool trimInitialZeros)
        {
            // These checks keep the set range inside the array. The conditions are 0 <=
            // bitStartIndex < totalBits and bitStartIndex + bitCount <= totalBits.
            if (totalBits <= 0) throw new System.ArgumentOutOfRangeException(HexMessage_BitTotalPositive);
            if (bitCount < 0) throw new System.ArgumentOutOfRangeException(HexMessage_BitCountPositive);
            if (bitStartIndex < 0) throw new System.ArgumentOutOfRangeException(HexMessage_BitStartIndexPositive);
            if (bitStartIndex >= totalBits) throw new System.ArgumentOutOfRangeException(HexMessage_BitStartLessTotal);
            if (bitStartIndex + bitCount > totalBits) throw new System.ArgumentOutOfRangeException(HexMessage_BitCountLessTotal);

            // Index 0 is the least significant bit, so bitStartIndex counts up from the LSB. For
            // example, MaskString(4, 4) sets bits 4..7 and gives "F0".
            var bitArray = new bool[totalBits];

            // Set active mask bits
            for (int i = bitStartIndex; i < bitStartIndex + bitCount; i++)
            {
                bitArray[i] = true;
            }

            // When trimming, leading zero nibbles are dropped, and an all-zero mask (bitCount 0)
            // comes back as an empty string.
            string maskString = Bits2Hex(bitArray, trimInitialZeros);
            if (!trimInitialZeros)
            {
                // Without trimming, the result keeps one digit per started nibble of totalBits.
                // For example, totalBits 12 keeps three digits, and "00F" stays "00F".
                var minHexNibbles = NumberOfNibbles(totalBits);
                // Remove extra leading nibbles.
                while (maskString.Length > minHexNibbles)
                {
                    // Bits2Hex works in whole bytes, so it can return one nibble more than
                    // totalBits needs. This loop cuts the result back to the nibble count.
                    maskString = maskString.Substring(1);
                }
            }
            return maskString;
        }

        /// <summary>
        /// Provides a hex string containing the specified Bits turned ON or the unspecified bits turned off ('0).
        /// </summary>
        /// <param name="bitStartIndex">Bit Offset applied to the mask. Total string length will be a minimum of 4 bits 
        /// (Hex Nibble).</param>
        /// <param name="bitCount">Masked bit length. Total string length will be padded if less than the minimum of 4 bits 
        /// (Hex Nibble) is used.</param>
        /// <param name="totalBits">Used to calculate required number of nibbles (four-bit groups).
        /// If the number of nibbles provided is less than the minimum required then up to six leading zero chars
        /// are added to the output hex string when <see cref="trimInitialZeros"/> is false.</param>
        /// <param name="activeBits">The state of specified bits referrenced to a zero bit position (LSB). Count must match
        /// <see cref="bitCount"/>. Bits set false apply the condition of 'not exists' to the mask. Total string length will be a
        /// padded to a minimum of 4 bits (hex nibble)).</param>
        /// <param name="trimInitialZeros">False will ensure the minimum number of nibbles are present in the return string.</param>
        public static string MaskString(
            int bitStartIndex, int bitCount, int totalBits, bool[] activeBits, bool trimInitialZeros)
        {
            if (totalBits <= 0) throw new System.ArgumentOutOfRangeException(HexMessage_BitTotalPositive);
            // activeBits is checked before its Length is read further down.
            if (activeBits == null) throw new System.ArgumentNullException(HexMessage_BitStatesNullError);
            if (bitCount < 0) throw new System.ArgumentOutOfRangeException(HexMessage_BitCountPositive);
            if (bitStartIndex < 0) throw new System.ArgumentOutOfRangeException(HexMessage_BitStartIndexPositive);
            if (bitStartIndex >= totalBits) throw new System.ArgumentOutOfRangeException(HexMessage_BitStartLessTotal);
            if (bitStartIndex + bitCount > totalBits) throw new System.ArgumentOutOfRangeException(HexMessage_BitCountLessTotal);
            // Require bitcount to match the input mask array
            if (bitCount != activeBits.Length)
                throw new System.ArgumentOutOfRangeException(HexMessage_BitCountMissmatch);

            var bitArray = new bool[totalBits];

            // Set active mask bits
            for (int i = bitStartIndex; i < bitStartIndex + bitCount; i++)
            {
                // activeBits[0] lands on bitStartIndex, so the pattern is LSB-first relative to
                // the offset. For example, start 4 with {true,false,false,false} gives "10".
                bitArray[i] = activeBits[i - bitStartIndex];
            }

            // The same byte-to-nibble trimming applies here as in the overload above.
            string maskString = Bits2Hex(bitArray, trimInitialZeros);
            if (!trimInitialZeros)
            {
                var minHexNibbles = NumberOfNibbles(totalBits);
                // Remove extra leading nibbles.
                while (maskString.Length > minHexNibbles)
                {
                    maskString = maskString.Substring(1);
                }
            }
            return maskString;
        }

        /// <summary>
        /// Mask Hex value returning a value containing only the unmasked values.
        /// </summary>
        /// <param name="hexValue">Hex value to which the Bit mask is applied.</param>
        /// <param name="hexMaskString">Bit masked when present. Converts value to hex string uusing default formatting.</param>
        /// <returns></returns>
        public static string ApplyHexMask(string hexValue, string hexMaskString)
        {
            // An invalid or blank value yields an empty string rather than an exception. Only null
            // throws.
            if (!ValidateHex(ref hexValue)) return string.Empty;
            // A blank mask means no masking, so the value is returned as validated and trimmed,
            // with any prefix kept.
            if (string.IsNullOrWhiteSpace(hexMaskString)) return hexValue;

            var mask = Hex2Bits(hexMaskString);
            // The result is trimmed of leading zeros and has no prefix. For example, "0x1234" with
            // mask "FF" gives "34".
            return Bits2Hex(ApplyBitMask(Hex2Bits(hexValue), mask));
        }

        /// <summary>
        /// Applies a bit mask to a bit string of the same size. Returns a masked bit string. 
        /// </summary>
        /// <param name="bits"></param>
        /// <param name="bitMask"></param>
        /// <returns></returns>
        public static string ApplyBitMask(string bits, string bitMask)
        {
            if (bits == null) throw new ArgumentNullException(HexMessage_BitsNullError);
            if (bitMask == null) throw new ArgumentNullException(HexMessage_BitMaskNullError);

            // A blank bit string yields empty, and a blank mask returns bits unchanged. Null is
            // rejected above, so the two cases stay separate.
            if (string.IsNullOrWhiteSpace(bits)) return string.Empty;
            if (string.IsNullOrWhiteSpace(bitMask)) return bits;

            // Both strings are written MSB first and converted to LSB-first arrays, which lines up
            // the rightmost characters. Any character other than '1' counts as 0.
            bool[] mask = BitString2Bits(bitMask);
            return Bits2BitString(ApplyBitMask(BitString2Bits(bits), mask));
        }

        /// <summary>
        /// Performs a bitwise AND, index by index, with index 0 as the LSB. The result always has
        /// bits.Count entries.
        /// </summary>
        public static bool[] ApplyBitMask(System.Collections.Generic.IReadOnlyList<bool> bits, 
            System.Collections.Generic.IReadOnlyList<bool> mask)
        {
            // The mask is copied so the caller's list is never padded.
            List<bool> tempMask = new List<bool>(mask);
            // A mask shorter than the value is extended with false, which clears the value's
            // higher bits. A mask longer than the value has its extra entries ignored.
            while (bits.Count > tempMask.Count)
            {
                tempMask.Add(false);
            }
            bool[] rv = new bool[bits.Count];

            for (int i = 0; i < bits.Count; i++)
            {
                rv[i] = bits[i] & tempMask[i];
            }   
            return rv;
        }
        #endregion

        #region Hex Formatting Methods
        /// <summary>
        /// Applies a Hex format to the input value. Returns the reformatted Hex value.
        /// </summary>
        /// <param name="hexValue"></param>
        /// <param name="minNibbles"></param>
        /// <returns></returns>
        public static string ApplyHexFormat(this string hexValue, int minNibbles) =>
            ApplyHexFormat(hexValue, minNibbles, null);

        /// <summary>
        /// Applies a Hex format to the input value. Returns the reformatted Hex value.
        /// </summary>
        /// <param name="hexValue"></param>
        /// <param name="minNibbles"></param>
        /// <param name="signBitIndex">Can be used to mark the sign bit for 2's complement values. Null for unsigned values.</param>
        /// <returns></returns>
        public static string ApplyHexFormat(this string hexValue, int minNibbles, int? signBitIndex)
        {
            // An invalid or blank value returns only the prefix, such as "0x", with no digits.
            if (!ValidateHex(ref hexValue)) return GetHexPrefix();

            bool hexSign = false;
            bool[] bits = Hex2Bits(hexValue);
            // minNibbles sets the minimum width in bits. For example, 2 nibbles means 8 bits.
            int minBitLength = minNibbles * 4;
            bool[] pBits;
            // Sign Bit
            if (signBitIndex != null)
            {
                // The sign bit must exist in the parsed value. Hex2Bits yields 4 bits per digit,
                // so "0x8" allows indices 0..3.
                if (signBitIndex.Value >= bits.Length)
                    throw new System.ArgumentOutOfRangeException(HexMessage_InputBitNotFoundError);
                // hexSign becomes the fill value for every bit above the sign bit, which is what
                // two's-complement sign extension requires.
                if (bits[signBitIndex.Value] == true) hexSign = true;
                // Size to signed size
                var minNibbleCount = NumberOfNibbles(signBitIndex.Value + 1);
                pBits = new bool[Math.Max(minBitLength, minNibbleCount * 4)];
                // Only the bits up to and including the sign bit are kept. Any higher bits in the
                // input are replaced by the fill.
                Array.ConstrainedCopy(bits, 0, pBits, 0, signBitIndex.Value + 1);
                // Worked example: "0x8", minNibbles 2, signBitIndex 3. Bit 3 is set, bits 4..7
                // fill with 1, and the result is "0xF8".
                for (int i = signBitIndex.Value + 1; i < pBits.Length; i++)
                {
                    pBits[i] = hexSign;
                }
            }
            // Unsigned Bit
            else
            {
                // Size to unsigned size
                pBits = new bool[Math.Max(minBitLength, bits.Length)];
                // Unsigned values are zero-padded up to minNibbles and are never truncated.
                Array.ConstrainedCopy(bits, 0, pBits, 0, bits.Length);
            }
            // return Hex
            string hexString = Bits2Hex(pBits, false);
            // Leading zeros are trimmed, but never below minNibbles digits. A sign-extended F
            // digit is never trimmed.
            while (hexString.Length > minNibbles && hexString[0] == '0')
            {
                hexString = hexString.Substring(1);
            }
            return GetHexPrefix() + hexString;
        }
        #endregion

        #region Bit/Number Conversions
        /// <summary>
        /// Assumes LSB (Least Signifigant Bit) is FIRST. Bits beyond the left-most Bit are ignored.
        /// </summary>
        /// <param name="nibbleBits">Array of bits representing a single Hex Nibble</param>
        /// <returns></returns>
        public static string NibbleBits2Hex(string nibbleBits)
        {
            // Exactly four '0'/'1' characters are required. Anything else throws before parsing.
            if (nibbleBits.Length != 4 || nibbleBits.Any(a => !(a == '1' || a == '0')))
                throw new System.ArgumentException(HexMessage_NibbleRequires4BitsError, "nibbleBits");

            // Base-2 parsing treats the leftmost character as the highest bit, so "1010" gives
            // "A".
            return Convert.ToByte(nibbleBits, 2).ToString(GetHexFormat(1));
        }

        public static string Bits2Hex(IReadOnlyList<bool> bits, bool trimInitialZeros)
        {
            if (bits == null) throw new System.ArgumentNullException(HexMessage_InputBitsNullError);

            // Bits are packed into bytes, so the digit count first rounds up to whole bytes before
            // it is trimmed to the nibble count.
            var bytes = BitConversion.GetBytes(bits);
            var hex = string.Empty;
            var byteHexFormat = GetHexFormat(2);
            var minHexNibbles = NumberOfNibbles(bits.Count);
            // Each byte is prepended, which puts the highest-order byte first in the string.
            foreach (var b in bytes) hex = b.ToString(byteHexFormat) + hex;
            // With trimming, every leading zero goes, so an all-false input gives an empty string.
            // Without trimming, zeros are removed only down to the nibble count of bits.Count. For
            // example, 12 bits gives 3 digits.
            while (trimInitialZeros ? hex.StartsWith("0") : hex.Length > minHexNibbles && hex[0] == '0')
            {
                hex = hex.Substring(1);
            }
            return !trimInitialZeros ? hex : hex.TrimStart('0');
        }
        public static string Bits2Hex(IReadOnlyList<bool> bits) => Bits2Hex(bits, true);

        public static bool[] Hex2Bits(string hexValue)
        {
            // An invalid or blank input gives an empty array rather than throwing.
            if (!ValidateHex(ref hexValue)) return Array.Empty<bool>();

            hexValue = RemoveHexPrefix(hexValue);
            List<bool> rv = new List<bool>();
            // Characters are read from the rightmost digit, and each nibble is LSB-first. The
            // whole array is therefore LSB-first. For example, "1A" gives {0,1,0,1, 1,0,0,0}.
            foreach (var c in hexValue.ToCharArray().Reverse())
            {
                // Reverse Nibble bits
                rv.AddRange(HexNibble2Bits(c));
            }
            return rv.ToArray();
        }

        public static string Hex2BitString(string hexValue)
        {
            if (!ValidateHex(ref hexValue)) return string.Empty;

            // Unlike Hex2Bits, this keeps written order, MSB first. For example, "1A" gives
            // "00011010".
            hexValue = RemoveHexPrefix(hexValue);
            string bits = string.Empty;
            foreach (var c in hexValue.ToCharArray())
            {
                bits += HexNibble2BitString(c);
            }
            return bits;
        }

        public static string HexNibble2BitString(char nibble)
        {
            // Lower-casing lets upper- and lower-case digits share the same cases.
            switch (CharExtensions.ToLower(nibble))
            {
                case '0': return "0000";
                case '1': return "0001";
                case '2': return "0010";
                case '3': return "0011";
                case '4': return "0100";
                case '5': return "0101";
                case '6': return "0110";
                case '7': return "0111";
                case '8': return "1000";
                case '9': return "1001";
                case 'a': return "1010";
                case 'b': return "1011";
                case 'c': return "1100";
                case 'd': return "1101";
                case 'e': return "1110";
                case 'f': return "1111";
                default:
                    throw new System.ArgumentOutOfRangeException(HexMessage_NibbleOutOfRangeError, HexMessage_InputNibbleError);
            }
        }

        public static bool[] HexNibble2Bits(char nibble)
        {
            switch (CharExtensions.ToLower(nibble))
            {
                case '0': return new bool[] { false, false, false, false };
                // Each nibble array is LSB-first, as Hex2Bits expects. Index 0 is the 1-bit.
                case '1': return new bool[] { true, false, false, false };
                case '2': return new bool[] { false, true, false, false };
                case '3': return new bool[] { true, true, false, false };
                case '4': return new bool[] { false, false, true, false };
                case '5': return new bool[] { true, false, true, false };
                case '6': return new bool[] { false, true, true, false };
                case '7': return new bool[] { true, true, true, false };
                case '8': return new bool[] { false, false, false, true };
                case '9': return new bool[] { true, false, false, true };
                case 'a': return new bool[] { false, true, false, true };
                case 'b': return new bool[] { true, true, false, true };
                case 'c': return new bool[] { false, false, true, true };
                case 'd': return new bool[] { true, false, true, true };
                case 'e': return new bool[] { false, true, true, true };
                case 'f': return new bool[] { true, true, true, true };
                default:
                    throw new System.ArgumentOutOfRangeException(HexMessage_NibbleOutOfRangeError, HexMessage_InputNibbleError);
            }
        }

        /// <summary>
        /// Converts bits into an underscore delimited string of '1' and '0' values.
        /// </summary>
        /// <param name="bits"></param>
        /// <returns></returns>
        public static string DefaultBitString(IEnumerable<bool> bits)
        {
            if (bits == null) throw new ArgumentNullException(HexMessage_BitsNullError);
            // Count() enumerates the sequence once here, and the foreach enumerates it again.
            if (bits.Count() == 0) return string.Empty;
            const string delimiter = @"_";
            var rv = new StringBuilder();
            foreach (var bit in bits)
            {
                // Bits are written in enumeration order, so for arrays from Hex2Bits the LSB comes
                // first.
                rv.Append(((bit) ? "1" : "0") + delimiter);
            }
            // Removing the last delimiter leaves "1_0_1" rather than "1_0_1_".
            return rv.ToString().Remove(rv.Length - delimiter.Length).TrimEnd('_');
        }

        public static bool[] ParseDefaultBitString(string defaultBits)
        {
            if (defaultBits == null) throw new System.ArgumentNullException(HexMessage_DefaultBitsNullError);
            // A blank string yields an empty array, while null throws above.
            if (string.IsNullOrWhiteSpace(defaultBits)) return Array.Empty<bool>();
            var bitStates = defaultBits.Replace(DataPayloadPattern.OuterDelimiter, string.Empty);
            // Every item that is not exactly "1" becomes false, so spaces or other values read as
            // 0.
            return bitStates.Split(',').Select(s => s == "1").ToArray();
        }

        public static (bool[] Active, bool[] State) ParseBitStateString(string bitStates)
        {
            if (bitStates == null) throw new System.ArgumentNullException(HexMessage_BitStatesNullError);
            if (string.IsNullOrWhiteSpace(bitStates)) return (Array.Empty<bool>(), Array.Empty<bool>());
            // Base-Pattern must be applied first for nested pattern descriptor case.
            bitStates = bitStates.Replace(DataPayloadPattern.OuterDelimiter, string.Empty);
            // Int32.Parse throws on any item that is not an integer. The query is deferred, so it
            // runs each time one of the two Select calls below is materialised.
            var rvBits = bitStates.Split(',').Select(s => Int32.Parse(s));
            var activeBits = rvBits.Select(s =>
                s > 1    // 0,1 = toggle state when active, 2 = settle low, 3 = settle high, 
                ).ToArray();
            var stateBits = rvBits.Select(s =>
                 (s & 1) == 1     // the low bit: 3 = settle high, 2 = settle low
            ).ToArray();
            return (activeBits, stateBits);
        }

        public static string Bits2BitString(IReadOnlyList<bool> bits)
        {
            if (bits == null) throw new ArgumentNullException(HexMessage_InputBitsNullError);
            // Reversal puts the highest-index bit first, so LSB-first arrays print MSB first. For
            // example, {1,0,0,0} gives "0001".
            var chArray = bits.Reverse().Select(b => b ? '1' : '0').ToArray();
            return string.Join(string.Empty, chArray);
        }

        public static bool[] BitString2Bits(string bitString)
        {
            if (bitString == null) throw new ArgumentNullException(HexMessage_InputBitStringNullError);
            // This is the inverse of Bits2BitString: the rightmost character becomes index 0. Any
            // character other than '1' is false.
            return bitString.Reverse().Select(c => c == '1').ToArray();
        }
        #endregion

        #region Bytes and Hex String Methods
        /// <summary>
        /// Converts string into the correct number of nibbles for the data type.
        /// </summary>
        /// <param name="bytes"></param>
        /// <param name="minNibbles"></param>
        /// <returns></returns>
        public static string GetHexFromBytes(IReadOnlyList<byte> bytes, int minNibbles)
        {
            if (bytes == null) throw new ArgumentNullException(HexMessage_BytesNullError);
            // Null and negative widths are rejected, and zero means no padding.
            if (minNibbles < 0) throw new ArgumentOutOfRangeException(HexMessage_NibbleCountNegativeError, HexMessage_BytesNullError);

            var bytestr = new List<string>();
            foreach (var b in bytes)
            {
                // bytes[0] is taken as the lowest-order byte, since the list is reversed before
                // joining.
                bytestr.Add(ByteToHex(b));
            }
            // Pad with zero nibbles up to minNibbles
            int byteNibbles = bytestr.Count * 2;
            // Each missing nibble adds a single "0" entry, which is a half byte. For example, 2
            // bytes with minNibbles 5 adds one "0".
            for (int i = 0; byteNibbles + i < minNibbles; i++)
            {
                bytestr.Add(@"0");
            }
            // Hi Order first
            bytestr.Reverse();
            return string.Join(string.Empty, bytestr);
        }

        public static string ByteToHex(byte value) => 
            value.ToString(GetFormatString(true, sizeof(byte) * 8, 2)); // 2 nibbles

        public static string GetHexFromBits(IReadOnlyList<bool> bits)
        {
            if (bits == null) throw new ArgumentNullException(HexMessage_BitsNullError);

            var hexString = string.Empty;
            // Bits are read in groups of 4 starting at index 0. A trailing partial group reads
            // missing bits as 0, so 5 bits give 2 digits.
            for (int i = 0; i < bits.Count(); i += 4)
            {
                string nibbleBits = string.Empty;
                // Each nibble string is built from its highest bit down, as NibbleBits2Hex
                // expects.
                for (int n = i + 3; n >= i; n--)
                {
                    nibbleBits += ((n <= bits.Count - 1 && bits[n]) ? "1" : "0");
                }
                // Later nibbles are higher order, so each one is prepended.
                hexString = HexUtil.NibbleBits2Hex(nibbleBits) + hexString;
            }
            return hexString;
        }
        #endregion

        /// <summary>
        /// Checks for valid hex input and reports if it has the hex prefix string.
        /// </summary>
        /// <param name="hexValue"></param>
        /// <returns></returns>
        public static bool StartsWithHexPrefix(string hexValue)
        {
            // Validation trims a local copy only, so surrounding whitespace does not hide a
            // prefix.
            if (!ValidateHex(ref hexValue)) return false;
            if (hexValue.Length < 2) return false;
            string initialTwoChars = hexValue.Substring(0, 2);
            // Prefixes match without regard to case here, but ValidateHex has already required the
            // exact "0x" or "&H" form.
            return string.Equals(initialTwoChars, HexPrefixCS, StringComparison.OrdinalIgnoreCase) ||
                string.Equals(initialTwoChars, HexPrefixVB, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Converts a hex string into an array of byte values representing the string.
        /// </summary>
        /// <param name="hexValue"></param>
        /// <returns></returns>
        public static byte[] GetBytesFromHex(string hexValue)
        {
            // An invalid or blank input gives an empty array.
            if (!ValidateHex(ref hexValue)) return Array.Empty<byte>();
            hexValue = RemoveHexPrefix(hexValue);
            // Inner delimiters are removed after validation, so the regex has already accepted the
            // full text.
            hexValue = hexValue.Replace(DataPayloadPattern.InnerDelimiter, string.Empty);
            // Count splits per Byte size
            var hexSections = hexValue.Split(2, false);
            // Reversal puts the lowest-order byte at index 0.
            Array.Reverse(hexSections);
            var rv = new List<byte>(hexSections.Count());
            foreach (var item in hexSections)
            {
                // byte.Parse throws if a section is not valid hex.
                rv.Add(byte.Parse(item, System.Globalization.NumberStyles.HexNumber));
            }
            return rv.ToArray();
        }

        /// <summary>
        /// Determines if the hex value is interpreted by the specified double word type as a negative value.
        /// </summary>
        /// <param name="hexValue"></param>
        /// <returns></returns>
        public static bool IsSignedNegativeValue(string hexValue)
        {
            if (!ValidateHex(ref hexValue)) return false;
            hexValue = RemoveHexPrefix(hexValue);
            // Only the first digit is inspected: a value of 8 or more there means its top bit is
            // set. For example, "0x7F" is positive and "0x80" is negative.
            hexValue = hexValue.ToLower();
            return (hexValue[0] >= '8' && hexValue[0] <= '9') ||
                (hexValue[0] >= 'a' && hexValue[0] <= 'f');
        }

        /// <summary>
        /// Removes the recognized hex prefix if present.
        /// </summary>
        /// <param name="hexValue"></param>
        /// <returns></returns>
        public static string RemoveHexPrefix(string hexValue)
        {
            // Both prefixes are two characters long, so stripping the length of the current prefix
            // removes either form.
            if (!StartsWithHexPrefix(hexValue)) return hexValue;
            return hexValue.Substring(GetHexPrefix().Length);
        }

        #region Other Methods

        /// <summary>
        /// Confirms that the string contains valid hex digits '0-9 and A-F' optionally preceeded by
        /// a recognized prefix. Empty strings are not valid.
        /// </summary>
        /// <param name="hexValue">May contain default prefixes.</param>
        /// <returns></returns>
        private static bool ValidateHex(ref string hexValue)
        {
            // Null throws, while blank returns false, so callers can distinguish the two. The ref
            // trim changes the caller's variable.
            if (hexValue == null) throw new System.ArgumentNullException(HexMessage_ValidationError);
            if (string.IsNullOrWhiteSpace(hexValue)) return false;
            hexValue = hexValue.Trim();
            // A new Regex is built on every access of RegexHexNumber. The "0x" form needs a
            // lower-case x and the "&H" form an upper-case H.
            return RegexHexNumber.IsMatch(hexValue);
        }

        /// <summary>
        /// Given the major and minor nibble counts determines the minimum number of nibbles required to display the
        /// smallest unit digits. Used for Hex Number to String formatting.
        /// </summary>
        /// <param name="numberOfBits">Major unit count.</param>
        /// <param name="minNibbles">Used to calculate required number of nibbles for formatting.</param>
        /// <returns></returns>
        public static int NumberOfNibbles(int numberOfBits, int minNibbles)
        {
            if (numberOfBits < 0) throw new System.ArgumentOutOfRangeException(HexMessage_BitCountNegativeError);
            if (minNibbles < 0) minNibbles = 0;
            // This is ceiling division. For example, 9 bits gives 3 nibbles. A negative minNibbles
            // is treated as 0.
            return Math.Max(minNibbles, numberOfBits / 4 + ((numberOfBits % 4 > 0) ? 1 : 0));
        }

        public static int NumberOfNibbles(int numberOfBits)
        {
            if (numberOfBits < 0) throw new System.ArgumentOutOfRangeException(HexMessage_BitCountNegativeError);
            // This is the same rounding up as above. For example, 0 bits gives 0 and 1 bit gives
            // 1.
            return numberOfBits / 4 + ((numberOfBits % 4 > 0) ? 1 : 0);
        }

        public static byte[] CreateByteBitMask(int numberOfBytes, int startIndex, int bitCount)
        {
            if (numberOfBytes < 0) throw new System.ArgumentOutOfRangeException(HexMessage_ByteCountNegativeError);
            if (startIndex < 0) throw new System.ArgumentOutOfRangeException(HexMessage_BitStartIndexPositive);
            if (bitCount < 0) throw new System.ArgumentOutOfRangeException(HexMessage_BitCountNegativeError);
            // The whole range must fit in numberOfBytes * 8 bits.
            if (startIndex + bitCount > numberOfBytes * 8)
                throw new System.ArgumentOutOfRangeException(HexMessage_BitCountNegativeError, HexMessage_ByteCountNegativeError);

            // BitArray index 0 is the LSB of byte 0. For example, 2 bytes with start 4 and count 8
            // gives {0xF0, 0x0F}.
            var mask = new BitArray(new byte[numberOfBytes]);
            for (int i = 0; i < bitCount; i++)
            {
                mask.Set(startIndex + i, true);
            }
            var rv = new byte[numberOfBytes];
            mask.CopyTo(rv, 0);
            return rv;
        }

        public static byte[] ApplyByteBitMask(byte[] value, byte[] mask)
        {
            if (value == null) throw new System.ArgumentNullException(HexMessage_TargetBitsNullError);
            if (mask == null) throw new System.ArgumentNullException(HexMessage_BitMaskNullError);
            var rv = new byte[value.Length];
            // Bytes past the end of the shorter array stay 0 in the result, which has value.Length
            // entries.
            var minLength = Math.Min(value.Length, mask.Length);

            for (int i = 0; i < minLength; i++)
            {
                // The AND is applied byte by byte at matching indices.
                rv[i] = (byte)(value[i] & mask[i]);
            }
            return rv;
        }
        #endregion


        #region Additional Overloads

        /// <summary>
        /// A negative int prints as eight two's-complement digits. For example, -1 gives
        /// "0xFFFFFFFF".
        /// </summary>
        public static string ToHex(this int value) => GetHexPrefix() + value.ToString(GetHexFormat());

        public static string ToHex(this int value, int minNibbles)
        {
            var formatString = HexUtil.GetFormatString(true, minNibbles * 4, minNibbles);
            return GetHexPrefix() + value.ToString(formatString);
        }

        public static string ToHex(this int value, int numberOfBits, int minNibbles)
        {
            // Apply Bit Mask Based on size.
            if (numberOfBits < 1) numberOfBits = 1;
            // Non-positive inputs are clamped to 1 so the shift and the format stay valid.
            if (minNibbles < 1) minNibbles = 1;
            //n bits mask where "n" bits are ones.
            uint numberOfBitsMask = numberOfBits >= 32 ? uint.MaxValue : ((uint)1 << numberOfBits) - (uint)1;
            // Correct for sign errors on large unsigned values.
            uint uintValue = BitConverter.ToUInt32(BitConverter.GetBytes(value), 0);
            // For example, 0x1234 with numberOfBits 8 gives 0x34.
            uintValue = uintValue & numberOfBitsMask;
            // The width comes from the bit count or minNibbles, whichever is larger. For example,
            // 10 bits gives 3 digits.
            string formatString = HexUtil.GetFormatString(true, numberOfBits, minNibbles);
            return GetHexPrefix() + uintValue.ToString(formatString);
        }

        public static string ApplyHexFormat(this string hexValue, int minNibbles, int signBitIndex)
        {
            bool hexSign = false;
            var bits = Hex2Bits(hexValue);
            int minBitLength = minNibbles * 4;
            bool[] pBits;
            // A negative signBitIndex means the value is unsigned.
            if (signBitIndex >= 0)
            {
                // Padding needed in all results
                if (signBitIndex >= bits.Length)
                    throw new System.ArgumentOutOfRangeException(HexMessage_InputBitNotFoundError);
                // hexSign decides whether the upper bits fill with ones or zeros.
                if (bits[signBitIndex] == true) hexSign = true;
                if (hexSign == true)
                {
                    // Size to signed size
                    var minBitLen = Convert.ToInt32(Math.Ceiling((double)(signBitIndex + 1) / 4) * 4);
                    pBits = new bool[Math.Max(minBitLength, minBitLen)];
                    Array.ConstrainedCopy(bits, 0, pBits, 0, signBitIndex + 1);
                    // The set sign bit is copied into every higher bit. For example, "0x8" with
                    // index 3 and minNibbles 2 gives "0xF8".
                    for (int i = signBitIndex + 1; i < pBits.Length; i++)
                    {
                        pBits[i] = hexSign;
                    }
                }
                else    // Bits already have a zero
                {
                    // Size to unsigned size
                    pBits = new bool[Math.Max(minBitLength, signBitIndex)];
                    Array.ConstrainedCopy(bits, 0, pBits, 0, signBitIndex);
                    for (int i = signBitIndex; i < pBits.Length; i++)
                    {
                        pBits[i] = hexSign;
                    }
                }
            }
            else
            {
                // With no sign bit, the value is zero-padded up to minNibbles and is never
                // truncated.
                pBits = new bool[Math.Max(minBitLength, bits.Length)];
                Array.ConstrainedCopy(bits, 0, pBits, 0, bits.Length);
            }
            // Trimming is turned off, so the digit count follows the padded bit length.
            return GetHexPrefix() + Bits2Hex(pBits, false);
        }

        public static string GetBitStringFromBits(IReadOnlyList<bool> bits)
        {
            // This prints MSB first, like Bits2BitString, but null reaches Reverse with no
            // explicit check.
            var chArray = bits.Reverse().Select(b => b ? '1' : '0').ToArray();
            return string.Join(string.Empty, chArray);
        }

        public static string GetHexStringFromBits(IReadOnlyList<bool> bits)
        {
            var hexString = string.Empty;
            for (int i = 0; i < bits.Count(); i += 4)
            {
                string nibbleBits = string.Empty;
                for (int n = i + 3; n >= i; n--)
                {
                    // Bits past the end read as 0, so a partial last nibble is zero-filled on its
                    // high side.
                    nibbleBits += ((n <= bits.Count - 1 && bits[n]) ? "1" : "0");
                }
                hexString = HexUtil.NibbleBits2Hex(nibbleBits) + hexString;
            }
            return hexString;
        }

        public static byte[] GetBytesFromHexString(string hexValue)
        {
            if (hexValue == null) throw new System.ArgumentNullException(HexMessage_TargetBitsNullError);
            if (string.IsNullOrWhiteSpace(hexValue)) return Array.Empty<byte>();
            // StartsWithHexPrefix validates the text, but this method goes on even when it returns
            // false. Non-hex text then fails in byte.Parse.
            if (StartsWithHexPrefix(hexValue)) hexValue = hexValue.Trim().Substring(2);
            var hexSections = hexValue.Split(2, false);
            // Reversal puts the lowest-order byte at index 0.
            Array.Reverse(hexSections);
            var rv = new List<byte>(hexSections.Count());
            foreach (var item in hexSections)
            {
                // Count splits per Byte size
                rv.Add(byte.Parse(item, System.Globalization.NumberStyles.HexNumber));
            }
            return rv.ToArray();
        }
        #endregion
    }
}

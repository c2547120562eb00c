/*
 * Formats a byte array as uppercase two-digit hex with the bytes in reverse order (last byte
 * first), grouping digits with spaces according to a HexSpacing value, and parses spaced hex back
 * to bytes by stripping space characters before handing off to HexUtil.
 */
using System;
using System.ComponentModel;
using System.Linq;

namespace CyroVio.CodingTools.HexTools
{
    public static class HexSpacingExtensionMethods
    {
        public static string GetValueString(this HexSpacing spacing, byte[] values)
        {
            switch (spacing)
            {
                case HexSpacing.None:
                    // For bytes {0x12, 0xAB} this gives "AB12"; every branch reverses the byte
                    // order the same way.
                    return string.Join(string.Empty, values.Select(a => a.ToString("X2")).Reverse());
                case HexSpacing.BetweenNibbles:
                    // SelectMany flattens each "X2" string into its two characters, so every hex
                    // digit is joined separately: "A B 1 2".
                    return string.Join(" ", values.Reverse().SelectMany(a => a.ToString("X2")));
                case HexSpacing.Between2Nibbles:
                    return string.Join(" ", values.Reverse().Select(a => a.ToString("X2")));
                case HexSpacing.Between4Nibbles:
                    {
                        var val = string.Join(string.Empty, values.Reverse().Select(a => a.ToString("X2")));
                        // Each insertion lengthens the string by one, so the next gap is 4 digits
                        // plus the added space; "AABBCCDD" becomes "AABB CCDD", and the length
                        // check keeps a space off the end.
                        for (int i = 4; i < val.Length; val = val.Insert(i, " "), i += 5) { }
                        return val;
                    }

                case HexSpacing.Between8Nibbles:
                    {
                        var val = string.Join(string.Empty, values.Reverse().Select(a => a.ToString("X2")));
                        // Same pattern as above with groups of 8 digits, stepping 9 past each
                        // inserted space.
                        for (int i = 8; i < val.Length; val = val.Insert(i, " "), i += 9) { }
                        return val;
                    }

                case HexSpacing.Between16Nibbles:
                    {
                        var val = string.Join(string.Empty, values.Reverse().Select(a => a.ToString("X2")));
                        for (int i = 16; i < val.Length; val = val.Insert(i, " "), i += 17) { }
                        return val;
                    }

                default:
                    // Values outside the named cases throw instead of returning text.
                    throw new InvalidEnumArgumentException(nameof(spacing), (int)spacing, typeof(HexSpacing));
            }
        }
        /// <summary>
        /// Removes spaces from the hex string and returns a  byte array.
        /// </summary>
        /// <param name="hexValue"></param>
        /// <returns></returns>
        public static byte[] GetBytesFromHexString(this HexSpacing spacing, string hexValue) => HexUtil.GetBytesFromHexString(hexValue.Replace(" ", string.Empty));

        /// <summary>
        /// Removes spaces from the hex string and returns a  byte array.
        /// </summary>
        /// <param name="hexValue"></param>
        /// <returns></returns>
        public static byte[] GetValueStringBytes(this string hexValue) => HexUtil.GetBytesFromHex(hexValue?.Replace(" ", string.Empty));
    }
}

/*
 * Provides bitwise NOT, AND, OR and XOR as extension methods on integer types, their arrays and
 * byte lists, working one byte at a time. Each scalar overload for two-, four- and eight-byte
 * types splits its operands with BitConverter.GetBytes, combines or inverts the bytes pairwise,
 * and rebuilds the value with the matching BitConverter.To call. Both directions use the same
 * machine byte order, so a given index pairs bytes of equal significance. The multi-byte
 * InvertBits overloads pass their byte arrays to the byte-list InvertBits at the end of the class.
 * The array overloads check their inputs, then apply the matching scalar overload element by
 * element into a new array.
 */
using System;
using System.Collections.Generic;

namespace CyroVio.CodingTools
{
    /// <summary>
    /// Holds no fields, so each method depends only on its arguments and returns a new value or a
    /// newly allocated array.
    /// </summary>
    public static class BitwiseOperationExtensions
    {
        /// <summary>
        /// Subtracting from 255 flips every bit without borrowing, because every bit of 255 is set;
        /// e.g. 0x0F (15) gives 0xF0 (240), and 0 gives 255. The difference always lies in 0..255,
        /// so the cast loses nothing.
        /// </summary>
        public static byte InvertBits(this byte value) => (byte) (byte.MaxValue - value);
        /// <summary>
        /// Both operands are widened to int, so 255 - value lies between 128 and 383, and the cast
        /// keeps only its low eight bits, which equal ~value; e.g. value 1 gives 254, read back as
        /// -2, and value -1 gives 256, read back as 0.
        /// </summary>
        public static sbyte InvertBits(this sbyte value) => (sbyte) (byte.MaxValue - value);
        /// <summary>
        /// GetBytes yields a byte[], which binds to the IReadOnlyList&lt;byte&gt; InvertBits at the
        /// bottom of the class. That overload turns each byte into 255 minus itself, and ToInt16
        /// reads the inverted bytes back in the same order; e.g. 0x00FF becomes 0xFF00, which is
        /// -256 as a short.
        /// </summary>
        public static short InvertBits(this short value) => BitConverter.ToInt16(BitConverter.GetBytes(value).InvertBits(), 0);
        /// <summary>
        /// Each byte is inverted on its own, so the machine byte order cannot change the result;
        /// e.g. 0x1234 gives 0xEDCB either way.
        /// </summary>
        public static ushort InvertBits(this ushort value) => BitConverter.ToUInt16(BitConverter.GetBytes(value).InvertBits(), 0);
        /// <summary>
        /// Four bytes make the round trip, matching the ~ operator: 0 gives -1, and -1 gives 0.
        /// </summary>
        public static int InvertBits(this int value) => BitConverter.ToInt32(BitConverter.GetBytes(value).InvertBits(), 0);
        /// <summary>
        /// e.g. 0xFFFF0000 gives 0x0000FFFF (65535).
        /// </summary>
        public static uint InvertBits(this uint value) => BitConverter.ToUInt32(BitConverter.GetBytes(value).InvertBits(), 0);
        /// <summary>
        /// Each call allocates two arrays, the one from GetBytes and the inverted copy, unlike the
        /// arithmetic byte and sbyte versions.
        /// </summary>
        public static long InvertBits(this long value) => BitConverter.ToInt64(BitConverter.GetBytes(value).InvertBits(), 0);
        /// <summary>
        /// e.g. 0 gives ulong.MaxValue, and ulong.MaxValue gives 0.
        /// </summary>
        public static ulong InvertBits(this ulong value) => BitConverter.ToUInt64(BitConverter.GetBytes(value).InvertBits(), 0);
        /// <summary>
        /// GetBytes returns a fresh array on each call, so bytes1 can be overwritten in place and
        /// reused as the result. Both arrays share the machine byte order, so each index pairs the
        /// same byte of the two values; e.g. 0x1234 with 0x00FF keeps only 0x34 and gives 0x0034
        /// (52).
        /// </summary>
        public static short BitAnd(this short value1, short value2)
        {
            byte[] bytes1 = BitConverter.GetBytes(value1);
            byte[] bytes2 = BitConverter.GetBytes(value2);
            // Each AND touches a single byte, so nothing carries between bytes. The sign bit sits
            // in the highest-order byte and is ANDed like any other bit.
            bytes1[0] &= bytes2[0];
            bytes1[1] &= bytes2[1];
            return BitConverter.ToInt16(bytes1, 0);
        }

        /// <summary>
        /// Same two-byte pattern as the short overload, read back unsigned; e.g. 0xFF00 with 0x0FF0
        /// gives 0x0F00 (3840).
        /// </summary>
        public static ushort BitAnd(this ushort value1, ushort value2)
        {
            byte[] bytes1 = BitConverter.GetBytes(value1);
            byte[] bytes2 = BitConverter.GetBytes(value2);
            bytes1[0] &= bytes2[0];
            bytes1[1] &= bytes2[1];
            return BitConverter.ToUInt16(bytes1, 0);
        }

        /// <summary>
        /// All four byte pairs must be combined; skipping one would pass that byte of value1
        /// through unchanged. e.g. -1 with 0x7FFFFFFF keeps every bit but the sign and gives
        /// int.MaxValue.
        /// </summary>
        public static int BitAnd(this int value1, int value2)
        {
            byte[] bytes1 = BitConverter.GetBytes(value1);
            byte[] bytes2 = BitConverter.GetBytes(value2);
            bytes1[0] &= bytes2[0];
            bytes1[1] &= bytes2[1];
            bytes1[2] &= bytes2[2];
            bytes1[3] &= bytes2[3];
            return BitConverter.ToInt32(bytes1, 0);
        }

        /// <summary>
        /// e.g. 0xF0F0F0F0 with 0x0000FFFF gives 0x0000F0F0.
        /// </summary>
        public static uint BitAnd(this uint value1, uint value2)
        {
            byte[] bytes1 = BitConverter.GetBytes(value1);
            byte[] bytes2 = BitConverter.GetBytes(value2);
            bytes1[0] &= bytes2[0];
            bytes1[1] &= bytes2[1];
            bytes1[2] &= bytes2[2];
            bytes1[3] &= bytes2[3];
            return BitConverter.ToUInt32(bytes1, 0);
        }

        /// <summary>
        /// Eight byte pairs, at indexes 0 through 7. The result equals value1 &amp; value2 for
        /// every input, negatives included.
        /// </summary>
        public static long BitAnd(this long value1, long value2)
        {
            byte[] bytes1 = BitConverter.GetBytes(value1);
            byte[] bytes2 = BitConverter.GetBytes(value2);
            bytes1[0] &= bytes2[0];
            bytes1[1] &= bytes2[1];
            bytes1[2] &= bytes2[2];
            bytes1[3] &= bytes2[3];
            bytes1[4] &= bytes2[4];
            bytes1[5] &= bytes2[5];
            bytes1[6] &= bytes2[6];
            bytes1[7] &= bytes2[7];
            return BitConverter.ToInt64(bytes1, 0);
        }

        /// <summary>
        /// e.g. ulong.MaxValue with 1 gives 1.
        /// </summary>
        public static ulong BitAnd(this ulong value1, ulong value2)
        {
            byte[] bytes1 = BitConverter.GetBytes(value1);
            byte[] bytes2 = BitConverter.GetBytes(value2);
            bytes1[0] &= bytes2[0];
            bytes1[1] &= bytes2[1];
            bytes1[2] &= bytes2[2];
            bytes1[3] &= bytes2[3];
            bytes1[4] &= bytes2[4];
            bytes1[5] &= bytes2[5];
            bytes1[6] &= bytes2[6];
            bytes1[7] &= bytes2[7];
            return BitConverter.ToUInt64(bytes1, 0);
        }

        /// <summary>
        /// Same split, combine and rebuild steps as BitAnd, using OR; e.g. 0x1200 with 0x0034 gives
        /// 0x1234 (4660).
        /// </summary>
        public static short BitOr(this short value1, short value2)
        {
            byte[] bytes1 = BitConverter.GetBytes(value1);
            byte[] bytes2 = BitConverter.GetBytes(value2);
            bytes1[0] |= bytes2[0];
            bytes1[1] |= bytes2[1];
            return BitConverter.ToInt16(bytes1, 0);
        }

        /// <summary>
        /// e.g. 0x8000 with 0x0001 gives 0x8001 (32769).
        /// </summary>
        public static ushort BitOr(this ushort value1, ushort value2)
        {
            byte[] bytes1 = BitConverter.GetBytes(value1);
            byte[] bytes2 = BitConverter.GetBytes(value2);
            bytes1[0] |= bytes2[0];
            bytes1[1] |= bytes2[1];
            return BitConverter.ToUInt16(bytes1, 0);
        }

        /// <summary>
        /// Setting the top bit of the highest-order byte makes the result negative, as with the |
        /// operator; e.g. 1 with int.MinValue gives -2147483647.
        /// </summary>
        public static int BitOr(this int value1, int value2)
        {
            byte[] bytes1 = BitConverter.GetBytes(value1);
            byte[] bytes2 = BitConverter.GetBytes(value2);
            bytes1[0] |= bytes2[0];
            bytes1[1] |= bytes2[1];
            bytes1[2] |= bytes2[2];
            bytes1[3] |= bytes2[3];
            return BitConverter.ToInt32(bytes1, 0);
        }

        /// <summary>
        /// e.g. 0x0F0F0000 with 0x0000F0F0 gives 0x0F0FF0F0.
        /// </summary>
        public static uint BitOr(this uint value1, uint value2)
        {
            byte[] bytes1 = BitConverter.GetBytes(value1);
            byte[] bytes2 = BitConverter.GetBytes(value2);
            bytes1[0] |= bytes2[0];
            bytes1[1] |= bytes2[1];
            bytes1[2] |= bytes2[2];
            bytes1[3] |= bytes2[3];
            return BitConverter.ToUInt32(bytes1, 0);
        }

        /// <summary>
        /// OR with 0 returns value1 unchanged, and OR with -1 yields -1 whatever value1 is.
        /// </summary>
        public static long BitOr(this long value1, long value2)
        {
            byte[] bytes1 = BitConverter.GetBytes(value1);
            byte[] bytes2 = BitConverter.GetBytes(value2);
            bytes1[0] |= bytes2[0];
            bytes1[1] |= bytes2[1];
            bytes1[2] |= bytes2[2];
            bytes1[3] |= bytes2[3];
            bytes1[4] |= bytes2[4];
            bytes1[5] |= bytes2[5];
            bytes1[6] |= bytes2[6];
            bytes1[7] |= bytes2[7];
            return BitConverter.ToInt64(bytes1, 0);
        }

        /// <summary>
        /// e.g. 0xFF with 0xFF00 gives 0xFFFF (65535).
        /// </summary>
        public static ulong BitOr(this ulong value1, ulong value2)
        {
            byte[] bytes1 = BitConverter.GetBytes(value1);
            byte[] bytes2 = BitConverter.GetBytes(value2);
            bytes1[0] |= bytes2[0];
            bytes1[1] |= bytes2[1];
            bytes1[2] |= bytes2[2];
            bytes1[3] |= bytes2[3];
            bytes1[4] |= bytes2[4];
            bytes1[5] |= bytes2[5];
            bytes1[6] |= bytes2[6];
            bytes1[7] |= bytes2[7];
            return BitConverter.ToUInt64(bytes1, 0);
        }

        /// <summary>
        /// XOR per byte. Applying it twice with the same value2 restores value1, and a value XORed
        /// with itself gives 0; e.g. 0x1234 with 0x00FF gives 0x12CB.
        /// </summary>
        public static short BitXor(this short value1, short value2)
        {
            byte[] bytes1 = BitConverter.GetBytes(value1);
            byte[] bytes2 = BitConverter.GetBytes(value2);
            bytes1[0] ^= bytes2[0];
            bytes1[1] ^= bytes2[1];
            return BitConverter.ToInt16(bytes1, 0);
        }

        /// <summary>
        /// e.g. 0xFFFF with 0x0F0F gives 0xF0F0 (61680).
        /// </summary>
        public static ushort BitXor(this ushort value1, ushort value2)
        {
            byte[] bytes1 = BitConverter.GetBytes(value1);
            byte[] bytes2 = BitConverter.GetBytes(value2);
            bytes1[0] ^= bytes2[0];
            bytes1[1] ^= bytes2[1];
            return BitConverter.ToUInt16(bytes1, 0);
        }

        /// <summary>
        /// XOR with -1 gives the same result as the int InvertBits; e.g. 5 gives -6.
        /// </summary>
        public static int BitXor(this int value1, int value2)
        {
            byte[] bytes1 = BitConverter.GetBytes(value1);
            byte[] bytes2 = BitConverter.GetBytes(value2);
            bytes1[0] ^= bytes2[0];
            bytes1[1] ^= bytes2[1];
            bytes1[2] ^= bytes2[2];
            bytes1[3] ^= bytes2[3];
            return BitConverter.ToInt32(bytes1, 0);
        }

        /// <summary>
        /// e.g. 0xAAAAAAAA with 0xFFFFFFFF gives 0x55555555.
        /// </summary>
        public static uint BitXor(this uint value1, uint value2)
        {
            byte[] bytes1 = BitConverter.GetBytes(value1);
            byte[] bytes2 = BitConverter.GetBytes(value2);
            bytes1[0] ^= bytes2[0];
            bytes1[1] ^= bytes2[1];
            bytes1[2] ^= bytes2[2];
            bytes1[3] ^= bytes2[3];
            return BitConverter.ToUInt32(bytes1, 0);
        }

        /// <summary>
        /// Eight byte pairs, as in the long BitAnd and BitOr; e.g. long.MinValue with -1 gives
        /// long.MaxValue.
        /// </summary>
        public static long BitXor(this long value1, long value2)
        {
            byte[] bytes1 = BitConverter.GetBytes(value1);
            byte[] bytes2 = BitConverter.GetBytes(value2);
            bytes1[0] ^= bytes2[0];
            bytes1[1] ^= bytes2[1];
            bytes1[2] ^= bytes2[2];
            bytes1[3] ^= bytes2[3];
            bytes1[4] ^= bytes2[4];
            bytes1[5] ^= bytes2[5];
            bytes1[6] ^= bytes2[6];
            bytes1[7] ^= bytes2[7];
            return BitConverter.ToInt64(bytes1, 0);
        }

        /// <summary>
        /// e.g. 0x0F with 0xFF gives 0xF0 (240).
        /// </summary>
        public static ulong BitXor(this ulong value1, ulong value2)
        {
            byte[] bytes1 = BitConverter.GetBytes(value1);
            byte[] bytes2 = BitConverter.GetBytes(value2);
            bytes1[0] ^= bytes2[0];
            bytes1[1] ^= bytes2[1];
            bytes1[2] ^= bytes2[2];
            bytes1[3] ^= bytes2[3];
            bytes1[4] ^= bytes2[4];
            bytes1[5] ^= bytes2[5];
            bytes1[6] ^= bytes2[6];
            bytes1[7] ^= bytes2[7];
            return BitConverter.ToUInt64(bytes1, 0);
        }

        /// <summary>
        /// Accepts any IReadOnlyList&lt;byte&gt;, such as a byte[] or List&lt;byte&gt;, only reads
        /// the inputs, and returns a new array. The null checks run before the length check,
        /// because reading Count on null would throw a NullReferenceException instead of an
        /// ArgumentNullException naming the parameter.
        /// </summary>
        public static byte[] BitAnd(this IReadOnlyList<byte> value1, IReadOnlyList<byte> value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            // Lists of unequal length throw before any byte is combined. Two empty lists pass and
            // give an empty array.
            if(value2.Count != value1.Count)
                throw new ArgumentException("Both the compared value must have the same length");

            byte[] value = new byte[value1.Count];

            // In C#, byte & byte is computed as int, so the cast back to byte is needed. It drops
            // no set bits, since the result stays within 0..255.
            for(int i = 0; i < value1.Count; i++)
                value[i] = (byte)(value1[i] & value2[i]);

            return value;
        }

        /// <summary>
        /// Element-wise AND that hands each pair to the short BitAnd above; e.g. {0x0F0F, -1} with
        /// {0x00FF, 0x1234} gives {0x000F, 0x1234}.
        /// </summary>
        public static short[] BitAnd(this short[] value1, short[] value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            if(value2.Length != value1.Length)
                throw new ArgumentException("Both the compared value must have the same length");

            short[] value = new short[value1.Length];

            // value1[i].BitAnd binds to the scalar overload, not to this one, because its receiver
            // is a single short.
            for(int i = 0; i < value1.Length; i++)
                value[i] = value1[i].BitAnd(value2[i]);

            return value;
        }

        /// <summary>
        /// Same checks and element loop as the short[] overload. Zero-length arrays return an empty
        /// array without calling the scalar overload.
        /// </summary>
        public static ushort[] BitAnd(this ushort[] value1, ushort[] value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            if(value2.Length != value1.Length)
                throw new ArgumentException("Both the compared value must have the same length");

            ushort[] value = new ushort[value1.Length];

            for(int i = 0; i < value1.Length; i++)
                value[i] = value1[i].BitAnd(value2[i]);

            return value;
        }

        /// <summary>
        /// Each element costs two GetBytes arrays and a ToInt32 call inside the scalar overload, so
        /// work and allocation grow linearly with the length.
        /// </summary>
        public static int[] BitAnd(this int[] value1, int[] value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            if(value2.Length != value1.Length)
                throw new ArgumentException("Both the compared value must have the same length");

            int[] value = new int[value1.Length];

            for(int i = 0; i < value1.Length; i++)
                value[i] = value1[i].BitAnd(value2[i]);

            return value;
        }

        /// <summary>
        /// e.g. {0xFFFFFFFF, 0} with {7, 7} gives {7, 0}.
        /// </summary>
        public static uint[] BitAnd(this uint[] value1, uint[] value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            if(value2.Length != value1.Length)
                throw new ArgumentException("Both the compared value must have the same length");

            uint[] value = new uint[value1.Length];

            for(int i = 0; i < value1.Length; i++)
                value[i] = value1[i].BitAnd(value2[i]);

            return value;
        }

        /// <summary>
        /// Arrays of unequal length throw ArgumentException before any element is combined, so no
        /// partial result is produced.
        /// </summary>
        public static ulong[] BitAnd(this ulong[] value1, ulong[] value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            if(value2.Length != value1.Length)
                throw new ArgumentException("Both the compared value must have the same length");

            ulong[] value = new ulong[value1.Length];

            for(int i = 0; i < value1.Length; i++)
                value[i] = value1[i].BitAnd(value2[i]);

            return value;
        }

        /// <summary>
        /// Neither input is modified; each call returns a newly allocated long[] of value1.Length
        /// entries.
        /// </summary>
        public static long[] BitAnd(this long[] value1, long[] value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            if(value2.Length != value1.Length)
                throw new ArgumentException("Both the compared value must have the same length");

            long[] value = new long[value1.Length];

            for(int i = 0; i < value1.Length; i++)
                value[i] = value1[i].BitAnd(value2[i]);

            return value;
        }

        /// <summary>
        /// Mirrors the byte-list BitAnd, with | in place of &amp;; e.g. {0x01, 0x80} with {0x02,
        /// 0x00} gives {0x03, 0x80}.
        /// </summary>
        public static byte[] BitOr(this IReadOnlyList<byte> value1, IReadOnlyList<byte> value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            if(value2.Count != value1.Count)
                throw new ArgumentException("Both the compared value must have the same length");

            byte[] value = new byte[value1.Count];

            // The int result of byte | byte is at most 255, so the cast keeps every bit.
            for(int i = 0; i < value1.Count; i++)
                value[i] = (byte)(value1[i] | value2[i]);

            return value;
        }

        /// <summary>
        /// Element-wise OR through the scalar short BitOr; e.g. {1, 2} with {4, 8} gives {5, 10}.
        /// </summary>
        public static short[] BitOr(this short[] value1, short[] value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            if(value2.Length != value1.Length)
                throw new ArgumentException("Both the compared value must have the same length");

            short[] value = new short[value1.Length];

            for(int i = 0; i < value1.Length; i++)
                value[i] = value1[i].BitOr(value2[i]);

            return value;
        }

        /// <summary>
        /// If both arguments are null, value1 is reported, since it is checked first. Empty arrays
        /// of equal length return an empty ushort[].
        /// </summary>
        public static ushort[] BitOr(this ushort[] value1, ushort[] value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            if(value2.Length != value1.Length)
                throw new ArgumentException("Both the compared value must have the same length");

            ushort[] value = new ushort[value1.Length];

            for(int i = 0; i < value1.Length; i++)
                value[i] = value1[i].BitOr(value2[i]);

            return value;
        }

        /// <summary>
        /// e.g. {0, -1} with {int.MinValue, 0} gives {int.MinValue, -1}.
        /// </summary>
        public static int[] BitOr(this int[] value1, int[] value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            if(value2.Length != value1.Length)
                throw new ArgumentException("Both the compared value must have the same length");

            int[] value = new int[value1.Length];

            for(int i = 0; i < value1.Length; i++)
                value[i] = value1[i].BitOr(value2[i]);

            return value;
        }

        /// <summary>
        /// Same checks and element loop as the other array overloads, through the scalar uint
        /// BitOr; e.g. {1} with {0x80000000} gives {0x80000001}.
        /// </summary>
        public static uint[] BitOr(this uint[] value1, uint[] value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            if(value2.Length != value1.Length)
                throw new ArgumentException("Both the compared value must have the same length");

            uint[] value = new uint[value1.Length];

            for(int i = 0; i < value1.Length; i++)
                value[i] = value1[i].BitOr(value2[i]);

            return value;
        }

        /// <summary>
        /// e.g. {0xF0} with {0x0F} gives {0xFF}; a length mismatch throws before the result array
        /// is allocated.
        /// </summary>
        public static ulong[] BitOr(this ulong[] value1, ulong[] value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            if(value2.Length != value1.Length)
                throw new ArgumentException("Both the compared value must have the same length");

            ulong[] value = new ulong[value1.Length];

            for(int i = 0; i < value1.Length; i++)
                value[i] = value1[i].BitOr(value2[i]);

            return value;
        }

        /// <summary>
        /// Each element goes through the scalar long BitOr, so negative elements combine exactly as
        /// with the | operator.
        /// </summary>
        public static long[] BitOr(this long[] value1, long[] value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            if(value2.Length != value1.Length)
                throw new ArgumentException("Both the compared value must have the same length");

            long[] value = new long[value1.Length];

            for(int i = 0; i < value1.Length; i++)
                value[i] = value1[i].BitOr(value2[i]);

            return value;
        }

        /// <summary>
        /// XORing the result again with the same value2 gives back value1's contents, so one call
        /// both applies and removes a byte mask; e.g. {0xAA} with {0xFF} gives {0x55}.
        /// </summary>
        public static byte[] BitXor(this IReadOnlyList<byte> value1, IReadOnlyList<byte> value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            if(value2.Count != value1.Count)
                throw new ArgumentException("Both the compared value must have the same length");

            byte[] value = new byte[value1.Count];

            for(int i = 0; i < value1.Count; i++)
                value[i] = (byte)(value1[i] ^ value2[i]);

            return value;
        }

        /// <summary>
        /// e.g. {5, 5} with {5, 0} gives {0, 5}.
        /// </summary>
        public static short[] BitXor(this short[] value1, short[] value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            if(value2.Length != value1.Length)
                throw new ArgumentException("Both the compared value must have the same length");

            short[] value = new short[value1.Length];

            for(int i = 0; i < value1.Length; i++)
                value[i] = value1[i].BitXor(value2[i]);

            return value;
        }

        /// <summary>
        /// Element-wise XOR through the scalar ushort BitXor; equal-length empty arrays give an
        /// empty result.
        /// </summary>
        public static ushort[] BitXor(this ushort[] value1, ushort[] value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            if(value2.Length != value1.Length)
                throw new ArgumentException("Both the compared value must have the same length");

            ushort[] value = new ushort[value1.Length];

            for(int i = 0; i < value1.Length; i++)
                value[i] = value1[i].BitXor(value2[i]);

            return value;
        }

        /// <summary>
        /// e.g. {-1} with {5} gives {-6}, the element-wise bit inversion of 5.
        /// </summary>
        public static int[] BitXor(this int[] value1, int[] value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            if(value2.Length != value1.Length)
                throw new ArgumentException("Both the compared value must have the same length");

            int[] value = new int[value1.Length];

            for(int i = 0; i < value1.Length; i++)
                value[i] = value1[i].BitXor(value2[i]);

            return value;
        }

        /// <summary>
        /// e.g. {0xFFFF0000} with {0xFFFFFFFF} gives {0x0000FFFF}.
        /// </summary>
        public static uint[] BitXor(this uint[] value1, uint[] value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            if(value2.Length != value1.Length)
                throw new ArgumentException("Both the compared value must have the same length");

            uint[] value = new uint[value1.Length];

            for(int i = 0; i < value1.Length; i++)
                value[i] = value1[i].BitXor(value2[i]);

            return value;
        }

        /// <summary>
        /// A null value2 throws ArgumentNullException even when value1 is empty, because the null
        /// checks precede the length check.
        /// </summary>
        public static ulong[] BitXor(this ulong[] value1, ulong[] value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            if(value2.Length != value1.Length)
                throw new ArgumentException("Both the compared value must have the same length");

            ulong[] value = new ulong[value1.Length];

            for(int i = 0; i < value1.Length; i++)
                value[i] = value1[i].BitXor(value2[i]);

            return value;
        }

        /// <summary>
        /// Neither array is changed; XORing an array with itself gives an array of zeros of the
        /// same length.
        /// </summary>
        public static long[] BitXor(this long[] value1, long[] value2)
        {
            if(value1 == null)
                throw new ArgumentNullException("value1");

            if(value2 == null)
                throw new ArgumentNullException("value2");

            if(value2.Length != value1.Length)
                throw new ArgumentException("Both the compared value must have the same length");

            long[] value = new long[value1.Length];

            for(int i = 0; i < value1.Length; i++)
                value[i] = value1[i].BitXor(value2[i]);

            return value;
        }

        /// <summary>
        /// Also backs the multi-byte scalar InvertBits overloads, which pass in the byte[] from
        /// GetBytes. A null list throws ArgumentNullException, and an empty list gives an empty
        /// array; e.g. {0x00, 0x0F} gives {0xFF, 0xF0}.
        /// </summary>
        public static byte[] InvertBits(this IReadOnlyList<byte> value)
        {
            if(value == null)
                throw new ArgumentNullException("value");

            byte[] result = new byte[value.Count];

            // 255 - value[i] is computed as int and stays within 0..255, so the cast loses
            // nothing.
            for(int i = 0; i < value.Count; i++)
                result[i] = (byte)(byte.MaxValue - value[i]);

            return result;
        }
    }
}

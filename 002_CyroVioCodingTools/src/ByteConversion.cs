/*
 * Converts between byte sequences and .NET values in both directions: primitives, decimals, ASCII
 * strings, DateTime, element arrays and arbitrary structs or serializable objects. The fixed-size
 * readers take bytes from the start of the list and go through FormatBytes, which zero-pads or
 * truncates to the type's size, so most of them accept any length and return zero or false on an
 * empty list. GetBytes and ConvertToType dispatch on DataType and are meant to mirror each other,
 * and the bit-window overload of ConvertToType first cuts bits out with GetSubsetBytes.
 * SetSubsetBytes and BitShiftByteArray unpack bytes into bit lists through BitConversion, edit
 * them, and pack them back. The class is static and keeps no state between calls.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Runtime.InteropServices;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text;

namespace CyroVio.CodingTools
{
    /// <summary> Class for converting byte arrays to primitives </summary>
    public static class ByteConversion
    {
        /// <summary>
        /// Reads a double from the start of the list. FormatBytes first pads or cuts the input to
        /// exactly eight bytes, then BitConverter decodes it in the platform's byte order. A null
        /// list throws, but an empty list returns 0 instead of failing.
        /// </summary>
        public static double ToDouble(IReadOnlyList<byte> bytes)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            // Count() is the LINQ extension and gives the same number as the Count property.
            if (bytes.Count() == 0)
            {
                return 0;
            }

            // Example: the single byte {0x05} becomes 05 00 00 00 00 00 00 00 before decoding, and
            // any bytes after the eighth are ignored.
            return BitConverter.ToDouble(FormatBytes(bytes, sizeof(double)), 0);
        }

        public static float ToSingle(IReadOnlyList<byte> bytes)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count() == 0)
            {
                return 0;
            }

            return BitConverter.ToSingle(FormatBytes(bytes, sizeof(float)), 0);
        }

        /// <summary>
        /// Uses the same pad-or-truncate rule with eight bytes. On a little-endian platform {0x01,
        /// 0x02} is padded to 01 02 00 00 00 00 00 00 and decodes to 0x0201 = 513.
        /// </summary>
        public static long ToInt64(IReadOnlyList<byte> bytes)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count() == 0)
            {
                return 0;
            }

            return BitConverter.ToInt64(FormatBytes(bytes, sizeof(long)), 0);
        }

        /// <summary>
        /// Unlike the single-argument overload, this one skips FormatBytes. It asks CopyToArray for
        /// exactly eight bytes starting at startIndex and places them in a fresh buffer, so the
        /// window is not shortened to fit the input. An empty list returns 0 before startIndex is
        /// looked at.
        /// </summary>
        public static long ToInt64(IReadOnlyList<byte> bytes, int startIndex)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count() == 0)
            {
                return 0;
            }

            int size = sizeof(long);
            byte[] destinationArray = new byte[size];
            bytes.CopyToArray(startIndex, destinationArray, 0, size);
            return BitConverter.ToInt64(destinationArray, 0);
        }

        /// <summary>
        /// An empty list returns null, not an empty array, so callers must handle null. Otherwise
        /// the result is a new array holding every byte.
        /// </summary>
        public static byte[] ToByteArray(IReadOnlyList<byte> bytes)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count() == 0)
            {
                return null;
            }

            return bytes.ToArray();
        }

        /// <summary>
        /// The result is always exactly count bytes long. It is filled from startIndex with as many
        /// bytes as the input still has, and the rest of the result stays zero.
        /// </summary>
        public static byte[] ToByteArray(IReadOnlyList<byte> bytes, int startIndex, int count)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count() == 0)
            {
                return null;
            }

            // Example: with 5 input bytes, startIndex 3 and count 4, available is 2. Two bytes are
            // copied and the last two result bytes remain zero.
            int available = (bytes.Count - startIndex);
            byte[] result = new byte[count];
            bytes.CopyToArray(startIndex, result, 0, Math.Min(count, available));
            return result;
        }

        /// <summary>
        /// Unsigned counterpart of ToInt64 with the same padding rule. Eight 0xFF bytes give
        /// ulong.MaxValue here, where ToInt64 would give -1.
        /// </summary>
        public static ulong ToUInt64(IReadOnlyList<byte> bytes)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count() == 0)
            {
                return 0uL;
            }

            return BitConverter.ToUInt64(FormatBytes(bytes, sizeof(ulong)), 0);
        }

        /// <summary>
        /// Mirrors ToInt64(bytes, startIndex): it reads exactly eight bytes from startIndex with no
        /// padding.
        /// </summary>
        public static ulong ToUInt64(IReadOnlyList<byte> bytes, int startIndex)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count() == 0)
            {
                return 0uL;
            }

            int size = sizeof(ulong);
            byte[] destinationArray = new byte[size];
            bytes.CopyToArray(startIndex, destinationArray, 0, size);
            return BitConverter.ToUInt64(destinationArray, 0);
        }

        /// <summary>
        /// Decodes a four-byte int through FormatBytes. With eight input bytes only the first four
        /// count, and with one byte the upper three are zero.
        /// </summary>
        public static int ToInt32(IReadOnlyList<byte> bytes)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count() == 0)
            {
                return 0;
            }

            return BitConverter.ToInt32(FormatBytes(bytes, sizeof(int)), 0);

        }

        /// <summary>
        /// Copies exactly four bytes from startIndex into a fresh buffer before decoding. An empty
        /// list returns 0 regardless of startIndex.
        /// </summary>
        public static int ToInt32(IReadOnlyList<byte> bytes, int startIndex)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count() == 0)
            {
                return 0;
            }

            int size = sizeof(int);
            byte[] destinationArray = new byte[size];
            bytes.CopyToArray(startIndex, destinationArray, 0, size);
            return BitConverter.ToInt32(destinationArray, 0);
        }

        /// <summary>
        /// Unsigned four-byte read from the start of the list, padded or truncated by FormatBytes.
        /// </summary>
        public static uint ToUInt32(IReadOnlyList<byte> bytes)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count() == 0)
            {
                return 0u;
            }

            return BitConverter.ToUInt32(FormatBytes(bytes, sizeof(UInt32)), 0);

        }

        /// <summary>
        /// ToUInt32Array calls this for each whole element, at offsets 0, 4, 8 and so on.
        /// </summary>
        public static uint ToUInt32(IReadOnlyList<byte> bytes, int startIndex)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count() == 0)
            {
                return 0u;
            }

            int size = sizeof(uint);
            byte[] destinationArray = new byte[size];
            bytes.CopyToArray(startIndex, destinationArray, 0, size);
            return BitConverter.ToUInt32(destinationArray, 0);
        }

        /// <summary>
        /// Padding uses zeros, not sign extension. On a little-endian platform {0xFF} becomes FF 00
        /// and decodes to 255, not -1.
        /// </summary>
        public static short ToInt16(IReadOnlyList<byte> bytes)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count() == 0)
            {
                return 0;
            }

            return BitConverter.ToInt16(FormatBytes(bytes, sizeof(short)), 0);

        }

        /// <summary>
        /// Reads exactly two bytes from startIndex, without the padding rule of the overload above.
        /// </summary>
        public static short ToInt16(IReadOnlyList<byte> bytes, int startIndex)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count() == 0)
            {
                return 0;
            }

            int size = sizeof(short);
            byte[] destinationArray = new byte[size];
            bytes.CopyToArray(startIndex, destinationArray, 0, size);
            return BitConverter.ToInt16(destinationArray, 0);
        }

        /// <summary>
        /// Unsigned two-byte read from the start of the list, padded or truncated by FormatBytes.
        /// </summary>
        public static ushort ToUInt16(IReadOnlyList<byte> bytes)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count() == 0)
            {
                return 0;
            }

            return BitConverter.ToUInt16(FormatBytes(bytes, sizeof(ushort)), 0);

        }

        /// <summary>
        /// ToUInt16Array calls this for each whole two-byte element.
        /// </summary>
        public static ushort ToUInt16(IReadOnlyList<byte> bytes, int startIndex)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count() == 0)
            {
                return 0;
            }

            int size = sizeof(ushort);
            byte[] destinationArray = new byte[size];
            bytes.CopyToArray(startIndex, destinationArray, 0, size);
            return BitConverter.ToUInt16(destinationArray, 0);
        }

        /// <summary>
        /// Returns the first byte of the list. FormatBytes with size 1 keeps only that byte.
        /// </summary>
        public static byte ToByte(IReadOnlyList<byte> bytes)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count() == 0)
            {
                return 0;
            }

            return FormatBytes(bytes, sizeof(byte))[0];
        }

        /// <summary>
        /// The cast reinterprets the first byte as two's complement, so 0xFF gives -1 and 0x80
        /// gives -128.
        /// </summary>
        public static sbyte ToSByte(IReadOnlyList<byte> bytes)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count() == 0)
            {
                return 0;
            }

            return (sbyte)FormatBytes(bytes, sizeof(sbyte))[0];
        }

        /// <summary>
        /// Only the first byte matters. BitConverter.ToBoolean treats any nonzero byte as true, so
        /// 0x02 also gives true.
        /// </summary>
        public static bool ToBoolean(IReadOnlyList<byte> bytes)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count() == 0)
            {
                return false;
            }

            return BitConverter.ToBoolean(FormatBytes(bytes, sizeof(bool)), 0);

        }

        /// <summary>
        /// Tests a single bit. The byte index, the bit within the byte and the mask all come from
        /// BitConversion, so the bit numbering is the one GetSubsetBytes also uses. The input is
        /// copied into a zero-padded array large enough for bitIndex, so an index past the data
        /// reads false instead of throwing.
        /// </summary>
        public static bool ToBoolean(IReadOnlyList<byte> bytes, int bitIndex)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }
            // The negative check runs before the empty check, so an empty list with bitIndex -1
            // still throws.
            if (bitIndex < 0)
            {
                throw new ArgumentOutOfRangeException(nameof(bitIndex));
            }

            if (bytes.Count() == 0)
            {
                return false;
            }

            // The buffer takes the larger of the input length and the byte count
            // BitConversion.NumberOfBytes gives for bitIndex, which keeps the byteArray[byteIndex]
            // lookup inside the buffer.
            byte[] byteArray = new byte[Math.Max(bytes.Count, BitConversion.NumberOfBytes(bitIndex))];
            if (bytes.Count > 0)
            {
                Array.ConstrainedCopy(bytes.ToArray(), 0, byteArray, 0, bytes.Count());
            }

            int byteIndex = BitConversion.ByteIndex(bitIndex);
            int bitByteIndex = BitConversion.ByteBitIndex(bitIndex);

            var currentByte = byteArray[byteIndex];
            // The byte is ANDed with the single-bit mask, and any nonzero result means the bit is
            // set.
            return (currentByte & BitConversion.GetByteBitValue(bitByteIndex)) != 0;
        }

        /// <summary>
        /// Decodes with Encoding.ASCII, whose default fallback turns bytes above 0x7F into '?'. An
        /// empty list gives an empty string.
        /// </summary>
        public static string ToAsciiString(IReadOnlyList<byte> bytes)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count == 0)
            {
                return string.Empty;
            }

            return Encoding.ASCII.GetString(bytes.ToArray());

        }

        /// <summary>
        /// Produces exactly lengthOfOutputString characters. Longer input is truncated, and shorter
        /// input is padded with zero bytes that decode to '\0'. Example: {0x41, 0x42} with length 4
        /// gives "AB\0\0", and with length 1 gives "A".
        /// </summary>
        public static string ToAsciiString(IReadOnlyList<byte> bytes, int lengthOfOutputString)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            // A negative length means "use the whole list", so an empty list with -1 ends up at 0
            // and returns an empty string.
            if (lengthOfOutputString < 0)
            {
                lengthOfOutputString = bytes.Count;
            }

            if (lengthOfOutputString == 0)
            {
                return string.Empty;
            }

            byte[] destinationArray;
            // When the lengths already match, the whole list is copied directly and no padding
            // buffer is needed.
            if (lengthOfOutputString != bytes.Count)
            {
                destinationArray = new byte[lengthOfOutputString];
                bytes.CopyToArray(0, destinationArray, 0, Math.Min(lengthOfOutputString, bytes.Count));
            }
            else
            {
                destinationArray = bytes.ToArray();
            }

            return Encoding.ASCII.GetString(destinationArray);

        }

        /// <summary>
        /// Needs exactly 16 bytes; an empty list returns 0 and any other length throws. The shifts
        /// build four little-endian ints in decimal's order (low, mid, high, flags) without
        /// depending on platform byte order. ConvertToBytes(decimal) writes this same layout. The
        /// decimal constructor throws if the flags word is not a valid scale and sign.
        /// </summary>
        public static decimal ToDecimal(IReadOnlyList<byte> bytes)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count == 0)
            {
                return decimal.Zero;
            }

            if (bytes.Count != 16)
            {
                throw new ArgumentException(
                    "Failure to convert bytes to decimal. Bytes list must have a count of 16.");
            }

            // 4 4-byte integers that compose a 16-byte decimal. 
            // First 4-byte integer of the decimal is the low order 4 bytes (is the first 4 bytes of the byte array):
            // 1 2 3 4 | x x x x x x x x x x x x
            int i0 = bytes[0] | (bytes[1] << 8) | (bytes[2] << 16) | (bytes[3] << 24);

            // Bytes 4-7 compose the middle order 4 bytes:
            // x x x x | 1 2 3 4 | x x x x x x x x
            int i1 = bytes[4] | (bytes[5] << 8) | (bytes[6] << 16) | (bytes[7] << 24);

            // Bytes 8-11 compose the high order 4 bytes:
            // x x x x x x x x | 1 2 3 4 | x x x x 
            int i2 = bytes[8] | (bytes[9] << 8) | (bytes[10] << 16) | (bytes[11] << 24);

            // Bytes 12-15 compose the scale and sign flags:
            // x x x x x x x x x x x x | 1 2 3 4
            int i3 = bytes[12] | (bytes[13] << 8) | (bytes[14] << 16) | (bytes[15] << 24);

            // Example: byte 0 set to 0x01 and all other bytes zero gives 1m. Also setting byte 14
            // to 0x02 puts scale 2 into the flags word and gives 0.01m.
            return new decimal(new[] { i0, i1, i2, i3 });
        }

        /// <summary>
        /// Splits the list into two-byte elements. An odd final byte becomes one extra element,
        /// zero-padded. Example: 5 bytes give 3 elements. Elements 0 and 1 come from offsets 0 and
        /// 2, and element 2 has bytes[4] in its first byte position and zero in the second.
        /// </summary>
        public static ushort[] ToUInt16Array(IReadOnlyList<byte> bytes)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count == 0)
            {
                return Array.Empty<ushort>();
            }

            int numberOfBytes = 2;

            // numberOfElements is rounded up to size the result, while totalElements counts only
            // the whole elements that the main loop reads.
            var numberOfElements = bytes.Count / numberOfBytes;
            var totalElements = numberOfElements;
            var remainder = (bytes.Count % numberOfBytes);
            if (remainder > 0)
            {
                numberOfElements++;
            }

            var ret = new ushort[numberOfElements];

            // Each whole element is read at an offset where two bytes are guaranteed to exist.
            for (var i = 0; i < totalElements; i++)
            {
                ret[i] = ToUInt16(bytes, i * numberOfBytes);
            }

            // The leftover bytes are copied into a zeroed buffer of element size so that
            // BitConverter always gets a full element.
            if (remainder != 0)
            {
                var newBytes = new byte[numberOfBytes];
                for (var i = 0; i < remainder; i++)
                {
                    newBytes[i] = bytes[i + (totalElements * numberOfBytes)];
                }
                ret[totalElements] = BitConverter.ToUInt16(newBytes, 0);
            }

            return ret;
        }

        /// <summary>
        /// Same scheme as ToUInt16Array with four-byte elements. Example: 6 bytes give 2 elements,
        /// and the second is built from bytes[4], bytes[5] and two zeros.
        /// </summary>
        public static uint[] ToUInt32Array(IReadOnlyList<byte> bytes)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            if (bytes.Count == 0)
            {
                return Array.Empty<uint>();
            }

            int numberOfBytes = 4;

            var numberOfElements = bytes.Count / numberOfBytes;
            var totalElements = numberOfElements;
            var remainder = (bytes.Count % numberOfBytes);
            if (remainder > 0)
            {
                numberOfElements++;
            }

            var ret = new uint[numberOfElements];

            for (var i = 0; i < totalElements; i++)
            {
                ret[i] = ToUInt32(bytes, i * numberOfBytes);
            }

            if (remainder != 0)
            {
                var newBytes = new byte[numberOfBytes];
                for (var i = 0; i < remainder; i++)
                {
                    newBytes[i] = bytes[i + (totalElements * numberOfBytes)];
                }
                ret[totalElements] = BitConverter.ToUInt32(newBytes, 0);
            }

            return ret;
        }


        /// <summary>
        /// Encodes with ASCII, one byte per character. Characters outside ASCII become '?' (0x3F).
        /// Null throws, and an empty string gives an empty array.
        /// </summary>
        public static byte[] ConvertToBytes(string value)
        {
            if (value == null)
            {
                throw new ArgumentNullException(nameof(value));
            }

            if (string.IsNullOrEmpty(value))
            {
                return Array.Empty<byte>();
            }

            return Encoding.ASCII.GetBytes(value);
        }

        /// <summary>
        /// Produces exactly outputStringLength bytes, the counterpart of ToAsciiString(bytes,
        /// length). Example: "ABC" with length 5 gives 41 42 43 00 00, and with length 2 gives 41
        /// 42. The length is checked before value, so a negative length throws even when value is
        /// null.
        /// </summary>
        public static byte[] ConvertToBytes(string value, int outputStringLength)
        {
            if (outputStringLength < 0)
            {
                throw new ArgumentOutOfRangeException(nameof(outputStringLength));
            }

            if (value == null)
            {
                throw new ArgumentNullException(nameof(value));
            }

            if (string.IsNullOrEmpty(value))
            {
                return new byte[outputStringLength];
            }

            var ret = new byte[outputStringLength];
            // ASCII yields one byte per character, so value.Length equals the encoded length and
            // Math.Min keeps the copy inside both arrays.
            Array.ConstrainedCopy(Encoding.ASCII.GetBytes(value), 0, ret, 0, Math.Min(outputStringLength, value.Length));
            return ret;
        }

        /// <summary>
        /// Writes each of the four ints from decimal.GetBits as four little-endian bytes, in the
        /// order low, mid, high, flags. This is exactly the layout ToDecimal reads back, so 0.01m
        /// gives byte 0 = 1, byte 14 = 2 and zeros elsewhere.
        /// </summary>
        public static byte[] ConvertToBytes(decimal dec)
        {
            int[] decInt32Bits = decimal.GetBits(dec);
            return new byte[] { (byte)(decInt32Bits[0]), (byte)(decInt32Bits[0] >> 8), (byte)(decInt32Bits[0] >> 16), (byte)(decInt32Bits[0] >> 24), (byte)decInt32Bits[1], (byte)(decInt32Bits[1] >> 8), (byte)(decInt32Bits[1] >> 16), (byte)(decInt32Bits[1] >> 24), (byte)(decInt32Bits[2]), (byte)(decInt32Bits[2] >> 8), (byte)(decInt32Bits[2] >> 16), (byte)(decInt32Bits[2] >> 24), (byte)(decInt32Bits[3]), (byte)(decInt32Bits[3] >> 8), (byte)(decInt32Bits[3] >> 16), (byte)(decInt32Bits[3] >> 24) };
        }

        /// <summary>
        /// Clone returns a new array, so changing the result does not affect the caller's array.
        /// </summary>
        public static byte[] ConvertToBytes(byte[] array)
        {
            if (array == null)
            {
                throw new ArgumentNullException(nameof(array));
            }

            return (byte[])array.Clone();
        }

        /// <summary>
        /// Each sbyte is widened to short and only the first of its two BitConverter bytes is kept,
        /// giving one byte per element. On a little-endian platform that is the low byte, the
        /// two's-complement pattern: -1 gives 0xFF and -128 gives 0x80.
        /// </summary>
        public static byte[] ConvertToBytes(sbyte[] array)
        {
            if (array == null)
            {
                throw new ArgumentNullException(nameof(array));
            }

            int sizeofType = sizeof(sbyte);
            byte[] ret = new byte[array.Length * sizeofType];
            for (int i = 0; i < array.Length; i++)
            {
                Array.ConstrainedCopy(BitConverter.GetBytes((short)array[i]), 0, ret, i * sizeofType, sizeofType);
            }
            return ret;
        }

        /// <summary> Converts an array of bytes to an array of bytes (interesting) </summary>
        /// <param name="array"> The array to convert to bytes. </param>
        /// <returns> A new byte array that contains all the bytes </returns>
        public static byte[] ConvertToBytes(IReadOnlyList<byte> array)
        {
            if (array == null)
            {
                throw new ArgumentNullException(nameof(array));
            }

            // ToArray copies into a new array, so the result does not change when the list does.
            return array.ToArray();
        }

        /// <summary>
        /// Same one-byte-per-element rule as the sbyte[] overload, applied to a read-only list.
        /// </summary>
        public static byte[] ConvertToBytes(IReadOnlyList<sbyte> array)
        {
            if (array == null)
            {
                throw new ArgumentNullException(nameof(array));
            }

            var sizeofType = sizeof(sbyte);
            var ret = new byte[array.Count * sizeofType];
            for (int i = 0; i < array.Count; i++)
            {
                Array.ConstrainedCopy(BitConverter.GetBytes((short)array[i]), 0, ret, i * sizeofType, sizeofType);
            }

            return ret;
        }

        /// <summary>
        /// Concatenates the BitConverter bytes of each element, in element order and in the
        /// platform's byte order. On little-endian {1, 2} gives 01 00 02 00. There is no null
        /// check, so a null array fails at array.Length.
        /// </summary>
        public static byte[] ConvertToBytes(ushort[] array)
        {
            int sizeofType = sizeof(ushort);
            byte[] ret = new byte[array.Length * sizeofType];
            for (int i = 0; i < array.Length; i++)
            {
                Array.ConstrainedCopy(BitConverter.GetBytes(array[i]), 0, ret, i * sizeofType, sizeofType);
            }
            return ret;
        }

        /// <summary>
        /// Two bytes per short, laid out the same way as the ushort overload.
        /// </summary>
        public static byte[] ConvertToBytes(short[] array)
        {
            int sizeofType = sizeof(short);
            byte[] ret = new byte[array.Length * sizeofType];
            for (int i = 0; i < array.Length; i++)
            {
                Array.ConstrainedCopy(BitConverter.GetBytes(array[i]), 0, ret, i * sizeofType, sizeofType);
            }
            return ret;
        }

        /// <summary>
        /// Four bytes per int, placed at offset i * 4.
        /// </summary>
        public static byte[] ConvertToBytes(int[] array)
        {
            int sizeofType = sizeof(int);
            byte[] ret = new byte[array.Length * sizeofType];
            for (int i = 0; i < array.Length; i++)
            {
                Array.ConstrainedCopy(BitConverter.GetBytes(array[i]), 0, ret, i * sizeofType, sizeofType);
            }
            return ret;
        }

        /// <summary>
        /// Four bytes per uint. ToUInt32Array reads such output back element by element.
        /// </summary>
        public static byte[] ConvertToBytes(uint[] array)
        {
            int sizeofType = sizeof(uint);
            byte[] ret = new byte[array.Length * sizeofType];
            for (int i = 0; i < array.Length; i++)
            {
                Array.ConstrainedCopy(BitConverter.GetBytes(array[i]), 0, ret, i * sizeofType, sizeofType);
            }
            return ret;
        }

        /// <summary>
        /// Eight bytes per long, placed at offset i * 8.
        /// </summary>
        public static byte[] ConvertToBytes(long[] array)
        {
            int sizeofType = sizeof(long);
            byte[] ret = new byte[array.Length * sizeofType];
            for (int i = 0; i < array.Length; i++)
            {
                Array.ConstrainedCopy(BitConverter.GetBytes(array[i]), 0, ret, i * sizeofType, sizeofType);
            }
            return ret;
        }

        /// <summary>
        /// Eight bytes per ulong, placed at offset i * 8.
        /// </summary>
        public static byte[] ConvertToBytes(ulong[] array)
        {
            int sizeofType = sizeof(ulong);
            byte[] ret = new byte[array.Length * sizeofType];
            for (int i = 0; i < array.Length; i++)
            {
                Array.ConstrainedCopy(BitConverter.GetBytes(array[i]), 0, ret, i * sizeofType, sizeofType);
            }
            return ret;
        }

        /// <summary>
        /// Copies a struct's marshaled form through unmanaged memory. The struct is written into a
        /// fresh HGlobal block and its bytes are copied back into a managed array. The size and
        /// layout follow marshaling rules, not the managed layout. The finally block frees the
        /// block even if StructureToPtr throws, for example for a type that cannot be marshaled.
        /// </summary>
        public static byte[] MarshalGetBytes<T>(T value) where T : struct
        {
            IntPtr unm = IntPtr.Zero;
            byte[] ret = null;
            try
            {
                // This size includes layout padding. For example, a sequential struct holding a
                // byte and then an int has a size of 8 under default packing.
                int cb = Marshal.SizeOf(typeof(T));
                ret = new byte[cb];
                unm = Marshal.AllocHGlobal(cb);

                // The block is freshly allocated and holds no old structure to delete.
                Marshal.StructureToPtr(value, unm, false);
                Marshal.Copy(unm, ret, 0, cb);
            }
            finally
            {
                // unm is still zero if SizeOf or the allocation threw, and then there is nothing
                // to free.
                if (unm != IntPtr.Zero)
                {
                    Marshal.FreeHGlobal(unm);
                }
            }

            return ret;
        }

        /// <summary> Returns the bytes of the value provided. </summary>
        /// <param name="value"> The value whose bytes you want. </param>
        /// <returns> The bytes corresponding to the type of the value provided.</returns>
        public static byte[] GetBytes(object value)
        {
            if (value == null)
            {
                throw new ArgumentNullException(nameof(value));
            }

            // The value's runtime type picks a DataType case. Each case unboxes through dynamic
            // and encodes in the form that the matching ConvertToType case expects.
            DataType type = value.GetType().GetDataType();
            switch (type)
            {
                case DataType.Boolean:
                    return BitConverter.GetBytes((bool)(dynamic)value);
                case DataType.Int32:
                    return BitConverter.GetBytes((int)(dynamic)value);
                case DataType.UInt32:
                    return BitConverter.GetBytes((uint)(dynamic)value);
                case DataType.Int16:
                    return BitConverter.GetBytes((short)(dynamic)value);
                case DataType.UInt16:
                    return BitConverter.GetBytes((ushort)(dynamic)value);
                case DataType.Byte:
                    // Byte and SByte are widened to short, so they produce two bytes.
                    // ConvertToType reads them back through ToByte or ToSByte, which use only the
                    // first byte; on little-endian that byte holds the original value.
                    return BitConverter.GetBytes((short)(byte)(dynamic)value);
                case DataType.SByte:
                    return BitConverter.GetBytes((short)(sbyte)(dynamic)value);
                case DataType.Int64:
                    return BitConverter.GetBytes((long)(dynamic)value);
                case DataType.UInt64:
                    return BitConverter.GetBytes((ulong)(dynamic)value);
                case DataType.Single:
                    return BitConverter.GetBytes((float)(dynamic)value);
                case DataType.Double:
                    return BitConverter.GetBytes((double)(dynamic)value);
                case DataType.Decimal:
                    // Gives the 16-byte layout that ToDecimal and the Decimal case of
                    // ConvertToType require.
                    return ConvertToBytes((decimal)(dynamic)value);
                case DataType.AsciiString:
                    // Not padded, so the byte count equals the string length.
                    return Encoding.ASCII.GetBytes((string)(dynamic)value);
                // Example: 1980-01-02 gives 86,400,000. The long cast drops fractional
                // milliseconds, and dates before 1980 give negative counts.
                case DataType.DateTime:
                    // DateTime is written as milliseconds after 1980-01-01, as the DateTime case of
                    // ConvertToType reads the 8 bytes.
                    return BitConverter.GetBytes((long)(((DateTime)(dynamic)value) - new DateTime(1980, 1, 1)).TotalMilliseconds);
                case DataType.FixedPoint:
                    // The FixedPoint value supplies its own bytes. ConvertToType has no decoder
                    // for this case and throws NotSupportedException.
                    return ((FixedPoint)(dynamic)value).GetBytes();
                case DataType.ByteArray:
                    // Returns a copy, so the caller's array is not shared with the result.
                    return (byte[])((byte[])(dynamic)value).Clone();
                default:
                    // Any DataType without a case here throws.
                    throw new System.ComponentModel.InvalidEnumArgumentException(nameof(value), (int)type, typeof(DataType));
            }
        }

        /// <summary>
        /// Null returns null rather than throwing. Otherwise BinaryFormatter writes the whole
        /// object graph to a memory stream, so the result is the formatter's own format, not the
        /// raw value bytes GetBytes gives. A type not marked serializable makes Serialize throw.
        /// </summary>
        public static byte[] GetObjectBytes(object obj)
        {
            if (obj == null)
            {
                return null;
            }

            var bf = new BinaryFormatter();
            using (var ms = new System.IO.MemoryStream())
            {
                bf.Serialize(ms, obj);
                return ms.ToArray();
            }
        }

        /// <summary>
        ///     To convert a byte count to a bit count
        /// </summary>
        /// <param name="numberOfBytes"> Number of bytes that represent a value</param>
        public static int ByteCountToBitCount(int numberOfBytes)
        {
            // The multiplication is unchecked by default, so very large counts wrap around.
            return numberOfBytes * BitConversion.ByteBitCount;
        }

        /// <summary> Computes the value of the signal for the current message being interpreted.  </summary>
        /// <typeparam name="T"> The .NET representation of the type to return. An exception will be thrown if this does not match the type returned by GetDataType. </typeparam>
        /// <param name="bytes"> A byte list containing the bytes of this signal </param>
        /// <returns> A typed value representing the value of this signal in the data provided. </returns>
        public static T ConvertToType<T>(IReadOnlyList<byte> bytes)
        {
            // Maps T to a DataType, converts, then casts the boxed result back to T through
            // dynamic. A T that does not match the produced type fails at runtime in the binder.
            // For example, T = int goes through DataType.Int32 and ToInt32.
            return (dynamic)ConvertToType(typeof(T).GetDataType(), bytes);

        }

        /// <summary> Computes the value of the signal for the current message being interpreted given the start point and number of bits of the signal.  </summary>
        /// <typeparam name="T"> The .NET representation of the type to return. An exception will be thrown if this does not match the type returned by GetDataType. </typeparam>
        /// <param name="bytes">        A byte list containing the bytes of this signal </param>
        /// <param name="startBitIndex">  Start bit </param>
        /// <param name="numberOfBits"> Number Of Bits of the data to convert </param>
        /// <returns> A typed value representing the value of this signal in the data provided. </returns>
        public static T ConvertToType<T>(IReadOnlyList<byte> bytes, int startBitIndex, int numberOfBits)
        {
            // Same as the overload above, but on a bit window extracted from the bytes.
            return (dynamic)ConvertToType(typeof(T).GetDataType(), bytes, startBitIndex, numberOfBits);
        }

        /// <summary> Convert to type. </summary>
        /// <param name="type"> The type.</param>
        /// <param name="bytes"> The bytes. </param>
        /// <returns> . </returns>
        public static object ConvertToType(DataType type, IReadOnlyList<byte> bytes)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            // Empty input throws here, even though the To* readers it calls would return zero.
            // Through this dispatcher, empty data never turns silently into a default value.
            if (bytes.Count == 0)
            {
                throw new ArgumentException("Must be non empty");
            }

            // The integer cases use the FormatBytes readers, so a wrong length is padded or
            // truncated. Single, Double and Decimal instead require an exact length.
            switch (type)
            {
                case DataType.Boolean:
                    return ByteConversion.ToBoolean(bytes);
                case DataType.Int32:
                    return ByteConversion.ToInt32(bytes);
                case DataType.UInt32:
                    return ByteConversion.ToUInt32(bytes);
                case DataType.Int16:
                    return ByteConversion.ToInt16(bytes);
                case DataType.UInt16:
                    return ByteConversion.ToUInt16(bytes);
                case DataType.Byte:
                    return ByteConversion.ToByte(bytes);
                case DataType.SByte:
                    return ByteConversion.ToSByte(bytes);
                case DataType.Int64:
                    return ByteConversion.ToInt64(bytes);
                case DataType.UInt64:
                    return ByteConversion.ToUInt64(bytes);
                case DataType.Single:
                    {
                        // A float needs exactly four bytes, and any other count throws.
                        if (bytes.Count != 4)
                        {
                            throw new ArgumentException(string.Format("The bytes list must be 4 bytes long to be converted to a single. The number of bytes provided was: {0}.", 4));
                        }
                        else
                        {
                            return BitConverter.ToSingle(bytes.ToArray(), 0);
                        }
                    }
                case DataType.Double:
                    {
                        // A double needs exactly eight bytes.
                        if (bytes.Count != 8)
                        {
                            throw new ArgumentException(string.Format("The bytes list must be 8 bytes long to be converted to a double. The number of bytes provided was: {0}.", 8));
                        }
                        else
                        {
                            return BitConverter.ToDouble(bytes.ToArray(), 0);
                        }
                    }
                case DataType.Decimal:
                    {
                        // A decimal needs exactly 16 bytes in the layout of
                        // ConvertToBytes(decimal).
                        if (bytes.Count != 16)
                        {
                            throw new ArgumentException(string.Format("The bytes list must be 16 bytes long to be converted to a decimal. The number of bytes provided was: {0}.", 16));
                        }
                        else
                        {
                            return ByteConversion.ToDecimal(bytes);
                        }
                    }
                case DataType.AsciiString:
                    // Decodes the whole list, with no padding or truncation.
                    return ByteConversion.ToAsciiString(bytes, bytes.Count);
                case DataType.DateTime:
                    {
                        // This is the inverse of the DateTime case of GetBytes. ToInt64 pads or
                        // truncates to eight bytes, and then 86,400,000 gives 1980-01-02.
                        // AddMilliseconds throws if the result falls outside the DateTime range.
                        long milliseconds = ByteConversion.ToInt64(bytes);
                        return new DateTime(1980, 1, 1).AddMilliseconds(milliseconds);
                    }
                case DataType.FixedPoint:
                    {
                        // GetBytes can encode FixedPoint, but this case cannot decode it.
                        throw new NotSupportedException("Fixed point conversion currently not supported.");
                    }
                case DataType.ByteArray:
                    {
                        // Returns a new array copied from the list.
                        return bytes.ToArray();
                    }
                default:
                    {
                        // Any DataType not listed above throws.
                        throw new System.ComponentModel.InvalidEnumArgumentException("type", (int)type, typeof(DataType));
                    }
            }
        }

        /// <summary> Convert to type. </summary>
        /// <param name="startBitIndex">  Start index. </param>
        /// <param name="numberOfBits"> Number of bits. </param>
        /// <param name="type">     The type.</param>
        /// <param name="bytes">    The bytes. </param>
        /// <returns> . </returns>
        public static object ConvertToType(DataType type, IReadOnlyList<byte> bytes, int startBitIndex, int numberOfBits)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            // Both checks reject only negative values, so zero passes.
            if (startBitIndex < 0)
            {
                throw new ArgumentOutOfRangeException("startBitIndex", "The start value must be greater than zero.");
            }

            if (numberOfBits < 0)
            {
                throw new ArgumentOutOfRangeException("numberOfBits", "The number of bits must be greater than zero.");
            }

            // The window must end inside the available bits. Example: with 2 bytes, start 4 and 12
            // bits fit exactly (4 + 12 = 16 bits); 13 bits throw.
            if ((numberOfBits + startBitIndex) > (bytes.Count * BitConversion.ByteBitCount))
            {
                throw new ArgumentOutOfRangeException(nameof(numberOfBits), "The start bit index and number of bits are greater than the number of bits provided in the value byte array.");
            }

            // The extracted bits start at bit 0 of a new array. When numberOfBits is 0 the array
            // is empty, and the conversion below throws "Must be non empty".
            byte[] newBytes = GetSubsetBytes(bytes, startBitIndex, numberOfBits);

            return ConvertToType(type, newBytes);
        }

        /// <summary> Converts the byte array to a byte array that is the required length to be cast to the desired type. </summary>
        /// <param name="bytes">     The byte list of the value. </param>
        /// <param name="sizeofType"> The number of bytes that make up the type.</param>
        /// <returns> . </returns>
        public static byte[] FormatBytes(IReadOnlyList<byte> bytes, int sizeofType)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            // The result is always a new array of exactly sizeofType bytes, copied from index 0.
            // Example: 3 bytes with size 2 keep the first two; 1 byte with size 4 gives that byte
            // and three zeros.
            if (bytes.Count == sizeofType)
            {
                return bytes.ToArray();
            }
            else
            {
                // The new array starts zeroed, so only min(Count, sizeofType) bytes need copying
                // and the remaining positions stay zero.
                byte[] ret = new byte[sizeofType];
                for (int i = 0; i < Math.Min(bytes.Count, sizeofType); i++)
                {
                    ret[i] = bytes[i];
                }
                return ret;
            }
        }

        /// <summary> Gets the bytes from the specified bits in the original byte array. </summary>
        /// <param name="bytes">      The value. </param>
        /// <param name="bitStart"> The signal startBit. </param>
        /// <param name="numberOfBits"> The signal signalLength. </param>
        /// <returns> . </returns>
        public static byte[] GetSubsetBytes(IReadOnlyList<byte> bytes, int bitStart, int numberOfBits)
        {
            if (bytes == null)
            {
                throw new ArgumentNullException(nameof(bytes));
            }

            // A zero or negative bit count returns an empty array without scanning the input.
            if (numberOfBits <= 0)
            {
                return Array.Empty<byte>();
            }

            // The output size depends only on numberOfBits. The new array is all zeros, so only
            // set bits need to be written.
            byte[] newBytes = new byte[BitConversion.BitCount2ByteCount(numberOfBits)];
            int currentBit = 0;
            int newValueByteBitIndex = 0;
            int newValueByteIndex = 0;
            // totalBits is the exclusive end of the window.
            int totalBits = bitStart + numberOfBits;
            // Walks every bit of every input byte with a running index, currentBit = i *
            // ByteBitCount + j. Bits inside the window are packed in order from output bit 0
            // upward, so the window is shifted down by bitStart. Window bits past the end of the
            // input are never reached and stay zero.
            for (int i = 0; i < bytes.Count; i++)
            {
                for (int j = 0; j < BitConversion.ByteBitCount; j++)
                {
                    if ((currentBit >= bitStart) && (currentBit < totalBits))
                    {
                        if (BitConversion.IsBitTrue(bytes[i], j))
                        {
                            // Output bits are set with GetByteBitValue, the same mask ToBoolean
                            // uses for reading.
                            newBytes[newValueByteIndex] |= BitConversion.GetByteBitValue(newValueByteBitIndex);
                        }

                        newValueByteBitIndex++;
                        // After ByteBitCount bits, writing moves on to the next output byte.
                        if (newValueByteBitIndex == BitConversion.ByteBitCount)
                        {
                            newValueByteBitIndex = 0;
                            newValueByteIndex++;
                        }
                    }
                    currentBit++;
                }
            }

            return newBytes;
        }

        /// <summary> Sets the byte values (raw bit values) of a part of the given byte array.</summary>
        /// <param name="newBitValues">      The byte array containing the new bit values. </param>
        /// <param name="originalBitValues">                 The byte array to receive the new bit values. </param>
        /// <param name="originalBitValuesBitStartIndex">        Index of the address. </param>
        /// <param name="numberOfBits"> The signal signalLength. </param>
        /// <returns> . </returns>
        public static byte[] SetSubsetBytes(IReadOnlyList<byte> newBitValues, IReadOnlyList<byte> originalBitValues, int originalBitValuesBitStartIndex, int numberOfBits)
        {
            // Uses bits of newBitValues starting at its bit 0.
            return SetSubsetBytes(newBitValues, 0, originalBitValues, originalBitValuesBitStartIndex, numberOfBits);
        }

        /// <summary> Sets the byte values (raw bit values) of a part of the given byte array.</summary>
        /// <param name="newBitValues">      The byte array containing the new bit values. </param>
        /// <param name="newBitValuesBitIndex"> </param>
        /// <param name="originalBitValues">                 The byte array to receive the new bit values. </param>
        /// <param name="originalBitValuesBitStartIndex">        Index of the address. </param>
        /// <param name="numberOfBits"> The signal signalLength. </param>
        /// <returns> . </returns>
        public static byte[] SetSubsetBytes(IReadOnlyList<byte> newBitValues, int newBitValuesBitIndex, IReadOnlyList<byte> originalBitValues, int originalBitValuesBitStartIndex, int numberOfBits)
        {
            if (newBitValues == null)
            {
                throw new ArgumentNullException(nameof(newBitValues));
            }

            if (originalBitValues == null)
            {
                throw new ArgumentNullException(nameof(originalBitValues));
            }

            if (newBitValuesBitIndex < 0)
            {
                throw new ArgumentOutOfRangeException(nameof(newBitValuesBitIndex));
            }

            if (originalBitValuesBitStartIndex < 0)
            {
                throw new ArgumentOutOfRangeException(nameof(originalBitValuesBitStartIndex));
            }

            if (numberOfBits < 0)
            {
                throw new ArgumentOutOfRangeException(nameof(numberOfBits));
            }

            // The source window must fit inside newBitValues.
            if ((newBitValuesBitIndex + numberOfBits) > (newBitValues.Count * BitConversion.ByteBitCount))
            {
                throw new ArgumentOutOfRangeException("The bit value index and number of bits must be less than the number of bits provided in the new bit value byte array.");
            }

            bool[] bitValues;
            // If the target window runs past the end of the original, the original is first
            // zero-extended to hold start + numberOfBits bits, so the result can be longer than
            // the input. Example: a 1-byte original with start 6 and 4 bits needs 10 bits, and the
            // buffer is sized by BitCount2ByteCount(10).
            if ((originalBitValuesBitStartIndex + numberOfBits) > (originalBitValues.Count * BitConversion.ByteBitCount))
            {
                var temporaryBytes = new byte[BitConversion.BitCount2ByteCount(originalBitValuesBitStartIndex + numberOfBits)];
                originalBitValues.CopyToArray(0, temporaryBytes, 0, originalBitValues.Count);
                bitValues = BitConversion.GetBits(temporaryBytes);
            }
            else
            {
                bitValues = BitConversion.GetBits(originalBitValues);
            }

            // Bit i of the source window overwrites target bit start + i. Target bits outside the
            // window keep their original values.
            var newSignalBits = BitConversion.GetBits(newBitValues);
            for (int i = 0; i < numberOfBits; i++)
            {
                bitValues[i + originalBitValuesBitStartIndex] = newSignalBits[i + newBitValuesBitIndex];
            }

            // The edited bit array is packed back into bytes and returned. The caller's read-only
            // list is not written to.
            return BitConversion.GetBytes(bitValues);
        }

        /// <summary> Shifts the bits of an array. Memberwise copy bit shifting can make sense of strange byte arrays somehow. </summary>
        /// <param name="array">                              The array. </param>
        /// <param name="shiftLeft">                          true to shift left. </param>
        /// <param name="shiftAmount">                        Size of the shift. </param>
        /// <param name="extendArrayIfNonZerosBeyoundByteCount">   true to extend array if. </param>
        /// <returns> . </returns>
        public static byte[] BitShiftByteArray(byte[] array, bool shiftLeft, int shiftAmount, bool extendArrayIfNonZerosBeyoundByteCount)
        {
            if (array == null)
            {
                throw new ArgumentNullException(nameof(array));
            }

            if (shiftAmount < 0)
            {
                throw new ArgumentOutOfRangeException("shiftAmount", "The shift amount cannot be negative.");
            }

            int i;
            // Bits are handled as a list in BitConversion's order. A left shift prepends
            // shiftAmount false bits, which moves each bit to index + shiftAmount.
            List<bool> list = BitConversion.GetBitsAsList(array);
            if (shiftLeft)
            {
                // A new bool[shiftAmount] holds only false values, and these become the inserted
                // low bits.
                var newList = new List<bool>(new bool[shiftAmount]);
                newList.AddRange(list);
                // Without extension, the bits are packed and only the first array.Length bytes are
                // kept, so bits pushed past the end are dropped. Example: a 1-byte array shifted
                // by 3 has 11 bits, and only its first byte is returned.
                if (!extendArrayIfNonZerosBeyoundByteCount)
                {
                    byte[] temporaryArray = BitConversion.GetBytes(newList);
                    byte[] finalArray = new byte[array.Length];
                    Array.ConstrainedCopy(temporaryArray, 0, finalArray, 0, finalArray.Length);
                    return finalArray;
                }
                else
                {
                    // This is the index of the last bit that fits in the original size.
                    int numberOfBits = (array.Length * BitConversion.ByteBitCount) - 1;
                    // Trims false bits from the top down and stops at the first true bit, so the
                    // array grows only as far as the set bits that overflowed. Example: for 1 byte
                    // shifted by 3, if bits 8 to 10 are all false the result is 1 byte; if bit 10
                    // is true, all 11 bits are kept.
                    for (i = newList.Count - 1; i > numberOfBits; i--)
                    {
                        if (newList[i] == true)
                        {
                            break;
                        }
                        newList.RemoveAt(i);
                    }
                }
                return BitConversion.GetBytes(newList);
            }

            // A right shift removes the first shiftAmount bits, moving each bit down. Math.Min
            // stops RemoveRange from throwing when the shift exceeds the bit count.
            var returnArray = new byte[array.Length];
            list.RemoveRange(0, Math.Min(list.Count, shiftAmount));
            // When every bit has been shifted out, the result is an all-zero array of the original
            // length.
            if (list.Count == 0)
            {
                return returnArray;
            }

            byte[] extractedArray = BitConversion.GetBytes(list);
            // If packing gives the original length, the packed array is returned as it is.
            if (extractedArray.Length == array.Length)
            {
                return extractedArray;
            }

            // Otherwise the shorter packed bytes go into a zeroed array of the original length, so
            // a right shift never changes the size. Example: a 2-byte array shifted by 9 keeps 7
            // bits, which fill byte 0 while byte 1 stays zero.
            Array.ConstrainedCopy(extractedArray, 0, returnArray, 0, extractedArray.Length);
            return returnArray;
        }
    }
}

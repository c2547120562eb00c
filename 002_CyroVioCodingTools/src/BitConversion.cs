using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace CyroVio.CodingTools
{
	/// <summary>
	/// A class with methods to help convert bits.
	/// </summary>
	public static class BitConversion
	{
		/// <summary>
		/// Counts of bits and nibbles per type, used for index checks and size arithmetic.
		/// </summary>
		public const int ByteBitCount = 8;
		public const int ShortBitCount = 16;
		public const int WordBitCount = 16;
		public const int IntegerBitCount = 32;
		public const int LongBitCount = 64;
		public const int NibbleBitCount = 4;
		public const int ByteNibbleCount = 2;
		public const int WordNibbleCount = 4;
		public const int ShortNibbleCount = 4;
		public const int IntegerNibbleCount = IntegerBitCount / NibbleBitCount;
		public const int LongNibbleCount = LongBitCount / NibbleBitCount;

		#region Integer

		/// <summary>
		/// BitConverter writes a bool as one byte, so the result has 8 entries with only the first
		/// one able to be true.
		/// </summary>
		public static bool[] GetBits(bool value)
			=> BitConversion.GetBits(BitConverter.GetBytes(value)[0]);

		public static bool[] GetBits(char value)
			=> BitConversion.GetBits(BitConverter.GetBytes(value));

		/// <summary>
		/// BitArray puts the least significant bit of each byte first, so index 0 is bit 0.
		/// </summary>
		public static bool[] GetBits(byte value)
			=> new BitArray(new byte[] { value }).OfType<bool>().ToArray();

		public static bool[] GetBits(sbyte value)
			=> new BitArray(new byte[] { unchecked((byte)value) }).OfType<bool>().ToArray();

		public static bool[] GetBits(ushort value)
			=> BitConversion.GetBits(BitConverter.GetBytes(value));

		public static bool[] GetBits(short value)
			=> BitConversion.GetBits(BitConverter.GetBytes(value));

		/// <summary>
		/// BitConverter uses the platform byte order; on little-endian hosts the result is ordered
		/// from LSB to MSB across the whole value.
		/// </summary>
		public static bool[] GetBits(int value)
			=> BitConversion.GetBits(BitConverter.GetBytes(value));

		public static bool[] GetBits(uint value)
			=> BitConversion.GetBits(BitConverter.GetBytes(value));

		public static bool[] GetBits(long value)
			=> BitConversion.GetBits(BitConverter.GetBytes(value));

		public static bool[] GetBits(ulong value)
			=> BitConversion.GetBits(BitConverter.GetBytes(value));

		public static bool[] GetBits(float value)
			=> BitConversion.GetBits(BitConverter.GetBytes(value));

		public static bool[] GetBits(double value)
			=> BitConversion.GetBits(BitConverter.GetBytes(value));

		public static bool[] GetBits(decimal value)
			=> BitConversion.GetBits(ByteConversion.ConvertToBytes(value));

		public static bool[] GetAsciiStringBits(string asciiString)
		{
			if (asciiString == null)
				throw new ArgumentNullException(nameof(asciiString));

			// Only the empty case can reach here, since null was rejected just above.
			if (String.IsNullOrEmpty(asciiString))
				return new bool[] { };

			// Characters outside ASCII are encoded as '?' by Encoding.ASCII.
			return BitConversion.GetBits(Encoding.ASCII.GetBytes(asciiString));
		}
		#endregion

		public static bool[] GetBits(byte[] value)
		{
			if (value == null)
				throw new ArgumentNullException(nameof(value));

			return new BitArray(value).OfType<bool>().ToArray();
		}

		public static List<bool> GetBitsAsList(byte[] value)
		{
			if (value == null)
				throw new ArgumentNullException(nameof(value));

			return new BitArray(value).OfType<bool>().ToList();
		}

		public static bool[] GetBits(IReadOnlyList<byte> value)
		{
			if (value == null)
				throw new ArgumentNullException(nameof(value));

			return BitConversion.GetBits(value.ToArray());
		}

		/// <summary>
		/// Returns the bits of only the given range of bytes in array of bits.
		/// </summary>
		/// <param name="value">the bytes.</param>
		/// <param name="startBitIndex">the index to start processing bits from in the results.</param>
		/// <param name="bitCount">the total number of bits to process.</param>
		/// <returns></returns>
		/// <exception cref="ArgumentNullException">
		/// value
		/// </exception>
		/// <exception cref="ArgumentOutOfRangeException">
		/// startBitIndex
		/// or
		/// bitCount
		/// or
		/// startByteIndex
		/// or
		/// byteCount
		/// </exception>
		public static bool[] GetBits(byte[] value, int startBitIndex, int bitCount)
		{
			if (value == null)
				throw new ArgumentNullException(nameof(value));

			// The range checks run before the sign checks, so a negative bitCount can pass the
			// first two and fail only at the last one.
			if (startBitIndex >= value.Length * ByteBitCount)
				throw new ArgumentOutOfRangeException(nameof(startBitIndex));

			if (startBitIndex + bitCount > value.Length * ByteBitCount)
				throw new ArgumentOutOfRangeException(nameof(bitCount));

			if (startBitIndex < 0)
				throw new ArgumentOutOfRangeException(nameof(startBitIndex));

			if (bitCount < 0)
				throw new ArgumentOutOfRangeException(nameof(bitCount));

			// return nothing if possible
			if (bitCount == 0)
				return new bool[] { };

			// define the rest
			bool[] returnValue = new bool[bitCount];
			bool[] allBits = BitConversion.GetBits(value);

			// The count always equals bitCount once the checks pass; the Math.Min only guards the
			// copy.
			Array.ConstrainedCopy(allBits, startBitIndex, returnValue, 0, Math.Min(bitCount, allBits.Count() - startBitIndex));

			return returnValue;
		}

		public static bool[] GetBits(IReadOnlyList<byte> value, int startBitIndex, int bitCount)
		{
			if (value == null)
				throw new ArgumentNullException(nameof(value));

			return BitConversion.GetBits(value.ToArray(), startBitIndex, bitCount);
		}

		/// <summary>
		/// A null string is not checked here, so it fails when ToCharArray is called.
		/// </summary>
		public static bool[] GetBits(string asciiString)
			=> GetBits(Encoding.ASCII.GetBytes(asciiString.ToCharArray()));


		#region Revert Types
		public static byte ToByte(IReadOnlyList<bool> bitsEnabled)
		{
			if (bitsEnabled == null)
				throw new ArgumentNullException(nameof(bitsEnabled));

			// The whole list is packed into bytes before reading, so any list length is accepted
			// here.
			return ByteConversion.ToByte(BitConversion.GetBytes(bitsEnabled));
		}

		public static sbyte ToSByte(IReadOnlyList<bool> bitsEnabled)
		{
			if (bitsEnabled == null)
				throw new ArgumentNullException(nameof(bitsEnabled));

			return ByteConversion.ToSByte(BitConversion.GetBytes(bitsEnabled));
		}

		public static Int16 ToInt16(IReadOnlyList<bool> bitsEnabled)
		{
			if (bitsEnabled == null)
				throw new ArgumentNullException(nameof(bitsEnabled));

			return ByteConversion.ToInt16((IReadOnlyList<byte>)BitConversion.GetBytes(bitsEnabled));
		}

		public static UInt16 ToUInt16(IReadOnlyList<bool> bitsEnabled)
		{
			if (bitsEnabled == null)
				throw new ArgumentNullException(nameof(bitsEnabled));

			return ByteConversion.ToUInt16((IReadOnlyList<byte>)BitConversion.GetBytes(bitsEnabled));
		}

		public static int ToInt32(IReadOnlyList<bool> bitsEnabled)
		{
			if (bitsEnabled == null)
				throw new ArgumentNullException(nameof(bitsEnabled));

			return ByteConversion.ToInt32((IReadOnlyList<byte>)BitConversion.GetBytes(bitsEnabled));
		}

		public static uint ToUInt32(IReadOnlyList<bool> bitsEnabled)
		{
			if (bitsEnabled == null)
				throw new ArgumentNullException(nameof(bitsEnabled));

			return ByteConversion.ToUInt32((IReadOnlyList<byte>)BitConversion.GetBytes(bitsEnabled));
		}

		public static long ToInt64(IReadOnlyList<bool> bitsEnabled)
		{
			if (bitsEnabled == null)
				throw new ArgumentNullException(nameof(bitsEnabled));

			return ByteConversion.ToInt64((IReadOnlyList<byte>)BitConversion.GetBytes(bitsEnabled));
		}

		public static ulong ToUInt64(IReadOnlyList<bool> bitsEnabled)
		{
			if (bitsEnabled == null)
				throw new ArgumentNullException(nameof(bitsEnabled));

			return ByteConversion.ToUInt64((IReadOnlyList<byte>)BitConversion.GetBytes(bitsEnabled));
		}

		public static float ToSingle(IReadOnlyList<bool> bitsEnabled)
		{
			if (bitsEnabled == null)
				throw new ArgumentNullException(nameof(bitsEnabled));

			return ByteConversion.ToSingle(BitConversion.GetBytes(bitsEnabled));
		}

		public static double ToDouble(IReadOnlyList<bool> bitsEnabled)
		{
			if (bitsEnabled == null)
				throw new ArgumentNullException(nameof(bitsEnabled));

			return ByteConversion.ToDouble(BitConversion.GetBytes(bitsEnabled));
		}

		public static string ToAsciiString(IReadOnlyList<bool> bitsEnabled)
		{
			if (bitsEnabled == null)
				throw new ArgumentNullException(nameof(bitsEnabled));

			return Encoding.ASCII.GetString(BitConversion.GetBytes(bitsEnabled));
		}

		public static decimal ToDecimal(IReadOnlyList<bool> bitsEnabled)
		{
			if (bitsEnabled == null)
				throw new ArgumentNullException(nameof(bitsEnabled));

			return ByteConversion.ToDecimal(BitConversion.GetBytes(bitsEnabled));
		}

		public static byte[] GetBytes(IReadOnlyList<bool> bits)
		{
			if (bits == null)
				throw new ArgumentNullException(nameof(bits));

			return BitConversion.GetBytes(bits.ToArray());
		}

		public static byte[] GetBytes(bool[] bits)
		{
			if (bits == null)
				throw new ArgumentNullException(nameof(bits));

			if (bits.Length == 0)
				return new byte[] { };

			BitArray bitArray = new BitArray(bits);
			// Rounds up, so a bit count that is not a multiple of 8 leaves the top bits of the
			// last byte as zero.
			byte[] bytes = new byte[BitConversion.BitCount2ByteCount(bits.Length)];
			// BitArray.CopyTo writes bit 0 to the least significant bit of byte 0, which mirrors
			// GetBits(byte[]).
			bitArray.CopyTo(bytes, 0);

			return bytes;
		}
		#endregion

		public static byte GetByteBitValue(int bitIndex)
		{
			if (bitIndex > 7 || bitIndex < 0)
				throw new ArgumentOutOfRangeException(nameof(bitIndex));

			return (byte)(1 << bitIndex);
		}

		public static UInt16 GetUInt16BitValue(int bitIndex)
		{
			if (bitIndex > 15 || bitIndex < 0)
				throw new ArgumentOutOfRangeException(nameof(bitIndex));

			return (UInt16)(1 << bitIndex);
		}

		public static UInt32 GetUInt32BitValue(int bitIndex)
		{
			if (bitIndex > 31 || bitIndex < 0)
				throw new ArgumentOutOfRangeException(nameof(bitIndex));

			// The shift is done in int; at index 31 it gives int.MinValue, which the cast turns
			// into 0x80000000.
			return (UInt32)(1 << bitIndex);
		}

		public static UInt64 GetUInt64BitValue(int bitIndex)
		{
			if (bitIndex > 63 || bitIndex < 0)
				throw new ArgumentOutOfRangeException(nameof(bitIndex));

			// A 64-bit shift is needed here; an int shift would wrap the count to 0 to 31.
			return (UInt64)1 << bitIndex;
		}

		public static bool IsBitTrue(IReadOnlyList<byte> bytes, int index)
		{
			if (bytes == null)
				throw new ArgumentNullException(nameof(bytes));

			// There is no lower bound check; a negative index leads to a negative byte index and
			// fails on the list access.
			if (index >= (bytes.Count * ByteBitCount))
				throw new ArgumentOutOfRangeException(nameof(index));

			// Bit i is in byte i / 8 at bit position i % 8, LSB first; index 10 is bit 2 of byte
			// 1.
			return (bytes[index / ByteBitCount] & BitConversion.GetByteBitValue(index % ByteBitCount)) != 0;
		}

		public static bool IsBitTrue(byte value, int index)
			=> (value & BitConversion.GetByteBitValue(index)) != 0;

		public static bool IsBitTrue(ushort value, int index)
			=> (value & BitConversion.GetUInt16BitValue(index)) != 0;

		public static bool IsBitTrue(uint value, int index)
			=> (value & BitConversion.GetUInt32BitValue(index)) != 0;

		public static bool IsBitTrue(ulong value, int index)
			=> (value & BitConversion.GetUInt64BitValue(index)) != 0;

		/// <exception cref="ArgumentNullException">
		/// bytes
		/// </exception>
		/// <exception cref="ArgumentOutOfRangeException">
		/// index
		/// </exception>
		public static void SetBit(byte[] bytes, int index, bool value)
		{
			if (bytes == null)
				throw new ArgumentNullException(nameof(bytes));

			if (index >= (bytes.Length * ByteBitCount))
				throw new ArgumentOutOfRangeException(nameof(index));

			// get the byte index
			int byteIndex = BitConversion.ByteIndex(index);

			// get the value of the bit that will be set in the byte
			byte bitValue = BitConversion.GetByteBitValue(BitConversion.ByteBitIndex(index));

			// NOT the bit value
			byte bitValueInverse = (byte)(bitValue ^ 0xFF);

			// set the bit value to 0 first
			bytes[byteIndex] &= bitValueInverse;

			// now, overwrite with the desired value
			if (value)
				bytes[byteIndex] |= bitValue;
		}

		public static byte[] GetBytesWithBitSet(byte[] bytes, int index, bool value)
		{
			if (bytes == null)
				throw new ArgumentNullException(nameof(bytes));

			if (index >= (bytes.Length * ByteBitCount))
				throw new ArgumentOutOfRangeException(nameof(index));

			// The input is cloned so the caller's array is left unchanged.
			byte[] newBytes = (byte[])bytes.Clone();
			BitConversion.SetBit(newBytes, index, value);

			return newBytes;
		}

		public static byte[] GetBytesWithBitSet(IReadOnlyList<byte> bytes, int index, bool value)
		{
			if (bytes == null)
				throw new ArgumentNullException(nameof(bytes));

			return BitConversion.GetBytesWithBitSet(bytes.ToArray(), index, value);
		}

		public static byte SetBit(byte value, int index, bool bitValue)
		{
			if (index < 0 || index >= ByteBitCount)
				throw new ArgumentOutOfRangeException(nameof(index));

			byte mask = BitConversion.GetByteBitValue(index);
			byte nmask = unchecked((byte)(0xff ^ mask));
			value &= nmask;
			value |= bitValue ? mask : (byte)0;

			return value;
		}

		public static ushort SetBit(ushort value, int index, bool bitValue)
		{
			if (index < 0 || index >= WordBitCount)
				throw new ArgumentOutOfRangeException(nameof(index));

			ushort mask = BitConversion.GetUInt16BitValue(index);
			ushort nmask = unchecked((ushort)(0xffff ^ mask));
			value &= nmask;
			value |= bitValue ? mask : (ushort)0;

			return value;
		}

		public static uint SetBit(uint value, int index, bool bitValue)
		{
			if (index < 0 || index >= IntegerBitCount)
				throw new ArgumentOutOfRangeException(nameof(index));

			uint mask = BitConversion.GetUInt32BitValue(index);
			uint nmask = unchecked(0xffffffff ^ mask);
			value &= nmask;
			value |= bitValue ? mask : (uint)0;

			return value;
		}

		public static ulong SetBit(ulong value, int index, bool bitValue)
		{
			if (index < 0 || index >= LongBitCount)
				throw new ArgumentOutOfRangeException(nameof(index));

			ulong mask = BitConversion.GetUInt64BitValue(index);
			ulong nmask = unchecked(0xffffffffffffffff ^ mask);
			value &= nmask;
			value |= bitValue ? mask : (ulong)0;

			return value;
		}

		public static byte[] SetBit(IReadOnlyList<byte> bytes, int index, bool value)
		{
			if (bytes == null)
				throw new ArgumentNullException(nameof(bytes));

			if (index >= (bytes.Count * ByteBitCount))
				throw new ArgumentOutOfRangeException(nameof(index));

			byte[] returnValue = bytes.ToArray();

			// get the value of the bit that will be set in the byte
			byte bitValue = BitConversion.GetByteBitValue(index % ByteBitCount);

			// NOT the bit value
			byte bitValueInverse = (byte)(bitValue ^ 0xFF);

			int byteIndex = index / ByteBitCount;

			// set the bit value to 0 first
			returnValue[byteIndex] &= bitValueInverse;

			// now, overwrite with the desired value
			if (value)
				returnValue[byteIndex] |= bitValue;

			return returnValue;
		}

		public static int BitCount2ByteCount(int bitCount)
			=> BitCount2Count(bitCount, BitConversion.ByteBitCount);

		public static int BitCount2ShortCount(int bitCount)
			=> BitCount2Count(bitCount, BitConversion.WordBitCount);

		public static int BitCount2Count(int bitCount, int numberOfBitsPerDivision)
		{
			if (bitCount < 0)
				throw new ArgumentOutOfRangeException(nameof(bitCount));

			// Zero is not rejected here, so a division count of 0 with a positive bitCount divides
			// by zero.
			if (numberOfBitsPerDivision < 0)
				throw new ArgumentOutOfRangeException(nameof(numberOfBitsPerDivision));

			if (bitCount == 0)
				return 0;

			// Ceiling division without overflow; 9 bits at 8 per byte gives 2, and 8 bits gives 1.
			return ((bitCount - 1) / numberOfBitsPerDivision) + 1;
		}

		/// <summary>
		/// Returns the value with negative sign bits preserved but return as an unsigned 64-bit integer.
		/// </summary>
		/// <param name="value">the value.</param>
		/// <returns>unsigned 64 bit representation of the value.</returns>
		public static UInt64 GetRawValue(long value)
		{
			return BitConverter.ToUInt64(BitConverter.GetBytes(value), 0);
		}

		/// <summary>
		/// Gets the value from prepared raw bits.
		/// </summary>
		/// <param name="value">the bits to prepare</param>
		/// <returns>prepared value</returns>
		public static long GetValueFromRaw(UInt64 value, int signBitIndex)
		{
			// Only the upper bound is checked; a negative index fails when the bit array is read.
			if (signBitIndex >= BitConversion.LongBitCount)
				throw new ArgumentOutOfRangeException(nameof(signBitIndex));

			// The bits come from GetBits(ulong), so index 0 is the LSB and there are 64 entries.
			bool[] bits = BitConversion.GetBits(value);

			// if sign bit is negative
			bool signBit = bits[signBitIndex];
			// Every bit above signBitIndex takes the sign bit, which sign-extends a field of
			// signBitIndex + 1 bits; 0xFF with index 7 gives -1.
			for (int i = signBitIndex + 1; i < bits.Length; ++i) {
				bits[i] = signBit;
			}

			return BitConversion.ToInt64(bits);
		}

		public static long GetValueFromRaw(IReadOnlyList<byte> valueBytes, int signBitIndex)
		{
			if (signBitIndex >= BitConversion.LongBitCount)
				throw new ArgumentOutOfRangeException(nameof(signBitIndex));

			return BitConversion.GetValueFromRaw(ByteConversion.ToUInt64(valueBytes), signBitIndex);
		}

		public static long GetValueFromRaw(byte[] valueBytes, int signBitIndex)
		{
			if (signBitIndex >= BitConversion.LongBitCount)
				throw new ArgumentOutOfRangeException(nameof(signBitIndex));

			return BitConversion.GetValueFromRaw(ByteConversion.ToUInt64((IReadOnlyList<byte>)valueBytes), signBitIndex);
		}

		/// <summary>
		/// Gets the byte index from the given bit index.
		/// </summary>
		/// <param name="bitIndex">the bit index.</param>
		/// <returns>byte index.</returns>
		/// <exception cref="ArgumentOutOfRangeException">bitIndex is under 0.</exception>
		public static int ByteIndex(int bitIndex)
		{
			if (bitIndex < 0)
				throw new ArgumentOutOfRangeException(nameof(bitIndex));

			return bitIndex / ByteBitCount;
		}

		/// <summary>
		/// Gets the byte bit idnex from the given bit index.
		/// </summary>
		/// <param name="bitIndex">the bit array index.</param>
		/// <returns>the byte bit index.</returns>
		/// <exception cref="ArgumentOutOfRangeException">bitIndex cannot be less than 0.</exception>
		public static int ByteBitIndex(int bitIndex)
		{
			if (bitIndex < 0)
				throw new ArgumentOutOfRangeException(nameof(bitIndex));

			return bitIndex % ByteBitCount;
		}

		/// <summary>
		/// Gets the number of bytes that would be required to represent the given number of bits.
		/// </summary>
		/// <param name="numberOfBits">The number of bits.</param>
		/// <returns></returns>
		/// <exception cref="ArgumentOutOfRangeException">numberOfBits cannot be less than 0.</exception>
		public static int NumberOfBytes(int numberOfBits)
		{
			if (numberOfBits < 0)
				throw new ArgumentOutOfRangeException(nameof(numberOfBits));

			// The same rounding-up as BitCount2ByteCount; 12 bits gives 2.
			return numberOfBits / ByteBitCount + (numberOfBits % ByteBitCount > 0 ? 1 : 0);
		}

		/// <summary>
		/// Gets the minimum number of nibbles needed to represent the given number of bits.
		/// </summary>
		/// <param name="numberOfBits">The number of bits to represent.</param>
		/// <param name="minNibbles">The minimum number of nibbles that must be present, even if the numberOfBits doesn't require that many.</param>
		/// <returns></returns>
		public static int NumberOfNibbles(int numberOfBits, int minNibbles)
			=> Math.Max(minNibbles, (numberOfBits / NibbleBitCount) + ((numberOfBits % NibbleBitCount) > 0 ? 1 : 0));

		/// <summary>
		/// Converts the given bits to it's byte representation. If the number of bits is not divisible by 8, the last set of bits are aligned to the right of the bits.
		/// </summary>
		/// <param name="bits">the bits.</param>
		/// <returns></returns>
		public static byte[] Bits2Bytes(IReadOnlyList<bool> bits)
		{
			if (bits == null)
				throw new ArgumentNullException(nameof(bits));

			byte[] bytes = new byte[BitConversion.BitCount2ByteCount(bits.Count)];
			for (int i = 0, j = 0; i < bytes.Length; ++i) {
				// j runs over all bits across bytes, so a final partial byte gets its bits in the
				// low positions and the rest stay 0.
				for (int b = 0; b < BitConversion.ByteBitCount && j < bits.Count; ++b, ++j) {
					if (bits[j])
						bytes[i] |= BitConversion.GetByteBitValue(b);
				}
			}

			return bytes;
		}

		/// <summary>
		/// Gets the bit value from signed value.
		/// </summary>
		/// <param name="value">the value.</param>
		/// <returns>bit value.</returns>
		public static ulong GetBitValueFromSignedValue(long value)
		{
			return BitConverter.ToUInt64(BitConverter.GetBytes(value), 0);
		}

		/// <summary>
		/// Gets the value from prepared bit value.
		/// </summary>
		/// <param name="value">the bits to prepare</param>
		/// <returns>prepared value</returns>
		public static long GetSignedValueFromBitValue(ulong value, int signBitIndex)
		{
			bool[] bits = BitConversion.GetBits(value);

			// if sign bit is negative
			bool signBit = bits[signBitIndex];
			// Same sign-extension as GetValueFromRaw, but with no range check on signBitIndex.
			for (int i = signBitIndex + 1; i < bits.Length; ++i) {
				bits[i] = signBit;
			}

			return BitConversion.ToInt64(bits);
		}

		public static bool[] GetBitsFromBitString(string bitString)
		{
			// Leading and trailing whitespace is removed; whitespace inside the string throws as
			// an invalid character.
			char[] separateBits = bitString.Trim().ToCharArray();
			bool[] returnValue = new bool[separateBits.Count()];
			// The text is read from left to right as MSB first, so it is stored in reverse: "110"
			// gives {false, true, true} with index 0 as the LSB.
			int returnValueIndex = separateBits.Length - 1;

			foreach (char bit in separateBits) {
				returnValue[returnValueIndex--] = (
					bit switch {
						'0' => false,
						'1' => true,
						_ => throw new ArgumentException("Invalid character in bit string!", "bitString")
					}
				);
			}

			return returnValue;
		}
	}
}

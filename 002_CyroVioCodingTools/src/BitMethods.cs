using System;
using System.Linq;

namespace CyroVio.CodingTools
{
	/// <summary>
	/// A class that contains some useful methods for manipulating bits.
	/// </summary>
	public static class BitMethods
	{
		/// <summary>
		/// Returns a value where only the given number of least significant bits (LSB) from the given value is present,
		/// and where the bit order is reversed, eg., the LSB becomes the MSB, the second LSB becomes the second MSB, etc.
		/// </summary>
		/// <param name="value">The value.</param>
		/// <param name="numberOfBits">The number of bits.</param>
		/// <returns></returns>
		/// <exception cref="System.ArgumentOutOfRangeException">
		/// value - When ' <paramref name="value"/> is less than 0.
		/// or
		/// numberOfBits
		/// </exception>
		public static int BitReverse(int value, int numberOfBits)
		{
			// A negative value is rejected here, before the mask is applied.
			if (value < 0)
				throw new ArgumentOutOfRangeException(nameof(value), nameof(value) + " cannot be less than 0.");

			// make sure it is a valid 
			value &= (1 << numberOfBits) - 1;

			int result = 0;
			int mask = 1;

			// Each pass moves bit i down to position 0 and then up to position numberOfBits - 1 -
			// i, so value 0b0011 with 4 bits gives 0b1100.
			for (int i = 0; i < numberOfBits; ++i) {
				result |= ((value & mask) >> i) << ((numberOfBits - 1) - i);
				mask <<= 1;
			}

			return result;
		}

		public static long BitReverse(long value, int numberOfBits)
		{
			if (value < 0)
				throw new ArgumentOutOfRangeException(nameof(value), nameof(value) + " cannot be less than 0.");

			// make sure it is a valid 
			value &= ((long)1 << numberOfBits) - 1;

			long result = 0;
			long mask = 1;

			// The same per-bit mirroring as the int overload, on 64-bit values, so numberOfBits
			// can go past 31.
			for (int i = 0; i < numberOfBits; ++i) {
				result |= ((value & mask) >> i) << ((numberOfBits - 1) - i);
				mask <<= 1;
			}

			return result;
		}


		// shifts the given word to the right by the given amount of bits
		public static int RShiftWord(int word, int shiftAmount)
		{
			if (word < 0)
				throw new ArgumentOutOfRangeException(nameof(word), nameof(word) + " cannot be less than 0.");

			// Only the low 16 bits take part, so bits from 16 upward are dropped before the shift.
			word &= 0xffff;
			word >>= shiftAmount;
			return word;
		}

		// shifts the given word to the left by the given amount of bits
		public static int LShiftWord(int word, int shiftAmount)
		{
			if (word < 0)
				throw new ArgumentOutOfRangeException(nameof(word), nameof(word) + " cannot be less than 0.");

			// The result is not masked again, so a left shift can carry word bits above bit 15;
			// 0xffff shifted by 4 gives 0xffff0.
			word &= 0xffff;
			word <<= shiftAmount;
			return word;
		}

		public static byte HiByteOfWord(int word)
		{
			if (word < 0)
				throw new ArgumentOutOfRangeException(nameof(word), nameof(word) + " cannot be less than 0.");

			// Example: 0x1234 gives 0x12, and any bits above bit 15 are dropped first.
			word &= 0xffff;
			word >>= 8;
			return (byte)word;
		}

		public static byte LoByteOfWord(int word)
		{
			if (word < 0)
				throw new ArgumentOutOfRangeException(nameof(word), nameof(word) + " cannot be less than 0.");

			// The cast keeps bits 0 to 7 only, so 0x1234 gives 0x34.
			return (byte)word;
		}

		/// <summary>
		/// Gets the high word of double word.
		/// </summary>
		/// <param name="doubleWord">the double word to extract the high word from.</param>
		/// <returns>signed 16-bit integer containing the high word.</returns>
		public static Int16 HiWordOfDoubleWord(int doubleWord)
		{
			// sign-extend the integer: the arithmetic shift keeps the two's-complement sign, so
			// 0xFFFE0000 gives -2.
			return (Int16)(doubleWord >> 16);
		}

		/// <summary>
		/// Gets the low word of double word.
		/// </summary>
		/// <param name="doubleWord">the double word to extract the low word from.</param>
		/// <returns>signed 16-bit integer containing the low word</returns>
		/// <exception cref="ArgumentOutOfRangeException">doublWord cannot be less than 0.</exception>
		public static int LoWordOfDoubleWord(int doubleWord)
		{
			if (doubleWord < 0)
				throw new ArgumentOutOfRangeException(nameof(doubleWord), nameof(doubleWord) + " cannot be less than 0.");

			return doubleWord & 0xffff;
		}

		/// <summary>
		/// Shifts to the left the given value by the given amount of bits where all bits more signifcant than the given start bit is removed.
		/// </summary>
		/// <param name="value">the value.</param>
		/// <param name="shiftAmount">the number of bits to shift left.</param>
		/// <param name="numberOfBits">the number of least significant bits to preserve.</param>
		/// <returns>result bits.</returns>
		/// <exception cref="ArgumentOutOfRangeException">
		/// numberOfBits
		/// </exception>
		public static int LimitedShift(int value, int shiftAmount, int numberOfBits)
		{
			if (numberOfBits < 1 || numberOfBits > 31)
				throw new ArgumentOutOfRangeException(nameof(numberOfBits), nameof(numberOfBits) + " must be between 1 and 31.");

			// The mask is built as an int, so numberOfBits is limited to 31, which the check above
			// enforces.
			long mask = (1 << numberOfBits) - 1;
			// The shift is done in long so bits shifted past bit 31 are dropped by the mask rather
			// than wrapping; value 3, shift 30, 31 bits gives 0x40000000.
			return (int)((long)value << shiftAmount & mask);
		}

		public static int MaskedShift(int value, int shiftAmount, int maskStartBitIndex, int maskNumberOfBits)
		{
			if (value < 0)
				throw new ArgumentOutOfRangeException(nameof(value), nameof(value) + " cannot be less than 0.");

			int mask = BitMethods.GenerateMaskInt(maskStartBitIndex, maskNumberOfBits);
			// Bits outside the mask window are cleared after the shift.
			return (int)((long)value << shiftAmount & mask);
		}

		/// <summary>
		/// Generates a mask with the given number of bits starting from the given bit index.
		/// </summary>
		/// <param name="maskStartBitIndex">the bit index to start the mask.</param>
		/// <param name="maskNumberOfBits">the number of bits to mask with ones.</param>
		/// <returns></returns>
		/// <exception cref="ArgumentOutOfRangeException">
		/// maskStartBitIndex
		/// or
		/// maskNumberOfBits
		/// </exception>
		public static ulong GenerateMaskULong(int maskStartBitIndex, int maskNumberOfBits)
		{
			if (maskStartBitIndex < 0)
				throw new ArgumentOutOfRangeException(nameof(maskStartBitIndex));

			if (maskNumberOfBits < 0 ||
				maskStartBitIndex + maskNumberOfBits > 64)
				throw new ArgumentOutOfRangeException(nameof(maskNumberOfBits));

			// lowestZeroesMask has ones below the start index; taking it away from upperBound - 1
			// leaves ones only from the start index up to the end.
			ulong lowestZeroesMask = ((ulong)1 << maskStartBitIndex) - 1;
			// A window that reaches bit 64 cannot be written as 1 << 64, so 0 is used and
			// unchecked 0 - 1 wraps to all ones.
			ulong upperBound = maskStartBitIndex + maskNumberOfBits == 64 ? 0 : (ulong)1 << maskStartBitIndex + maskNumberOfBits;
			// Example: start 4 with 8 bits gives 0x1000 - 1 - 0xF = 0xFF0.
			return unchecked(upperBound - 1 - lowestZeroesMask);
		}

		/// <summary>
		/// Generates a mask with the given number of bits starting from the given bit index.
		/// </summary>
		/// <param name="maskStartBitIndex">the bit index to start the mask.</param>
		/// <param name="maskNumberOfBits">the number of bits to mask with ones.</param>
		/// <returns></returns>
		/// <exception cref="ArgumentOutOfRangeException">
		/// maskStartBitIndex
		/// or
		/// maskNumberOfBits
		/// </exception>
		public static uint GenerateMaskUInt(int maskStartBitIndex, int maskNumberOfBits)
		{
			if (maskStartBitIndex < 0)
				throw new ArgumentOutOfRangeException(nameof(maskStartBitIndex));

			if (maskNumberOfBits < 0 ||
				maskStartBitIndex + maskNumberOfBits > 32)
				throw new ArgumentOutOfRangeException(nameof(maskNumberOfBits));

			uint lowestZeroesMask = ((uint)1 << maskStartBitIndex) - 1;
			// As in the ulong version, a window ending at bit 32 wraps through 0 to give all ones.
			uint upperBound = maskStartBitIndex + maskNumberOfBits == 32 ? 0 : (uint)1 << maskStartBitIndex + maskNumberOfBits;
			return unchecked(upperBound - 1 - lowestZeroesMask);
		}

		/// <summary>
		/// Generates a mask with the given number of bits starting from the given bit index.
		/// </summary>
		/// <param name="maskStartBitIndex">the bit index to start the mask.</param>
		/// <param name="maskNumberOfBits">the number of bits to mask with ones.</param>
		/// <returns></returns>
		/// <exception cref="ArgumentOutOfRangeException">
		/// maskStartBitIndex
		/// or
		/// maskNumberOfBits
		/// </exception>
		public static long GenerateMaskLong(int maskStartBitIndex, int maskNumberOfBits)
		{
			if (maskStartBitIndex < 0)
				throw new ArgumentOutOfRangeException(nameof(maskStartBitIndex));

			// The limit is 63 so that 1 << (start + count) stays positive and the sign bit is
			// never in the mask.
			if (maskNumberOfBits < 0 ||
				maskStartBitIndex + maskNumberOfBits > 63)
				throw new ArgumentOutOfRangeException(nameof(maskNumberOfBits));

			long lowestZeroesMask = ((long)1 << maskStartBitIndex) - 1;
			return ((long)1 << maskStartBitIndex + maskNumberOfBits) - 1 - lowestZeroesMask;
		}

		/// <summary>
		/// Generates a mask with the given number of bits starting from the given bit index.
		/// </summary>
		/// <param name="maskStartBitIndex">the bit index to start the mask.</param>
		/// <param name="maskNumberOfBits">the number of bits to mask with ones.</param>
		/// <returns></returns>
		/// <exception cref="ArgumentOutOfRangeException">
		/// maskStartBitIndex
		/// or
		/// maskNumberOfBits
		/// </exception>
		public static int GenerateMaskInt(int maskStartBitIndex, int maskNumberOfBits)
		{
			if (maskStartBitIndex < 0)
				throw new ArgumentOutOfRangeException(nameof(maskStartBitIndex));

			// The limit is 31 so the mask never contains the int sign bit.
			if (maskNumberOfBits < 0 ||
				maskStartBitIndex + maskNumberOfBits > 31)
				throw new ArgumentOutOfRangeException(nameof(maskNumberOfBits));

			int lowestZeroesMask = (1 << maskStartBitIndex) - 1;
			return (1 << maskStartBitIndex + maskNumberOfBits) - 1 - lowestZeroesMask;
		}

		/// <summary>
		/// The default 31 bits from bit 0 flips every bit except the sign, so a non-negative input
		/// stays non-negative.
		/// </summary>
		public static int InvertBits(int value, int startBitIndex = 0, int numberOfBits = 31)
		{
			if (value < 0)
				throw new ArgumentOutOfRangeException(nameof(value), nameof(value) + " cannot be less than 0.");

			int mask = BitMethods.GenerateMaskInt(startBitIndex, numberOfBits);
			return value ^ mask;
		}

		public static long InvertBits(long value, int startBitIndex = 0, int numberOfBits = 63)
		{
			if (value < 0)
				throw new ArgumentOutOfRangeException(nameof(value), nameof(value) + " cannot be less than 0.");

			long mask = BitMethods.GenerateMaskLong(startBitIndex, numberOfBits);
			return value ^ mask;
		}

		/// <summary>
		/// All 32 bits are allowed by default, since uint has no sign bit to keep.
		/// </summary>
		public static uint InvertBits(uint value, int startBitIndex = 0, int numberOfBits = 32)
		{
			if (startBitIndex < 0)
				throw new ArgumentOutOfRangeException(nameof(startBitIndex), nameof(startBitIndex) + " cannot be less than 0.");

			uint mask = BitMethods.GenerateMaskUInt(startBitIndex, numberOfBits);
			return value ^ mask;
		}

		/// <summary>
		/// All 64 bits are inverted by default, since ulong has no sign bit to keep.
		/// </summary>
		public static ulong InvertBits(ulong value, int startBitIndex = 0, int numberOfBits = 64)
		{
			if (value < 0)
				throw new ArgumentOutOfRangeException(nameof(value), nameof(value) + " cannot be less than 0.");

			ulong mask = BitMethods.GenerateMaskULong(startBitIndex, numberOfBits);
			return value ^ mask;
		}
	}
}

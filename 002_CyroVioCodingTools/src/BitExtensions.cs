using System;

namespace CyroVio.CodingTools
{
	/// <summary>
	/// Extension methods for <see cref="Bit"/>.
	/// </summary>
	public static class BitExtensions
	{
		/// <summary>
		/// Returns the integer that represents this bit, where this bit is also the index of the bit in LSB 0.
		/// </summary>
		/// <param name="bit">The bit.</param>
		/// <returns></returns>
		public static int Mask(this Bit bit)
			=> 1 << (int)bit;

		/// <summary>
		/// Returns the inverse of <see cref="Mask(Bit)"/>.
		/// </summary>
		/// <param name="bit"></param>
		/// <returns></returns>
		public static int NMask(this Bit bit)
			=> ~bit.Mask();

		/// <summary>
		/// Shifting a long keeps bits 32 to 63 reachable; the int Mask would wrap a shift count of
		/// 32 or more back into 0 to 31.
		/// </summary>
		public static long MaskLong(this Bit bit)
			=> (long)1 << (int)bit;

		public static long NMaskLong(this Bit bit)
			=> ~bit.MaskLong();

		/// <summary>
		/// Only bits 0 to 7 survive the byte cast, so a bit index of 8 or more gives 0.
		/// </summary>
		public static byte MaskByte(this Bit bit)
			=> (byte)(((long)1) << (int)bit);

		public static byte NMaskByte(this Bit bit)
			=> (byte)(Byte.MaxValue ^ bit.MaskByte());
	}
}

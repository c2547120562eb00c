/*
 * Copies a float array element by element into a new double array of equal length, throwing
 * ArgumentNullException when the array is null.
 */
using System;

namespace CyroVio.CodingTools
{
	public static class ArrayExtensions
	{
		public static double[] ToDoubleArray(this float[] value)
		{
			if (value == null)
			{
				throw new ArgumentNullException(global::Strings.cs(-1749708108));
			}
			double[] doubles = new double[value.Length];
			for (int i = 0; i < value.Length; i++)
			{
				doubles[i] = value[i];
			}
			return doubles;
		}
	}
}

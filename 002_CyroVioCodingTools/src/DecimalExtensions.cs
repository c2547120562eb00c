/*
 * Formats whole decimals as 64-bit integers, so that integer-only specifiers such as D or X work,
 * and passes fractional values as decimals.
 */
using System;

namespace CyroVio.CodingTools
{
    public static class DecimalExtensions
    {
        public static String Format(this Decimal value, String formatString)
        {
            if (value == decimal.Round(value, 0))
            {
                // Whole values outside the 64-bit range make Convert throw OverflowException.
                if (value >= 0)
                    return String.Format(formatString, Convert.ToUInt64(value));
                else
                    return String.Format(formatString, Convert.ToInt64(value));
            }
            else
                return String.Format(formatString, value);
        }
    }
}

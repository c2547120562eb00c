using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using CyroVio.SelvaRel;

namespace CyroVio.CodingTools
{
    public static class NumericStatics
    {
        public static UInt64 ParseBinaryStringToUInt64(string text)
        {
            var specProcessedText = new StringBuilder(text)
                .Replace(" ", string.Empty)
                .Replace(NameofFunction.GetNameof(() => NameofFunction.UnderScore), string.Empty)
                .Replace(NameofFunction.GetNameof(NameofFunction.UnderScore), string.Empty);

            // The prefix is tested after spaces are removed, so " 0b 1010 0101" parses to 165.
            if (specProcessedText.ToString().StartsWith("0b", StringComparison.OrdinalIgnoreCase))
                {
                    specProcessedText.Remove(0, 2);
                }

            return Convert.ToUInt64(specProcessedText.ToString(), 2);
        }

        #region ToDoubles
        public static List<double> ToDoubles(this List<float> values)
        {
            try
            {
                // Going through decimal keeps the float's short decimal form, so 0.1f yields 0.1
                // rather than about 0.10000000149. NaN, infinity or a value outside decimal's
                // range throws, and then the whole list is cast directly instead.
                return values.ConvertAll(i => (decimal)i).ConvertAll(i => (double)i);
            }
            catch (OverflowException)
            {
                return values.ConvertAll(i => (double)i);
            }
        }

        public static IReadOnlyCollection<double> ToDoubles(this IReadOnlyCollection<float> values)
        {
            return values.ToList().ToDoubles().AsReadOnly();
        }

        public static List<double> ToDoubles(this List<string> values)
        {
            return values.ConvertAll(i => Convert.ToDouble(i));
        }

        public static List<double> ToDoubles(this List<int> values)
        {
            return values.ConvertAll(i => (double)i);
        }
        #endregion
    }
}

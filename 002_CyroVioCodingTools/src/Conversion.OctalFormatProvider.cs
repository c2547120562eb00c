using System;

namespace CyroVio.CodingTools
{
    public static partial class Conversion
    {
        /// <summary>
        /// Visual Basic's CTypeDynamic, which this class hides by its name.
        /// </summary>
        public static object CTypeDynamic(object expression, Type targetType) => Microsoft.VisualBasic.Conversion.CTypeDynamic(expression, targetType);

        private sealed partial class OctalFormatProvider
        {
            public object GetFormat(Type formatType)
            {
                if (formatType == typeof(ICustomFormatter)) return this;
                return null;
            }

            public string Format(string format, object arg, IFormatProvider formatProvider)
            {
                // Returning null when another provider is passed lets the runtime fall back to
                // default formatting. Negative values come out in two's complement of their width.
                if (!Equals(formatProvider)) return null;
                if (arg is sbyte s8) return Convert.ToString((byte)s8, OctalBase);
                if (arg is byte u8) return Convert.ToString(u8, OctalBase);
                if (arg is short s16) return Convert.ToString(s16, OctalBase);
                if (arg is ushort u16) return Convert.ToString(u16, OctalBase);
                if (arg is int s32) return Convert.ToString(s32, OctalBase);
                if (arg is uint u32) return Convert.ToString((long)u32, OctalBase);
                if (arg is long s64) return Convert.ToString(s64, OctalBase);
                if (arg is ulong u64) return Convert.ToString((long)u64, OctalBase);
                throw new ArgumentException($"The type {arg?.GetType()} must be an integral type", nameof(arg));
            }
        }
    }
}

using System;
using System.Text;

namespace CyroVio.CodingTools
{
    /// <summary>
    /// 文字に関する拡張メソッドを提供します。
    /// </summary>
    public static class CharExtensions
    {
        /// <summary>
        /// 大文字にします。
        /// </summary>
        /// <param name="value">
        /// 文字数値。
        /// </param>
        /// <returns>
        /// 上された文字。
        /// </returns>
        public static char ToUpper(this char value)
        {
            // Casing goes through a one-character string and uses the current culture, so results
            // can differ between cultures.
            return value.ToString().ToUpper()[0];
        }

        /// <summary>
        /// 小文字にします。
        /// </summary>
        /// <param name="value">
        /// 文字数値。
        /// </param>
        /// <returns>
        /// 下げられた文字。
        /// </returns>
        public static char ToLower(this char value)
        {
            // The first character is taken, so a mapping that yields more than one character keeps
            // only its first.
            return
                value.ToString()
                    .ToLower()[0];
        }

        /// <summary>
        /// 文字をアスキーコードに変換します。
        /// </summary>
        /// <param name="value">
        /// 文字。
        /// </param>
        /// <returns>
        /// アスキーコード
        /// </returns>
        public static byte ToAscii(
            this char value)
        {
            // Characters above 0xFF are rejected; 0x80 to 0xFF keep their code through Latin-1.
            if (value > 0x00ff)
                throw new ArgumentOutOfRangeException(nameof(value));

            return
                Encoding.GetEncoding("iso-8859-1").GetBytes(
                    value.ToString())[0];
        }

        /// <summary>
        /// 文字列が数字か判断します。
        /// </summary>
        /// <param name="value">
        /// 文字。
        /// </param>
        /// <returns>
        /// 結果。
        /// </returns>
        public static bool IsNumeric(
            this char value)
        {
            // char.IsNumber also accepts non-ASCII digits and numeric symbols, not just '0' to
            // '9'.
            return char.IsNumber(value);
        }
    }
}

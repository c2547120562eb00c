using CyroVio.SelvaRel;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;

namespace CyroVio.CodingTools
{
    /// <summary>
    /// コーディング・デバッグ用のユーティリティを提供します。
    /// </summary>
    public static class CodingUtil
    {
        /// <summary>
        /// 現在のメソッド名を取得します。
        /// </summary>
        /// <param name="memberName">
        /// メンバー名。
        /// </param>
        /// <returns>
        /// メンバー名。
        /// </returns>
        public static string GetMethodName(
            [CallerMemberName] string memberName = "")
        {
            // The compiler fills memberName at the call site, so callers must not pass it
            // explicitly.
            return
                memberName;
        }

        /// <summary>
        /// 現在の開発者情報を取得します。
        /// </summary>
        /// <param name="memberName">
        /// メンバー名。
        /// </param>
        /// <param name="sourceFilePath">
        /// ファイル名。
        /// </param>
        /// <param name="sourceLineNumber">
        /// ライン数。
        /// </param>
        /// <returns>
        /// (メンバー名, ファイル名, ライン数)
        /// </returns>
        public static (string, string, int) GetCallerInfo(
            [CallerMemberName] string memberName = "",
            [CallerFilePath] string sourceFilePath = "",
            [CallerLineNumber] int sourceLineNumber = 0)
        {
            // All three values are filled in by the compiler at the call site; passing any of them
            // overrides that.
            return
                (memberName,
                sourceFilePath,
                sourceLineNumber);
        }

        /// <summary>
        /// クラス名とメソッド名を取得します。
        /// </summary>
        /// <returns>
        /// 開発者用情報。
        /// </returns>
        public static string GetClassAndMethodName()
        {
            // Frame 1 is the caller of this method. Inlining by the JIT can shift or drop frames
            // in optimized builds.
            var methodBase =
                new System.Diagnostics.StackTrace()
                    .GetFrame(1)
                    .GetMethod();

            return
                (methodBase.ReflectedType.Name +
                "." +
                methodBase.Name);
        }

        /// <summary>
        /// 文字列を行に分割します。
        /// </summary>
        /// <param name="dText">
        /// テキスト。
        /// </param>
        /// <returns>
        /// 行のリスト。
        /// </returns>
        public static List<string> ConvertToLines(string dText)
        {
            // "\r\n" is listed before "\n" so a CRLF pair splits once. Empty entries are removed,
            // so blank lines vanish and a null input throws.
            return
                dText
                    .Split(
                        new string[]
                        {
                            "\r\n",
                            Environment.NewLine,
                            "\n"
                        },
                        StringSplitOptions.RemoveEmptyEntries)
                    .ToList();
        }

        /// <summary>
        /// 文字列を真偽値に変換します。
        /// </summary>
        /// <param name="value">
        /// 変換する文字列。
        /// </param>
        /// <returns>
        /// 変換された値。
        /// 
        /// Null: 変換できない場合。
        /// </returns>
        public static bool? ToBoolean(
            string value)
        {
            // Only "True" or "False", in any case, pass bool.TryParse; numbers are tried next.
            if (!bool.TryParse(
                value,
                out bool parsedBoolean))
            {
                if (!long.TryParse(
                    value,
                    out long parsedNumber))
                {
                    return
                        null;
                }
                else
                {
                    // Any nonzero integer gives true and zero gives false, so "2" and "-1" are
                    // both true.
                    return
                        Convert.ToBoolean(parsedNumber);
                }
            }
            else
            {
                return
                    parsedBoolean;
            }
        }

        /// <summary>
        /// This method returns false and sets false for null, empty, whitespace or unparseable
        /// text; numeric text follows the same nonzero-is-true rule.
        /// </summary>
        public static bool TryParseBoolean(
            string value,
            bool ignoreCase,
            out bool booleanValue)
        {
            // Blank input is handled first, so Trim below never sees null.
            if (string.IsNullOrWhiteSpace(value))
            {
                booleanValue = false;

                return
                    false;
            }

            var trimmedValue =
                value
                    .Trim();

            var stringComparison =
                (ignoreCase ?
                StringComparison.OrdinalIgnoreCase :
                StringComparison.Ordinal);

            // The ordinal checks let ignoreCase=false reject "true"; otherwise bool.TryParse would
            // accept any casing.
            if (string.Equals(
                trimmedValue,
                bool.TrueString,
                stringComparison))
            {
                booleanValue = true;

                return
                    true;
            }

            if (string.Equals(
                trimmedValue,
                bool.FalseString,
                stringComparison))
            {
                booleanValue = false;

                return
                    true;
            }

            // With ignoreCase the ordinal checks already caught every casing; without it,
            // bool.TryParse would accept any casing, so it is skipped.
            if (ignoreCase && bool.TryParse(
                trimmedValue,
                out booleanValue))
                return
                    true;

            if (long.TryParse(
                trimmedValue,
                out long numericValue))
            {
                booleanValue = Convert.ToBoolean(numericValue);

                return
                    true;
            }
            else
            {
                // The out value must be set on every path before returning.
                booleanValue = false;

                return
                    false;
            }
        }

        /// <summary>
        /// Get machine type specification for a *.dll file.
        /// </summary>
        /// <param name="dllPath">
        /// A DLL file path.
        /// </param>
        /// <returns>
        /// Machine information.
        /// </returns>
        public static MachineType GetDllMachineType(
            string dllPath)
        {
            // A missing file gives Unknown instead of an exception; a file that exists but is not
            // a PE file throws below.
            if (!System.IO.File.Exists(dllPath))
            {
                return MachineType.Unknown;
            }

            using var fs =
                new System.IO.FileStream(
                    dllPath,
                    System.IO.FileMode.Open,
                    System.IO.FileAccess.Read);

            using var br =
                new System.IO.BinaryReader(fs);

            // Offset 0x3C in the DOS header holds the file offset of the PE signature.
            fs.Seek(
                0x3C,
                System.IO.SeekOrigin.Begin);

            int peOffset =
                br.ReadInt32();

            fs.Seek(
                peOffset,
                System.IO.SeekOrigin.Begin);

            // 0x00004550 is "PE\0\0" read as a little-endian UInt32.
            if (br.ReadUInt32() != 0x00004550)
            {
                throw
                    new Exception(
                        "PE Header not found.");
            }

            // The machine field is the first UInt16 after the signature, at the start of the COFF
            // header.
            MachineType machineType =
                (MachineType)
                    br.ReadUInt16();

            // An exception above still closes the streams through the using declarations.
            br.Close();
            fs.Close();

            return
                machineType;
        }

        /// <summary>
        /// Check if the *.dll file is for a 64 bit machine or not.
        /// </summary>
        /// <param name="dllPath">
        /// A *.dll file path.
        /// </param>
        /// <returns>
        /// True - 64 bit.
        /// False - 32 bit.
        /// Null - Can't figure it out.
        /// </returns>
        public static bool? IsDll64Bit(
            string dllPath)
        {
            var machineType =
                GetDllMachineType(
                    dllPath);

            // Any machine value besides the three listed, including Unknown for a missing file,
            // gives null.
            switch (machineType)
            {
                case MachineType.AMD64:
                case MachineType.IA64:
                    return
                        true;

                case MachineType.I386:
                    return
                        false;
            }

            return
                null;
        }
    }
}

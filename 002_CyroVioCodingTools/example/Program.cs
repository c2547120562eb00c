/*
 * Console demo that calls helpers from the CodingTools library and prints each result with
 * Console.WriteLine. Each print stands alone, but a few values are built first and read in the
 * print that follows: the cleared byte list, the fixed-point numbers, the flag mask, the sorted
 * wrapper list, the dictionaries and the DataTable. The local Bytes helper renders every byte
 * sequence shown. Doubled braces in the format strings are literal braces, not placeholders.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using CyroVio.CodingTools;
using CyroVio.CodingTools.EnumTools;
using CyroVio.CodingTools.HexTools;

namespace CyroVio.CodingTools.Example
{
    internal static class Program
    {
        /// <summary>
        /// Renders each byte as two uppercase hex digits, separated by spaces inside braces, so {
        /// 0xA0, 0x02 } prints as {A0 02} and an empty sequence prints {}.
        /// </summary>
        private static string Bytes(IEnumerable<byte> b) => "{" + string.Join(" ", b.Select(x => x.ToString("X2"))) + "}";

        /// <summary>
        /// Runs the main thread in a single-threaded apartment, and ThreadUtils.IsMainThread below
        /// reports on this thread.
        /// </summary>
        [STAThread]
        private static void Main()
        {
            Console.WriteLine("ToHex(0x1234, 8 bits, 2) = {0}, \"0x1F\".ToInt32() = {1}, \"8\".ApplyHexFormat(2, sign 3) = {2}",
                0x1234L.ToHex(8, 2), "0x1F".ToInt32(), "8".ApplyHexFormat(2, 3));

            Console.WriteLine("Hex2Bits(\"A\") = {0}, MaskString(4, 4) = {1}, ApplyHexMask(0x1234, FF) = {2}, CreateByteBitMask(2, 4, 8) = {3}, ParseBitStateString(\"0,1,2,3\").Active = {4}",
                HexUtil.Hex2BitString("A"), HexUtil.MaskString(4, 4), HexUtil.ApplyHexMask("0x1234", "FF"),
                Bytes(HexUtil.CreateByteBitMask(2, 4, 8)), string.Join(",", HexUtil.ParseBitStateString("0,1,2,3").Active));

            Console.WriteLine("GetBytesFromHex(\"0x0102A0\") = {0}, GetHexFromBytes = {1}, Between4Nibbles = {2}",
                Bytes(HexUtil.GetBytesFromHex("0x0102A0")), HexUtil.GetHexFromBytes(new byte[] { 0xA0, 0x02, 0x01 }, 6),
                HexSpacing.Between4Nibbles.GetValueString(new byte[] { 1, 2, 3 }));

            // OctParse puts its parsed value in oct, which is never printed, so placeholder {8}
            // shows only the call's return value.
            Console.WriteLine("Val(\"12.5abc\") = {0}, Fix(-2.7) = {1}, Int(-2.5) = {2}, Asc(\"A\") = {3}, Chr(66) = {4}, IsNumeric(\"&H1F\") = {5}, Hex(255) = {6}, Oct(8) = {7}, OctParse(\"0o17\") = {8}, Cast \"42\" -> int = {9}",
                Conversion.Val("12.5abc"), Conversion.Fix(-2.7), Conversion.Int(-2.5), Conversion.Asc("A"), Conversion.Chr(66),
                Conversion.IsNumeric("&H1F"), Conversion.Hex((byte)255), Conversion.Oct(8), Conversion.OctParse("0o17", out int oct), Cast.DynamicCast<int>("42"));

            // Starts from one byte with every bit set and asks for bit 0 to be cleared; the next
            // print shows the result.
            var cleared = BitConversion.SetBit(new List<byte> { 0xFF }, 0, false);
            Console.WriteLine("GetBits((byte)5) = {0}, SetBit({{FF}}, 0, false) = {1}, ToUInt16(bits) = {2}",
                string.Join("", BitConversion.GetBits((byte)5).Select(b => b ? 1 : 0)), Bytes(cleared),
                BitConversion.ToUInt16(BitConversion.GetBits((ushort)0x1234)));

            // The tests expect Bit3.NMask() to be ~(1 << 3) = -9, which the X8 format shows as
            // FFFFFFF7.
            Console.WriteLine("BitReverse(3, 4) = {0}, GenerateMaskInt(4, 8) = 0x{1:X}, Bit3.Mask() = {2}, Bit3.NMask() = 0x{3:X8}, HiByteOfWord(0x1234) = 0x{4:X}",
                BitMethods.BitReverse(3, 4), BitMethods.GenerateMaskInt(4, 8), Bit.Bit3.Mask(), Bit.Bit3.NMask(), BitMethods.HiByteOfWord(0x1234));

            Console.WriteLine("{{F0 0F}} AND {{FF 01}} = {0}, OR = {1}, XOR = {2}, NOT = {3}",
                Bytes(new byte[] { 0xF0, 0x0F }.BitAnd(new byte[] { 0xFF, 0x01 })), Bytes(new byte[] { 0xF0, 0x0F }.BitOr(new byte[] { 0xFF, 0x01 })),
                Bytes(new byte[] { 0xF0, 0x0F }.BitXor(new byte[] { 0xFF, 0x01 })), Bytes(new byte[] { 0xF0, 0x0F }.InvertBits()));

            // Only the length of ToAsciiString's result is printed, because the tests expect {41}
            // padded to 3 to give "A\0\0", and its NUL characters would not show. The cast binds
            // the last call to the ToInt32 extension declared for IReadOnlyCollection<byte>, which
            // takes a start index, here 1.
            Console.WriteLine("ToInt32({{01 02 00 00}}) = {0}, ToAsciiString({{41}}, 3) length = {1}, ConvertToBytes(\"Hi\") = {2}, ToInt32 at 1 = {3}",
                ByteConversion.ToInt32(new byte[] { 1, 2, 0, 0 }), ByteConversion.ToAsciiString(new byte[] { 0x41 }, 3).Length,
                Bytes(ByteConversion.ConvertToBytes("Hi")), ((IReadOnlyCollection<byte>)new byte[] { 9, 1, 0, 0, 0 }).ToInt32(1));

            Console.WriteLine("GetSubsetBytes({{34 12}}, 4, 8) = {0}, SetSubsetBytes({{0F}} into {{00 00}} at 4) = {1}, BitShift({{80}} left 1, extend) = {2}, ConvertToType<ushort>({{34 12}}) = 0x{3:X}",
                Bytes(ByteConversion.GetSubsetBytes(new byte[] { 0x34, 0x12 }, 4, 8)), Bytes(ByteConversion.SetSubsetBytes(new byte[] { 0x0F }, new byte[] { 0, 0 }, 4, 4)),
                Bytes(ByteConversion.BitShiftByteArray(new byte[] { 0x80 }, true, 1, true)), ByteConversion.ConvertToType<ushort>(new byte[] { 0x34, 0x12 }));

            // The 4, 4 widths make this the Q4.4 value named in the output, and OverflowLimit is
            // the option CreateFixedPoint applies below.
            var q = new FixedPoint(4, 4, 2.5m, true, OverflowOption.OverflowLimit);
            // The tests expect the clone to compare equal to q and to keep its overflow option.
            var clone = q.DeepClone();
            // 100 is out of range, so OverflowLimit clamps it; the tests expect 7.9375, which is
            // 127/16.
            var limited = q.CreateFixedPoint(100m);
            Console.WriteLine("Q4.4 2.5 = {0}, bytes {1}, clone equal = {2}, CreateFixedPoint(100) limited to {3}, Parse(\"-1.25\") = {4}",
                q.Value, Bytes(q.GetBytes()), clone.Equals(q), limited.Value, FixedPoint.Parse("-1.25", 4, 4, true).Value);

            Console.WriteLine("DataType.Int16: {0}, size {1}, integer {2}, signed {3}; GetIntegerType(3, false) = {4}; typeof(ulong) -> {5}",
                DataType.Int16.ToCodeString(), DataType.Int16.Size(), DataType.Int16.IsInteger(), DataType.Int16.IsSigned(),
                DataTypeExtensions.GetIntegerType(3, false), typeof(ulong).GetDataType());

            Console.WriteLine("StringMatchCriteria.CaseSensitive.FriendlyName() = {0}, ElementSelection.Last description = {1}, \"case insensitive\" parses to {2}, FriendlyNames = {3}",
                StringMatchCriteria.CaseSensitive.FriendlyName(), ElementSelection.Last.GetAttribute<System.ComponentModel.DescriptionAttribute>().Description,
                EnumMethods.FindByString("case insensitive", typeof(StringMatchCriteria)), string.Join(", ", EnumMethods.GetFriendlyNames<DateFormat>(true)));

            AttributeTargets flags;
            var mask = new EnumBitMask<AttributeTargets>((long)AttributeTargets.Class);
            mask.SetFlagValue(true, "Method");
            // Arguments are evaluated left to right, so TryParseFlagEnum fills flags before flags
            // is read as argument {1}. The tests show that repeated names such as "Class|Class"
            // are accepted and give Class.
            Console.WriteLine("\"{{Class|Method}}\" -> {0} ({1}), \"Class|Class\" -> {2}, Class single flag = {3}, mask has Method = {4}",
                "{Class|Method}".TryParseFlagEnum(out flags), flags, "Class|Class".TryParseFlagEnum(out AttributeTargets twice) ? twice.ToString() : "fail",
                AttributeTargets.Class.IsSingleFlag(), mask.GetFlagValue("Method"));

            // CreateList(true) leaves out the value named None, and ToSortedList(true) sorts a
            // copy of the list by friendly name.
            var list = FriendlyNameWrapper<StringMatchCriteria>.CreateList(true).ToSortedList(true);
            // The Type-based CreateList returns object because it builds the wrapper type at run
            // time, so the cast is needed to read Count.
            Console.WriteLine("wrappers by name: {0}; CreateList(typeof(DateFormat), false) count = {1}",
                string.Join(" | ", list), ((IReadOnlyList<FriendlyNameWrapper<DateFormat>>)FriendlyNameWrapperExtensions.CreateList(typeof(DateFormat), false)).Count);

            // A fixed date makes the printed output the same on every run.
            var date = new DateTime(2024, 3, 5, 14, 7, 9);
            Console.WriteLine("{0} -> \"{1}\", parsed back = {2:s}, 12.00m.Format(\"{{0}}\") = {3}, 12.5m -> {4}",
                DateFormat.Standard4DigitYear.FriendlyName(), date.ToFormattedDate(DateFormat.Standard4DigitYear),
                DateFormat.Military2DigitYear.Parse("03/05/24 14:07:09"), 12.00m.Format("{0}"), 12.5m.Format("{0}"));

            // IsOctal's boolean result is discarded, and only the parsed value is printed; the
            // tests expect 15 for "0o17".
            StringMethods.IsOctal("0o17", out int octal);
            // FindIndex starts at index 1 and so skips the "b" at index 0; the tests expect 2 for
            // this search.
            Console.WriteLine("\"MaxValue\".Wordify() = {0}, IsOctal(\"0o17\") = {1}, FindIndex(b from 1) = {2}, NameStringFormat(\"a  b__c\") = {3}, 'x'.ToUpper() = {4}",
                "MaxValue".Wordify(), octal, new[] { "b", "a", "b" }.FindIndex(StringMatchCriteria.Exact, "b", 1), StringMethods.NameStringFormat("a  b__c"), 'x'.ToUpper());

            var dict = new Dictionary<string, int> { ["a"] = 1, ["b"] = 2 };
            var copy = new Dictionary<string, int> { ["a"] = 9 };
            // copy already holds "a" = 9, so the printed copy["a"] shows how CopyTo with false
            // treats a key present in both dictionaries.
            dict.CopyTo(copy, false);
            var squares = new IndexedPropertyReadOnly<int, int>(i => i * i);
            Console.WriteLine("IndexOf(3) = {0}, MaxAndIndex = {1}, duplicates = {2}, CopyTo keeps a = {3}, indexed[7] = {4}, csv = {5}",
                new[] { 1, 2, 3 }.IndexOf(3), new[] { 4, 9, 2 }.MaxAndIndex(), string.Join(",", new List<int> { 1, 2, 2, 3, 3 }.GetDuplicateList()),
                copy["a"], squares[7], new[] { 1, 2 }.CommaSeparatedValueString());

            // NumericBinaryFormatter is the format provider, so string.Format hands it the custom
            // "b8" and "0000_0000" specifiers. The tests show that the binary parser skips
            // underscores and spaces, so "1_0 1" gives 5.
            Console.WriteLine("Format(\"{{0:b8}}\", 5) = [{0}], \"{{0:0000_0000}}\" = {1}, ParseBinaryStringToUInt64(\"0b1010_0101\") = {2}, NumericHelper.Val(\"7.5 kg\") = {3}",
                string.Format(new NumericBinaryFormatter(), "{0:b8}", (byte)5), string.Format(new NumericBinaryFormatter(), "{0:0000_0000}", (byte)5),
                NumericStatics.ParseBinaryStringToUInt64("0b1010_0101"), NumericHelper.Val("7.5 kg"));

            // Passes the path of the core library's own file, so the PE machine field of a real
            // image is read.
            Console.WriteLine("method = {0}, class.method = {1}, ToBoolean(\"2\") = {2}, machine of mscorlib = {3}, main thread = {4}, console = {5}",
                CodingUtil.GetMethodName(), CodingUtil.GetClassAndMethodName(), CodingUtil.ToBoolean("2"),
                CodingUtil.GetDllMachineType(typeof(object).Assembly.Location), ThreadUtils.IsMainThread(), ThreadUtils.IsConsoleApp());

            var table = new DataTable();
            table.Columns.Add("Name", typeof(string));
            table.Columns.Add("Rank", typeof(int));
            table.Rows.Add("beta", 2);
            table.Rows.Add("alpha", 1);
            table.Rows.Add("gamma", 3);
            // SortRows reorders the table's rows in place by Rank; the tests expect alpha, beta,
            // gamma for ascending order.
            table.SortRows<DataTable, DataRow, int>(r => (int)r["Rank"], true);
            // Two of the three rows, beta and gamma, have Rank above 1.
            Console.WriteLine("sorted = {0}, rank>1 = {1}",
                string.Join(",", table.SelectRow<DataRow, string>(r => (string)r["Name"])), table.Where<DataRow>(r => (int)r["Rank"] > 1).Count);
        }
    }
}

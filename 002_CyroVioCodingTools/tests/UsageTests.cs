/*
 * Exercises the coding-tools library through the calls a caller makes, with one xUnit test per
 * area: hex text, bits and masks, byte conversions, bytewise logic, fixed-point numbers, data-type
 * descriptors, enum helpers, dates, strings, sequences, binary formatting, runtime helpers and
 * DataTable extensions. Each test builds only local values and asserts expected results, so the
 * tests share no state and can run in any order. The expected values also show the library's
 * conventions. Byte arrays are little-endian, lowest byte first, and bit arrays start at the least
 * significant bit.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Linq;
using System.Threading.Tasks;
using CyroVio.CodingTools.EnumTools;
using CyroVio.CodingTools.HexTools;
using Xunit;

namespace CyroVio.CodingTools.Tests
{
    /// <summary>One test per area of the library, through the calls a caller makes.</summary>
    public class UsageTests
    {
        [Fact]
        public void HexTextFormatsAndParses()
        {
            // With arguments 8 and 2, 0x1234 is expected to keep only its low two digits, 34. With
            // 4, 255 is zero-padded to four digits. Both results carry a 0x prefix.
            Assert.Equal("0x34", 0x1234L.ToHex(8, 2));
            Assert.Equal("0x00FF", 255L.ToHex(4));
            // Signed targets read the digits as two's complement, so eight F digits fill 32 bits
            // and come back as -1. The unsigned parse of the same digits gives uint.MaxValue.
            Assert.Equal(-1, "FFFFFFFF".ToInt32());
            // Surrounding spaces and a 0x prefix are accepted.
            Assert.Equal(uint.MaxValue, " 0xFFFFFFFF ".ToUInt32());
            // The Visual Basic prefix &H is accepted too, and ten digits fit into a long.
            Assert.Equal(0x123456789AL, "&H123456789A".ToInt64());
            // With the extra argument 3, the added high digit comes out as F. The next call,
            // without it, pads with 0 and gives 08.
            Assert.Equal("0xF8", "0x8".ApplyHexFormat(2, 3));
            Assert.Equal("0x08", "8".ApplyHexFormat(2));
            // A non-hex digit such as G raises ArgumentException, and a null string raises
            // ArgumentNullException instead of returning zero.
            Assert.Throws<ArgumentException>(() => "12G".ToInt32());
            Assert.Throws<ArgumentNullException>(() => ((string)null).ToUInt64());
        }

        [Fact]
        public void HexBitsAndMasks()
        {
            // Bit arrays start at the least significant bit. A is 1010, so index 0 is false and
            // index 1 is true, and Bits2Hex maps the array back.
            Assert.Equal(new[] { false, true, false, true }, HexUtil.Hex2Bits("A"));
            Assert.Equal("A", HexUtil.Bits2Hex(new[] { false, true, false, true }));
            // The expected F0 is four set bits above four clear ones in a byte-wide string.
            Assert.Equal("F0", HexUtil.MaskString(4, 4));
            // The FF mask keeps only the low byte of 0x1234, and the result has no prefix.
            Assert.Equal("34", HexUtil.ApplyHexMask("0x1234", "FF"));
            // The masks combine digit by digit as an AND: 1111 with 0101 leaves 0101.
            Assert.Equal("0101", HexUtil.ApplyBitMask("1111", "0101"));
            // Two bytes, F0 then 0F, read lowest byte first as 0x0FF0, so the mask covers bits 4
            // to 11.
            Assert.Equal(new byte[] { 0xF0, 0x0F }, HexUtil.CreateByteBitMask(2, 4, 8));
            // In the expected arrays, bit 1 of each listed value becomes Active and bit 0 becomes
            // State. So 2 gives active and false, and 3 gives active and true.
            var states = HexUtil.ParseBitStateString("0,1,2,3");
            Assert.Equal(new[] { false, false, true, true }, states.Active);
            Assert.Equal(new[] { false, true, false, true }, states.State);
            // The default bit string must be wrapped in the pattern's outer delimiter on both
            // sides.
            string outer = DataPayloadPattern.OuterDelimiter;
            Assert.Equal(new[] { true, false, true }, HexUtil.ParseDefaultBitString(outer + "1,0,1" + outer));
            Assert.Throws<ArgumentOutOfRangeException>(() => HexUtil.MaskString(4, 4, 6, true));
        }

        [Fact]
        public void HexAndByteArrays()
        {
            // Hex text is read into bytes lowest byte first, so 0x0102A0 gives A0, 02, 01.
            Assert.Equal(new byte[] { 0xA0, 0x02, 0x01 }, HexUtil.GetBytesFromHex("0x0102A0"));
            // Text with no hex digits yields an empty array rather than an exception.
            Assert.Empty(HexUtil.GetBytesFromHex("xyz"));
            // The conversion back restores the digit order, and 6 matches the six digits of the
            // result.
            Assert.Equal("0102A0", HexUtil.GetHexFromBytes(new byte[] { 0xA0, 0x02, 0x01 }, 6));
            // Space-separated value text is stored reversed, so 01 02 03 becomes 03, 02, 01.
            Assert.Equal(new byte[] { 0x03, 0x02, 0x01 }, "01 02 03".GetValueStringBytes());
        }

        /// <summary>
        /// Bytes 1 to 5 print highest first as 0504030201. A space then follows every 1, 2, 4, 8 or
        /// 16 digits counted from the left, and 16 exceeds the ten digits, so nothing is inserted.
        /// </summary>
        [Theory]
        [InlineData(HexSpacing.None, "0504030201")]
        [InlineData(HexSpacing.BetweenNibbles, "0 5 0 4 0 3 0 2 0 1")]
        [InlineData(HexSpacing.Between2Nibbles, "05 04 03 02 01")]
        [InlineData(HexSpacing.Between4Nibbles, "0504 0302 01")]
        [InlineData(HexSpacing.Between8Nibbles, "05040302 01")]
        [InlineData(HexSpacing.Between16Nibbles, "0504030201")]
        public void HexSpacingGroupsDigits(HexSpacing spacing, string expected)
        {
            Assert.Equal(expected, spacing.GetValueString(new byte[] { 1, 2, 3, 4, 5 }));
        }

        [Fact]
        public void VisualBasicStyleConversions()
        {
            // Val reads the leading number and ignores the text after it. Fix truncates toward
            // zero, -2.7 to -2, while Int floors, -2.5 to -3.
            Assert.Equal(12.5, Conversion.Val("12.5abc"));
            Assert.Equal(-2, Conversion.Fix(-2.7));
            Assert.Equal(-3, Conversion.Int(-2.5));
            Assert.Equal(65, Conversion.Asc("A"));
            Assert.Equal('B', Conversion.Chr(66));
            // IsNumeric accepts &H hex text and rejects letters that are not digits.
            Assert.True(Conversion.IsNumeric("&H1F"));
            Assert.False(Conversion.IsNumeric("zz"));
            // Hex gives bare digits for a byte, while HexFull pads an int to eight digits behind
            // 0x.
            Assert.Equal("FF", Conversion.Hex((byte)255));
            Assert.Equal("0x0000001F", Conversion.HexFull(31));
            Assert.Equal(31, Conversion.HexParse("0x1F", out int _));
            Assert.Equal("10", Conversion.Oct(8));
            // 0o17 is 1×8+7 = 15.
            Assert.Equal(15, Conversion.OctParse("0o17", out int _));
            Assert.Equal(42, Cast.DynamicCast<int>("42"));
            // TryCast returns false on text that cannot convert instead of throwing.
            Assert.True("7".TryCast(out int seven) && seven == 7);
            Assert.False("x".TryCast(out int _));
            // A character above 127 survives Asc followed by Chr unchanged.
            Assert.Equal('\u00E9', Conversion.Chr(Conversion.Asc('\u00E9')));
        }

        [Fact]
        public void BitGetAndSet()
        {
            // 5 is 101 in binary, so the array starts true, false, true and is padded to eight
            // entries for a byte.
            Assert.Equal(new[] { true, false, true, false, false, false, false, false }, BitConversion.GetBits((byte)5));
            // GetBits and the To methods round-trip, including the sign bits of -2 in a long.
            Assert.Equal((ushort)0x1234, BitConversion.ToUInt16(BitConversion.GetBits((ushort)0x1234)));
            Assert.Equal(-2L, BitConversion.ToInt64(BitConversion.GetBits(-2L)));
            var bytes = new byte[] { 0x00, 0x00 };
            // Bit 9 of a two-byte array is bit 1 of byte 1, so the second byte becomes 0x02.
            BitConversion.SetBit(bytes, 9, true);
            Assert.Equal(new byte[] { 0x00, 0x02 }, bytes);
            Assert.True(BitConversion.IsBitTrue(bytes, 9));
            // The byte overload returns the changed value instead of writing into an array:
            // clearing bit 7 of 0xFF gives 0x7F.
            Assert.Equal((byte)0x7F, BitConversion.SetBit((byte)0xFF, 7, false));
            // The expected -1 matches the low three bits of 0xF, 111, read as a signed 3-bit
            // field.
            Assert.Equal(-1L, BitConversion.GetValueFromRaw(0xFUL, 3));
        }

        [Fact]
        public void BitFieldsShiftsWords()
        {
            // Reversing the 4-bit pattern 0011 gives 1100, which is 12.
            Assert.Equal(12, BitMethods.BitReverse(3, 4));
            // Eight set bits starting at bit 4 give 0xFF0.
            Assert.Equal(0xFF0, BitMethods.GenerateMaskInt(4, 8));
            Assert.Equal(ulong.MaxValue, BitMethods.GenerateMaskULong(0, 64));
            // 3 shifted left by 30 is 0xC0000000. With a limit of 31, only bits below bit 31 stay,
            // leaving 0x40000000.
            Assert.Equal(0x40000000, BitMethods.LimitedShift(3, 30, 31));
            // The expected 0xF0 is the low nibble F moved up four places.
            Assert.Equal(0xF0, BitMethods.MaskedShift(0xFF, 4, 4, 4));
            Assert.Equal((byte)0x12, BitMethods.HiByteOfWord(0x1234));
            Assert.Equal((byte)0x34, BitMethods.LoByteOfWord(0x1234));
            // The high word comes back as a signed short, so 0xFFFE becomes -2 and the 0x8000 of
            // int.MinValue becomes short.MinValue.
            Assert.Equal((short)-2, BitMethods.HiWordOfDoubleWord(unchecked((int)0xFFFE0000)));
            Assert.Equal(short.MinValue, BitMethods.HiWordOfDoubleWord(int.MinValue));
            Assert.Equal(ulong.MaxValue, BitMethods.InvertBits(0UL));
            // Bit3 masks to 8. Bit31 as a long is 0x80000000 with no sign extension, and NMaskByte
            // inverts the byte mask to 0xF7.
            Assert.Equal(8, Bit.Bit3.Mask());
            Assert.Equal(0x80000000L, Bit.Bit31.MaskLong());
            Assert.Equal((byte)0xF7, Bit.Bit3.NMaskByte());
        }

        [Fact]
        public void BytewiseOperations()
        {
            // An array and a list are combined byte by byte, so different collection types work as
            // long as their lengths match.
            var a = new byte[] { 0xF0, 0x0F };
            var b = new List<byte> { 0x3C, 0xFF };
            // F0 AND 3C is 30, F0 OR 3C is FC and F0 XOR 3C is CC. The second byte works the same
            // way against FF.
            Assert.Equal(new byte[] { 0x30, 0x0F }, a.BitAnd(b));
            Assert.Equal(new byte[] { 0xFC, 0xFF }, a.BitOr(b));
            Assert.Equal(new byte[] { 0xCC, 0xF0 }, a.BitXor(b));
            Assert.Equal(new byte[] { 0x0F, 0xF0 }, a.InvertBits());
            Assert.Equal(8, 12.BitAnd(10));
            Assert.Equal(~0x1234L, 0x1234L.InvertBits());
            // A length mismatch throws ArgumentException instead of truncating.
            Assert.Throws<ArgumentException>(() => a.BitAnd(new byte[] { 1 }));
        }

        [Fact]
        public void BytesAndPrimitives()
        {
            // Bytes are read little-endian: 1, 2 gives 0x0201, which is 513.
            Assert.Equal(513, ByteConversion.ToInt32(new byte[] { 1, 2, 0, 0 }));
            Assert.Equal((ushort)0x1234, ByteConversion.ToUInt16(new byte[] { 0x34, 0x12 }));
            // A single byte is enough for ToUInt64, so shorter input reads as if zero-extended.
            Assert.Equal(1UL, ByteConversion.ToUInt64(new byte[] { 1 }));
            Assert.Equal("Hi", ByteConversion.ToAsciiString(ByteConversion.ConvertToBytes("Hi")));
            // Each ushort becomes two little-endian bytes.
            Assert.Equal(new byte[] { 1, 0, 2, 0 }, ByteConversion.ConvertToBytes(new ushort[] { 1, 2 }));
            IReadOnlyCollection<byte> source = new byte[] { 9, 1, 0, 0, 0 };
            // The argument is a start offset. From offset 1 the bytes 1, 0, 0, 0 give 1, while
            // offset 2 leaves only three bytes and throws.
            Assert.Equal(1, source.ToInt32(1));
            Assert.Throws<ArgumentOutOfRangeException>(() => source.ToInt32(2));
            var date = new DateTime(2020, 5, 17, 10, 30, 0);
            // A DateTime survives GetBytes followed by ConvertToType.
            Assert.Equal(date, ByteConversion.ConvertToType<DateTime>(ByteConversion.GetBytes(date)));
        }

        [Fact]
        public void BitRangesInByteArrays()
        {
            // Eight bits taken from bit offset 4 of 0x1234 are 0x23.
            Assert.Equal(new byte[] { 0x23 }, ByteConversion.GetSubsetBytes(new byte[] { 0x34, 0x12 }, 4, 8));
            // The low four bits of 0x0F land at bit 4 of the zeroed target, giving F0, 00.
            Assert.Equal(new byte[] { 0xF0, 0x00 }, ByteConversion.SetSubsetBytes(new byte[] { 0x0F }, new byte[] { 0, 0 }, 4, 4));
            // Here true shifts left. With true as the last argument, the array grows to keep the
            // carried bit, giving 00, 01; with false that bit is dropped.
            Assert.Equal(new byte[] { 0x00, 0x01 }, ByteConversion.BitShiftByteArray(new byte[] { 0x80 }, true, 1, true));
            Assert.Equal(new byte[] { 0x00 }, ByteConversion.BitShiftByteArray(new byte[] { 0x80 }, true, 1, false));
            // False shifts right: 0x8001 >> 1 = 0x4000, stored as 00, 40.
            Assert.Equal(new byte[] { 0x00, 0x40 }, ByteConversion.BitShiftByteArray(new byte[] { 0x01, 0x80 }, false, 1, false));
            Assert.Equal((ushort)0x1234, ByteConversion.ConvertToType<ushort>(new byte[] { 0x34, 0x12 }));
            // The bit-range overload picks the same 0x23 as GetSubsetBytes.
            Assert.Equal((byte)0x23, ByteConversion.ConvertToType<byte>(new byte[] { 0x34, 0x12 }, 4, 8));
        }

        [Fact]
        public void FixedPointNumbers()
        {
            // For a signed 4.4 value, 2.5 × 16 = 40 = 0x28.
            var q = new FixedPoint(4, 4, 2.5m, true, OverflowOption.Exception);
            Assert.Equal(new byte[] { 0x28 }, q.GetBytes());
            Assert.Equal(new[] { false, false, false, true, false, true, false, false }, q.GetBits());
            // 0xE8 is -24 as a signed byte, and -24 / 16 = -1.5.
            q.SetValueFromBytes(new byte[] { 0xE8 });
            Assert.Equal(-1.5m, q.Value);
            var parsed = FixedPoint.Parse("-1.25", 4, 4, true);
            // -1.25 × 16 = -20, which is 0xEC in two's complement.
            Assert.Equal(new byte[] { 0xEC }, parsed.GetBytes());
            Assert.False(FixedPoint.TryParse("x", 4, 4, true, out _));
            // Under the Exception option, 8 is above the signed maximum 7.9375 and throws.
            Assert.Throws<OverflowException>(() => q.Value = 8m);
            // Overflow wraps the value: unsigned 17 becomes 1, signed 9 becomes -7 and unsigned -1
            // becomes 15. OverflowLimit clamps 100 to 127/16 = 7.9375.
            Assert.Equal(1m, new FixedPoint(4, 4, 17m, false, OverflowOption.Overflow).Value);
            Assert.Equal(-7m, new FixedPoint(4, 4, 9m, true, OverflowOption.Overflow).Value);
            Assert.Equal(15m, new FixedPoint(4, 4, -1m, false, OverflowOption.Overflow).Value);
            Assert.Equal(7.9375m, new FixedPoint(4, 4, 100m, true, OverflowOption.OverflowLimit).Value);
        }

        [Fact]
        public void DataTypeDescriptors()
        {
            // Int16 reports the C# keyword, a size of 2 bytes and a signed type. ToCodeString
            // gives the full path of the enum member.
            Assert.Equal("short", DataType.Int16.TypeName());
            Assert.Equal(2, DataType.Int16.Size());
            Assert.True(DataType.Int16.IsSigned());
            Assert.Equal(TypeCodeExtended.Int16, DataType.Int16.TypeCode());
            Assert.Equal("CyroVio.CodingTools.DataType.Int16", DataType.Int16.ToCodeString());
            // Three bytes round up to UInt32, and anything past 8 bytes falls back to ByteArray.
            Assert.Equal(DataType.UInt32, DataTypeExtensions.GetIntegerType(3, false));
            Assert.Equal(DataType.ByteArray, DataTypeExtensions.GetIntegerType(9, false));
            Assert.Equal(typeof(ulong), typeof(ulong).GetDataType().GetSystemType());
            Assert.True(DataType.ByteArray.IsArray());
            Assert.True(DataType.FixedPoint.IsFixedPoint());
            Assert.False(DataType.Decimal.LimitTo64BitRegister());
        }

        [Fact]
        public void EnumAttributesAndNames()
        {
            // Without an explicit name, the friendly name splits the member name into words. Exact
            // has an explicit name and All does not.
            Assert.Equal("Case Sensitive", StringMatchCriteria.CaseSensitive.FriendlyName());
            Assert.Equal("Last", ElementSelection.Last.GetAttribute<DescriptionAttribute>().Description);
            Assert.True(StringMatchCriteria.Exact.HasExplicitFriendlyName());
            Assert.False(ElementSelection.All.HasExplicitFriendlyName());
            // FindByString matches the friendly name regardless of case.
            Assert.Equal(StringMatchCriteria.CaseInsensitive, EnumMethods.FindByString("case insensitive", typeof(StringMatchCriteria)));
            Assert.Equal(4, EnumMethods.GetFriendlyNames<DateFormat>(true).Count);
            // Passing true makes the parse ignore case.
            Assert.Equal(DateFormat.Military2DigitYear, "military2digityear".Parse<DateFormat>(true));
            Assert.False("Nope".TryParse(out DateFormat _));
        }

        [Fact]
        public void FlagEnums()
        {
            // Flag text is wrapped in braces, with members separated by a bar.
            Assert.True("{Class|Method}".TryParseFlagEnum(out AttributeTargets flags));
            Assert.Equal(AttributeTargets.Class | AttributeTargets.Method, flags);
            Assert.True(AttributeTargets.Class.IsSingleFlag());
            Assert.False((AttributeTargets.Class | AttributeTargets.Method).IsSingleFlag());
            // The mask starts from the bit value of Class. Setting Method and clearing Class by
            // name leaves only Method.
            var mask = new EnumBitMask<AttributeTargets>((long)AttributeTargets.Class);
            mask.SetFlagValue(true, "Method");
            mask.SetFlagValue(false, "Class");
            Assert.True(mask.GetFlagValue("Method"));
            Assert.False(mask.GetFlagValue("Class"));
            Assert.Equal((long)AttributeTargets.Method, mask.GetBitValues());
            var copy = new EnumBitMask<AttributeTargets>();
            // CopyTo writes the bit values into copy, which is passed by ref.
            mask.CopyTo(ref copy);
            Assert.Equal((long)AttributeTargets.Method, copy.GetBitValues());
        }

        [Fact]
        public void FriendlyNameWrappers()
        {
            // Passing true leaves None out of the list.
            var list = FriendlyNameWrapper<StringMatchCriteria>.CreateList(true);
            Assert.DoesNotContain(list, w => w.Value == StringMatchCriteria.None);
            // Passing true sorts by friendly name. With false, Exact comes first, so that order
            // differs from the alphabetical one.
            Assert.Equal(new[] { "Case Insensitive", "Case Insensitive Trimmed", "Case Sensitive", "Case Sensitive Trimmed", "Exact" },
                list.ToSortedList(true).Select(w => w.FriendlyName));
            Assert.Equal(StringMatchCriteria.Exact, list.ToSortedList(false)[0].Value);
            // The enum and its wrapper convert implicitly both ways, and ToString gives the
            // friendly name.
            FriendlyNameWrapper<DateFormat> w1 = DateFormat.Military4DigitYear;
            DateFormat back = w1;
            Assert.Equal(DateFormat.Military4DigitYear, back);
            Assert.Equal("Military Time w/4 Digit Year", w1.ToString());
            Assert.True(w1 < new FriendlyNameWrapper<DateFormat>(DateFormat.Standard2DigitYear));
        }

        [Fact]
        public void DateFormatsAndDecimals()
        {
            var date = new DateTime(2024, 3, 5, 14, 7, 9);
            // Standard formats use a 12-hour clock with AM/PM, Military formats a 24-hour clock,
            // and the year has the digit count in the member name.
            Assert.Equal("03/05/2024 02:07:09 PM", date.ToFormattedDate(DateFormat.Standard4DigitYear));
            Assert.Equal("03/05/24 14:07:09", ((DateTime?)date).ToFormattedDate(DateFormat.Military2DigitYear));
            // A null date formats as an empty string.
            Assert.Equal(string.Empty, ((DateTime?)null).ToFormattedDate(DateFormat.None));
            Assert.Equal(date, DateFormat.Military4DigitYear.Parse("03/05/2024 14:07:09"));
            // Parsing expects the exact pattern of the format, so ISO-style text fails.
            Assert.False(DateFormat.Military4DigitYear.TryParse("2024-03-05", out _));
            // Format drops trailing zeros, so 12.00 prints as 12 and -3.0 as -3.
            Assert.Equal("12", 12.00m.Format("{0}"));
            Assert.Equal("-3", (-3.0m).Format("{0}"));
        }

        [Fact]
        public void StringUtilities()
        {
            // Wordify puts a space before each upper-case letter, including a non-ASCII one such
            // as Ä.
            Assert.Equal("Max Value", "MaxValue".Wordify());
            Assert.Equal("foo \u00C4bc", "foo\u00C4bc".Wordify());
            // Runs of spaces or underscores collapse into one underscore, and letters are
            // upper-cased.
            Assert.Equal("A_B_C", StringMethods.NameStringFormat("a  b__c"));
            // With false the split fills from the right, so the short piece comes first.
            Assert.Equal(new[] { "1", "23", "45" }, "12345".Split(2, false));
            // IsHex accepts the 0x prefix and returns the value through out, here 31.
            Assert.True(StringMethods.IsHex("0x1F", out int hex) && hex == 31);
            Assert.Equal("Abc", "abc".FirstLetterToUpperCase());
            // The expected 0 shows that, with these flags, case and the underscore do not count.
            Assert.Equal(0, "a_b c".Compare("AB C", true, false, true));
            Assert.True("  Abc ".TrimEqualsIgnoreCase("abc"));
            Assert.Equal('X', 'x'.ToUpper());
            Assert.Equal((byte)65, 'A'.ToAscii());
        }

        [Fact]
        public void SequenceAndDictionaryHelpers()
        {
            // MaxAndIndex returns the largest value and its position: 9 at index 1.
            Assert.Equal(2, new[] { 1, 2, 3 }.IndexOf(3));
            Assert.Equal((9, 1), new[] { 4, 9, 2 }.MaxAndIndex());
            // Each value that occurs more than once appears once in the result.
            Assert.Equal(new[] { 2, 3 }, new List<int> { 1, 2, 2, 3, 3 }.GetDuplicateList());
            // SubArray takes a start and a count, here two elements from index 1.
            Assert.Equal(new[] { 2, 3 }, new[] { 1, 2, 3, 4 }.SubArray(1, 2));
            Assert.Equal("1, 2", new[] { 1, 2 }.CommaSeparatedValueString());
            var source = new Dictionary<string, int> { ["a"] = 1, ["b"] = 2 };
            var kept = new Dictionary<string, int> { ["a"] = 9 };
            // With false, existing keys keep their values: a stays 9 and only b is added.
            source.CopyTo(kept, false);
            Assert.Equal(9, kept["a"]);
            Assert.Equal(2, kept["b"]);
            var store = new int[3];
            // IndexedProperty forwards reads and writes to the two delegates, which here use the
            // store array.
            var indexed = new IndexedProperty<int, int>(i => store[i], (i, v) => store[i] = v);
            indexed[1] = 5;
            Assert.Equal(5, indexed[1]);
        }

        [Fact]
        public void BinaryText()
        {
            var f = new NumericBinaryFormatter();
            // b8 right-aligns the binary digits in eight places with spaces. b08 pads with zeros
            // instead, and a digit pattern with underscores places the separator.
            Assert.Equal("     101", string.Format(f, "{0:b8}", (byte)5));
            Assert.Equal("00000101", string.Format(f, "{0:b08}", 5));
            Assert.Equal("0000_0101", string.Format(f, "{0:0000_0000}", (byte)5));
            // A negative sbyte prints its two's complement bits, so -1 gives eight ones.
            Assert.Equal("11111111", string.Format(f, "{0:b}", (sbyte)-1));
            // Arguments without a binary format fall through to normal formatting.
            Assert.Equal("101 abc", string.Format(f, "{0:b} {1}", 5, "abc"));
            // The 0b prefix and the underscores are skipped: 1010_0101 is 165.
            Assert.Equal(165UL, NumericStatics.ParseBinaryStringToUInt64("0b1010_0101"));
            Assert.True(NumericHelper.IsNumeric("12"));
            Assert.Equal(7.0, NumericHelper.Val("7 kg"));
        }

        [Fact]
        public void RuntimeDiagnostics()
        {
            // These helpers read the caller's own names, so the expected strings change if this
            // method or class is renamed.
            Assert.Equal(nameof(RuntimeDiagnostics), CodingUtil.GetMethodName());
            Assert.Equal("UsageTests.RuntimeDiagnostics", CodingUtil.GetClassAndMethodName());
            // A number such as 2 reads as true, and text that is neither number nor boolean gives
            // null instead of throwing.
            Assert.True(CodingUtil.ToBoolean("2"));
            Assert.Null(CodingUtil.ToBoolean("x"));
            // With true, spaces and case are ignored; with false, even lower-case true is
            // rejected.
            Assert.True(CodingUtil.TryParseBoolean(" TRUE ", true, out bool b) && b);
            Assert.False(CodingUtil.TryParseBoolean("true", false, out bool _));
            // Both line-break styles split lines, and the empty line between them is dropped.
            Assert.Equal(new[] { "a", "b" }, CodingUtil.ConvertToLines("a\r\n\nb"));
            // Task.Run runs on a pool thread, so IsMainThread is false there.
            Assert.False(Task.Run(() => ThreadUtils.IsMainThread()).Result);
            var watch = Stopwatch.StartNew();
            ThreadUtils.Sleep(2000);
            Assert.True(watch.Elapsed.TotalMilliseconds >= 2);
        }

        [Fact]
        public void DataTableHelpers()
        {
            var table = new DataTable();
            // A table with no columns or rows counts as empty.
            Assert.True(table.IsEmpty());
            table.Columns.Add("Name", typeof(string));
            table.Columns.Add("Rank", typeof(int));
            table.Rows.Add("beta", 2);
            table.Rows.Add("alpha", 1);
            table.Rows.Add("gamma", 3);
            Assert.True(table.IsNotEmpty());
            // Where filters rows by the predicate, and only gamma has a rank above 2.
            Assert.Equal(new[] { "gamma" }, table.Where<DataRow>(r => (int)r["Rank"] > 2).Select(r => (string)r["Name"]));
            // IndexOf gives the position of the first match, alpha at 1 in insertion order.
            Assert.Equal(1, table.Rows.IndexOf(r => (string)r["Name"] == "alpha"));
            Assert.Single(table.Columns.FindAll(c => c.DataType == typeof(int)));
            // With false, SortRows orders by rank descending and reorders the table itself, which
            // SelectRow then reads.
            table.SortRows<DataTable, DataRow, int>(r => (int)r["Rank"], false);
            Assert.Equal(new[] { "gamma", "beta", "alpha" }, table.SelectRow<DataRow, string>(r => (string)r["Name"]));
        }
    }
}

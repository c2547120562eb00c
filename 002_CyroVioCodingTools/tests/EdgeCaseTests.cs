/*
 * xUnit tests that fix the library's behavior at its edges: data type traits, PE machine reading,
 * octal and hex text, enum names and attributes, flag parsing, bit and byte helpers, DataTable
 * sorting and fixed-point overflow. Each test builds its own input and asserts either the expected
 * result or the expected exception type. Tests that touch files create a temp file and delete it
 * in a finally block. One test runs code in a second AppDomain on an STA thread and reads the
 * result back as domain data.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Linq;
using System.Threading;
using CyroVio.CodingTools.EnumTools;
using CyroVio.CodingTools.HexTools;
using Xunit;

namespace CyroVio.CodingTools.Tests
{
    /// <summary>Rules, edge cases and error paths of the helpers.</summary>
    public class EdgeCaseTests
    {
        /// <summary>
        /// Only LightBlue carries a Description. DarkRed has none and mintGreen starts in
        /// lowercase, so the tests can check failed attribute lookups and friendly names built from
        /// value names.
        /// </summary>
        public enum Shade
        {
            [Description("Light shade")] LightBlue,
            DarkRed,
            mintGreen
        }

        [Theory]
        [InlineData(DataType.Byte, true)]
        [InlineData(DataType.SByte, true)]
        [InlineData(DataType.UInt64, true)]
        [InlineData(DataType.Boolean, false)]
        [InlineData(DataType.Single, false)]
        [InlineData(DataType.AsciiString, false)]
        [InlineData(DataType.FixedPoint, false)]
        [InlineData(DataType.ByteArray, false)]
        public void IsInteger_FollowsTypeCodeValues(DataType type, bool expected)
        {
            Assert.Equal(expected, type.IsInteger());
        }

        /// <summary>
        /// 0x1C0 has no named MachineType member, so the test expects the raw cast value back and
        /// null from IsDll64Bit. AMD64 and IA64 count as 64-bit, and I386 does not.
        /// </summary>
        [Theory]
        [InlineData((ushort)0x8664, MachineType.AMD64, true)]
        [InlineData((ushort)0x200, MachineType.IA64, true)]
        [InlineData((ushort)0x14C, MachineType.I386, false)]
        [InlineData((ushort)0x1C0, (MachineType)0x1C0, null)]
        public void GetDllMachineType_ReadsPeMachineField(ushort machine, MachineType expected, bool? is64)
        {
            string path = Path.GetTempFileName();
            try
            {
                // Builds a minimal PE image: "MZ" at offset 0 and, at 0x3C, a 32-bit pointer to
                // the PE header at 0x80. The header starts with the "PE\0\0" signature, which is
                // the little-endian uint 0x00004550, and the 16-bit machine field follows at 0x84.
                // BitConverter writes in the host's byte order, which matches this layout on
                // little-endian hosts.
                var image = new byte[0x90];
                image[0] = (byte)'M'; image[1] = (byte)'Z';
                BitConverter.GetBytes(0x80).CopyTo(image, 0x3C);
                BitConverter.GetBytes(0x00004550u).CopyTo(image, 0x80);
                BitConverter.GetBytes(machine).CopyTo(image, 0x84);
                File.WriteAllBytes(path, image);
                Assert.Equal(expected, CodingUtil.GetDllMachineType(path));
                Assert.Equal(is64, CodingUtil.IsDll64Bit(path));
            }
            finally { File.Delete(path); }
        }

        [Fact]
        public void GetDllMachineType_MissingOrNotPe()
        {
            // A file that does not exist gives Unknown rather than an exception.
            Assert.Equal(MachineType.Unknown, CodingUtil.GetDllMachineType(Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".dll")));
            string path = Path.GetTempFileName();
            try
            {
                // 0x80 zero bytes lack the MZ mark, and Assert.Throws demands exactly Exception,
                // not a subclass.
                File.WriteAllBytes(path, new byte[0x80]);
                Assert.Throws<Exception>(() => CodingUtil.GetDllMachineType(path));
            }
            finally { File.Delete(path); }
        }

        [Fact]
        public void HexSpacing_UnknownValueThrows()
        {
            Assert.Throws<InvalidEnumArgumentException>(() => ((HexSpacing)99).GetValueString(new byte[] { 1 }));
        }

        /// <summary>
        /// Negative values come out in two's complement of their own width: sbyte -1 is 0xFF, which
        /// is octal 377, and short -1 is 0xFFFF, which is octal 177777. 8 is 1×8 + 0, so it prints
        /// as "10".
        /// </summary>
        [Theory]
        [InlineData((byte)8, "10")]
        [InlineData((sbyte)-1, "377")]
        [InlineData((short)-1, "177777")]
        [InlineData((ushort)8, "10")]
        [InlineData(8, "10")]
        [InlineData(8u, "10")]
        [InlineData(64L, "100")]
        public void Oct_UsesOctalFormatter(object value, string expected)
        {
            // InlineData supplies a boxed object, so the switch unboxes it to pick the typed Oct
            // overload. Long, the only type left, goes through the default arm.
            string text = value switch
            {
                byte v => Conversion.Oct(v),
                sbyte v => Conversion.Oct(v),
                short v => Conversion.Oct(v),
                ushort v => Conversion.Oct(v),
                int v => Conversion.Oct(v),
                uint v => Conversion.Oct(v),
                _ => Conversion.Oct((long)value),
            };
            Assert.Equal(expected, text);
        }

        [Fact]
        public void OctFull_AndHexWidths()
        {
            Assert.Equal("0o10", Conversion.OctFull(8UL));
            // Width 2 keeps the two lowest hex digits, 34 of 1234. -1L fills all 16 digits, and a
            // ushort is padded to 4.
            Assert.Equal("34", Conversion.Hex(0x1234L, 2));
            Assert.Equal("FFFFFFFFFFFFFFFF", Conversion.Hex(-1L));
            Assert.Equal("00FF", Conversion.Hex((ushort)255));
            Assert.True(Conversion.StartsWithHexPrefix("&h1F"));
            Assert.Equal("1F", Conversion.RemoveHexPrefix("0X1F"));
        }

        [Fact]
        public void Conversion_ErrorPaths()
        {
            // 70000 exceeds the largest char value, 65535. Assert.Throws checks the exact
            // exception type, and -1 and 17 fall outside the 0 to 16 digit widths.
            Assert.Throws<ArgumentException>(() => Conversion.Chr(70000));
            Assert.Throws<ArgumentException>(() => Conversion.Asc(""));
            Assert.Throws<ArgumentNullException>(() => Conversion.Asc((string)null));
            Assert.Throws<ArgumentOutOfRangeException>(() => Conversion.Hex(1L, -1));
            Assert.Throws<ArgumentOutOfRangeException>(() => Conversion.Hex(1UL, 17));
            Assert.Throws<ArgumentNullException>(() => Conversion.Int((object)null));
            Assert.Throws<ArgumentException>(() => Conversion.Fix(new object()));
            Assert.Throws<ArgumentOutOfRangeException>(() => DataTypeExtensions.GetIntegerType(9, true));
            Assert.Throws<ArgumentException>(() => typeof(Guid).GetDataType());
            Assert.Throws<ArgumentNullException>(() => ((float[])null).ToDoubleArray());
        }

        [Fact]
        public void DynamicCast_ToRuntimeType()
        {
            // The non-generic DynamicCast returns object, so the result is unboxed to double.
            Assert.Equal(7.0, (double)Cast.DynamicCast("7", typeof(double)));
            Assert.Throws<InvalidCastException>(() => Cast.DynamicCast<int>("x"));
        }

        [Fact]
        public void NameofFunction_UnderscoresInNames()
        {
            // Underscores and spaces are skipped, so "1_0 1" reads as binary 101, which is 5.
            Assert.Equal(5UL, NumericStatics.ParseBinaryStringToUInt64("1_0 1"));
            Assert.Equal("AB", "A_B".RemoveUnderscores());
        }

        [Fact]
        public void FriendlyName_DefaultsToTitleWords()
        {
            // Values without a friendly-name attribute are expected to read as words split at
            // capital letters with the first letter raised, so mintGreen becomes Mint Green.
            Assert.Equal("Overflow Limit", OverflowOption.OverflowLimit.FriendlyName());
            Assert.Equal("Dark Red", Shade.DarkRed.FriendlyName());
            Assert.Equal("Mint Green", Shade.mintGreen.FriendlyName());
        }

        [Fact]
        public void AttributeCache_IsKeptPerAttributeType()
        {
            // LightBlue's Description also serves as its friendly name. DarkRed has no
            // Description, so GetAttribute throws AttributeException.
            Assert.Equal("Light shade", Shade.LightBlue.GetAttribute<DescriptionAttribute>().Description);
            Assert.Equal("Light shade", Shade.LightBlue.FriendlyName());
            Assert.Throws<AttributeException>(() => Shade.DarkRed.GetAttribute<DescriptionAttribute>());
            Assert.Equal("Standard Time w/2 Digit Year", DateFormat.Standard2DigitYear.FriendlyName());
            Assert.Equal("MM/dd/yy hh:mm:ss tt", DateFormat.Standard2DigitYear.FormatString());
        }

        [Fact]
        public void CreateList_ByTypeAndNoneName()
        {
            // StringMatchCriteria has six values, and leaving out the one named None leaves five.
            var list = (IReadOnlyList<FriendlyNameWrapper<StringMatchCriteria>>)FriendlyNameWrapperExtensions.CreateList(typeof(StringMatchCriteria), true);
            Assert.Equal(5, list.Count);
            Assert.Equal(6, FriendlyNameWrapper<StringMatchCriteria>.CreateList(false).Count);
        }

        [Fact]
        public void FriendlyNameWrapper_EqualityOperators()
        {
            // Two null wrappers are equal, and a null and a non-null wrapper are not. Two separate
            // wrappers of the same value are equal, so the operators compare values, not
            // references.
            FriendlyNameWrapper<DateFormat> none = null, alsoNone = null;
            var a = new FriendlyNameWrapper<DateFormat>(DateFormat.None);
            var a2 = new FriendlyNameWrapper<DateFormat>(DateFormat.None);
            var b = new FriendlyNameWrapper<DateFormat>(DateFormat.Military2DigitYear);
            Assert.True(none == alsoNone);
            Assert.False(none != alsoNone);
            Assert.True(a == a2);
            Assert.True(a != b);
            Assert.True(a != none);
            Assert.False(a == none);
        }

        /// <summary>
        /// 0xFF with bit 7 cleared is 0x7F, and 0x00 with bit 3 set is 1 &lt;&lt; 3 = 0x08. Both
        /// helpers must give the same byte.
        /// </summary>
        [Theory]
        [InlineData((byte)0xFF, 0, false, (byte)0xFE)]
        [InlineData((byte)0xFF, 7, false, (byte)0x7F)]
        [InlineData((byte)0x00, 3, true, (byte)0x08)]
        public void SetBit_ReadOnlyList(byte start, int index, bool value, byte expected)
        {
            IReadOnlyList<byte> bytes = new List<byte> { start };
            Assert.Equal(new[] { expected }, BitConversion.SetBit(bytes, index, value));
            Assert.Equal(new[] { expected }, BitConversion.GetBytesWithBitSet(bytes, index, value));
        }

        /// <summary>
        /// Octal 17 is 1×8 + 7 = 15. A hex prefix or the digit 9 makes the text not octal, and the
        /// out value is then 0.
        /// </summary>
        [Theory]
        [InlineData("0o17", true, 15)]
        [InlineData("0O17", true, 15)]
        [InlineData("&O17", true, 15)]
        [InlineData("0x17", false, 0)]
        [InlineData("0o19", false, 0)]
        public void IsOctal_Prefixes(string text, bool expected, int value)
        {
            Assert.Equal(expected, StringMethods.IsOctal(text, out int parsed));
            Assert.Equal(value, parsed);
        }

        /// <summary>
        /// In { "b", "a", "b", " b " }, start 1 skips index 0 and finds index 2, and trimmed
        /// matching finds " b " at 3. Start 4 is past the end and gives -1, and start -1 is treated
        /// like 0.
        /// </summary>
        [Theory]
        [InlineData(StringMatchCriteria.Exact, "b", 0, 0)]
        [InlineData(StringMatchCriteria.Exact, "b", 1, 2)]
        [InlineData(StringMatchCriteria.CaseInsensitive, "B", 1, 2)]
        [InlineData(StringMatchCriteria.CaseSensitiveTrimmed, "b", 3, 3)]
        [InlineData(StringMatchCriteria.CaseInsensitiveTrimmed, "A", 2, -1)]
        [InlineData(StringMatchCriteria.Exact, "b", 4, -1)]
        [InlineData(StringMatchCriteria.Exact, "b", -1, 0)]
        public void FindIndex_StartsAtStartIndex(StringMatchCriteria criteria, string value, int start, int expected)
        {
            Assert.Equal(expected, new[] { "b", "a", "b", " b " }.FindIndex(criteria, value, start));
        }

        /// <summary>
        /// A positive length pads with NUL characters or cuts longer input, -1 keeps the whole
        /// input, and 0 gives an empty string.
        /// </summary>
        [Theory]
        [InlineData(new byte[] { 0x41 }, 3, "A\0\0")]
        [InlineData(new byte[] { 0x41, 0x42, 0x43 }, 2, "AB")]
        [InlineData(new byte[] { 0x41, 0x42 }, -1, "AB")]
        [InlineData(new byte[] { 0x41 }, 0, "")]
        public void ToAsciiString_PadsOrCuts(byte[] bytes, int length, string expected)
        {
            Assert.Equal(expected, ByteConversion.ToAsciiString(bytes, length));
        }

        /// <summary>
        /// Names are ORed together, ignoring case, spaces and repeats. All already holds Class's
        /// bit, so All|Class is All. One unknown name or a blank input fails and leaves the out
        /// value at 0.
        /// </summary>
        [Theory]
        [InlineData("Class|Class", true, AttributeTargets.Class)]
        [InlineData("Class|Struct", true, AttributeTargets.Class | AttributeTargets.Struct)]
        [InlineData(" class | method ", true, AttributeTargets.Class | AttributeTargets.Method)]
        [InlineData("All|Class", true, AttributeTargets.All)]
        [InlineData("Class|Nope", false, (AttributeTargets)0)]
        [InlineData(" ", false, (AttributeTargets)0)]
        public void TryParseFlagEnum_OrsFlags(string text, bool ok, AttributeTargets expected)
        {
            Assert.Equal(ok, text.TryParseFlagEnum(out AttributeTargets flags));
            Assert.Equal(expected, flags);
        }

        [Theory]
        [InlineData(" Case Sensitive ", true, false, StringMatchCriteria.CaseSensitive)]
        [InlineData("case insensitive", true, false, StringMatchCriteria.CaseInsensitive)]
        public void TryParse_PreparesSpaces(string text, bool removeSpaces, bool underscore, StringMatchCriteria expected)
        {
            // Ignoring case and removing spaces lets " Case Sensitive " match the member
            // CaseSensitive.
            Assert.True(text.TryParse(true, removeSpaces, underscore, out StringMatchCriteria value));
            Assert.Equal(expected, value);
        }

        [Fact]
        public void EnumMethods_NamesBlanksAndCombinedValues()
        {
            Assert.Equal(Shade.DarkRed, EnumMethods.ValueToEnum<Shade>("DarkRed"));
            Assert.False(" ".TryParse(true, true, false, out Shade _));
            // A combined flag value names no single field, so this lookup returns null, while the
            // missing Description on DarkRed throws.
            Assert.Null((AttributeTargets.Class | AttributeTargets.Method).GetAttributeOfType<DescriptionAttribute>());
        }

        [Fact]
        public void ThreadUtils_HostWithoutEntryAssembly()
        {
            // A domain made by CreateDomain runs no executable, so it has no entry assembly. The
            // STA thread calls into it, Join waits until it finishes, and the result comes back as
            // a string in domain data.
            var domain = AppDomain.CreateDomain("NoEntryAssembly", null, AppDomain.CurrentDomain.SetupInformation);
            try
            {
                var thread = new Thread(() => domain.DoCallBack(CheckThreadUtils));
                thread.SetApartmentState(ApartmentState.STA);
                thread.Start();
                thread.Join();
                Assert.Equal("False", domain.GetData("result"));
            }
            finally { AppDomain.Unload(domain); }
        }

        // Runs on an STA thread in a domain with no entry assembly.
        private static void CheckThreadUtils()
        {
            // Any exception is turned into its type name, so the asserting domain always receives
            // a string, and the test expects "False".
            string result;
            try { result = ThreadUtils.IsMainThread().ToString(); }
            catch (Exception e) { result = e.GetType().Name; }
            AppDomain.CurrentDomain.SetData("result", result);
        }

        [Theory]
        [InlineData(true)]
        [InlineData(false)]
        public void SortRows_KeepsValues(bool ascending)
        {
            var table = new DataTable();
            table.Columns.Add("Name", typeof(string));
            table.Columns.Add("Rank", typeof(int));
            table.Rows.Add("beta", 2);
            table.Rows.Add("alpha", 1);
            table.Rows.Add("gamma", 3);
            // SortRows reorders table.Rows in place, so reading the rows afterwards shows the new
            // order.
            table.SortRows<DataTable, DataRow, int>(r => (int)r["Rank"], ascending);
            var names = table.Rows.Cast<DataRow>().Select(r => (string)r["Name"]).ToArray();
            Assert.Equal(ascending ? new[] { "alpha", "beta", "gamma" } : new[] { "gamma", "beta", "alpha" }, names);
        }

        [Theory]
        [InlineData(Bit.Bit0, -2)]
        [InlineData(Bit.Bit3, -9)]
        [InlineData(Bit.Bit31, int.MaxValue)]
        public void NMask_ClearsOnlyItsBit(Bit bit, int expected)
        {
            // NMask is ~(1 << bit): Bit0 gives ~1 = -2, Bit3 gives ~8 = -9, and Bit31 gives
            // ~int.MinValue = int.MaxValue. NMaskLong shifts a long, so bit 31 stays inside a
            // 64-bit mask.
            Assert.Equal(expected, bit.NMask());
            Assert.Equal(~(1L << (int)bit), bit.NMaskLong());
        }

        [Theory]
        [InlineData(OverflowOption.OverflowLimit)]
        [InlineData(OverflowOption.Overflow)]
        [InlineData(OverflowOption.Exception)]
        public void FixedPoint_CloneAndCreateKeepOverflowOption(OverflowOption option)
        {
            var q = new FixedPoint(4, 4, 2.5m, true, option);
            var clone = q.DeepClone();
            Assert.Equal(q, clone);
            Assert.Equal(option, q.CreateFixedPoint(1m).OverflowOption);
        }

        [Fact]
        public void FixedPoint_CreateAppliesOverflowOption()
        {
            var limited = new FixedPoint(4, 4, 0m, true, OverflowOption.OverflowLimit);
            // 100 is out of range, so OverflowLimit clamps to 7.9375, which is 127/16.
            Assert.Equal(7.9375m, limited.CreateFixedPoint(100m).Value);
        }
    }
}

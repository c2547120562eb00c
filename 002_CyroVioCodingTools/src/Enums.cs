using System;
using System.Linq;
using System.ComponentModel;
using CyroVio.SelvaRel;

namespace CyroVio.CodingTools
{
    #region Class Enums

    /// <summary>
    ///     Bit enumeration.
    /// </summary>
    public enum Bit
    {
        Bit0 = 0,
        Bit1 = 1,
        Bit2 = 2,
        Bit3 = 3,
        Bit4 = 4,
        Bit5 = 5,
        Bit6 = 6,
        Bit7 = 7,
        Bit8 = 8,
        Bit9 = 9,
        Bit10 = 10,
        Bit11 = 11,
        Bit12 = 12,
        Bit13 = 13,
        Bit14 = 14,
        Bit15 = 15,
        Bit16 = 16,
        Bit17 = 17,
        Bit18 = 18,
        Bit19 = 19,
        Bit20 = 20,
        Bit21 = 21,
        Bit22 = 22,
        Bit23 = 23,
        Bit24 = 24,
        Bit25 = 25,
        Bit26 = 26,
        Bit27 = 27,
        Bit28 = 28,
        Bit29 = 29,
        Bit30 = 30,
        Bit31 = 31
    }

    /// <summary>
    /// DataType enumeration.
    /// </summary>
    public enum DataType
    {
        /// <summary>
        ///     None data type.
        /// </summary>
        [DataTypeAttribute("None", "None", DataTypeSize.None, TypeCodeExtended.Empty)]
        None = 0,

        /// <summary>
        ///     Boolean data type.
        /// </summary>
        [DataTypeAttribute("Boolean", "bool", DataTypeSize.Byte, TypeCodeExtended.Boolean)]
        Boolean,

        /// <summary>
        ///     Int32 data type.
        /// </summary>
        [DataTypeAttribute("Int32", "int", DataTypeSize.UInt32, TypeCodeExtended.Int32)]
        Int32,

        /// <summary>
        ///     UInt32 data type.
        /// </summary>
        [DataTypeAttribute("UInt32", "uint", DataTypeSize.UInt32, TypeCodeExtended.UInt32)]
        UInt32,

        /// <summary>
        ///     Int16 data type.
        /// </summary>
        [DataTypeAttribute("Int16", "short", DataTypeSize.Char, TypeCodeExtended.Int16)]
        Int16,

        /// <summary>
        ///     UInt16 data type.
        /// </summary>
        [DataTypeAttribute("UInt16", "ushort", DataTypeSize.Char, TypeCodeExtended.UInt16)]
        UInt16,

        /// <summary>
        ///     Byte data type.
        /// </summary>
        [DataTypeAttribute("Byte", "byte", DataTypeSize.Byte, TypeCodeExtended.Byte)]
        Byte,

        /// <summary>
        ///     SByte data type.
        /// </summary>
        [DataTypeAttribute("SByte", "sbyte", DataTypeSize.Byte, TypeCodeExtended.SByte)]
        SByte,

        /// <summary>
        ///     Int64 data type.
        /// </summary>
        [DataTypeAttribute("Int64", "long", DataTypeSize.UInt64, TypeCodeExtended.Int64)]
        Int64,

        /// <summary>
        ///     UInt64 data type.
        /// </summary>
        [DataTypeAttribute("UInt64", "ulong", DataTypeSize.UInt64, TypeCodeExtended.UInt64)]
        UInt64,

        /// <summary>
        ///     Single data type.
        /// </summary>
        [DataTypeAttribute("Single", "float", DataTypeSize.UInt32, TypeCodeExtended.Single)]
        Single,

        /// <summary>
        ///     Double data type.
        /// </summary>
        [DataTypeAttribute("Double", "double", DataTypeSize.UInt64, TypeCodeExtended.Double)]
        Double,

        /// <summary>
        ///     Decimal data type.
        /// </summary>
        [DataTypeAttribute("Decimal", "decimal", DataTypeSize.Decimal, TypeCodeExtended.Decimal)]
        Decimal,

        /// <summary>
        ///     AsciiString data type.
        /// </summary>
        [DataTypeAttribute("String", "string", DataTypeSize.None, TypeCodeExtended.String)]
        AsciiString,

        /// <summary>
        ///     DateTime data type.
        /// </summary>
        [DataTypeAttribute("DateTime", "DateTime", DataTypeSize.None, TypeCodeExtended.DateTime)]
        DateTime,

        /// <summary>
        ///     Fixed point data type.
        /// </summary>
        [DataTypeAttribute("FixedPoint", "FixedPoint", DataTypeSize.None, TypeCodeExtended.FixedPoint)]
        FixedPoint,

        /// <summary>
        ///     ByteArray data type.
        /// </summary>
        [DataTypeAttribute("ByteArray", "byte[]", DataTypeSize.None, TypeCodeExtended.ByteArray)]
        ByteArray
    }

    /// <summary>
    /// DataTypeSize enumeration.
    /// </summary>
    public enum DataTypeSize
    {
        /// <summary>
        ///     None data size.
        /// </summary>
        None,

        /// <summary>
        ///     Byte data size.
        /// </summary>
        Byte = 1,

        /// <summary>
        ///     SByte data size.
        /// </summary>
        SByte = 1,

        /// <summary>
        /// Char data size.
        /// </summary>
        Char = 2,

        /// <summary>
        /// Bool data size.
        /// </summary>
        Bool = 1,

        /// <summary>
        ///     UInt16 data size.
        /// </summary>
        UInt16 = 2,

        /// <summary>
        ///     Int16 data size.
        /// </summary>
        Int16 = 2,

        /// <summary>
        ///     UInt32 data size.
        /// </summary>
        UInt32 = 4,

        /// <summary>
        ///     Int32 data size.
        /// </summary>
        Int32 = 4,

        /// <summary>
        ///     UInt64 data size.
        /// </summary>
        UInt64 = 8,

        /// <summary>
        ///     Int64 data size.
        /// </summary>
        Int64 = 8,

        /// <summary>
        ///     Single data size.
        /// </summary>
        Single = 4,

        /// <summary>
        ///     Double data size.
        /// </summary>
        Double = 8,

        /// <summary>
        ///     Decimal data size.
        /// </summary>
        Decimal = 16,

        /// <summary>
        ///     DateTime data size.
        /// </summary>
        DateTime = 8
    }

    /// <summary>
    /// DateFormat enumeration.
    /// </summary>
    public enum DateFormat
    {
        /// <summary>
        ///     The none format.
        /// </summary>
        [DateFormatAttribute("None", "M/d/yyyy h:mm:ss tt")]
        None,

        /// <summary>
        ///     The military 2 digit year format.
        /// </summary>
        [DateFormatAttribute("Military Time w/2 Digit Year", "MM/dd/yy HH:mm:ss")]
        Military2DigitYear,

        /// <summary>
        ///     The military 4 digit year format.
        /// </summary>
        [DateFormatAttribute("Military Time w/4 Digit Year", "MM/dd/yyyy HH:mm:ss")]
        Military4DigitYear,

        /// <summary>
        ///     The Standard 2 digit year format.
        /// </summary>
        [DateFormatAttribute("Standard Time w/2 Digit Year", "MM/dd/yy hh:mm:ss tt")]
        Standard2DigitYear,

        /// <summary>
        ///     The Standard 4 digit year format.
        /// </summary>
        [DateFormatAttribute("Standard Time w/4 Digit Year", "MM/dd/yyyy hh:mm:ss tt")]
        Standard4DigitYear
    }

    /// <summary>
    /// ElementSelection enumeration.
    /// </summary>
    public enum ElementSelection
    {
        /// <summary>
        /// The all selection representation.
        /// </summary>
        [Description("All")]
        All = 0,

        /// <summary>
        /// The first selection representation.
        /// </summary>
        [Description("First")]
        First = 1,

        /// <summary>
        /// The last selection representation.
        /// </summary>
        [Description("Last")]
        Last = 2
    }

    /// <summary>
    /// OverflowOption enumeration.
    /// </summary>
    public enum OverflowOption
    {
        /// <summary>
        /// None option.
        /// </summary>
        None,

        /// <summary>
        /// OverflowLimit option.
        /// </summary>
        OverflowLimit,

        /// <summary>
        /// Overflow option.
        /// </summary>
        Overflow,

        /// <summary>
        /// Exception option.
        /// </summary>
        Exception
    }

    /// <summary>
    /// StringMatchCriteria enumeration.
    /// </summary>
    public enum StringMatchCriteria
    {
        /// <summary>
        ///     None option.
        /// </summary>
        [FriendlyName("None")]
        None,

        /// <summary>
        ///     Exact Match option.
        /// </summary>
        [FriendlyName("Exact")]
        Exact,

        /// <summary>
        ///     CaseSensitive Match option.
        /// </summary>
        [FriendlyName("Case Sensitive")]
        CaseSensitive,

        /// <summary>
        ///     CaseInsensitive Match option.
        /// </summary>
        [FriendlyName("Case Insensitive")]
        CaseInsensitive,

        /// <summary>
        ///     CaseSensitiveTrimmed Match option.
        /// </summary>
        [FriendlyName("Case Sensitive Trimmed")]
        CaseSensitiveTrimmed,

        /// <summary>
        ///     CaseInsensitiveTrimmed Match option.
        /// </summary>
        [FriendlyName("Case Insensitive Trimmed")]
        CaseInsensitiveTrimmed
    }

    /// <summary>
    /// TypeCodeExtended enumeration. The members share the values of <see cref="System.TypeCode"/>;
    /// FixedPoint and ByteArray follow after String.
    /// </summary>
    public enum TypeCodeExtended
    {
        Empty = 0,
        Object = 1,
        Boolean = 3,
        SByte = 5,
        Byte = 6,
        Int16 = 7,
        UInt16 = 8,
        Int32 = 9,
        UInt32 = 10,
        Int64 = 11,
        UInt64 = 12,
        Single = 13,
        Double = 14,
        Decimal = 15,
        DateTime = 16,
        String = 18,
        FixedPoint = 19,
        ByteArray = 20
    }

    /// <summary>
    /// MachineType enumeration, the machine field of a PE file's COFF header.
    /// </summary>
    public enum MachineType : ushort
    {
        Unknown = 0,
        I386 = 0x14C,
        IA64 = 0x200,
        AMD64 = 0x8664
    }

    #endregion Class Enums
}

/*
 * Maps the DataType enum to and from CLR types and exposes the metadata held in each member's
 * DataTypeAttribute. Most lookups fetch that attribute with GetAttribute and return one of its
 * properties, so all of a member's answers come from a single attribute declaration. GetDataType
 * and GetSystemType translate between DataType and System.Type through explicit lists.
 * GetIntegerType picks the smallest listed integer type that fits a byte count.
 * LimitTo64BitRegister classifies each member with a fixed switch.
 */
using System;
using System.ComponentModel;
using static CyroVio.CodingTools.Strings;
using static CyroVio.CodingTools.AttributeExtensions;

namespace CyroVio.CodingTools
{
    public static class DataTypeExtensions
    {
        public static string ToCodeString(this DataType dataType)
        {
            // Builds a code-style reference: the enum's full type name followed by whatever
            // PCodeRef produces from the member's name.
            return typeof(DataType).FullName + vbStrings.PCodeRef(dataType.ToString());
        }


        public static string TypeName(this DataType dataType)
        {
            return dataType.GetAttribute<DataTypeAttribute>().TypeName;
        }

        public static int Size(this DataType dataType)
        {
            // Gives the same result as DataTypeAttribute.Size, which also converts the
            // DataTypeSize through ToInt.
            return dataType.GetAttribute<DataTypeAttribute>().DataTypeSize.ToInt();
        }

        public static DataTypeSize DataTypeSize(this DataType dataType)
        {
            return dataType.GetAttribute<DataTypeAttribute>().DataTypeSize;
        }


        public static bool IsInteger(this DataType dataType)
        {
            // Returns the attribute's computed range check on its type code, not anything derived
            // from IsSigned or the size.
            return dataType.GetAttribute<DataTypeAttribute>().IsInteger;
        }

        public static bool IsArray(this DataType dataType)
        {
            return dataType.GetAttribute<DataTypeAttribute>().IsArray;
        }

        public static TypeCodeExtended TypeCode(this DataType dataType)
        {
            return dataType.GetAttribute<DataTypeAttribute>().TypeCode;
        }

        public static bool IsSigned(this DataType dataType)
        {
            return dataType.GetAttribute<DataTypeAttribute>().IsSigned;
        }

        public static bool IsBoolean(this DataType dataType)
        {
            return dataType.GetAttribute<DataTypeAttribute>().IsBoolean;
        }

        public static DataType GetIntegerType(int size, bool signed)
        {
            // Rejects zero and negative sizes, and any signed request above 8 bytes, because no
            // signed type wider than Int64 is offered; unsigned sizes above 8 are allowed and fall
            // through to ByteArray.
            if ((size < 1) || (size > 8 && signed))
            {
                throw new ArgumentOutOfRangeException(nameof(size), vbStrings.Invalid($"{size} (size) for {(signed ? vbStrings.Sign : vbStrings.Unsign)} type"));
            }
            if (size == 1)
            {
                return (!signed) ? DataType.Byte : DataType.SByte;
            }
            else if (size == 2)
            {
                return (!signed) ? DataType.UInt16 : DataType.Int16;
            }
            else if (size <= 4)
            {
                // Sizes round up to the next listed width: a size of 3 gives UInt32 or Int32, and
                // sizes 5 through 8 give the 64-bit types.
                return (!signed) ? DataType.UInt32 : DataType.Int32;
            }
            else if (size <= 8)
            {
                return (!signed) ? DataType.UInt64 : DataType.Int64;
            }
            else
            {
                // Reached only for unsigned sizes above 8; for example, size 12 unsigned gives
                // ByteArray, while size 12 signed has already thrown above.
                return DataType.ByteArray;
            }
        }

        public static bool IsDateTime(this DataType dataType)
        {
            return dataType.GetAttribute<DataTypeAttribute>().IsDateTime;
        }

        public static bool IsFixedPoint(this DataType dataType)
        {
            return dataType.GetAttribute<DataTypeAttribute>().IsFixedPoint;
        }

        /// <exception cref="ArgumentException"></exception>
        public static DataType GetDataType(this Type type)
        {
            // A null type maps to None rather than throwing, the mirror of GetSystemType, which
            // returns null for None.
            if (type == null) return DataType.None;

            // Matches use exact type identity, so a nullable such as int? or any type not listed
            // below falls through to the ArgumentException.
            if (typeof(byte   ) == type) return DataType.Byte;
            if (typeof(sbyte  ) == type) return DataType.SByte;
            if (typeof(short  ) == type) return DataType.Int16;
            if (typeof(ushort ) == type) return DataType.UInt16;
            if (typeof(int    ) == type) return DataType.Int32;
            if (typeof(uint   ) == type) return DataType.UInt32;
            if (typeof(long   ) == type) return DataType.Int64;
            if (typeof(ulong  ) == type) return DataType.UInt64;
            if (typeof(bool   ) == type) return DataType.Boolean;
            if (typeof(DateTime) == type) return DataType.DateTime;
            if (typeof(FixedPoint) == type) return DataType.FixedPoint;
            if (typeof(decimal) == type) return DataType.Decimal;
            if (typeof(double ) == type) return DataType.Double;
            if (typeof(float  ) == type) return DataType.Single;
            // Every string maps to AsciiString, and GetSystemType maps it back to string, so the
            // round trip holds for each listed type.
            if (typeof(string ) == type) return DataType.AsciiString;
            if (typeof(byte[] ) == type) return DataType.ByteArray;
            throw new ArgumentException(nameof(type) + vbStrings.IsInvalid($"Type [{type.Name} does not match an existing DataType"), nameof(type));
        }

        public static Type GetSystemType(this DataType dataType)
        {
            switch (dataType)
            {
                case DataType.None         : return null;

                case DataType.Boolean      : return typeof(bool);
                case DataType.Int32        : return typeof(int);
                case DataType.UInt32       : return typeof(uint);
                case DataType.Int16        : return typeof(short);
                case DataType.UInt16       : return typeof(ushort);
                case DataType.Byte         : return typeof(byte);
                case DataType.SByte        : return typeof(sbyte);
                case DataType.Int64        : return typeof(long);
                case DataType.UInt64       : return typeof(ulong);
                case DataType.Single       : return typeof(float);
                case DataType.Double       : return typeof(double);
                case DataType.Decimal      : return typeof(decimal);
                case DataType.AsciiString  : return typeof(string);
                case DataType.DateTime     : return typeof(DateTime);
                case DataType.FixedPoint   : return typeof(FixedPoint);
                case DataType.ByteArray    : return typeof(byte[]);
            }
            // Reached for any enum value without a case, including values cast from integers
            // outside the declared members.
            throw new InvalidEnumArgumentException(nameof(dataType), (int)dataType, typeof(DataType));
        }


        public static bool LimitTo64BitRegister(this DataType dataType)
        {
            // Returns false for None, Decimal, AsciiString and ByteArray and true for every other
            // listed member; unlisted values throw, as in GetSystemType.
            switch (dataType)
            {
                case DataType.None          : return false;

                case DataType.Boolean       : return true;
                case DataType.Int32         : return true;
                case DataType.UInt32        : return true;
                case DataType.Int16         : return true;
                case DataType.UInt16        : return true;
                case DataType.Byte          : return true;
                case DataType.SByte         : return true;
                case DataType.Int64         : return true;
                case DataType.UInt64        : return true;
                case DataType.Single        : return true;
                case DataType.Double        : return true;
                case DataType.Decimal       : return false;
                case DataType.AsciiString  : return false;
                case DataType.DateTime      : return true;
                case DataType.FixedPoint    : return true;

                case DataType.ByteArray     : return false;
            }
            throw new InvalidEnumArgumentException(nameof(dataType), (int)dataType, typeof(DataType));
        }
    }
}

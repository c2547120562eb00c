/*
 * Attaches type metadata to a field: a friendly name passed to the base attribute, a type name, a
 * DataTypeSize and a TypeCodeExtended. The constructor derives every boolean flag once from the
 * type code, so the flags and TypeCode cannot disagree within one instance. Equality and hashing
 * use the base attribute plus friendly name, type code, type name and size, and the == and !=
 * operators go through the same Equals.
 */
using System;
using System.Collections.Generic;

namespace CyroVio.CodingTools
{
    /// <summary>
    /// At most one instance may be applied to a field, and it is not inherited, so a lookup on a
    /// field finds a single attribute or none.
    /// </summary>
    [AttributeUsage(AttributeTargets.Field, AllowMultiple = false, Inherited = false)]
    public sealed class DataTypeAttribute : CyroVio.SelvaRel.FriendlyNameAttribute, IEquatable<DataTypeAttribute>
    {
        private readonly string typeName;
        public string TypeName { get { return typeName; } }

        private readonly DataTypeSize size;
        public DataTypeSize DataTypeSize { get { return size; } }
        public int Size { get { return this.DataTypeSize.ToInt(); } }

        /// <summary>
        /// Computed on each read rather than stored: true when the numeric value of TypeCode lies
        /// in the inclusive range 4 to 12, independent of isSigned.
        /// </summary>
        public bool IsInteger { get { return (int)this.TypeCode >= 4 && (int)this.TypeCode <= 12; } }

        private readonly bool isSigned;
        public bool IsSigned { get { return isSigned; } }

        private readonly bool isDateTime;
        public bool IsDateTime { get { return isDateTime; } }

        private readonly bool isString;
        public bool IsString { get { return isString; } }

        private readonly bool isFixedPoint;

        public bool IsFixedPoint { get { return isFixedPoint; } }

        private readonly bool isBoolean;
        public bool IsBoolean { get { return isBoolean; } }

        private readonly bool isArray;
        public bool IsArray { get { return isArray; } }

        private readonly TypeCodeExtended typeCode;
        public TypeCodeExtended TypeCode { get { return typeCode; } }

        public DataTypeAttribute(string friendlyName, string typeName, DataTypeSize size, TypeCodeExtended typeCode) : base(friendlyName)
        {
            this.typeName    = typeName;
            this.size        = size;
            this.typeCode    = typeCode;
            // Only SByte, Int16, Int32 and Int64 count as signed; every other code, including the
            // floating and fixed point ones, leaves isSigned false.
            this.isSigned    = IsSignedInteger(typeCode);
            this.isString    = typeCode == TypeCodeExtended.String;
            this.isDateTime  = typeCode == TypeCodeExtended.DateTime;
            this.isFixedPoint = typeCode == TypeCodeExtended.FixedPoint;
            this.isBoolean   = typeCode == TypeCodeExtended.Boolean;
            this.isArray     = typeCode == TypeCodeExtended.ByteArray;
        }

        private bool IsSignedInteger(TypeCodeExtended typeCode)
        {
            return (typeCode == TypeCodeExtended.SByte ||
                    typeCode == TypeCodeExtended.Int16 ||
                    typeCode == TypeCodeExtended.Int32 ||
                    typeCode == TypeCodeExtended.Int64);
        }

        public override bool Equals(object obj)
        {
            return Equals(obj as DataTypeAttribute);
        }

        public bool Equals(DataTypeAttribute other)
        {
            // Size is compared through DataTypeSize.ToInt, so two sizes with the same numeric
            // value match; the derived flags are not compared because they follow from TypeCode.
            return (other != null &&
                    base.Equals(other) &&
                    this.FriendlyName == other.FriendlyName &&
                    this.TypeCode == other.TypeCode &&
                    this.TypeName == other.TypeName &&
                    this.Size == other.Size);
        }

        public override int GetHashCode()
        {
            int hashCode = -2001119444;
            hashCode = hashCode + base.GetHashCode();
            // Hashes the same members that Equals compares, so equal attributes always produce
            // equal hash codes.
            hashCode = hashCode * -1521134295 + EqualityComparer<string>.Default.GetHashCode(this.FriendlyName);
            hashCode = hashCode * -1521134295 + EqualityComparer<int>.Default.GetHashCode((int)this.TypeCode);
            hashCode = hashCode * -1521134295 + EqualityComparer<string>.Default.GetHashCode(this.TypeName);
            hashCode = hashCode * -1521134295 + EqualityComparer<int>.Default.GetHashCode(this.Size);
            return hashCode;
        }

        public static bool operator ==(DataTypeAttribute attribute1, DataTypeAttribute attribute2)
        {
            // The default comparer handles null on either side (two nulls are equal, one null is
            // unequal) before calling the IEquatable Equals, so neither operator throws on null.
            return EqualityComparer<DataTypeAttribute>.Default.Equals(attribute1, attribute2);
        }

        public static bool operator !=(DataTypeAttribute attribute1, DataTypeAttribute attribute2)
        {
            return !(attribute1 == attribute2);
        }
    }
}

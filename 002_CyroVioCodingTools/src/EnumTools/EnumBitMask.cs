/*
 * Holds a set of flags as a 64-bit integer tied to an enum type. Bits can be read or changed by
 * raw value, or by constant name, which is parsed to its numeric value. CopyEnumData moves flags
 * between masks of possibly different enum types by matching constant names rather than numbers,
 * and both CopyTo and Merge are built on it. A name missing from the target type either throws
 * EnumConstantNotDefinedException or is skipped.
 */
using System;

namespace CyroVio.CodingTools.EnumTools
{
    public class EnumBitMask<TEnum> where TEnum : Enum
    {
        /// <summary>
        /// These are raw bits. The Int64 constructor accepts any value, including bits that no
        /// constant of TEnum defines.
        /// </summary>
        private Int64 bitValues;
        private Type enumType;

        public EnumBitMask()
        {
            this.EnumType = typeof(TEnum);
        }

        public EnumBitMask(Int64 enuFlags) : this()
        {
            bitValues = enuFlags;
        }

        protected Type EnumType
        {
            get { return enumType; }
            set { enumType = value; }
        }

        public Type GetEnumType()
        {
            return EnumType;
        }

        public String[] GetNames()
        {
            return Enum.GetNames(EnumType);
        }

        public Array GetValues()
        {
            return Enum.GetValues(EnumType);
        }

        public Int64 GetBitValues()
        {
            return bitValues;
        }

        public Boolean GetBitValue(Int64 flag)
        {
            // Returns true only when every bit of flag is set, so a multi-bit flag needs all its
            // bits set, and a flag of 0 always returns true.
            return ((bitValues & flag) == flag);
        }

        public void SetBitValue(Boolean bitValue, Int64 flag)
        {
            // Clearing a multi-bit flag clears all of its bits, even bits shared with other names.
            // For example, clearing 0b0011 from 0b0111 leaves 0b0100.
            if (bitValue)
                bitValues = bitValues | flag;
            else
                bitValues = bitValues & (~flag);
        }

        public Boolean GetFlagValue(String enumString)
        {
            return GetBitValue(GetEnumConstantInInt64(enumString));
        }
        
        public void SetFlagValue(Boolean value, String enumString)
        {
            SetBitValue(value, GetEnumConstantInInt64(enumString));
        }

        private Int64 GetEnumConstantInInt64(String enumString)
        {
            // Enum.Parse throws ArgumentException for a name that EnumType does not define. It
            // also accepts comma-separated names and combines their values.
            return Convert.ToInt64(Enum.Parse(EnumType, enumString));
        }

        public EnumBitMask<TEnum> Copy()
        {
            return new EnumBitMask<TEnum>(this.bitValues);
        }
        
        /// <summary>
        /// A null target gets a new mask through ref. An existing target keeps its bits for any
        /// names this mask does not have.
        /// </summary>
        public void CopyTo(ref EnumBitMask<TEnum> bitMask, bool checkNames = true)
        {
            if (bitMask == null)
                bitMask = new EnumBitMask<TEnum>();

            CopyEnumData(checkNames, this, bitMask);
        }

        public void Merge(EnumBitMask<TEnum> from, bool checkNames = true)
        {
            CopyEnumData(checkNames, from, this);
        }
        
        /// <summary>
        /// Walks the names of from in order and sets or clears the same name in to, so a name with
        /// a different numeric value in the target type is remapped. A later name can overwrite
        /// bits written by an earlier one.
        /// </summary>
        public static void CopyEnumData<TEnumOut>(bool checkNames, EnumBitMask<TEnum> from, EnumBitMask<TEnumOut> to) where TEnumOut : Enum
        {
            var fromNames = from.GetNames();
            if (to == null)
                to = new EnumBitMask<TEnumOut>();

            // For example, with Read=1, Write=2, ReadWrite=3 and bits 1, Read is set, Write is
            // cleared, and ReadWrite is skipped.
            for (var i = 0; i < fromNames.Length; i++)
            {
                var name = fromNames[i];

                // The name check is case-sensitive, so a name that differs only in case counts as
                // missing.
                if (!Enum.IsDefined(to.GetEnumType(), name))
                {
                    if (checkNames)
                        throw new EnumConstantNotDefinedException("The enum value \"" + name + "\" does not exist in the type " + to.GetEnumType().Name + ".");

                    continue;
                }

                // A composite name that from holds only in part is left to its single-bit names.
                if (from.GetFlagValue(name) || (from.GetBitValues() & from.GetEnumConstantInInt64(name)) == 0)
                    to.SetFlagValue(from.GetFlagValue(name), name);
            }
        }
    }

    /// <summary>
    /// Thrown by CopyEnumData when checkNames is true and a source name has no match in the target
    /// enum. The protected constructor supports serialization.
    /// </summary>
    [Serializable]
    public class EnumConstantNotDefinedException : Exception
    {
        public EnumConstantNotDefinedException() : base() { }
        public EnumConstantNotDefinedException(String message) : base(message) { }
        public EnumConstantNotDefinedException(String message, Exception innerException) : base(message, innerException) { }
        protected EnumConstantNotDefinedException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
    }
}

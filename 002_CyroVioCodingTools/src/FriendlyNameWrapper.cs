using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using static CyroVio.CodingTools.FriendlyNameWrapperExtensions;

namespace CyroVio.CodingTools
{
    /// <summary>
    /// Wraps an enum value with its display name so it can be shown in lists, sorted, compared and
    /// converted implicitly to and from the enum. Null instances sort before any non-null instance.
    /// </summary>
    public class FriendlyNameWrapper<TEnum> : IComparable<FriendlyNameWrapper<TEnum>>, IComparable, IEquatable<FriendlyNameWrapper<TEnum>> where TEnum : Enum
    {
        public FriendlyNameWrapper(TEnum enumValue)
        {
            Value = enumValue;
            // The name is computed once here. Equality, hashing and ordering all use the stored
            // name, so both properties must stay unchanged after construction.
            FriendlyName = enumValue.FriendlyName();
        }

        #region Public Properties
        public TEnum Value { get; private set; }

        public string FriendlyName { get; private set; }
        #endregion

        #region Public Methods

        public override string ToString() => FriendlyName;

        /// <summary>
        /// Returns a list of FriendlyNameWrapper enums
        /// </summary>
        /// <param name="excludeNone">if true, skips NoneName value</param>
        /// <returns></returns>
        public static IReadOnlyList<FriendlyNameWrapper<TEnum>> CreateList(bool excludeNone)
        {
            // Passes this exact type as S, so each item is a plain wrapper even when called from a
            // derived type.
            return CreateFriendlyNameListGeneric<FriendlyNameWrapper<TEnum>>(excludeNone);
        }

        /// <summary>
        /// Enter the type to be disclosed as the return type T converted from T
        /// Enter the enum to be converted as type Tenum
        /// </summary>
        /// <typeparam name="S">Type disclosed as return type</typeparam>
        /// <param name="excludeNone">None Name exclusion flag. Do not include if true</param>
        /// <returns>List converted from T to T</returns>
        protected static IReadOnlyList<S> CreateFriendlyNameListGeneric<S>(bool excludeNone) where S : FriendlyNameWrapper<TEnum>
            => (!excludeNone
                ? Enum.GetValues(typeof(TEnum)).OfType<TEnum>()
                : Enum.GetValues(typeof(TEnum)).OfType<TEnum>().Where(a => a.ToString().ToLower() != NoneName.ToLower()))
                .Select(a => (S)typeof(S).GetConstructor(new Type[] { typeof(TEnum) }).Invoke(new object[] { a }))
                .ToList()
                .AsReadOnly()
                ;

        /// <summary>
        /// Creates a list of FriendlyNameWrapper.
        /// </summary>
        /// <param name="enums"></param>
        /// <returns></returns>
        public static IReadOnlyList<FriendlyNameWrapper<TEnum>> CreateList(IEnumerable<TEnum> enums)
        {
            // Keeps the order and any duplicates of the input sequence. A null sequence throws.
            return enums
                .Select(a => (FriendlyNameWrapper<TEnum>)typeof(FriendlyNameWrapper<TEnum>)
                .GetConstructor(new Type[] { typeof(TEnum) })
                .Invoke(new object[] { a }))
                .ToList()
                .AsReadOnly();
        }

        /// <summary>
        /// Compares by Value, then by Friendly Name, for less than or greater than.
        /// </summary>
        /// <param name="other">FriendlyNameWrapper object to compare.</param>
        /// <returns>Returns an integer value that indicates less than (-1), equal (0) or greater than (1).</returns>
        public int CompareTo(FriendlyNameWrapper<TEnum> other)
        {
            // Null sorts before any instance.
            if (other is null)
            {
                return 1;
            }

            // The enum value decides the order. The name only breaks ties between equal values, so
            // wrappers of the same value can still be ordered consistently.
            int valueCompare = Comparer<TEnum>.Default.Compare(Value, other.Value);
            return valueCompare == 0 ? FriendlyName.CompareTo(other.FriendlyName) : valueCompare;
        }
        /// <summary>
        /// Compares by Value, then by Friendly Name, for less than or greater than.
        /// </summary>
        /// <param name="obj">FriendlyNameWrapper object to compare.</param>
        /// <returns>Returns an integer value that indicates less than (-1), equal (0) or greater than (1).</returns>
        public int CompareTo(object obj)
        {
            // A null argument also fails this type test and throws ArgumentException here, not
            // ArgumentNullException.
            if (!(obj is FriendlyNameWrapper<TEnum> wrapper))
            {
                throw new ArgumentException("Object is not a FriendlyNameWrapper.", nameof(obj));
            }

            return CompareTo(wrapper);
        }

        /// <summary>
        /// Uses Friendly Name to compare equality.  FriendlyName and Value must be equal for the objects to be equal.
        /// </summary>
        /// <param name="other">FriendlyNameWrapper to compare for equality.</param>
        /// <returns>Returns true if objects are equal.</returns>
        public bool Equals(FriendlyNameWrapper<TEnum> other) => ReferenceEquals(this, other) || (other is not null && Value.Equals(other.Value) && FriendlyName == other.FriendlyName);

        /// <summary>
        /// Uses Friendly Name to compare equality.  FriendlyName and Value must be equal for the objects to be equal.
        /// </summary>
        /// <param name="obj">FriendlyNameWrapper to compare for equality.</param>
        /// <returns>Returns true if objects are equal.</returns>
        public override bool Equals(object obj) => this == obj || (obj is FriendlyNameWrapper<TEnum> wrapper && Equals(wrapper));

        public override int GetHashCode()
        {
            // Value is mixed in before the multiply and FriendlyName after it, so the two fields
            // are weighted differently. Both must stay in the hash because Equals compares both.
            int hashCode = 1717333935;
            hashCode += EqualityComparer<TEnum>.Default.GetHashCode(Value);
            hashCode = (hashCode * -1521134295) + EqualityComparer<string>.Default.GetHashCode(FriendlyName);
            return hashCode;
        }
        #endregion

        #region Operators

        /// <summary>
        /// Implicitly convert from Enum to FriendlyNameWrapper
        /// </summary>
        /// <param name="value">Enum value to convert.</param>
        public static implicit operator FriendlyNameWrapper<TEnum>(TEnum value) => new FriendlyNameWrapper<TEnum>(value);
        /// <summary>
        /// Implicitly convert from FriendlyNameWrapper to Enum
        /// </summary>
        /// <param name="value">FriendlyNameWrapper object to convert.</param>
        public static implicit operator TEnum(FriendlyNameWrapper<TEnum> value)
        {
            if (value is null)
            {
                throw new ArgumentNullException(nameof(value));
            }

            return value.Value;
        }
        /// <summary>
        /// Compares objects.
        /// </summary>
        /// <param name="left">left side of expression.</param>
        /// <param name="right">right side of expression.</param>
        /// <returns>Returns true if objects are equal.</returns>
        public static bool operator ==(FriendlyNameWrapper<TEnum> left, FriendlyNameWrapper<TEnum> right) => left is null ? right is null : left.Equals(right);

        /// <summary>
        /// Compares objects.
        /// </summary>
        /// <param name="left">left side of expression.</param>
        /// <param name="right">right side of expression.</param>
        /// <returns>Returns true if objects are not equal.</returns>
        public static bool operator !=(FriendlyNameWrapper<TEnum> left, FriendlyNameWrapper<TEnum> right) => !(left == right);
        /// <summary>
        /// Null is treated as less than any instance. null &lt; x is true only when x is non-null.
        /// </summary>
        public static bool operator <(FriendlyNameWrapper<TEnum> left, FriendlyNameWrapper<TEnum> right) => left is object ? left.CompareTo(right) < 0 : (right is object);
        /// <summary>
        /// A null left side is less than or equal to anything, including another null.
        /// </summary>
        public static bool operator <=(FriendlyNameWrapper<TEnum> left, FriendlyNameWrapper<TEnum> right) => left is null || left.CompareTo(right) <= 0;
        /// <summary>
        /// A null left side is never greater than anything.
        /// </summary>
        public static bool operator >(FriendlyNameWrapper<TEnum> left, FriendlyNameWrapper<TEnum> right) => left is object && left.CompareTo(right) > 0;
        /// <summary>
        /// A null left side is greater than or equal only to another null.
        /// </summary>
        public static bool operator >=(FriendlyNameWrapper<TEnum> left, FriendlyNameWrapper<TEnum> right) => left is object ? left.CompareTo(right) >= 0 : (right is null);
        #endregion
    }
}

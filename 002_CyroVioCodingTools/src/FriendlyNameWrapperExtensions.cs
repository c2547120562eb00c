using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using CyroVio.SelvaRel;

namespace CyroVio.CodingTools
{
    /// <summary>
    /// This static class allows sorting by value or friendly name. Useful for binding combo boxes.
    /// </summary>
    public static class FriendlyNameWrapperComparers
    {
        /// <summary>
        /// Compares <see cref="FriendlyNameWrapper{T}"/> items by friendly name.
        /// </summary>
        /// <typeparam name="T">Enum whose instances will be comparing by friendly name.</typeparam>
        public class FriendlyNameComparer<T> : Comparer<FriendlyNameWrapper<T>> where T : System.Enum
        {
            /// <inheritdoc/>
            public override int Compare(FriendlyNameWrapper<T> x, FriendlyNameWrapper<T> y) => x.FriendlyName.CompareTo(y.FriendlyName);
        }

        /// <summary>
        /// Compares <see cref="FriendlyNameWrapper{T}"/> items by value's name.
        /// </summary>
        /// <typeparam name="T">Enum whose instances will be comparing by value's name.</typeparam>
        public class NameComparer<T> : Comparer<FriendlyNameWrapper<T>> where T : System.Enum
        {
            /// <inheritdoc/>
            public override int Compare(FriendlyNameWrapper<T> x, FriendlyNameWrapper<T> y) => x.Value.ToString().CompareTo(y.Value.ToString());
        }

        /// <summary>
        /// Compares <see cref="FriendlyNameWrapper{T}"/> items by value.
        /// </summary>
        /// <typeparam name="T">Enum whose instances will be comparing by value.</typeparam>
        public class ValueComparer<T> : Comparer<FriendlyNameWrapper<T>> where T : System.Enum
        {
            /// <inheritdoc/>
            public override int Compare(FriendlyNameWrapper<T> x, FriendlyNameWrapper<T> y) => x.Value.CompareTo(y.Value);
        }
    }

    /// <summary>
    /// This static class provided extensions to provide Enum sorting and creation capability.
    /// </summary>
    public static class FriendlyNameWrapperExtensions
    {
        /// <summary>
        /// Name of the value that CreateList leaves out when asked to exclude None.
        /// </summary>
        public const string NoneName = "None";

        /// <summary>
        /// Converts this collection to a collection sorted by either the friendly name or the underlying value.
        /// </summary>
        /// <typeparam name="T">Type for which to build an collection of <see cref="FriendlyNameWrapper{T}"/>.</typeparam>
        /// <param name="values">Collection to sort.</param>
        /// <param name="sortByFriendlyName">If <see langword="true"/>, sort list by friendly name. If <see langword="false"/>, sort list by underlying value.</param>
        /// <returns>Sorted list of type <see cref="FriendlyNameWrapper{T}"/></returns>
        public static IReadOnlyList<FriendlyNameWrapper<T>> ToSortedList<T>(this IReadOnlyList<FriendlyNameWrapper<T>> values, bool sortByFriendlyName) where T : System.Enum
        {
            // The input is copied, so the caller's list is never reordered.
            List<FriendlyNameWrapper<T>> lst = values.ToList();

            if(sortByFriendlyName)
            {
                // List.Sort is unstable, so items that compare equal may come out in any order.
                lst.Sort(new FriendlyNameWrapperComparers.FriendlyNameComparer<T>());
            }
            else
            {
                lst.Sort(new FriendlyNameWrapperComparers.ValueComparer<T>());
            }

            return lst;
        }

        /// <summary>
        /// Converts this collection to a collection sorted by custom comparer.
        /// </summary>
        /// <typeparam name="T">Type for which to build an collection of <see cref="FriendlyNameWrapper{T}"/>.</typeparam>
        /// <param name="values">Collection to sort.</param>
        /// <param name="comparer">Instance of comparer to use to sort collection.</param>
        /// <returns>Sorted list of type <see cref="FriendlyNameWrapper{T}"/>, where T is the type to compare as denoted by the 'comparer' parameter.</returns>
        public static IReadOnlyList<FriendlyNameWrapper<T>> ToSortedList<T>(this IReadOnlyList<FriendlyNameWrapper<T>> values, Comparer<FriendlyNameWrapper<T>> comparer) where T : System.Enum
        {
            List<FriendlyNameWrapper<T>> lst = values.ToList();
            lst.Sort(comparer);
            return lst;
        }

        /// <summary>
        /// Dynamically creates a list of friendly names of given type.
        /// </summary>
        /// <param name="type">Enum type for which to create a list.</param>
        /// <param name="excludeNone">If <see langword="true"/>, the value named "None" is left out of the list.</param>
        /// <returns>The list of friendly name wrappers for <paramref name="type"/>.</returns>
        public static object CreateList(Type type, bool excludeNone)
        {
            // The FriendlyNameWrapper<T> type's public static CreateList(bool) builds the list. A
            // type that is not an enum fails the generic constraint in MakeGenericType.
            return typeof(FriendlyNameWrapper<>).MakeGenericType(type).GetMethod("CreateList", new[] { typeof(bool) }).Invoke(null, new object[] { excludeNone });
        }

        /// <summary>
        /// Extension method that retrieves a friendly name for the enum.
        /// </summary>
        /// <typeparam name="TEnum">Enum instance to friendly-name.</typeparam>
        /// <param name="enumeration">The enum whose value will be returned.</param>
        /// <returns>The friendly name of the enum as a <see langword="string"/>.</returns>
        public static string FriendlyName<TEnum>(this TEnum enumeration) where TEnum : System.Enum
        {
            try
            {
                // A value without the attribute, which includes combined flags, makes this line
                // throw, and the catch below returns the plain name instead.
                return enumeration.GetAttribute<FriendlyNameAttribute>().FriendlyName;
            }
            catch(System.Exception)
            {
                // Any failure falls back to the enum's own ToString text, so this method never
                // throws for a non-null value.
                return enumeration.ToString();
            }
        }
    }
}

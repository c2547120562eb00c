using System;
using System.Collections.Generic;
using System.Linq;

namespace CyroVio.CodingTools
{
    /// <summary>
    /// Provide some useful extension methods for C# collections.
    /// </summary>
    public static class CollectionExtensions
    {
        /// <summary>
        /// Set all fo the values in an IList to the given value.
        /// </summary>
        /// <typeparam name="T">
        /// The type of the IList.
        /// </typeparam>
        /// <param name="values">
        /// The IList whose values to set.
        /// </param>
        /// <param name="value">
        /// The value to set to all of the items in the IList.
        /// </param>
        public static void SetValues<T>(
            this IList<T> values,
            T value)
        {
            if (values ==
                null)
                throw new ArgumentNullException(nameof(values));

            // Count() is evaluated on every iteration; the list length must not change during the
            // loop.
            for (int index = 0;
                index < values.Count();
                index++)
            {
                values[index] = value;
            }
        }

        /// <summary>
        /// Loops through each item in a collection performing the specified action on them.
        /// </summary>
        /// <typeparam name="T">
        /// The type of the items.
        /// </typeparam>
        /// <param name="values">
        /// The collection to iterate.
        /// </param>
        /// <param name="action">
        /// The action to perform on each item.
        /// </param>
        public static void ForEach<T>(
            this IEnumerable<T> values,
            Action<T> action)
        {
            if (values ==
                null)
                throw new ArgumentNullException(nameof(values));

            foreach (T item in values)
            {
                // A null action throws NullReferenceException here instead of
                // ArgumentNullException.
                action.Invoke(item);
            }
        }

        /// <summary>
        /// Get a unique list.
        /// </summary>
        /// <typeparam name="T">
        /// A generic type.
        /// </typeparam>
        /// <param name="values">
        /// The values.
        /// </param>
        /// <returns>
        /// An unique list.
        /// </returns>
        public static List<T> GetUniqueList<T>(
            this IEnumerable<T> values)
        {
            if (values ==
                null)
                throw new ArgumentNullException(nameof(values));

            List<T> uniqueList =
                new List<T>();

            // The first occurrence wins and input order is kept. Contains makes this O(n²): for
            // 1,000 items that is up to about 500,000 comparisons.
            foreach (var val in values)
            {
                if (!uniqueList.Contains(val))
                {
                    uniqueList.Add(val);
                }
            }


            return
                uniqueList;
        }

        /// <summary>
        /// Check if the list is an unique list.
        /// </summary>
        /// <typeparam name="T">
        /// A generic type.
        /// </typeparam>
        /// <param name="values">
        /// The values.
        /// </param>
        /// <returns>
        /// True if the list has no duplicate items.
        /// </returns>
        public static bool IsUniqueList<T>(
            this IEnumerable<T> values)
        {
            if (values ==
                null)
                throw new ArgumentNullException(nameof(values));

            List<T> uniqueList =
                new List<T>();

            // This returns at the first repeat, so later items are never enumerated.
            foreach (var val in values)
            {
                if (!uniqueList.Contains(val))
                {
                    uniqueList.Add(val);
                }
                else
                {
                    return
                        false;
                }
            }

            return
                true;
        }

        /// <summary>
        /// Get a duplicate list.
        /// </summary>
        /// <typeparam name="T">
        /// A generic type.
        /// </typeparam>
        /// <param name="values">
        /// The values.
        /// </param>
        /// <returns>
        /// An duplicate list.
        /// </returns>
        public static List<T> GetDuplicateList<T>(
            this IEnumerable<T> values)
        {
            if (values ==
                null)
                throw new ArgumentNullException(nameof(values));

            List<T> uniqueList =
                new List<T>();

            List<T> dupeList =
                new List<T>();

            foreach (var val in values)
            {
                // The first occurrence goes to uniqueList; only the second occurrence adds a value
                // to dupeList, so each duplicate appears once, in the order its second occurrence
                // was seen.
                if (!uniqueList.Contains(val))
                {
                    uniqueList.Add(val);
                }
                else if (!dupeList.Contains(val))
                {
                    dupeList.Add(val);
                }
            }

            return
                dupeList;
        }

        /// <summary>
        /// Remove duplicate items in the list.
        /// </summary>
        /// <typeparam name="T">
        /// A generic type.
        /// </typeparam>
        /// <param name="values">
        /// Values. 
        /// </param>
        public static void Unique<T>(
            this IList<T> values)
        {
            if (values ==
                null)
                throw new ArgumentNullException(nameof(values));

            // The outer loop walks backwards, so RemoveAt only shifts items that have already been
            // checked.
            for (int index0 = values.Count() - 1;
                index0 >= 0;
                index0--)
            {
                for (int index1 = 0;
                    index1 < index0;
                    index1++)
                {
                    // Equals is called on the item, so a null element throws here, unlike
                    // GetUniqueList, which accepts nulls.
                    if (values[index0].Equals(values[index1]))
                    {
                        // Removing the later copy keeps the earliest one. For example, [a,b,a,c,b]
                        // becomes [a,b,c].
                        values.RemoveAt(index0);
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Returns subcollection.
        /// </summary>
        /// <typeparam name="T">
        /// Collection type.
        /// </typeparam>
        /// <typeparam name="TItem">
        /// Item type.
        /// </typeparam>
        /// <param name="collection">
        /// List.
        /// </param>
        /// <param name="startIndex">
        /// Start index.
        /// </param>
        /// <param name="count">
        /// Data count.
        /// </param>
        /// <returns>
        /// A subcollection.
        /// </returns>
        public static T SubCollection<T, TItem>(
            this T collection,
            int startIndex,
            int count)
            where T : ICollection<TItem>, new()
        {
            if (collection == null)
            {
                throw new ArgumentNullException(nameof(collection));
            }

            if (count < 0)
            {
                throw new ArgumentException(nameof(count));
            }

            // This only checks the upper bound; a negative startIndex passes and results in
            // copying from index 0.
            if (startIndex + count > collection.Count)
            {
                throw new ArgumentException(nameof(collection));
            }

            int index =
                0;

            T resCollection =
                new T();

            foreach (var val in collection)
            {
                if (index >= startIndex)
                {
                    // This stops as soon as count items are copied, so the rest of the source is
                    // not enumerated.
                    if (resCollection.Count >= count)
                        break;

                    resCollection.Add(val);
                }

                index++;
            }

            return
                resCollection;
        }

        /// <summary>
        /// 一致するデータ型で配列を取得します。
        /// </summary>
        /// <typeparam name="T">
        /// 変換前のバイト配列要素のデータ型。
        /// </typeparam>
        /// <typeparam name="S">
        /// 変換後の型。
        /// </typeparam>
        /// <param name="collection">
        /// 変換している配列コレクション。
        /// </param>
        /// <returns>
        /// 型変換された配列コレクション。
        /// </returns>
        public static IReadOnlyList<S> ConvertCollectionType<T, S>(
            this IReadOnlyCollection<T> collection)
            where T : IConvertible
            where S : IConvertible
        {
            if (collection == null)
                throw new ArgumentNullException(nameof(collection));

            return
                Array.AsReadOnly(
                    collection.ConvertTypeArray<T, S>());
        }

        /// <summary>
        /// 一致するデータ型で配列を取得します。
        /// </summary>
        /// <typeparam name="T">
        /// 変換前のバイト配列要素のデータ型。
        /// </typeparam>
        /// <typeparam name="S">
        /// 変換後の型。
        /// </typeparam>
        /// <param name="collection">
        /// 変換している配列コレクション。
        /// </param>
        /// <returns>
        /// 型変換された配列。
        /// </returns>
        public static S[] ConvertTypeArray<T, S>(
            this IReadOnlyCollection<T> collection)
            where T : IConvertible
            where S : IConvertible
        {
            if (collection == null)
                throw new ArgumentNullException(nameof(collection));

            S[] data =
                new S[collection.Count];

            int index =
                0;

            foreach (var element in collection)
            {
                // Convert.ChangeType rounds and checks ranges. For example, 300 converted to byte
                // throws OverflowException and 2.5 converted to int gives 2.
                data[index++] =
                    (S)Convert.ChangeType(
                        element,
                        typeof(S));
            }

            return
                data;
        }

        /// <summary>
        /// Returns a 16-bit signed integer converted from specified two bytes
        /// at a specified position in a byte array.
        /// </summary>
        /// <param name="source">
        /// A reference collection de type System.Collections.IReadOnlyCollection{byte}.
        /// </param>
        /// <param name="index">
        /// The starting position within value.
        /// </param>
        /// <returns>
        /// A 16-bit signed integer that was formed from two bytes beginning at index startIndex.
        /// </returns>
        public static short ToInt16(
            this IReadOnlyCollection<byte> source, int index)
        {
            if (source == null)
                throw new ArgumentNullException(nameof(source));

            // index+1 must be a valid position. For example, with Count 4 the largest allowed
            // index is 2.
            if (index < 0 || index + 1 >= source.Count())
                throw new ArgumentOutOfRangeException(nameof(index), nameof(index));

            // ElementAt may walk the collection for each byte when the source is not an IList.
            return
                BitConverter.ToInt16(
                    new byte[]
                    {
                        source.ElementAt(index),
                        source.ElementAt(index+1)
                    }, 0);
        }

        /// <summary>
        /// Returns a 16-bit unsigned integer converted from specified two bytes
        /// at a specified position in a byte array.
        /// </summary>
        /// <param name="source">
        /// A reference collection de type System.Collections.IReadOnlyCollection{byte}.
        /// </param>
        /// <param name="index">
        /// The starting position within value.
        /// </param>
        /// <returns>
        /// A 16-bit unsigned integer that was formed from two bytes beginning at index startIndex.
        /// </returns>
        public static ushort ToUInt16(
            this IReadOnlyCollection<byte> source, int index)
        {
            if (source == null)
                throw new ArgumentNullException(nameof(source));

            if (index < 0 || index + 1 >= source.Count())
                throw new ArgumentOutOfRangeException(nameof(index), nameof(index));

            return
                BitConverter.ToUInt16(
                    new byte[]
                    {
                        source.ElementAt(index),
                        source.ElementAt(index+1)
                    },0);
        }

        /// <summary>
        /// Returns a 32-bit signed integer converted from four bytes
        /// at a specified position in a byte array.
        /// </summary>
        /// <param name="source">
        /// A reference collection de type System.Collections.IReadOnlyCollection{byte}.
        /// </param>
        /// <param name="index">
        /// The starting position within value.
        /// </param>
        /// <returns>
        /// A 32-bit signed integer that was formed from four bytes beginning at index startIndex.
        /// </returns>
        public static int ToInt32(
            this IReadOnlyCollection<byte> source, int index)
        {
            if (source == null)
                throw new ArgumentNullException(nameof(source));

            if (index < 0 || index + 3 >= source.Count())
                throw new ArgumentOutOfRangeException(nameof(index), nameof(index));

            // BitConverter uses machine byte order, little-endian on x86 and x64. For example,
            // bytes 01 00 00 00 give 1.
            return
                BitConverter.ToInt32(
                    new byte[]
                    {
                        source.ElementAt(index),
                        source.ElementAt(index+1),
                        source.ElementAt(index+2),
                        source.ElementAt(index+3),
                    }, 0);
        }



        /// <summary>
        /// Returns a 32-bit unsigned integer converted from specified four bytes
        /// at a specified position in a byte collection.
        /// </summary>
        /// <param name="source">
        /// A reference collection de type System.Collections.IReadOnlyCollection{byte}.
        /// </param>
        /// <param name="index">
        /// The starting position within value.
        /// </param>
        /// <returns>
        /// A 32-bit unsigned integer that was formed from four bytes beginning at index startIndex.
        /// </returns>
        public static uint ToUInt32(
            this IReadOnlyCollection<byte> source, int index)
        {
            if (source == null)
                throw new ArgumentNullException(nameof(source));

            if (index < 0 || index + 3 >= source.Count())
                throw new ArgumentOutOfRangeException(nameof(index), nameof(index));

            return
                BitConverter.ToUInt32(
                    new byte[]
                    {
                        source.ElementAt(index),
                        source.ElementAt(index+1),
                        source.ElementAt(index+2),
                        source.ElementAt(index+3)
                    }, 0);
        }

        /// <summary>
        /// Returns a 64-bit signed integer converted from eight bytes at a specified
        /// position in a collection.
        /// </summary>
        /// <param name="source">
        /// A reference collection de type System.Collections.IReadOnlyCollection{byte}.
        /// </param>
        /// <param name="index">
        /// The starting position within value.
        /// </param>
        /// <returns>
        /// A 64-bit signed integer formed by eight bytes beginning at startIndex.
        /// </returns>
        public static long ToInt64(
            this IReadOnlyCollection<byte> source, int index)
        {
            if (source == null)
                throw new ArgumentNullException(nameof(source));

            // Eight bytes are needed. For example, with Count 8 only index 0 is accepted.
            if (index < 0 || index + 7 >= source.Count())
                throw new ArgumentOutOfRangeException(nameof(index), nameof(index));

            return
                BitConverter.ToInt64(
                    new byte[]
                    {
                        source.ElementAt(index),
                        source.ElementAt(index+1),
                        source.ElementAt(index+2),
                        source.ElementAt(index+3),
                        source.ElementAt(index+4),
                        source.ElementAt(index+5),
                        source.ElementAt(index+6),
                        source.ElementAt(index+7)
                    }, 0);
        }

        /// <summary>
        /// Returns a 64-bit unsigned integer converted from eight bytes at a specified
        /// position in a collection.
        /// </summary>
        /// <param name="source">
        /// A reference collection de type System.Collections.IReadOnlyCollection{byte}.
        /// </param>
        /// <param name="index">
        /// The starting position within value.
        /// </param>
        /// <returns>
        /// A 64-bit unsigned integer formed by eight bytes beginning at startIndex.
        /// </returns>
        public static ulong ToUInt64(
            this IReadOnlyCollection<byte> source, int index)
        {
            if (source == null)
                throw new ArgumentNullException(nameof(source));

            if (index < 0 || index + 7 >= source.Count())
                throw new ArgumentOutOfRangeException(nameof(index), nameof(index));

            return
                BitConverter.ToUInt64(
                    new byte[]
                    {
                        source.ElementAt(index),
                        source.ElementAt(index+1),
                        source.ElementAt(index+2),
                        source.ElementAt(index+3),
                        source.ElementAt(index+4),
                        source.ElementAt(index+5),
                        source.ElementAt(index+6),
                        source.ElementAt(index+7)
                    }, 0);
        }
    }
}

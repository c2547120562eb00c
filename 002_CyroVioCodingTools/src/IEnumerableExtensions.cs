using System;
using System.Collections.Generic;
using System.Collections.Concurrent;
using System.Data;
using System.Linq;
using System.Threading.Tasks;

namespace CyroVio.CodingTools
{
    /// <summary>
    /// Contains extensions methods for <see cref="IEnumerable{T}"/> 
    /// and its derived  types such as <see cref="IList{T}"/>.
    /// </summary>
    public static class IEnumerableExtensions
    {
        /// <summary>
        /// The minimum number of input elements for which pseudo-parallel 
        /// counterparts of the extension methods in this class are called 
        /// which use elementwise parallelization. Default value is 10.
        /// </summary>
        public static int MinOperationsForParallelProcessing { get; set; } = 10;
        /// <summary>
        /// Copies the elements of an <see cref="IEnumerable{T}"/> to an existing 
        /// one-dimensional <see cref="Array"/>, starting at the specified 
        /// destination array index.
        /// </summary>
        /// 
        /// <typeparam name="T">
        /// The type of the elements of the array.
        /// </typeparam> 
        /// <param name="source">
        /// The source collection whose elements are to be copied.
        /// </param>
        /// <param name="sourceIndex">
        /// The index in the source collection at which coping begin.
        /// </param>
        /// <param name="destination">
        /// The one-dimensional <see cref="Array"/> that is the destination of the 
        /// elements copied from the source collection. The <see cref="Array"/> 
        /// must have zero-based indexing.
        /// </param>
        /// <param name="destinationIndex">
        /// The zero-based index in the destination array at which copying begin.
        /// </param>
        /// <param name="count">
        /// The number of elements to be copied.
        /// </param>
        public static void CopyToArray<T>(this IEnumerable<T> source, int sourceIndex, T[] destination, int destinationIndex, int count)

        {
            if (source is null)
                throw new ArgumentNullException(nameof(source));
            if (destination is null)
                throw new ArgumentNullException(nameof(destination));
            if (sourceIndex < 0)
                throw new ArgumentOutOfRangeException(nameof(sourceIndex));
            if (count < 0)
                throw new ArgumentOutOfRangeException(nameof(count));
            // The starting index must address an existing element, so an empty source always
            // throws here, even when count is 0.
            if (sourceIndex >= source.Count())
                throw new ArgumentOutOfRangeException(nameof(sourceIndex));
            if (destinationIndex < 0)
                throw new ArgumentOutOfRangeException(nameof(destination));
            if (destinationIndex >= destination.Length)
                throw new ArgumentOutOfRangeException(nameof(destinationIndex));
            if (count > destination.Length)
                throw new ArgumentOutOfRangeException(nameof(count));
            // The requested range must lie wholly inside the source. For example, sourceIndex 3
            // with count 4 needs at least 7 elements.
            if (sourceIndex + count > source.Count())
                throw new ArgumentOutOfRangeException(nameof(count));
            // The destination must have room for the whole range, starting at destinationIndex.
            // For example, destinationIndex 2 with count 3 needs a destination length of at least
            // 5.
            if (destinationIndex + count > destination.Length)
                throw new ArgumentOutOfRangeException(nameof(count));

            int i = 0;
            // Elements before sourceIndex are skipped by counting. The loop stops once count
            // elements have been written, so the rest of the source is not enumerated.
            foreach (var item in source)
            {
                if (i >= sourceIndex)
                {
                    if (i - sourceIndex >= count)
                        break;
                    // The destination slot is offset by the distance already travelled past
                    // sourceIndex. With sourceIndex 2 and destinationIndex 5, source element 4
                    // lands in slot 7.
                    destination[destinationIndex + i - sourceIndex] = item;
                }
                i++;
            }
        }
        /// <summary>
        /// Returns a copy of <see cref="IEnumerable{T}"/> from a specified starting 
        /// index and length.
        /// </summary>
        /// 
        /// <typeparam name="T">
        /// The type of the elements of the collection.
        /// </typeparam> 
        /// <param name="source">
        /// The collection from which <see cref="Array"/> containing the 
        /// specified part is to be constructed.
        /// </param>
        /// <param name="sourceIndex">
        /// The index in the source collection from which the subarray is to be 
        /// constructed.
        /// </param>
        /// <param name="count">The number of elements in the sub array.</param>
        /// <returns>
        /// A newly constructed <see cref="Array"/> containing a copy of a 
        /// specified part of the <see cref="IList{T}"/> passed in.
        /// </returns>
        public static T[] ToArray<T>(this IEnumerable<T> source, int sourceIndex, int count)       
        {
            if (source is null)
                throw new ArgumentNullException(nameof(source));

            if (count < 0)
                throw new ArgumentOutOfRangeException(nameof(count));
            if (sourceIndex < 0)
                throw new ArgumentOutOfRangeException(nameof(sourceIndex));

            // The result array is exactly count long and starts at destination index 0.
            // CopyToArray then applies all the range checks against the source.
            var array = new T[count];
            source.CopyToArray(sourceIndex, array, 0, count);
            return array;
        }

       
        /// <summary>
        /// Converts an <see cref="IEnumerable{T}"/> object into an array of bytes.
        /// </summary>
        /// <param name="obj">The object to be converted into byte araray.</param>
        /// <returns> An array containing all the bytes that comprise 
        /// the object obeything the its original order.
        /// </returns>

        public static byte[] ToByteArray<T>(this IEnumerable<T> obj) where T : IConvertible
        {
            if (obj is null)
                throw new ArgumentNullException(nameof(obj));
            // An empty source yields an empty array without calling the byte conversion.
            if (obj.Count() == 0)
                return Array.Empty<byte>();

            var obytes = new List<byte>();
            foreach (T item in obj)
            {
                // Each element's bytes are appended in enumeration order, so the result is the
                // concatenation of the per-element byte arrays.
                var bArr = ByteConversion.GetBytes(item);
                obytes.AddRange(bArr);
            }
            return obytes.ToArray();
        }
        /// <summary>
        /// Converts an <see cref="IEnumerable{T}"/> object into an array of unsigned 16 bit 
        /// integers.
        /// </summary>
        /// <param name="obj">The object to be converted into byte araray.</param>
        /// <returns> An array containing all the bytes that comprise 
        /// the object obeything the its original order. Every other 
        /// two bytes will be converted into an unsigned 16-bit integer.
        /// If the nubmer of bytes comprising the object is odd, the last byte
        /// will be discarded.
        /// </returns>

        public static ushort[] ToUInt16Array<T>(this IEnumerable<T> obj)
        {
            // The element bytes come from ByteConversion.GetObjectBytes and are then regrouped
            // into 16-bit values by ByteConversion.ToUInt16Array.
            return ByteConversion.ToUInt16Array(ByteConversion.GetObjectBytes(obj));
        }
        /// <summary>
        /// Returns a new array containing the specified number of elements of the 
        /// collection, starting at the specified index.
        /// </summary>
        /// 
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        /// <param name="values">
        /// The collection from which the elements are taken.
        /// </param>
        /// <param name="startIndex">
        /// The index of the first element to be taken.
        /// </param>
        /// <param name="count">
        /// The length of the returned array.
        /// </param>
        /// <param name="throwOutsideBounds">
        /// If true, an exception is thrown when the requested range exceeds the 
        /// collection; otherwise the remaining elements of the array keep their 
        /// default values.
        /// </param>
        /// <returns>
        /// The array containing the requested elements.
        /// </returns>
        public static T[] SubArray<T>(this IEnumerable<T> values, int startIndex, int count, bool throwOutsideBounds)
        {
            if (values is null)
                throw new ArgumentNullException(nameof(values));
            if (count < 0)
                throw new ArgumentOutOfRangeException(nameof(count),
                    "Count must be greater than or equal to 0.");
            if (startIndex < 0)
                throw new ArgumentOutOfRangeException(nameof(startIndex),
                    "startIndex cannot be negative.");
            // The range is checked against the source only when throwOutsideBounds is true.
            // Otherwise a range that overruns the source leaves the tail of the returned array at
            // default(T). For example, 3 elements requested from index 2 of a 4-element source
            // give [e2, e3, default].
            if (throwOutsideBounds && startIndex + count > values.Count())
                throw new ArgumentOutOfRangeException(nameof(count));

            int index = 0;
            int copied = 0;
            var subArray = new T[count];
            foreach (var item in values)
            {
                // Copying starts once the running index reaches startIndex and continues until
                // count items are taken.
                if (index >= startIndex && copied < count)
                {
                    subArray[copied] = item;
                    copied++;
                }
                // With count 0 this exits on the first element, and the returned array is empty.
                if (copied >= count)
                    break;
                index++;
            }
            return subArray;
        }
        /// <summary>
        /// Returns a new array containing the specified number of elements of the 
        /// collection, starting at the specified index. An exception is thrown when 
        /// the requested range exceeds the collection.
        /// </summary>
        /// 
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        /// <param name="values">
        /// The collection from which the elements are taken.
        /// </param>
        /// <param name="startIndex">
        /// The index of the first element to be taken.
        /// </param>
        /// <param name="count">
        /// The length of the returned array.
        /// </param>
        /// <returns>
        /// The array containing the requested elements.
        /// </returns>
        public static T[] SubArray<T>(this IEnumerable<T> values, int startIndex, int count)
        {
            // The short form always throws when the requested range exceeds the collection.
            return SubArray(values, startIndex, count, true);
        }
        /// <summary>
        /// Returns a read-only list of the first elements of the collection.
        /// </summary>
        /// 
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        /// <param name="source">
        /// The collection from which the elements are taken.
        /// </param>
        /// <param name="count">
        /// The number of elements to take.
        /// </param>
        /// <returns>
        /// A read-only list containing the first <paramref name="count"/> elements.
        /// </returns>
        public static IReadOnlyList<T> GetFirstElements<T>(this IEnumerable<T> source, int count)
        {
            if (source is null)
                throw new ArgumentNullException(nameof(source), "Source cannot be null.");
            // Count is checked against the source length before the sign check, so count may equal
            // the length, which copies every element.
            if (count > source.Count())
                throw new ArgumentOutOfRangeException(nameof(count),
                    "Count must be less than or equal to the source's length.");
            if (count < 0)
                throw new ArgumentOutOfRangeException(nameof(count),
                    "Count must be equal or greater than 0.");

            // The array is sized to count, and the loop stops once it is full. The rest of the
            // source is not enumerated.
            var firstElements = new T[count];
            int i = 0;
            foreach (var item in source)
            {
                if (i >= count)
                    break;
                firstElements[i++] = item;
            }
            // The array is wrapped in a read-only view rather than returned directly, so callers
            // cannot replace its elements through the result.
            return Array.AsReadOnly(firstElements);
        }
        /// <summary>
        /// Copies a range of elements of the collection into an existing list, 
        /// starting at the specified destination index.
        /// </summary>
        /// 
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        /// <param name="source">
        /// The collection whose elements are to be copied.
        /// </param>
        /// <param name="sourceIndex">
        /// The index in the source collection at which copying begins.
        /// </param>
        /// <param name="destination">
        /// The list receiving the copied elements.
        /// </param>
        /// <param name="destinationIndex">
        /// The index in the destination list at which copying begins.
        /// </param>
        /// <param name="count">
        /// The number of elements to be copied.
        /// </param>
        public static void ConstrainedCopy<T>(this IEnumerable<T> source, int sourceIndex, IList<T> destination,
            int destinationIndex, int count)
        {
            if (source is null)
                throw new ArgumentNullException(nameof(source));
            if (destination is null)
                throw new ArgumentNullException(nameof(destination));
            // The last written slot is destinationIndex + count - 1, and it must fall inside the
            // destination. The list is written by index, so its Count must already cover the
            // range. For example, destinationIndex 1 with count 3 needs Count of at least 4.
            if (destinationIndex + count - 1 >= destination.Count)
                throw new ArgumentOutOfRangeException(nameof(destinationIndex),
                    "Index plus count exceeds the destination's length.");
            // The last source element read is sourceIndex + count - 1, so the range must end
            // inside the source.
            if (sourceIndex + count - 1 >= source.Count())
                throw new ArgumentOutOfRangeException(nameof(sourceIndex),
                    "Index plus count exceeds the source's length.");
            if (sourceIndex < 0)
                throw new ArgumentOutOfRangeException(nameof(sourceIndex),
                    "Index in the source must be equal or greater than 0.");
            if (destinationIndex < 0)
                throw new ArgumentOutOfRangeException(nameof(destinationIndex),
                    "Index in the destination must be equal or greater than 0.");

            // Existing destination slots are overwritten, and the destination list is never grown.
            // ElementAt fetches each source item by position.
            for (int i = 0; i < count; i++)
                destination[destinationIndex + i] = source.ElementAt(sourceIndex + i);
        }
        /// <summary>
        /// Returns a read-only list of the distinct elements of the collection.
        /// </summary>
        /// 
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        /// <param name="source">
        /// The collection whose distinct elements are to be returned.
        /// </param>
        /// <returns>
        /// A read-only list of the distinct elements.
        /// </returns>
        public static IReadOnlyList<T> DistinctReadOnlyList<T>(this IEnumerable<T> source)
        {
            if (source is null)
                throw new ArgumentNullException(nameof(source));
            // Distinct keeps the first occurrence of each value in source order, and the result is
            // materialized into a new list before being wrapped as read-only.
            return source.Distinct().ToList().AsReadOnly();
        }
        /// <summary>
        /// Returns a read-only list containing the elements of the collection.
        /// </summary>
        /// 
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        /// <param name="source">
        /// The collection whose elements are to be returned.
        /// </param>
        /// <returns>
        /// A read-only list of the elements.
        /// </returns>
        public static IReadOnlyList<T> AsReadOnlyList<T>(this IEnumerable<T> source)
        {
            if (source is null)
                throw new ArgumentNullException(nameof(source));
            // ToList takes a snapshot, so later changes to the source are not visible through the
            // returned list.
            return source.ToList().AsReadOnly();
        }
        /// <summary>
        /// Returns a read-only copy of the collection.
        /// </summary>
        /// 
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        /// <param name="source">
        /// The collection to be copied.
        /// </param>
        /// <returns>
        /// A read-only collection containing the elements of the source.
        /// </returns>
        public static IReadOnlyCollection<T> Clone<T>(this IEnumerable<T> source)
        {
            if (source is null)
                throw new ArgumentNullException(nameof(source));
            // The copy is a read-only list snapshot returned through the collection interface.
            return source.AsReadOnlyList();
        }
        /// <summary>
        /// Returns a string of items separated by comma in the 
        /// collection. Behind the scenes the string methods ToString 
        /// is used to get the string representation
        /// of individual items.
        /// </summary>
        /// 
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        /// <param name="values">
        /// The collection whose items are to be formated as a  string.
        /// </param>
        /// <returns>
        /// String of concatenation of the items separated by comma.
        /// </returns>
        public static string CommaSeparatedValueString<T> (this IEnumerable<T> values)
        {
            if (values is null)
                throw new ArgumentNullException(nameof(values));
            // string.Join calls ToString on each item and joins them with a comma followed by a
            // space. For example, [1, 2, 3] gives "1, 2, 3", and an empty collection gives an
            // empty string.
            return $@"{string.Join(", ", values)}"; 
        }
        /// <summary>
        /// Returns the first zero-based index of an item comparable 
        /// with (e.g. equal to) the one passed in the collection.
        /// If the item is present multiple times in the collection,
        /// the first index to such item is returned.
        /// </summary>
        /// 
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        /// <param name="values">
        /// The collection in which to look for the item.
        /// </param>
        /// <param name="value">
        /// The item to look for in the list.
        /// </param>
        /// <returns>
        /// The index of the first occurrence of the item comparable with 
        /// (equal to) the one passed in, if found; otherwise,
        /// -1 if the item is not found.
        /// </returns>
        public static int IndexOf<T>(this IEnumerable<T> values, T value)
        {
            if (values is null)
                throw new ArgumentNullException(nameof(values));
            // Equality is tested by calling Equals on each element, with the searched value as the
            // argument.
            return IndexOf(values, i => i.Equals(value));

        }
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        public static int IndexOf<T>(this IEnumerable<T>  values, T value, int startIndex)
        {
            if (values is null)
                throw new ArgumentNullException(nameof(values));
            int i = 0;
            foreach (var item in values)
            {
                // Elements before startIndex are skipped, but the returned index is still counted
                // from the start of the collection. A startIndex past the end simply yields -1.
                if (i >= startIndex && item.Equals(value))
                    return i;
                i++;
            }
            return -1; 
        }
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        public static int IndexOf<T>(this IEnumerable<T> values, Predicate<T> match)
        {
            if (values is null)
                throw new ArgumentNullException(nameof(values));
            if (match is null)
                throw new ArgumentNullException(nameof(match));

            int index = 0;
            foreach (var value in values)
            {
                // Returns at the first match, so any later matches are never tested by the
                // predicate.
                if (match(value))
                    return index;
                index++;
            }
            return -1;
        }
        public static int IndexOf(this DataRowCollection rows, Predicate<DataRow> match)
        {
            if (rows is null)
                throw new ArgumentNullException(nameof(rows));
            if (match is null)
                throw new ArgumentNullException(nameof(match));

            // DataRowCollection is indexed directly, so rows are tested in table order.
            for (int i = 0; i < rows.Count; i++)
            {
                if (match(rows[i]))
                    return i;
            }
            return -1;
        }
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        public static int IndexOf<T>(this IEnumerable<T> values, Predicate<T> match, int startIndex)
        {
            if (values is null)
                throw new ArgumentNullException(nameof(values)); 
            if (match is null)
                throw new ArgumentNullException(nameof(match));
            // The start must address an existing element, so an empty source always throws here.
            if (startIndex < 0 || startIndex >= values.Count())
                throw new ArgumentOutOfRangeException(nameof(startIndex));

            int index = 0;
            foreach (var value in values)
            {
                if (index >= startIndex && match(value))
                    return index;

                index++;
            }
            return -1;
        }
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        public static int IndexOf<T>(this IEnumerable<T> values, int startIndex, Predicate<T> match)
        {
            if (values is null)
                throw new ArgumentNullException(nameof(values));
            if (startIndex < 0 || startIndex >= values.Count())
                throw new ArgumentOutOfRangeException(nameof(startIndex));
            if (match is null)
                throw new ArgumentNullException(nameof(match));

            // The count and each element are re-evaluated through Count() and ElementAt on every
            // pass, so for a non-list source each step enumerates the sequence again.
            for (int i = startIndex; i < values.Count(); i++)
            {
                if (match(values.ElementAt(i)))
                    return i;
            }
            return -1;
        }
        public static int IndexOf(this DataRowCollection rows, Predicate<DataRow> match, int startIndex)
        {
            if (rows is null)
                throw new ArgumentNullException(nameof(rows));
            if (match is null)
                throw new ArgumentNullException(nameof(match));
            // The start must address an existing row, so an empty table always throws here.
            if (startIndex < 0 || startIndex >= rows.Count)
                throw new ArgumentOutOfRangeException(nameof(startIndex));

            for (int i = startIndex; i < rows.Count; i++)
            {
                if (match(rows[i]))
                    return i;
            }
            return -1;
        }
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        public static int IndexOf<T>(this IEnumerable<T> values, Predicate<T> match, int startIndex, int count)
        {
            if (values is null)
                throw new ArgumentNullException(nameof(values));
            if (match is null)
                throw new ArgumentNullException(nameof(match));
            if (startIndex < 0 || startIndex >= values.Count())
                throw new ArgumentOutOfRangeException(nameof(startIndex));
            // The search window must fit inside the collection. For example, startIndex 2 with
            // count 3 needs at least 5 elements.
            if (count < 0 || startIndex + count > values.Count())
                throw new ArgumentOutOfRangeException(nameof(count));

            // Two counters move together: i is the absolute position and y limits the search to
            // count elements. The returned index is absolute, not relative to startIndex.
            for (int i = startIndex, y = 0; i < values.Count() && y < count; y++, i++)
            {
                if (match(values.ElementAt(i)))
                    return i;
            }
            return -1;
        }
        public static int IndexOf(this DataRowCollection rows, Predicate<DataRow> match, int startIndex, int count)
        {

            if (rows is null)
                throw new ArgumentNullException(nameof(rows));
            if (match is null)
                throw new ArgumentNullException(nameof(match));
            if (startIndex < 0 || startIndex >= rows.Count)
                throw new ArgumentOutOfRangeException(nameof(startIndex));
            // The search window must fit inside the rows. For example, startIndex 1 with count 4
            // needs at least 5 rows.
            if (count < 0 || startIndex + count > rows.Count)
                throw new ArgumentOutOfRangeException(nameof(count));

            // i is the absolute row position and y limits the search to count rows. The returned
            // index is absolute.
            for (int i = startIndex, y = 0; i < rows.Count && y < count; y++, i++)
            {
                if (match(rows[i]))
                    return i;
            }
            return -1;
        }
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        public static int IndexOf<T>(this IEnumerable<T> values, int startIndex, int count, Predicate<T> match)
        {
            // Range checks run before the null checks here, so they read values.Count() first.
            if (startIndex < 0 || startIndex >= values.Count())
                throw new ArgumentOutOfRangeException(nameof(startIndex));
            if (count < 0 || startIndex + count > values.Count())
                throw new ArgumentOutOfRangeException(nameof(count));
            if (values is null)
                throw new ArgumentNullException(nameof(values));
            if (match is null)
                throw new ArgumentNullException(nameof(match));

            // The result is the absolute position of the first match within the window
            // [startIndex, startIndex + count).
            for (int i = startIndex, y = 0; i < values.Count() && y < count; y++, i++)
            {
                if (match(values.ElementAt(i)))
                    return i;
            }
            return -1; 
        }
        /// <summary>
        /// Returns the last zero-base index of an item comparable (e.g. equal) to the 
        /// one passed in the collection. If the item occurres multiple times, 
        /// the last index to such item is returned. Behind the scenes items 
        /// are compared using equal method.
        /// </summary>
        /// 
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        /// <param name="values">
        /// The collection of items to look in.
        /// </param>
        /// <param name="value">
        /// The item to look for in the list.
        /// </param>
        /// <returns>
        /// The index of the last index of the item comparable with the one 
        /// passed in, if found, otherwise, -1 if not found.
        /// </returns>
        public static int LastIndexOf<T>(this IEnumerable<T> values, T value)
        {
            if (values is null)
                throw new ArgumentNullException(nameof(values));

            // Reverse() buffers the whole sequence, and the position found in the reversed order
            // is mapped back to the original index. With 6 elements, the item at reversed position
            // 1 is at index 6 - 1 - 1 = 4.
            var reveresed = values.Reverse();
            int i = 0;
            foreach (var item in reveresed)
            {
                if (item.Equals(value))
                    return reveresed.Count() - 1 - i;
                i++;
            }
            return -1;
        }
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        public static int LastIndexOf<T>(this IEnumerable<T> values, Predicate<T> match)
        {
            if (values is null)
                throw new ArgumentNullException(nameof(values));
            if (match is null)
                throw new ArgumentNullException(nameof(match));

            // Same reverse-and-map scheme as above: reversed position i maps to original index
            // Count - 1 - i.
            var reveresed = values.Reverse();
            int i = 0;
            foreach (var item in reveresed)
            {
                if (match(item))
                    return reveresed.Count() - 1 - i;
                i++;
            }
            return -1;
        }
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        public static List<(int, T)> FindAllWithIndex<T>(this IEnumerable<T> values, Predicate<T> match)
        {
            if (values is null)
                throw new ArgumentNullException(nameof(values));
            if (match is null)
                throw new ArgumentNullException(nameof(match));

            // Matches are recorded as (index, item) pairs in enumeration order, so the indexes
            // ascend.
            var index_value = new List<(int, T)>();
            int i = 0;
            foreach (var item in values)
            {
                if (match(item))
                    index_value.Add((i, item));
                i++;
            }
            return index_value;
        }
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        public static T[] FindAll<T>(this IEnumerable<T> values, Predicate<T> match)
        {
            if (values is null)
                throw new ArgumentNullException(nameof(values));
            if (match is null)
                throw new ArgumentNullException(nameof(match));

            // The matches are materialized into a new array, which is empty when nothing matches.
            return values.Where(a => match(a)).ToArray();
        }
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        public static T Find<T>(this IEnumerable<T> values, Predicate<T> match)
        {
            if (values is null)
                throw new ArgumentNullException(nameof(values));
            if (match is null)
                throw new ArgumentNullException(nameof(match));

            // If nothing matches, default(T) is returned, which for value types cannot be told
            // apart from a matching zero value.
            return values.FirstOrDefault(a => match(a));
        }
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        public static T FindFirstWithIndex<T>(this IEnumerable<T> source, Predicate<T> match, out int index)
        {
            if (source is null)
                throw new ArgumentNullException(nameof(source));
            if (match is null)
                throw new ArgumentNullException(nameof(match));
            // index is the position of the returned item. It is -1 when nothing matches, which
            // tells a miss apart from a matching default value.
            index = 0;
            foreach (var item in source)
            {
                if (match(item))
                    return item;
                ++index;
            }
            index = -1;
            return default;
        }
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        public static T FindFirst<T>(this IEnumerable<T> source, Predicate<T> match)
        {
            if (source is null)
                throw new ArgumentNullException(nameof(source));
            if (match is null)
                throw new ArgumentNullException(nameof(match));
            foreach (var item in source)
            {
                if (match(item))
                    return item;
            }
            return default;
        }
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        public static T FindLast<T>(this IEnumerable<T> source, Predicate<T> match)
        {
            if (source is null)
                throw new ArgumentNullException(nameof(source));
            if (match is null)
                throw new ArgumentNullException(nameof(match));

            // Reverse() buffers the sequence, then FindFirst returns the first match from the end,
            // which is the last match in source order. If nothing matches, default(T) is returned.
            return source.Reverse().FindFirst(match);
        }
        /// <summary>
        /// Determines if two IEnumerable object contain lements which are all 
        /// respectively equal. Two collections are equal when they are of the same 
        /// runtime type, have the same number of elements and respective elements are 
        /// equal.
        /// </summary>
        /// <param name="obj1">The first IEnumerable to be tested</param>
        /// <param name="obj2">The second IEnumerable to be tested</param>
        /// <returns>True if the lists are all equal, unless one of them is null in 
        /// which case yields false, otherwise false.</returns>
        public static bool AreEqual<T>(this IEnumerable<T> obj1, IEnumerable<T> obj2)
        {
            // Two null references count as equal. A single null against a non-null collection is
            // unequal and does not throw.
            if (obj1 is null && obj2 is null)
                return true;
            if (obj1 is null && obj2 != null)
                return false;
            if (obj2 is null && obj1 != null)
                return false;
            // Runtime types must match exactly. A List<int> and an int[] holding the same values
            // are therefore not equal, whereas AreElementsEqual would report them equal.
            if (obj1.GetType() != obj2.GetType())
                return false;

            return AreElementsEqual(obj1, obj2);
        }
        /// <summary>
        /// Returns a value indicating whether a specified IEnumerable is  empty 
        /// (e.g. has zero elements or is null).
        /// </summary>
        /// 
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        /// <param name="obj"> The IEnumerable to test</param>
        /// <returns>True if the IEnumerable has no elements, is null, otherwise 
        /// false.</returns>
        public static bool IsNullOrEmpty<T>(this IEnumerable<T> obj)
        {
            // A null collection counts as empty and does not throw. Count() may enumerate the
            // whole sequence.
            return obj == null || obj.Count() == 0;
        }
        /// <summary>
        /// Tests if each corresponding element in this collection is (e.g. 
        /// has the same value as) each element in a specified collection.
        /// </summary>
        ///    
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>
        /// <param name="obj1">The first collection to be tested</param>
        /// <param name="obj2">The second collection to be tested</param>
        ///  
        /// <returns>True if the lists are all equal (unless one of them is null in which case yields false).</returns>
        public static bool AreElementsEqual<T>(this IEnumerable<T> obj1, IEnumerable<T> obj2)
        {
            if (obj1 is null && obj2 is null)
                return true;
            if (obj1 is null && obj2 != null)
                return false;
            if (obj2 is null && obj1 != null)
                return false;
            // Counts are compared first, so collections of different length are unequal without
            // comparing any element.
            if (obj1.Count() != obj2.Count())
                return false;
            // Reference equality returns true only after the counts are compared, so the same
            // instance is still enumerated twice for counting.
            if (obj1 == obj2)
                return true;

            // obj2 is walked by a manual enumerator kept in step with the foreach over obj1. Equal
            // counts were checked above, so Current is valid on every pass.
            using var enumerator = obj2.GetEnumerator();
            enumerator.MoveNext();
            foreach (var item in obj1)
            {
                if (!item.Equals(enumerator.Current))
                    return false;
                enumerator.MoveNext();
            }
            return true;
        }
        /// <summary>
        /// Determines whether the elements  in the collection 
        /// begin with a specific item, using a specified 
        /// comparison  option.
        /// </summary>
        /// <param name="prefixes">
        /// The enumerable collection on which this method is invoked on.
        /// </param>
        /// <param name="value">
        /// The potential prefix for the otehr elements of the collection.
        /// </param>
        /// <param name="ignoreCase">
        /// The string comparison option.
        /// </param>
        /// <returns>
        /// true if the potential prefix is the prefix of 
        /// elements of the collection; otherwise, false.
        /// </returns>
        public static bool StartsWith(this IEnumerable<string> prefixes, string value,
            bool ignoreCase)
        {
            if (prefixes is null)
                throw new ArgumentNullException(nameof(prefixes));
            // Each element is tested as having value as its prefix, using the current culture. The
            // result is true as soon as any element matches, and an empty collection gives false.
            return prefixes.Any(o => o.StartsWith(value,
                ignoreCase, System.Globalization.CultureInfo.CurrentCulture
                ));
        }
        /// <summary>
        /// Determines if all the items in the collection are distinct from each other. The items
        /// are compared using their "equals" method.
        /// </summary>
        /// 
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>        
        /// <param name="values">
        /// The collection to test for elements uniqueness.
        /// </param>
        /// <returns>
        /// True if unique and false otherwise
        /// </returns>
        public static bool IsUnique<T> (this IEnumerable<T>values)
        {
            // Uniqueness uses the item's own Equals. An empty or single-element collection is
            // reported unique.
            return IsUnique(values, (a, b) => a.Equals(b));   
        }
        /// <summary>
        /// Determines if all the items in the collection are distinct from each 
        /// other. The comparison between items is user-defined.
        /// </summary>
        /// 
        /// <typeparam name="T">
        /// The type of the elements of the collection. There are no type 
        /// constraints.
        /// </typeparam>        
        /// <param name="values">
        /// The collection to test for elements uniqueness.
        /// </param>
        /// <param name="match">
        /// The user define function which determines if two item in the collection 
        /// are equivalent.
        /// </param>
        /// <returns>
        /// True if unique and false otherwise.
        /// </returns>
        public static bool IsUnique<T>(this IEnumerable<T> values, Func<T, T, bool> match)
        {
            if (values is null)
                throw new ArgumentNullException(nameof(values)); 
            if (match is null)
                throw new ArgumentNullException(nameof(match));

            // The values are copied to an array once so that the pair comparisons index directly.
            // Every pair (i, x) with x > i is tested, so the cost grows with the square of the
            // count. The first pair judged equivalent returns false.
            T[] array = values.ToArray();
            for (int i = 0; i < values.Count(); i++)
            {
                for (int x = i + 1; x < values.Count(); x++)
                {
                    if (match(array[i], array[x]))
                        return false; 
                }
            }
            return true;
        }
        /// <summary>
        /// Determines position and value of the first element having the greatest
        /// value in the collection.
        /// </summary>
        /// 
        /// <typeparam name="T">
        /// The type of the elements of the collection.This type must support
        /// the <see cref="IComparable{T}"/>'s comparison operation.
        /// </typeparam>        
        /// <param name="source">
        /// The IEnumerable whose position and value of maximum value item/element 
        /// is to be returned.
        /// </param>
        /// <returns>
        /// The tuple containing the value and position of the first element having 
        /// the greatest value in the collection, or the default value and -1 if the 
        /// collection is empty.
        /// </returns>
        public static (T Max, int MaxIndex) MaxAndIndex<T>(this IEnumerable<T> source)
            where T : struct, IComparable<T>
        {
            if (source is null)
                throw new ArgumentNullException(nameof(source));
            // For an empty source this returns (default, -1), and the loop below is never reached.
            // T is constrained to a struct, so new T() is the zero value.
            if (source.Count() == 0)
                return (new T(), -1);
            // Seeding with element 0 and starting i at 0 means the first element is compared with
            // itself, which never replaces it.
            T result = source.ElementAt(0);
            int resultIndex = 0;
            int i = 0;
            foreach (var item in source)
            {
                // A strict greater-than keeps the earliest index when several elements share the
                // maximum. For [3, 7, 7] the result is (7, 1).
                if (item.CompareTo(result) > 0)
                {
                    result = item;
                    resultIndex = i;
                }
                i++;
            }
            return (result, resultIndex);
        }
        /// <summary>
        /// Determines position and value of the first element having the lowest
        /// value in the collection.
        /// </summary>
        /// 
        /// <typeparam name="T">
        /// The type of the elements of the collection.This type must support
        /// the <see cref="IComparable{T}"/>'s comparison operation.
        /// </typeparam>        
        /// <param name="source">
        /// The IEnumerable whose position and value of minimum value item/element 
        /// is to be returned.
        /// </param>
        /// <returns>
        /// The tuple containing the value and position of the first element having 
        /// the lowest value in the collection, or the default value and -1 if the 
        /// collection is empty.
        /// </returns>
        public static (T min, int MinIndex) MinAndIndex<T>(this IEnumerable<T> source)
            where T: struct, IComparable<T>
        {
            if (source is null)
                throw new ArgumentNullException(nameof(source));
            if (source.Count() == 0)
                return (new T(), -1);
            T result = source.ElementAt(0);
            int resultIndex = 0;
            int i = 0;
            foreach (var item in source)
            {
                // A strict less-than keeps the earliest index among equal minima. For [2, 1, 1]
                // the result is (1, 1).
                if (item.CompareTo(result) < 0)
                {
                    result = item;
                    resultIndex = i;
                }
                i++;
            }

            return (result, resultIndex);
        }
        /// <summary>
        /// Performs in-place actions on a the elements, all or some of them. If the collection is empty, no action is performed.
        /// </summary>
        /// 
        /// <typeparam name="T">
        /// The type of the elements of the IEnumerable. 
        /// </typeparam> 
        /// 
        /// <param name="source">
        /// The IEnumerable object
        /// </param>
        /// 
        /// <param name="operation">An action or functions which 
        /// conforms <see cref="Func{T, TResult}"/> delegate signature.</param>
        /// <param name="selection">
        /// Specify does the method applies to all the elements in <paramref name="source"/> (<see cref="ElementSelection.All"/>), 
        /// to the first element in <paramref name="source"/> that satisfies the specified <paramref name="match"/> 
        /// (<see cref="ElementSelection.First"/>), or the last element that satisfies the specified <paramref name="match"/> 
        /// (<see cref="ElementSelection.Last"/>). If <paramref name="match"/> is null, the operation is performed 
        /// on all the elements, the first element or the last element respectively. Note that when argument of this 
        /// parameter is <see cref="ElementSelection.All"/> the elements may be operated upon in parallel.
        /// </param>
        /// <param name="match">
        /// The function which determines which element of <paramref name="source"/>   is 
        /// to be used in the operation specifed with the <paramref name="operation"/> argument. 
        /// If this argument is null, no element is filtered out. 
        /// </param>
        public static void PerformAction<T>(this IEnumerable<T> source, Action<T> operation,
                ElementSelection selection, Predicate<T> match, bool useParallel = true)
        {
            if (source is null)
                throw new ArgumentNullException(nameof(source));
            if (operation is null)
                throw new ArgumentNullException(nameof(operation));

            if (match is null)
            {
                if (selection == ElementSelection.All)
                {
                    // Parallel.ForEach gives no ordering guarantee, so with All and enough
                    // elements the operation may run concurrently and in any order. It must be
                    // safe to call from several threads at once.
                    if (useParallel && source.Count() >= MinOperationsForParallelProcessing)
                        Parallel.ForEach(source, i => operation(i));
                    else
                    {
                        foreach (var item in source)
                            operation(item);
                    }
                }
                else if (selection == ElementSelection.Last)
                {
                    // Last() and First() throw on an empty source, so with no predicate the First
                    // and Last selections require at least one element.
                    operation(source.Last());
                }
                else if (selection == ElementSelection.First)
                {
                    operation(source.First());
                }
                else
                    throw new ArgumentOutOfRangeException(nameof(selection));
            }
            else
            {
                if (selection == ElementSelection.All)
                {
                    // Above the threshold the predicate and the operation both run concurrently,
                    // so each must be callable from several threads at once.
                    if (useParallel && source.Count() >= MinOperationsForParallelProcessing)
                        Parallel.ForEach(source, i =>
                        {
                            if (match(i))
                                operation(i);
                        });
                    else
                    {
                        foreach (var item in source)
                        {
                            if (match(item))
                                operation(item);
                        }
                    }
                }
                else if (selection == ElementSelection.Last)
                {
                    // Walks from the end so that the first match found is the last one in source
                    // order. The break limits the action to that single element.
                    foreach (var item in source.Reverse())
                    {
                        if (match(item))
                        {
                            operation(item);
                            break;
                        }
                    }
                }
                else if (selection == ElementSelection.First)
                {
                    foreach (var item in source)
                    {
                        if (match(item))
                        {
                            operation(item);
                            break;
                        }
                    }
                }
                else
                    throw new ArgumentOutOfRangeException(nameof(selection));
            }
        }
        /// <summary>
        /// Performs an operation(s) on a the elements, all or some of them. 
        /// If the collection is empty, no action is performed.
        /// </summary>
        /// 
        /// <typeparam name="T">
        /// The type of the elements of the IEnumerable. 
        /// </typeparam> 
        /// <typeparam name="TResult">
        /// The result type of the elements of the IEnumerable which has undergone
        /// the action specified in <paramref name="operation"/>.
        /// </typeparam> 
        /// 
        /// <param name="source">
        /// The IEnumerable object.
        /// </param>
        /// 
        /// <param name="operation">An action or functions which conforms <see cref="Func{T, TResult}"/> 
        /// delegate signature.</param>
        public static TResult[] ToResult<T, TResult>(this IEnumerable<T> source, Func<T, TResult> operation,
            bool useParallel = true)
        {
            if (source is null)
                throw new ArgumentNullException(nameof(source));
            if (operation is null)
                throw new ArgumentNullException(nameof(operation));
            
            // The result array has one slot per source element, so an empty source returns an
            // empty array and the operation is never called.
            TResult[] result = new TResult[source.Count()];
            if (useParallel && source.Count() >= MinOperationsForParallelProcessing)
                Parallel.For(0, source.Count(), i => result[i] = operation(source.ElementAt(i)));
            else
            {
                int i = 0;
                foreach (var item in source)
                {
                    result[i] = operation(item);
                    i++;
                }
            }
            return result;
        }
        /// <summary>
        /// Performs an operation(s) on a the elements, all or some of them. 
        /// If the collection is empty, no action is performed.
        /// </summary>
        /// <typeparam name="T1">
        /// The type of the elements of the IEnumerable source1.
        /// </typeparam>
        /// <typeparam name="T2">
        /// The type of the elements of the IEnumerable source2.
        /// </typeparam>
        /// <typeparam name="TResult">
        /// The result type of the elements of the IEnumerable which has undergone
        /// the action specified in <paramref name="operation"/>.
        /// </typeparam>
        /// <param name="operation">An action or functions which conforms 
        /// <see cref="Func{T, TResult}"/> delegate signature.</param>
        public static TResult[] ToResult<T1, T2, TResult>(this IEnumerable<T1> source1, IEnumerable<T2> source2,
            Func<T1, T2, TResult> operation, bool useParallel = true)
        {
            if (source1 is null)
                throw new ArgumentNullException(nameof(source1));
            if (source2 is null)
                throw new ArgumentNullException(nameof(source2));
            if (operation is null)
                throw new ArgumentNullException(nameof(operation));
            // Lengths must match exactly because the operation pairs elements positionally. A
            // length mismatch throws instead of truncating.
            if (source1.Count() != source2.Count())
                throw new ArgumentException("The length of two soruce arrays are not the same.");

            TResult[] result = new TResult[source1.Count()];
            if (useParallel && source1.Count() >= MinOperationsForParallelProcessing)
                Parallel.For(0, source1.Count(), i => result[i] =
                operation(source1.ElementAt(i), source2.ElementAt(i)));
            else
            {
                // The second sequence is advanced in step with the first by a manual enumerator.
                // The first MoveNext positions it on element 0 before the loop reads Current.
                using (var en2 = source2.GetEnumerator())
                {
                    en2.MoveNext();
                    int i = 0;
                    foreach (var item in source1)
                    {
                        result[i] = operation(item, en2.Current);
                        en2.MoveNext();
                        i++;
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// Performs an operation on a the elements, all or some of them and returns the index of the elements
        /// after the operation(s) were performed and the actual return values of those operation(s). 
        /// If the collection is empty, no action is performed, and empty lists are returned.
        /// </summary>
        /// 
        /// <typeparam name="T">
        /// The type of the elements of the IEnumerable. 
        /// </typeparam> 
        /// <typeparam name="TResult">
        /// The result type of the elements of the IEnumerable which has undergone
        /// the action specified in <paramref name="operation"/>.
        /// </typeparam> 
        /// 
        /// <param name="source">
        /// IEnumerable
        /// </param>
        /// <param name="operation">An action or functions which conforms <see cref="Func{T, TResult}"/> 
        /// delegate signature.</param>
        /// <param name="selection">
        /// Specifies whether the operation is performed on all the matching elements, 
        /// the first one or the last one.
        /// </param>
        public static (IList<int>, IList<TResult>) ToResult<T, TResult>(this IEnumerable<T> source,
                Func<T, TResult> operation, ElementSelection selection, 
                Predicate<T> match, bool useParallel = true)
        {
            if (source is null)
                throw new ArgumentNullException(nameof(source));
            if (operation is null)
                throw new ArgumentNullException(nameof(operation));

            if (match != null)
            {
                if (selection == ElementSelection.All)
                {
                    if (useParallel && source.Count() >= MinOperationsForParallelProcessing)
                    {
                        // The dictionary is pre-sized to the element count, with a concurrency
                        // level of twice the processor count. Each index is written by exactly one
                        // iteration of Parallel.For, so the update delegate in AddOrUpdate only
                        // runs if a key repeats, and it then keeps the existing value.
                        var index_value = new ConcurrentDictionary<int, TResult>(System.Environment.ProcessorCount * 2,
                            source.Count());
                        Parallel.For(0, source.Count(), i =>
                        {
                            var item = source.ElementAt(i);
                            if (match(item))
                                index_value.AddOrUpdate(i, operation(item), (q, j) => j);
                        });
                        // The keys of a ConcurrentDictionary come back in no particular order.
                        // They are sorted here so the returned indexes ascend and the values are
                        // added in the same order, which matches the sequential branch. For
                        // example, keys {7, 2, 5} become indexes [2, 5, 7] with the values for 2,
                        // 5 and 7 in that order.
                        List<int> indexes = index_value.Keys.ToList();
                        var values = new List<TResult>(indexes.Count);
                        indexes.Sort();
                        foreach (var item in indexes)
                            values.Add(index_value[item]);

                        return (indexes, values);
                    }
                    else
                    {
                        // Both lists are pre-sized to the full count, but only matching elements
                        // are appended, index and value at the same position.
                        var indexes = new List<int>(source.Count());
                        var values = new List<TResult>(source.Count());
                        int i = 0;
                        foreach (var item in source)
                        {
                            if (match(item))
                            {
                                values.Add(operation(item));
                                indexes.Add(i);
                            }
                            i++;
                        }
                        return (indexes, values);
                    }
                }
                else if (selection == ElementSelection.Last)
                {
                    var indexes = new List<int>(source.Count());
                    var values = new List<TResult>(source.Count());
                    // The index starts at the last position and counts down while walking the
                    // reversed sequence. This gives the original position of the last match: in a
                    // source of 5 elements, the 2nd item visited maps to index 3.
                    int i = source.Count() - 1;
                    foreach (var item in source.Reverse())
                    {
                        if (match(item))
                        {
                            values.Add(operation(item));
                            indexes.Add(i);
                            // Stops after the first hit in reverse order, so the lists returned
                            // hold at most one entry.
                            break;
                        }
                        i--;
                    }
                    return (indexes, values);
                }
                else if (selection == ElementSelection.First)
                {
                    // The scan stops at the first match, so at most one index and one value are
                    // returned. Both lists are empty when nothing matches.
                    var indexes = new List<int>(source.Count());
                    var values = new List<TResult>(source.Count());
                    int i = 0;
                    foreach (var item in source)
                    {
                        if (match(item))
                        {
                            values.Add(operation(item));
                            indexes.Add(i);
                            break;
                        }
                        i++;
                    }
                    return (indexes, values);
                }
                else
                    throw new ArgumentOutOfRangeException(nameof(selection));
            }
            else
            {
                if (selection == ElementSelection.All)
                {
                    // This branch starts parallel work only when the count is strictly greater
                    // than the threshold, while every other method here uses "greater than or
                    // equal". With the default of 10, exactly 10 elements run in parallel when a
                    // predicate is given, but sequentially here.
                    if (useParallel && source.Count() > MinOperationsForParallelProcessing)
                    {
                        var index_value = new ConcurrentDictionary<int, TResult>(System.Environment.ProcessorCount * 2,
                            source.Count());
                        // The operation is evaluated for every index with no filter, so the sorted
                        // keys always equal 0 to n-1 and the values line up with the source order.
                        Parallel.For(0, source.Count(), i => index_value.AddOrUpdate(i,
                        operation(source.ElementAt(i)), (x, a) => a));
                        List<int> indexes = index_value.Keys.ToList();
                        var values = new List<TResult>(indexes.Count);
                        indexes.Sort();
                        foreach (var item in indexes)
                            values.Add(index_value[item]);
                        return (indexes, values);
                    }
                    else
                    {
                        // Every element is processed in order, so indexes are simply 0 to n-1.
                        var indexes = new List<int>(source.Count());
                        var values = new List<TResult>(source.Count());
                        int i = 0;
                        foreach (var item in source)
                        {
                            indexes.Add(i);
                            values.Add(operation(item));
                            i++;
                        }
                        return (indexes, values);
                    }
                }
                else if (selection == ElementSelection.Last)
                {
                    // With no predicate, Last and First run the operation on exactly one element
                    // and report its position directly. Last() and First() throw on an empty
                    // source, so this branch needs at least one element.
                    return (new List<int> { source.Count() - 1 },
                        new List<TResult>() { operation(source.Last()) });
                }
                else if (selection == ElementSelection.First)
                {
                    return (new List<int> { 0 },
                        new List<TResult> { operation(source.First()) });
                }
                else
                    throw new ArgumentOutOfRangeException(nameof(selection));

            }
        }
    }
}

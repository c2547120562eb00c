using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace CyroVio.CodingTools
{
    /// <summary>
    /// Extension methods for the <see cref="DataTable"/> class.
    /// </summary>
    public static class DataTableExtensions
    {
        /// <summary>
        /// Returns <see langword="true"/> if the <see cref="DataTable"/> is either <see langword="null"/> (Nothing) or
        /// if the number of rows in the <see cref="DataTable"/> is equal to zero.
        /// Returns <see langword="false"/> if the <see cref="DataTable"/> instance is not empty.
        /// </summary>
        /// <param name="value">The <see cref="DataTable"/> value to be checked for emptiness.</param>
        /// <returns><see langword="true"/> if either the table instance is <see langword="null"/> (Nothing) or
        /// if it is non-null and has no rows of data in it.</returns>
        public static bool IsEmpty(this DataTable value)
        {
            return (value == null || value.Rows.Count == 0);
        }

        /// <summary>
        /// Returns <see langword="false"/> if the <see cref="DataTable"/> is either <see langword="null"/> (Nothing) or
        /// if the number of rows in the <see cref="DataTable"/> is equal to zero.
        /// Returns <see langword="true"/> if the <see cref="DataTable"/> instance is not empty.
        /// </summary>
        /// <param name="value">The <see cref="DataTable"/> value to be checked for emptiness.</param>
        /// <returns><see langword="true"/> if the table instance is not <see langword="null"/> (Nothing) and
        /// if it includes rows of data.</returns>
        public static bool IsNotEmpty(this DataTable value)
        {
            // The null check also lets this be called on a null table without the call going
            // further.
            return !((value == null) || value.IsEmpty());
        }

        /// <summary>
        /// Projects each element of a <see cref="DataTable"/> into a sequence of result.
        /// It behaves similarly to the <see cref="Enumerable.Select{TSource, TResult}(IEnumerable{TSource}, Func{TSource, TResult})"/> in LINQ.
        /// </summary>
        /// <typeparam name="TResult">The type of the value returned by <paramref name="selector"/>.</typeparam>
        /// <param name="dataTable">A <see cref="DataTable"/> to be projected into a sequence of results.</param>
        /// <param name="selector">A transform function to convert each source rows into a result.</param>
        /// <returns>An <see cref="IReadOnlyList{TResult}"/> whose elements are the results of
        /// responding to a function over each elements converted from the data rows.</returns>
        /// <exception cref="ArgumentNullException"><paramref name="dataTable"/> is <see langword="null"/>.</exception>
        /// <exception cref="ArgumentException"> <paramref name="dataTable"/> contains invalid data rows.</exception>
        public static IReadOnlyList<TResult> SelectRow<TDataRow, TResult>(this DataTable dataTable, Func<TDataRow, TResult> selector)
            where TDataRow : DataRow
        {
            // Only the table is checked for null; a null selector throws only on the first
            // non-empty call.
            if (dataTable == null)
            {
                throw new ArgumentNullException(nameof(dataTable));
            }

            List<TResult> result = new List<TResult>();

            // Ensure that the data table is not empty (has no rows), which may happen when there's no data returned from a query.
            if (dataTable.Rows.Count == 0)
            {
                return result.AsReadOnly();
            }

            // Ensure that the DataRow type matches the rows in the given datatable
            // The actual datatype of the rows in the DataTable will remain the original datatype,
            // which is likely a fakeDataRow created at runtime.
            try
            {
                TDataRow firstRow = (TDataRow)dataTable.Rows[0];
            }
            catch
            {
                throw new ArgumentException(string.Format("[{0}] is an invalid DataRow type for [{1}]", typeof(TDataRow), dataTable.GetType()));
            }

            // Results are collected into a list, so the selector runs once per row, right away, in
            // row order.
            foreach (DataRow row in dataTable.Rows)
            {
                result.Add(selector((TDataRow)row));
            }

            return result.AsReadOnly();
        }

        /// <summary>
        /// Enumerates rows from a <see cref="DataTable"/> instance using a predicate function to find the matched rows
        /// and returns them in an <see cref="IReadOnlyList{TDataRow}"/> list.
        /// </summary>
        /// <exception cref="ArgumentNullException"><paramref name="dataTable"/> is <see langword="null"/>.</exception>
        /// <exception cref="ArgumentException"> <paramref name="dataTable"/> contains invalid data rows.</exception>
        public static IReadOnlyList<TDataRow> Where<TDataRow>(this DataTable dataTable, Func<TDataRow, bool> predicate)
            where TDataRow : DataRow
        {
            if (dataTable == null)
            {
                throw new ArgumentNullException(nameof(dataTable));
            }

            List<TDataRow> result = new List<TDataRow>();

            // Ensure that the data table is not empty (has no rows), which may happen when there's no data returned from a query.
            if (dataTable.Rows.Count == 0)
            {
                return result.AsReadOnly();
            }

            // Ensure that the DataRow type matches the rows in the given datatable
            // The actual datatype of the rows in the DataTable will remain the original datatype,
            // which is likely a fakeDataRow created at runtime.
            try
            {
                TDataRow firstRow = (TDataRow)dataTable.Rows[0];
            }
            catch
            {
                throw new ArgumentException(string.Format("[{0}] is an invalid DataRow type for [{1}]", typeof(TDataRow), dataTable.GetType()));
            }

            // Every row is cast again when added, so a row of another type later in the table
            // still fails the cast.
            foreach (DataRow row in dataTable.Rows)
            {
                if (predicate((TDataRow)row))
                {
                    result.Add((TDataRow)row); // Always apply cast to avoid possible InvalidCastException
                }
            }
            return result.AsReadOnly();
        }

        /// <summary>
        /// Converts the <paramref name="rows"/> collection of a <see cref="DataTable"/>
        /// into an array of the data rows of type <typeparamref name="TRow"/>,
        /// so that the rows are strongly typed and the compiler will then know the rows to be
        /// of the expected type, even if the <see cref="DataTable"/> was manufactured at runtime.
        /// </summary>
        public static TRow[] ToArray<TRow>(this DataRowCollection rows) where TRow : DataRow
        {
            // An 'as' cast is used, so rows not of type TRow become null entries instead of
            // throwing, and the array always has the same length as the collection.
            TRow[] result = new TRow[rows.Count];
            int index = 0;
            foreach (object row in rows)
            {
                result[index++] = row as TRow;
            }
            return result;
        }

        /// <summary>
        /// Retrieves all of the <paramref name="dataColumns"/>  using a predicate function to find the matched columns
        /// and returns them in an <see cref="IReadOnlyList{DataColumn}"/> list.
        /// </summary>
        /// <param name="dataColumns">A <see cref="DataColumnCollection"/> instance, commonly accessed by using the DataTable instance' Columns property.</param>
        /// <param name="match">The <see cref="Predicate{DataColumn}"/> delegate that defines the conditions of the <see cref="DataColumn"/>  to search for.</param>
        /// <returns>The <see cref="IReadOnlyList{DataColumn}"/> containing all of the elements that match the conditions defined by the specified predicate,
        /// if  found; otherwise, an empty <see cref="IReadOnlyList{DataColumn}"/>.</returns>
        public static IReadOnlyList<DataColumn> FindAll(this DataColumnCollection dataColumns, Predicate<DataColumn> match)
        {
            if (dataColumns == null)
            {
                throw new ArgumentNullException(nameof(dataColumns));
            }

            if (match == null)
            {
                throw new ArgumentNullException(nameof(match));
            }

            // The result keeps the collection's column order; no match gives an empty list, not
            // null.
            List<DataColumn> result = new List<DataColumn>();
            foreach (DataColumn col in dataColumns)
            {
                if (match(col))
                {
                    result.Add(col);
                }
            }
            return result.AsReadOnly();
        }

        /// <summary>
        /// Sorts the Rows collection instance contents according to the specified key using the given direction.
        /// The collection items are re-sorted directly rather than by setting the Sort property.
        /// </summary>
        public static void SortRows<TTable, TRow, TKey>(this TTable dataTable, Func<TRow, TKey> keySelector, bool ascending)
            where TTable : DataTable, new()
            where TRow : DataRow
        {
            // The rows are copied into a clone of the table (same type and columns), then the
            // original is cleared and refilled by Merge, so the same table instance ends up in the
            // new order.
            TTable sortedDataTable = (TTable)dataTable.Clone();
            // Descending order reverses the stable ascending sort, so rows with equal keys also
            // come out in reverse order.
            IEnumerable<TRow> rows = (ascending)
                ? dataTable.Rows.ToArray<TRow>().OrderBy(keySelector)
                : dataTable.Rows.ToArray<TRow>().OrderBy(keySelector).Reverse();
            foreach (DataRow row in rows)
            {
                // ImportRow copies each row, keeping its values and row state.
                sortedDataTable.ImportRow(row);
            }
            // Clear must come before Merge; otherwise the sorted rows would be merged into the
            // existing ones.
            dataTable.Clear();
            dataTable.Merge(sortedDataTable);
        }
    }
}

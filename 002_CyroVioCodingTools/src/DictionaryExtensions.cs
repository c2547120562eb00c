/*
 * Extension helpers that walk a dictionary and either run an action on its values or collect them.
 * Each helper works in one of three ways: over all entries, over entries whose key-value pair
 * passes a predicate, or over the entries named by a list of keys. The public methods check their
 * arguments for null first. They then visit entries in the dictionary's own enumeration order, or
 * in the order the keys are given. The private methods build result lists in the same three ways,
 * and their distinct variants drop repeated results. ToReadOnlyList takes snapshots of the key and
 * value collections, and CopyTo merges one dictionary into another.
 */
using System.Linq;
using System.Collections.Generic;

namespace CyroVio.CodingTools
{
    public static class DictionaryExtensions
    {
        /// <summary>
        /// Projects the contents of a source Dictionary.ValueCollection into a List.
        /// </summary>
        /// <typeparam name="TKey">The Key component type in the dictionary</typeparam>
        /// <typeparam name="TValue">The Value component type in the dictionary</typeparam>
        /// <param name="valueCollection">The Dictionary.ValueCollection instance from which to create the hard list.</param>
        /// <returns>Returns an IReadOnlyList copy of the source ValueCollection</returns>
        public static IReadOnlyList<TValue> ToReadOnlyList<TKey, TValue>(this Dictionary<TKey, TValue>.ValueCollection valueCollection)
        {
            if (valueCollection == null)
                throw new System.ArgumentNullException("valueCollection");

            // The copy is made once, here. Entries added to or removed from the dictionary later
            // do not show up in it, and the read-only wrapper rejects Add and Remove.
            return valueCollection.ToList().AsReadOnly();
        }

        /// <summary>
        /// Projects the contents of a source Dictionary.KeyCollection into a List.
        /// </summary>
        /// <typeparam name="TKey">The Key component type in the dictionary</typeparam>
        /// <typeparam name="TValue">The Value component type in the dictionary</typeparam>
        /// <param name="keyCollection">The Dictionary.KeyCollection instance from which to create the hard list.</param>
        /// <returns>Returns an IReadOnlyList copy of the source KeyCollection</returns>
        public static IReadOnlyList<TKey> ToReadOnlyList<TKey, TValue>(this Dictionary<TKey, TValue>.KeyCollection keyCollection)
        {
            if (keyCollection == null)
                throw new System.ArgumentNullException("keyCollection");

            // Keys come out in the dictionary's key enumeration order, which matches the order of
            // the value collection.
            return keyCollection.ToList().AsReadOnly();
        }

        /// <summary>
        /// The predicate sees the whole key-value pair, but the selector receives only the value,
        /// so any key-based choice must be made in the predicate.
        /// </summary>
        public static void WhereSelect<TKey, TValue>(this IDictionary<TKey, TValue> source, System.Func<KeyValuePair<TKey, TValue>, bool> predicate, System.Action<TValue> selector)
        {
            if (source == null)
                throw new System.ArgumentNullException("source");

            if (predicate == null)
                throw new System.ArgumentNullException("predicate");

            if (selector == null)
                throw new System.ArgumentNullException("selector");

            foreach(var keyValue in source.Where(predicate))
                selector(keyValue.Value);
        }

        public static void PerformAction<TKey, TValue>(this IDictionary<TKey, TValue> source, IEnumerable<TKey> keys, System.Action<TValue> operation)
        {
            if (source == null)
                throw new System.ArgumentNullException("source");

            if (keys == null)
                throw new System.ArgumentNullException("keys");

            if (operation == null)
                throw new System.ArgumentNullException("operation");

            // Each key goes through the indexer. A key missing from source throws
            // KeyNotFoundException after operation has already run for the earlier keys. A key
            // listed twice runs operation twice.
            foreach (var key in keys)
                operation(source[key]);
        }

        public static void PerformAction<TKey, TValue>(this IDictionary<TKey, TValue> source, System.Action<TValue> operation)
        {
            if (source == null)
                throw new System.ArgumentNullException("source");

            if (operation == null)
                throw new System.ArgumentNullException("operation");

            foreach (var keyValue in source)
                operation(keyValue.Value);
        }

        /// <summary>
        /// Use this overload when the action needs the key as well as the value.
        /// </summary>
        public static void PerformAction<TKey, TValue>(this IDictionary<TKey, TValue> source, System.Action<TKey, TValue> operation)
        {
            if (source == null)
                throw new System.ArgumentNullException("source");

            if (operation == null)
                throw new System.ArgumentNullException("operation");

            foreach (var keyValue in source)
                operation(keyValue.Key, keyValue.Value);
        }

        /// <summary>
        /// Collects the selector result for each entry that passes the predicate, in enumeration
        /// order. Unlike the public methods, it checks no arguments.
        /// </summary>
        private static List<TResult> Select<TKey, TValue, TResult>(IDictionary<TKey, TValue> source, System.Func<KeyValuePair<TKey, TValue>, bool> predicate, System.Func<TValue, TResult> selector)
        {
            List<TResult> values = new List<TResult>();

            foreach (var keyValue in source.Where(predicate))
                values.Add(selector(keyValue.Value));

            return values;
        }

        /// <summary>
        /// Follows the same lookup rule as the keyed PerformAction: a missing key throws, and a
        /// repeated key adds its result again.
        /// </summary>
        private static List<TResult> Select<TKey, TValue, TResult>(IDictionary<TKey, TValue> source, IEnumerable<TKey> keys, System.Func<TValue, TResult> selector)
        {
            List<TResult> values = new List<TResult>();

            foreach (var key in keys)
                values.Add(selector(source[key]));

            return values;
        }

        private static List<TResult> Select<TKey, TValue, TResult>(IDictionary<TKey, TValue> source, System.Func<TValue, TResult> selector)
        {
            List<TResult> values = new List<TResult>();

            foreach (var keyValue in source)
                values.Add(selector(keyValue.Value));

            return values;
        }

        /// <summary>
        /// Builds the list of distinct selector results over all entries, keeping the first
        /// occurrence of each.
        /// </summary>
        private static List<TResult> DistinctSelect<TKey, TValue, TResult>(IDictionary<TKey, TValue> source, System.Func<TValue, TResult> selector)
        {
            List<TResult> values = new List<TResult>();

            foreach (var keyValue in source)
            {
                TResult value = selector(keyValue.Value);

                // Contains does a linear scan using the default equality of TResult, so n entries
                // cost up to about n*n/2 comparisons. For example, values that map to 2, 1, 2 give
                // [2, 1].
                if (!values.Contains(value))
                    values.Add(value);
            }

            return values;
        }

        /// <summary>
        /// Duplicates are checked on the results, not the keys. Both a repeated key and two
        /// different keys that map to the same result add only one item.
        /// </summary>
        private static List<TResult> DistinctSelect<TKey, TValue, TResult>(IDictionary<TKey, TValue> source, IEnumerable<TKey> keys, System.Func<TValue, TResult> selector)
        {
            List<TResult> values = new List<TResult>();

            foreach (var key in keys)
            {
                TResult value = selector(source[key]);

                if (!values.Contains(value))
                    values.Add(value);
            }
            
            return values;
        }

        /// <summary>
        /// Filters on the whole pair before mapping, then drops repeated results in the same way as
        /// the other distinct variants.
        /// </summary>
        private static List<TValueMember> DistinctSelect<TKey, TValue, TValueMember>(IDictionary<TKey, TValue> source, System.Func<KeyValuePair<TKey, TValue>, bool> predicate, System.Func<TValue, TValueMember> selector)
        {
            List<TValueMember> values = new List<TValueMember>();

            foreach (var keyValue in source.Where(predicate))
            {
                TValueMember value = selector(keyValue.Value);

                if (!values.Contains(value))
                    values.Add(value);
            }

            return values;
        }

        /// <summary>
        /// Copies every source entry into destination. Neither argument is checked for null. For
        /// example, source {a:1, b:2} and destination {a:9} give {a:9, b:2} when overwrite is
        /// false, and {a:1, b:2} when it is true.
        /// </summary>
        public static void CopyTo<TKey, TValue>(this IDictionary<TKey, TValue> source, IDictionary<TKey, TValue> destination, bool overwrite)
        {
            foreach(var i in source)
            {
                // Assigning through the indexer adds a new key or replaces an existing one, so the
                // duplicate-key exception that Add throws never comes up here.
                if (overwrite || !destination.ContainsKey(i.Key))
                    destination[i.Key] = i.Value;
            }
        }
    }
}

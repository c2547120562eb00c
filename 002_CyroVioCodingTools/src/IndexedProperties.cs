/*
 * Lets an object expose named indexers that are read-only, write-only or read-write by wrapping
 * caller-supplied delegates. Each access calls the stored delegate with the index, plus the value
 * on a set. The wrapper holds no data of its own, so bounds and storage are decided by whoever
 * supplies the delegates.
 */
using System;

namespace CyroVio.CodingTools
{
    public class IndexedPropertyReadOnly<TIndex, TValue>
    {
        private readonly Func<TIndex, TValue> _getFunc;

        public IndexedPropertyReadOnly(Func<TIndex, TValue> getFunc)
        {
            _getFunc = getFunc;
        }

        public TValue this[TIndex i] { get { return _getFunc(i); } }
    }

    public class IndexedPropertyWriteOnly<TIndex, TValue>
    {
        private readonly Action<TIndex, TValue> _setAction;

        public IndexedPropertyWriteOnly(Action<TIndex, TValue> setAction)
        {
            _setAction = setAction;
        }

        public TValue this[TIndex i] { set { _setAction(i, value); } }
    }

    public class IndexedProperty<TIndex, TValue>
    {
        private readonly Action<TIndex, TValue> _setAction;
        private readonly Func<TIndex, TValue> _getFunc;

        public IndexedProperty(Func<TIndex, TValue> getFunc, Action<TIndex, TValue> setAction)
        {
            _getFunc = getFunc;
            _setAction = setAction;
        }

        /// <summary>
        /// Get and set go to two separate delegates, and nothing here keeps them consistent with
        /// each other.
        /// </summary>
        public TValue this[TIndex i] { get { return _getFunc(i); } set { _setAction(i, value); } }
    }
}

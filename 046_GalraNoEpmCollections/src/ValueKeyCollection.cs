using System;
using System.Collections.Generic;

namespace GalraNo.Epm.Collections
{
    /// <summary>
    /// Values kept in the order they were added, each also found by its key (any case), as 021's
    /// caches of column lengths and stored-procedure parameters use it: Add(value, key), the
    /// 0-based position or the key as index, ContainsKey, Count.
    /// </summary>
    [Serializable]
    public class ValueKeyCollection
    {
        private readonly List<object> _values = new List<object>();
        private readonly Dictionary<string, int> _keys = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);

        public int Count => _values.Count;

        /// <summary>A string is a key (an unknown key gives null); a number is a 0-based position.</summary>
        public object this[object index]
        {
            get
            {
                if (index is string key)
                {
                    return _keys.TryGetValue(key, out var position) ? _values[position] : null;
                }
                return _values[Convert.ToInt32(index)];
            }
        }

        /// <summary>Adds a value; a key already present throws ArgumentException, as a keyed collection does.</summary>
        public void Add(object value, string key)
        {
            _keys.Add(key, _values.Count);
            _values.Add(value);
        }

        public bool ContainsKey(string key) => _keys.ContainsKey(key);
    }
}

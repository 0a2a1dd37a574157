namespace LorlaRel.NDK
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.InteropServices;

    /// <summary>Called by TGIS_HashList.ForEach for one key; _continue false stops the walk.</summary>
    public delegate void TGIS_HashListForEachProc(object _data, object _key, object _value, out bool _continue);

    /// <summary>
    ///   Maps keys (strings or numbers) to objects. HashLevel sets the table size as a power of two;
    ///   a key added twice keeps its first object.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisClasses")]
    public class TGIS_HashList : IDisposable
    {
        internal Dictionary<object, object> items = new Dictionary<object, object>();
        internal int hashLevel;

        public int HashLevel
        {
            get { return hashLevel; }
            set
            {
                hashLevel = value;
                var resized = new Dictionary<object, object>(Math.Max(items.Count, 1 << Math.Min(Math.Max(value, 0), 20)));
                foreach (var pair in items) resized.Add(pair.Key, pair.Value);
                items = resized;
            }
        }

        public int Count { get { return items.Count; } }

        public void Add([In] object _key, [In] object _value)
        {
            if (!items.ContainsKey(_key)) items.Add(_key, _value);
        }

        /// <summary>The object of a key; false if the key is not in the list.</summary>
        public bool Find([In] object _key, out object _value)
        {
            return items.TryGetValue(_key, out _value);
        }

        public void Clear() { items.Clear(); }

        /// <summary>Calls _proc for each key and object with _data, until it answers false.</summary>
        public void ForEach([In] TGIS_HashListForEachProc _proc, [In] object _data)
        {
            bool next;
            foreach (var pair in new List<KeyValuePair<object, object>>(items))
            {
                _proc(_data, pair.Key, pair.Value, out next);
                if (!next) break;
            }
        }

        public void Free() { Elrevia.Delphi.TObjectHelper.Free(this); }

        public virtual void Dispose() { items.Clear(); }
    }
}

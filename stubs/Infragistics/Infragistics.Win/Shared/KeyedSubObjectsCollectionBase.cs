// Stand-in for Infragistics.Shared.KeyedSubObjectBase / KeyedSubObjectsCollectionBase (Infragistics
// WinForms): an ordered collection of objects reachable by index or by a unique key.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Infragistics.Shared
{
    public abstract class KeyedSubObjectBase
    {
        string key;

        public virtual string Key
        {
            get { return key; }
            set
            {
                if (Collection != null && !string.IsNullOrEmpty(value) && Collection.Exists(value) && !ReferenceEquals(Collection.GetItem(value), this))
                    throw new ArgumentException("Key already exists in the collection: " + value);
                key = value;
            }
        }

        public object Tag { get; set; }

        /// <summary>The collection this object was added to first.</summary>
        public KeyedSubObjectsCollectionBase Collection { get; internal set; }
    }

    public abstract class KeyedSubObjectsCollectionBase : IEnumerable
    {
        protected readonly List<KeyedSubObjectBase> List = new List<KeyedSubObjectBase>();

        public int Count { get { return List.Count; } }

        /// <summary>
        /// In this stub, a null key matches any member that has no key, and an empty key matches a
        /// member whose key is empty, so Exists can return true. Infragistics gives false for a
        /// null or zero-length key.
        /// </summary>
        public bool Exists(string key) { return IndexOf(key) >= 0; }

        public int IndexOf(string key)
        {
            for (int i = 0; i < List.Count; i++)
                if (string.Equals(List[i].Key, key, StringComparison.OrdinalIgnoreCase)) return i;
            return -1;
        }

        public int IndexOf(object obj) { return obj is string s ? IndexOf(s) : List.IndexOf(obj as KeyedSubObjectBase); }

        public bool Contains(object obj) { return IndexOf(obj) >= 0; }

        public KeyedSubObjectBase GetItem(string key)
        {
            int i = IndexOf(key);
            if (i < 0) throw new ArgumentException("Key not found: " + key);
            return List[i];
        }

        public KeyedSubObjectBase GetItem(int index) { return List[index]; }

        protected virtual void InternalAdd(KeyedSubObjectBase obj)
        {
            if (!string.IsNullOrEmpty(obj.Key) && Exists(obj.Key))
                throw new ArgumentException("Key already exists in the collection: " + obj.Key);
            List.Add(obj);
            if (obj.Collection == null) obj.Collection = this;
        }

        protected virtual void InternalInsert(int index, KeyedSubObjectBase obj)
        {
            if (!string.IsNullOrEmpty(obj.Key) && Exists(obj.Key))
                throw new ArgumentException("Key already exists in the collection: " + obj.Key);
            List.Insert(index, obj);
            if (obj.Collection == null) obj.Collection = this;
        }

        protected virtual void InternalRemove(KeyedSubObjectBase obj)
        {
            if (List.Remove(obj) && obj.Collection == this) obj.Collection = null;
        }

        protected virtual void InternalClear()
        {
            foreach (var o in List) if (o.Collection == this) o.Collection = null;
            List.Clear();
        }

        public IEnumerator GetEnumerator() { return List.ToArray().GetEnumerator(); }
    }
}

/*
 * Pairs a Hashtable for lookup by key with an ArrayList that keeps the keys in insertion order, so
 * each entry can be reached by key or by position.
 */
namespace MCUInterfaceExpanded
{
    /// <summary>
    /// This class is very similar to a java HashMap class
    /// </summary>
    public class HashedArrayList
    {
        private System.Collections.Hashtable _hashed;
        private System.Collections.ArrayList _indexed;
        public HashedArrayList()
        {
            _hashed = new System.Collections.Hashtable();
            _indexed = new System.Collections.ArrayList();
        }

        public void Add(object key, object val)
        {
            // A duplicate key makes Hashtable.Add throw before the key reaches the list, which
            // keeps both collections the same size.
            _hashed.Add(key, val);
            _indexed.Add(key);
        }

        public int Count { get { return _indexed.Count; } }

        public object GetKeybyIndex(int index)
        {
            return _indexed[index];
        }

        public object GetValueByKey(object key)
        {
            return this._hashed[key];
        }

        public object GetValueByIndex(int index)
        {
            return this._hashed[_indexed[index]];
        }


        public bool ContainsKey(object key)
        {
            return this._hashed.ContainsKey(key);
        }
    }
}

using System.Collections;

namespace Veltelio.SylaDor.Libraries.csharptools
{
    /// <summary>
    /// A map read both ways: by key, and back from a value to the first key added with it.
    /// </summary>
    public class HashDual : IEnumerable
    {
        private Hashtable m_by_key = new Hashtable();
        private ArrayList m_keys = new ArrayList();

        public void Add(object key, object value)
        {
            m_by_key.Add(key, value);
            m_keys.Add(key);
        }

        public object this[object key]
        {
            get { return m_by_key[key]; }
        }

        public bool ContainsValue(object value)
        {
            return KeyByVal(value) != null;
        }

        public object KeyByVal(object value)
        {
            foreach (object key in m_keys)
                if (Equals(m_by_key[key], value))
                    return key;
            return null;
        }

        public IEnumerator GetEnumerator()
        {
            return m_keys.GetEnumerator();
        }
    }
}

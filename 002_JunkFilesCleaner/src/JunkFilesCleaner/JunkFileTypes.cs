using System;
using System.Collections;

namespace JunkFilesCleaner
{
    [Serializable()]
    public class JunkFileTypes : IEnumerable, System.Runtime.Serialization.ISerializable
    {
        private ArrayList list = new ArrayList();

        public JunkFileTypes()
        {
        }

        public JunkFileTypes(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext ctxt)
        {
            // Must read the same "List" key that GetObjectData writes, or restoring saved settings
            // fails.
            list = (ArrayList)info.GetValue("List", typeof(ArrayList));
        }

        // ISerializable
        public void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext ctxt)
        {
            info.AddValue("List", this.list, typeof(ArrayList));
        }

        public void Add(JunkFileType obj)
        {
            this.list.Add(obj);
        }

        public int Count
        {
            get
            {
                return this.list.Count;
            }
        }

        public JunkFileType this[int index]
        {
            get
            {
                return (JunkFileType)list[index];
            }
        }

        // Find
        public bool Contains(string mask)
        {
            // Exact, case-sensitive match on Mask, unlike the other lists. Duplicates are allowed,
            // so the first match decides.
            foreach (JunkFileType skip in this.list)
                if (skip.Mask == mask)
                    return true;
            return false;
        }

        /// <summary>
        /// Поиск по маске файла
        /// </summary>
        public JunkFileType Find(string mask)
        {
            foreach (JunkFileType junk in this.list)
                if (junk.Mask == mask)
                    return junk;
            // No matching mask gives null, so callers must check the result before use.
            return null;
        }

        public void Clear()
        {
            this.list.Clear();
        }

        public IEnumerator GetEnumerator()
        {
            return this.list.GetEnumerator();
        }
    }
}

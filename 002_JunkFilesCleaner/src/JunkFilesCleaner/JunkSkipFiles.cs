using System;
using System.Collections;
using System.Linq;

namespace JunkFilesCleaner
{
    [Serializable()]
    public class JunkSkipFiles : IEnumerable, System.Runtime.Serialization.ISerializable
    {
        private ArrayList list = new ArrayList();

        public JunkSkipFiles()
        {
        }
        /// <summary>
        /// Reads the "List" key written by GetObjectData. Both sides must keep the same name.
        /// </summary>
        public JunkSkipFiles(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext ctxt)
        {
            //Get the values from info and assign them to the appropriate properties
            list = (ArrayList)info.GetValue("List", typeof(ArrayList));
        }

        // ISerializable
        public void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext ctxt)
        {
            info.AddValue("List", this.list, typeof(ArrayList));
        }

        public bool Contains(string fileName)
        {
            // Whole-name, case-insensitive match. A null fileName throws NullReferenceException.
            foreach (JunkSkipFile skip in this.list)
                if (skip.FileName.ToLower() == fileName.ToLower())
                    return true;
            return false;
        }

        public void Add(JunkSkipFile obj)
        {
            this.list.Add(obj);
        }

        // Delete
        public void Remove(string fileName)
        {
            // Removes only the first case-insensitive match, so other duplicates stay. No match
            // leaves the list unchanged.
            foreach (JunkSkipFile skip in this.list)
                if (skip.FileName.ToLower() == fileName.ToLower())
                {
                    this.list.Remove(skip);
                    // Leaving here is required because removing from the ArrayList invalidates the
                    // running enumerator. Continuing the loop would throw
                    // InvalidOperationException.
                    break;
                }
        }

        public int Count
        {
            get
            {
                return this.list.Count;
            }
        }

        public JunkSkipFile this[int index]
        {
            get
            {
                return (JunkSkipFile)list[index];
            }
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

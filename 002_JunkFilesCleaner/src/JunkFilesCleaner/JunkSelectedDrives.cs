using System;
using System.Collections;
using System.Linq;

namespace JunkFilesCleaner
{
    [Serializable()]
    public class JunkSelectedDrives : IEnumerable, System.Runtime.Serialization.ISerializable
    {
        private ArrayList list = new ArrayList();

        public JunkSelectedDrives()
        {
        }

        /// <summary>
        /// Reads the "List" key written by GetObjectData. Renaming either side breaks loading saved
        /// drives.
        /// </summary>
        public JunkSelectedDrives(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext ctxt)
        {
            //Get the values from info and assign them to the appropriate properties
            list = (ArrayList)info.GetValue("List", typeof(ArrayList));
        }

        // ISerializable
        public void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext ctxt)
        {
            info.AddValue("List", this.list, typeof(ArrayList));
        }

        public void Add(JunkSelectedDrive obj)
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

        public JunkSelectedDrive this[int index]
        {
            get
            {
                // An index outside 0..Count-1 throws ArgumentOutOfRangeException.
                return (JunkSelectedDrive)list[index];
            }
        }

        // Find
        public bool Contains(string drive)
        {
            // Case-insensitive, so "C:\" matches "c:\". A null drive throws
            // NullReferenceException.
            foreach (JunkSelectedDrive junk in this.list)
                if (junk.Drive.ToLower() == drive.ToLower())
                    return true;
            return false;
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

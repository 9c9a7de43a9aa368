using System;
using System.Collections;
using System.Linq;

namespace JunkFilesCleaner
{
    [Serializable()]
    public class JunkSkipFolders : IEnumerable, System.Runtime.Serialization.ISerializable
    {
        private ArrayList list = new ArrayList();

        public JunkSkipFolders()
        {
        }
        /// <summary>
        /// Reads the "List" key written by GetObjectData. Both sides must keep the same name.
        /// </summary>
        public JunkSkipFolders(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext ctxt)
        {
            //Get the values from info and assign them to the appropriate properties
            list = (ArrayList)info.GetValue("List", typeof(ArrayList));
        }

        // ISerializable
        public void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext ctxt)
        {
            info.AddValue("List", this.list, typeof(ArrayList));
        }

        public bool Contains(string folderName)
        {
            // Substring match ignoring case: a stored "temp" skips "C:\Temp\Logs" and also
            // "C:\Temperature".
            foreach (JunkSkipFolder skip in this.list)
                if (folderName.ToLower().Contains(skip.FolderName.ToLower() ))
                    return true;
            return false;
        }

        public void Add(JunkSkipFolder obj)
        {
            this.list.Add(obj);
        }

        // Delete
        public void Remove(string folderName)
        {
            // Unlike Contains, removal needs the whole value to match, ignoring case. Only the
            // first match is removed.
            foreach (JunkSkipFolder skip in this.list)
                if (skip.FolderName.ToLower() == folderName.ToLower())
                {
                    this.list.Remove(skip);
                    // Exiting right after removal keeps the modified ArrayList's enumerator from
                    // throwing InvalidOperationException.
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

        public JunkSkipFolder this[int index]
        {
            get
            {
                return (JunkSkipFolder)list[index];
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

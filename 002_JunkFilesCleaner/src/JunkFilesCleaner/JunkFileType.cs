/*
 * Holds one file-mask entry with a description and an on/off flag, and serializes itself through
 * ISerializable under three fixed names that the two-argument constructor reads back.
 */
using System;
using System.Text;
using System.Runtime.Serialization;

namespace JunkFilesCleaner
{
    [Serializable]
    public class JunkFileType : ISerializable
    {
        public JunkFileType(string mask, string desc, bool enable)
        {
            Mask = mask;
            Descr = desc;
            Enable = enable;
        }

        /// <summary>
        /// The names read here must match those written in GetObjectData; a stream lacking any of
        /// them makes the Get call throw.
        /// </summary>
        public JunkFileType(SerializationInfo info, StreamingContext ctxt)
        {
            Mask = info.GetString("Mask");
            Descr = info.GetString("Descr");
            Enable = info.GetBoolean("Enable");
        }

        public void GetObjectData(SerializationInfo info, StreamingContext ctxt)
        {
            info.AddValue("Mask", Mask, typeof(string));
            info.AddValue("Descr", Descr, typeof(string));
            info.AddValue("Enable", Enable, typeof(bool));
        }

        public string Mask;
        public string Descr;
        public bool Enable;
    }
}

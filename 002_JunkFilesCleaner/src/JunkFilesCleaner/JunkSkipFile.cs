/*
 * Wraps one file name and serializes it under the single name "FileName", which the deserializing
 * constructor reads back.
 */
using System;
using System.Text;
using System.Runtime.Serialization;

namespace JunkFilesCleaner
{
    [Serializable]
    public class JunkSkipFile : ISerializable
    {
        public JunkSkipFile(string fileName)
        {
            FileName = fileName;
        }

        /// <summary>
        /// Used by the formatter on deserialization; the name read must stay the same as the one
        /// written in GetObjectData.
        /// </summary>
        public JunkSkipFile(SerializationInfo info, StreamingContext ctxt)
        {
            FileName = info.GetString("FileName");
        }

        public void GetObjectData(SerializationInfo info, StreamingContext ctxt)
        {
            info.AddValue("FileName", FileName, typeof(string));
        }

        public string FileName;
    }
}

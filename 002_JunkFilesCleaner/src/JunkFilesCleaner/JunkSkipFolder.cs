/*
 * Holds a single folder name and serializes it by hand through ISerializable, writing and reading
 * it under the key "FolderName".
 */
using System;
using System.Runtime.Serialization;


namespace JunkFilesCleaner
{
	[Serializable]
	public class JunkSkipFolder : ISerializable
	{
		public String FolderName;

		public JunkSkipFolder(String folderName)
		{
			this.FolderName = folderName;
		}

		public JunkSkipFolder(SerializationInfo info, StreamingContext ctxt)
		{
			// This key must match the one written in GetObjectData.
			this.FolderName = info.GetString("FolderName");
		}

		public void GetObjectData(SerializationInfo info, StreamingContext ctxt)
		{
			info.AddValue("FolderName", this.FolderName, typeof(String));
		}
	}
}

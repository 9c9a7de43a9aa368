/*
 * Provides three serializable list wrappers for the settings kept in AppContext: file masks as
 * FolderPair items, skip folders as SerializableText items, and selected paths as ExcludedPath
 * items. Each wrapper stores its items in a private ArrayList, written and read as a single value
 * under the same resolved key, so that ArrayList is the whole stored form of each list. Lookups
 * walk the list comparing lower-cased text, and Find returns the first match in list order. Clone
 * on the drive list builds a new ExcludedPath for each entry, while the skip list relies on each
 * item's Copy.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Windows.Forms;
using Snippets.System.IO;
using DuplicateFilesFinder.Properties;

namespace DuplicateFilesFinder
{
	[Serializable()]
	public class DupFileTypes : System.Collections.IEnumerable, System.Runtime.Serialization.ISerializable
	{
		public DupFileTypes()
		{
		}

		//* Serializable **********************************************************
		public DupFileTypes(SerializationInfo info,StreamingContext ctxt)
		{
			// The ArrayList is cast item by item only when read through the indexer or a foreach.
			// An item of the wrong type therefore fails at that point, not here.
			this.list = (ArrayList)info.GetValue(StringTable.ResolveString(1331109526), typeof(ArrayList));

		}
		public void     GetObjectData(SerializationInfo info, StreamingContext ctxt) 
		{
			info.AddValue(StringTable.ResolveString(1331109526), this.list, typeof(ArrayList));
		}
		//------------------------------------------
		/// <summary>
		/// Add File Type
		/// </summary>
		public void Add(FolderPair obj)
		{
			// Accepts repeats and null alike. A null item later makes Contains throw when it
			// reaches that item's Enabled.
			list.Add(obj);
		}
		/// <summary>
		/// Count
		/// </summary>
		public int Count
		{
			get
			{
				return this.list.Count;
			}
		}
		/// <summary>
		/// Get File Type
		/// </summary>
		public FolderPair this[int index] 
		{
			get 
			{
				// An index outside 0 to Count - 1 throws ArgumentOutOfRangeException from
				// ArrayList.
				return (FolderPair)(this.list[index]);
			}
		}
		/// <summary>
		/// If contains specified mask
		/// </summary>
		public bool Contains(string mask) 
		{
			// A null mask throws NullReferenceException here, before the loop starts.
			string msk = mask.ToLower();

			// Only entries with Enabled set can match. Mask is compared without regard to
			// case, using the current culture's lower-casing.
			foreach (FolderPair ft in this.list)
			if (ft.Enabled && ft.Mask.ToLower() == msk)
				return true;

			return false;
		}
		/// <summary>
		/// Clear all
		/// </summary>
		public void Clear()
		{
			this.list.Clear();
		}
		/// <summary>
		/// Enumerator
		/// </summary>
		public System.Collections.IEnumerator GetEnumerator() 
		{
			return this.list.GetEnumerator();
		}
		//------------------------------------------
		private ArrayList list = new ArrayList();
	}
	//--------------------------------------------------------------------------	
	[Serializable()]
	public class DupSkipFolders : System.Collections.IEnumerable, System.Runtime.Serialization.ISerializable
	{
		public DupSkipFolders()
		{
		}

		//* Serializable **********************************************************
		public DupSkipFolders(SerializationInfo info,StreamingContext ctxt)
		{
			this.list = (ArrayList)info.GetValue(StringTable.ResolveString(1331109526), typeof(ArrayList));
			
		}
		public void     GetObjectData(SerializationInfo info, StreamingContext ctxt) 
		{
			info.AddValue(StringTable.ResolveString(1331109526), this.list, typeof(ArrayList));
		}
		//------------------------------------------
		/// <summary>
		/// Add item
		/// </summary>
		public void Add(SerializableText obj)
		{
			list.Add(obj);
		}
		/// <summary>
		/// Count
		/// </summary>
		public int Count
		{
			get
			{
				return this.list.Count;
			}
		}
		/// <summary>
		/// Get Skip Folder
		/// </summary>
		public SerializableText this[int index] 
		{
			get 
			{
				return (SerializableText)(this.list[index]);
			}
		}
		/// <summary>
		/// Is List Contains Name
		/// </summary>
		public bool Contains(string name) 
		{
			// Unlike DupFileTypes.Contains, this has no Enabled filter: every entry counts, and
			// case is ignored.
			foreach (SerializableText sf in this.list)
			if (name.ToLower() == sf.Value.ToLower())
				return true;

			return false;
		}
		/// <summary>
		/// Find entry with Name
		/// </summary>
		public SerializableText Find(string name) 
		{
			// Returns the first entry whose value matches without regard to case, or null when
			// none matches.
			foreach (SerializableText sf in this.list)
			if (sf.Value.ToLower() == name.ToLower())
				return sf;

			return null;
		}
		/// <summary>
		/// Clear all
		/// </summary>
		public void Clear()
		{
			this.list.Clear();
		}
		/// <summary>
		/// Remove by name
		/// </summary>
		public void Remove(string name)
		{
		    // Matching here is case-sensitive, unlike Contains and Find, so Remove("Temp") leaves
		    // an entry stored as "temp". Only the first exact match is removed. The break is
		    // needed because changing an ArrayList during foreach makes the next MoveNext throw.
		    foreach (SerializableText sf in this.list)
				if (sf.Value == name)
				{
					this.list.Remove(sf);
					break;
				}
		}
		/// <summary>
		/// Enumerator
		/// </summary>
		public System.Collections.IEnumerator GetEnumerator() 
		{
			return this.list.GetEnumerator();
		}
		/// <summary>
		/// Clone this
		/// </summary>
		public DupSkipFolders Clone()
		{
			// Builds a new list from each item's Copy, so adding to or removing from the clone
			// leaves this list's membership unchanged.
			DupSkipFolders sfs = new DupSkipFolders();

			foreach (SerializableText sf in this.list)
				sfs.Add(sf.Copy());

			return sfs;
		}
		//------------------------------------------
		private ArrayList	list = new ArrayList();
	}
	//--------------------------------------------------------------------------	
	/// <summary>
	/// Selected Drives
	/// </summary>
	[Serializable()]
	public class SelectedDrives : System.Collections.IEnumerable, System.Runtime.Serialization.ISerializable
	{
		public SelectedDrives()
		{
		}

		//* Serializable **********************************************************
		public SelectedDrives(SerializationInfo info,StreamingContext ctxt)
		{
			this.list = (ArrayList)info.GetValue(StringTable.ResolveString(1331109526), typeof(ArrayList));

		}
		public void     GetObjectData(SerializationInfo info, StreamingContext ctxt) 
		{
			info.AddValue(StringTable.ResolveString(1331109526), this.list, typeof(ArrayList));
		}
		//------------------------------------------
		/// <summary>
		/// Add item
		/// </summary>
		public void Add(ExcludedPath obj)
		{
			list.Add(obj);
		}
		/// <summary>
		/// Count
		/// </summary>
		public int Count
		{
			get
			{
				return this.list.Count;
			}
		}
		/// <summary>
		/// Get item by index
		/// </summary>
		public ExcludedPath this[int index] 
		{
			get 
			{
				return (ExcludedPath)(this.list[index]);
			}
		}
		/// <summary>
		/// Is List Contains path
		/// </summary>
		public bool Contains (String path) 
		{
			// Compares whole lower-cased strings, so the same path with and without a trailing
			// separator counts as two different paths.
			foreach (ExcludedPath dr in this.list)
			if (dr.path.ToLower() == path.ToLower())
				return true;

			return false;
		}
		/// <summary>
		/// Clear all
		/// </summary>
		public void Clear()
		{
			this.list.Clear();
		}
		/// <summary>
		/// Clone this
		/// </summary>
		public SelectedDrives Clone()
		{
			SelectedDrives arr = new SelectedDrives();

			// Each entry is rebuilt from its path alone, so only path carries over into the clone.
			foreach (ExcludedPath dr in this.list)
				arr.Add(new ExcludedPath(dr.path));

			return arr;
		}
		/// <summary>
		/// Enumerator
		/// </summary>
		public System.Collections.IEnumerator GetEnumerator() 
		{
			return this.list.GetEnumerator();
		}
		//------------------------------------------
		private ArrayList	list = new ArrayList();
	}}

namespace DuplicateFilesFinder.Properties {
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0")]
    internal sealed class Settings : global::System.Configuration.ApplicationSettingsBase {
        
        /// <summary>
        /// Synchronized wraps the instance so that access to it from several threads goes through a
        /// lock.
        /// </summary>
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));
        
        public static Settings Default {
            get {
                return defaultInstance;
            }
        }
    }
}

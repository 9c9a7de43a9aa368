/*
 * Holds the program's settings as one shared instance that is loaded when the class is first used
 * and written back by Save. The static constructor reads the settings file with BinaryFormatter.
 * If the file is absent or cannot be read, it fills the junk file masks, skipped folders and
 * selected drives with built-in defaults. The names written by GetObjectData must match the ones
 * the serialization constructor reads. Forms change the collections on Instance directly and then
 * call Save.
 */
using System;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.IO;
using System.Windows.Forms;

namespace JunkFilesCleaner
{
	[Serializable()]
	public class Config : ISerializable
	{
        /// <summary>
        /// The static constructor replaces this before any outside code can read Instance, so the
        /// object built here is never the one callers see.
        /// </summary>
        public static Config Instance = new Config();
		/// <summary>
		/// This is a relative path, so the file is read from and written to the process's current
		/// working directory, not necessarily the executable's folder.
		/// </summary>
		private static String ConfigFilePath = "JunkFilesCleaner.dat";

		/// <summary>
		/// The default constructor does not set this, so a fresh Config keeps the enum's zero value
		/// until a loaded file supplies one.
		/// </summary>
		public JunkDeleteType JunkDeleteType;

		public JunkFileTypes JunkFileTypes = new JunkFileTypes();

		public JunkSkipFolders JunkSkipFolders = new JunkSkipFolders();

        public JunkSkipFiles JunkSkipFiles = new JunkSkipFiles();

		public JunkSelectedDrives JunkSelectedDrives = new JunkSelectedDrives();

        public string JunkDeleteTypeMovePath = "";
		
		public Config()
		{
		}

		/// <summary>
		/// BinaryFormatter calls this when loading. Each name must exist in the stream or reading
		/// it throws; the static constructor catches that and falls back to defaults, so a file
		/// lacking any of these six entries loses all stored settings.
		/// </summary>
		public Config(SerializationInfo info, StreamingContext ctxt)
		{
			JunkFileTypes = (JunkFileTypes)info.GetValue("JunkFileTypes", typeof(JunkFileTypes));
			JunkSkipFolders = (JunkSkipFolders)info.GetValue("JunkSkipFolders", typeof(JunkSkipFolders));
			JunkSkipFiles = (JunkSkipFiles)info.GetValue("JunkSkipFiles", typeof(JunkSkipFiles));
			// The enum is stored as an int by GetObjectData and cast back here.
			JunkDeleteType = (JunkDeleteType)info.GetInt32("JunkDeleteType");
			JunkSelectedDrives = (JunkSelectedDrives)info.GetValue("JunkSelectedDrives", typeof(JunkSelectedDrives));
			JunkDeleteTypeMovePath = info.GetString("JunkDeleteTypeMovePath");
		}

		/// <summary>
		/// Writes the six settings under the names the serialization constructor reads. Renaming a
		/// key here without renaming it there makes every saved file fail to load.
		/// </summary>
		public void GetObjectData(SerializationInfo info, StreamingContext ctxt)
		{
			info.AddValue("JunkFileTypes", JunkFileTypes, typeof(JunkFileTypes));
			info.AddValue("JunkSkipFolders", JunkSkipFolders, typeof(JunkSkipFolders));
			info.AddValue("JunkSkipFiles", JunkSkipFiles, typeof(JunkSkipFiles));
			info.AddValue("JunkDeleteType", JunkDeleteType, typeof(int));
			info.AddValue("JunkSelectedDrives", JunkSelectedDrives, typeof(JunkSelectedDrives));
			info.AddValue("JunkDeleteTypeMovePath", JunkDeleteTypeMovePath, typeof(string));
		}

        #region Static

        /// <summary>
        /// Runs once, before the first use of any static member. Only three collections get
        /// defaults, so JunkSkipFiles stays as its field initializer built it.
        /// </summary>
        static Config()
        {
            Instance = new Config();
            if (File.Exists(ConfigFilePath))
            {
                try
                {
                    using (FileStream stream = File.Open(ConfigFilePath, FileMode.Open))
                    {
                        BinaryFormatter bformatter = new BinaryFormatter();
                        // The assignment happens only if both deserializing and the cast succeed.
                        // In the catch below, Instance is therefore still the fresh object created
                        // above, and the defaults go into its collections rather than into partly
                        // loaded ones.
                        Instance = (Config)bformatter.Deserialize(stream);
                    }
                }
                catch
                {
                    // An unreadable file gives the defaults, as a missing one does.
                    Instance.InitJunkFileTypes();
                    Instance.InitJunkSkipFolders();
                    Instance.InitJunkSelectedDrives();
                }
            }
            else
            {
                Instance.InitJunkFileTypes();
                Instance.InitJunkSkipFolders();
                Instance.InitJunkSelectedDrives();
            }        	
        }

        /// <summary>
        /// FileMode.Create overwrites any earlier file. Failures are shown in a message box and not
        /// rethrown, so callers are not told the save failed.
        /// </summary>
        public static void Save()
		{
			try
			{
                using (FileStream stream = File.Open(ConfigFilePath, FileMode.Create))
                {
                    BinaryFormatter bformatter = new BinaryFormatter();
                    bformatter.Serialize(stream, Instance);
                }
			}
			catch (Exception ex)
			{
				MessageBox.Show("Cannot save settings. " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
		}

        #endregion

        #region Private Methods

		/// <summary>
		/// Default masks in wildcard form, each with a description. The third argument is the
		/// enabled flag, so every entry here starts enabled except the last three.
		/// </summary>
		private void InitJunkFileTypes()
		{
			JunkFileTypes.Add(new JunkFileType("*.tmp", "Temporary file", true));
			JunkFileTypes.Add(new JunkFileType("*.temp", "Temporary file", true));
			JunkFileTypes.Add(new JunkFileType("*._detmp", "Temporary file", true));
			JunkFileTypes.Add(new JunkFileType("*.??$", "Temporary file", true));
			JunkFileTypes.Add(new JunkFileType("*.?$?", "Temporary file", true));
			JunkFileTypes.Add(new JunkFileType("*.??~", "Temporary file", true));
			JunkFileTypes.Add(new JunkFileType("*.?~?", "Temporary file", true));
			JunkFileTypes.Add(new JunkFileType("*.__", "Temporary file", true));
			JunkFileTypes.Add(new JunkFileType("*.---", "Temporary file", true));
			JunkFileTypes.Add(new JunkFileType("*.$$$", "Temporary file", true));
			JunkFileTypes.Add(new JunkFileType("*.@@@", "Temporary file", true));
			JunkFileTypes.Add(new JunkFileType("*.^*", "Temporary file", true));
			JunkFileTypes.Add(new JunkFileType("*._dd", "Temporary file", true));
			JunkFileTypes.Add(new JunkFileType("*.~*", "Temporary file", true));
			JunkFileTypes.Add(new JunkFileType("~*.*", "Temporary file", true));
            JunkFileTypes.Add(new JunkFileType("*._mp", "Temporary file", true));
            JunkFileTypes.Add(new JunkFileType("*.mp", "Temporary file", true));
            JunkFileTypes.Add(new JunkFileType("*.syd", "Temporary file", true));
            JunkFileTypes.Add(new JunkFileType("*.$db", "Temporary file", true));
            JunkFileTypes.Add(new JunkFileType("*.db$", "Temporary file", true));
            JunkFileTypes.Add(new JunkFileType("file????._dd", "Temporary file", true));

			JunkFileTypes.Add(new JunkFileType("*.ftg", "Temporary file of help", true));
			JunkFileTypes.Add(new JunkFileType("*.fts", "Temporary file of help", true));
			JunkFileTypes.Add(new JunkFileType("*.gid", "Temporary file of help", true));

			JunkFileTypes.Add(new JunkFileType("mscreate.dir", "Setting temp file", true));
			JunkFileTypes.Add(new JunkFileType("twain???.mtx", "TWAIN Temporary file", true));

			JunkFileTypes.Add(new JunkFileType("*.chk", "Recover file for lost cluster", true));
			JunkFileTypes.Add(new JunkFileType("chklist.*", "Recover file for lost cluster", true));

			JunkFileTypes.Add(new JunkFileType("*.old", "Old backup file", true));
			JunkFileTypes.Add(new JunkFileType("*.wbk", "Backup file of word", true));
			JunkFileTypes.Add(new JunkFileType("*.xlk", "Backup file of Excel", true));
			JunkFileTypes.Add(new JunkFileType("*.cdr_", "Backup file of Corel DRAW", true));

			JunkFileTypes.Add(new JunkFileType("suhdlog.dat", "Windows diagnostic file", true));

			JunkFileTypes.Add(new JunkFileType("scandisk.log", "Scan disk log file", true));

			JunkFileTypes.Add(new JunkFileType("file_id.diz", "Description of Shareware", true));

			JunkFileTypes.Add(new JunkFileType("*.err", "Error file", true));

			JunkFileTypes.Add(new JunkFileType("0???????.nch", "Temporary cached newsgroup data", true));

			JunkFileTypes.Add(new JunkFileType("Thumbs.db", "Cache thumbnails file", true));

			JunkFileTypes.Add(new JunkFileType("*.bak", "Backup file", false));
			JunkFileTypes.Add(new JunkFileType("*.dmp", "Memory dump", false));

			JunkFileTypes.Add(new JunkFileType("system.1st", "Windows diagnostic Registry file", false));
		}

		/// <summary>
		/// Default folders to skip, written as path fragments without a drive letter.
		/// </summary>
		private void InitJunkSkipFolders()
		{
			JunkSkipFolders.Add(new JunkSkipFolder("Program Files\\Common Files"));
			JunkSkipFolders.Add(new JunkSkipFolder("WINDOWS\\security"));
			JunkSkipFolders.Add(new JunkSkipFolder("SendTo"));
			JunkSkipFolders.Add(new JunkSkipFolder("Resources\\Themes"));
			JunkSkipFolders.Add(new JunkSkipFolder("Temporary Internet Files"));
			JunkSkipFolders.Add(new JunkSkipFolder("Application Data"));
			JunkSkipFolders.Add(new JunkSkipFolder("System Volume Information"));
			JunkSkipFolders.Add(new JunkSkipFolder("RECYCLER"));
			JunkSkipFolders.Add(new JunkSkipFolder("$RECYCLE.BIN"));
			JunkSkipFolders.Add(new JunkSkipFolder("NetHood"));
			JunkSkipFolders.Add(new JunkSkipFolder("WINDOWS\\system32\\Restore"));
			JunkSkipFolders.Add(new JunkSkipFolder("i386"));
		}

		/// <summary>
		/// Only the root of drive C: is selected by default.
		/// </summary>
		private void InitJunkSelectedDrives()
		{
			JunkSelectedDrives.Add(new JunkSelectedDrive("C:\\"));
		}

        #endregion
    }
}

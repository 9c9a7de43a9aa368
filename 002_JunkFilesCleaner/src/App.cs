/*
 * Checks product activation against values stored in the registry, keeps the cleaner's settings in
 * a binary file, and maps the running OS to a WindowsVersion value. A stored activation key is
 * valid only when it equals, ignoring case, ComputeKeyHash of the stored hardware id.
 * CleanerSettings loads once, on first use of the class, into the shared Current instance, which
 * Save writes back to the same file. The serializable types pair a reading constructor with
 * GetObjectData under fixed key names, so stored files stay readable only while those names stay
 * the same.
 */
using System;
using Microsoft.Win32;
using System.IO;
using System.Text;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using JunkFilesCleaner;

	/// <summary>
	/// All members are static, and the only state they share is the LocalMachine subkey at
	/// RegistryPath, which holds the hardware id as HwID2 and the key as s0t0ST.
	/// </summary>
	public sealed class ActivationManager
	{
		/// <summary>
		/// Turns any string into a 12-character key over KeyAlphabet: it first makes the input
		/// exactly 12 characters, then maps each one through a running sum, so each output
		/// character depends on every input character before it.
		/// </summary>
		public static string ComputeKeyHash(string value)
		{
			string key = string.Empty;
			if (value.Length != 12)
			{
				if (value.Length > 12)
				{
					// Longer inputs keep only their first 12 characters.
					key = value.Remove(12);
				}
				else
				{
					int index = 0;
					// Shorter inputs repeat from the start until they reach 12 characters, e.g.
					// "ABCDE" becomes "ABCDEABCDEAB".
					while (key.Length != 12)
					{
						key = key + value[index];
						index++;
						if (index == value.Length)
						{
							index = 0;
						}
					}
				}
			}
			else
			{
				key = value;
			}
			string text = string.Empty;
			int num = 0;
			// The sum carries over between iterations. For "ABCDEABCDEAB": 'A' (65) gives
			// 0+65+24=89, which reduces to 23, so 'Q'; then 'B' (66) gives 23+66+24=113, which
			// reduces to 14, so 'E'.
			for (int i = 0; i < KeyLength; i++)
			{
				num += key[i] + 24;
				// Repeated subtraction works as a modulo by the alphabet length (33), so num
				// always ends in 0..32 and indexes KeyAlphabet.
				while (num >= KeyAlphabet.Length)
				{
					num -= KeyAlphabet.Length;
				}
				text += KeyAlphabet[num];
			}
			return text;
		}

		/// <summary>
		/// Returns true only when both registry values exist and the stored key matches the hash of
		/// the stored id; every other outcome, including any exception, gives false.
		/// </summary>
		public static bool IsActivated()
		{
			try
			{
				RegistryKey registryKey = Registry.LocalMachine;
				if (registryKey != null)
				{
					registryKey = registryKey.OpenSubKey(RegistryPath);
				}
				if (registryKey != null)
				{
					// GetValue returns null for an absent value, so ToString throws and the catch
					// turns that into false.
					string text = registryKey.GetValue("HwID2").ToString();
					string text2 = registryKey.GetValue("s0t0ST").ToString();
					string text3 = ComputeKeyHash(text);
					// The computed hash is always uppercase, so uppercasing the stored key makes a
					// key typed in lowercase still match.
					if (text2.ToUpper() == text3)
					{
						return true;
					}
					return false;
				}
				else
				{
					return false;
				}
			}
			catch (Exception ex)
			{
				return false;
			}
		}

		/// <summary>
		/// Runs the same comparison as IsActivated on a candidate pair without reading or writing
		/// the registry.
		/// </summary>
		public static bool HashMatches(string hardwareId, string activationKey)
		{
			string text = ComputeKeyHash(hardwareId);
			string text2 = activationKey;
			if (text == text2.ToUpper())
			{
				return true;
			}
			return false;
		}

		/// <summary>
		/// Returns the stored hardware id, or an empty string when the subkey or value is missing
		/// or reading fails.
		/// </summary>
		public static string ReadActivationValue()
		{
			try
			{
				RegistryKey registryKey = Registry.LocalMachine;
				if (registryKey != null)
				{
					registryKey = registryKey.OpenSubKey(RegistryPath);
				}
				if (registryKey != null)
				{
					return registryKey.GetValue("HwID2").ToString();
				}
				else
				{
					return string.Empty;
				}
			}
			catch (Exception ex)
			{
				return string.Empty;
			}
		}

		/// <summary>
		/// Writes the id and key under RegistryPath, with no check that the key matches. Any
		/// exception is swallowed, so the caller gets no sign that nothing was written.
		/// </summary>
		public static void SaveActivation(string hardwareId, string activationKey)
		{
			try
			{
				RegistryKey registryKey = Registry.LocalMachine;
				// CreateSubKey opens the subkey if it exists and creates it otherwise, so repeated
				// saves overwrite the two values.
				registryKey = registryKey.CreateSubKey(RegistryPath);
				registryKey.SetValue("HwID2", hardwareId);
				registryKey.SetValue("s0t0ST", activationKey);
			}
			catch (Exception ex)
			{
			}
		}

		/// <summary>
		/// The path includes the major and minor version from AppIdentity, so each version reads
		/// and writes its own activation values.
		/// </summary>
		private static string RegistryPath = ResourceStrings.oi(19099756) + AppIdentity.GetMajorVersion() + ResourceStrings.oi(19097646) + AppIdentity.GetMinorVersion();

		/// <summary>
		/// Holds 33 symbols: the ten digits and 23 uppercase letters, without I, L and O.
		/// </summary>
		private static string KeyAlphabet = "0123456789ABCDEFGHJKMNPQRSTUVWXYZ";

		private static int KeyLength = 12;

	}

	/// <summary>
	/// Stores its three fields under the keys "fileType", "description" and "useInQuickScan"; the
	/// reading constructor and GetObjectData must use the same names.
	/// </summary>
	[Serializable]
	public sealed class FileTypeRule : ISerializable
	{
		public string Name;
		public string Description;
		public bool Enabled;
		public FileTypeRule(string type, string description, bool useInQuickScan)
		{
			Name = type;
			Description = description;
			Enabled = useInQuickScan;
		}
		public FileTypeRule(SerializationInfo info, StreamingContext context)
		{
			Name = info.GetString("fileType");
			Description = info.GetString("description");
			Enabled = info.GetBoolean("useInQuickScan");
		}
		public void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("fileType", Name, typeof(string));
			info.AddValue("description", Description, typeof(string));
			info.AddValue("useInQuickScan", Enabled, typeof(bool));
		}
	}

	/// <summary>
	/// Current is the one shared instance that the static constructor fills and Save persists; the
	/// instance constructor only creates empty collections.
	/// </summary>
	[Serializable]
	public sealed class CleanerSettings : ISerializable
	{
		public static CleanerSettings Current;
		private static string SettingsPath;
		public JunkFileTypes FileTypes;
		public JunkSkipFolders SkipFolders;
		public JunkSkipFiles SkipFiles;
		public JunkDeleteType DeleteMode = JunkDeleteType.Recycle;
		public JunkSelectedDrives SelectedDrives;
		public string ProfileName = string.Empty;
		public CleanerSettings()
		{
			FileTypes = new JunkFileTypes();
			SkipFolders = new JunkSkipFolders();
			SkipFiles = new JunkSkipFiles();
			SelectedDrives = new JunkSelectedDrives();
		}
		/// <summary>
		/// Runs once, before the first use of CleanerSettings. A settings file that deserializes
		/// replaces Current as is, with no defaults merged in; a missing file gets the default file
		/// types, skip folders and drive.
		/// </summary>
		static CleanerSettings()
		{
			Current = new CleanerSettings();
			SettingsPath = ResourceStrings.oi(19091310);
			Current = new CleanerSettings();
			if (File.Exists(SettingsPath))
			{
				try
				{
					using (FileStream serializationStream = File.Open(SettingsPath, FileMode.Open))
					{
						BinaryFormatter binaryFormatter = new BinaryFormatter();
						Current = (CleanerSettings)binaryFormatter.Deserialize(serializationStream);
					}
				}
				catch
				{
					// An unreadable file leaves the fresh settings, which get the defaults.
					Current.AddDefaultFileTypes();
					Current.AddDefaultSkipFolders();
					Current.AddDefaultDrives();
				}
			}
			else
			{
				Current.AddDefaultFileTypes();
				Current.AddDefaultSkipFolders();
				Current.AddDefaultDrives();
			}
		}

		/// <summary>
		/// Used by BinaryFormatter. It adds no defaults, so the collections contain exactly what
		/// was saved.
		/// </summary>
		public CleanerSettings(SerializationInfo info, StreamingContext context)
		{
			FileTypes = (JunkFileTypes)info.GetValue("junkFileTypes", typeof(JunkFileTypes));
			SkipFolders = (JunkSkipFolders)info.GetValue("junkSkipFolders", typeof(JunkSkipFolders));
			SkipFiles = (JunkSkipFiles)info.GetValue("junkSkipFiles", typeof(JunkSkipFiles));
			// DeleteMode is stored as an int and cast back, so the numeric values of
			// JunkDeleteType must stay stable for saved files to load as intended.
			DeleteMode = (JunkDeleteType)info.GetInt32("junkDeleteType");
			SelectedDrives = (JunkSelectedDrives)info.GetValue("junkSelectedDrives", typeof(JunkSelectedDrives));
			// ProfileName is kept under the key "junkWindowPosition"; changing either side of this
			// pairing breaks loading of existing files.
			ProfileName = info.GetString("junkWindowPosition");
		}

		public void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("junkFileTypes", FileTypes, typeof(JunkFileTypes));
			info.AddValue("junkSkipFolders", SkipFolders, typeof(JunkSkipFolders));
			info.AddValue("junkSkipFiles", SkipFiles, typeof(JunkSkipFiles));
			info.AddValue("junkDeleteType", DeleteMode, typeof(int));
			info.AddValue("junkSelectedDrives", SelectedDrives, typeof(JunkSelectedDrives));
			info.AddValue("junkWindowPosition", ProfileName, typeof(string));
		}

		/// <summary>
		/// Serializes Current to SettingsPath. Errors are swallowed, so a failed save leaves no
		/// trace apart from the file not changing.
		/// </summary>
		public static void Save()
		{
			try
			{
				// FileMode.Create truncates an existing file before writing.
				using (FileStream serializationStream = File.Open(SettingsPath, FileMode.Create))
				{
					BinaryFormatter binaryFormatter = new BinaryFormatter();
					binaryFormatter.Serialize(serializationStream, Current);
				}
			}
			catch
			{
			}
		}

		/// <summary>
		/// Adds 41 default file types whose names and descriptions come from ResourceStrings. Many
		/// entries share the same description string.
		/// </summary>
		private void AddDefaultFileTypes()
		{
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19091091), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19091122), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19091109), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19091158), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19091146), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19091198), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19091186), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19091174), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090971), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090959), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090947), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090999), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090988), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090976), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19091029), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19091018), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19091070), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19091059), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19091047), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090843), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090831), ResourceStrings.oi(19091079), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090876), ResourceStrings.oi(19090864), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090899), ResourceStrings.oi(19090864), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090887), ResourceStrings.oi(19090864), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090939), ResourceStrings.oi(19090920), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090704), ResourceStrings.oi(19090749), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090722), ResourceStrings.oi(19090774), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090802), ResourceStrings.oi(19090774), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090786), ResourceStrings.oi(19090582), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090560), ResourceStrings.oi(19090612), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090650), ResourceStrings.oi(19090638), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090675), ResourceStrings.oi(19090662), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090438), ResourceStrings.oi(19090484), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090518), ResourceStrings.oi(19090499), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090538), ResourceStrings.oi(19090328), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090361), ResourceStrings.oi(19090349), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090396), ResourceStrings.oi(19090377), true));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090403), ResourceStrings.oi(19090195), true));
			// These last three entries pass false as the final flag; every entry above passes
			// true.
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090231), ResourceStrings.oi(19090219), false));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090265), ResourceStrings.oi(19090253), false));
			FileTypes.Add(new JunkFileType(ResourceStrings.oi(19090299), ResourceStrings.oi(19090282), false));
		}

		private void AddDefaultSkipFolders()
		{
			SkipFolders.Add(new SerializableText(ResourceStrings.oi(19090051)));
			SkipFolders.Add(new SerializableText(ResourceStrings.oi(19090082)));
			SkipFolders.Add(new SerializableText(ResourceStrings.oi(19090123)));
			SkipFolders.Add(new SerializableText(ResourceStrings.oi(19090174)));
			SkipFolders.Add(new SerializableText(ResourceStrings.oi(19090151)));
			SkipFolders.Add(new SerializableText(ResourceStrings.oi(19089928)));
			SkipFolders.Add(new SerializableText(ResourceStrings.oi(19089969)));
			SkipFolders.Add(new SerializableText(ResourceStrings.oi(19090001)));
			SkipFolders.Add(new SerializableText(ResourceStrings.oi(19089986)));
			SkipFolders.Add(new SerializableText(ResourceStrings.oi(19090031)));
			SkipFolders.Add(new SerializableText(ResourceStrings.oi(19090017)));
			SkipFolders.Add(new SerializableText(ResourceStrings.oi(19089794)));
		}

		private void AddDefaultDrives()
		{
			// The default drive selection is a single entry holding the literal text shown.
			SelectedDrives.Add(new SerializedKey("All Fixed Drives"));
		}
	}

	public sealed class WindowsVersionDetector
	{
		public WindowsVersionDetector()
		{
		}
		/// <summary>
		/// Maps Environment.OSVersion to a WindowsVersion value by platform name, then by version
		/// numbers. Any platform or number not listed stays Unknown.
		/// </summary>
		public static WindowsVersion DetectWindowsVersion()
		{
			OperatingSystem oSVersion = Environment.OSVersion;
			WindowsVersion result = WindowsVersion.Unknown;
			PlatformID platform = oSVersion.Platform;
			string text = platform.ToString();
			if (text != null)
			{
				// The platform is compared by its enum name; platforms other than Win32NT and
				// Win32Windows fall through to Unknown.
				if (!(text == "Win32NT"))
				{
					if (text == "Win32Windows")
					{
						// On the Win32Windows platform the minor version decides: 0 is Windows 95,
						// 10 is 98 or 98 SE, and 90 is Me.
						switch (oSVersion.Version.Minor)
						{
							case 0:
								result = WindowsVersion.Windows95;
								break;
							case 10:
								// The mask keeps only the low 16 bits of the build number before
								// the comparison.
								if ((oSVersion.Version.Build & 0xFFFF) == 2222) // 98 SE is build 2222 ("2222A")
								{
									result = WindowsVersion.Windows98SE;
								}
								else
								{
									result = WindowsVersion.Windows98;
								}
								break;
							case 90:
								result = WindowsVersion.WindowsMe;
								break;
						}
					}
				}
				else
				{
					// On NT, major 3 and 4 map directly, and major 5 is split by minor 0, 1 or 2.
					// Any major 6 counts as Vista whatever its minor, and later majors stay
					// Unknown.
					switch (oSVersion.Version.Major)
					{
						case 3:
							result = WindowsVersion.WindowsNT351;
							break;
						case 4:
							result = WindowsVersion.WindowsNT4;
							break;
						case 5:
							switch (oSVersion.Version.Minor)
							{
								case 0:
									result = WindowsVersion.Windows2000;
									break;
								case 1:
									result = WindowsVersion.WindowsXP;
									break;
								case 2:
									result = WindowsVersion.WindowsServer2003;
									break;
							}
							break;
						case 6:
							result = WindowsVersion.WindowsVista;
							break;
					}
				}
			}
			return result;
		}
	}

	/// <summary>
	/// Wraps one string, stored under the key "junkOs" by both GetObjectData and the reading
	/// constructor.
	/// </summary>
	[Serializable]
	public sealed class SerializedText : ISerializable
	{
		public string Text;
		public SerializedText(string junkOs)
		{
			Text = junkOs;
		}
		public SerializedText(SerializationInfo info, StreamingContext context)
		{
			Text = info.GetString("junkOs");
		}
		public void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("junkOs", Text, typeof(string));
		}
	}

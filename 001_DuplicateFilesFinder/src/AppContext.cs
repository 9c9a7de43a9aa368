/*
 * Holds the program's settings in one shared AppContext object, loads it from a binary settings
 * file the first time the class is used, and writes it back when Save is called. Each setting is
 * stored under a key name fetched through StringTable.ResolveString, so the reading constructor
 * and GetObjectData must use the same number for each field. StringTable reads an embedded
 * resource on first use, turns each requested entry into text with PayloadDecryptor plus an
 * optional mask from the calling assembly's public key token, and caches the result. When the file
 * is missing or fails to load, default file types and skip folders are added instead.
 */
using System;
using System.Reflection;
using System.Collections.Generic;
using System.IO;

[global::System.Serializable]
public sealed class AppContext : System.Runtime.Serialization.ISerializable {
    /// <summary>
    /// The one shared settings object, assigned by the static constructor before any other
    /// AppContext member runs. Loading replaces it, and Save writes whatever it holds at that
    /// moment.
    /// </summary>
    public static AppContext Instance;
    /// <summary>
    /// Path of the settings file, resolved once in the static constructor and used both for loading
    /// and by Save.
    /// </summary>
    private static string configPath;
    public global::DuplicateFilesFinder.DupFileTypes FileTypes = new global::DuplicateFilesFinder.DupFileTypes();
    public global::DuplicateFilesFinder.DupSkipFolders SkipFolders = new global::DuplicateFilesFinder.DupSkipFolders();
    /// <summary>
    /// These initializers run for both constructors, but the serialization constructor then
    /// overwrites all six fields from the stored data. SerializationInfo.GetValue throws when a
    /// name is absent, so a file lacking one of these values fails to load rather than keeping the
    /// default here.
    /// </summary>
    public global::DuplicateFilesFinder.DupDeleteType DeleteType = global::DuplicateFilesFinder.DupDeleteType.Recycle;
    public string MoveFolder = global::System.String.Empty;
    public global::DuplicateFilesFinder.ScanMode Mode = global::DuplicateFilesFinder.ScanMode.ScanAllFiles;
    public global::DuplicateFilesFinder.SelectedDrives Drives = new global::DuplicateFilesFinder.SelectedDrives();
    public AppContext() {}
    /// <summary>
    /// Called by BinaryFormatter during loading. It reads the six values under the same key numbers
    /// GetObjectData writes; if either side changes a number, older files stop loading.
    /// </summary>
    public AppContext (global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) {
        this.FileTypes = (global::DuplicateFilesFinder.DupFileTypes) info.GetValue(StringTable.ResolveString(1331101728), typeof (global::DuplicateFilesFinder.DupFileTypes));
        this.SkipFolders = (global::DuplicateFilesFinder.DupSkipFolders) info.GetValue(StringTable.ResolveString(1331101779), typeof (global::DuplicateFilesFinder.DupSkipFolders));
        this.DeleteType = (global::DuplicateFilesFinder.DupDeleteType) info.GetValue(StringTable.ResolveString(1331101816), typeof (global::DuplicateFilesFinder.DupDeleteType));
        this.MoveFolder = info.GetString(StringTable.ResolveString(1331101796));
        this.Mode = (global::DuplicateFilesFinder.ScanMode) info.GetValue(StringTable.ResolveString(1331101832), typeof (global::DuplicateFilesFinder.ScanMode));
        this.Drives = (global::DuplicateFilesFinder.SelectedDrives) info.GetValue(StringTable.ResolveString(1331101887), typeof (global::DuplicateFilesFinder.SelectedDrives));
    }
    /// <summary>
    /// Runs once, before the first use of AppContext. With no file, or one that cannot be read,
    /// Instance starts from the defaults.
    /// </summary>
    static AppContext () {
        global::AppContext.Instance = new global::AppContext();
    
        global::AppContext.configPath
            = StringTable.ResolveString(1331101916);
    
        global::AppContext.Instance = new global::AppContext();
    
        // A missing file and a failed read both end with the defaults added. Only a successful
        // read keeps the lists exactly as saved, even when they are empty.
        if (global::System.IO.File.Exists(global::AppContext.configPath))
        {
            try
            {
                using (global::System.IO.FileStream stream
                    = global::System.IO.File.Open(global::AppContext.configPath, global::System.IO.FileMode.Open))
                {
                    global::System.Runtime.Serialization.Formatters.Binary.BinaryFormatter bf
                        = new global::System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();

                    // The binder limits which types the file may name. Anything else throws, is
                    // caught below, and the fresh settings with their defaults stay in use.
                    bf.Binder = new global::AppContext.ConfigBinder();
    
                    // Instance is assigned only after Deserialize returns, so a failure partway
                    // through leaves the fresh object from above untouched. On success the
                    // defaults are not added.
                    global::AppContext.Instance = (global::AppContext) bf.Deserialize(stream);
                }
            }
            catch
            {
                // Reached on any exception from opening or deserializing. Instance is still the
                // fresh empty object, so the defaults are added to it.
                global::AppContext.Instance.AddDefaultFileTypes();
                global::AppContext.Instance.AddDefaultSkipFolders();
            }
        }
        else
        {
            global::AppContext.Instance.AddDefaultFileTypes();
            global::AppContext.Instance.AddDefaultSkipFolders();
        }
    }
    /// <summary>
    /// Writes the same six settings under the key numbers the serialization constructor reads. A
    /// new field must be added in both places with a matching key.
    /// </summary>
    public void GetObjectData (global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context)
    {
        info.AddValue(StringTable.ResolveString(1331101728), this.FileTypes, typeof (global::DuplicateFilesFinder.DupFileTypes));
        info.AddValue(StringTable.ResolveString(1331101779), this.SkipFolders, typeof (global::DuplicateFilesFinder.DupSkipFolders));
        info.AddValue(StringTable.ResolveString(1331101816), this.DeleteType, typeof (global::DuplicateFilesFinder.DupDeleteType));
        info.AddValue(StringTable.ResolveString(1331101796), this.MoveFolder, typeof (global::System.String));
        info.AddValue(StringTable.ResolveString(1331101832), this.Mode, typeof (global::DuplicateFilesFinder.ScanMode));
        info.AddValue(StringTable.ResolveString(1331101887), this.Drives, typeof (global::DuplicateFilesFinder.SelectedDrives));
    }
    /// <summary>
    /// FileMode.Create truncates an existing file before writing. Every exception is swallowed, so
    /// a caller cannot tell whether the settings reached the disk.
    /// </summary>
    public static void Save()
    {
        try
        {
            using (global::System.IO.FileStream stream
                = global::System.IO.File.Open(AppContext.configPath, global::System.IO.FileMode.Create))
            {
                global::System.Runtime.Serialization.Formatters.Binary.BinaryFormatter bf
                    = new global::System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();
    
                bf.Serialize(stream, AppContext.Instance);
            }
        }
        catch {}
    }
    /// <summary>
    /// Filled only when no settings file exists or it cannot be read.
    /// </summary>
    private void AddDefaultFileTypes() {
        // Each call appends one FolderPair created with true as its third argument. Add performs
        // no check for repeats, so the list holds these entries in exactly this order, one per
        // call.
        this.FileTypes.Add(new FolderPair(StringTable.ResolveString(1331101891), StringTable.ResolveString(1331101943), true));
        this.FileTypes.Add(new FolderPair(StringTable.ResolveString(1331101920), StringTable.ResolveString(1331101943), true));
        this.FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102485), StringTable.ResolveString(1331101943), true));
        this.FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102473), StringTable.ResolveString(1331101943), true));
        this.FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102525), StringTable.ResolveString(1331101943), true));
        this.FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102513), StringTable.ResolveString(1331101943), true));
        this.FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102501), StringTable.ResolveString(1331101943), true));
        this.FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102485), StringTable.ResolveString(1331101943), true));
        this.FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102553), StringTable.ResolveString(1331102541), true));
        this.FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102576), StringTable.ResolveString(1331102564), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102613), StringTable.ResolveString(1331102564), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102601), StringTable.ResolveString(1331102564), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102653), StringTable.ResolveString(1331102564), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102641), StringTable.ResolveString(1331102629), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102678), StringTable.ResolveString(1331102629), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102667), StringTable.ResolveString(1331102629), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102719), StringTable.ResolveString(1331102629), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102707), StringTable.ResolveString(1331102629), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102695), StringTable.ResolveString(1331102629), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102234), StringTable.ResolveString(1331102629), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102223), StringTable.ResolveString(1331102629), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102211), StringTable.ResolveString(1331102629), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102262), StringTable.ResolveString(1331102250), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102294), StringTable.ResolveString(1331102282), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102331), StringTable.ResolveString(1331102319), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102357), StringTable.ResolveString(1331102345), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102390), StringTable.ResolveString(1331102378), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102420), StringTable.ResolveString(1331102408), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331102456), StringTable.ResolveString(1331102444), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331117338), StringTable.ResolveString(1331102444), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331117326), StringTable.ResolveString(1331102444), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331117314), StringTable.ResolveString(1331117366), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331117404), StringTable.ResolveString(1331117392), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331117429), StringTable.ResolveString(1331117417), true));
        FileTypes.Add(new FolderPair(StringTable.ResolveString(1331117449), StringTable.ResolveString(1331117501), true));
    }
    private void AddDefaultSkipFolders() {
        // Adds five folder names. DupSkipFolders.Contains and Find later compare these without
        // regard to case.
        this.SkipFolders.Add(new SerializableText(StringTable.ResolveString(1331117485)));
        SkipFolders.Add(new SerializableText(StringTable.ResolveString(1331117534)));
        SkipFolders.Add(new SerializableText(StringTable.ResolveString(1331117561)));
        SkipFolders.Add(new SerializableText(StringTable.ResolveString(1331117536)));
        SkipFolders.Add(new SerializableText(StringTable.ResolveString(1331117069)));
    }
    /// <summary>
    /// Maps each type name found in the stream to a Type and ignores the assembly name the stream
    /// records.
    /// </summary>
    private sealed class ConfigBinder : global::System.Runtime.Serialization.SerializationBinder
    {
        public override global::System.Type BindToType (string assemblyName, string typeName)
        {
            // Looks the name up only in this program's own assembly. With false as the second
            // argument, GetType returns null instead of throwing when the name is not found.
            global::System.Type type = typeof (global::AppContext).Assembly.GetType(typeName, false);

            // The settings lists keep their items in an ArrayList, a type outside this assembly,
            // so it and object[] are accepted here by exact full name.
            if (type == null && typeName == typeof (global::System.Collections.ArrayList).FullName)
                type = typeof (global::System.Collections.ArrayList);

            if (type == null && typeName == typeof (object[]).FullName)
                type = typeof (object[]);

            // Any other name ends here. The exception makes Deserialize fail, and the static
            // constructor then falls back to the defaults.
            if (type == null)
                throw new global::System.Runtime.Serialization.SerializationException();

            return type;
        }
    }
}
/// <summary>
/// Returns numbered strings from an embedded resource. Each entry is read from the stream on its
/// first request and served from the cache afterwards.
/// </summary>
internal static class StringTable
{
    /// <summary>
    /// Shared reader over the resource. It is opened on the first cache miss and closed once the
    /// cache reaches 365 entries. A miss after that sets it up again from the start of the
    /// resource.
    /// </summary>
    private static global::System.IO.BinaryReader reader;
    /// <summary>
    /// When set, this one key serves every entry. Otherwise each entry uses a key read from the
    /// stream whose length comes from keyLength.
    /// </summary>
    private static byte[] sharedKey;
    /// <summary>
    /// The value -1 means each entry stores its own key length just before it. Any other value is
    /// the key length for every entry, with 0 meaning no key.
    /// </summary>
    private static short keyLength;
    /// <summary>
    /// Token of the assembly that called ResolveString, or null when it has none. A non-null token
    /// applies a second XOR mask over each entry's bytes.
    /// </summary>
    private static byte[] publicKeyToken;
    /// <summary>
    /// The capacity matches the count at which the reader and keys are released.
    /// </summary>
    private static readonly global::System.Collections.Generic.Dictionary<int, string> cache
        = new global::System.Collections.Generic.Dictionary<int, string>(365);
    public static string ResolveString (int id) {
        string result;
    
        global::System.Collections.Generic.Dictionary<int, string> cacheLock
            = global::StringTable.cache;
    
        // Every lookup holds this lock because the reader's stream position is shared. Two lookups
        // running at once would otherwise read from each other's offsets.
        global::System.Threading.Monitor.Enter(cacheLock);
        try
        {
            // A cache hit returns without touching the stream.
            if (cacheLock.TryGetValue(id, out result))
                return result;
    
            if (global::StringTable.reader == null)
            {
                global::System.Reflection.Assembly executing
                    = global::System.Reflection.Assembly.GetExecutingAssembly();
    
                // Taken on the first miss only, so the token of whichever assembly made that first
                // call is the one used for every entry read afterwards.
                global::System.Reflection.Assembly calling
                    = global::System.Reflection.Assembly.GetCallingAssembly();
    
                global::System.IO.Stream table
                    = executing.GetManifestResourceStream("\u2000\u2001\u2006\u2002\u2002\u2000\u2001\u200B\u2001\u2002\u2003");

                // Stand-in for the hidden-string table, which the repository does not hold: without
                // it a lookup gives back its own number written in decimal.
                if (table == null)
                    return id.ToString();

                global::StringTable.reader = new global::System.IO.BinaryReader
                    (
                    table);
    
                // The first value is XORed with a fixed constant. Zero means the next value gives
                // keyLength; any other result is the byte length of one shared key that follows
                // immediately.
                global::System.Int16 header
                    = (global::System.Int16) (global::StringTable.reader.ReadInt16()
                        ^ -22594);
    
                if (header == 0)
                {
                    global::StringTable.keyLength
                        = (global::System.Int16) (global::StringTable.reader.ReadInt16()
                            ^ -14044);
                }
                else
                {
                    global::StringTable.sharedKey
                        = global::StringTable.reader.ReadBytes(header);
                }
    
                global::System.Reflection.AssemblyName callingName
                    = calling.GetName();
    
                global::StringTable.publicKeyToken
                    = callingName.GetPublicKeyToken();
    
                // An empty token is treated the same as no token, so an assembly without a strong
                // name skips the extra mask.
                if (global::StringTable.publicKeyToken != null)
                    if (global::StringTable.publicKeyToken.Length == 0)
                        global::StringTable.publicKeyToken
                            = null;
            }
    
            // The id XORed with a fixed constant gives the entry's byte offset within the resource
            // stream.
            global::System.Int32 position
                = id ^ 1331109148;
    
            global::StringTable.reader.BaseStream.Position
                = (global::System.Int64) (position);
    
            global::System.Byte[] key;
    
            if (global::StringTable.sharedKey != null)
                key
                    = global::StringTable.sharedKey;
            else
            {
                global::System.Int16 length;

                // In per-entry mode, the entry's key length is stored at its offset, XORed with a
                // constant and with the offset itself.
                if (global::StringTable.keyLength == -1)
                    length
                        = (global::System.Int16)(global::StringTable.reader.ReadInt16()
                            ^ 11495 ^ position);
                else
                    length
                        = global::StringTable.keyLength;
    
                if (length == 0)
                    key
                        = null;
                else
                    key
                        = global::StringTable.reader.ReadBytes(length);
            }
    
            // The high bit of the decoded length marks one-byte characters, and the low 31 bits
            // give the byte count. For example, 0x80000005 means five bytes, each widened to one
            // char, while 0x0000000A means ten bytes read as UTF-16, giving five chars.
            global::System.Int32 count
                = global::StringTable.reader.ReadInt32() ^ position
                    ^ 998940807;
    
            global::System.Boolean isAscii
                = (count & global::System.Int32.MinValue) != 0;
    
            if (isAscii)
                count
                    &= global::System.Int32.MaxValue;
    
            global::System.Byte[] data
                = global::PayloadDecryptor.Decrypt(key, global::StringTable.reader.ReadBytes(count));
    
            // Each byte is XORed with token byte i mod 8, rotated left by three bits. For example,
            // a token byte 0x81 (10000001) becomes 0x0C (00001100).
            if (global::StringTable.publicKeyToken != null)
                for (global::System.Int32 i = 0; i < count; i++)
                {
                    global::System.Byte mask
                        = global::StringTable.publicKeyToken[i & 7];
    
                    mask = (global::System.Byte) ((mask << 3) | (mask >> 5));
    
                    data[i]
                        = (global::System.Byte)(data[i] ^ mask);
                }
    
            if (isAscii)
            {
                global::System.Char[] chars
                    = new global::System.Char[count];
    
                for (global::System.Int32 i = 0; i < count; i++)
                    chars[i]
                        = (global::System.Char) (data[i]);
    
                result = new string(chars);
            }
            else
                result = global::System.Text.Encoding.Unicode.GetString(data, 0, data.Length);
    
            // Interning makes equal strings share a single instance across the program.
            result = string.Intern(result);
    
            // The earlier TryGetValue miss, made under the same lock, guarantees this Add never
            // meets an existing key.
            global::StringTable.cache.Add (id, result);
    
            // Once 365 distinct entries are cached, the stream and key material are dropped.
            // Lookups already cached keep working from memory.
            if (global::StringTable.cache.Count == 365)
            {
                global::StringTable.reader.Close ();
                global::StringTable.reader
                    = null;
    
                global::StringTable.publicKeyToken
                    = null;
    
                global::StringTable.sharedKey
                    = null;
            }
    
            return result;
        }
        finally
        {
            // The lock is released on every path, including both early returns inside the try.
            global::System.Threading.Monitor.Exit(cacheLock);
        }
    }
}
/// <summary>
/// Reverses a byte-wise XOR in place and returns the same array it was given. The key must hold at
/// least three bytes, because key[0], key[1] and key[2] are read.
/// </summary>
internal static class PayloadDecryptor
{
    public static byte[] Decrypt (byte[] key, byte[] data)
    {
        byte seed = key[1];
    
        int length
            = data.Length;
    
        // Because + binds tighter than ^, this is (length + 11) ^ (seed + 7). For example, length
        // 5 and seed 0 give 16 ^ 7 = 23.
        byte previous
            = (byte) (length + 11 ^ seed + 7);
    
        // Shift binds tighter than |, so the seed is key[0] | (key[2] << 8), plus the starting
        // previous value times eight.
        uint state
            = (key[0] | (uint) key[2] << 8) + ((uint) previous << 3);
    
        global::System.UInt16 bits
            = 0;
    
        for (int i = 0; i < length; i++)
        {
            // The generator uses multiplier 214013 and increment 2531011 and advances only on even
            // indexes. Each step's upper 16 bits then serve two bytes: the low byte for the even
            // index, then the high byte for the odd one.
            if ((i & 1) == 0)
            {
                state
                    = state * 214013u + 2531011u;
    
                bits
                    = (global::System.UInt16)(state >> 16);
            }
    
            global::System.Byte low
                = (byte) bits;
    
            bits = (global::System.UInt16)(bits >> 8);
    
            global::System.Byte current
                = data[i];
    
            // Parsed as current ^ seed ^ (previous + 3) ^ low, again because + binds before ^.
            data[i]
                = (byte)(current ^ seed ^ previous + 3 ^ low);
    
            // Chaining uses the input byte rather than the output byte, so each byte's result
            // depends on the stored byte before it.
            previous
                = current;
        }
    
        return data;
    }
}

using System;
using System.IO;
using JunkFilesCleaner;

namespace CSharpTests.JunkFilesCleaner
{
    internal static class Fresh
    {
        /// <summary>
        /// Moves to a new current folder, where the settings file lives, and starts the settings
        /// again as the program's start does: the defaults, as no file is there yet.
        /// </summary>
        public static string Settings()
        {
            string dir = Path.Combine(Path.GetTempPath(), "jfc-" + Path.GetRandomFileName());
            Directory.CreateDirectory(dir);
            Environment.CurrentDirectory = dir;
            Restart();
            return dir;
        }

        /// <summary>
        /// Points the stand-ins' log and Recycle Bin (stubs/) into the given folder; gives the log.
        /// </summary>
        public static string StubLog(string dir)
        {
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", dir);
            Environment.SetEnvironmentVariable("STUBS_LOG", Path.Combine(dir, "stubs.log"));
            return Path.Combine(dir, "stubs.log");
        }

        /// <summary>
        /// Reads the settings again, as the next start of the program does.
        /// </summary>
        public static void Restart()
        {
            typeof(Config).TypeInitializer.Invoke(null, null);
        }
    }
}

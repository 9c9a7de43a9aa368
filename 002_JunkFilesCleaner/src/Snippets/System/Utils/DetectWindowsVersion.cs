using System;
using System.Windows.Forms;

namespace Snippets.System.Utils
{
    /// <summary>
    /// Detects Windows version
    /// </summary>
    public class DetectWindowsVersion
    {
        /// <summary>
        /// Gets Windows OS version
        /// </summary>
        /// <returns>
        /// OSVersion enumeration that describes the Windows OS
        /// </returns>
        public static OSVersion getVersion()
        {

            // get OperatingSystem information from .Net Frawework
            OperatingSystem osInfo = global::System.Environment.OSVersion;

            // determine OS version
            switch (osInfo.Platform)
            {


                // platform is some version of Windows 95
                // XP and Vista platforms are still Win32NT
                case PlatformID.Win32Windows:
                    
                    // On the Win32Windows platform the minor version alone tells the releases
                    // apart.
                    switch (osInfo.Version.Minor)
                    {

                        // minor version is 0, so this is Windows 95
                        case 0:
                            
                            return OSVersion.Windows95;

                        // minor version is 10, so this is Windows 98
                        // this holds for Win98 and Win98 SE
                        case 10:

                            // check the build number (its low word) to determine if its 98 or 98 SE, build 2222 ("2222A")
                            if ((osInfo.Version.Build & 0xFFFF) == 2222)
                            {
                                return OSVersion.Windows98SE;
                            }
                            else
                            {
                                return OSVersion.Windows98;
                            }
                            
                        // minor version is 90, so this is Windows ME
                        case 90:
                            return OSVersion.WindowsMe;


                    }




                    // A minor version other than 0, 10 or 90 leaves this switch and ends at
                    // UnknownOS.
                    break;

                // platform is some version of Windows NT
                case PlatformID.Win32NT:

                    
                    // check the major version
                    switch (osInfo.Version.Major)
                    {

                        // version 3, this is Windows NT 3.51
                        case 3:
                            return OSVersion.WindowsNT3_51;

                        // version 4, this is Windows NT 4.0
                        case 4:
                            return OSVersion.WindowsNT4_0;


                        // version 5, this is 2000, XP, or 2003 server
                        case 5:
                            
                            // minor version
                            switch (osInfo.Version.Minor)
                            {
                                // minor version 0, this is Windows 2000
                                case 0:
                                    return OSVersion.Windows2000;

                                // minor version 1, this is Windows XP
                                case 1:
                                    return OSVersion.WindowsXP;

                                // minor version 2, this is 2003 server
                                case 2:
                                    return OSVersion.Windows2003Server;

                            }
                            // Version 5 minors above 2 leave this switch and end at UnknownOS.
                            break;


                            // version 6, this is Windows Vista
                        case 6:

                            // Every 6.x version, whatever its minor number, is reported as
                            // WindowsVista.
                            return OSVersion.WindowsVista;
                    }

                    // Other major versions, and every platform besides Win32Windows and Win32NT,
                    // end at UnknownOS below.
                    break;


            }


            // OS version mismatch
            return OSVersion.UnknownOS;

        }
    }
}

namespace Snippets.System.Utils
{
    /// <summary>
    /// The Windows versions that DetectWindowsVersion tells apart.
    /// </summary>
    public enum OSVersion
    {
        UnknownOS,
        Windows95,
        Windows98,
        Windows98SE,
        WindowsMe,
        WindowsNT3_51,
        WindowsNT4_0,
        Windows2000,
        WindowsXP,
        Windows2003Server,
        WindowsVista
    }
}

using System.Collections;

namespace JunkFilesCleaner
{
    /// <summary>
    /// The options that frmMain and frmScanFiles hand to the scanner and to the removal code.
    /// </summary>
    public struct OptionsParameter
    {
        public ArrayList SelectedDrivesOrFolder;
        public ArrayList Filter;
        public ArrayList SkipFolders;
        public bool ScanInvalidStartMenu;
        public bool ScanTempDir;
        public bool ScanProgramFiles;
        public bool ScanInvalidShortcut;
        public bool ScanMSI;
        public bool ScanUnlessDir;
        public bool ScanNullDir;
        public bool ScanZeroByte;
        public bool SkipSysFiles;
        public bool SkipReadOnly;
        public bool DeleteApplicationLog;
        public bool DeleteSecurityLog;
        public bool DeleteSystemLog;
        public JunkDeleteType DeleteType;
        public string MovePath;
    }

    /// <summary>
    /// The lists stay null until frmMain's Load creates them.
    /// </summary>
    public static class Module1
    {
        public static OptionsParameter objOptionsParameter;
    }
}

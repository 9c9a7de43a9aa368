using System.Diagnostics;
using System.Windows.Forms;

public sealed partial class BuildInfo
{

    public BuildInfo() {

    }
    static FileVersionInfo myFileVersionInfo = 
        FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetEntryAssembly().Location);
}

// Stand-in for the toolbox control of the GDRSolutions.Controls library, which is outside code that
// can't be had: a plain panel that lets ShellForm build and open.
using System.Windows.Forms;

namespace GDRSolutions.Controls
{
    public class Toolbox : Panel
    {
    }
}

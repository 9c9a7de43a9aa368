using System.Runtime.InteropServices;

namespace Snippets.System.IO 
{
	[StructLayout(LayoutKind.Sequential)]
	public class SHELLEXECUTEINFO 
	{
		/// <summary>
		/// 60 is 15 fields of 4 bytes each. That matches the native layout only in a 32-bit
		/// process, where each string marshals as a 4-byte pointer.
		/// </summary>
		public int    cbSize		= 60;
		public int    fMask			= 0;
		public int    hwnd			= 0;
		public string lpVerb		= null;
		public string lpFile		= null;
		public string lpParameters	= null;
		public string lpDirectory	= null;
		public int    nShow			= 0;
		public int    hInstApp		= 0;
		public int    lpIDList		= 0;
		public string lpClass		= null;
		public int    hkeyClass		= 0;
		public int    dwHotKey		= 0;
		public int    hIcon			= 0;
		public int    hProcess		= 0;
	}

	/// <summary>
	/// ShellExecuteEx mask: the verb is run through the item's context-menu handler.
	/// </summary>
	public enum SEE_MASK
	{
		INVOKEIDLIST = 0xC
	}

	public enum WindowShowStyle
	{
		Show = 5
	}
}

using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

	public sealed class ShellShortcut : IDisposable
	{
		private sealed class ShellNativeMethods
		{
			[DllImport("shell32.dll", EntryPoint = "ExtractIcon", CharSet = CharSet.Auto)]
			public static extern IntPtr ExtractIcon(IntPtr hInst, string lpszExeFileName, int nIconIndex);

			[DllImport("user32.dll", EntryPoint = "DestroyIcon")]
			public static extern bool DestroyIcon(IntPtr pIcon);
		}

		private ShellLinkInterop.IShellLinkA shellLink;
		private string shortcutPath;
		public ShellShortcut(string path)
		{
			Guid rclsid = new Guid("00021401-0000-0000-C000-000000000046");
			Type typeFromCLSID = Type.GetTypeFromCLSID(rclsid);
			shellLink = (ShellLinkInterop.IShellLinkA)Activator.CreateInstance(typeFromCLSID);
			shortcutPath = path;
			if (File.Exists(path))
			{
				((ShellLinkInterop.IPersistFile)shellLink).Load(path, 0);
			}
		}
		public void Dispose()
		{
			if (shellLink != null)
			{
				Marshal.ReleaseComObject(shellLink);
				shellLink = null;
			}
		}
		public void Save()
		{
			((ShellLinkInterop.IPersistFile)shellLink).Save(shortcutPath, true);
		}
		public string GetArguments()
		{
			StringBuilder stringBuilder = new StringBuilder(1024);
			shellLink.GetArguments(stringBuilder, stringBuilder.Capacity);
			return stringBuilder.ToString();
		}
		public void SetArguments(string arguments)
		{
			shellLink.SetArguments(arguments);
		}
		public string GetDescription()
		{
			StringBuilder stringBuilder = new StringBuilder(1024);
			shellLink.GetDescription(stringBuilder, stringBuilder.Capacity);
			return stringBuilder.ToString();
		}
		public void SetDescription(string description)
		{
			shellLink.SetDescription(description);
		}
		public Icon GetIcon()
		{
			int iconIndex = 0;
			StringBuilder stringBuilder = new StringBuilder(260);
			shellLink.GetIconLocation(stringBuilder, stringBuilder.Capacity, ref iconIndex);
			IntPtr iconHandle = ShellNativeMethods.ExtractIcon(Marshal.GetHINSTANCE(GetType().Module), stringBuilder.ToString(), iconIndex);
			Icon result;
			if (iconHandle.ToInt32() == 0)
			{
				result = null;
			}
			else
			{
				Icon icon = Icon.FromHandle(iconHandle);
				Icon iconCopy = (Icon)icon.Clone();
				icon.Dispose();
				ShellNativeMethods.DestroyIcon(iconHandle);
				result = iconCopy;
			}
			return result;
		}
		public int GetIconIndex()
		{
			int result = 0;
			StringBuilder stringBuilder = new StringBuilder(260);
			shellLink.GetIconLocation(stringBuilder, stringBuilder.Capacity, ref result);
			return result;
		}
		public void SetIconIndex(int iconIndex)
		{
			shellLink.SetIconLocation(GetIconPath(), iconIndex);
		}
		public string GetIconPath()
		{
			int iconIndex = 0;
			StringBuilder stringBuilder = new StringBuilder(260);
			shellLink.GetIconLocation(stringBuilder, stringBuilder.Capacity, ref iconIndex);
			return stringBuilder.ToString();
		}
		public void SetIconPath(string iconPath)
		{
			shellLink.SetIconLocation(iconPath, GetIconIndex());
		}
		public string GetTargetPath()
		{
			ShellLinkInterop.FindData data;
			StringBuilder stringBuilder = new StringBuilder(260);
			shellLink.GetPath(stringBuilder, stringBuilder.Capacity, out data, ShellLinkInterop.PathResolveFlags.UncPriority);
			return stringBuilder.ToString();
		}
		public void SetTargetPath(string targetPath)
		{
			shellLink.SetPath(targetPath);
		}
		public object GetShellLink()
		{
			return shellLink;
		}
		public ProcessWindowStyle GetWindowStyle()
		{
			int cmdShow = 0;
			shellLink.GetShowCmd(ref cmdShow);
			ProcessWindowStyle result;
			switch (cmdShow)
			{
				case 2:
					result = ProcessWindowStyle.Minimized;
					break;
				case 3:
					result = ProcessWindowStyle.Maximized;
					break;
				case 7:
					result = ProcessWindowStyle.Minimized;
					break;
				default:
					result = ProcessWindowStyle.Normal;
					break;
			}
			return result;
		}
		public void SetWindowStyle(ProcessWindowStyle windowStyle)
		{
			int cmdShow;
			switch (windowStyle)
			{
				case ProcessWindowStyle.Normal:
					cmdShow = 1;
					break;
				case ProcessWindowStyle.Minimized:
					cmdShow = 7;
					break;
				case ProcessWindowStyle.Maximized:
					cmdShow = 3;
					break;
				default:
					throw new ArgumentException("IllegalWindowStyle");
			}
			shellLink.SetShowCmd(cmdShow);
		}
		public string GetWorkingDirectory()
		{
			StringBuilder stringBuilder = new StringBuilder(260);
			shellLink.GetWorkingDirectory(stringBuilder, stringBuilder.Capacity);
			return stringBuilder.ToString();
		}
		public void SetWorkingDirectory(string workingDirectory)
		{
			shellLink.SetWorkingDirectory(workingDirectory);
		}
	}

/*
 * Wraps shell32 and user32 calls that get an icon for a file type or one of a file's embedded
 * icons, and turns the native handles into managed Icon or Bitmap objects. The extraction methods
 * catch every exception and return null, so a failed call that leaves a zero handle comes back as
 * null. Bitmap results are copies, so their native handles are destroyed; Icon results wrap the
 * native handle itself. Helpers also build icons from a solid color or an image and split
 * "path,index" locations.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Reflection;

public sealed partial class IconHelper
{
    [DllImport("shell32", EntryPoint = "SHGetFileInfo", CharSet = CharSet.Auto, SetLastError = true)]
    private static extern int SHGetFileInfo([MarshalAs(UnmanagedType.VBByRefStr)] ref string path, int fileAttributes, ref NativeFileInfo fileInfo, int fileInfoSize, FileInfoFlags flags);
    /// <summary>
    /// Field order and types must match the native file-info layout, because the call writes into
    /// it by position and size: the names are inline character arrays of the call's character set.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
    private struct NativeFileInfo
    {
        public IntPtr IconHandle;
        public int IconIndex;
        public int Attributes;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
        public string DisplayName;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 80)]
        public string TypeName;

        /// <summary>
        /// The flag is never read; calling this zeroes the handle and numbers and sets both names
        /// to empty strings rather than null.
        /// </summary>
        public NativeFileInfo(bool initialize)
        {
            IconHandle = IntPtr.Zero;
            IconIndex = 0;
            Attributes = 0;
            DisplayName = string.Empty;
            TypeName = string.Empty;
        }
    }

    [DllImport("shell32.dll", EntryPoint = "#62", ExactSpelling = true, CharSet = CharSet.Unicode, SetLastError = true)]
    public static extern int GetIconLocation(IntPtr owner, StringBuilder iconPath, int iconPathSize, ref int iconIndex);

    [DllImport("shell32.dll", EntryPoint = "ExtractIconA", ExactSpelling = true, CharSet = CharSet.Ansi, SetLastError = true)]
    private static extern IntPtr ExtractIconA(IntPtr instance, [MarshalAs(UnmanagedType.VBByRefStr)] ref string fileName, int iconIndex);

    public static Icon ExtractFileIconToFile(string path, AttributeFlags iconFlags, string saveTo)
    {
        try
        {
            NativeFileInfo fileInfo = new NativeFileInfo(true);
            int size = Marshal.SizeOf(fileInfo);
            FileInfoFlags flags = FileInfoFlags.Icon | FileInfoFlags.UseFileAttributes;
            // The caller's AttributeFlags are cast and OR-ed in bit for bit, so their values must
            // match FileInfoFlags bits.
            flags = flags | (FileInfoFlags)iconFlags;
            // On failure IconHandle stays zero, so Icon.FromHandle throws and the method returns
            // null from the catch.
            SHGetFileInfo(ref path, 256, ref fileInfo, size, flags);
            Icon result = Icon.FromHandle(fileInfo.IconHandle);
            // An empty saveTo skips saving; a null one is not equal to the empty string, so it
            // reaches FileStream, throws, and the whole call returns null.
            if (saveTo != string.Empty)
            {
                using (FileStream fileStream = new FileStream(saveTo, FileMode.Create))
                {
                    result.Save(fileStream);
                }
            }

            return result;
        }
        catch
        {
            return null;
        }
    }

    [DllImport("user32.dll", EntryPoint = "DestroyIcon", ExactSpelling = true, CharSet = CharSet.Ansi, SetLastError = true)]
    public static extern int DestroyIcon(IntPtr iconHandle);

    public static Bitmap ExtractBitmap(string path, int index)
    {
        try
        {
            // Only -1 is mapped to the first icon; other negative indices go to the native call
            // unchanged.
            if (index == -1)
            {
                index = 0;
            }

            IntPtr instance = Marshal.GetHINSTANCE(Assembly.GetExecutingAssembly().GetModules()[0]);
            // A zero handle from the native call makes FromHicon throw, so a missing icon comes
            // back as null. The bitmap is a copy, so the native handle is destroyed.
            IntPtr iconHandle = ExtractIconA(instance, ref path, index);
            Bitmap result = Bitmap.FromHicon(iconHandle);
            DestroyIcon(iconHandle);
            return result;
        }
        catch
        {
            return null;
        }
    }

    public static Icon ExtractIcon(string path, int index)
    {
        try
        {
            if (index == -1)
            {
                index = 0;
            }

            IntPtr instance = Marshal.GetHINSTANCE(Assembly.GetExecutingAssembly().GetModules()[0]);
            // Unlike ExtractBitmap, the native handle is wrapped directly and not destroyed here;
            // a zero handle makes FromHandle throw, giving null.
            return Icon.FromHandle(ExtractIconA(instance, ref path, index));
        }
        catch
        {
            return null;
        }
    }

    public static Icon CreateColorIcon(Color color, int width, int height)
    {
        SolidBrush solidBrush = new SolidBrush(color);
        // No catch here: failures reach the caller, while the nested finally blocks dispose the
        // graphics, bitmap and brush in that order.
        Icon result;
        try
        {
            Bitmap bitmap = new Bitmap(width, height);
            try
            {
                Graphics graphics = Graphics.FromImage(bitmap);
                try
                {
                    // Filling from (2,1) leaves the two left columns and the top row transparent,
                    // as a new Bitmap starts fully transparent; for 16 by 16, a 14 by 15 block is
                    // colored.
                    graphics.FillRectangle(solidBrush, 2, 1, width, height);
                    // GetHicon makes a separate native icon, so the bitmap can be disposed while
                    // the returned Icon stays usable.
                    IntPtr hIcon = bitmap.GetHicon();
                    result = Icon.FromHandle(hIcon);
                }
                finally
                {
                    if (graphics != null)
                    {
                        graphics.Dispose();
                    }
                }
            }
            finally
            {
                if (bitmap != null)
                {
                    bitmap.Dispose();
                }
            }
        }
        finally
        {
            if (solidBrush != null)
            {
                solidBrush.Dispose();
            }
        }

        return result;
    }

    [DllImport("shell32.dll", EntryPoint = "ExtractIconExA", ExactSpelling = true, CharSet = CharSet.Ansi, SetLastError = true)]
    private static extern int ExtractIconExA([MarshalAs(UnmanagedType.VBByRefStr)] ref string fileName, int iconIndex, ref IntPtr largeIcon, ref IntPtr smallIcon, int iconCount);

    public static Bitmap ExtractBitmapAt(string path, short index, bool large)
    {
        try
        {
            IntPtr largeIcon = IntPtr.Zero;
            IntPtr smallIcon = IntPtr.Zero;
            if (index == -1)
            {
                index = 0;
            }

            // Asks for one icon in both sizes; a count of zero or less means nothing was
            // extracted, so null is returned without creating a bitmap.
            if (ExtractIconExA(ref path, index, ref largeIcon, ref smallIcon, 1) <= 0)
            {
                return null;
            }

            IntPtr iconHandle;
            if (large)
            {
                iconHandle = largeIcon;
            }
            else
            {
                iconHandle = smallIcon;
            }

            // If the chosen size came back as a zero handle, FromHicon throws and the catch
            // returns null.
            Bitmap result = Bitmap.FromHicon(iconHandle);
            if (largeIcon != IntPtr.Zero)
            {
                DestroyIcon(largeIcon);
            }

            if (smallIcon != IntPtr.Zero)
            {
                DestroyIcon(smallIcon);
            }

            return result;
        }
        catch
        {
            return null;
        }
    }

    /// <summary>
    /// The image is copied into a new Bitmap, and the returned icon outlives that disposed bitmap
    /// because GetHicon creates a separate native icon.
    /// </summary>
    public static Icon ConvertToIcon(Image image)
    {
        Bitmap bitmap = new Bitmap(image);
        Icon result = Icon.FromHandle(bitmap.GetHicon());
        bitmap.Dispose();
        return result;
    }

    /// <summary>
    /// Splits on commas; a location without one gets "0" as its index, so "a.ico" gives {"a.ico",
    /// "0"}.
    /// </summary>
    public static string[] ParseIconLocation(string location)
    {
        string[] array = location.Split(new char[]
        {
            ','
        });
        string[] result;
        if (array.Length == 2)
        {
            // A leading minus is removed and 1 subtracted from the rest, so "-3" becomes "2"; the
            // number is parsed with the current culture.
            if (array[1][0].ToString() == "-")
            {
                array[1] = (double.Parse(array[1].Remove(0, 1)) - 1.0).ToString();
            }

            result = array;
        }
        else
        {
            if (array.Length < 2)
            {
                Array.Resize(ref array, 2);
            }

            array[1] = "0";
            result = array;
        }

        return result;
    }
}

using System;
using System.Runtime.InteropServices;

namespace Snippets.System.Windows.Forms.Interops
{
    /// <summary>
    /// The interfaces of the shell progress dialog that ProgressDialogClass implements, in the order
    /// of their native vtables (Windows SDK, shobjidl.h).
    /// </summary>
    [ComImport]
    [Guid("00000114-0000-0000-C000-000000000046")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IOleWindow
    {
        void GetWindow(out int phwnd);
        void ContextSensitiveHelp([In] int fEnterMode);
    }

    [ComImport]
    [Guid("EBBC7C04-315E-11D2-B62F-00C04F8EDB4C")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IProgressDialog
    {
        void StartProgressDialog(
            [In] int hwndParent, [In, MarshalAs(UnmanagedType.IUnknown)] object punkEnableModless,
            [In] ProgressDialogFlags dwFlags, [In] IntPtr pvResevered);
        void StopProgressDialog();
        void SetTitle([In, MarshalAs(UnmanagedType.LPWStr)] string pwzTitle);
        void SetAnimation([In] int hInstAnimation, [In] int idAnimation);
        [PreserveSig]
        int HasUserCancelled();
        void SetProgress([In] int dwCompleted, [In] int dwTotal);
        void SetProgress64(
            [In, MarshalAs(UnmanagedType.Currency)] decimal ullCompleted, [In, MarshalAs(UnmanagedType.Currency)] decimal ullTotal);
        void SetLine(
            [In] int dwLineNum, [In, MarshalAs(UnmanagedType.LPWStr)] string pwzString,
            [In] int fCompactPath, [In] IntPtr pvResevered);
        void SetCancelMsg([In, MarshalAs(UnmanagedType.LPWStr)] string pwzCancelMsg, [In] IntPtr pvResevered);
        void Timer([In] TimerAction dwTimerAction, [In] IntPtr pvResevered);
    }

    [ComImport]
    [Guid("EBBC7C04-315E-11D2-B62F-00C04F8EDB4C")]
    [CoClass(typeof(ProgressDialogClass))]
    public interface ProgressDialog : IProgressDialog
    {
    }

    [Flags]
    public enum ProgressDialogFlags
    {
        Modal = 0x1,
        AutoTime = 0x2,
        NoMinimize = 0x8,
        NoProgressBar = 0x10
    }

    public enum TimerAction
    {
        Reset = 0x1
    }
}

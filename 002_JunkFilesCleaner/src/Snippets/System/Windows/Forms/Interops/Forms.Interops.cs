/*
 * Declares a managed wrapper for a COM progress-dialog class, so other code can create it with new
 * and drive it through the interfaces it lists. The GUID names the COM class to create, and every
 * member is an extern stub the runtime forwards to that COM object, so the class holds no managed
 * state of its own.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security;
using System.Security.Permissions;

namespace Snippets.System.Windows.Forms.Interops
{
    #region Interop definitions
    /// <summary>
    /// ComImport together with the Guid makes constructing this type create the COM object
    /// registered under that identifier, not a managed instance.
    /// </summary>
    [ComImport]
    [Guid("F8383852-FCD3-11D1-A6B9-006097DF5BD4")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class ProgressDialogClass : IOleWindow, IProgressDialog, ProgressDialog
    {
        /// <summary>
        /// Extern members have no managed body; each call is routed to the matching method of the
        /// COM interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public extern virtual void ContextSensitiveHelp([In] int fEnterMode);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public extern virtual void GetWindow(out int phwnd);
        /// <summary>
        /// PreserveSig returns the native value unchanged, while the other members turn a failure
        /// result into an exception.
        /// </summary>
        [PreserveSig]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public extern virtual int HasUserCancelled();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public extern virtual void SetAnimation([In] int hInstAnimation, [In] int idAnimation);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public extern virtual void SetCancelMsg(
            [In, MarshalAs(UnmanagedType.LPWStr)] string pwzCancelMsg, [In] IntPtr pvResevered);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public extern virtual void SetLine(
            [In] int dwLineNum, [In, MarshalAs(UnmanagedType.LPWStr)] string pwzString,
            [In] int fCompactPath, [In] IntPtr pvResevered);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public extern virtual void SetProgress([In] int dwCompleted, [In] int dwTotal);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public extern virtual void SetProgress64(
            [In, MarshalAs(UnmanagedType.Currency)] decimal ullCompleted, [In, MarshalAs(UnmanagedType.Currency)] decimal ullTotal);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public extern virtual void SetTitle([In, MarshalAs(UnmanagedType.LPWStr)] string pwzTitle);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public extern virtual void StartProgressDialog(
            [In] int hwndParent, [In, MarshalAs(UnmanagedType.IUnknown)] object punkEnableModless,
            [In] ProgressDialogFlags dwFlags, [In] IntPtr pvResevered);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public extern virtual void StopProgressDialog();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public extern virtual void Timer([In] TimerAction dwTimerAction, [In] IntPtr pvResevered);
    }
    #endregion
}

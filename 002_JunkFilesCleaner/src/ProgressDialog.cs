/*
 * Wraps the shell progress dialog COM object: each setter sends its value to the COM object and
 * keeps a copy, so getters return the last value without asking the shell. The usual order is to
 * construct, optionally set texts or the animation, call Show or StartWithId to display the modal
 * dialog, then call an Update method per step and read its result as the cancel flag, and finally
 * Dispose. The animation library is loaded on first need and kept until Dispose.
 */
using System;
using System.Runtime.InteropServices;
using Snippets.System.IO;
using Snippets.System.Windows.Forms.Interops;
using ProgressStage = Snippets.System.Windows.Forms.ProgressDialog.StandardProgressAnimations;

namespace Snippets.System.Windows.Forms
{
public sealed partial class ProgressDialog : IDisposable
{
    [DllImport("kernel32", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
    private static extern int FreeLibrary(int module);
    [DllImport("kernel32", EntryPoint = "LoadLibraryA", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
    private static extern int LoadLibrary([MarshalAs(UnmanagedType.VBByRefStr)] ref string fileName);

    private string cancelMessage;
    private string line1 = string.Empty;
    private string line2 = string.Empty;
    private string line3 = string.Empty;
    private string title;
    /// <summary>
    /// Stays at decimal.MaxValue until Show or an UpdateProgress overload stores the caller's
    /// maximum.
    /// </summary>
    private decimal maximum = decimal.MaxValue;
    private ProgressStage animation = ProgressStage.Recycle;
    /// <summary>
    /// Read only by Show, where false adds NoProgressBar, so a later change applies from the next
    /// Show.
    /// </summary>
    private bool autoEstimate = true;
    /// <summary>
    /// Module handle of the animation library; zero means none is loaded yet.
    /// </summary>
    private int animationModule = 0;
    private IProgressDialog progressDialog = null;

    public ProgressDialog()
    {
        // The COM object must exist before the setters below, as each one calls into it.
        progressDialog = new ProgressDialogClass();
        SetLine1(ResourceStrings.LoadString(0x1234949));
        SetLine2(ResourceStrings.LoadString(0x1234973));
        SetTitle(ResourceStrings.LoadString(0x123489E));
    }

    public void Dispose()
    {
        if (progressDialog != null)
        {
            try
            {
                progressDialog.StopProgressDialog();
            }
            finally
            {
                // Runs even when StopProgressDialog throws, so the COM reference is always
                // released.
                Marshal.ReleaseComObject(progressDialog);
            }
        }
        // The animation library stays loaded from its first use until disposal, after the dialog is stopped.
        if (this.animationModule != 0)
        {
            FreeLibrary(this.animationModule);
        }
    }

    public bool IsCancelled()
    {
        return this.progressDialog.HasUserCancelled() != 0;
    }

    public void StopDialog()
    {
        this.progressDialog.StopProgressDialog();
    }

    public void StartTimer()
    {
        // Resets the shell's timer so the remaining-time estimate counts from this call.
        this.progressDialog.Timer(TimerAction.Reset, IntPtr.Zero);
    }

    /// <summary>
    /// Start and StartWithAnimation only set the title, first line and animation; nothing is shown
    /// until Show.
    /// </summary>
    public void Start(string title, string line1)
    {
        this.StartWithAnimation(title, line1, this.GetAnimation());
    }

    public void StartWithAnimation(string title, string line1, ProgressStage animation)
    {
        this.SetTitle(title);
        this.SetLine1(line1);
        this.SetAnimation(animation);
    }

    public void StartWithId(int ownerHandle)
    {
        this.Show(ownerHandle, this.GetTitle(), this.GetLine1());
    }

    public void Show(int ownerHandle, string title, string line1)
    {
        this.Show(ownerHandle, title, line1, this.GetMaximum());
    }

    public void Show(int ownerHandle, string title, string line1, decimal maximum)
    {
        // The field starts as Recycle without passing through SetAnimation, so the first Show
        // sends it there, which loads the library when the value is nonzero.
        if (this.animationModule == 0 & this.GetAnimation() == ProgressStage.Recycle)
        {
            this.SetAnimation(ProgressStage.Recycle);
        }
        ProgressDialogFlags flags = ProgressDialogFlags.Modal | ProgressDialogFlags.AutoTime | ProgressDialogFlags.NoMinimize;
        if (!this.autoEstimate)
        {
            flags |= ProgressDialogFlags.NoProgressBar;
        }
        this.SetMaximum(maximum);
        // Texts and animation are pushed before StartProgressDialog, so the dialog opens with them
        // already set.
        this.Start(title, line1);
        this.progressDialog.StartProgressDialog(ownerHandle, null, flags, IntPtr.Zero);
    }

    public bool Update(decimal value)
    {
        // Uses the stored maximum: after Show(h, t, l, 200), Update(50) reports 50 of 200.
        return this.UpdateProgress(value, this.GetMaximum(), null);
    }

    public bool UpdateProgress(decimal value, decimal maximum)
    {
        return this.UpdateProgress(value, maximum, null);
    }

    public bool UpdateWithText(decimal value, string text)
    {
        return this.UpdateProgress(value, this.GetMaximum(), text);
    }

    public bool UpdateProgress(decimal value, decimal maximum, string text)
    {
        this.SetMaximum(maximum);
        this.progressDialog.SetProgress64(value, maximum);
        // A null text leaves line two as it was.
        if (text != null)
        {
            this.SetLine2(text);
        }
        return this.IsCancelled();
    }

    public string GetCancelMessage()
    {
        return this.cancelMessage;
    }

    public void SetCancelMessage(string message)
    {
        this.progressDialog.SetCancelMsg(message, IntPtr.Zero);
        this.cancelMessage = message;
    }

    public string GetLine1()
    {
        return this.line1;
    }

    public void SetLine1(string text)
    {
        // The third argument asks the shell to compact a long path to fit the line.
        this.progressDialog.SetLine(1, text, 1, IntPtr.Zero);
        this.line1 = text;
    }

    public string GetLine2()
    {
        return this.line2;
    }

    public void SetLine2(string text)
    {
        this.progressDialog.SetLine(2, text, 1, IntPtr.Zero);
        this.line2 = text;
    }

    public string GetLine3()
    {
        return this.line3;
    }

    public void SetLine3(string text)
    {
        this.progressDialog.SetLine(3, text, 1, IntPtr.Zero);
        this.line3 = text;
    }

    public string GetTitle()
    {
        return this.title;
    }

    public void SetTitle(string text)
    {
        this.progressDialog.SetTitle(text);
        this.title = text;
    }

    public decimal GetMaximum()
    {
        return this.maximum;
    }

    public void SetMaximum(decimal value)
    {
        this.maximum = value;
    }

    public ProgressStage GetAnimation()
    {
        return this.animation;
    }

    public void SetAnimation(ProgressStage animation)
    {
        // The library is loaded once, on the first nonzero animation; a zero animation neither
        // loads it nor reaches the COM object, and only the stored field changes.
        if (this.animationModule == 0 & animation != 0)
        {
            string libraryName = ResourceStrings.LoadString(0x1234888);
            this.animationModule = LoadLibrary(ref libraryName);
        }
        if (animation != 0)
        {
            this.progressDialog.SetAnimation(this.animationModule, (short)animation);
        }
        this.animation = animation;
    }

    public bool GetAutoEstimate()
    {
        return this.autoEstimate;
    }

    public void SetAutoEstimate(bool value)
    {
        this.autoEstimate = value;
    }
}
}

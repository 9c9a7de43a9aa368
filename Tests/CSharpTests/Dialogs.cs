using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace CSharpTests
{
    /// <summary>
    /// Answers the message boxes that a job shows, in order (then OK), keeping their texts, and
    /// hands every other modal window to Other (left alone when it is null).
    /// </summary>
    internal sealed class Dialogs : IDisposable
    {
        private readonly Queue<DialogResult> answers;
        private readonly Timer timer = new Timer { Interval = 50 };
        private readonly HashSet<Form> seen = new HashSet<Form>();
        private readonly DateTime deadline = DateTime.Now.AddMinutes(1);
        public readonly List<string> Texts = new List<string>();
        public Action<Form> Other;

        public Dialogs(params DialogResult[] answers)
        {
            this.answers = new Queue<DialogResult>(answers);
            this.timer.Tick += this.Tick;
            this.timer.Start();
        }

        private void Tick(object sender, EventArgs e)
        {
            foreach (Form form in Application.OpenForms.Cast<Form>().ToList())
            {
                // A window still open after a minute is closed: a job that never ends fails its test, not the run.
                if (form.Modal && DateTime.Now > this.deadline)
                {
                    form.Close();
                }
                if (!form.Modal || !form.Visible || !this.seen.Add(form))
                {
                    continue;
                }
                if (form.GetType().Name == "MessageBoxForm")
                {
                    this.Texts.Add(Reflect.Get<string>(form, "msgbox_text"));
                    form.DialogResult = this.answers.Count > 0 ? this.answers.Dequeue() : DialogResult.OK;
                }
                else if (this.Other != null)
                {
                    this.Other(form);
                }
            }
        }

        /// <summary>
        /// Checks the folder alone in the window's drive list, as if it were a drive, and scans it
        /// through the window's own method, answering its message boxes.
        /// </summary>
        public static void ScanOnly(Form form, string driveList, string startScan, string dir)
        {
            ListView drives = Reflect.Get<ListView>(form, driveList);
            foreach (ListViewItem drive in drives.Items)
            {
                drive.Checked = false;
            }
            drives.Items.Add(new ListViewItem(dir) { Checked = true });
            // A window touched from the scan thread then throws: the scan must reach it through Invoke.
            Control.CheckForIllegalCrossThreadCalls = true;
            using (new Dialogs())
            {
                Reflect.Call(form, startScan);
            }
        }

        public void Dispose()
        {
            this.timer.Dispose();
        }
    }
}

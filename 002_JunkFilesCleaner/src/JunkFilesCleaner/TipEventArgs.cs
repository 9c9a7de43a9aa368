using System;

namespace JunkFilesCleaner
{
    /// <summary>
    /// Carries a single path to event handlers through a public field.
    /// </summary>
    public class TipEventArgs : EventArgs
    {
        public string Path;

        public TipEventArgs(string path)
        {
            this.Path = path;
        }
    }
}

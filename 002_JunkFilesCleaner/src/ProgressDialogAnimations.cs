namespace Snippets.System.Windows.Forms
{
    /// <summary>
    /// The animations of the shell progress dialog (animation resource ids of the shell library);
    /// Recycle is this file's other name for ToRecycleBinDelete.
    /// </summary>
    public sealed partial class ProgressDialog
    {
        public enum StandardProgressAnimations : short
        {
            FileMove = 160,
            ToRecycleBinDelete = 162,
            PermanentDelete = 164,
            Recycle = ToRecycleBinDelete
        }

        public StandardProgressAnimations ProgressAnimation
        {
            get { return this.GetAnimation(); }
            set { this.SetAnimation(value); }
        }
    }
}

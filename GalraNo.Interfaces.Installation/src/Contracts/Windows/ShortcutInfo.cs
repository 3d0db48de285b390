namespace GalraNo.Interfaces.Installation.Contracts.Windows
{
    /// <summary>
    /// Information needed to create a shortcut
    /// </summary>
    public class ShortcutInfo
    {
        /// <summary>
        /// Target the shortcut launches and where the shortcut file is written.
        /// </summary>
        public string ExecutablePath { get; set; }
        public string ShortcutFilePath { get; set; }
    }
}

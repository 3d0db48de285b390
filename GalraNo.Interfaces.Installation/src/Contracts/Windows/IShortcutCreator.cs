namespace GalraNo.Interfaces.Installation.Contracts.Windows
{
    public interface IShortcutCreator
    {
        void CreateShortcut(string executablePath, string shortcutFilePath);
    }
}

namespace GalraNo.Interfaces.Installation.Contracts.Windows
{
    public interface ISpecialFolderProvider
    {
        string GetDesktopPathForCurrentUser();
    }
}

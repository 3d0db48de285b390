namespace GalraNo.Interfaces.Installation.Contracts.FileSystem.Update
{
    /// <summary>What an update copies files for.</summary>
    public enum UpdateAction
    {
        BackingUpExistingFiles,
        Updating,
        RestoringBackedUpFiles
    }
}

// Written for the build from its callers (no declaration of it is in the repo).
namespace ImageGear.Formats
{
    /// <summary>
    /// How a save treats an existing file.
    /// </summary>
    public enum ImGearSavingModes
    {
        OVERWRITE,
        APPEND,
        INSERT,
        NEW_FILE,
        NEW_FILE_OR_OVERWRITE,
    }
}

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
        // Named by the TWAIN module (189) for saving each acquired page at its page number; a new
        // value, only its uniqueness matters.
        SaveSingleImage,
        // Named by the annotation module (160) among its page saving modes (replace a page of a stream); a
        // new value, only its uniqueness matters.
        REPLACE,
    }
}

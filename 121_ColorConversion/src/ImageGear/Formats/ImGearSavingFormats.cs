// Written for the build from its callers (no declaration of it is in the repo).
namespace ImageGear.Formats
{
    /// <summary>
    /// Format and compression a page is saved in: the ImGearFormats value in the low 16 bits, the
    /// ImGearCompressions value above them (see ImGearFileFormats.StringToFormatAndCompression).
    /// </summary>
    public enum ImGearSavingFormats
    {
        UNKNOWN = (int)ImGearFormats.UNKNOWN,
        BMP_UNCOMP = (int)ImGearFormats.BMP | ((int)ImGearCompressions.NONE << 16),
        PNG = (int)ImGearFormats.PNG | ((int)ImGearCompressions.DEFLATE << 16),
    }
}

// Written for the build from its callers (no declaration of it is in the repo).
namespace ImageGear.Formats
{
    /// <summary>
    /// How far a raster may be converted to fit a format's pixel formats.
    /// </summary>
    public enum ImGearRasterConversionModes
    {
        NONE,
        DIRECT_MATCH,
        NO_QUALITY_LOSS,
        ANY,
    }
}

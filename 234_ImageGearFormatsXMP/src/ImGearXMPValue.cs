using A;

namespace ImageGear.Formats.XMP
{
    /// <summary>
    /// Base for XMP values that can be set from a single text field through SD.
    /// </summary>
    public abstract class ImGearXMPValue
    {
        internal abstract void SD(string value);
    }
}

namespace ImageGear.Formats.XMP
{
    /// <summary>
    /// Base for XMP values that can be set from a single text field through SetValueFromString.
    /// </summary>
    public abstract class ImGearXMPValue
    {
        internal abstract void SetValueFromString(string value);
    }
}

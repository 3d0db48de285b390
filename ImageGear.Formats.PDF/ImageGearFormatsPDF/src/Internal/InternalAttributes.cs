namespace ImageGear.Formats.PDF.Internal
{
    /// <summary>
    /// Internal values 1, 2 and 4, which can be combined with bitwise OR.
    /// </summary>
    internal enum InternalAttributes
    {
        Attribute1 = 1,
        Attribute2 = 2,
        Attribute4 = 4
    }
}

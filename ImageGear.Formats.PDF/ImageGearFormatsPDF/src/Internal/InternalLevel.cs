namespace ImageGear.Formats.PDF.Internal
{
    /// <summary>
    /// Internal levels numbered from zero to four in the order listed.
    /// </summary>
    internal enum InternalLevel
    {
        Level0,
        Level1,
        Level2,
        Level3,
        Level4
    }
}

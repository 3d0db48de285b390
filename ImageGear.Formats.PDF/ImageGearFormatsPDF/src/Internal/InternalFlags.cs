namespace ImageGear.Formats.PDF.Internal
{
    /// <summary>
    /// Internal single-bit values from 1 to 16, which can be combined with bitwise OR.
    /// </summary>
    internal enum InternalFlags
    {
        Flag1 = 1,
        Flag2 = 2,
        Flag4 = 4,
        Flag8 = 8,
        Flag16 = 16
    }
}

namespace ImageGear.Formats.PDF.Internal
{
    /// <summary>
    /// Internal modes numbered from zero to four in the order listed.
    /// </summary>
    internal enum InternalMode
    {
        Mode0,
        Mode1,
        Mode2,
        Mode3,
        Mode4
    }
}

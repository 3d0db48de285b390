namespace ImageGear.Formats.PDF.Internal
{
    /// <summary>
    /// Internal option bits 1, 64 and 128, which can be combined with bitwise OR.
    /// </summary>
    internal enum InternalOptions
    {
        Option1 = 1,
        Option64 = 64,
        Option128 = 128
    }
}

namespace ImageGear.Formats.PDF.Internal
{
    /// <summary>
    /// Internal kinds from zero to four; Default shares zero with Kind0, so the two compare equal.
    /// </summary>
    internal enum InternalKind
    {
        Kind0 = 0,
        Kind1 = 1,
        Kind2 = 2,
        Kind3 = 3,
        Kind4 = 4,
        Default = 0
    }
}

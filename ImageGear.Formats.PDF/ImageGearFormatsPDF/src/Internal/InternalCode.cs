namespace ImageGear.Formats.PDF.Internal
{
    /// <summary>
    /// Internal codes; None is zero, and the other two members have the fixed values 56 and 102.
    /// </summary>
    internal enum InternalCode
    {
        None,
        Code56 = 56,
        Code102 = 102
    }
}

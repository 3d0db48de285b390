namespace ImageGear.Formats.PDF.Internal
{
    /// <summary>
    /// Internal states numbered from zero to two in the order listed.
    /// </summary>
    internal enum InternalState
    {
        State0,
        State1,
        State2
    }
}

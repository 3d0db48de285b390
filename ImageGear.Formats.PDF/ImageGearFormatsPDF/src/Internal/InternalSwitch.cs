namespace ImageGear.Formats.PDF.Internal
{
    /// <summary>
    /// A two-state switch: Off is zero and On is one.
    /// </summary>
    internal enum InternalSwitch
    {
        Off,
        On
    }
}

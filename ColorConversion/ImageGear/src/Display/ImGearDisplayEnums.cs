// Written for the build from its callers (no declaration of it is in the repo).
namespace ImageGear.Display
{
    /// <summary>
    /// What a change of the scroll bars was.
    /// </summary>
    public enum ImGearScrollChangeType
    {
        PageScrolled,
        ScrollBarEnabledChanged,
        ScrollBarVisibleChanged,
    }

    /// <summary>
    /// Handles ImGearPageDisplay.ScrollChanged.
    /// </summary>
    public delegate void ImGearScrollChangedEventHandler(object sender, ImGearScrollChangedEventArgs e);

    /// <summary>
    /// The scroll bar ImGearPageDisplay reads or sets.
    /// </summary>
    internal enum ScrollBarId
    {
        Horizontal,
        Vertical,
    }

    /// <summary>
    /// Which display settings SetActualZoom takes over.
    /// </summary>
    internal enum GetRule
    {
        All,
    }

    /// <summary>
    /// How a page is resized for drawing (from its IImGearResample setting).
    /// </summary>
    internal enum ResizeMethod
    {
        None,
        Bilinear,
    }
}

/*
 * Seven int-backed constants; ZOOM_None is 0, ZOOM_TwoX 1 and ZOOM_QuarterX 6.
 */
namespace FXSHP50GLib
{
    public enum enumShowZoomed
    {
        ZOOM_None,
        ZOOM_TwoX,
        ZOOM_ThreeX,
        ZOOM_FourX,
        ZOOM_HalfX,
        ZOOM_ThirdX,
        ZOOM_QuarterX
    }
}

// enumPictureAlign of the control family, as the shape control's type library (257) declares it; the AxHost wrapper (224) types its properties with it.
namespace FXRTX50GLib
{
    /// <summary>
    /// Values 0 to 8 grouped left, right, then center, each group ordered top, middle, bottom.
    /// </summary>
    public enum enumPictureAlign
    {
        PALIGN_LeftTop,
        PALIGN_LeftMiddle,
        PALIGN_LeftBottom,
        PALIGN_RightTop,
        PALIGN_RightMiddle,
        PALIGN_RightBottom,
        PALIGN_CenterTop,
        PALIGN_CenterMiddle,
        PALIGN_CenterBottom
    }
}

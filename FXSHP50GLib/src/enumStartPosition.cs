/*
 * Eight int-backed constants numbered 0 to 7; unlike enumPictureAlign there is no center-middle
 * member, so POS_CenterBottom is 7.
 */
namespace FXSHP50GLib
{
    public enum enumStartPosition
    {
        POS_LeftTop,
        POS_LeftMiddle,
        POS_LeftBottom,
        POS_RightTop,
        POS_RightMiddle,
        POS_RightBottom,
        POS_CenterTop,
        POS_CenterBottom
    }
}

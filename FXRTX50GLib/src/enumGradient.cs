// enumGradient of the control family, as the shape control's type library (257) declares it; the AxHost wrapper (224) types its properties with it.
namespace FXRTX50GLib
{
    /// <summary>
    /// Values 0 to 19 come in pairs of opposite directions, for example GS_LeftToRight 0 and
    /// GS_RightToLeft 1; inserting a member breaks every pair after it.
    /// </summary>
    public enum enumGradient
    {
        GS_LeftToRight,
        GS_RightToLeft,
        GS_TopToBottom,
        GS_BottomToTop,
        GS_OutsideToCenter,
        GS_CenterToOutside,
        GS_Diagonal_TLBR,
        GS_Diagonal_BRTL,
        GS_Diagonal_TRBL,
        GS_Diagonal_BLTR,
        GS_Diagonal_TLBR_ToCenter,
        GS_Diagonal_CenterTo_TLBR,
        GS_Diagonal_TRBL_ToCenter,
        GS_Diagonal_CenterTo_TRBL,
        GS_EllipseToCenter,
        GS_EllipseFromCenter,
        GS_HorizontalToCenter,
        GS_HorizontalFromCenter,
        GS_VerticalToCenter,
        GS_VerticalFromCenter
    }
}

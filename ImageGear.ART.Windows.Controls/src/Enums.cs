// Written from the callers in 220: enums that the annotation controls use and no file declares.
namespace ImageGear.ART.Windows.Controls
{
    /// <summary>
    /// What the annotator does with the mouse (Annotator.Mode): edit marks, run their actions, or only view.
    /// Values: only uniqueness matters (no file gives them).
    /// </summary>
    public enum Mode
    {
        Edit,
        Run,
        View
    }

    /// <summary>
    /// The handle under the cursor: a side or corner of a mark's bounds, or one of its points.
    /// Values: only uniqueness matters (no file gives them).
    /// </summary>
    public enum ResizeType
    {
        Point,
        N,
        NE,
        E,
        SE,
        S,
        SW,
        W,
        NW
    }

    /// <summary>
    /// Why a mark was changed (ModifyMarkEventArgs.Reason).
    /// Values: only uniqueness matters (no file gives them).
    /// </summary>
    public enum ModifyReason
    {
        AttributeChange,
        Move,
        TextEdit
    }

    /// <summary>
    /// Where marks may be created and moved: the visible part of the view (Device) or the image.
    /// The members and values are those of the WinForms annotator's ImGearARTInteractionArea (074).
    /// </summary>
    public enum InteractionArea
    {
        Device = 0,
        Image = 1
    }
}

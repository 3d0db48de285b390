/*
 * Sixteen int-backed constants, each with an explicit value, rising from 1 to 16 in declaration
 * order.
 */
namespace FXSHP50GLib
{
    public enum enumDrawMode
    {
        /// <summary>
        /// Numbering starts at 1, so default(enumDrawMode), which is 0, matches no named member.
        /// </summary>
        PEN_Blackness = 1,
        PEN_NotMergePen = 2,
        PEN_MaskNotPen = 3,
        PEN_NotCopyPen = 4,
        PEN_MaskPenNot = 5,
        PEN_Invert = 6,
        PEN_Xor = 7,
        PEN_NotMaskPen = 8,
        PEN_MaskPen = 9,
        PEN_NotXorPen = 10,
        PEN_Nop = 11,
        PEN_MergeNotPen = 12,
        PEN_CopyPen = 13,
        PEN_MergePenNot = 14,
        PEN_MergePen = 15,
        PEN_Whiteness = 16
    }
}

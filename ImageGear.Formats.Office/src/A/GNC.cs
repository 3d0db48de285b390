// Written from its callers (part 186): no file of the part holds this class. It reads a paragraph's
// w:pBdr into a PowerPoint build style (VQC.IB). The Word build's reader (ASC.J) makes each edge with the
// Word border CSC over the Word context ONC; which border class the PowerPoint build makes its edges with
// and under which style property it keeps them is in no file, so J stops with an error.
namespace A
{
    using ImageGear.Core;

    internal static class GNC
    {
        public static void J(DocumentFormat.OpenXml.Wordprocessing.ParagraphBorders borders, VQC style, UVC context)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The presentation paragraph borders (GNC.J) are not in the files: how a PowerPoint style keeps a paragraph's borders is missing.");
        }
    }
}

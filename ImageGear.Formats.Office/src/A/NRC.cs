// Written from its callers (part 186): no file of the part holds this class. It is a PowerPoint shape's
// paragraph styles (HQC.ParaStyles), given by the slide's colour map for the placeholder type (CTC.P) and
// merged with a shape style's font reference or a text body's list style (D, which gives a new set). The
// readable TextListStyle (A/A.cs) does the same merges over its nine levels (Merge); it is not joined here
// because its list-style merge takes another element type and a colour map. How the merge is done for this
// set is in no file, so D stops with an error.
namespace A
{
    using DocumentFormat.OpenXml.Drawing;
    using ImageGear.Core;

    internal class NRC
    {
        private const string NoRules = "The paragraph style set (NRC) is not in the files: how a font reference or list style is merged into it is missing.";

        public NRC D(FontReference fontReference)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public NRC D(ListStyle listStyle)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }
    }
}

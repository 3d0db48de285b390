// Written from its callers (part 186): no file of the part holds this class. It is a slide's colour map
// (JYC.L): made for the presentation context, filled from the slide master (N) and overridden by a layout's
// or slide's colour mapping (O); a shape's colours and fills are resolved through it. How the theme and
// mapping are read is in no file, so N, O, S, T (the theme entry of a scheme colour, which XWC reads
// through its IB), the theme's line style (Q) and fill (R) at an index and the text styles of a kind of
// placeholder (P) stop with an error.
namespace A
{
    using DocumentFormat.OpenXml.Packaging;
    using ImageGear.Core;

    internal class CTC
    {
        private const string NoRules = "The colour map (CTC) is not in the files: how a master's theme and a colour mapping are read is missing.";

        private readonly UVC context;

        public CTC(UVC context)
        {
            this.context = context;
        }

        public void N(SlideMasterPart master)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public void O(DocumentFormat.OpenXml.Drawing.OverrideColorMapping mapping)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public NRC P(BTC textStyleKind)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public DocumentFormat.OpenXml.Drawing.Color2Type T(DocumentFormat.OpenXml.Drawing.SchemeColorValues schemeColor)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public ZYC Q(uint index)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public ElementFill R(uint index)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public ElementFill S()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }
    }
}

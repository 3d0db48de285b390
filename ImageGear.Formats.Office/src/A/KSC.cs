// Written from its callers (part 186): no file of the part holds this class. It is the PowerPoint build's
// text run (the twin of the Word build's ZRC, over the Nopi element model): its text, its style (VQC, from
// NopiElement), its column (XC) and the text pieces (VUC) it holds, which attach their elements under its
// element; its text runs (PYC) and text source (TOC) point back to it. ZRC itself is not used for it: its
// style is the Word build's NVC and its element the Word model's, where VUC and BUC need the Nopi ones.
// How a run is read from a:r and cloned is in no file, so Clone stops with an error.
namespace A
{
    using System.Collections.Generic;
    using ImageGear.Core;

    internal class KSC : NopiElement
    {
        private readonly List<NopiElement> content = new List<NopiElement>();

        public KSC(VCD element) : base(element)
        {
        }

        public string Text { get; set; }

        public int XC { get; set; }

        public List<NopiElement> Content
        {
            get { return content; }
        }

        public override NopiElement Clone(JWD target)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The presentation text run (KSC) is not in the files: how a run is read and cloned is missing.");
            return null;
        }
    }
}

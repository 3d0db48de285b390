// Written from its callers (part 186): no file of the part holds this class. It is the Excel build's path
// element (an LMC) that a run's underline and strikethrough are drawn with (KTC): made beside the run
// (TD), given a colour (KD), width (JD) and dash array (LD) of the base, then cleared (HF), moved to the
// line's start (BD), drawn to its end (KF) and written out (IF). It is the Excel build's copy of the Word
// build's path PUC, whose path data is made of command letters read from the part's hidden string table;
// which entries an Excel path's letters are is not in the files and the table is not decoded, so making
// one (TD) stops with an error.
namespace A
{
    using ImageGear.Core;

    internal class YXC : LMC
    {
        private const string NoRules = "The sheet path (YXC) is not in the files: the path data's command letters are missing.";

        private YXC(VCD element) : base(element)
        {
        }

        public static YXC TD(VCD owner, string name, bool before)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public void HF()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public void BD(double x, double y, bool relative)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public void KF(double x, double y, bool relative)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public void IF()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public override LMC WC(JWD document)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }
    }
}

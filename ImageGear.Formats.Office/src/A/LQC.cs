// Written from its callers (part 186): no file of the part holds this class. It is the Excel build's
// measuring text source (NTC.FirstLineMetricsOfText sets the run to measure, C, and formats lines from it),
// beside its paragraph source XRC. How it splits the run into text runs is in no file (the Word build's
// GYC does it with its own run classes), so GetTextRun stops with an error; the other two members answer as
// XRC's do.
namespace A
{
    using System;
    using System.Windows.Media.TextFormatting;
    using ImageGear.Core;
    using ImageGear.Formats.Office.Internal;

    internal class LQC : TextSource
    {
        private readonly ZWC context;
        private GOC run;

        public LQC(ZWC context)
        {
            this.context = context;
        }

        public GOC C
        {
            set { run = value; }
        }

        public override TextRun GetTextRun(int textSourceCharacterIndex)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The measuring text source (LQC) is not in the files: how a measured run is split into text runs is missing.");
            return null;
        }

        public override TextSpan<CultureSpecificCharacterBufferRange> GetPrecedingText(int textSourceCharacterIndexLimit)
        {
            throw new NotSupportedException(JZC.B(4288));
        }

        public override int GetTextEffectCharacterIndexFromTextSourceCharacterIndex(int textSourceCharacterIndex)
        {
            throw new NotSupportedException(JZC.B(4288));
        }
    }
}

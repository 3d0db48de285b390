// Written from its callers (part 186): no file of the part holds this class. It is the Word build's tab
// inline, the twin of the PowerPoint build's YNC (A/YNC.cs): the same default tab step (here
// ms_defaultTabStepLogicalDpi, set by ONC from the document's settings) and the same tab-stop lists, so the
// stop class is YNC's XNC and the list helpers are YNC's: VE = ND (read the stops), EH = OD (combine),
// FH = PD (move or mirror about the line start), GH = QD (next default stop, with this build's step).
// Like the Word build's other inlines (YMC in XMC.cs, SOC), it makes its text run (a PPC over itself) when it
// is made and hands it out through BE, as YNC does with its AUC. How the Word build sizes a tab against its
// line (the run spans, text line and paragraph PPC hands it) is in no file, so SD stops with an error.
namespace A
{
    using System.Collections.Generic;
    using System.Windows;
    using System.Windows.Media.TextFormatting;
    using DocumentFormat.OpenXml.Wordprocessing;
    using ImageGear.Core;

    internal class CXC : XMC
    {
        private const string NoRules = "The Word tab inline's layout (CXC) is not in the files: how a tab is sized against its line is missing.";

        internal static double ms_defaultTabStepLogicalDpi;

        private List<YNC.XNC> customTabStops;
        private IList<TextSpan<TextRun>> runSpans;
        private TextLine textLine;
        private NNC paragraph;
        private readonly PPC textRun;

        public CXC(NVC style, ONC settings) : base(null)
        {
            BoundingBox.H = ms_defaultTabStepLogicalDpi;
            Style = style;
            textRun = new PPC(this, settings);
        }

        public override int AE
        {
            get { return 1; }
        }

        public List<YNC.XNC> CustomTabStops
        {
            get { return customTabStops; }
            set { customTabStops = value; }
        }

        public IList<TextSpan<TextRun>> RunSpans
        {
            get { return runSpans; }
            set { runSpans = value; }
        }

        public TextLine TextLine
        {
            get { return textLine; }
            set { textLine = value; }
        }

        public NNC Paragraph
        {
            get { return paragraph; }
            set { paragraph = value; }
        }

        public static List<YNC.XNC> VE(Tabs tabs)
        {
            return YNC.ND(tabs);
        }

        public static List<YNC.XNC> EH(List<YNC.XNC> first, List<YNC.XNC> second)
        {
            return YNC.OD(first, second);
        }

        public static void FH(List<YNC.XNC> tabStops, double lineStart, bool isLeftToRight)
        {
            YNC.PD(tabStops, lineStart, isLeftToRight);
        }

        public static double GH(double position, double tabPosition, FlowDirection flowDirection)
        {
            if (flowDirection == FlowDirection.LeftToRight)
            {
                while (tabPosition <= position || System.Math.Abs(tabPosition - position) < 1)
                    tabPosition += ms_defaultTabStepLogicalDpi;
            }
            else
            {
                while (tabPosition >= position || System.Math.Abs(tabPosition - position) < 1)
                    tabPosition -= ms_defaultTabStepLogicalDpi;
            }
            return tabPosition;
        }

        public override SMC ND(JWD context)
        {
            return this;
        }

        public override TextRun BE(ONC context)
        {
            return textRun;
        }

        public override void SD(double X, double Y, double maxW, double maxH, double baseline, FlowDirection direction, ONC normalFont)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }
    }
}

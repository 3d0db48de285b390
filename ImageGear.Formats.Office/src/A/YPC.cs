// Written from its callers (part 186): no file of the part holds this class. It is a PowerPoint text
// paragraph in the Nopi element model: HQC lays out a text body's a:p one after the other (ND, from the
// paragraph, the previous one, the frame's element, the width, the list styles, the body properties, the
// slide and the body's numbering counters), UOC takes its text runs (YC), Inlines holds its run elements
// (VQC.X reads their styles), and a style keeps its spacing and indentation under JB and HB (VQC.T, AOC;
// UWC names the indentation HB), its alignment under GB, direction under EB, line spacing rule and amount
// under MB and LB (VQC.T), and a Word paragraph style's font size and family under OB and NB (BUC). Those
// are registered under names from the part's hidden string table, which stays unread, and how a paragraph
// is read and laid out is in no file, so those members stop with an error naming what is missing.
namespace A
{
    using System.Collections.Generic;
    using System.Windows;
    using System.Windows.Media.TextFormatting;
    using DocumentFormat.OpenXml.Drawing;
    using ImageGear.Core;

    internal class YPC : NopiElement
    {
        private const string NoRules = "The presentation paragraph (YPC) is not in the files: how a paragraph is read and laid out is missing.";

        public static readonly DependencyProperty JB = Unregistered();

        public static readonly DependencyProperty HB = Unregistered();

        public static readonly DependencyProperty GB = Unregistered();

        public static readonly DependencyProperty EB = Unregistered();

        public static readonly DependencyProperty MB = Unregistered();

        public static readonly DependencyProperty LB = Unregistered();

        public static readonly DependencyProperty OB = Unregistered();

        public static readonly DependencyProperty NB = Unregistered();

        protected YPC(VCD element) : base(element)
        {
        }

        public List<NopiRunElement> Inlines { get; } = new List<NopiRunElement>();

        private static DependencyProperty Unregistered()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The presentation paragraph's style properties (YPC.JB, HB, GB, EB, MB, LB, OB, NB) are registered under names from the hidden string table, which is not decoded.");
            return null;
        }

        public static YPC ND(Paragraph paragraph, YPC previous, VCD parent, double width, NRC styles, ZQC bodyProperties, JYC slide, IDictionary<int, VVC> numbering)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public TextRun YC(int textSourceCharacterIndex, UVC context)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public override NopiElement Clone(JWD target)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }
    }
}

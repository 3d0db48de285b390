/*
 * A paragraph element in the spreadsheet layout. It owns an ordered list of inline runs, whose XML
 * elements are children of its binding element, and its own extra content such as a background
 * fill and a frame. The static constructor registers the paragraph's dependency properties with
 * defaults; NE creates numbered instances, and WD clears the static default style, shared text and
 * counter. During text formatting FD returns runs by character position and splits a text inline
 * when the position falls inside it. XC then builds the background and frame from the style, AD
 * moves everything by an offset, and CD resizes or removes the background fill.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.TextFormatting;
using DocumentFormat.OpenXml.Spreadsheet;

namespace A
{
    internal class LTC : MMC
    {
        private const string ParagraphTag = "p";

        private const string ShadingTag = "shd";

        public static readonly DependencyProperty ZB;

        public static readonly DependencyProperty AC;

        public static readonly DependencyProperty BC;

        public static readonly DependencyProperty IB;

        public static readonly DependencyProperty CC;

        public static readonly DependencyProperty DC;

        public static readonly DependencyProperty FB;

        public static readonly DependencyProperty EC;

        public static readonly DependencyProperty FC;

        public static readonly DependencyProperty GC;

        public static readonly DependencyProperty HC;

        public static readonly DependencyProperty IC;

        /// <summary>
        /// Static, so one default is shared by all paragraphs until WD clears it.
        /// </summary>
        private static AXC defaultStyle;

        private static string sharedText;

        /// <summary>
        /// Numbers the paragraph IDs in NE; it is shared across instances and reset by WD or
        /// ZE(true).
        /// </summary>
        private static int counter;

        /// <summary>
        /// When set, replaces the base element as BindingElement, so inlines and fills attach to it
        /// instead.
        /// </summary>
        private VCD bindingElementSubstitution;

        /// <summary>
        /// Order matters: FD counts character positions through this list, and LinkInlines chains
        /// neighbours from it.
        /// </summary>
        private List<OMC> inlines;

        private JPC firstLineMetrics;

        private double lastLineHeight;

        /// <summary>
        /// Extra elements created by XC and AF; AD moves them with the paragraph, and CD looks for
        /// the background fill among them.
        /// </summary>
        private List<LMC> ownContent;

        /// <summary>
        /// The getter returns null when no default is set; otherwise it returns the result of N()
        /// on the stored style rather than the stored instance.
        /// </summary>
        public static AXC UD
        {
            get
            {
                if (defaultStyle == null)
                {
                    AXC style = null;
                    return style;
                }
                return defaultStyle.N();
            }
            set
            {
                defaultStyle = value;
            }
        }

        public static string VD
        {
            get
            {
                return sharedText;
            }
            set
            {
                sharedText = value;
            }
        }

        public override VCD BindingElement
        {
            get
            {
                VCD element = BindingElementSubstitution;
                if (element == null)
                {
                    element = base.BindingElement;
                }
                return element;
            }
        }

        public VCD BindingElementSubstitution
        {
            get
            {
                return bindingElementSubstitution;
            }
            set
            {
                bindingElementSubstitution = value;
            }
        }

        public List<OMC> Inlines
        {
            get
            {
                return inlines;
            }
            private set
            {
                inlines = value;
            }
        }

        /// <summary>
        /// Sum of every inline's ED, the unit FD counts positions in; inlines with ED 5 and 4 give
        /// 9.
        /// </summary>
        public int YE
        {
            get
            {
                int num = 0;
                using (List<OMC>.Enumerator enumerator = Inlines.GetEnumerator())
                {
                    while (enumerator.MoveNext())
                    {
                        OMC current = enumerator.Current;
                        num = num + current.ED;
                    }
                }
                return num;
            }
        }

        /// <summary>
        /// Finds the top of the first line's text. The first inline with HD false sets the line top
        /// (its box G), and among the following inlines with that same top the smallest TC.G wins.
        /// The first inline with a different top ends the scan. The result keeps the paragraph's x,
        /// width and height with that y, and is passed to the IOC stored under FB when there is
        /// one. With no inlines, no style or no inline with HD false, the base value is returned.
        /// </summary>
        public override NPD TC
        {
            get
            {
                if (Inlines.Count == 0 || Style == null)
                {
                    return base.TC;
                }
                // -1 marks that no qualifying inline has been found yet.
                double lineTop = -1;
                double num = -1;
                using (List<OMC>.Enumerator enumerator = Inlines.GetEnumerator())
                {
                    while (enumerator.MoveNext())
                    {
                        OMC current = enumerator.Current;
                        if (current.HD)
                        {
                            continue;
                        }
                        lineTop = current.BoundingBox.G;
                        num = current.TC.G;
                        break;
                    }
                }
                if (lineTop == -1)
                {
                    return base.TC;
                }
                using (List<OMC>.Enumerator enumerator = Inlines.GetEnumerator())
                {
                    while (enumerator.MoveNext())
                    {
                        OMC current = enumerator.Current;
                        if (current.HD)
                        {
                            continue;
                        }
                        if (lineTop != current.BoundingBox.G)
                        {
                            break;
                        }
                        NPD textBox = current.TC;
                        if (textBox.G < num)
                        {
                            num = textBox.G;
                        }
                    }
                }
                NPD box = new NPD(base.BoundingBox.F, num, base.BoundingBox.H, base.BoundingBox.I);
                IOC style = null;
                if (Style.S<IOC>(LTC.FB, ref style))
                {
                    style.N(box);
                }
                return box;
            }
        }

        public JPC FirstLineMetrics
        {
            get
            {
                return firstLineMetrics;
            }
            set
            {
                firstLineMetrics = value;
            }
        }

        public double LastLineHeight
        {
            get
            {
                return lastLineHeight;
            }
            set
            {
                lastLineHeight = value;
            }
        }

        private List<LMC> OwnContent
        {
            get
            {
                return ownContent;
            }
            set
            {
                ownContent = value;
            }
        }

        /// <summary>
        /// Registers the dependency properties with defaults: left-to-right flow, bottom vertical
        /// alignment, left text alignment, false for CC, NaN for EC, no wrapping, a fixed font
        /// family for FC, and 11 times PXC.B for GC. IB, DC, FB and IC default to null.
        /// </summary>
        static LTC()
        {
            LTC.ZB = DependencyProperty.Register(JZC.B(2983), typeof(FlowDirection), typeof(LTC), new PropertyMetadata((object)FlowDirection.LeftToRight));
            LTC.AC = DependencyProperty.Register(JZC.B(3010), typeof(VerticalAlignmentValues), typeof(LTC), new PropertyMetadata((object)VerticalAlignmentValues.Bottom));
            LTC.BC = DependencyProperty.Register(JZC.B(3045), typeof(TextAlignment), typeof(LTC), new PropertyMetadata((object)TextAlignment.Left));
            LTC.IB = DependencyProperty.Register(JZC.B(3072), typeof(BWC), typeof(LTC), new PropertyMetadata((PropertyChangedCallback)null));
            LTC.CC = DependencyProperty.Register(JZC.B(3095), typeof(bool), typeof(LTC), new PropertyMetadata((object)false));
            LTC.DC = DependencyProperty.Register(JZC.B(3126), typeof(WRC), typeof(LTC), new PropertyMetadata((PropertyChangedCallback)null));
            LTC.FB = DependencyProperty.Register(JZC.B(3141), typeof(IOC), typeof(LTC), new PropertyMetadata((PropertyChangedCallback)null));
            LTC.EC = DependencyProperty.Register(JZC.B(3154), typeof(double), typeof(LTC), new PropertyMetadata((object)double.NaN));
            LTC.FC = DependencyProperty.Register(JZC.B(3206), typeof(System.Windows.Media.FontFamily), typeof(LTC), new PropertyMetadata((object)new System.Windows.Media.FontFamily(JZC.B(315))));
            LTC.GC = DependencyProperty.Register(JZC.B(3253), typeof(double), typeof(LTC), new PropertyMetadata((object)(11d * PXC.B)));
            LTC.HC = DependencyProperty.Register(JZC.B(16214), typeof(TextWrapping), typeof(LTC), new PropertyMetadata((object)TextWrapping.NoWrap));
            LTC.IC = DependencyProperty.Register(JZC.B(16231), typeof(QXC), typeof(LTC), new PropertyMetadata((PropertyChangedCallback)null));
        }

        /// <summary>
        /// Starts with no substitution, empty inline and own-content lists, no first-line metrics
        /// and a last-line height of zero.
        /// </summary>
        public LTC(VCD element) : base(element)
        {
            BindingElementSubstitution = null;
            Inlines = new List<OMC>();
            OwnContent = new List<LMC>();
            FirstLineMetrics = null;
            LastLineHeight = 0;
        }

        /// <summary>
        /// Clears all static state so the next use starts with no default style, no shared text and
        /// IDs from zero.
        /// </summary>
        public static void WD()
        {
            UD = null;
            VD = null;
            ZE(true);
        }

        /// <summary>
        /// Resets the ID counter only when reset is true; false leaves it as it is.
        /// </summary>
        public static void ZE(bool reset)
        {
            if (reset)
            {
                LTC.counter = 0;
            }
        }

        /// <summary>
        /// Uses only the document (SP) of the given element: creates a new element in it, wraps it
        /// in a paragraph, numbers it from the shared counter and sets the style. JTC uses this for
        /// a merged cell's content.
        /// </summary>
        public static LTC NE(VCD element, AXC style)
        {
            JWD document = element.SP;
            VCD paragraphElement = document.CreateElement(string.Empty, JZC.B(1057), JZC.B(1060)) as VCD;
            LTC paragraph = new LTC(paragraphElement);
            paragraph.ID = JZC.B(2968) + Convert.ToString(LTC.counter++, CultureInfo.InvariantCulture);
            paragraph.Style = style;
            return paragraph;
        }

        /// <summary>
        /// Returns this paragraph itself, whatever document is passed.
        /// </summary>
        public override LMC WC(JWD document)
        {
            return this;
        }

        /// <summary>
        /// Builds the paragraph's own decorations from its style: a fill over the bounding box when
        /// MMC.H holds a background brush, then a frame when IC holds a QXC. Does nothing without a
        /// style.
        /// </summary>
        public override void XC()
        {
            if (Style == null)
            {
                return;
            }
            Brush background = null;
            if (Style.S<Brush, LTC>(MMC.H, ref background))
            {
                // The fill gets the binding element's first child as its reference element and a
                // fixed ID, which CD later uses to find it.
                JNC fill = JNC.TD(BindingElement.SP, BindingElement.FirstChild as VCD, base.BoundingBox, background);
                fill.ID = JZC.B(2971);
                OwnContent.Add(fill);
            }
            QXC frame = null;
            if (Style.S<QXC>(LTC.IC, ref frame))
            {
                AF(frame);
            }
        }

        /// <summary>
        /// Passes this paragraph, its bounding box and its OwnContent list to QXC.E.
        /// </summary>
        public void AF(QXC frame)
        {
            QXC.E(frame, this, base.BoundingBox, OwnContent);
        }

        /// <summary>
        /// Moves the paragraph, each inline and each own-content element by the same offset so they
        /// stay aligned.
        /// </summary>
        public override void AD(double dx, double dy)
        {
            base.AD(dx, dy);
            using (List<OMC>.Enumerator enumerator = Inlines.GetEnumerator())
            {
                while (enumerator.MoveNext())
                {
                    OMC current = enumerator.Current;
                    current.AD(dx, dy);
                }
            }
            using (List<LMC>.Enumerator enumerator1 = OwnContent.GetEnumerator())
            {
                while (enumerator1.MoveNext())
                {
                    LMC current1 = enumerator1.Current;
                    current1.AD(dx, dy);
                }
            }
        }

        /// <summary>
        /// Updates the first own-content fill that carries the background-fill ID. A null box
        /// removes the fill from OwnContent and from the XML tree; otherwise each coordinate that
        /// differs is written to both the fill's property and its bounding box. Returning right
        /// after the removal stops the foreach from continuing over the changed list.
        /// </summary>
        public override void CD(NPD box)
        {
            foreach (LMC item in OwnContent)
            {
                JNC fill = item as JNC;
                if (fill == null)
                {
                    continue;
                }
                if (fill.ID == JZC.B(2971))
                {
                    if (box == null)
                    {
                        OwnContent.Remove(fill);
                        fill.BindingElement.ParentNode.RemoveChild(fill.BindingElement);
                        return;
                    }
                    if (box.F != fill.BoundingBox.F)
                    {
                        fill.UC = fill.BoundingBox.F = box.F;
                    }
                    if (box.G != fill.BoundingBox.G)
                    {
                        fill.VC = fill.BoundingBox.G = box.G;
                    }
                    if (box.H != fill.BoundingBox.H)
                    {
                        fill.RD = fill.BoundingBox.H = box.H;
                    }
                    if (box.I != fill.BoundingBox.I)
                    {
                        fill.SD = fill.BoundingBox.I = box.I;
                        return;
                    }
                    return;
                }
            }

        }

        /// <summary>
        /// Returns the run that starts at a character position, with num holding the start of
        /// inline i. At an inline's start it returns that inline's run. Inside inline i-1 it splits
        /// that inline so the tail starts exactly at the position, inserts the tail after it in the
        /// XML and the list, and returns the tail's run. The inline being split must be a GOC.
        /// Positions at or past the total length return an end-of-paragraph run.
        /// </summary>
        public TextRun FD(int position, ZWC context)
        {
            int num = 0;
            for (int i = 0; i < Inlines.Count; i++)
            {
                OMC item = Inlines[i];
                if (num == position)
                {
                    item.Position = position;
                    return item.FD(context);
                }
                // Example: inlines with ED 5 and 4 and position 3; at i = 1 num is 5, so inline 0
                // is split at 5 - (5 - 3) = 3.
                if (num > position)
                {
                    item = Inlines[i - 1];
                    GOC textInline = item as GOC;
                    GOC tail = textInline.Split(item.ED - (num - position));
                    item.BindingElement.ParentNode.InsertAfter(tail.BindingElement, item.BindingElement);
                    Inlines.Insert(i, tail);
                    tail.Position = position;
                    return tail.FD(context);
                }
                num = num + item.ED;
            }
            // Covers a position inside the last inline, which the loop never splits. Example: ED 5
            // and 4 with position 7; num ends at 9, and the last inline is split at 4 - (9 - 7) =
            // 2.
            if (num > position)
            {
                OMC last = Inlines[Inlines.Count - 1];
                GOC lastText = last as GOC;
                GOC lastTail = lastText.Split(last.ED - (num - position));
                last.BindingElement.ParentNode.InsertAfter(lastTail.BindingElement, last.BindingElement);
                Inlines.Insert(Inlines.Count, lastTail);
                lastTail.Position = position;
                return lastTail.FD(context);
            }
            return new TextEndOfParagraph(1);
        }

        /// <summary>
        /// Appends the inline's element to the binding element only when it has one; the inline
        /// always joins the list, so list order follows call order.
        /// </summary>
        public void EE(OMC inline)
        {
            if (inline.BindingElement != null)
            {
                this.BindingElement.AppendChild(inline.BindingElement);
            }
            Inlines.Add(inline);
        }

        /// <summary>
        /// Removes the XML element only when the inline was in the list, and returns whether it
        /// was.
        /// </summary>
        public bool BF(OMC inline)
        {
            if (Inlines.Remove(inline))
            {
                if (inline.BindingElement != null)
                {
                    this.BindingElement.RemoveChild(inline.BindingElement);
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// An index outside the list throws before anything is removed.
        /// </summary>
        public void CF(int index)
        {
            OMC item = Inlines[index];
            if (item.BindingElement != null)
            {
                BindingElement.RemoveChild(item.BindingElement);
            }
            Inlines.RemoveAt(index);
        }

        /// <summary>
        /// True when the style holds either value that XC or TC act on: a background brush under
        /// MMC.H or an IOC under FB.
        /// </summary>
        private static bool HasOwnDecoration(AXC style)
        {
            Brush background = null;
            if (style.S<Brush, LTC>(MMC.H, ref background))
            {
                return true;
            }
            IOC spacing = null;
            if (style.S<IOC>(LTC.FB, ref spacing))
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Links each inline to its neighbours through Next and Previous, which KTC.B reads to
        /// match underlines across runs. The first inline's Previous and the last inline's Next
        /// keep their old values.
        /// </summary>
        private void LinkInlines()
        {
            if (Inlines.Count == 0)
            {
                return;
            }
            OMC item = null;
            using (List<OMC>.Enumerator enumerator = Inlines.GetEnumerator())
            {
                while (enumerator.MoveNext())
                {
                    OMC current = enumerator.Current;
                    if (item != null)
                    {
                        item.Next = current;
                        current.Previous = item;
                    }
                    item = current;
                }
            }
        }

        /// <summary>
        /// Sets the paragraph height to zero and marks each inline unformatted; an empty paragraph
        /// keeps its height.
        /// </summary>
        private void ResetFormatting()
        {
            if (Inlines.Count == 0)
            {
                return;
            }
            base.BoundingBox.I = 0;
            foreach (OMC inline in Inlines)
            {
                OMC current = inline;
                current.IsFormatted = false;
            }
        }
    }
}

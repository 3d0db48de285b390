/*
 * Renders a text-on-path element as text runs laid along a referenced path geometry; K sends the
 * element to RenderTextPath, and L does nothing. RenderTextPath resolves the reference to a
 * PathGeometry and starts an LHD builder with S. It then walks the child nodes: plain text goes
 * straight to AddTextRun, and two named element kinds go through RenderTextReference and
 * RenderTextSpan. Finally it hands the geometry, font parameters, alignment, line spacing and
 * localization data to V and calls U. AddTextRun sets the builder's font and brush for each run,
 * and the handlers take the position by ref, so their moves carry over to later children.
 */
using System;
using System.Xml;
using System.Windows;
using System.Windows.Media;


namespace A
{
    internal sealed class GMD : AJD
    {
        public GMD(VWD element, CVD context)
            : base(element, context)
        {
        }

        public override void K(HMD element, ref System.Windows.Point position, string text, double rotation, OKD positionInfo)
        {
            this.RenderTextPath((JMD)element, ref position, rotation, positionInfo);
        }

        public override void L(HMD element, ref System.Windows.Point position, string text, double rotation, OKD positionInfo)
        {
        }

        private void RenderTextPath(JMD textPath, ref System.Windows.Point position, double rotation, OKD positionInfo)
        {
            // An element with no children renders nothing. So does one whose reference is not a
            // VCD, or whose reference does not convert to a PathGeometry. Each of these checks
            // returns before R is set or a builder is created.
            if (textPath.ChildNodes == null || textPath.ChildNodes.Count == 0)
                return;

            VCD refVCD = textPath.GQ as VCD;

            if (refVCD == null)
                return;

            PathGeometry refPathGeometry = KCD.BC(refVCD, true) as PathGeometry;
            
            if (refPathGeometry == null)
                return;

            R = true;
            LHD refLHD = new LHD();
            // S runs before any run is added, and V and U run only after all children have been
            // visited, so the builder holds every run before it receives the path geometry.
            refLHD.S();

            XmlNodeType nodeType = XmlNodeType.None;
            foreach (XmlNode childNode in textPath.ChildNodes)
            {
                nodeType = childNode.NodeType;
                if (nodeType == XmlNodeType.Text)
                {
                    this.AddTextRun(textPath, refLHD, U(textPath, childNode), new Point(position.X, position.Y), rotation, positionInfo);
                }
                else if (nodeType == XmlNodeType.Element)
                {
                    string name = childNode.Name;
                    // Child elements whose names match neither string are skipped, as are node
                    // types other than text and element.
                    if (string.Equals(name, JZD.B(9372)))
                    {
                        this.RenderTextReference((EPD)childNode, refLHD, ref position);
                    }
                    else if (string.Equals(name, JZD.B(9381)))
                    {
                        this.RenderTextSpan((CPD)childNode, refLHD, ref position);
                    }
                }
            }

            // The alignment passed to V comes from the effect of F, not from the textPath element
            // itself.
            FMD effect = KB(F);
            ULD fontParams = textPath.ZL;
            HYD LineSpacingInfo = (HYD)textPath.AM.C;
            TRD FontLocalizationInfo = (TRD)textPath.BM.C;
            refLHD.V(E, refPathGeometry, fontParams, effect.D, LineSpacingInfo, FontLocalizationInfo);
            refLHD.U();
        }

        private void RenderTextReference(EPD element, LHD builder, ref Point position)
        {
            OKD positionInfo = AJD.W(element, position);
            // W may move the position, and writing it back through ref lets the next sibling
            // continue from there. When E is false the info object is dropped, but the position
            // and rotation taken from it are still used.
            position = positionInfo.F;
            double rotation = positionInfo.G;
            if (!positionInfo.E)
            {
                positionInfo = null;
            }
            this.AddTextRun(element, builder, V(element), new Point(position.X, position.Y), rotation, positionInfo);
        }

        private void RenderTextSpan(CPD span, LHD builder, ref Point position)
        {
            OKD positionInfo = AJD.W(span, position);
            position = positionInfo.F;
            double rotation = positionInfo.G;
            if (!positionInfo.E)
            {
                positionInfo = null;
            }
            // The trimmed attribute value selects the baseline shift; an empty value leaves the
            // shift at 0.
            string text = span.DQ(JZD.B(9392)).Trim();
            double baselineShift = 0.0;
            if (text.Length > 0)
            {
                VWD owner = (VWD)span.SelectSingleNode(JZD.B(9421), span.SP.XR);
                // The font size comes from the owning element found by the XPath-style query, not
                // from the span, so percentage shifts follow the owner's size.
                double fontSize = X(owner);
                if (text.EndsWith(JZD.B(4990)))
                {
                    // A value with the JZD.B(4990) suffix is a proportion of the font size. For
                    // example, a numeric part of 50 at font size 20 gives 50 / 100 * 20 = 10.
                    baselineShift = (EOD.H(text.Substring(0, text.Length - 1)) / 100.0) * fontSize;
                }
                else if (text == JZD.B(9458))
                {
                    // Two keyword values scale the font size by 0.6000000238418579 in opposite
                    // directions, about -6 and +6 at font size 10. A third keyword forces 0.
                    baselineShift = -0.6000000238418579 * fontSize;
                }
                else if (text == JZD.B(9465))
                {
                    baselineShift = 0.6000000238418579 * fontSize;
                }
                else if (text == JZD.B(9476))
                {
                    baselineShift = 0.0;
                }
                else
                {
                    // Any other value is read through EOD.H as an absolute shift and is not scaled
                    // by the font size.
                    baselineShift = EOD.H(text);
                }
            }

            // Only the direct text children of the span are drawn; nested elements are not
            // visited.
            foreach (XmlNode childNode in span.ChildNodes)
            {
                if (childNode.NodeType == XmlNodeType.Text)
                {
                    // The shift is subtracted before the run and added back after it, so
                    // position.Y returns to its old value for the next text child. A positive
                    // shift gives a smaller Y.
                    position.Y = position.Y - baselineShift;
                    this.AddTextRun(span, builder, U(span, childNode), new Point(position.X, position.Y), rotation, positionInfo);
                    position.Y = position.Y + baselineShift;
                }
            }
        }

        private void AddTextRun(HMD element, LHD builder, string text, Point position, double rotation, OKD positionInfo)
        {
            // Null or empty text adds no run and leaves the builder untouched.
            if (string.IsNullOrEmpty(text))
                return;

            double fontSize = X(element);
            FontFamily fontFamily = JB(element, fontSize);
            FontStyle fontStyle = GB(element);
            FontWeight fontWeight = DB(element);
            FontStretch fontStretch = HB(element);
            FMD effect = KB(element);

            LXD refLXD = G.V;
            YND refnamedFont;
            YND refnamedFont2;
            // Font substitution is tried only when D is non-empty and the resolver G.V exists.
            if (!string.IsNullOrEmpty(this.D) && refLXD != null)
            {
                refnamedFont = new YND(fontFamily, fontWeight, fontStyle, fontStretch);
                refnamedFont2 = refLXD.B(this.D, refnamedFont, G);
                // The substitute replaces all four font properties together, and only when it is
                // non-null and its F flag is false; otherwise the element's own values stay.
                if (refnamedFont2 != null && !refnamedFont2.F)
                {
                    fontFamily = refnamedFont2.G;
                    fontWeight = refnamedFont2.H;
                    fontStyle = refnamedFont2.I;
                    fontStretch = refnamedFont2.J;
                }
            }

            APD refPropertyReader = new APD(G, element, JZD.B(767));
            // The brush is read through a property reader built on G and the element, keyed by the
            // JZD.B(767) string.
            Brush brush = refPropertyReader.RC();
            APD refPropertyReader2 = new APD(G, element, JZD.B(776));
            refPropertyReader2.SC();
            TextDecorationCollection textDecorations = IB(element);

            // Each run sets size, family, style, weight, stretch and brush on the shared builder, so none
            // of these carry over from the previous run.
            builder.R = fontSize;
            builder.M = fontFamily;
            builder.N = fontStyle;
            builder.O = fontWeight;
            builder.P = fontStretch;
            builder.Q = brush;
            builder.T(text, position);
        }
    }
}

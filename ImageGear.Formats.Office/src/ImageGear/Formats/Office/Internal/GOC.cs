/*
 * Represents one cell's text for layout and output: it keeps the raw Text, a Content list of DRC
 * runs and an OwnContent list of extra elements, all bound to an XML element inside a JWD
 * document. Cells are made by Create, cloned into another document by WC, and formatted lazily in
 * BD through the cluster's Formatter. XC turns the resolved style into run terms and a "style"
 * string, and ZC then writes runs before own content under this cell's element. Split,
 * SplitLetters, RemoveContent and ToUpperCase edit Text and the run nodes together so the two stay
 * in step. DefaultTextStyle and DefaultFontFamily are static and shared by every cell until Reset
 * clears them.
 */
using DocumentFormat.OpenXml.Spreadsheet;
using ImageGear.Formats.Office.Spreadsheets;
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.TextFormatting;
using System.Xml;

namespace ImageGear.Formats.Office.Internal {
    [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification = "Impossible to reduce the number of types to which it is coupled.")]
    internal class GOC : OMC {
        /// <summary>
        /// Reusable text style that is used in a formatting process.
        /// </summary>
        private static AXC defaultTextStyle;

        /// <summary>
        /// Default font family that should be used with the cell.
        /// </summary>
        private static String defaultFontFamily;

        /// <summary>
        /// Text content, as is, original.
        /// </summary>
        private String text;

        /// <summary>
        /// List of <see cref="DRC"/> instances that represent
        /// a tree of text nodes in the cell.
        /// </summary>
        private List<LMC> content;

        /// <summary>
        /// List of <see cref="LMC"/> instances that represent
        /// all the special, non-text elements in the cell.
        /// </summary>
        private List<LMC> ownContent;

        #region Ctor & deinitialization

        /// <summary>
        /// Starts with null Text and empty lists, so the Count checks in UC, VC and FD never meet a
        /// null list.
        /// </summary>
        internal GOC(VCD contentElement)
            : base(contentElement) {
            this.Text = null;
            this.Content = new List<LMC>();
            this.OwnContent = new List<LMC>();
        }

        #endregion

        /// <summary>
        /// Static state shared by every instance; the getter returns null when nothing is set, and
        /// otherwise returns the result of N() on the stored style.
        /// </summary>
        public static AXC DefaultTextStyle {
            get {
                if (null == GOC.defaultTextStyle) {
                    return null;
                }
                return GOC.defaultTextStyle.N();
            }
            set {
                GOC.defaultTextStyle = value;
            }
        }

        public static String DefaultFontFamily {
            get {
                return GOC.defaultFontFamily;
            }
            set {
                GOC.defaultFontFamily = value;
            }
        }

        public String Text {
            get {
                return this.text;
            }
            set {
                this.text = value;
            }
        }

        public List<LMC> Content {
            get {
                return this.content;
            }
            private set {
                this.content = value;
            }
        }

        /// <summary>
        /// While the cell has text and at least one run, the coordinate lives on the first run and
        /// both get and set go there; otherwise it is stored through OD and PD under the key "X".
        /// </summary>
        public override Double UC {
            get {
                if (this.Text != null && this.Content.Count > 0) {
                    return this.Content[0].UC;
                }
                return this.OD<Double>("X");
            }
            set {
                if (this.Text != null && this.Content.Count > 0) {
                    this.Content[0].UC = value;
                } else {
                    this.PD<Double>("X", value);
                }
            }
        }

        /// <summary>
        /// Same rule as UC: the first run holds the value when text and runs exist, and the key "Y"
        /// is used otherwise.
        /// </summary>
        public override Double VC {
            get {
                if (this.Text != null && this.Content.Count > 0) {
                    return this.Content[0].VC;
                }
                return this.OD<Double>("Y");
            }
            set {
                if (this.Text != null && this.Content.Count > 0) {
                    this.Content[0].VC = value;
                } else {
                    this.PD<Double>("Y", value);
                }
            }
        }

        /// <summary>
        /// Builds a new NPD from BoundingBox and adjusts only G. Without Metrics, G drops by I, so
        /// a box with G 100 and I 20 gives G 80. When TextTop is 0, G drops by TextBaseline minus
        /// the part of TextHeight beyond I; with TextBaseline 15, TextHeight 22 and I 20 that is 15
        /// - 2 = 13, giving G 87. Otherwise G rises by TextTop minus ActualBaseline.
        /// </summary>
        public override NPD TC {
            get {
                NPD returnValue = new NPD(this.BoundingBox.F, this.BoundingBox.G, this.BoundingBox.H, this.BoundingBox.I);
                if (null == this.Metrics) {
                    returnValue.G -= returnValue.I;
                } else {
                    if (0.0 == this.Metrics.TextTop) {
                        returnValue.G -= (this.Metrics.TextBaseline - (this.Metrics.TextHeight - this.BoundingBox.I));
                    } else {
                        returnValue.G += (this.Metrics.TextTop - this.Metrics.ActualBaseline);
                    }
                }
                return returnValue;
            }
        }

        /// <summary>
        /// A cell with null Text still counts as length 1, while an empty string gives 0.
        /// </summary>
        public override int ED {
            get {
                if (null == this.Text) {
                    return 1;
                }
                return this.Text.Length;
            }
        }

        private List<LMC> OwnContent {
            get {
                return this.ownContent;
            }
            set {
                this.ownContent = value;
            }
        }

        /// <summary>
        /// Clears both static defaults; until they are set again, DefaultTextStyle returns null.
        /// </summary>
        public static void Reset() {
            GOC.DefaultTextStyle = null;
            GOC.DefaultFontFamily = null;
        }

        [Obsolete("Delete when not used")]
        public static GOC Create(LTC baseNode, String textContent) {
            VCD contentNode;
            GOC styledCell;

            if (baseNode == null) {
                return new GOC(null);
            }
            JWD document = baseNode.BindingElement.SP;

            contentNode = document.CreateElement(String.Empty, JZC.IRC, JZC.ALC) as VCD;
            styledCell = new GOC(contentNode);
            if (!String.IsNullOrEmpty(textContent)) {
                styledCell.Text = textContent;

                VCD rtfNode = document.CreateElement(String.Empty, JZC.JRC, JZC.ALC) as VCD;
                new DRC(rtfNode, styledCell);
            }

            return styledCell;
        }

        public static GOC Create(LTC baseNode, String textContent, AXC textStyle) {
            // Without a base node, no XML is created, and the text and style are stored directly
            // even when the text is empty.
            if (null == baseNode) {
                var returnValue = new GOC(null);
                returnValue.Text = textContent;
                returnValue.Style = textStyle;
                return returnValue;
            }

            JWD document = baseNode.BindingElement.SP;
            VCD contentNode = document.CreateElement(String.Empty, JZC.IRC, JZC.ALC) as VCD;

            GOC styledCell = new GOC(contentNode);
            styledCell.Style = textStyle;
            // With a base node, an empty textContent leaves Text null, so ED reports 1, while
            // Style is still applied.
            if (!String.IsNullOrEmpty(textContent)) {
                styledCell.Text = textContent;

                VCD rtfNode = document.CreateElement(String.Empty, JZC.JRC, JZC.ALC) as VCD;
                new DRC(rtfNode, styledCell);
            }

            return styledCell;
        }
        /// <summary>
        /// Builds a text style from the formatting terms of the given run.
        /// </summary>
        /// <param name="element">Run to retrieve the formatting terms from.</param>
        /// <param name="cluster">Processor used to resolve the style.</param>
        public static AXC CreateRunStyle(Run element, ZWC cluster) {
            Font result = new Font();
            AXC outcome = new AXC(element);

            // This unbraced if governs the whole foreach, so when RunProperties is null an empty
            // Font is still passed to outcome.Z below.
            if (null != element.RunProperties)
            foreach (var runProperty in element.RunProperties) {
                Bold bold = runProperty as Bold;
                if (null != bold) {
                    result.Append(bold.CloneNode(true));
                }
                Italic italic = runProperty as Italic;
                if (null != italic) {
                    result.Append(italic.CloneNode(true));
                }
                Underline underline = runProperty as Underline;
                if (null != underline) {
                    result.Append(underline.CloneNode(true));
                }
                FontSize size = runProperty as FontSize;
                if (null != size) {
                    result.Append(size.CloneNode(true));
                }
                // A run carries its font name as RunFont, but Font expects FontName, so a new
                // FontName is built with the same Val instead of cloning.
                RunFont family = runProperty as RunFont;
                if (null != family) {
                    FontName theName = new FontName();
                    theName.Val = family.Val;
                    result.Append(theName);
                }
                DocumentFormat.OpenXml.Spreadsheet.Color color = runProperty as DocumentFormat.OpenXml.Spreadsheet.Color;
                if (null != color) {
                    result.Append(color.CloneNode(true));
                }
                Strike strike = runProperty as Strike;
                if (null != strike) {
                    result.Append(strike.CloneNode(true));
                }
            }
            // The collected Font and the cluster are handed to outcome.Z before the style is
            // returned.
            outcome.Z(result, cluster);
            return outcome;
        }

        /// <summary>
        /// Rebuilds the cell in the given document with a fresh element, copying Metrics, Position
        /// and Text and then calling QD with the source. Each run gets a new node and a new DRC
        /// that copies the source run through QD. OwnContent elements are cloned recursively
        /// through their own WC.
        /// </summary>
        public override LMC WC(JWD document) {
            VCD contentNode = document.CreateElement(String.Empty, JZC.IRC, JZC.ALC) as VCD;
            GOC clonedCell = new GOC(contentNode);

            clonedCell.Metrics = this.Metrics;

            clonedCell.Position = this.Position;
            clonedCell.Text = this.Text;
            clonedCell.QD(this);

            // The foreach casts every Content entry to DRC, so a non-DRC entry throws
            // InvalidCastException here; the same holds in ZC, AD, ToUpperCase and SetContentTerm.
            foreach (DRC content in this.Content) {
                VCD runNode = document.CreateElement(String.Empty, JZC.JRC, JZC.ALC) as VCD;
                DRC runCloned = new DRC(runNode, clonedCell);
                runCloned.QD(content);
            }

            foreach (LMC noValue in this.OwnContent) {
                clonedCell.OwnContent.Add(noValue.WC(document));
            }

            return clonedCell;
        }

        /// <summary>
        /// Returns at once when no style is attached; otherwise it applies the base terms first and
        /// then the text-specific ones below.
        /// </summary>
        public override void XC() {
            if (null == base.Style) {
                return;
            }
            base.XC();

            #region Text-specific formatting styles
            Brush baselineColor = null;
            // When the style yields a brush for MMC.H, an extra element built by JNC.TD over this
            // cell's TC rectangle is queued in OwnContent, so ZC emits it after the runs.
            if (base.Style.S<Brush, GOC>(MMC.H, ref baselineColor)) {
                this.OwnContent.Add(JNC.TD(this.BindingElement.SP, this.BindingElement, this.TC, baselineColor));
            }
            // The string from DD is extended with ';'-separated "name:value" entries. For example,
            // when DD gives "" and the flow is right-to-left, the result is JZC.KRC + ':' +
            // PXC.I(flow); when DD gives "a:b", the same entry is appended after "a:b;".
            String special = this.DD();
            Boolean isChanged = special.Length > 0;

            FlowDirection flow = FlowDirection.LeftToRight;
            if (base.Style.S<FlowDirection>(LTC.ZB, ref flow)) {
                isChanged = true;
            }
            FontCapitals spacing = FontCapitals.Normal;
            if (base.Style.S<FontCapitals>(TYC.B, ref spacing)) {
                isChanged = true;
            }

            // isChanged is also set when the style merely supplies LeftToRight or Normal, and in
            // that case the string from DD is written back unchanged.
            if (isChanged) {
                String padding = String.Empty;
                if (flow != FlowDirection.LeftToRight) {
                    padding = JZC.KRC + ':' + PXC.I(flow);
                    if (special.Length > 0) {
                        special += ';';
                    }
                    special += padding;
                }
                if (spacing != FontCapitals.Normal) {
                    padding = JZC.LRC + ':' + PXC.I(spacing);
                    if (special.Length > 0) {
                        special += ';';
                    }
                    special += padding;
                }

                PD<String>("style", special);
            }

            BaselineAlignment baseline = BaselineAlignment.Baseline;
            // Baseline values other than Baseline map to a run term: Subscript becomes "subscript"
            // and any other value becomes "superscript".
            if (base.Style.S<BaselineAlignment>(OMC.P, ref baseline) && baseline != BaselineAlignment.Baseline) {
                SetContentTerm<String>("vertAlign", baseline == BaselineAlignment.Subscript ? "subscript" : "superscript");
            }

            TextDecorationCollection decorations = null;
            // Strikethrough sets the strike term on every run, underline is handed to KTC.B with
            // the decoration, and other decoration locations are ignored.
            if (base.Style.S<TextDecorationCollection>(OMC.Q, ref decorations)) {
                foreach (TextDecoration decoration in decorations) {
                    if (decoration.Location == TextDecorationLocation.Strikethrough) {
                        SetContentTerm<String>("strike", "sngStrike");
                    } else if (TextDecorationLocation.Underline == decoration.Location) {
                        KTC.B(this, decoration);
                    }
                }
            }
            #endregion    
        }

        /// <summary>
        /// Runs are written before own content, and both receive this cell's BindingElement as the
        /// parent rather than the parent argument.
        /// </summary>
        public override void ZC(XmlNode contentElement, XmlNode parent) {
            foreach (DRC runContent in this.Content) {
                runContent.ZC(contentElement, this.BindingElement);
            }
            foreach (LMC element in this.OwnContent) {
                element.ZC(contentElement, this.BindingElement);
            }
        }

        /// <summary>
        /// Moves the base position and then shifts every run and own element by the same x and y,
        /// so they keep their offsets from the cell.
        /// </summary>
        public override void AD(Double x, Double y) {
            base.AD(x, y);
            foreach (DRC runContent in this.Content) {
                runContent.UC += x;
                runContent.VC += y;
            }
            foreach (LMC element in this.OwnContent) {
                element.UC += x;
                element.VC += y;
            }
        }

        /// <summary>
        /// Formatting through cluster.Formatter.I happens only once per cell because IsFormatted is
        /// set afterwards, so BoundingBox.H is known before the position is set.
        /// </summary>
        public override void BD(Double x, Double y, Double joinStart, Double joinEnd, Double offsetY, FlowDirection fd, List<Double> horzOffsets, ZWC cluster) {
            if (!base.IsFormatted) {
                cluster.Formatter.I(this, null, base.Style);
                base.IsFormatted = true;
            }
            // In right-to-left flow x is treated as the right edge, so x 200 with H 50 puts the
            // cell at 150; left-to-right uses x directly.
            this.UC = base.BoundingBox.F = (FlowDirection.LeftToRight == fd) ? (x) : (x - this.BoundingBox.H);
            VC = base.BoundingBox.G = y + joinStart;
        }

        /// <summary>
        /// A cell without runs yields a hidden run of length 1, the same length ED reports for a
        /// null Text; a first entry that is not an NMC yields null.
        /// </summary>
        public override TextRun FD(ZWC cluster) {
            if (0 == this.Content.Count)
                return new TextHidden(1);

            NMC content = this.Content[0] as NMC;
            if (null == content)
                return null;

            return content.FD(cluster);
        }

        /// <summary>
        /// Splits <see cref="Text"/> at the index given and
        /// returns right-half, leaving itself as a left-half.
        /// </summary>
        /// <param name="position">Index of the first letter
        /// being discarded from current instance and copied
        /// into returned cell.</param>
        /// <returns>An instance of <see cref="GOC"/>
        /// corresponding to the right-half of the split.</returns>
        public GOC Split(int position) {
            // Requires a bound element and non-null Text, and position must be within 0 and
            // Text.Length or Substring throws. The new cell takes the tail of the text, a new run
            // node and the same Style.
            JWD document = base.BindingElement.SP;
            VCD contentNode = document.CreateElement(String.Empty, JZC.IRC, JZC.ALC) as VCD;

            GOC styledCell = new GOC(contentNode);

            styledCell.Text = this.Text.Substring(position);
            VCD rtfNode = document.CreateElement(String.Empty, JZC.JRC, JZC.ALC) as VCD;
            new DRC(rtfNode, styledCell);
            styledCell.Style = this.Style;

            this.Text = this.Text.Substring(0, position);
            // With a single run, its text is simply cut to the kept prefix. Otherwise one run per
            // letter is assumed, as after SplitLetters, and runs from position onward are removed.
            // For example, "abcd" split at 1 keeps run "a" and drops the three runs for "bcd".
            if (1 == this.Content.Count) {
                this.Content[0].BindingElement.InnerText = this.Text;
            } else {
                this.RemoveContent(position, this.Content.Count - position);
            }

            return styledCell;
        }

        /// <summary>
        /// Splits <see cref="Text"/> on every letter.
        /// </summary>
        /// <returns>If the operation is successfull, returns
        /// true, otherwise false.</returns>
        public Boolean SplitLetters() {
            // Null or single-character text is left untouched and reports false.
            if (null == this.Text || this.Text.Length < 2) {
                return false;
            }

            JWD document = base.BindingElement.SP;
            // Content[0] must already exist; it is reused for the first letter, and each later
            // letter gets its own new run, so "abc" ends with runs "a", "b" and "c".
            this.Content[0].BindingElement.InnerText = new String(this.Text[0], 1);

            for (int i = 1; i < this.Text.Length; i++) {
                VCD rtfNode = document.CreateElement(String.Empty, JZC.JRC, JZC.ALC) as VCD;
                DRC textNode = new DRC(rtfNode, this);
                textNode.BindingElement.InnerText = new String(this.Text[i], 1);
            }

            return true;
        }

        /// <summary>
        /// Removes several content elements given.
        /// </summary>
        /// <param name="index">Index of the first element
        /// to be removed.</param>
        /// <param name="count">Overall number of elements
        /// to be removed.</param>
        public void RemoveContent(int index, int count) {
            // Nodes are detached from this element before RemoveRange because the loop still
            // indexes Content; index plus count must not exceed Content.Count.
            for (int i = index; i < index + count; i++) {
                XmlNode unused = this.BindingElement.RemoveChild(this.Content[i].BindingElement);
            }
            this.Content.RemoveRange(index, count);
        }

        /// <summary>
        /// Simply apply the uppercase-transformation to both text, and actual formattable content.
        /// Universal for the <see cref="FontCapitals.AllSmallCaps"/> and <see cref="FontCapitals.AllPetiteCaps"/> styles.
        /// </summary>
        public void ToUpperCase() {
            // Invariant culture keeps the result independent of the current culture, for example
            // Turkish casing of "i"; Text must be non-null.
            this.Text = this.Text.ToUpper(System.Globalization.CultureInfo.InvariantCulture);
            foreach (DRC noValue in this.Content) {
                noValue.BindingElement.InnerText = noValue.BindingElement.InnerText.ToUpper(System.Globalization.CultureInfo.InvariantCulture);
            }
        }

        /// <summary>
        /// Decides if the given string contains chinese double-byte symbols.
        /// </summary>
        /// <param name="source">An expression to check.</param>
        /// <returns>True, if given string contains chinese symbols,
        /// false otherwise.</returns>
        private static Boolean ContainsDoubleByte(String source) {
            // Only the first character is tested, so "汉A" gives true while "A汉" gives false; null
            // or empty input gives false.
            return !String.IsNullOrEmpty(source)? source[0] > 0xFF: false;
        }

        /// <summary>
        /// For each content node of the cell sets its respective style term value.
        /// (This function provides the explicit style carry for the nodes of the structure.)
        /// </summary>
        /// <typeparam name="T">Enumeration data type.</typeparam>
        /// <param name="term">One of the <see cref="DRC"/> style term (OpenXML element name).</param>
        /// <param name="value">An actual <see cref="DRC"/> style term value (OpenXML element's value).</param>
        private void SetContentTerm<T>(String term, T value) {
            // Every run receives the same term and value through PD, so the setting applies to the
            // whole cell and not to a single run.
            foreach (DRC noValue in this.Content) {
                noValue.PD<T>(term, value);
            }
        }
    }
}

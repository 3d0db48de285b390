/*
 * Turns OpenXml list-level settings into a numbering descriptor and draws the list marker for an
 * element's first line. JWC's second constructor reads the level text, format and justification
 * into Text, Style and Alignment, and stores the given Offset. L copies that descriptor onto a
 * specific list item, which J(string) and M need through OwnerItem. M either measures a marker
 * shape or formats marker text, builds a node for it, positions that node in a container beside
 * the first line, and hands the container to the element through ZF. KWC holds one list level: its
 * items, a chain of following levels through Next, and its start value and descriptor as
 * dependency properties.
 */
namespace A {
    using DocumentFormat.OpenXml.Wordprocessing;
    using System;
    using System.Collections.Generic;
    using System.Windows;
    using System.Windows.Media;
    using Color = System.Windows.Media.Color;
    using TextAlignment = System.Windows.TextAlignment;

    /// <summary>
    /// Internal class that describes how the number of a list item is formatted and drawn. 
    /// </summary>
    internal class JWC {
        public const string A = "nm";
        private const string DefaultDotString = "ABCDEFGHIJKLMNOPQRSTUVWXYZ";

        private IWC AppearanceField;
        private TextAlignment AlignmentField;
        private double OffsetField;
        private string TextField;
        private FYC OwnerItemField;

        /// <summary>
        /// Creates an instance with default values
        /// </summary>
        public JWC() {
            // Defaults are a circle marker, left alignment, no offset, empty text and no owner. L
            // starts from this state and then overwrites every field.
            Style = IWC.Circle;
            Alignment = TextAlignment.Left;
            Offset = 0d;
            Text = String.Empty;
            OwnerItem = null;
        }

        /// <summary>
        /// Creates an instance with properties parsed from the OpenXml numbering level
        /// </summary>
        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        public JWC(NumberingFormat format, LevelText levelText, LevelJustification justification, double offset) {
            // Text stays null when levelText or its value is absent. ToStyle then yields IWC.None,
            // so M draws nothing for such a level.
            if (null != levelText && null != levelText.Val) {
                if (levelText.Val.HasValue) {
                    Text = levelText.Val.Value;
                }
            }

            // Style depends on Text, so Text must be assigned first; for bullets the text also
            // picks the bullet shape.
            Style = ToStyle(format, Text);

            // Only Center and Right change the alignment, and every other justification value maps
            // to Left. A missing justification leaves the field at its default.
            if (null != justification) {
                if ((null != justification.Val) && (justification.Val.HasValue)) {
                    TextAlignment ta = TextAlignment.Left;
                    switch (justification.Val.Value) {
                        case LevelJustificationValues.Center:
                            ta = TextAlignment.Center;
                            break;
                        case LevelJustificationValues.Right:
                            ta = TextAlignment.Right;
                            break;
                    }
                    Alignment = ta;
                }
            }
            // M applies Offset to the first line's start: it is subtracted in left-to-right flow
            // and added in right-to-left flow.
            Offset = offset;
            OwnerItem = null;
        }

        /// <summary>
        /// Gets the appearance of the number
        /// </summary>
        public IWC Style {
            get { return AppearanceField; }
            private set { AppearanceField = value; }
        }

        public TextAlignment Alignment {
            get { return AlignmentField; }
            private set { AlignmentField = value; }
        }

        public double Offset {
            get { return OffsetField; }
            private set { OffsetField = value; }
        }

        public string Text {
            get { return TextField; }
            private set { TextField = value; }
        }

        public FYC OwnerItem {
            get { return OwnerItemField; }
            private set { OwnerItemField = value; }
        }

        /// <summary>
        /// RomanArabics and RomanSymbols are parallel arrays in descending value order. The greedy
        /// loop in MarkerToRoman depends on this, so the two must keep the same length and order.
        /// </summary>
        private static int[] RomanArabics = new int[] {
            1000, 900, 500, 400, 100, 90, 50, 40, 10, 9, 5, 4, 1
        };

        private static string[] RomanSymbols = new string[] {
            JZC.B(17232), JZC.B(11085), JZC.B(10484), JZC.B(17235), JZC.B(10468), JZC.B(17240), JZC.B(17245), JZC.B(17248), JZC.B(3296), JZC.B(17253), JZC.B(17258), JZC.B(17261), JZC.B(17266)
        };

        /// <summary>
        /// Maps a one-based list index to marker text. Letter styles pass index minus one to
        /// MarkerToRomanLc, roman styles pass the index unchanged, and every other style is
        /// formatted by ConvertToString. For example, index 1 with AlphaNumUc becomes value 0, the
        /// first symbol of the alphabet.
        /// </summary>
        public static string J(int index, IWC style) {
            switch (style) {
                case IWC.AlphaNumLc:
                    return MarkerToRomanLc(--index, true);
                case IWC.AlphaNumUc:
                    return MarkerToRomanLc(--index, false);
                case IWC.RomanLc:
                    return MarkerToRoman(index, true);
                case IWC.RomanUc:
                    return MarkerToRoman(index, false);
                default:
                    return ConvertToString(index, style);
            }
        }

        /// <summary>
        /// Reads the run of digits starting at startIndex and returns PQC.F of it minus one, so the
        /// one-based level written in the format text becomes zero-based, matching the +1 that
        /// J(string) adds back. A non-digit first character, or a startIndex at the end of the
        /// text, returns -1, as do format and overflow failures.
        /// </summary>
        public static int K(string text, int startIndex) {
            int idx = -1;
            for (int iChar = startIndex; iChar < text.Length; iChar++) {
                if (!Char.IsDigit(text[iChar])) {
                    break;
                }
                // idx is the offset of the last digit seen, so the substring length is idx + 1.
                // For "%12." with startIndex 1, the loop stops at the dot with idx 1 and takes
                // "12".
                idx = iChar - startIndex;
            }

            if (idx == -1) {
                //invalid numbering symbol, should be a digit
                return -1;
            }

            string strDigit = text.Substring(startIndex, idx + 1);
            try {
                return PQC.F(strDigit) - 1;
            }
            catch (FormatException) {
                //invalid numbering symbol, should be a digit
                return -1;
            }
            catch (OverflowException) {
                //invalid numbering symbol, should be a digit
                return -1;
            }
        }

        /// <summary>
        /// Because the setters are private, L is how a descriptor gets an owner: it returns a copy
        /// bound to ownerItem and leaves this instance unchanged. J(string) reads OwnerItem, so
        /// text numbering has to be drawn from such a copy.
        /// </summary>
        public JWC L(FYC ownerItem) {
            JWC result = new JWC();
            result.Style = Style;
            result.Alignment = Alignment;
            result.Offset = Offset;
            result.Text = Text;
            result.OwnerItem = ownerItem;
            return result;
        }

        /// <summary>
        /// Builds the number shape with appropriate appearance for the first line of the element.
        /// </summary>
        public void M(NNC element, string text, ONC document) {
            // IWC.None means no marker, and nothing is added to the element.
            if (Style == IWC.None) {
                return;
            }

            YMC numberContainer = YMC.NF(element.BindingElement.SP, JZC.B(2978), document);

            // Starts from the element's style properties via S(), or from an empty NVC when the
            // element has no style.
            NVC styleProperties = element.Style != null ? element.Style.S() : new NVC(null);

            if (text == null) {
                // Remove the text/image fill from the character properties, since now we are setting the foreground
                styleProperties.V(styleProperties.X(TMC.H), false);
            }

            // Each of these four properties is filled in through W only when it is absent, so
            // values already present are kept. The last one is requested with true and the others
            // with false.
            if (styleProperties.X(TMC.M) == null) {
                styleProperties.W<TMC>(element, TMC.M, false);
            }
            if (styleProperties.X(TMC.L) == null) {
                styleProperties.W<TMC>(element, TMC.L, false);
            }
            if (styleProperties.X(XMC.EB) == null) {
                bool defaultStrikethrough = styleProperties.W<TMC>(element, XMC.EB, false);
            }
            if (styleProperties.X(TMC.N) == null) {
                styleProperties.W<TMC>(element, TMC.N, true);
            }
            // The flow direction decides which side of the line start the marker goes to, both
            // here and in the alignment step below.
            FlowDirection flow = document.AB(styleProperties);

            bool ltr = flow == FlowDirection.LeftToRight;
            // For example, with a first-line start of 72 and Offset 18, xa is 54 in left-to-right
            // flow and 90 in right-to-left flow.
            double xa = (ltr) ? element.FirstLineMetrics.Start - Offset : element.FirstLineMetrics.Start + Offset;
            double ya = element.BoundingBox.G;

            double baseLine = element.FirstLineMetrics.MarkerBaseline;

            SMC numberNode = null;
            OVC marker = null;
            Brush brush = null;
            // Each shape style measures a text marker through Formatter.H and keeps only a
            // fraction of its height as the shape size: a fifth for Bullet, a sixth for
            // BoldCircle, an eighth for Circle and a half for BoldSquare. ya then grows by the
            // line baseline less a multiple of that size. For Circle, a measured height of 24
            // gives size 3, and ya grows by Baseline - 9.
            switch (Style) {
                case IWC.Bullet:
                    brush = new SolidColorBrush(Color.FromRgb(0, 0, 0));
                    marker = document.Formatter.H(null, JZC.B(9599), styleProperties);
                    marker.Height /= 5;
                    ya += element.FirstLineMetrics.Baseline - 2 * marker.Height;
                    // LWC shapes are built at the origin with both sides equal to the reduced
                    // height; the container's SD calls below supply their position.
                    numberNode = LWC.NF(element.BindingElement.SP, null,
                        new NPD(
                            0,
                            0,
                            marker.Height,
                            marker.Height
                            ), 
                            brush);
                    break;
                case IWC.BoldCircle:
                    brush = new SolidColorBrush(Color.FromRgb(0, 0, 0));
                    marker = document.Formatter.H(null, JZC.B(9599), styleProperties);
                    marker.Height /= 6;
                    ya += element.FirstLineMetrics.Baseline - 2 * marker.Height;
                    // Circle shapes are shifted one marker size along the flow direction from xa:
                    // to the right in left-to-right flow, to the left otherwise.
                    numberNode = WSC.NF(element.BindingElement.SP, null,
                        (ltr) ? xa + marker.Height : xa - marker.Height, 
                        ya, marker.Height, marker.Height);
                    // BoldCircle sets FE to black and clears HE, whereas Circle below sets only
                    // HE. The two styles also differ in size and vertical offset.
                    numberNode.FE = ((SolidColorBrush)brush).Color;
                    numberNode.HE = null;
                    break;
                case IWC.Circle:
                    brush = new SolidColorBrush(Color.FromRgb(0, 0, 0));
                    marker = document.Formatter.H(null, JZC.B(9599), styleProperties);
                    marker.Height /= 8;
                    ya += element.FirstLineMetrics.Baseline - 3 * marker.Height;
                    numberNode = WSC.NF(element.BindingElement.SP, null, 
                        (ltr) ? xa + marker.Height : xa - marker.Height, 
                        ya, marker.Height, marker.Height);
                    numberNode.HE = ((SolidColorBrush)brush).Color;
                    break;
                case IWC.BoldSquare:
                    brush = new SolidColorBrush(Color.FromRgb(0, 0, 0));
                    marker = document.Formatter.H(null, JZC.B(9599), styleProperties);
                    marker.Height /= 2;
                    ya += element.FirstLineMetrics.Baseline - marker.Height;
                    // With no brush passed, NF leaves HE null, and only FE receives the black
                    // color.
                    numberNode = LWC.NF(element.BindingElement.SP, null,
                        new NPD(
                            0,
                            0,
                            marker.Height,
                            marker.Height
                            ), 
                            null);
                    numberNode.FE = ((SolidColorBrush)brush).Color;
                    break;
                default:
                    // For text markers with no explicit text, the last of the properties filled in
                    // above is reset through V with false before the text node is built.
                    if (text == null) {
                        styleProperties.V(styleProperties.X(TMC.N), false);
                    }
                    // Without explicit text, the marker text comes from J(Text), which expands the
                    // level template for OwnerItem; explicit text is used as given.
                    numberNode = ZRC.NF(element, (text == null) ? J(Text) : text, styleProperties);
                    break;
            }

            // A null node returns here, so no container is added to the element.
            if (numberNode == null) {
                //image is empty, don't draw
                return;
            }

            // size.F and size.H come from BO.O of the bound document and are passed unchanged to
            // each SD call.
            NND size = element.BindingElement.SP.BO.O;
            numberContainer.CF(numberNode);
            // The container is placed once at xa, and PD runs before the alignment step, which
            // reads BoundingBox.H from this first placement.
            numberContainer.SD(xa, ya, baseLine, size.F, size.H, flow, document);
            numberContainer.PD();
            // Alignment re-places the container relative to xa. Center shifts it by half of
            // BoundingBox.H, Left in right-to-left flow and Right in left-to-right flow shift it
            // by the whole of BoundingBox.H, and the remaining cases keep the first placement.
            // With xa 54 and BoundingBox.H 20, Center in left-to-right flow places it at 44.
            switch (Alignment) {
                case TextAlignment.Center:
                    if (ltr) {
                        numberContainer.SD(
                            xa - numberContainer.BoundingBox.H / 2,
                            ya,
                            baseLine,
                            size.F,
                            size.H,
                            flow,
                            document);
                    }
                    else {
                        numberContainer.SD(
                            xa + numberContainer.BoundingBox.H / 2,
                            ya,
                            baseLine,
                            size.F,
                            size.H,
                            flow,
                            document);
                    }
                    break;
                case TextAlignment.Left:
                    if (!ltr) {
                        numberContainer.SD(
                            xa + numberContainer.BoundingBox.H,
                            ya,
                            baseLine,
                            size.F,
                            size.H,
                            flow,
                            document);

                    }
                    break;
                case TextAlignment.Right:
                    if (ltr) {
                        numberContainer.SD(
                            xa - numberContainer.BoundingBox.H,
                            ya,
                            baseLine,
                            size.F,
                            size.H,
                            flow,
                            document);

                    }
                    break;
                default:
                    break;
            }

            // ZF attaches the finished container to the element together with this descriptor.
            element.ZF(numberContainer, this, document);
        }

        /// <summary>
        /// Returns IWC.None whenever the format or its value is missing, the format is None, or the
        /// level text is null or empty. Otherwise it maps the OpenXml format to its IWC style, and
        /// unlisted formats fall back to Circle.
        /// </summary>
        private static IWC ToStyle(NumberingFormat format, string text) {
            IWC result = IWC.None;

            if (format == null || format.Val == null 
                || format.Val.Value == NumberFormatValues.None
                || String.IsNullOrEmpty(text)) {
                return result;
            }

            switch (format.Val.Value) {
                case NumberFormatValues.Bullet:
                    result = IWC.Circle;

                    // Bullets default to Circle. One specific text selects BoldCircle. Otherwise a
                    // single character is matched by its code against fixed lists, and codes
                    // outside the lists, like texts longer than one character, stay Circle.
                    if (text == JZC.B(19835)) {
                        result = IWC.BoldCircle;
                    }
                    else if (text.Length == 1) {
                        // A single symbol character selects the shape of the bullet
                        int code = Convert.ToInt32(text[0]);
                        switch (code) {
                            case 61550:
                            case 61600:
                            case 61607:
                                result = IWC.Bullet;
                                break;
                            case 61549:
                            case 61601:
                            case 61602:
                            case 61603:
                            case 61606:
                                result = IWC.BoldCircle;
                                break;
                            case 61551:
                            case 61552:
                            case 61553:
                            case 61554:
                            case 61567:
                            case 61608:
                            case 61689:
                            case 61690:
                                result = IWC.BoldSquare;
                                break;
                            default:
                                break;
                        }
                    }
                    break;
                case NumberFormatValues.Chicago:
                    result = IWC.Chicago;
                    break;
                case NumberFormatValues.Decimal:
                    result = IWC.Decimal;
                    break;
                case NumberFormatValues.DecimalFullWidth:
                    result = IWC.DecimalFullWidth;
                    break;
                case NumberFormatValues.DecimalFullWidth2:
                    result = IWC.DecimalFullWidth2;
                    break;
                case NumberFormatValues.DecimalHalfWidth:
                    result = IWC.DecimalHalfWidth;
                    break;
                case NumberFormatValues.DecimalEnclosedCircle:
                // Both circled variants share DecimalEnclosedCircle.
                case NumberFormatValues.DecimalEnclosedCircleChinese:
                    result = IWC.DecimalEnclosedCircle;
                    break;
                case NumberFormatValues.DecimalEnclosedFullstop:
                    result = IWC.DecimalEnclosedFullstop;
                    break;
                case NumberFormatValues.DecimalEnclosedParen:
                    result = IWC.DecimalEnclosedParen;
                    break;
                case NumberFormatValues.DecimalZero:
                    result = IWC.DecimalZero;
                    break;
                case NumberFormatValues.Hex:
                    result = IWC.Hex;
                    break;
                case NumberFormatValues.LowerRoman:
                    result = IWC.RomanLc;
                    break;
                case NumberFormatValues.UpperRoman:
                    result = IWC.RomanUc;
                    break;
                case NumberFormatValues.LowerLetter:
                    result = IWC.AlphaNumLc;
                    break;
                case NumberFormatValues.UpperLetter:
                    result = IWC.AlphaNumUc;
                    break;
                case NumberFormatValues.RussianLower:
                    result = IWC.RussianLower;
                    break;
                case NumberFormatValues.RussianUpper:
                    result = IWC.RussianUpper;
                    break;
                case NumberFormatValues.NumberInDash:
                    result = IWC.NumberInDash;
                    break;
                default:
                    result = IWC.Circle;
                    break;
            }
            return result;
        }

        /// <summary>
        /// value is zero-based, and the alphabet comes from the string JZC.B(17173). With n
        /// symbols, any value below n is a single symbol. The value n + 2 splits into 1 and 2 and
        /// gives the symbol at index 0 followed by the one at index 2.
        /// </summary>
        private static string MarkerToRomanLc(int value, bool lowerCase) {
            String result = String.Empty;

            // l1 counts whole passes through the alphabet, and l2 is the position within it. With
            // more than two symbols, value 2n + 1 gives l1 2 and l2 1: the recursion on 1 yields
            // the symbol at index 1, followed again by the symbol at index 1.
            int l1 = value / JZC.B(17173).Length;
            int l2 = value % JZC.B(17173).Length;
            if (l1 == 0) {
                return result + ((lowerCase) ? Char.ToLower(JZC.B(17173)[l2], System.Globalization.CultureInfo.InvariantCulture) : JZC.B(17173)[l2]);
            }

            return MarkerToRomanLc(l1 - 1, lowerCase) + MarkerToRomanLc(l2, lowerCase);
        }
            
        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1308:NormalizeStringsToUppercase", Justification = "ONE MORE M$ NONSENSE.")]
        private static string MarkerToRoman(int value, bool lowerCase) {
            // Zero has its own fixed strings for lower and upper case, and values outside 1 to
            // 3999 are returned as plain decimal digits.
            if (value == 0) {
                return ((lowerCase) ? JZC.B(17229) : JZC.B(17226));
            }

            if (value < 0 || value > 3999) {
                return Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture);
            }

            System.Text.StringBuilder builder = new System.Text.StringBuilder();
            // Each table value is subtracted as often as it fits, and its symbol is appended each
            // time. For 14, the value 10 is taken once and then 4 once, giving the symbol paired
            // with 10 followed by the one paired with 4.
            for (int iRoman = 0; iRoman < RomanArabics.Length; ++iRoman) {
                while (value >= RomanArabics[iRoman]) {
                    value -= RomanArabics[iRoman];
                    builder.Append(RomanSymbols[iRoman]);
                }
            }

            // Lower case is produced by lower-casing the whole built string with the invariant
            // culture.
            return ((lowerCase) ? builder.ToString().ToLowerInvariant() : builder.ToString());
        }

        /// <summary>
        /// Chooses a composite format string by style and applies it to value with the invariant
        /// culture. Styles without their own entry, including Decimal, share the default string.
        /// DecimalEnclosedCircle and DecimalEnclosedParen use the same string.
        /// </summary>
        private static string ConvertToString(int value, IWC style) {
            String formatStr = null;
            switch (style) {
                case IWC.DecimalEnclosedFullstop:
                    formatStr = JZC.B(19838);
                    break;
                case IWC.DecimalEnclosedCircle:
                case IWC.DecimalEnclosedParen:
                    formatStr = JZC.B(19847);
                    break;
                case IWC.DecimalZero:
                    formatStr = JZC.B(19858);
                    break;
                case IWC.Hex:
                    formatStr = JZC.B(19871);
                    break;
                case IWC.NumberInDash:
                    formatStr = JZC.B(19882);
                    break;
                default:
                    formatStr = JZC.B(15885);
                    break;
            }
            return String.Format(System.Globalization.CultureInfo.InvariantCulture, formatStr, value);
        }

        /// <summary>
        /// Expands a level template such as this descriptor's Text. Each '%' followed by digits
        /// names a one-based level; the matching token is replaced by the default placeholder, and
        /// the whole string is then formatted. A reference to OwnerItem's own level inserts
        /// OwnerItem.Index in this Style and ends the scan. A lower level inserts the parent item's
        /// index, or the level's G when there is no parent, as a decimal, and scanning continues.
        /// Empty templates, or templates with no usable reference, fall back to OwnerItem.Index in
        /// Style.
        /// </summary>
        private string J(string format) {
            if (string.IsNullOrEmpty(format)) {
                return J(OwnerItem.Index, Style);
            }

            bool valid = false;
            string result = (string)format.Clone();
            int percentIdx = result.IndexOf('%', 0);
            int numberingLevel = 0;
            while (percentIdx != -1) {
                numberingLevel = K(result, percentIdx + 1);
                if (numberingLevel >= 0) {
                    result = result.Replace(JZC.B(11138) + Convert.ToString(numberingLevel + 1, System.Globalization.CultureInfo.InvariantCulture), JZC.B(15885));
                    if (numberingLevel == OwnerItem.Root.Level) {
                        result = String.Format(System.Globalization.CultureInfo.InvariantCulture, result, J(OwnerItem.Index, Style));
                        valid = true;
                        break;
                    }
                    else if (numberingLevel < OwnerItem.Root.Level) {
                        result = String.Format(System.Globalization.CultureInfo.InvariantCulture, result,
                            J(((OwnerItem.Root.ParentItem != null) ? OwnerItem.Root.ParentItem.Index : OwnerItem.Root.G), IWC.Decimal));
                        valid = true;
                    }
                }
                // The search resumes one past the previous '%' position in the rewritten string,
                // which Replace and Format may have changed.
                percentIdx = result.IndexOf('%', percentIdx + 1);
            }

            if (!valid) {
                return J(OwnerItem.Index, Style);
            }

            return result;
        }
    }
    /// <summary>
    /// Internal class that holds the items of one list level. 
    /// </summary>
    internal class KWC: DependencyObject {
        private List<FYC> ItemsField;
        private int LevelField;
        private KWC NextField;
        private FYC ParentItemField;

        /// <summary>
        /// A new level starts empty and unlinked. Next is the only one of these fields with a
        /// public setter.
        /// </summary>
        public KWC(int level, FYC parentItem) {
            Items = new List<FYC>();
            Level = level;
            Next = null;
            ParentItem = parentItem;
        }

        /// <summary>
        /// A holds the level's start value, which defaults to 1, and B holds its numbering
        /// descriptor, which defaults to a JWC from the parameterless constructor. G and H read and
        /// write them.
        /// </summary>
        public static readonly DependencyProperty A = DependencyProperty.Register(JZC.B(10496), typeof(int), typeof(KWC), new PropertyMetadata(1, null));
        public static readonly DependencyProperty B = DependencyProperty.Register(JZC.B(10517), typeof(JWC), typeof(KWC), new PropertyMetadata(new JWC(), null));

        public int G {
            get { return (int)GetValue(A); }
            set { SetValue(A, value); }
        }

        public JWC H {
            get { return (JWC)GetValue(B); }
            set { SetValue(B, value); }
        }

        public List<FYC> Items {
            get { return ItemsField; }
            private set { ItemsField = value; }
        }

        public int Level {
            get { return LevelField; }
            private set { LevelField = value; }
        }

        public KWC Next {
            get { return NextField; }
            set { NextField = value; }
        }

        public FYC ParentItem {
            get { return ParentItemField; }
            private set { ParentItemField = value; }
        }

        public FYC I {
            get {
                if (Items.Count > 0) {
                    return Items[Items.Count - 1];
                }
                return null;
            }
        }

        /// <summary>
        /// Counts items along the Next chain by recursion. A level with 3 items followed by a level
        /// with 2 items and no further level gives 5.
        /// </summary>
        public int J {
            get {
                if (Next == null) {
                    return Items.Count;
                }
                return Items.Count + Next.J;
            }
        }

        /// <summary>
        /// A null NVC is ignored. G and H change only when Y returns true for their property, so
        /// absent values keep their current settings.
        /// </summary>
        public NVC K {
            set {
                if (value == null) {
                    return;
                }

                int startValue = 1;
                if (value.Y<int>(KWC.A, ref startValue)) {
                    G = startValue;
                }

                JWC descr = null;
                if (value.Y<JWC>(KWC.B, ref descr)) {
                    H = descr;
                }
            }
        }
    }
}

/*
 * Models a text run in the Office text layout. FromDocument builds a Run from a DrawingML run: it
 * resolves the run's properties against the paragraph style, applies the caps and hidden rules,
 * shrinks the font size for sub- and superscript and queues the run on the paragraph. Each Run
 * owns an XML element, a list of Text children carrying the characters, generated OwnContent such
 * as foreground decorations, and optional decorations. Copy, AttachToParent and Offset walk these
 * three groups in that same order. Layout through the presentation's formatter happens once, after
 * which Format only repositions the run and its decorations. DisintegrateAll and DisintegrateText
 * split the characters into per-character Text elements or into a second Run, and the static
 * defaults are shared by all runs until Release clears them.
 */
#pragma warning disable 1591
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using System.Windows.Media;
using System.Windows.Media.TextFormatting;
using System.Xml;
using System.Globalization;

namespace ImageGear.Formats.Office.Word.Model
{
    //Run
    /// <summary>
    /// Represents text in Run element.
    /// </summary>
    [SuppressMessage("Microsoft.Maintainability", 
                     "CA1506:AvoidExcessiveClassCoupling",
                     Justification = "Impossible to reduce the number of types to which it is coupled.")]
    internal class Run : InlineTextElement
    {
        /// <summary>
        /// Shared by every Run; it is reached only through DefaultRunStyle, whose getter hands out
        /// Copy() results rather than this instance.
        /// </summary>
        private static RunStyle _defaultRunStyle;
        private static System.String _defaultFontFaimily;

        /// <summary>
        /// Characters of the run; null means no text, which makes X and Y fall back to XML
        /// attributes and makes CharCount report 1.
        /// </summary>
        private System.String _text;
        private List<Text> _content;

        #region Private properties

        /// <summary>
        /// Elements generated from the style by CreateOwnContent, such as ForegroundDecoration;
        /// they are copied, attached and offset together with Content.
        /// </summary>
        private List<InlineElement> OwnContent
        {
            get;
            set;
        }

        /// <summary>
        /// Set by DisintegrateAll once each character has its own Text element; Copy then also
        /// copies each Text child's inner text.
        /// </summary>
        private Boolean IsDisintegrated
        {
            get;
            set;
        }

        #endregion
        
        #region Constructors 

        internal Run(OfficeXmlElement bindingElement) : base(bindingElement)
        {
            this.Text = null;
            this.Content = new List<Text>();
            this.OwnContent = new List<InlineElement>();
    
            this.IsDisintegrated = false;
        }

        #endregion

        #region Public properties

        public static RunStyle DefaultRunStyle
        {
            get
            {
                // An unset default yields null; otherwise the caller receives the result of Copy()
                // on the stored style, not the stored object.
                if (Run._defaultRunStyle == null)
                    return null;

                return Run._defaultRunStyle.Copy() as RunStyle;
            }
            set
            {
                Run._defaultRunStyle = value;
            }
        }

        public static String DefaultFontFamily
        {
            get
            {
                return Run._defaultFontFaimily;
            }
            set
            {
                Run._defaultFontFaimily = value;
            }
        }

        public System.String Text
        {
            get
            {
                return this._text;
            }
            set
            {
                this._text = value;
            }
        }

        public List<Text> Content
        {
            get
            {
                return this._content;
            }
            private set
            {
                this._content = value;
            }
        }

        /// <summary>
        /// With no text or no Text children, the position is kept as an X attribute on the run
        /// element; otherwise it lives on the first Text child, so moving the run moves that child.
        /// </summary>
        public override double X
        {
            get
            {
                if (this.Text == null || this.Content.Count <= 0)
                    return this.GetAttribute<double>(AttributeNames.X);

                return this.Content[0].X;
            }
            set
            {
                if (this.Text == null || this.Content.Count == 0)
                {
                    this.SetAttribute<double>(AttributeNames.X, value);
                    return;
                }
                this.Content[0].X = value;
            }
        }

        /// <summary>
        /// Same fallback as X, using the Y attribute or the first Text child.
        /// </summary>
        public override double Y
        {
            get
            {
                if (this.Text == null || this.Content.Count <= 0)
                    return this.GetAttribute<double>(AttributeNames.Y);

                return this.Content[0].Y;
            }
            set
            {
                if (this.Text == null || this.Content.Count == 0)
                {
                    this.SetAttribute<double>(AttributeNames.Y, value);
                    return;
                }
                this.Content[0].Y = value;
            }
        }

        /// <summary>
        /// Starts from a new box holding BoundingBox's values and shifts only Y. Without metrics, Y
        /// moves up by the height (Y 100, height 12 gives 88). With TextTop 0, Y moves up by
        /// TextBaseline minus the gap between TextHeight and the box height (baseline 10,
        /// TextHeight 14, height 12 gives 100 - 8 = 92). Otherwise Y moves by TextTop -
        /// ActualBaseline.
        /// </summary>
        public override BoundingBoxValue TextBoundingBox
        {
            get
            {
                BoundingBoxValue box = new BoundingBoxValue(this.BoundingBox.X, this.BoundingBox.Y, this.BoundingBox.Width, this.BoundingBox.Height);
                if (this.Metrics == null)
                {
                    box.Y -= box.Height;
                    return box;
                }
                if (this.Metrics.TextTop == 0.0)
                {
                    box.Y -= this.Metrics.TextBaseline - (this.Metrics.TextHeight - this.BoundingBox.Height);
                    return box;
                }
                box.Y += this.Metrics.TextTop - this.Metrics.ActualBaseline;
                return box;
            }
        }

        /// <summary>
        /// A run with null Text still counts as one character, like the one-character TextHidden
        /// that GetTextRun returns when there are no Text children.
        /// </summary>
        public override int CharCount
        {
            get
            {
                if (this.Text == null)
                    return 1;

                return this.Text.Length;
            }
        }

        #endregion

        /// <summary>
        /// Clears both shared defaults; DefaultRunStyle then returns null until a new style is
        /// assigned.
        /// </summary>
        public static void Release()
        {
            Run.DefaultRunStyle = null;
            Run.DefaultFontFamily = null;
        }

        #region Creation

        [SuppressMessage("Microsoft.Usage",
                         "CA1806:DoNotIgnoreMethodResults",
                         Justification = "Return value is not necessary.")]
        public static Run Create(Paragraph paragraph, String text, RunStyle style)
        {
            Run result = null;
            
            // Without a paragraph there is no document to create elements in, so the run gets a
            // null binding element and no Text child; Text and Style are still set, even for empty
            // text.
            if (paragraph == null)
            {
                result = new Run(null);
                result.Text = text;
                result.Style = style;
                return result;
            }

            // Elements are created in the paragraph's document but not inserted into it here;
            // AttachToParent is what inserts a run's children into a parent.
            XmlDocument xmlDoc = paragraph.BindingElement.OwnerDocument;

            OfficeXmlElement runElement = xmlDoc.CreateElement(string.Empty, OpenXmlNames.TagRun, OpenXmlNames.StrWordProcessingMLNamespace) as OfficeXmlElement;
            result = new Run(runElement);
            result.Style = style;

            // Null or empty text leaves Text null and creates no Text child, so CharCount reports
            // 1 for such a run.
            if (!String.IsNullOrEmpty(text))
            {
                result.Text = text;
                //Creating Text for Text property
                OfficeXmlElement textElement = xmlDoc.CreateElement(string.Empty, OpenXmlNames.TagText, OpenXmlNames.StrWordProcessingMLNamespace) as OfficeXmlElement;
                // ReSharper disable once UnusedVariable
                Text txt = new Text(textElement, result);
            }

            return result;
        }

        [SuppressMessage("Microsoft.Maintainability",
                "CA1506:AvoidExcessiveClassCoupling",
                Justification = "Impossible to reduce the number of types to which it is coupled.")]
        [SuppressMessage("Microsoft.Usage",
                         "CA1806:DoNotIgnoreMethodResults",
                         Justification = "Return value is not necessary.")]
        [SuppressMessage("Microsoft.Maintainability",
                "CA1502:AvoidExcessiveComplexity",
                Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        public static Run FromDocument(DocumentFormat.OpenXml.Drawing.Run wordRun, Paragraph paragraph, ParagraphStyle pPrStyles, StyleCache styleCache, PptPresentation textView)
        {
            // The DrawingML run properties are merged with the paragraph style and then converted
            // into a RunStyle using the shared style cache.
            DocumentFormat.OpenXml.Drawing.RunProperties rPr = wordRun.RunProperties;

            ParagraphStyle rStyle = pPrStyles.ResolveRunProperties(rPr);

            RunStyle runStyleConverter = new RunStyle();
            runStyleConverter.ApplyStyle(rStyle, styleCache);

            Boolean hasText = false;
            XmlDocument xmlDoc = paragraph.BindingElement.OwnerDocument;
            OfficeXmlElement runElement = xmlDoc.CreateElement(string.Empty, OpenXmlNames.TagRun, OpenXmlNames.StrWordProcessingMLNamespace) as OfficeXmlElement;
            Run run = new Run(runElement);

            DocumentFormat.OpenXml.Drawing.Text drawingText = wordRun.Text;
            if (drawingText != null)
            {
                // Empty text is replaced by a single NUL character, so the run still owns one
                // character and one Text child.
                run.Text = !String.IsNullOrEmpty(drawingText.Text) ? drawingText.Text : "\x00";
                // Cap All uppercases the text and Cap Small lowercases it, both with the invariant
                // culture; other values keep it unchanged. Only Text is changed here, before the
                // Text child is created.
                switch (rStyle.Cap)
                {
                    //Uppercase Convert 
                    case DocumentFormat.OpenXml.Drawing.TextCapsValues.All:
                        run.Text = run.Text.ToUpperInvariant();
                        break;
                    //Lowercase convert
                    case DocumentFormat.OpenXml.Drawing.TextCapsValues.Small:
                        run.Text = run.Text.ToLowerInvariant();
                        break;
                }
                //Creating Text for Content property
                OfficeXmlElement textElement = xmlDoc.CreateElement(string.Empty, OpenXmlNames.TagText, OpenXmlNames.StrWordProcessingMLNamespace) as OfficeXmlElement;
                // ReSharper disable once ObjectCreationAsStatement
                // ReSharper disable once UnusedVariable
                Text txt = new Text(textElement, run);
                
                // ReSharper disable once RedundantAssignment
                hasText = true;
            }
            // hasText is true exactly when the DrawingML run had a Text element.
            if (hasText)
            {
                Boolean? directHidden = runStyleConverter.DirectFormatting.Hidden;
                // Directly hidden runs return early: no style is assigned and the run is not added
                // to the paragraph.
                if (directHidden.GetValueOrDefault())
                    return run;

                // AllCaps from direct formatting uppercases both Text and the inner text of every
                // Text child.
                if (runStyleConverter.DirectFormatting.AllCaps.GetValueOrDefault())
                    run.ToUpper();

                // The alignment starts from the presentation's default and is overwritten if the
                // run style sets one.
                BaselineAlignment valign = textView.Defaults.BaselineAlignment;
                runStyleConverter.GetValue(InlineTextElement.BaselineAlignmentProperty, ref valign);
                // Sub- and superscript shrink the style's font size setter to two thirds, so 18
                // becomes 12; the cast needs the setter's value to be a boxed double.
                if (valign == BaselineAlignment.Subscript || valign == BaselineAlignment.Superscript)
                {
                    ResourceSetter justParam = runStyleConverter.Find(TextElement.FontSizeProperty);
                    if (justParam != null)
                        justParam.Value = (((double)justParam.Value) * 2.0) / 3.0;
                }
                run.Style = runStyleConverter;

                // Only visible runs with text are queued on the paragraph; runs without text
                // receive the style but are returned without being added.
                paragraph.AddInProgress(run);
            }
            else
            {
                run.Style = runStyleConverter;
            }
            return run;
        }

        #endregion

        #region InlineElement implementation

        /// <summary>
        /// Builds a run in the target document with the same metrics, position, text and style.
        /// Each Text child is recreated in that document with its style, and its inner text is
        /// copied only for disintegrated runs. OwnContent and decorations are copied element by
        /// element through their own Copy.
        /// </summary>
        public override InlineElement Copy(OfficeXmlDocument xmlDoc)
        {
            OfficeXmlElement runElement = xmlDoc.CreateElement(string.Empty, OpenXmlNames.TagRun, OpenXmlNames.StrWordProcessingMLNamespace) as OfficeXmlElement;
            Run copy = new Run(runElement);
            copy.Metrics = this.Metrics;
            copy.Position = this.Position;
            copy.Text = this.Text;
            copy.IsDisintegrated = this.IsDisintegrated;
            copy.CopyStyleFrom(this);
            foreach (Text text in this.Content)
            {
                OfficeXmlElement textElement = xmlDoc.CreateElement(string.Empty, OpenXmlNames.TagText, OpenXmlNames.StrWordProcessingMLNamespace) as OfficeXmlElement;
                Text newText = new Text(textElement, copy);
                newText.CopyStyleFrom(text);

                if (this.IsDisintegrated)
                {
                    newText.BindingElement.InnerText = text.BindingElement.InnerText;
                }
            }
            foreach (InlineElement ownInlineElement in this.OwnContent)
            {
                copy.OwnContent.Add(ownInlineElement.Copy(xmlDoc));
            }
            if (this.Decorations != null)
            {
                foreach (InlineElement decoration in this.Decorations)
                {
                    copy.AddDecoration(decoration.Copy(xmlDoc));
                }
            }
            return copy;
        }
        /// <summary>
        /// Needs a style, or nothing is generated. Order: base content, foreground decoration, the
        /// font-format attribute, the baseline attribute on Text children, then strikethrough and
        /// underline.
        /// </summary>
        public override void CreateOwnContent()
        {
            if (this.Style == null)
                return;

            base.CreateOwnContent();

            //Foreground processing
            Brush foreground = null;
            if (this.Style.GetValue<Brush, Run>(TextElement.FontForegroundProperty, ref foreground))
            {
                this.OwnContent.Add(ForegroundDecoration.Create(this.BindingElement.OwnerDocument, this.BindingElement, this.TextBoundingBox, foreground));
            }

            // The base font-format string comes first; if it is non-empty, that alone is enough to
            // write the attribute.
            string fontFormatData = this.CreateFontFormatData();
            bool isFontStyleChanged = fontFormatData.Length > 0;

            //FlowDirection processing
            FlowDirection fDirection = FlowDirection.LeftToRight;
            // An explicitly set flow direction or capitals value marks the style as changed, even
            // when that value is the default and nothing is appended.
            if (this.Style.GetValue(Paragraph.FlowDirectionProperty, ref fDirection))
            {
                isFontStyleChanged = true;
            }

            //FontCapitals processing
            FontCapitals fCapitals = FontCapitals.Normal;
            if (this.Style.GetValue(TextFormatProperties.FontCapitalsProperty, ref fCapitals))
            {
                isFontStyleChanged = true;
            }

            if (isFontStyleChanged)
            {
                //Assign font style for nodes inside this Run
                String fstyle = string.Empty;
                // Entries are appended as name:value pairs separated by ';'. For example, existing
                // data "a:b" with right-to-left flow becomes "a:b;" followed by the flow-direction
                // pair.
                if (fDirection != FlowDirection.LeftToRight)
                {
                    fstyle = AttributeNames.StrFlowDirection + ':' + DocProperty.ConvertToString(fDirection);

                    if (fontFormatData.Length > 0)
                        fontFormatData = fontFormatData + ';';
                    fontFormatData = fontFormatData + fstyle;
                }
                if (fCapitals != FontCapitals.Normal)
                {
                    fstyle = AttributeNames.FontCapitals + ':' + DocProperty.ConvertToString(fCapitals);

                    if (fontFormatData.Length > 0)
                        fontFormatData = fontFormatData + ';';
                    fontFormatData = fontFormatData + fstyle;
                }

                // Written on the run element itself, unlike baseline and strikethrough, which go
                // on each Text child.
                this.SetAttribute(AttributeNames.DocumentFontAttribute, fontFormatData);
            }

            BaselineAlignment baseline = BaselineAlignment.Baseline;
            // Only a set, non-baseline alignment writes the attribute: Subscript maps to
            // ValueSubscript, and any other non-baseline value maps to ValueSuperscript.
            if (this.Style.GetValue(InlineTextElement.BaselineAlignmentProperty, ref baseline))
            {
                if (baseline != BaselineAlignment.Baseline)
                {
                    this.SetAttributeForTextChildren(AttributeNames.DocumentBaselineAlignmentAttribute,
                                      (baseline == BaselineAlignment.Subscript)
                                          ? AttributeNames.ValueSubscript
                                          : AttributeNames.ValueSuperscript);
                }
            }

            TextDecorationCollection decorations = null;
            if (this.Style.GetValue(InlineTextElement.TextDecorationsProperty, ref decorations))
            {
                // Strikethrough becomes an attribute on the Text children and underline becomes a
                // separate decoration via UnderlineDecoration.Create; other decoration locations
                // add nothing.
                foreach (TextDecoration decoration in decorations)
                {
                    if (decoration.Location == TextDecorationLocation.Strikethrough)
                        this.SetAttributeForTextChildren(AttributeNames.DocumentStrikethroughAttribute, AttributeNames.ValueSingleStrike);
                    else if (decoration.Location == TextDecorationLocation.Underline)
                        UnderlineDecoration.Create(this, decoration);
                }
            }
        }

        /// <summary>
        /// Inserts Text children, then OwnContent, then decorations into parent, each using the
        /// run's own element as the reference node.
        /// </summary>
        public override void AttachToParent(XmlNode parent, XmlNode refNode)
        {
            foreach (Text text in this.Content)
                text.AttachToParent(parent, this.BindingElement);

            foreach (InlineElement ownInlineElement in this.OwnContent)
                ownInlineElement.AttachToParent(parent, this.BindingElement);

            if (this.Decorations != null)
            {
                foreach (InlineElement decoration in this.Decorations)
                    decoration.AttachToParent(parent, this.BindingElement);
            }
        }

        /// <summary>
        /// The base moves the run itself; Text and OwnContent entries shift through their X and Y
        /// setters, while decorations use their own Offset.
        /// </summary>
        public override void Offset(double xOffset, double yOffset)
        {
            base.Offset(xOffset, yOffset);

            foreach (Text text in this.Content)
            {
                text.X += xOffset;
                text.Y += yOffset;
            }

            foreach (InlineElement ownInlineElement in this.OwnContent)
            {
                ownInlineElement.X += xOffset;
                ownInlineElement.Y += yOffset;
            }

            if (this.Decorations != null)
            {
                foreach (InlineElement decoration in this.Decorations)
                    decoration.Offset(xOffset, yOffset);
            }
        }

        public override void Format(double x, double y, double yInternalLine, double availableWidth, double availableHeight,
                           FlowDirection pageFlowDirection, PptPresentation textView)
        {
            // Layout by the presentation's formatter runs once per run; IsFormatted makes later
            // calls skip it and only reposition.
            if (this.IsFormatted == false)
            {
                IFormatter formatter = textView.Formatter;
                formatter.FormatInlineElement(this, null, this.Style, textView);
                this.IsFormatted = true;
            }

            // Decoration deltas are taken from the run's current X and Y before those are updated
            // below, so each decoration moves by the same amount as the run. For example, X 50 and
            // a new x of 80 move every decoration 30 to the right. yDelta already includes
            // yInternalLine, so decorations get 0 for it.
            if (this.Decorations != null)
            {
                double xDelta = x - this.X;
                double yDelta = y - this.Y + yInternalLine;
                foreach (InlineElement decoration in this.Decorations)
                {
                    decoration.Format(decoration.BoundingBox.X + xDelta, decoration.BoundingBox.Y + yDelta, 0,
                                      availableWidth, availableHeight, pageFlowDirection, textView);
                }
            }

            // ReSharper disable InconsistentNaming
            Run me = this;
            BoundingBoxValue bbox = this.BoundingBox;
            // On right-to-left pages x is the right edge, so x 500 with width 120 puts the left
            // edge at 380; left-to-right pages use x directly.
            if (pageFlowDirection == FlowDirection.RightToLeft)
                bbox.X = x - this.BoundingBox.Width;
            else
                bbox.X = x;
            // X is set from BoundingBox.X, and both Y and the box's Y become y + yInternalLine.
            me.X = this.BoundingBox.X;
            me.Y = this.BoundingBox.Y = y + yInternalLine;
            // ReSharper restore InconsistentNaming
        }

        /// <summary>
        /// With no Text children the result is a hidden run of length 1; otherwise only the first
        /// Text child supplies the TextRun.
        /// </summary>
        public override TextRun GetTextRun(PptPresentation textView)
        {
            if (this.Content.Count == 0)
                return new TextHidden(1);

            Text firstText = this.Content[0];
            return firstText == null ? null : firstText.GetTextRun(textView);
        }

        #endregion

        /// <summary>
        /// Splits at visibleCount: this run keeps the first visibleCount characters, and a new run
        /// gets the rest with one Text child and the same Style object. For example, "Hello" with 2
        /// leaves "He" and returns "llo". Text must be non-null and visibleCount within 0..Length,
        /// or Substring throws. The new run's element is created in this document but not attached.
        /// </summary>
        [SuppressMessage("Microsoft.Usage",
                 "CA1806:DoNotIgnoreMethodResults",
                 Justification = "Return value is not necessary.")]
        public Run DisintegrateText(int visibleCount)
        {
            //Creating new Run
            XmlDocument xmlDoc = this.BindingElement.OwnerDocument;

            OfficeXmlElement runElement = xmlDoc.CreateElement(string.Empty, OpenXmlNames.TagRun, OpenXmlNames.StrWordProcessingMLNamespace) as OfficeXmlElement;
            Run rightRun = new Run(runElement) { Text = this.Text.Substring(visibleCount)};
            OfficeXmlElement textElement = xmlDoc.CreateElement(string.Empty, OpenXmlNames.TagText, OpenXmlNames.StrWordProcessingMLNamespace) as OfficeXmlElement;

            // ReSharper disable once ObjectCreationAsStatement
            // ReSharper disable once UnusedVariable
            Text txt = new Text(textElement, rightRun);
            rightRun.Style = this.Style;

            this.Text = this.Text.Substring(0, visibleCount);
            // A single Text child is rewritten to the kept prefix. With several children, each is
            // treated as one character, so children from index visibleCount to the end are
            // removed.
            if (this.Content.Count == 1)
            {
                this.Content[0].BindingElement.InnerText = this.Text;
            }
            else
            {
                RemoveContentRange(visibleCount, this.Content.Count - visibleCount);
            }

            return rightRun;
        }

        /// <summary>
        /// Gives each character its own Text element: the existing first child keeps character 0
        /// and a new child is created for each remaining character, so "abc" yields "a", "b", "c".
        /// Splitting is by UTF-16 code unit. It returns false and changes nothing for null or
        /// one-character text, and it needs at least one existing Text child.
        /// </summary>
        public bool DisintegrateAll()
        {
            if (this.Text == null || this.Text.Length < 2)
                return false;

            XmlDocument xmlDoc = this.BindingElement.OwnerDocument;

            this.Content[0].BindingElement.InnerText = new String(this.Text[0], 1);
            for (int currPos = 1; currPos < this.Text.Length; ++currPos)
            {
                OfficeXmlElement textElement = xmlDoc.CreateElement(string.Empty, OpenXmlNames.TagText, OpenXmlNames.StrWordProcessingMLNamespace) as OfficeXmlElement;
                Text newText = new Text(textElement, this);
                newText.BindingElement.InnerText = new String(this.Text[currPos], 1);
            }
            this.IsDisintegrated = true;

            return true;
        }

        /// <summary>
        /// Detaches each Text element from the run element before trimming the list, so the indexes
        /// still refer to the original entries; XmlNode.RemoveChild throws if an element is not a
        /// child of the run element.
        /// </summary>
        public void RemoveContentRange(int start, int count)
        {
            for (int i = start; i < start + count; ++i)
            {
                // ReSharper disable once UnusedVariable
                XmlNode removedNode = this.BindingElement.RemoveChild(this.Content[i].BindingElement);
            }
            this.Content.RemoveRange(start, count);
        }

        /// <summary>
        /// Uppercases Text and every Text child's inner text with the invariant culture; Text must
        /// not be null.
        /// </summary>
        public void ToUpper()
        {
            this.Text = this.Text.ToUpper(CultureInfo.InvariantCulture);

            foreach (Text text in this.Content)
                text.BindingElement.InnerText = text.BindingElement.InnerText.ToUpper(CultureInfo.InvariantCulture);
        }


        #region Style processing

        /// <summary>
        /// Values other than Subscript and Superscript map to Baseline; vertAlign.Val must be set,
        /// since its Value is read directly.
        /// </summary>
        private static void AddVerticalTextAlignment(RunStyle style, DocumentFormat.OpenXml.Wordprocessing.VerticalTextAlignment vertAlign)
        {
            switch (vertAlign.Val.Value)
            {
                case DocumentFormat.OpenXml.Wordprocessing.VerticalPositionValues.Subscript:
                    style.Setters.Add(ResourceSetter.Create(InlineTextElement.BaselineAlignmentProperty, BaselineAlignment.Subscript));
                    break;
                case DocumentFormat.OpenXml.Wordprocessing.VerticalPositionValues.Superscript:
                    style.Setters.Add(ResourceSetter.Create(InlineTextElement.BaselineAlignmentProperty, BaselineAlignment.Superscript));
                    break;
                default:
                    style.Setters.Add(ResourceSetter.Create(InlineTextElement.BaselineAlignmentProperty, BaselineAlignment.Baseline));
                    break;
            }
        }

        /// <summary>
        /// The main language goes to Setters with the lateBinding flag; Bidi and EastAsia both go
        /// to ComplexScriptSetters, so both may be added, Bidi first. Strings that
        /// LanguageStringToCultureInfo cannot map are skipped.
        /// </summary>
        private static void AddLanguage(RunStyle style, DocumentFormat.OpenXml.Wordprocessing.Languages language, Boolean lateBinding)
        {
            XmlLanguage xmlLanguage;
            if (language.Val != null && language.Val.HasValue)
            {
                xmlLanguage = DocProperty.LanguageStringToCultureInfo(language.Val.Value);
                if (xmlLanguage != null)
                    style.Setters.Add(ResourceSetter.Create(InlineElement.LanguageProperty, xmlLanguage, false, lateBinding));
            }
            if (language.Bidi != null && language.Bidi.HasValue)
            {
                xmlLanguage = DocProperty.LanguageStringToCultureInfo(language.Bidi.Value);
                if (xmlLanguage != null)
                    style.ComplexScriptSetters.Add(ResourceSetter.Create(InlineElement.LanguageProperty, xmlLanguage));
            }
            if (language.EastAsia != null && language.EastAsia.HasValue)
            {
                xmlLanguage = DocProperty.LanguageStringToCultureInfo(@language.EastAsia.Value);
                if (xmlLanguage != null)
                    style.ComplexScriptSetters.Add(ResourceSetter.Create(InlineElement.LanguageProperty, xmlLanguage));
            }
        }

        private static void AddPosition(RunStyle style, DocumentFormat.OpenXml.Wordprocessing.Position position)
        {
            if (position.Val != null && position.Val.HasValue)
            {
                // The converted value is halved with integer division, so results of 1 or -1
                // become 0 and add nothing; -6 becomes -3 and sets Subscript, while 6 sets
                // Superscript.
                int value = DocProperty.SizeStringToActualValue(position.Val.Value) / 2;
                if (value != 0)
                {
                    style.Setters.Add(ResourceSetter.Create(InlineTextElement.BaselineAlignmentProperty, value < 0 ? BaselineAlignment.Subscript : BaselineAlignment.Superscript));
                }
            }
        }

        /// <summary>
        /// A null style returns at once; for every listed effect value, and for any other, nothing
        /// is added to the style.
        /// </summary>
        private static void AddTextEffect(RunStyle style, DocumentFormat.OpenXml.Wordprocessing.TextEffect effect)
        {
            if (style == null) return;

            if (effect.Val != null && effect.Val.HasValue)
            {
                switch (effect.Val.Value)
                {
                    case DocumentFormat.OpenXml.Wordprocessing.TextEffectValues.Blink:
                        break;
                    case DocumentFormat.OpenXml.Wordprocessing.TextEffectValues.Lights:
                        break;
                    case DocumentFormat.OpenXml.Wordprocessing.TextEffectValues.AntsBlack:
                        break;
                    case DocumentFormat.OpenXml.Wordprocessing.TextEffectValues.AntsRed:
                        break;
                    case DocumentFormat.OpenXml.Wordprocessing.TextEffectValues.Shimmer:
                        break;
                    case DocumentFormat.OpenXml.Wordprocessing.TextEffectValues.Sparkle:
                        break;
                    case DocumentFormat.OpenXml.Wordprocessing.TextEffectValues.None:
                        break;
                }
            }
        }

        private static void AddCharacterScale(RunStyle style, DocumentFormat.OpenXml.Wordprocessing.CharacterScale percent)
        {
            if (percent.Val != null && percent.Val.HasValue)
            {
                // The percentage passes through DocProperty.Clamp with bounds 1 and 600 and is
                // divided by 100, so 150 gives 1.5, which maps to Expanded. Scales strictly
                // between 0.9 and 1.1 stay Normal and add no setter.
                double scale = DocProperty.Clamp(1.0, Convert.ToDouble(percent.Val.Value), 600.0) / 100.0;
                FontStretch wpfStretch = FontStretches.Normal;
                if (scale >= 1.1 && scale < 1.5) wpfStretch = FontStretches.SemiExpanded;
                else if (scale >= 1.5 && scale < 2.5) wpfStretch = FontStretches.Expanded;
                else if (scale >= 2.5 && scale < 4.0) wpfStretch = FontStretches.ExtraExpanded;
                else if (scale >= 4.0 && scale <= 6.0) wpfStretch = FontStretches.UltraExpanded;
                else if (scale <= 0.9 && scale > 0.5) wpfStretch = FontStretches.SemiCondensed;
                else if (scale <= 0.5 && scale > 0.2) wpfStretch = FontStretches.Condensed;
                else if (scale <= 0.2 && scale > 0.1) wpfStretch = FontStretches.ExtraCondensed;
                else if (scale <= 0.1) wpfStretch = FontStretches.UltraCondensed;
                if (wpfStretch != FontStretches.Normal)
                    style.Setters.Add(ResourceSetter.Create(TextElement.FontStretchProperty, wpfStretch));
            }
        }

        #endregion

        #region Utilities

        /// <summary>
        /// Checks only the first character: true when it is above 0xFF, and false for null or empty
        /// strings.
        /// </summary>
        private static bool NotLatin1(String str)
        {
            return !String.IsNullOrEmpty(str) && str[0] > 0xFF;
        }
        
        /// <summary>
        /// Sets the attribute on every Text child; a run without children is left unchanged.
        /// </summary>
        private void SetAttributeForTextChildren<T>(string attributeName, T value)
        {
            foreach (Text text in this.Content)
            {
                text.SetAttribute(attributeName, value);
            }
        }

        #endregion
    }
}

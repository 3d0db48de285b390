using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.TextFormatting;
using DocumentFormat.OpenXml;
using WW = DocumentFormat.OpenXml.Wordprocessing;



namespace Drarivan.ImageGearSquared.Formats.Microsoft.Office
{
    /// <summary>
    /// Represents a text run, which specifies a run of content with consistent MS Word content properties.
    /// </summary>
    [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification = "Impossible to reduce the number of types to which it is coupled.")]
    internal class ZRC : XMC
    {
        /// <summary>
        /// Represents the default text run style, defined in the document.
        /// </summary>
        private static NVC defaultStyle;

        /// <summary>
        /// Represents the default language of a document.
        /// </summary>
        private static string defaultLanguage;

        /// <summary>
        /// The text of the run.
        /// </summary>
        private string text;

        /// <summary>
        /// Represents a list of text positions linked to the text of the run.
        /// </summary>
        private List<BPC> content;

        /// <summary>
        /// Represents a list of SMC objects owned by the run.
        /// </summary>
        private List<SMC> ownContent;

        /// <summary>
        /// Determines whether the run has been disintegrated into multiple runs by the ImageGear SDK implementation.
        /// </summary>
        private bool isDisintegrated;

        /// <summary>
        /// Initializes a new instance of the ZRC class.
        /// </summary>
        /// <param name="element">
        /// The binding element of the run.
        /// </param>
        private ZRC(VCD element)
            : base(element)
        {
            Text = null;

            Content = new List<BPC>();

            OwnContent = new List<SMC>();

            IsDisintegrated = false;
        }

        /// <summary>
        /// Gets or sets the default run style.
        /// </summary>
        public static NVC TF
        {
            get
            {
                if (defaultStyle == null)
                    return null;

                // Each read returns the result of S on the stored default rather than the stored
                // object, and callers merge and change what they receive.
                return defaultStyle.S();
            }
            set
            {
                defaultStyle = value;
            }
        }

        /// <summary>
        /// Gets or sets the default language.
        /// </summary>
        public static string NE
        {
            get
            {
                return defaultLanguage;
            }
            set
            {
                defaultLanguage = value;
            }
        }

        /// <summary>
        /// Gets or sets the text of the run.
        /// </summary>
        public string Text
        {
            get
            {
                return text;
            }
            set
            {
                text = value;
            }
        }

        /// <summary>
        /// Gets or sets a list of text positions linked to the run text.
        /// </summary>
        public List<BPC> Content
        {
            get
            {
                return content;
            }
            private set
            {
                content = value;
            }
        }

        /// <summary>
        /// Gets a value that indicates if an element can be split into multiple elements.
        /// </summary>
        public bool IG
        {
            get
            {
                // A run without text or without positions is never treated as splittable
                // whitespace.
                if (Text == null || Content.Count == 0)
                    return false;

                // Discover whether the text run contains only white spaces.
                foreach (BPC position in Content)
                {
                    string innerText = position.BindingElement.InnerText;

                    for (int i = 0; i < innerText.Length; i++)
                    {
                        char c = innerText[i];

                        // If there are any non-space characters, return false.
                        if (!char.IsWhiteSpace(c))
                            return false;
                    }
                }
                return true;
            }
        }

        /// <summary>
        /// Gets or sets the X coordinate of the void space between the WMC object's border and its content.
        /// </summary>
        public override double LD
        {
            get
            {
                // Positioned text keeps its coordinates on the first position; a run without text
                // keeps them as an attribute on its own binding element.
                if (Text != null && Content.Count > 0)
                    return Content[0].LD;

                return JE<double>(JZC.B(1));
            }
            set
            {
                if (Text != null && Content.Count > 0)
                    Content[0].LD = value;
                else
                    // If the ZRC object is disintegrated, set the property value to the attribute.
                    KE(JZC.B(1), value);
            }
        }

        /// <summary>
        /// Gets or sets the Y coordinate of the void space between the WMC object's border and its content.
        /// </summary>
        public override double MD
        {
            get
            {
                if (Text != null && Content.Count > 0)
                    return Content[0].MD;

                return JE<double>(JZC.B(4));
            }
            set
            {
                if (Text != null && Content.Count > 0)
                    Content[0].MD = value;
                else
                    // If the ZRC object is disintegrated, set the property value to the attribute.
                    KE(JZC.B(4), value);
            }
        }

        /// <summary>
        /// Gets a rectangle that represents the part of the WMC object's border over which the text is drawn.
        /// </summary>
        public override NPD KD
        {
            get
            {
                NPD npd = new NPD(BoundingBox.F, BoundingBox.G, BoundingBox.H, BoundingBox.I);

                // Without metrics the box is moved up by its full height.
                if (Metrics == null)
                {
                    npd.G -= npd.I;

                    return npd;
                }

                // A zero text top means the metrics carry no top, so the shift is worked out from
                // the baseline and the extra height above the box.
                if (Metrics.TextTop == 0)
                        npd.G -= Metrics.TextBaseline - (Metrics.TextHeight - BoundingBox.I);
                else
                    npd.G += Metrics.TextTop - Metrics.ActualBaseline;

                return npd;
            }
        }

        /// <summary>
        /// Gets or sets whether the common settings of the text run have been defined.
        /// </summary>
        public override bool IsFormatted
        {
            get
            {
                return base.IsFormatted;
            }
            set
            {
                base.IsFormatted = value;

                // When formatting is reset, the objects added for the run, such as its background,
                // are removed from the tree so that the next formatting pass does not add them
                // twice.
                if (!value)
                {
                    if (OwnContent.Count != 0)
                    {
                        foreach (SMC item in OwnContent)
                        {
                            if (item.BindingElement.ParentNode != null)
                            {
                                item.BindingElement.ParentNode.RemoveChild(item.BindingElement);
                            }
                        }
                        OwnContent.Clear();
                    }
                }
            }
        }

        /// <summary>
        /// Gets how many characters the text run contains.
        /// </summary>
        public override int AE
        {
            get
            {
                // A run without text still counts as one character.
                if (Text == null)
                    return 1;

                return Text.Length;
            }
        }

        /// <summary>
        /// Gets or sets a list of objects created specially for the run in addition to the underlying text.
        /// </summary>
        private List<SMC> OwnContent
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
        /// Gets or sets whether the element has been disintegrated into multiple runs by the ImageGear SDK implementation.
        /// </summary>
        private bool IsDisintegrated
        {
            get
            {
                return isDisintegrated;
            }
            set
            {
                isDisintegrated = value;
            }
        }

        /// <summary>
        /// Resets the run style and the language to be the default ones.
        /// </summary>
        public static void TE()
        {
            // Both statics are shared by every run, so they must be reset before another document
            // is read or the old defaults carry over.
            TF = null;
            NE = null;
        }

        /// <summary>
        /// Creates a run (ZRC) object.
        /// </summary>
        /// <param name="owner">
        /// An outer text element (NNC object) that hosts the newly created run.
        /// </param>
        /// <param name="runText">
        /// The string of text that the run holds.
        /// </param>
        /// <param name="style">
        /// A style applied to the run.
        /// </param>
        /// <returns>
        /// The newly created run object.
        /// </returns>
        [SuppressMessage("Microsoft.Usage", "CA1806:DoNotIgnoreMethodResults", Justification = "Return value is not necessary.")]
        public static ZRC NF(NNC owner, string runText, NVC style)
        {
            ZRC run = null;

            if (owner == null)
            {
                // Without an owner there is no document to create elements in, so the run has no
                // binding element and no positions, whatever its text.
                run = new ZRC(null);

                run.Text = runText;
                run.Style = style;

                return run;
            }

            JWD document = owner.BindingElement.SP;

            VCD element = document.CreateElement(string.Empty, JZC.B(3791), JZC.B(1060)) as VCD;

            run = new ZRC(element);

            run.Style = style;

            // The run will contain one position for the text if it is not empty.
            if (!string.IsNullOrEmpty(runText))
            {
                run.Text = runText;

                VCD BindingElement = document.CreateElement(string.Empty, JZC.B(3800), JZC.B(1060)) as VCD;

                // The BPC constructor is relied on to register the position with the run; the
                // returned object is not needed.
                new BPC(BindingElement, run);
            }

            return run;
        }

        /// <summary>
        /// Creates a run (ZRC) object.
        /// </summary>
        /// <remarks>
        /// This factory method analyzes the underlying run properties.
        /// The original Wordprocessing.Run structure is processed. The content gets extracted and decomposed into ZRC, BPC, SMC structures.
        /// Some inlines of Wordprocessing.Run types can provide additional decorations,
        /// for example <see cref="WW.Picture"/>, <see cref="WW.Drawing"/>.
        /// If these elements are found within a run, they will be extracted and transformed into separate objects.
        /// </remarks>
        /// <param name="source">
        /// The <see cref="OpenXmlElement"/> element which corresponds to the desired ZRC object.
        /// </param>
        /// <param name="owner">
        /// The outer text element (NNC) that hosts the newly created run.
        /// </param>
        /// <param name="parentStyle">
        /// A style applied to the run.
        /// </param>
        /// <param name="settings">
        /// A container for global data.
        /// </param>
        /// <returns>
        /// The newly created run object.
        /// </returns>
        [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification = "Impossible to reduce the number of types to which it is coupled.")]
        [SuppressMessage("Microsoft.Usage", "CA1806:DoNotIgnoreMethodResults", Justification = "Return value is not necessary.")]
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        public static ZRC VE(WW.Run source, NNC owner, NVC parentStyle, ONC settings)
        {
            int elementCount = 0;
            bool isWideChar = false;
            WW.RunProperties props = null;
            foreach (OpenXmlElement el in source.Elements())
            {
                WW.RunProperties RunProperties = el as WW.RunProperties;

                if (RunProperties != null)
                {
                    props = RunProperties;
                    elementCount++;
                    continue;
                }

                WW.Text txt = el as WW.Text;
                if (txt != null)
                {
                    elementCount++;
                    // Only the first character of the run's text decides whether the wide form of
                    // the style is used; a run that starts with a Latin letter counts as Latin
                    // even if later characters are not.
                    isWideChar = IsWideText(txt.Text);
                }

                // The scan stops once both the properties and one text element have been seen, so
                // the properties must come before or together with the first text for both to
                // count.
                if (elementCount == 2)
                    break;
            }

            // When a run style and a particular one for Wordprocessing.Run are defined,
            // extend the run style by the latter.
            NVC style = TF;

            if (NE != null)
                style = NVC.R(style, settings.X(NE), settings);

            style = NVC.R(style, parentStyle != null ? parentStyle.U(settings) : parentStyle, settings);

            if (props != null)
                style = NVC.R(style, WE(props, settings, isWideChar), settings);

            if (style != null)
            {
                // Called only when some style exists; for an owner without a style and a run
                // without properties this step is skipped.
                style.T(parentStyle);

                if (isWideChar)
                    style.BB();
            }

            bool minimalBoundingBox = false;

            JWD document = owner.BindingElement.SP;

            VCD element = document.CreateElement(string.Empty, JZC.B(3791), JZC.B(1060)) as VCD;

            ZRC run = new ZRC(element);

            // Tabs, breaks, pictures, drawings and fields are added straight to the owner's
            // inlines in document order, not kept inside this run.
            foreach (OpenXmlElement child in source.Elements())
            {
                if (child is WW.RunProperties)
                    continue;

                if (child is WW.TabChar)
                {
                    owner.Inlines.Add(new CXC(style, settings));

                    continue;
                }

                // Ignore invisible characters.
                if (child is WW.NoBreakHyphen ||
                     child is WW.SoftHyphen)
                    continue;

                // Plain text
                WW.Text txt = child as WW.Text;

                if (txt != null)
                {
                    // If a run holds several text elements, each one creates a new position, but
                    // Text keeps only the last element's text.
                    run.Text = txt.Text;

                    VCD BindingElement = document.CreateElement(string.Empty, JZC.B(3800), JZC.B(1060)) as VCD;

                    new BPC(BindingElement, run);

                    minimalBoundingBox = true;

                    continue;
                }

                WW.Break br = child as WW.Break;

                if (br != null)
                {
                    // A break with no type, or a text-wrapping break, becomes a line break; column
                    // and other types fall through and produce nothing.
                    if (br.Type == null ||
                         !br.Type.HasValue ||
                         br.Type.Value == WW.BreakValues.TextWrapping)
                    {
                        owner.Inlines.Add(new QOC());
                    }
                    else if (br.Type.Value == WW.BreakValues.Page)
                    {
                        owner.Inlines.Add(new DXC());

                        owner.TextFlags |= ZMC.C;
                    }

                    continue;
                }

                // Pictures.
                WW.Picture img = child as WW.Picture;

                if (img != null)
                {
                    int count = owner.Inlines.Count;

                    JVC.A(img, owner, style, settings);

                    // The picture flag is raised only when the picture handler actually added an
                    // inline.
                    if (owner.Inlines.Count > count)
                        owner.TextFlags |= ZMC.G;

                    continue;
                }

                // Images.
                WW.Drawing draw = child as WW.Drawing;

                if (draw != null)
                {
                    QUC.A(draw, owner, style, settings);

                    continue;
                }

                WW.FieldChar fch = child as WW.FieldChar;

                if (fch != null)
                {
                    RVC.J(fch, owner, settings, style);

                    continue;
                }

                WW.FieldCode fc = child as WW.FieldCode;

                if (fc != null)
                {
                    RVC.I(fc);

                    continue;
                }
            }

            if (minimalBoundingBox)
            {
                if (style != null)
                {
                    // Update the text settings.
                    if (style.DirectFormatting.C == true)
                        return run;

                    // Caps are applied by rewriting the text to upper case, not through a font
                    // setting.
                    if (style.DirectFormatting.D == true)
                        run.LG();

                    // Reduce the text size of super/subscripts.
                    System.Windows.BaselineAlignment BaselineAlignment = settings.Defaults.BaselineAlignment;

                    style.Y<System.Windows.BaselineAlignment>(XMC.DB, ref BaselineAlignment);

                    if (BaselineAlignment == System.Windows.BaselineAlignment.Subscript || BaselineAlignment == System.Windows.BaselineAlignment.Superscript)
                    {
                        RSC fontSize = style.X(TMC.J);

                        if (fontSize != null)
                            fontSize.Value = (double)fontSize.Value * 2 / 3;
                    }

                    // Set the style of the run.
                    run.Style = style;
                }

                // Only runs that contained text are handed to the owner; a run without text is
                // only returned to the caller.
                owner.VF(run);
            }
            else if (style != null)
                run.Style = style;

            return run;
        }

        /// <summary>
        /// Gets a style from the default run properties of the document.
        /// </summary>
        /// <param name="Elem">
        /// The element whose properties are extracted.
        /// </param>
        /// <param name="Settings">
        /// A container for global data.
        /// </param>
        /// <returns>
        /// The style object holding the extracted data.
        /// </returns>
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        public static NVC WE(WW.RunPropertiesBaseStyle Elem, ONC Settings)
        {
            Brush textBrush = null;

            NVC style = new NVC(Elem);

            if (Elem.Bold != null)
                style.Setters.Add(RSC.F(true, TMC.M, System.Windows.FontWeights.Bold, Elem.Bold.Val != null && Elem.Bold.Val.Value == false, true));

            if (Elem.BoldComplexScript != null)
                style.ComplexScriptSetters.Add(RSC.F(true, TMC.M, System.Windows.FontWeights.Bold, Elem.BoldComplexScript.Val != null && Elem.BoldComplexScript.Val.Value == false, true));

            // Get Text color.
            if (Elem.Color != null)
                textBrush = style.EB(Elem.Color, Settings);

            if (Elem.FontSize != null)
            {
                if (Elem.FontSize.Val != null)
                {
                    if (Elem.FontSize.Val.HasValue)
                        style.Setters.Add(RSC.F(TMC.J, PQC.C(Elem.FontSize.Val.Value)));
                }
            }

            if (Elem.FontSizeComplexScript != null)
            {
                if (Elem.FontSizeComplexScript.Val != null)
                {
                    if (Elem.FontSizeComplexScript.Val.HasValue)
                        style.ComplexScriptSetters.Add(RSC.F(TMC.J, PQC.C(Elem.FontSizeComplexScript.Val.Value)));
                }
            }

            if (Elem.Italic != null)
                style.Setters.Add(RSC.F(true, TMC.L, System.Windows.FontStyles.Italic, Elem.Italic.Val != null && Elem.Italic.Val.Value == false, true));

            if (Elem.ItalicComplexScript != null)
                style.ComplexScriptSetters.Add(RSC.F(true, TMC.L, System.Windows.FontStyles.Italic, Elem.ItalicComplexScript.Val != null && Elem.ItalicComplexScript.Val.Value == false, true));

            if (Elem.Kern != null)
            {
                if (Elem.Kern.Val != null)
                {
                    if (Elem.Kern.Val.HasValue)
                        style.Setters.Add(RSC.F(OPC.A, Elem.Kern.Val.Value));
                }
            }

            if (Elem.Languages != null)
                ApplyLanguages(style, Elem.Languages, false);

            if (Elem.RunFonts != null)
                style.CB(Elem.RunFonts, Settings);

            if (Elem.Shading != null)
                style.FB<NNC>(Elem.Shading, Settings);

            // Caps take priority: when present, small caps are ignored entirely, and caps set on
            // are carried as a flag that makes VE upper-case the text.
            if (Elem.Caps != null)
                style.DirectFormatting.D = Elem.Caps.Val == null || Elem.Caps.Val.Value == true;
            else if (Elem.SmallCaps != null)
            {
                if (Elem.SmallCaps.Val == null || Elem.SmallCaps.Val.Value == true)
                    style.Setters.Add(RSC.F(true, OPC.B, System.Windows.FontCapitals.SmallCaps, false, true));
            }

            if (Elem.Strike != null)
                style.AB<TextDecorationCollection>(RSC.F(true, XMC.EB, System.Windows.TextDecorations.Strikethrough.Clone(), false, true));

            if (Elem.TextEffect != null)
                ApplyTextEffect(style, Elem.TextEffect);

            if (Elem.Underline != null)
                VMC.A(style, Elem.Underline, textBrush, Settings);

            if (Elem.Vanish != null)
                style.DirectFormatting.C = Elem.Vanish.Val == null || Elem.Vanish.Val.Value == true;

            // A vertical alignment overrides a position value; the position is read only when no
            // alignment is given.
            if (Elem.VerticalTextAlignment != null)
                ApplyVerticalTextAlignment(style, Elem.VerticalTextAlignment);
            else if (Elem.Position != null)
                ApplyPosition(style, Elem.Position);

            if (Elem.CharacterScale != null)
                ApplyCharacterScale(style, Elem.CharacterScale);

            return style;
        }

        /// <summary>
        /// Gets a style from the properties of the StyleRunProperties element.
        /// </summary>
        /// <param name="Elem">
        /// A <see cref="DocumentFormat.OpenXml.Wordprocessing.StyleRunProperties"/> instance used to initialize attributes of the run object.
        /// </param>
        /// <param name="Settings">
        /// A container for global data.
        /// </param>
        /// <returns>
        /// The style object holding the extracted data.
        /// </returns>
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        public static NVC WE(WW.StyleRunProperties Elem, ONC Settings)
        {
            Brush textBrush = null;

            NVC style = new NVC(Elem);

            if (Elem.Bold != null)
                style.Setters.Add(RSC.F(true, TMC.M, System.Windows.FontWeights.Bold, Elem.Bold.Val != null && Elem.Bold.Val.Value == false));

            if (Elem.BoldComplexScript != null)
                style.ComplexScriptSetters.Add(RSC.F(true, TMC.M, System.Windows.FontWeights.Bold, Elem.BoldComplexScript.Val != null && Elem.BoldComplexScript.Val.Value == false));

            // Get Text color.
            if (Elem.Color != null)
                textBrush = style.EB(Elem.Color, Settings);

            if (Elem.FontSize != null)
            {
                if (Elem.FontSize.Val != null)
                {
                    if (Elem.FontSize.Val.HasValue)
                        style.Setters.Add(RSC.F(TMC.J, PQC.C(Elem.FontSize.Val.Value)));
                }
            }

            if (Elem.FontSizeComplexScript != null)
            {
                if (Elem.FontSizeComplexScript.Val != null)
                {
                    if (Elem.FontSizeComplexScript.Val.HasValue)
                        style.ComplexScriptSetters.Add(RSC.F(TMC.J, PQC.C(Elem.FontSizeComplexScript.Val.Value)));
                }
            }

            if (Elem.Italic != null)
                style.Setters.Add(RSC.F(true, TMC.L, System.Windows.FontStyles.Italic, Elem.Italic.Val != null && Elem.Italic.Val.Value == false));

            if (Elem.ItalicComplexScript != null)
                style.ComplexScriptSetters.Add(RSC.F(true, TMC.L, System.Windows.FontStyles.Italic, Elem.ItalicComplexScript.Val != null && Elem.ItalicComplexScript.Val.Value == false));

            if (Elem.Kern != null)
            {
                if (Elem.Kern.Val != null)
                {
                    if (Elem.Kern.Val.HasValue)
                        style.Setters.Add(RSC.F(OPC.A, Elem.Kern.Val.Value));
                }
            }

            if (Elem.Languages != null)
                ApplyLanguages(style, Elem.Languages, false);

            if (Elem.RunFonts != null)
                style.CB(Elem.RunFonts, Settings);

            if (Elem.Shading != null)
                style.FB<NNC>(Elem.Shading, Settings);

            if (Elem.Caps != null)
                style.DirectFormatting.D = Elem.Caps.Val == null || Elem.Caps.Val.Value == true;
            else if (Elem.SmallCaps != null)
            {
                if (Elem.SmallCaps.Val == null || Elem.SmallCaps.Val.Value == true)
                    style.Setters.Add(RSC.F(true, OPC.B, System.Windows.FontCapitals.SmallCaps, false));
            }

            if (Elem.Strike != null)
                style.AB<TextDecorationCollection>(RSC.F(true, XMC.EB, System.Windows.TextDecorations.Strikethrough.Clone(), false));

            if (Elem.TextEffect != null)
                ApplyTextEffect(style, Elem.TextEffect);

            if (Elem.Underline != null)
                VMC.A(style, Elem.Underline, textBrush, Settings);

            if (Elem.Vanish != null)
                style.DirectFormatting.C = Elem.Vanish.Val == null || Elem.Vanish.Val.Value == true;

            if (Elem.VerticalTextAlignment != null)
                ApplyVerticalTextAlignment(style, Elem.VerticalTextAlignment);
            else if (Elem.Position != null)
                ApplyPosition(style, Elem.Position);

            if (Elem.CharacterScale != null)
                ApplyCharacterScale(style, Elem.CharacterScale);

            return style;
        }

        /// <summary>
        /// Gets a style from the properties of the run.
        /// </summary>
        /// <param name="Elem">
        /// The <see cref="DocumentFormat.OpenXml.Wordprocessing.RunProperties"/> element whose settings are extracted.
        /// </param>
        /// <param name="Settings">
        /// A container for global data.
        /// </param>
        /// <param name="UseComplexScript">
        /// A value which defines if run's text is right-to-left or contains Complex Scripts characters, when it's <c>true</c>
        /// then fonts and sizes of complex scripts are used, otherwise regular fonts and sizes are applied.
        /// </param>
        /// <returns>
        /// The style object holding extracted data resulted from the analysis of the run properties.
        /// </returns>
        [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification = "Impossible to reduce the number of types to which it is coupled.")]
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        public static NVC WE(WW.RunProperties Elem, ONC Settings, bool UseComplexScript)
        {
            Brush textBrush = null;

            NVC style = new NVC(Elem);

            // Individual run element properties.
            foreach (OpenXmlElement child in Elem.Elements())
            {
                WW.ComplexScript ComplexScript = child as WW.ComplexScript;

                if (ComplexScript != null)
                {
                    // A complex-script flag changes how the complex-script bold, italic and size
                    // elements that come after it are handled, because the children are read in
                    // order.
                    if (ComplexScript.Val != null)
                        if (ComplexScript.Val.HasValue)
                            UseComplexScript = ComplexScript.Val.Value;

                    continue;
                }

                WW.Bold Bold = child as WW.Bold;

                if (Bold != null)
                {
                    style.Setters.Add(RSC.F(true, TMC.M, System.Windows.FontWeights.Bold, Bold.Val != null && Bold.Val.Value == false, true));

                    continue;
                }

                WW.BoldComplexScript BoldComplexScript = child as WW.BoldComplexScript;

                if (BoldComplexScript != null)
                {
                    // Complex-script values are added to the normal setters, and only when the run
                    // is marked complex script, unlike the other overloads, which keep them in
                    // separate setter lists.
                    if (UseComplexScript)
                        style.Setters.Add(RSC.F(true, TMC.M, System.Windows.FontWeights.Bold, BoldComplexScript.Val != null && BoldComplexScript.Val.Value == false, true));

                    continue;
                }

                WW.Color Color = child as WW.Color;

                if (Color != null)
                {
                    textBrush = style.EB(Color, Settings);

                    continue;
                }

                WW.FontSize FontSize = child as WW.FontSize;

                if (FontSize != null)
                {
                    if (FontSize.Val != null)
                    {
                        if (FontSize.Val.HasValue)
                            style.Setters.Add(RSC.F(TMC.J, PQC.C(FontSize.Val.Value), false, true));
                    }

                    continue;
                }

                WW.FontSizeComplexScript FontSizeComplexScript = child as WW.FontSizeComplexScript;

                if (FontSizeComplexScript != null)
                {
                    if (UseComplexScript)
                    {
                        if (FontSizeComplexScript.Val != null)
                        {
                            if (FontSizeComplexScript.Val.HasValue)
                                style.Setters.Add(RSC.F(TMC.J, PQC.C(FontSizeComplexScript.Val.Value)));
                        }
                    }

                    continue;
                }

                WW.Highlight Highlight = child as WW.Highlight;

                if (Highlight != null)
                {
                    style.GB(Highlight);

                    continue;
                }

                WW.Italic Italic = child as WW.Italic;

                if (Italic != null)
                {
                    style.Setters.Add(RSC.F(true, TMC.L, System.Windows.FontStyles.Italic, Italic.Val != null && Italic.Val.Value == false, true));

                    continue;
                }

                WW.ItalicComplexScript ItalicComplexScript = child as WW.ItalicComplexScript;

                if (ItalicComplexScript != null)
                {
                    if (UseComplexScript)
                        style.Setters.Add(RSC.F(true, TMC.L, System.Windows.FontStyles.Italic, ItalicComplexScript.Val != null && ItalicComplexScript.Val.Value == false, true));

                    continue;
                }

                WW.Kern Kern = child as WW.Kern;

                if (Kern != null)
                {
                    if (Kern.Val != null)
                    {
                        if (Kern.Val.HasValue)
                            style.Setters.Add(RSC.F(OPC.A, Kern.Val.Value));
                    }

                    continue;
                }

                WW.Languages Languages = child as WW.Languages;

                if (Languages != null)
                {
                    ApplyLanguages(style, Languages, true);

                    continue;
                }

                WW.RightToLeftText RightToLeftText = child as WW.RightToLeftText;

                if (RightToLeftText != null)
                {
                    style.Setters.Add(RSC.F(NNC.XB, System.Windows.FlowDirection.RightToLeft));

                    continue;
                }

                WW.RunFonts RunFonts = child as WW.RunFonts;

                if (RunFonts != null)
                {
                    style.CB(RunFonts, Settings);

                    continue;
                }

                WW.RunStyle RunStyle = child as WW.RunStyle;

                if (RunStyle != null)
                {
                    if (RunStyle.Val != null)
                    {
                        if (RunStyle.Val.HasValue)
                            style.BasedOn = Settings.X(RunStyle.Val.Value);
                    }

                    continue;
                }

                WW.Shading Shading = child as WW.Shading;

                if (Shading != null)
                {
                    style.FB<ZRC>(Shading, Settings);

                    continue;
                }

                WW.Caps Caps = child as WW.Caps;

                if (Caps != null)
                {
                    style.DirectFormatting.D = Caps.Val == null || Caps.Val.Value == true;

                    continue;
                }

                // After caps have been set on in this element, a later small caps element is not
                // handled here and falls through to the checks below, which do not match it.
                if (style.DirectFormatting.D != true)
                {
                    WW.SmallCaps SmallCaps = child as WW.SmallCaps;

                    if (SmallCaps != null)
                    {
                        style.Setters.Add(RSC.F(true, OPC.B, System.Windows.FontCapitals.SmallCaps, SmallCaps.Val != null && SmallCaps.Val.Value == false, true));

                        continue;
                    }
                }

                WW.Strike Strike = child as WW.Strike;

                if (Strike != null)
                {
                    style.AB<TextDecorationCollection>(RSC.F(true, XMC.EB, System.Windows.TextDecorations.Strikethrough.Clone(), Strike.Val != null && Strike.Val.Value == false, true));

                    continue;
                }

                WW.TextEffect TextEffect = child as WW.TextEffect;

                if (TextEffect != null)
                {
                    ApplyTextEffect(style, TextEffect);

                    continue;
                }

                WW.Underline Underline = child as WW.Underline;

                if (Underline != null)
                {
                    VMC.A(style, Underline, textBrush, Settings);

                    continue;
                }

                WW.Vanish Vanish = child as WW.Vanish;

                if (Vanish != null)
                {
                    style.DirectFormatting.C = Vanish.Val == null || Vanish.Val.Value == true;

                    continue;
                }

                WW.VerticalTextAlignment VerticalTextAlignment = child as WW.VerticalTextAlignment;

                if (VerticalTextAlignment != null)
                {
                    ApplyVerticalTextAlignment(style, VerticalTextAlignment);

                    continue;
                }

                WW.Position Position = child as WW.Position;

                if (Position != null)
                {
                    ApplyPosition(style, Position);

                    continue;
                }

                WW.CharacterScale CharacterScale = child as WW.CharacterScale;

                if (CharacterScale != null)
                {
                    ApplyCharacterScale(style, CharacterScale);

                    continue;
                }
            }

            return style;
        }

        /// <summary>
        /// Gets a style from the properties of the NumberingSymbolRunProperties element.
        /// </summary>
        /// <param name="Elem">
        /// A <see cref="DocumentFormat.OpenXml.Wordprocessing.NumberingSymbolRunProperties"/> instance used to initialize attributes of the run object.
        /// </param>
        /// <param name="Settings">
        /// A container for global data.
        /// </param>
        /// <returns>
        /// The style object holding the extracted data.
        /// </returns>
        [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification = "Impossible to reduce the number of types to which it is coupled.")]
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        public static NVC WE(WW.NumberingSymbolRunProperties Elem, ONC Settings)
        {
            Brush textBrush = null;

            NVC style = new NVC(Elem);

            if (Elem.Bold != null)
                style.Setters.Add(RSC.F(true, TMC.M, System.Windows.FontWeights.Bold, Elem.Bold.Val != null && Elem.Bold.Val.Value == false));

            if (Elem.BoldComplexScript != null)
                style.ComplexScriptSetters.Add(RSC.F(true, TMC.M, System.Windows.FontWeights.Bold, Elem.BoldComplexScript.Val != null && Elem.BoldComplexScript.Val.Value == false));

            // Get Text color.
            if (Elem.Color != null)
                textBrush = style.EB(Elem.Color, Settings);

            if (Elem.FontSize != null)
            {
                if (Elem.FontSize.Val != null)
                {
                    if (Elem.FontSize.Val.HasValue)
                        style.Setters.Add(RSC.F(TMC.J, PQC.C(Elem.FontSize.Val.Value)));
                }
            }

            if (Elem.FontSizeComplexScript != null)
            {
                if (Elem.FontSizeComplexScript.Val != null)
                {
                    if (Elem.FontSizeComplexScript.Val.HasValue)
                        style.ComplexScriptSetters.Add(RSC.F(TMC.J, PQC.C(Elem.FontSizeComplexScript.Val.Value)));
                }
            }

            if (Elem.Italic != null)
                style.Setters.Add(RSC.F(true, TMC.L, System.Windows.FontStyles.Italic, Elem.Italic.Val != null && Elem.Italic.Val.Value == false));

            if (Elem.ItalicComplexScript != null)
                style.ComplexScriptSetters.Add(RSC.F(true, TMC.L, System.Windows.FontStyles.Italic, Elem.ItalicComplexScript.Val != null && Elem.ItalicComplexScript.Val.Value == false));

            if (Elem.Kern != null)
            {
                if (Elem.Kern.Val != null)
                {
                    if (Elem.Kern.Val.HasValue)
                        style.Setters.Add(RSC.F(OPC.A, Elem.Kern.Val.Value));
                }
            }

            if (Elem.Languages != null)
                ApplyLanguages(style, Elem.Languages, false);

            if (Elem.RightToLeftText != null)
                style.Setters.Add(RSC.F(NNC.XB, System.Windows.FlowDirection.RightToLeft));

            if (Elem.RunFonts != null)
                style.CB(Elem.RunFonts, Settings);

            if (Elem.Shading != null)
                style.FB<NNC>(Elem.Shading, Settings);

            if (Elem.Caps != null)
                style.DirectFormatting.D = Elem.Caps.Val == null || Elem.Caps.Val.Value == true;
            else if (Elem.SmallCaps != null)
            {
                if (Elem.SmallCaps.Val == null || Elem.SmallCaps.Val.Value == true)
                    style.Setters.Add(RSC.F(true, OPC.B, System.Windows.FontCapitals.SmallCaps, false));
            }

            if (Elem.Strike != null)
                style.AB<TextDecorationCollection>(RSC.F(true, XMC.EB, System.Windows.TextDecorations.Strikethrough.Clone(), false));

            if (Elem.TextEffect != null)
                ApplyTextEffect(style, Elem.TextEffect);

            if (Elem.Underline != null)
                VMC.A(style, Elem.Underline, textBrush, Settings);

            if (Elem.Vanish != null)
                style.DirectFormatting.C = Elem.Vanish.Val == null || Elem.Vanish.Val.Value == true;

            if (Elem.VerticalTextAlignment != null)
                ApplyVerticalTextAlignment(style, Elem.VerticalTextAlignment);
            else if (Elem.Position != null)
                ApplyPosition(style, Elem.Position);

            if (Elem.CharacterScale != null)
                ApplyCharacterScale(style, Elem.CharacterScale);

            return style;
        }

        /// <summary>
        /// Disintegrates the run into blocks corresponding to text positions.
        /// </summary>
        /// <param name="document">
        /// A document element that will be owner for the newly created elements.
        /// </param>
        /// <returns>
        /// The clone of the ZRC object that has been disintegrated.
        /// </returns>
        public override SMC ND(JWD document)
        {
            VCD BindingElement = document.CreateElement(string.Empty, JZC.B(3791), JZC.B(1060)) as VCD;

            ZRC clone = new ZRC(BindingElement);

            // Fundamental
            clone.Position = Position;
            clone.Metrics = Metrics;
            clone.IsFormatted = IsFormatted;
            clone.Text = Text;
            clone.IsDisintegrated = IsDisintegrated;
            clone.LE(this);

            foreach (BPC wmc in Content)
            {
                BindingElement = document.CreateElement(string.Empty, JZC.B(3800), JZC.B(1060)) as VCD;

                BPC bpc = new BPC(BindingElement, clone);
                bpc.LE(wmc);

                // If the run has been disintegrated into pieces, copy the text of each piece.
                if (IsDisintegrated)
                    bpc.BindingElement.InnerText = wmc.BindingElement.InnerText;
            }

            foreach (SMC item in OwnContent)
            {
                // Objects owned by the run and its decorations are cloned too, so the clone does
                // not share nodes with the original.
                clone.OwnContent.Add(item.ND(document));
            }

            if (Decorations != null)
            {
                foreach (SMC item in Decorations)
                {
                    clone.MF(item.ND(document));
                }
            }

            return clone;
        }

        /// <summary>
        /// Applies a style to the run.
        /// </summary>
        public override void OD()
        {
            if (Style == null)
                return;

            base.OD();

            // Underlying objects.
            Brush background = null;

            // A background from the style becomes a separate object drawn under the run's text
            // box.
            if (Style.Y<Brush, ZRC>(TMC.H, ref background))
                OwnContent.Add(LWC.NF(BindingElement.SP, BindingElement, KD, background));

            // Formatting settings will be used for the text run object and they are applied only to its text,
            // excluding the element created by ImageGear.
            string style = ZD();

            bool HasStyle = style.Length > 0;

            System.Windows.FlowDirection FlowDirection = System.Windows.FlowDirection.LeftToRight;

            // Flow direction and capitals force the shared attribute to be written even if ZD
            // returned nothing.
            if (this.Style.Y<System.Windows.FlowDirection>(NNC.XB, ref FlowDirection))
                HasStyle = true;

            System.Windows.FontCapitals FontCapitals = System.Windows.FontCapitals.Normal;

            if (this.Style.Y<System.Windows.FontCapitals>(OPC.B, ref FontCapitals))
                HasStyle = true;

            if (HasStyle)
            {
                string value = string.Empty;

                // A left-to-right direction is the default and is not written out.
                if (FlowDirection != System.Windows.FlowDirection.LeftToRight)
                {
                    // If the element is of a certain alignment, accumulate the data.
                    value = JZC.B(3811) + ':' + PQC.H(FlowDirection);

                    // Entries are joined with semicolons, with no separator before the first one.
                    if (style.Length > 0)
                        style += ';';

                    style += value;
                }

                if (FontCapitals != System.Windows.FontCapitals.Normal)
                {
                    // If the element uses special capitals, accumulate the data.
                    value = JZC.B(3830) + ':' + PQC.H(FontCapitals);

                    if (style.Length > 0)
                        style += ';';

                    style += value;
                }

                // Apply shared settings to the run.
                KE(JZC.B(3855), style);
            }

            // Superscripting & Subscripting.
            System.Windows.BaselineAlignment BaselineAlignment = System.Windows.BaselineAlignment.Baseline;

            if (this.Style.Y<System.Windows.BaselineAlignment>(XMC.DB, ref BaselineAlignment))
            {
                if (BaselineAlignment != System.Windows.BaselineAlignment.Baseline)
                {
                    // Raised and lowered settings go on each position, not on the run, so they
                    // also reach the pieces of a split run.
                    SetToAllPositions(JZC.B(3866), BaselineAlignment == System.Windows.BaselineAlignment.Subscript ? JZC.B(3906) : JZC.B(3895));
                }
            }

            TextDecorationCollection TextDecorations = null;

            if (this.Style.Y<TextDecorationCollection>(XMC.EB, ref TextDecorations))
            {
                foreach (TextDecoration decoration in TextDecorations)
                {
                    if (decoration.Location == System.Windows.TextDecorationLocation.Strikethrough)
                    {
                        SetToAllPositions(JZC.B(3913), JZC.B(3944));
                    }
                    else if (decoration.Location == System.Windows.TextDecorationLocation.Underline)
                    {
                        // Strikethrough is written straight onto the positions, while underlines
                        // are handed to VMC.
                        VMC.B(this, decoration);
                    }
                }
            }
        }

        /// <summary>
        /// Adds linking relationships to the element.
        /// </summary>
        /// <param name="target">The target element, which will be linked.</param>
        /// <param name="binding">The binding element, which holds the reference.</param>
        public override void QD(System.Xml.XmlNode target, System.Xml.XmlNode binding)
        {
            foreach (BPC wmc in Content)
            {
                wmc.QD(target, BindingElement);
            }

            foreach (SMC item in OwnContent)
            {
                item.QD(target, BindingElement);
            }

            if (Decorations != null)
            {
                foreach (SMC item in Decorations)
                {
                    item.QD(target, BindingElement);
                }
            }
        }

        /// <summary>
        /// Shifts the content along the passed value along X and Y coordinates.
        /// </summary>
        /// <param name="offsetX">
        /// The X coordinate to shift along.
        /// </param>
        /// <param name="offsetY">
        /// The Y coordinate to shift along.
        /// </param>
        public override void RD(double offsetX, double offsetY)
        {
            base.RD(offsetX, offsetY);

            foreach (BPC wmc in Content)
            {
                wmc.LD += offsetX;
                wmc.MD += offsetY;
            }

            foreach (SMC item in OwnContent)
            {
                // Owned objects are moved by changing their coordinates only, while decorations
                // are moved through their own RD.
                item.LD += offsetX;
                item.MD += offsetY;
            }

            if (Decorations != null)
            {
                foreach (SMC item in Decorations)
                {
                    item.RD(offsetX, offsetY);
                }
            }
        }

        /// <summary>
        /// Draws the element.
        /// </summary>
        /// <param name="x">
        /// The X coordinate of the upper left corner of the element's border (in the logical units).
        /// </param>
        /// <param name="y">
        /// The Y coordinate of the upper left corner of the element's border (in the logical units).
        /// </param>
        /// <param name="lineHeight">The height of the line (in the logical units).</param>
        /// <param name="pageWidth">The width of the page scope (in the logical units).</param>
        /// <param name="pageHeight">The height of the page scope (in the logical units).</param>
        /// <param name="flowDirection">The page layout type.</param>
        /// <param name="settings">A container for global data.</param>
        public override void SD(double x, double y, double lineHeight, double pageWidth, double pageHeight, FlowDirection flowDirection, ONC settings)
        {
            if (IsFormatted != true)
            {
                // The formatting of the run will allow properly drawing its text and the element owned for the run.
                settings.Formatter.H(this, null, Style);

                IsFormatted = true;
            }

            if (Decorations != null)
            {
                // Decorations are moved by the run's shift from its old position to the new one,
                // plus the line height.
                double offsetX = x - LD;
                double offsetY = y - MD + lineHeight;

                foreach (SMC item in Decorations)
                {
                    item.SD(item.BoundingBox.F + offsetX, item.BoundingBox.G + offsetY, 0, pageWidth, pageHeight, flowDirection, settings);
                }
            }

            // Recalculate the bounding box of the element and its content.
            LD = BoundingBox.F = ((flowDirection == FlowDirection.RightToLeft ? x - BoundingBox.H : x));
            // The quantity of the height of the tallest element in the line and spacing before the current one.
            MD = BoundingBox.G = (y + lineHeight);
        }

        /// <summary>
        /// Gets the WPF object-model TextRun object, which represents the content of the formatted WMC object.
        /// </summary>
        /// <param name="settings">
        /// A container for global data.
        /// </param>
        /// <returns>
        /// The TextRun corresponding to the content of the object.
        /// </returns>
        public override TextRun BE(ONC settings)
        {
            if (Content.Count == 0)
                return new TextHidden(1);

            WMC position = Content[0];

            if (position == null)
                return null;

            return position.BE(settings);
        }

        /// <summary>
        /// Splits the run into two pieces.
        /// </summary>
        /// <param name="begin">The position in the character string at which the split will be performed. The first new element will hold the substring of the text ending at the specified location.</param>
        /// <returns>The second new element, which holds the text in the splitted string starting from the specified position.</returns>
        [SuppressMessage("Microsoft.Usage", "CA1806:DoNotIgnoreMethodResults", Justification = "Return value is not necessary.")]
        public ZRC FF(int begin)
        {
            JWD document = BindingElement.SP;

            VCD element = document.CreateElement(string.Empty, JZC.B(3791), JZC.B(1060)) as VCD;
            ZRC wmc = new ZRC(element);
            // The new run gets the tail of the text with a single position; begin must lie between
            // 0 and Text.Length or Substring throws.
            wmc.Text = Text.Substring(begin);

            VCD element2 = document.CreateElement(string.Empty, JZC.B(3800), JZC.B(1060)) as VCD;

            new BPC(element2, wmc);

            // The tail shares the same style object rather than a copy, so changes to it affect
            // both halves.
            wmc.Style = Style;

            // The text must be shortened before it is written back, because the single-position
            // branch copies Text into that position.
            Text = Text.Substring(0, begin);
            // A run that has been split into several positions is cut through KG, which trims the
            // piece list to the first begin characters.
            if (Content.Count == 1)
            {
                Content[0].BindingElement.InnerText = Text;
            }
            else
            {
                KG(begin);
            }

            return wmc;
        }

        /// <summary>
        /// Splits the content of the text run on words.
        /// </summary>
        /// <returns>
        /// True if the run has been disintegrated; otherwise False.
        /// </returns>
        public bool JG()
        {
            // Only standard texts of more than one character can be splitted.
            if (Text == null || Text.Length < 2)
                return false;

            // Break from the method if the element has been already splitted.
            if (IsDisintegrated)
                return true;

            JWD doc = this.BindingElement.SP;

            int start = Text.IndexOf(' ');
            // Text without a space is left whole and reported as not split.
            if (start == -1)
                return false;

            // The first piece reuses the existing position and keeps its trailing space; start is
            // advanced past that space so the loop begins at the next word.
            Content[0].BindingElement.InnerText = Text.Substring(0, start += 1);

            // Each later piece is a new position holding one word plus its trailing space, and the
            // final piece holds whatever follows the last space; consecutive spaces therefore make
            // one-space pieces.
            for (int i = start; i < Text.Length; )
            {
                VCD element = doc.CreateElement(string.Empty, JZC.B(3800), JZC.B(1060)) as VCD;

                BPC textRun = new BPC(element, this);

                start = Text.IndexOf(' ', i);

                if (start == -1)
                {
                    textRun.BindingElement.InnerText = Text.Substring(i);
                    break;
                }

                textRun.BindingElement.InnerText = Text.Substring(i, start - i + 1);

                i = start + 1;
            }

            // Marking the run as split makes later calls return at once and makes ND copy each
            // piece's own text into the clone.
            IsDisintegrated = true;

            return true;
        }

        /// <summary>
        /// Cuts the run at position starting in position <paramref name="position"/>.
        /// The result is the subset of the content until that specified position.
        /// </summary>
        /// <param name="position">The position at which end the set of text positions of the run.</param>
        public void KG(int position)
        {
            // If position is at or beyond the total text length, neither branch fires and nothing
            // is removed.
            int pos = 0;

            for (int i = 0; i < Content.Count; i++)
            {
                // When the cut falls exactly on a piece boundary, the piece starting there and
                // every later piece are removed from both the binding element and Content.
                if (pos == position)
                {
                    position = i;

                    while (i < Content.Count)
                    {
                        BindingElement.RemoveChild(Content[i].BindingElement);
                        i++;
                    }

                    // The XML children and the Content list are trimmed together so that the two
                    // stay index-aligned.
                    Content.RemoveRange(position, Content.Count - position);

                    return;
                }

                pos += Content[i].HG;

                if (pos > position)
                {
                    // Here pos has just passed position inside piece i, so HG - pos + position is
                    // how many characters of that piece stay; for example pieces of 4 and 5
                    // characters cut at 6 give pos 9 and keep 5 - 9 + 6 = 2 characters of the
                    // second piece.
                    Content[i].BindingElement.InnerText = Content[i].BindingElement.InnerText.Substring(0, Content[i].HG - pos + position);

                    // The cut piece stays, so removal starts at the piece after it; position is
                    // reused as the index where the RemoveRange begins.
                    position = i = i + 1;

                    for (; i < Content.Count; i++)
                        BindingElement.RemoveChild(Content[i].BindingElement);

                    Content.RemoveRange(position, Content.Count - position);

                    return;
                }
            }
        }

        /// <summary>
        /// Converts all text in the element to uppercase.
        /// </summary>
        public void LG()
        {
            // Invariant upper casing gives the same result whatever the current culture is; Text
            // must not be null here.
            Text = Text.ToUpper(CultureInfo.InvariantCulture);

            foreach (BPC TextPosition in Content)
            {
                TextPosition.BindingElement.InnerText = TextPosition.BindingElement.InnerText.ToUpper(CultureInfo.InvariantCulture);
            }
        }

        /// <summary>
        /// Gets a style representing the vertical text alignment element.
        /// </summary>
        /// <param name="style">
        /// The style to which the antecedent style will be appended.
        /// </param>
        /// <param name="element">
        /// The element whose properties will be used to create a style.
        /// </param>
        private static void ApplyVerticalTextAlignment(NVC style, WW.VerticalTextAlignment element)
        {
            // Val must hold a value, because reading Value when it is missing throws; any value
            // other than subscript or superscript resets the text to the baseline.
            switch (element.Val.Value)
            {
                case WW.VerticalPositionValues.Subscript:
                    style.Setters.Add(RSC.F(XMC.DB, System.Windows.BaselineAlignment.Subscript));

                    break;
                case WW.VerticalPositionValues.Superscript:
                    style.Setters.Add(RSC.F(XMC.DB, System.Windows.BaselineAlignment.Superscript));

                    break;
                default:
                    style.Setters.Add(RSC.F(XMC.DB, System.Windows.BaselineAlignment.Baseline));

                    break;
            }
        }

        /// <summary>
        /// Gets a style representing the languages element.
        /// </summary>
        /// <param name="style">
        /// The style to which the antecedent style will be appended.
        /// </param>
        /// <param name="element">
        /// The element whose properties will be used to create a style.
        /// </param>
        /// <param name="complexScript">
        /// A value that shows whether the element defines a complex scripts language.
        /// </param>
        private static void ApplyLanguages(NVC style, WW.Languages element, bool complexScript)
        {
            System.Windows.Markup.XmlLanguage XmlLanguage;

            if (element.Val != null)
            {
                if (element.Val.HasValue)
                {
                    XmlLanguage = PQC.D(element.Val.Value);

                    // An entry the converter cannot turn into a language is skipped.
                    if (XmlLanguage != null)
                        style.Setters.Add(RSC.F(SMC.A, XmlLanguage, false, complexScript));
                }
            }

            if (element.Bidi != null)
            {
                if (element.Bidi.HasValue)
                {
                    XmlLanguage = PQC.D(element.Bidi.Value);

                    if (XmlLanguage != null)
                        style.ComplexScriptSetters.Add(RSC.F(SMC.A, XmlLanguage));
                }
            }

            if (element.EastAsia != null)
            {
                if (element.EastAsia.HasValue)
                {
                    XmlLanguage = PQC.D(element.EastAsia.Value);

                    if (XmlLanguage != null)
                        style.ComplexScriptSetters.Add(RSC.F(SMC.A, XmlLanguage));
                }
            }
        }

        /// <summary>
        /// Gets a style representing the lowered or raised text setting.
        /// </summary>
        /// <param name="style">
        /// The style to which the antecedent style will be appended.
        /// </param>
        /// <param name="element">
        /// The element whose properties will be used to create a style.
        /// </param>
        private static void ApplyPosition(NVC style, WW.Position element)
        {
            if (element.Val != null)
            {
                if (element.Val.HasValue)
                {
                    // The raw position value is halved with integer division before its sign is
                    // tested, so a magnitude of 1 becomes 0 and is ignored; for example 6 gives 3
                    // and raises the text, while -1 gives 0 and adds nothing.
                    int value = PQC.F(element.Val.Value) / 2;

                    if (value != 0)
                    {
                        // Only the direction is kept: any positive result maps to Superscript and
                        // any negative one to Subscript, whatever the distance.
                        style.Setters.Add(RSC.F(XMC.DB, value < 0 ? System.Windows.BaselineAlignment.Subscript : System.Windows.BaselineAlignment.Superscript));
                    }
                }
            }
        }

        /// <summary>
        /// Handles the document's text effects; text effects are not applied.
        /// </summary>
        /// <param name="style">
        /// The style to which the antecedent style will be appended.
        /// </param>
        /// <param name="element">
        /// The element whose properties will be used to create a style.
        /// </param>
        private static void ApplyTextEffect(NVC style, WW.TextEffect element)
        {
        }

        /// <summary>
        /// Gets a style representing the document's character scale element.
        /// </summary>
        /// <param name="style">
        /// The style to which the antecedent style will be appended.
        /// </param>
        /// <param name="element">
        /// The element whose properties will be used to create a style.
        /// </param>
        private static void ApplyCharacterScale(NVC style, WW.CharacterScale element)
        {
            if (element.Val != null)
            {
                if (element.Val.HasValue)
                {
                    // The scale is clamped to 1..600 percent before dividing, so percent ranges
                    // 0.01..6; for example a value of 150 gives 1.5, which maps to Expanded, and
                    // 100 gives 1.0, which stays Normal.
                    double percent = PQC.L(1, System.Convert.ToDouble(element.Val.Value), 600) / 100;

                    System.Windows.FontStretch FontStretch = System.Windows.FontStretches.Normal;

                    // Values strictly between 0.9 and 1.1 fall through every branch and keep
                    // Normal, so scales close to 100 percent add no setter at all.
                    if (percent >= 1.1 && percent < 1.5)
                    {
                        FontStretch = System.Windows.FontStretches.SemiExpanded;
                    }
                    else if (percent >= 1.5 && percent < 2.5)
                    {
                        FontStretch = System.Windows.FontStretches.Expanded;
                    }
                    else if (percent >= 2.5 && percent < 4)
                    {
                        FontStretch = System.Windows.FontStretches.ExtraExpanded;
                    }
                    else if (percent >= 4 && percent <= 6)
                    {
                        FontStretch = System.Windows.FontStretches.UltraExpanded;
                    }
                    else if (percent <= 0.9 && percent > 0.5)
                    {
                        FontStretch = System.Windows.FontStretches.SemiCondensed;
                    }
                    else if (percent <= 0.5 && percent > 0.2)
                    {
                        FontStretch = System.Windows.FontStretches.Condensed;
                    }
                    else if (percent <= 0.2 && percent > 0.1)
                    {
                        FontStretch = System.Windows.FontStretches.ExtraCondensed;
                    }
                    else if (percent <= 0.1)
                    {
                        FontStretch = System.Windows.FontStretches.UltraCondensed;
                    }

                    // Normal is never added as a setter, so a scale near 100 percent leaves any
                    // stretch inherited from an outer style in effect.
                    if (FontStretch != System.Windows.FontStretches.Normal)
                    {
                        style.Setters.Add(RSC.F(TMC.K, FontStretch));
                    }
                }
            }
        }

        /// <summary>
        /// Checks if the passed string consists of anything other than latin characters.
        /// </summary>
        /// <param name="value">The string to check.</param>
        /// <returns>True if the string contains some non-latin characters(Asian, Arabic, ...); otherwise False.</returns>
        private static bool IsWideText(string value)
        {
            // Only the first character is checked; anything above 255 counts as wide, and an empty
            // or null string never does.
            return string.IsNullOrEmpty(value) ? false : value[0] > 255;
        }

        /// <summary>
        /// Sets the passed setting to all text positions.
        /// </summary>
        /// <typeparam name="T">The type of setting to set.</typeparam>
        /// <param name="name">The name of the setting to set.</param>
        /// <param name="value">The value of the setting to set.</param>
        private void SetToAllPositions<T>(string name, T value)
        {
            foreach (BPC Text in Content)
            {
                // Add setting value.
                Text.KE(name, value);
            }
        }
    }
}

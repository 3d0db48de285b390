/*
 * Holds one text style as two setter collections, a main one and a complex-script one, together
 * with side data taken from the Open XML style: run fonts, line spacing, tabs, numbering, an id
 * and direct formatting. The two T overloads append setters built from paragraph or run
 * properties. R merges a base style with a derived one into a new instance, after first collapsing
 * each input's BasedOn chain. During the merge, toggle setters that both sides set the same way
 * are set aside in pending collections. U later pushes those pending setters, and any setters
 * switched off, into a target style's overriddenStyle, and V merges that overriddenStyle back
 * under the target.
 */
#define CODE_ANALYSIS
using System.Diagnostics.CodeAnalysis;
using System.Windows;
using System.Windows.Media;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Drawing;
using DocumentFormat.OpenXml.Wordprocessing;
using Brush = System.Windows.Media.Brush;
using System.Collections.Generic;
using System;
using System.Collections;
namespace A
{
    /// <summary>
    /// Most setter lookups in this class match on the property name plus the setter's TargetType,
    /// so the same property aimed at different element types is kept as separate entries.
    /// </summary>
    internal class VQC : ICloneable
    {
        /// <summary>
        /// Every setter collection starts empty rather than null, so the Count checks, loops and
        /// Add calls below can run without null tests. The style type defaults to Character.
        /// </summary>
        public VQC()
        {
            OpenXmlStyleType = StyleValues.Character;
            BasedOn = null;
            RunFonts = null;
            ParagraphSpacing = null;
            ParagraphTabs = null;
            IsContextualSpacing = false;
            Id = null;
            DirectFormatting = new ATC();
            Setters = new SetterBaseCollection();
            ComplexScriptSetters = new SetterBaseCollection();
            pendingToggleSetters = new SetterBaseCollection();
            pendingComplexScriptToggleSetters = new SetterBaseCollection();
        }

        /// <summary>
        /// Chains to the parameterless constructor so the collections exist before the Open XML
        /// element is stored.
        /// </summary>
        public VQC(OpenXmlCompositeElement openXmlStyle)
            : this()
        {
            OpenXmlStyle = openXmlStyle;
        }

        #region public properties

        public OpenXmlCompositeElement OpenXmlStyle { get { return openXmlStyle; } set { openXmlStyle = value; } }

        public StyleValues OpenXmlStyleType { get { return openXmlStyleType; } set { openXmlStyleType = value; } }

        public VQC BasedOn { get { return basedOn; } set { basedOn = value; } }

        public RunFonts RunFonts { get { return runFonts; } set { runFonts = value; } }

        public SpacingBetweenLines ParagraphSpacing { get { return paragraphSpacing; } set { paragraphSpacing = value; } }

        /// <summary>
        /// The setter is private, so the tab list is replaced only inside this class, by R, S and
        /// KB.
        /// </summary>
        public List<YNC.XNC> ParagraphTabs { get { return paragraphTabs; } private set { paragraphTabs = value; } }

        public bool IsContextualSpacing { get { return isContextualSpacing; } set { isContextualSpacing = value; } }

        public bool Q { get { return WUC.F(this); } }

        public UWC NumberingStyle { get { return numberingStyle; } set { numberingStyle = value; } }

        // internal style name.
        // Used when saving to XamlPackage to avoid collision with styles defined in the XamlPackage. 
        public string Id { get { return id; } set { id = value; } }

        public ATC DirectFormatting { get { return directFormatting; } private set { directFormatting = value; } }

        public SetterBaseCollection Setters { get { return setters; } private set { setters = value; } }

        public SetterBaseCollection ComplexScriptSetters { get { return complexScriptSetters; } private set { complexScriptSetters = value; } }
        #endregion

        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity",
            Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        public static VQC R(VQC styleA, VQC styleB, UVC context)
        {
            if (styleA == null)
            {
                return styleB;
            }
            if (styleB == null)
            {
                return styleA;
            }
            VQC basedOn = styleA.BasedOn;
            if (basedOn != null)
            {
                // A derived style with no Id takes the Id and style type of its base before the
                // base is merged in.
                if (styleA.Id == null)
                {
                    styleA.Id = basedOn.Id;
                    styleA.OpenXmlStyleType = basedOn.OpenXmlStyleType;
                }
                // The link is cleared before the recursive call, so each chain is resolved once
                // and the argument is left flattened. A chain D -> C -> B is merged as R(R(B, C),
                // D).
                styleA.BasedOn = null;
                styleA = R(basedOn, styleA, context);
            }
            basedOn = styleB.BasedOn;
            if (basedOn != null)
            {
                if (styleB.Id == null)
                {
                    styleB.Id = basedOn.Id;
                    styleB.OpenXmlStyleType = basedOn.OpenXmlStyleType;
                }
                styleB.BasedOn = null;
                styleB = R(basedOn, styleB, context);
            }

            // The result carries styleB's Open XML element and style type. Its Id is styleB's when
            // present, otherwise styleA's.
            VQC outStyle = new VQC(styleB.OpenXmlStyle);
            outStyle.OpenXmlStyleType = styleB.OpenXmlStyleType;
            outStyle.Id = styleB.Id ?? styleA.Id;
            outStyle.DirectFormatting = ATC.E(styleA.DirectFormatting, styleB.DirectFormatting);
            // Contextual spacing ends up true if either side has it set.
            outStyle.IsContextualSpacing = styleA.IsContextualSpacing ? styleA.IsContextualSpacing : styleB.IsContextualSpacing;
            outStyle.NumberingStyle = UWC.GetFinalList(styleA.NumberingStyle, styleB.NumberingStyle);
            outStyle.ParagraphTabs = YNC.OD(styleA.ParagraphTabs, styleB.ParagraphTabs);
            // The first pass walks styleA's setters. For each one it looks for a styleB setter
            // with the same property name and target type, and decides which value the result
            // receives.
            bool found;
            foreach (TVC setter in styleA.Setters)
            {
                found = false;
                foreach (TVC childSetter in styleB.Setters)
                {
                    if (setter.Property.Name == childSetter.Property.Name && setter.TargetType == childSetter.TargetType)
                    {
                        // Font family, the JB spacing property and the HB indentation property
                        // each get their own handling. Every other property goes through the
                        // toggle test further down.
                        if (setter.Property.Name == NopiTextElement.FontFamilyProperty.Name)
                        {
                            // Font family clashes are settled by XPC.AddRunFonts, which can write into
                            // outStyle. styleB's setter is copied only when that call returns
                            // false.
                            if (!XPC.AddRunFonts(styleA, styleB, outStyle, context))
                            {
                                outStyle.Setters.Add(childSetter.G());
                            }
                        }
                        else if (setter.Property.Name == YPC.JB.Name)
                        {
                            // WUC.D decides this case. Only when it returns false is styleB's
                            // spacing setter copied as it stands.
                            if (!WUC.D(styleA, styleB, outStyle))
                            {
                                outStyle.Setters.Add(childSetter.G());
                            }
                        }
                        else if (setter.Property.Name == YPC.HB.Name)
                        {
                            // The result receives the value AOC.E builds from both setters, not
                            // either setter on its own.
                            outStyle.Setters.Add(AOC.E(setter, childSetter));
                        }
                        else if (!childSetter.IsToggleProperty || (childSetter.IsDirectFormatting || childSetter.IsOff != setter.IsOff))
                        {
                            outStyle.Setters.Add(childSetter.G());
                            outStyle.InheritSourceProperties(childSetter, styleB);
                        }
                        else
                        {
                            // Both sides set the toggle the same way and styleB's setter is not
                            // direct formatting. The copy is parked in the pending list, so the
                            // result's main Setters has no entry for this property until U moves
                            // it elsewhere.
                            outStyle.pendingToggleSetters.Add(childSetter.G());
                        }
                        found = true;
                        break;
                    }
                }
                if (!found)
                {
                    // No styleB setter matches, so styleA's setter is copied, and its side
                    // properties come from styleA.
                    outStyle.Setters.Add(setter.G());
                    outStyle.InheritSourceProperties(setter, styleA);
                }
            }

            // The second pass adds only styleB setters that have no match in styleA. Matched pairs
            // were already settled in the first pass, so no property is added twice from a
            // matching pair.
            foreach (TVC setter in styleB.Setters)
            {
                found = false;
                foreach (TVC childSetter in styleA.Setters)
                {
                    if (setter.Property.Name == childSetter.Property.Name && setter.TargetType == childSetter.TargetType)
                    {
                        found = true;
                        break;
                    }
                }
                if (!found)
                {
                    outStyle.Setters.Add(setter.G());
                    outStyle.InheritSourceProperties(setter, styleB);
                }
            }

            // Complex-script setters are matched on property name only, without the target-type
            // test. They have no font, spacing or indentation special cases and inherit no side
            // properties.
            if (styleA.ComplexScriptSetters.Count != 0 || styleB.ComplexScriptSetters.Count != 0)
            {
                foreach (TVC setter in styleA.ComplexScriptSetters)
                {
                    found = false;
                    foreach (TVC childSetter in styleB.ComplexScriptSetters)
                    {
                        if (setter.Property.Name == childSetter.Property.Name)
                        {
                            if (!childSetter.IsToggleProperty || (childSetter.IsDirectFormatting || childSetter.IsOff != setter.IsOff))
                            {
                                outStyle.ComplexScriptSetters.Add(childSetter.G());
                            }
                            else
                            {
                                outStyle.pendingComplexScriptToggleSetters.Add(childSetter.G());
                            }
                            found = true;
                            break;
                        }
                    }
                    if (!found)
                    {
                        outStyle.ComplexScriptSetters.Add(setter.G());
                    }
                }
                foreach (TVC setter in styleB.ComplexScriptSetters)
                {
                    found = false;
                    foreach (TVC childSetter in styleA.ComplexScriptSetters)
                    {
                        if (setter.Property.Name == childSetter.Property.Name)
                        {
                            found = true;
                            break;
                        }
                    }
                    if (!found)
                    {
                        outStyle.ComplexScriptSetters.Add(setter.G());
                    }
                }
            }

            return outStyle;
        }

        /// <summary>
        /// The copy gets its own setter collections, filled with each setter's G() result, and its
        /// own tab list. The reference-type side data, including BasedOn, RunFonts,
        /// ParagraphSpacing, NumberingStyle, DirectFormatting and overriddenStyle, is shared with
        /// the source rather than duplicated.
        /// </summary>
        public VQC S()
        {
            VQC clone = new VQC(OpenXmlStyle);
            clone.BasedOn = BasedOn; // ok because the clone is the result of the union of styles.
            clone.OpenXmlStyleType = OpenXmlStyleType;
            clone.RunFonts = RunFonts;
            clone.ParagraphSpacing = ParagraphSpacing;
            // Only the list is new. The tab items themselves are shared between source and copy.
            clone.ParagraphTabs = ParagraphTabs == null ? null : new List<YNC.XNC>(ParagraphTabs);
            clone.IsContextualSpacing = IsContextualSpacing;
            clone.NumberingStyle = NumberingStyle;
            clone.Id = Id;
            clone.DirectFormatting = DirectFormatting;
            clone.overriddenStyle = overriddenStyle;

            foreach (TVC setter in Setters)
            {
                clone.Setters.Add(setter.G());
            }

            if (ComplexScriptSetters.Count != 0)
            {
                foreach (TVC setter in ComplexScriptSetters)
                {
                    clone.ComplexScriptSetters.Add(setter.G());
                }
            }

            if (pendingToggleSetters.Count != 0)
            {
                foreach (TVC setter in pendingToggleSetters)
                {
                    clone.pendingToggleSetters.Add(setter.G());
                }
            }
            if (pendingComplexScriptToggleSetters.Count != 0)
            {
                foreach (TVC setter in pendingComplexScriptToggleSetters)
                {
                    clone.pendingComplexScriptToggleSetters.Add(setter.G());
                }
            }

            return clone;
        }

        /// <summary>
        /// Explicit interface implementation, so a cast to ICloneable still returns the same copy
        /// that S makes.
        /// </summary>
        object ICloneable.Clone()
        {
            return S();
        }

        /// <summary>
        /// Appends setters for alignment, direction, indentation, line spacing and paragraph
        /// spacing. It never replaces existing ones, so if a property is already present, Y and the
        /// other lookups return the earlier entry first.
        /// </summary>
        public void T(YYC paragraphProperties, ZQC bodyProperties, bool ignoreSpacingBefore)
        {
            System.Windows.TextAlignment alignment;
            // A centered anchor in the body properties overrides the paragraph's own alignment.
            if (bodyProperties != null && bodyProperties.AnchorCenter)
            {
                alignment = System.Windows.TextAlignment.Center;
            }
            else
            {
                switch (paragraphProperties.Alignment)
                {
                    case TextAlignmentTypeValues.Center:
                        alignment = System.Windows.TextAlignment.Center;
                        break;
                    case TextAlignmentTypeValues.Right:
                        alignment = System.Windows.TextAlignment.Right;
                        break;
                    case TextAlignmentTypeValues.Justified:
                    // JustifiedLow also maps to Justify. Left and every value not listed fall to
                    // Left.
                    case TextAlignmentTypeValues.JustifiedLow:
                        alignment = System.Windows.TextAlignment.Justify;
                        break;
                    default:
                        alignment = System.Windows.TextAlignment.Left;
                        break;
                }
            }
            Setters.Add(TVC.F(YPC.GB, alignment));

            // Any direction other than RightToLeft becomes LeftToRight.
            FlowDirection direction = paragraphProperties.Direction == FlowDirection.RightToLeft ? FlowDirection.RightToLeft : FlowDirection.LeftToRight;
            Setters.Add(TVC.F(YPC.EB, direction));

            AOC indentation = new AOC();
            // Each indent value is converted with YSC.C and wrapped in an SRC with the flag set to
            // true.
            indentation.Left = new SRC(YSC.C(paragraphProperties.MarginLeft), true);
            indentation.Right = new SRC(YSC.C(paragraphProperties.MarginRight), true);
            // A list paragraph still gets a first-line indent when that indent is positive. A zero
            // or negative indent on a list leaves FirstLine unset.
            if (!paragraphProperties.BulletStyle.J || paragraphProperties.Indent > 0) //  no indent if list.
            {
                indentation.FirstLine = new SRC(YSC.C(paragraphProperties.Indent), true);
            }
            Setters.Add(TVC.F(YPC.HB, indentation));

            // The reduction counts as 0 when there are no body properties.
            double lineSpaceReduction = bodyProperties != null ? bodyProperties.LineSpaceReduction : 0;
            double fullPercent = 100;

            WUC spacing = new WUC();
            // Points take precedence over percent, and percent over the default. The reduction is
            // applied only to the two Auto cases.
            if (paragraphProperties.LineSpacingPoints != null)
            {
                Setters.Add(TVC.F(YPC.MB, LineSpacingRuleValues.Exact));
                Setters.Add(TVC.F(YPC.LB, YSC.B * (double)paragraphProperties.LineSpacingPoints));
            }
            else if (paragraphProperties.LineSpacingPercent != null)
            {
                Setters.Add(TVC.F(YPC.MB, LineSpacingRuleValues.Auto));
                // A 120 percent spacing with a reduction of 20 gives (120 - 20) / 100 = 1.0.
                Setters.Add(TVC.F(YPC.LB, (double)(((double)paragraphProperties.LineSpacingPercent - lineSpaceReduction) / 100)));
            }
            else
            {
                Setters.Add(TVC.F(YPC.MB, LineSpacingRuleValues.Auto));
                // With no explicit spacing and a reduction of 20, the value is (100 - 20 * 100 /
                // 100) / 100 = 0.8. A reduction of 0 gives 1.0.
                Setters.Add(TVC.F(YPC.LB, (fullPercent - (lineSpaceReduction * fullPercent / 100)) / 100));
            }
            // When the flag is set, spacing.Top is left at whatever WUC's constructor gave it.
            if (!ignoreSpacingBefore)
            {
                // Point spacing is used only when it is positive. A zero point value falls through
                // to the percent branch, which applies only when the percent is also positive: 50
                // percent becomes 0.5.
                if (paragraphProperties.SpacingBeforePoints != null && (double)paragraphProperties.SpacingBeforePoints > 0) { spacing.Top.SpacingType = JXC.B; spacing.Top.Value = YSC.B * (double)paragraphProperties.SpacingBeforePoints; }
                else if (paragraphProperties.SpacingBeforePercent != null) { if ((double)paragraphProperties.SpacingBeforePercent > 0) { spacing.Top.SpacingType = JXC.D; spacing.Top.Value = (double)(paragraphProperties.SpacingBeforePercent / 100); } }
            }
            if (paragraphProperties.SpacingAfterPoints != null && (double)paragraphProperties.SpacingAfterPoints > 0) { spacing.Bottom.SpacingType = JXC.B; spacing.Bottom.Value = YSC.B * (double)paragraphProperties.SpacingAfterPoints; }
            else if (paragraphProperties.SpacingAfterPercent != null) { if ((double)paragraphProperties.SpacingAfterPercent > 0) { spacing.Bottom.SpacingType = JXC.D; spacing.Bottom.Value = (double)(paragraphProperties.SpacingAfterPercent / 100); } }
            // The spacing setter is added even when neither Top nor Bottom was assigned.
            Setters.Add(TVC.F(YPC.JB, spacing));

        }

        /// <summary>
        /// Appends run-level setters. Size, foreground and baseline are always added. Kerning, font
        /// family, bold, italic, strikethrough and underline are added only when present or
        /// switched on.
        /// </summary>
        public void T(RNC runProperties, ZQC bodyProperties)
        {
            double fontSize = runProperties.FontSize;
            if (bodyProperties != null && bodyProperties.FontScale > 0)
            {
                // FontScale is a percentage and is used only when positive. A size of 18 with a
                // FontScale of 50 becomes 9 before the YSC.B factor is applied.
                fontSize *= bodyProperties.FontScale / 100d;
            }
            Setters.Add(TVC.F(NopiTextElement.FontSizeProperty, fontSize * YSC.B));

            if (runProperties.Kerning != 0)
            {
                Setters.Add(TVC.F(IXC.A, runProperties.Kerning));
            }

            Setters.Add(TVC.F(NopiTextElement.ForegroundProperty, runProperties.V()));

            // The family is parsed from the typeface string by FontFamilyConverter, and only when
            // that string is non-empty.
            TextFontType font = runProperties.X();
            if (font != null && font.Typeface != null)
            {
                string typeface = font.Typeface.Value;
                if (!string.IsNullOrEmpty(typeface))
                {
                    Setters.Add(TVC.F(NopiTextElement.FontFamilyProperty, new System.Windows.Media.FontFamilyConverter().ConvertFromString(typeface)));
                }
            }

            if (runProperties.IsBold)
            {
                // Bold, italic and strikethrough go in through the five-argument TVC.F form. These
                // are the toggle setters that R compares by IsOff. A property that is off is not
                // written here.
                Setters.Add(TVC.F(true, NopiTextElement.FontWeightProperty, FontWeights.Bold, false, true)); // toggle
            }

            if (runProperties.IsItalic)
            {
                Setters.Add(TVC.F(true, NopiTextElement.FontStyleProperty, FontStyles.Italic, false, true)); // toggle
            }

            if (runProperties.Strike != TextStrikeValues.NoStrike)
            {
                Setters.Add(TVC.F(true, NopiRunElement.TextDecorationsProperty, System.Windows.TextDecorations.Strikethrough.Clone(), false, true)); // toggle, TextDecorations - solo line strikethrough
            }
            // Underline is added only when W() supplies a brush. Heavy variants use a pen
            // thickness of 1, all others 0.5.
            Brush underlineBrush = runProperties.W();
            if (underlineBrush != null)
            {
                // TextDecorations.Underline is a frozen shared collection, so its first decoration
                // is cloned before a Pen is assigned to it.
                TextDecorationCollection decorations = new System.Windows.TextDecorationCollection(System.Windows.TextDecorations.Underline); //TextDecorations - solo line underline
                if (decorations.Count > 0)
                {
                    TextDecoration underline = decorations[0].Clone();
                    switch (runProperties.Underline)
                    {
                        case TextUnderlineValues.Heavy:
                            underline.Pen = new Pen(underlineBrush, 1);
                            break;
                        case TextUnderlineValues.Dotted:
                            underline.Pen = new Pen(underlineBrush, 0.5);
                            // In WPF, DashStyle lengths are multiples of the pen thickness. The
                            // Dash case, 12 and 8 at 0.5, draws 6-unit dashes with 4-unit gaps.
                            underline.Pen.DashStyle = new DashStyle(new double[] { 2, 4 }, 0);
                            break;
                        case TextUnderlineValues.HeavyDotted:
                            underline.Pen = new Pen(underlineBrush, 1);
                            underline.Pen.DashStyle = new DashStyle(new double[] { 1, 3 }, 0);
                            break;
                        case TextUnderlineValues.Dash:
                            underline.Pen = new Pen(underlineBrush, 0.5);
                            underline.Pen.DashStyle = new DashStyle(new double[] { 12, 8 }, 0);
                            break;
                        case TextUnderlineValues.DashHeavy:
                            underline.Pen = new Pen(underlineBrush, 1);
                            underline.Pen.DashStyle = new DashStyle(new double[] { 6, 4 }, 0);
                            break;
                        case TextUnderlineValues.DashLong:
                            underline.Pen = new Pen(underlineBrush, 0.5);
                            underline.Pen.DashStyle = new DashStyle(new double[] { 24, 14 }, 0);
                            break;
                        case TextUnderlineValues.DashLongHeavy:
                            underline.Pen = new Pen(underlineBrush, 1);
                            underline.Pen.DashStyle = new DashStyle(new double[] { 20, 10 }, 0);
                            break;
                        case TextUnderlineValues.DotDash:
                            underline.Pen = new Pen(underlineBrush, 0.5);
                            underline.Pen.DashStyle = new DashStyle(new double[] { 2, 5, 12, 5 }, 0);
                            break;
                        case TextUnderlineValues.DotDashHeavy:
                            underline.Pen = new Pen(underlineBrush, 1);
                            underline.Pen.DashStyle = new DashStyle(new double[] { 1, 4, 6, 4 }, 0);
                            break;
                        case TextUnderlineValues.DotDotDash:
                            underline.Pen = new Pen(underlineBrush, 0.5);
                            underline.Pen.DashStyle = new DashStyle(new double[] { 2, 5, 2, 5, 12, 5 }, 0);
                            break;
                        case TextUnderlineValues.DotDotDashHeavy:
                            underline.Pen = new Pen(underlineBrush, 1);
                            underline.Pen.DashStyle = new DashStyle(new double[] { 1, 4, 1, 4, 6, 4 }, 0);
                            break;
                        default:
                            underline.Pen = new Pen(underlineBrush, 0.5);
                            break;
                    }

                    // The original decoration is swapped for the customized clone, so the
                    // collection holds one underline.
                    decorations.Remove(decorations[0]);
                    decorations.Add(underline);
                    Setters.Add(TVC.F(NopiRunElement.TextDecorationsProperty, decorations)); // TextDecorations - solo line underline
                }
            }

            // A negative Baseline gives Subscript, a positive one Superscript, and zero keeps
            // Baseline. The setter is added in every case.
            BaselineAlignment baseline = BaselineAlignment.Baseline;
            if (runProperties.Baseline < 0)
            {
                baseline = BaselineAlignment.Subscript;
            }
            else if (runProperties.Baseline > 0)
            {
                baseline = BaselineAlignment.Superscript;
            }
            Setters.Add(TVC.F(NopiRunElement.BaselineAlignmentProperty, baseline));
        }

        /// <summary>
        /// Removes every setter marked IsOff from this style, in both collections. For each one
        /// removed, the target moves its own matching setter into its overriddenStyle. Pending
        /// toggle setters are handed over and cleared only when a target is given, and are kept
        /// otherwise.
        /// </summary>
        public void U(VQC target)
        {
            int i = 0;
            while (i < Setters.Count)
            {
                TVC setter = Setters[i] as TVC;
                if (setter.IsOff)
                {
                    if (target != null)
                    {
                        target.MoveToOverriddenStyle(setter, false);
                    }
                    // The decrement followed by the increment below leaves i unchanged, so the
                    // element that shifted into the removed slot is examined next. Removing index
                    // 2 means index 2 is checked again.
                    Setters.RemoveAt(i--);
                }
                i++;
            }

            if (ComplexScriptSetters.Count != 0)
            {
                i = 0;
                while (i < ComplexScriptSetters.Count)
                {
                    TVC setter = ComplexScriptSetters[i] as TVC;
                    if (setter.IsOff)
                    {
                        if (target != null)
                        {
                            target.MoveToOverriddenStyle(setter, true);
                        }
                        ComplexScriptSetters.RemoveAt(i--);
                    }
                    i++;
                }
            }

            if (target != null)
            {
                if (pendingToggleSetters.Count != 0)
                {
                    foreach (TVC item in pendingToggleSetters)
                    {
                        target.MoveToOverriddenStyle(item, false);
                    }
                    pendingToggleSetters.Clear();
                }
                if (pendingComplexScriptToggleSetters.Count != 0)
                {
                    foreach (TVC item in pendingComplexScriptToggleSetters)
                    {
                        target.MoveToOverriddenStyle(item, true);
                    }
                    pendingComplexScriptToggleSetters.Clear();
                }
            }
        }

        /// <summary>
        /// When U has displaced setters, they are merged as the base under this style, so this
        /// style's remaining setters win. Otherwise this same instance is returned.
        /// </summary>
        public VQC V(UVC context)
        {
            if (overriddenStyle != null)
            {
                return R(overriddenStyle, this, context);
            }
            return this;
        }

        /// <summary>
        /// Removes at most one setter, the first with the same property name and target type. The
        /// loop breaks right after Remove, so enumeration does not continue over the changed
        /// collection.
        /// </summary>
        public void W(TVC setterToRemove, bool complexScript)
        {
            if (setterToRemove == null)
            {
                return;
            }
            SetterBaseCollection setterCollection = complexScript ? ComplexScriptSetters : Setters;
            if (setterCollection.Count > 0)
            {
                foreach (TVC setter in setterCollection)
                {
                    if (setterToRemove.Property.Name == setter.Property.Name)
                    {
                        if (setterToRemove.TargetType == setter.TargetType)
                        {
                            setterCollection.Remove(setter);
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Scans the paragraph's inlines in order. The first setter found for the property with
        /// TElement as target is copied into this style. Inlines without a style are skipped. With
        /// firstStyledOnly set, the search stops after the first styled inline even if that inline
        /// had no such setter.
        /// </summary>
        public bool X<TElement>(YPC paragraph, DependencyProperty property, bool firstStyledOnly) where TElement : NopiElement
        {
            VQC inlineStyle = null;
            TVC foundSetter = null;
            foreach (NopiRunElement inline in paragraph.Inlines)
            {
                inlineStyle = inline.Style;
                if (inlineStyle != null)
                {
                    foundSetter = inlineStyle.Y<TElement>(property);
                    if (foundSetter != null)
                    {
                        Setters.Add(foundSetter.G());
                        return true;
                    }
                    if (firstStyledOnly)
                    {
                        break;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// The setter's target type must equal the property's OwnerType, and the first match is
        /// returned. Z, AB and BB all look up through this overload.
        /// </summary>
        public TVC Y(DependencyProperty property)
        {
            foreach (TVC setter in Setters)
            {
                if (setter.Property.Name == property.Name)
                {
                    if (setter.TargetType == property.OwnerType)
                    {
                        return setter;
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Same search as above, but the target type must be TElement rather than the property's
        /// owner.
        /// </summary>
        public TVC Y<TElement>(DependencyProperty property) where TElement : NopiElement
        {
            System.Type targetType = typeof(TElement);
            foreach (TVC setter in Setters)
            {
                if (setter.Property.Name == property.Name)
                {
                    if (setter.TargetType == targetType)
                    {
                        return setter;
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Leaves value untouched and returns false when there is no setter. If the stored value's
        /// type does not fit TValue, the cast throws InvalidCastException.
        /// </summary>
        public bool Z<TValue>(DependencyProperty property, ref TValue value)
        {
            TVC setter = this.Y(property);
            if (setter == null)
            {
                return false;
            }
            value = (TValue)setter.Value;
            return true;
        }

        /// <summary>
        /// Same as the overload above, except that the setter is looked up with TElement as its
        /// target type.
        /// </summary>
        public bool Z<TValue, TElement>(DependencyProperty property, ref TValue value) where TElement : NopiElement
        {
            TVC setter = this.Y<TElement>(property);
            if (setter == null)
            {
                return false;
            }
            value = (TValue)setter.Value;
            return true;
        }

        /// <summary>
        /// Updates the existing setter's value in place when there is one, otherwise adds a new
        /// setter. The update is seen through any other reference to that setter instance.
        /// </summary>
        public void AB<TValue>(DependencyProperty property, TValue value)
        {
            TVC setter = this.Y(property);
            if (setter == null)
            {
                Setters.Add(TVC.F(property, value));
                return;
            }
            setter.Value = value;
        }

        /// <summary>
        /// Merges list-valued setters. If no setter exists, or the existing value's runtime type
        /// differs, newSetter itself is added as a separate entry. Otherwise each item the existing
        /// list does not already contain is appended to it.
        /// </summary>
        public void BB<TList>(TVC newSetter) where TList : IList
        {
            TVC existingSetter = Y(newSetter.Property);
            if (existingSetter == null || existingSetter.Value.GetType() != newSetter.Value.GetType())
            {
                Setters.Add(newSetter);
                return;
            }
            TList existingList = (TList)((object)existingSetter.Value);
            TList addedList = (TList)((object)newSetter.Value);
            foreach (object item in addedList)
            {
                if (!existingList.Contains(item))
                {
                    int index = existingList.Add(item);
                }
            }
        }

        /// <summary>
        /// Folds complex-script setters into the main collection, matching on property name only. A
        /// match takes the complex-script value unless it is direct formatting. An unmatched item
        /// is added as the same instance. The complex-script collection is then emptied.
        /// </summary>
        public void CB()
        {
            if (ComplexScriptSetters.Count == 0)
            {
                return;
            }
            foreach (TVC item in ComplexScriptSetters)
            {
                bool found = false;
                for (int i = 0; i < Setters.Count; i++)
                {
                    TVC setter = Setters[i] as TVC;
                    if (setter.Property.Name == item.Property.Name)
                    {
                        if (!setter.IsDirectFormatting)
                        {
                            setter.Value = item.Value;
                        }
                        found = true;
                        break;
                    }
                }
                if (!found)
                {
                    Setters.Add(item);
                }
            }
            ComplexScriptSetters.Clear();
        }

        /// <summary>
        /// Returns the result of XPC.AddRunFonts for these fonts and this style.
        /// </summary>
        public bool DB(RunFonts fonts, UVC context)
        {
            return XPC.AddRunFonts(fonts, this, context);
        }

        public void EB(SpacingBetweenLines spacing)
        {
            WUC.C(spacing, this);
        }

        public System.Windows.Media.Brush FB(DocumentFormat.OpenXml.Wordprocessing.Color color, UVC context)
        {
            return NXC.A(color, this, context);
        }

        public void GB<TElement>(DocumentFormat.OpenXml.Wordprocessing.Shading shading, UVC context) where TElement : NopiTextElement
        {
            NXC.B<TElement>(shading, this, context);
        }

        public void HB(DocumentFormat.OpenXml.Wordprocessing.Highlight highlight)
        {
            NXC.C<KSC>(highlight, this);
        }

        public void IB(DocumentFormat.OpenXml.Wordprocessing.ParagraphBorders borders, UVC context)
        {
            GNC.J(borders, this, context);
        }

        /// <summary>
        /// Numbering is applied only when a numbering id value is present. Without a level
        /// reference the level passed to context.BB is -1.
        /// </summary>
        public void JB(NumberingProperties numberingProperties, UVC context)
        {
            if (numberingProperties.NumberingId != null && numberingProperties.NumberingId.Val != null)
            {
                int level = -1;
                if (numberingProperties.NumberingLevelReference != null && numberingProperties.NumberingLevelReference.Val != null)
                {
                    level = numberingProperties.NumberingLevelReference.Val.Value;
                }
                NumberingStyle = context.BB(numberingProperties.NumberingId.Val.Value, level);
            }
        }

        /// <summary>
        /// Replaces any earlier tab list with the one YNC.ND builds from the Open XML tabs.
        /// </summary>
        public void KB(DocumentFormat.OpenXml.Wordprocessing.Tabs tabs)
        {
            ParagraphTabs = YNC.ND(tabs);
        }

        #region private methods and properties

        /// <summary>
        /// Keeps RunFonts or ParagraphSpacing in step with a font-family or spacing setter taken
        /// from source. Setters for any other property leave both unchanged.
        /// </summary>
        private void InheritSourceProperties(TVC setter, VQC source)
        {
            if (source == null)
            {
                return;
            }
            if (setter.Property.Name == NopiTextElement.FontFamilyProperty.Name)
            {
                RunFonts = source.RunFonts;
            }
            else if (setter.Property.Name == YPC.JB.Name)
            {
                ParagraphSpacing = source.ParagraphSpacing;
            }
        }

        /// <summary>
        /// Moves the first setter in this style that matches on name and target type, as the same
        /// instance rather than a copy, into overriddenStyle. That style is created on first use
        /// with this style's Open XML element. If nothing matches, no overridden style is created.
        /// </summary>
        private void MoveToOverriddenStyle(TVC setterToMove, bool complexScript)
        {
            if (setterToMove == null)
            {
                return;
            }
            SetterBaseCollection setterCollection = complexScript ? ComplexScriptSetters : Setters;
            if (setterCollection.Count >= 1)
            {
                foreach (TVC setter in setterCollection)
                {
                    if (setterToMove.Property.Name == setter.Property.Name)
                    {
                        if (setterToMove.TargetType == setter.TargetType)
                        {
                            if (overriddenStyle == null)
                            {
                                overriddenStyle = new VQC(OpenXmlStyle);
                            }

                            if (complexScript)
                            {
                                overriddenStyle.ComplexScriptSetters.Add(setter);
                            }
                            else
                            {
                                overriddenStyle.Setters.Add(setter);
                            }
                            setterCollection.Remove(setter);
                            break;
                        }
                    }
                }
            }
        }

        private OpenXmlCompositeElement openXmlStyle;

        private StyleValues openXmlStyleType;

        private VQC basedOn;

        private RunFonts runFonts;

        private SpacingBetweenLines paragraphSpacing;

        //  It is not possible to extend the ParagraphProperties 
        //  class as it is a sealed class, hence the need to store these properties here
        //  - TabStops collection
        private List<YNC.XNC> paragraphTabs;

        //  - ContextualSpacing (strangely not detailed in the order of the properties).
        private bool isContextualSpacing;

        private UWC numberingStyle;

        private string id;

        private ATC directFormatting;

        private SetterBaseCollection setters;

        private SetterBaseCollection complexScriptSetters;

        #endregion private methods and properties

        /// <summary>
        /// Holds the setters displaced by U, for V to merge back in as a base. S copies this
        /// reference, so clones share the same instance.
        /// </summary>
        private VQC overriddenStyle;

        // style pendant toggles, used for direct overrides of style properties that are toggles.
        // these can't be included in the main collection (same issue as named Fields)
        private SetterBaseCollection pendingToggleSetters;

        /// <summary>
        /// Counterpart of the pending list above for complex-script setters, filled and flushed the
        /// same way.
        /// </summary>
        private SetterBaseCollection pendingComplexScriptToggleSetters;
    }
}

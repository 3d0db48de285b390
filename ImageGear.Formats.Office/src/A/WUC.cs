// Written from its callers (part 186): no file of the part holds this class. It is the PowerPoint build's
// paragraph spacing: the value a style keeps under YPC.JB, read from a w:spacing (C, VQC.EB), merged when two
// styles merge (D, VQC's merge) and tested for explicit spacing (F, VQC.Q); VQC also fills one itself from a
// drawing paragraph's spacing in points or percent. It is the Word build's ROC over the PowerPoint build's
// style (VQC: W and Y for the Word style's V and X), setter (TVC), paragraph properties (YPC.JB for the
// spacing, YPC.MB and YPC.LB for the line rule and height, as VQC sets them) and units (YSC.I and YSC.B, as
// AOC converts twips), so it follows ROC's rules, ported member for member (ROC.E, the gap between two Word
// paragraphs, is not called here). Its sides are kept with their kind (JXC).
namespace A
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using W = DocumentFormat.OpenXml.Wordprocessing;

    internal class WUC
    {
        private Side top;
        private Side bottom;

        public WUC() 
        {
            Top = new Side();
            Bottom = new Side();
        }

        public Side Top 
        { 
            get
            {
                return top;
            }
            private set
            {
                top = value;
            }
        }

        public Side Bottom
        {
            get
            {
                return bottom;
            }
            private set
            {
                bottom = value;
            }
        }

        /// <summary>
        /// Converts one paragraph's spacing element into setters on the style and records the
        /// element on it. Setters are appended without removing earlier ones, so calling this twice
        /// for the same style adds duplicates. spacing and style must not be null.
        /// </summary>
        public static void C(W.SpacingBetweenLines spacing, VQC style)
        {
            WUC props = new WUC();
            if (spacing.AfterAutoSpacing == null || !spacing.AfterAutoSpacing.Value)
            {
                if (spacing.AfterLines != null && spacing.AfterLines.HasValue)
                {
                    // AfterLines is stored in hundredths of a line, so a value of 150 becomes 1.5
                    // lines.
                    props.Bottom.Value = Convert.ToDouble(spacing.AfterLines.Value) / 100.0;
                    props.Bottom.SpacingType = JXC.C;
                }
                else if (spacing.After != null && spacing.After.HasValue)
                {
                    // After is stored in twentieths of a point, so 240 becomes 12 points, which is
                    // then scaled by YSC.B.
                    props.Bottom.Value = YSC.I(spacing.After.Value) / 20.0 * YSC.B;
                    props.Bottom.SpacingType = JXC.B;
                }
            }
            else if (!style.IsContextualSpacing)
            {
                if (style.NumberingStyle == null)
                {
                    props.Bottom.SpacingType = JXC.D;
                    if (spacing.Line != null && spacing.Line.HasValue)
                    {
                        // Auto spacing takes its value from Line without checking LineRule. It
                        // always uses the twentieths-of-a-point conversion, even when Line is an
                        // auto multiple.
                        props.Bottom.Value = YSC.I(spacing.Line.Value) / 20.0 * YSC.B;
                    }
                }
            }

            if (spacing.BeforeAutoSpacing == null || !spacing.BeforeAutoSpacing.Value)
            {
                if (spacing.BeforeLines != null && spacing.BeforeLines.HasValue)
                {
                    props.Top.Value = Convert.ToDouble(spacing.BeforeLines.Value) / 100.0;
                    props.Top.SpacingType = JXC.C;
                }
                else if (spacing.Before != null && spacing.Before.HasValue)
                {
                    props.Top.Value = YSC.I(spacing.Before.Value) / 20.0 * YSC.B;
                    props.Top.SpacingType = JXC.B;
                }
            }
            else if (!style.IsContextualSpacing)
            {
                if (style.NumberingStyle == null)
                {
                    props.Top.SpacingType = JXC.D;
                    if (spacing.Line != null && spacing.Line.HasValue)
                    {
                        props.Top.Value = YSC.I(spacing.Line.Value) / 20.0 * YSC.B;
                    }
                }
            }

            // A missing LineRule is treated as Auto. Exact and AtLeast are converted from
            // twentieths of a point into scaled points. Any other rule is in 240ths of a line, so
            // 360 becomes 1.5 lines.
            if (spacing.Line != null && spacing.Line.HasValue)
            {
                W.LineSpacingRuleValues rule = W.LineSpacingRuleValues.Auto;
                if (spacing.LineRule != null)
                {
                    if (spacing.LineRule.HasValue)
                    {
                        rule = spacing.LineRule.Value;
                    }
                }
                double height;
                switch (rule)
                {
                    case W.LineSpacingRuleValues.Exact:
                    case W.LineSpacingRuleValues.AtLeast:
                        height = YSC.I(spacing.Line.Value) / 20.0 * YSC.B;
                        break;
                    default:
                        height = YSC.I(spacing.Line.Value) / 240.0;
                        break;
                }
                style.Setters.Add(TVC.F(YPC.MB, rule));
                style.Setters.Add(TVC.F(YPC.LB, height));
            }
            // The spacing setter is added even when no attribute was set, so every style passed
            // through here carries a YPC.JB entry.
            style.Setters.Add(TVC.F(YPC.JB, props));
            style.ParagraphSpacing = spacing;
        }

        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        public static bool D(VQC baseStyle, VQC overrideStyle, VQC targetStyle)
        {
            if (baseStyle == null || overrideStyle == null)
            {
                return false;
            }
            W.SpacingBetweenLines oldSpace = baseStyle.ParagraphSpacing;
            // With no base spacing, the override element is copied over by reference. No setters
            // are added and false is returned, even when the override has values.
            if (oldSpace == null)
            {
                targetStyle.ParagraphSpacing = overrideStyle.ParagraphSpacing;
                return false;
            }
            W.SpacingBetweenLines newSpace = overrideStyle.ParagraphSpacing;
            // With no override, the base spacing is applied as is through EB.
            if (newSpace == null)
            {
                targetStyle.EB(oldSpace);
                return true;
            }
            WUC props = new WUC();
            W.SpacingBetweenLines space = new W.SpacingBetweenLines();
            // The override's auto flag wins when it is present. If the flag is false, the value is
            // picked in this order: override lines, base lines, override points, base points.
            // Lines always take priority over points, whichever style they come from.
            if (newSpace.AfterAutoSpacing != null && newSpace.AfterAutoSpacing.HasValue)
            {
                space.AfterAutoSpacing = newSpace.AfterAutoSpacing;
                if (newSpace.AfterAutoSpacing.Value)
                {
                    props.Bottom.SpacingType = JXC.D;
                }
                else
                {
                    if (newSpace.AfterLines != null && newSpace.AfterLines.HasValue)
                    {
                        props.Bottom.Value = Convert.ToDouble(newSpace.AfterLines.Value) / 100.0;
                        props.Bottom.SpacingType = JXC.C;
                        space.AfterLines = newSpace.AfterLines;
                    }
                    else
                    {
                        if (oldSpace.AfterLines != null && oldSpace.AfterLines.HasValue)
                        {
                            props.Bottom.Value = Convert.ToDouble(oldSpace.AfterLines.Value) / 100.0;
                            props.Bottom.SpacingType = JXC.C;
                            space.AfterLines = oldSpace.AfterLines;
                        }
                        else
                        {
                            if (newSpace.After != null && newSpace.After.HasValue)
                            {
                                props.Bottom.Value = YSC.I(newSpace.After.Value) / 20.0 * YSC.B;
                                props.Bottom.SpacingType = JXC.B;
                                space.After = newSpace.After;
                            }
                            else
                            {
                                if (oldSpace.After != null && oldSpace.After.HasValue)
                                {
                                    props.Bottom.Value = YSC.I(oldSpace.After.Value) / 20.0 * YSC.B;
                                    props.Bottom.SpacingType = JXC.B;
                                    space.After = oldSpace.After;
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                // The override has no auto flag, so the base flag decides, with the same value
                // order.
                if (oldSpace.AfterAutoSpacing != null && oldSpace.AfterAutoSpacing.HasValue)
                {
                    space.AfterAutoSpacing = oldSpace.AfterAutoSpacing;
                    if (oldSpace.AfterAutoSpacing.Value)
                    {
                        props.Bottom.SpacingType = JXC.D;
                    }
                    else
                    {
                        if (newSpace.AfterLines != null && newSpace.AfterLines.HasValue)
                        {
                            props.Bottom.Value = Convert.ToDouble(newSpace.AfterLines.Value) / 100.0;
                            props.Bottom.SpacingType = JXC.C;
                            space.AfterLines = newSpace.AfterLines;
                        }
                        else
                        {
                            if (oldSpace.AfterLines != null && oldSpace.AfterLines.HasValue)
                            {
                                props.Bottom.Value = Convert.ToDouble(oldSpace.AfterLines.Value) / 100.0;
                                props.Bottom.SpacingType = JXC.C;
                                space.AfterLines = oldSpace.AfterLines;
                            }
                            else
                            {
                                if (newSpace.After != null && newSpace.After.HasValue)
                                {
                                    props.Bottom.Value = YSC.I(newSpace.After.Value) / 20.0 * YSC.B;
                                    props.Bottom.SpacingType = JXC.B;
                                    space.After = newSpace.After;
                                }
                                else
                                {
                                    if (oldSpace.After != null && oldSpace.After.HasValue)
                                    {
                                        props.Bottom.Value = YSC.I(oldSpace.After.Value) / 20.0 * YSC.B;
                                        props.Bottom.SpacingType = JXC.B;
                                        space.After = oldSpace.After;
                                    }
                                }
                            }
                        }
                    }
                }
                else
                {
                    if (newSpace.AfterLines != null && newSpace.AfterLines.HasValue)
                    {
                        props.Bottom.Value = Convert.ToDouble(newSpace.AfterLines.Value) / 100.0;
                        props.Bottom.SpacingType = JXC.C;
                        space.AfterLines = newSpace.AfterLines;
                    }
                    else
                    {
                        if (oldSpace.AfterLines != null && oldSpace.AfterLines.HasValue)
                        {
                            props.Bottom.Value = Convert.ToDouble(oldSpace.AfterLines.Value) / 100.0;
                            props.Bottom.SpacingType = JXC.C;
                            space.AfterLines = oldSpace.AfterLines;
                        }
                        else
                        {
                            if (newSpace.After != null && newSpace.After.HasValue)
                            {
                                props.Bottom.Value = YSC.I(newSpace.After.Value) / 20.0 * YSC.B;
                                props.Bottom.SpacingType = JXC.B;
                                space.After = newSpace.After;
                            }
                            else
                            {
                                if (oldSpace.After != null && oldSpace.After.HasValue)
                                {
                                    props.Bottom.Value = YSC.I(oldSpace.After.Value) / 20.0 * YSC.B;
                                    props.Bottom.SpacingType = JXC.B;
                                    space.After = oldSpace.After;
                                }
                            }
                        }
                    }
                }
            }
            if (newSpace.BeforeAutoSpacing != null && newSpace.BeforeAutoSpacing.HasValue)
            {
                space.BeforeAutoSpacing = newSpace.BeforeAutoSpacing;
                if (newSpace.BeforeAutoSpacing.Value)
                {
                    props.Top.SpacingType = JXC.D;
                }
                else
                {
                    if (newSpace.BeforeLines != null && newSpace.BeforeLines.HasValue)
                    {
                        props.Top.Value = Convert.ToDouble(newSpace.BeforeLines.Value) / 100.0;
                        props.Top.SpacingType = JXC.C;
                        space.BeforeLines = newSpace.BeforeLines;
                    }
                    else
                    {
                        if (oldSpace.BeforeLines != null && oldSpace.BeforeLines.HasValue)
                        {
                            props.Top.Value = Convert.ToDouble(oldSpace.BeforeLines.Value) / 100.0;
                            props.Top.SpacingType = JXC.C;
                            space.BeforeLines = oldSpace.BeforeLines;
                        }
                        else
                        {
                            if (newSpace.Before != null && newSpace.Before.HasValue)
                            {
                                props.Top.Value = YSC.I(newSpace.Before.Value) / 20.0 * YSC.B;
                                props.Top.SpacingType = JXC.B;
                                space.Before = newSpace.Before;
                            }
                            else
                            {
                                if (oldSpace.Before != null && oldSpace.Before.HasValue)
                                {
                                    props.Top.Value = YSC.I(oldSpace.Before.Value) / 20.0 * YSC.B;
                                    props.Top.SpacingType = JXC.B;
                                    space.Before = oldSpace.Before;
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                if (oldSpace.BeforeAutoSpacing != null && oldSpace.BeforeAutoSpacing.HasValue)
                {
                    space.BeforeAutoSpacing = oldSpace.BeforeAutoSpacing;
                    if (oldSpace.BeforeAutoSpacing.Value)
                    {
                        props.Top.SpacingType = JXC.D;
                    }
                    else
                    {
                        if (newSpace.BeforeLines != null && newSpace.BeforeLines.HasValue)
                        {
                            props.Top.Value = Convert.ToDouble(newSpace.BeforeLines.Value) / 100.0;
                            props.Top.SpacingType = JXC.C;
                            space.BeforeLines = newSpace.BeforeLines;
                        }
                        else
                        {
                            if (oldSpace.BeforeLines != null && oldSpace.BeforeLines.HasValue)
                            {
                                props.Top.Value = Convert.ToDouble(oldSpace.BeforeLines.Value) / 100.0;
                                props.Top.SpacingType = JXC.C;
                                space.BeforeLines = oldSpace.BeforeLines;
                            }
                            else
                            {
                                if (newSpace.Before != null && newSpace.Before.HasValue)
                                {
                                    props.Top.Value = YSC.I(newSpace.Before.Value) / 20.0 * YSC.B;
                                    props.Top.SpacingType = JXC.B;
                                    space.Before = newSpace.Before;
                                }
                                else
                                {
                                    if (oldSpace.Before != null && oldSpace.Before.HasValue)
                                    {
                                        props.Top.Value = YSC.I(oldSpace.Before.Value) / 20.0 * YSC.B;
                                        props.Top.SpacingType = JXC.B;
                                        space.Before = oldSpace.Before;
                                    }
                                }
                            }
                        }
                    }
                }
                else
                {
                    if (newSpace.BeforeLines != null && newSpace.BeforeLines.HasValue)
                    {
                        props.Top.Value = Convert.ToDouble(newSpace.BeforeLines.Value) / 100.0;
                        props.Top.SpacingType = JXC.C;
                        space.BeforeLines = newSpace.BeforeLines;
                    }
                    else
                    {
                        if (oldSpace.BeforeLines != null && oldSpace.BeforeLines.HasValue)
                        {
                            props.Top.Value = Convert.ToDouble(oldSpace.BeforeLines.Value) / 100.0;
                            props.Top.SpacingType = JXC.C;
                            space.BeforeLines = oldSpace.BeforeLines;
                        }
                        else
                        {
                            if (newSpace.Before != null && newSpace.Before.HasValue)
                            {
                                props.Top.Value = YSC.I(newSpace.Before.Value) / 20.0 * YSC.B;
                                props.Top.SpacingType = JXC.B;
                                space.Before = newSpace.Before;
                            }
                            else
                            {
                                if (oldSpace.Before != null && oldSpace.Before.HasValue)
                                {
                                    props.Top.Value = YSC.I(oldSpace.Before.Value) / 20.0 * YSC.B;
                                    props.Top.SpacingType = JXC.B;
                                    space.Before = oldSpace.Before;
                                }
                            }
                        }
                    }
                }
            }
            if (newSpace.Line != null && newSpace.Line.HasValue)
            {
                W.LineSpacingRuleValues lineSpacingRule = W.LineSpacingRuleValues.Auto;
                if (newSpace.LineRule != null)
                {
                    if (newSpace.LineRule.HasValue)
                    {
                        lineSpacingRule = newSpace.LineRule.Value;
                    }
                }
                double height;
                switch (lineSpacingRule)
                {
                    case W.LineSpacingRuleValues.Exact:
                    case W.LineSpacingRuleValues.AtLeast:
                        height = YSC.I(newSpace.Line.Value) / 20.0 * YSC.B;
                        break;
                    default:
                        height = YSC.I(newSpace.Line.Value) / 240.0;
                        break;
                }
                // Auto-spaced sides take their value from the merged line height. This happens
                // only after both sides are resolved, because SpacingType must already be D here.
                if (props.Top.SpacingType == JXC.D)
                {
                    props.Top.Value = height;
                }
                if (props.Bottom.SpacingType == JXC.D)
                {
                    props.Bottom.Value = height;
                }
                // Earlier line setters are removed before new ones are added, so the target keeps
                // exactly one of each. Unlike C, this method replaces rather than appends.
                targetStyle.W(targetStyle.Y(YPC.MB), false);
                targetStyle.W(targetStyle.Y(YPC.LB), false);
                targetStyle.Setters.Add(TVC.F(YPC.MB, lineSpacingRule));
                targetStyle.Setters.Add(TVC.F(YPC.LB, height));
                space.Line = newSpace.Line;
            }
            else
            {
                // With no Line in the override, the base Line and its rule apply. If neither has a
                // Line, auto-spaced sides keep a zero value.
                if (oldSpace.Line != null && oldSpace.Line.HasValue)
                {
                    W.LineSpacingRuleValues lineSpacingRule = W.LineSpacingRuleValues.Auto;
                    if (oldSpace.LineRule != null)
                    {
                        if (oldSpace.LineRule.HasValue)
                        {
                            lineSpacingRule = oldSpace.LineRule.Value;
                        }
                    }
                    double height;
                    switch (lineSpacingRule)
                    {
                        case W.LineSpacingRuleValues.Exact:
                        case W.LineSpacingRuleValues.AtLeast:
                            height = YSC.I(oldSpace.Line.Value) / 20.0 * YSC.B;
                            break;
                        default:
                            height = YSC.I(oldSpace.Line.Value) / 240.0;
                            break;
                    }
                    if (props.Top.SpacingType == JXC.D)
                    {
                        props.Top.Value = height;
                    }
                    if (props.Bottom.SpacingType == JXC.D)
                    {
                        props.Bottom.Value = height;
                    }
                    targetStyle.W(targetStyle.Y(YPC.MB), false);
                    targetStyle.W(targetStyle.Y(YPC.LB), false);
                    targetStyle.Setters.Add(TVC.F(YPC.MB, lineSpacingRule));
                    targetStyle.Setters.Add(TVC.F(YPC.LB, height));
                    space.Line = oldSpace.Line;
                }
            }
            // The spacing setter is replaced last, after the D values have been filled in from the
            // line height.
            targetStyle.W(targetStyle.Y(YPC.JB), false);
            targetStyle.Setters.Add(TVC.F(YPC.JB, props));
            targetStyle.ParagraphSpacing = space;
            return true;
        }

        /// <summary>
        /// Reports whether the style's spacing has any explicit before or after value not
        /// overridden by auto spacing, or an Auto-rule Line. Exact or AtLeast line spacing alone
        /// returns false, and so does a missing element.
        /// </summary>
        public static bool F(VQC style)
        {
            if (style.ParagraphSpacing == null)
            {
                return false;
            }
            if ((style.ParagraphSpacing.AfterAutoSpacing == null || !style.ParagraphSpacing.AfterAutoSpacing.Value) && (style.ParagraphSpacing.AfterLines != null && style.ParagraphSpacing.AfterLines.HasValue || style.ParagraphSpacing.After != null && style.ParagraphSpacing.After.HasValue))
            {
                return true;
            }
            if ((style.ParagraphSpacing.BeforeAutoSpacing == null || !style.ParagraphSpacing.BeforeAutoSpacing.Value) && (style.ParagraphSpacing.BeforeLines != null && style.ParagraphSpacing.BeforeLines.HasValue || style.ParagraphSpacing.Before != null && style.ParagraphSpacing.Before.HasValue))
            {
                return true;
            }
            if (style.ParagraphSpacing.Line != null && style.ParagraphSpacing.Line.HasValue)
            {
                W.LineSpacingRuleValues lineSpacingRule = W.LineSpacingRuleValues.Auto;
                if (style.ParagraphSpacing.LineRule != null)
                {
                    if (style.ParagraphSpacing.LineRule.HasValue)
                    {
                        lineSpacingRule = style.ParagraphSpacing.LineRule.Value;
                    }
                }
                if (lineSpacingRule == W.LineSpacingRuleValues.Auto)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// One side (before or after) of a paragraph's spacing: its kind and its amount.
        /// </summary>
        internal class Side
        {
            public double Value { get; set; }

            public JXC SpacingType { get; set; }
        }
    }
}

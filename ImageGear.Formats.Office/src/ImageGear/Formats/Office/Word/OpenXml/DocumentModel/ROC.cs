/*
 * Turns the before, after and line spacing of a Word paragraph (an OpenXml SpacingBetweenLines
 * element) into a pair of USC values: Top for the space before and Bottom for the space after,
 * each tagged with a TSC kind. C reads one spacing element into an NVC style. D merges the spacing
 * of a base style and an override style into a target style. E later reads the stored ROC and ASC
 * setters of two neighbouring paragraphs and works out the vertical gap between them. The ROC is
 * stored on the style as the NNC.CC setter, the line rule as NNC.EC, the line height as NNC.DC and
 * the source element as ParagraphSpacing, and E finds spacing only through those setters. F tells
 * whether a style's spacing carries any explicit value.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace ImageGear.Formats.Office.Word.OpenXml.DocumentModel
{
    /// <summary>
    /// Space before and after one paragraph. Top and Bottom are set only in the private
    /// constructor, so every ROC that C or D builds starts with two fresh USC objects whose Value
    /// and SpacingType are then filled in place.
    /// </summary>
    internal class ROC
    {
        private USC top;
        private USC bottom;

        /// <summary>
        /// Private, so instances come only from C and D. Both edges exist from the start, so
        /// callers can write props.Top.Value without a null check.
        /// </summary>
        private ROC() 
        {
            Top = new USC();
            Bottom = new USC();
        }

        public USC Top 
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

        public USC Bottom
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
        /// Reads one spacing element into style as setters, with after and before handled the same
        /// way. When auto-spacing is off, a value in hundredths of a line wins over a value in
        /// twentieths of a point. When auto-spacing is on, the edge becomes kind D, unless the
        /// style uses contextual spacing or numbering. The ROC setter and ParagraphSpacing are
        /// added even when no attribute is set, and the line setters are added only when Line is
        /// present.
        /// </summary>
        public static void C(W.SpacingBetweenLines spacing, NVC style)
        {
            ROC props = new ROC();
            // A missing AfterAutoSpacing flag counts as off, so explicit After or AfterLines
            // values apply.
            if (spacing.AfterAutoSpacing == null || !spacing.AfterAutoSpacing.Value)
            {
                // AfterLines is in hundredths of a line and is checked before After, so it wins
                // when both are present. For example, 50 becomes 0.5 with kind C, which E later
                // multiplies by a line height.
                if (spacing.AfterLines != null && spacing.AfterLines.HasValue)
                {
                    props.Bottom.Value = Convert.ToDouble(spacing.AfterLines.Value) / 100.0;
                    props.Bottom.SpacingType = TSC.C;
                }
                else if (spacing.After != null && spacing.After.HasValue)
                {
                    // After is in twentieths of a point. For example, "240" gives 240 / 20 = 12,
                    // which is then scaled by PQC.B. The result is kind B and is used as a fixed
                    // amount.
                    props.Bottom.Value = PQC.E(spacing.After.Value) / 20.0 * PQC.B;
                    props.Bottom.SpacingType = TSC.B;
                }
            }
            else if (!style.IsContextualSpacing)
            {
                // Auto-spacing on a style with contextual spacing or a numbering style leaves
                // Bottom untouched, so its kind stays whatever the USC holds after construction.
                if (style.NumberingStyle == null)
                {
                    // Kind D is set even without Line, and then Value is not assigned. Line is
                    // converted with the twentieths-of-a-point formula here, whatever LineRule
                    // says.
                    props.Bottom.SpacingType = TSC.D;
                    if (spacing.Line != null && spacing.Line.HasValue)
                    {
                        props.Bottom.Value = PQC.E(spacing.Line.Value) / 20.0 * PQC.B;
                    }
                }
            }

            // Same choice as for the space after, applied to the space before and stored in Top.
            if (spacing.BeforeAutoSpacing == null || !spacing.BeforeAutoSpacing.Value)
            {
                if (spacing.BeforeLines != null && spacing.BeforeLines.HasValue)
                {
                    props.Top.Value = Convert.ToDouble(spacing.BeforeLines.Value) / 100.0;
                    props.Top.SpacingType = TSC.C;
                }
                else if (spacing.Before != null && spacing.Before.HasValue)
                {
                    props.Top.Value = PQC.E(spacing.Before.Value) / 20.0 * PQC.B;
                    props.Top.SpacingType = TSC.B;
                }
            }
            else if (!style.IsContextualSpacing)
            {
                if (style.NumberingStyle == null)
                {
                    props.Top.SpacingType = TSC.D;
                    if (spacing.Line != null && spacing.Line.HasValue)
                    {
                        props.Top.Value = PQC.E(spacing.Line.Value) / 20.0 * PQC.B;
                    }
                }
            }

            // The line height is set only when Line is present. Otherwise no NNC.EC or NNC.DC
            // setter is added by this call.
            if (spacing.Line != null && spacing.Line.HasValue)
            {
                // A missing or unreadable LineRule counts as Auto.
                W.LineSpacingRuleValues rule = W.LineSpacingRuleValues.Auto;
                if (spacing.LineRule != null)
                {
                    if (spacing.LineRule.HasValue)
                    {
                        rule = spacing.LineRule.Value;
                    }
                }
                double height;
                // Exact and AtLeast read Line in twentieths of a point, so "240" gives 12 times
                // PQC.B. Any other rule reads Line in 240ths of a line, so "360" gives 1.5, which
                // is a multiplier rather than a length.
                switch (rule)
                {
                    case W.LineSpacingRuleValues.Exact:
                    case W.LineSpacingRuleValues.AtLeast:
                        height = PQC.E(spacing.Line.Value) / 20.0 * PQC.B;
                        break;
                    default:
                        height = PQC.E(spacing.Line.Value) / 240.0;
                        break;
                }
                // The rule is stored next to the height, so readers can tell whether NNC.DC is a
                // length or a multiplier.
                style.Setters.Add(RSC.F(NNC.EC, rule));
                style.Setters.Add(RSC.F(NNC.DC, height));
            }
            // Added whatever was found, so a style that went through C always has a ROC setter,
            // possibly with both edges unset.
            style.Setters.Add(RSC.F(NNC.CC, props));
            // The raw element is kept so that D can later merge it with another style's spacing.
            style.ParagraphSpacing = spacing;
        }

        /// <summary>
        /// Merges the spacing of baseStyle (old) and overrideStyle (new) into targetStyle. It
        /// returns true when targetStyle's spacing was set from a merge or from the base, and false
        /// when nothing was merged. For each edge, the auto-spacing flag comes from the override if
        /// present, else from the base. A true flag gives kind D. Otherwise the first value found
        /// in this order wins: new lines, old lines, new points, old points. Existing NNC.CC,
        /// NNC.EC and NNC.DC setters on the target are removed before new ones are added, so the
        /// target never holds two of each.
        /// </summary>
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        public static bool D(NVC baseStyle, NVC overrideStyle, NVC targetStyle)
        {
            // A missing base or override style leaves targetStyle unchanged.
            if (baseStyle == null || overrideStyle == null)
            {
                return false;
            }
            // With no base spacing, the override's element is copied as is and no setters are
            // added. The result is false even though targetStyle changed.
            W.SpacingBetweenLines oldSpace = baseStyle.ParagraphSpacing;
            if (oldSpace == null)
            {
                targetStyle.ParagraphSpacing = overrideStyle.ParagraphSpacing;
                return false;
            }
            W.SpacingBetweenLines newSpace = overrideStyle.ParagraphSpacing;
            // With no override spacing, DB takes the base element whole, and the result is true.
            if (newSpace == null)
            {
                targetStyle.DB(oldSpace);
                return true;
            }
            // props holds the merged edge values, and space is a new element that collects only
            // the attributes chosen below. It becomes the target's ParagraphSpacing.
            ROC props = new ROC();
            W.SpacingBetweenLines space = new W.SpacingBetweenLines();
            // Only one of the three branches below runs. Each copies the chosen AfterAutoSpacing
            // flag into space, or none if neither side has one.
            if (newSpace.AfterAutoSpacing != null && newSpace.AfterAutoSpacing.HasValue)
            {
                space.AfterAutoSpacing = newSpace.AfterAutoSpacing;
                // An override flag that is true makes Bottom kind D, and no After value is copied,
                // even if the base has one.
                if (newSpace.AfterAutoSpacing.Value)
                {
                    props.Bottom.SpacingType = TSC.D;
                }
                else
                {
                    // Lines beat points across both styles. For example, base AfterLines 50 and
                    // override After "240" give Bottom 0.5 of kind C, and After is not copied.
                    if (newSpace.AfterLines != null && newSpace.AfterLines.HasValue)
                    {
                        props.Bottom.Value = Convert.ToDouble(newSpace.AfterLines.Value) / 100.0;
                        props.Bottom.SpacingType = TSC.C;
                        space.AfterLines = newSpace.AfterLines;
                    }
                    else
                    {
                        // Falls back to the base's AfterLines only when the override has none.
                        if (oldSpace.AfterLines != null && oldSpace.AfterLines.HasValue)
                        {
                            props.Bottom.Value = Convert.ToDouble(oldSpace.AfterLines.Value) / 100.0;
                            props.Bottom.SpacingType = TSC.C;
                            space.AfterLines = oldSpace.AfterLines;
                        }
                        else
                        {
                            // Point values are used only when neither style has AfterLines.
                            if (newSpace.After != null && newSpace.After.HasValue)
                            {
                                props.Bottom.Value = PQC.E(newSpace.After.Value) / 20.0 * PQC.B;
                                props.Bottom.SpacingType = TSC.B;
                                space.After = newSpace.After;
                            }
                            else
                            {
                                if (oldSpace.After != null && oldSpace.After.HasValue)
                                {
                                    props.Bottom.Value = PQC.E(oldSpace.After.Value) / 20.0 * PQC.B;
                                    props.Bottom.SpacingType = TSC.B;
                                    space.After = oldSpace.After;
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                // The override has no flag, so the base flag decides. The same lookup order
                // follows when that flag is false.
                if (oldSpace.AfterAutoSpacing != null && oldSpace.AfterAutoSpacing.HasValue)
                {
                    space.AfterAutoSpacing = oldSpace.AfterAutoSpacing;
                    if (oldSpace.AfterAutoSpacing.Value)
                    {
                        props.Bottom.SpacingType = TSC.D;
                    }
                    else
                    {
                        if (newSpace.AfterLines != null && newSpace.AfterLines.HasValue)
                        {
                            props.Bottom.Value = Convert.ToDouble(newSpace.AfterLines.Value) / 100.0;
                            props.Bottom.SpacingType = TSC.C;
                            space.AfterLines = newSpace.AfterLines;
                        }
                        else
                        {
                            if (oldSpace.AfterLines != null && oldSpace.AfterLines.HasValue)
                            {
                                props.Bottom.Value = Convert.ToDouble(oldSpace.AfterLines.Value) / 100.0;
                                props.Bottom.SpacingType = TSC.C;
                                space.AfterLines = oldSpace.AfterLines;
                            }
                            else
                            {
                                if (newSpace.After != null && newSpace.After.HasValue)
                                {
                                    props.Bottom.Value = PQC.E(newSpace.After.Value) / 20.0 * PQC.B;
                                    props.Bottom.SpacingType = TSC.B;
                                    space.After = newSpace.After;
                                }
                                else
                                {
                                    if (oldSpace.After != null && oldSpace.After.HasValue)
                                    {
                                        props.Bottom.Value = PQC.E(oldSpace.After.Value) / 20.0 * PQC.B;
                                        props.Bottom.SpacingType = TSC.B;
                                        space.After = oldSpace.After;
                                    }
                                }
                            }
                        }
                    }
                }
                else
                {
                    // Neither style has a flag, so auto-spacing counts as off and the same
                    // lines-then-points order applies.
                    if (newSpace.AfterLines != null && newSpace.AfterLines.HasValue)
                    {
                        props.Bottom.Value = Convert.ToDouble(newSpace.AfterLines.Value) / 100.0;
                        props.Bottom.SpacingType = TSC.C;
                        space.AfterLines = newSpace.AfterLines;
                    }
                    else
                    {
                        if (oldSpace.AfterLines != null && oldSpace.AfterLines.HasValue)
                        {
                            props.Bottom.Value = Convert.ToDouble(oldSpace.AfterLines.Value) / 100.0;
                            props.Bottom.SpacingType = TSC.C;
                            space.AfterLines = oldSpace.AfterLines;
                        }
                        else
                        {
                            if (newSpace.After != null && newSpace.After.HasValue)
                            {
                                props.Bottom.Value = PQC.E(newSpace.After.Value) / 20.0 * PQC.B;
                                props.Bottom.SpacingType = TSC.B;
                                space.After = newSpace.After;
                            }
                            else
                            {
                                if (oldSpace.After != null && oldSpace.After.HasValue)
                                {
                                    props.Bottom.Value = PQC.E(oldSpace.After.Value) / 20.0 * PQC.B;
                                    props.Bottom.SpacingType = TSC.B;
                                    space.After = oldSpace.After;
                                }
                            }
                        }
                    }
                }
            }
            // Before is merged exactly like After, with the results going to Top and
            // BeforeAutoSpacing, BeforeLines and Before.
            if (newSpace.BeforeAutoSpacing != null && newSpace.BeforeAutoSpacing.HasValue)
            {
                space.BeforeAutoSpacing = newSpace.BeforeAutoSpacing;
                if (newSpace.BeforeAutoSpacing.Value)
                {
                    props.Top.SpacingType = TSC.D;
                }
                else
                {
                    if (newSpace.BeforeLines != null && newSpace.BeforeLines.HasValue)
                    {
                        props.Top.Value = Convert.ToDouble(newSpace.BeforeLines.Value) / 100.0;
                        props.Top.SpacingType = TSC.C;
                        space.BeforeLines = newSpace.BeforeLines;
                    }
                    else
                    {
                        if (oldSpace.BeforeLines != null && oldSpace.BeforeLines.HasValue)
                        {
                            props.Top.Value = Convert.ToDouble(oldSpace.BeforeLines.Value) / 100.0;
                            props.Top.SpacingType = TSC.C;
                            space.BeforeLines = oldSpace.BeforeLines;
                        }
                        else
                        {
                            if (newSpace.Before != null && newSpace.Before.HasValue)
                            {
                                props.Top.Value = PQC.E(newSpace.Before.Value) / 20.0 * PQC.B;
                                props.Top.SpacingType = TSC.B;
                                space.Before = newSpace.Before;
                            }
                            else
                            {
                                if (oldSpace.Before != null && oldSpace.Before.HasValue)
                                {
                                    props.Top.Value = PQC.E(oldSpace.Before.Value) / 20.0 * PQC.B;
                                    props.Top.SpacingType = TSC.B;
                                    space.Before = oldSpace.Before;
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                // The base's BeforeAutoSpacing applies only when the override sets none.
                if (oldSpace.BeforeAutoSpacing != null && oldSpace.BeforeAutoSpacing.HasValue)
                {
                    space.BeforeAutoSpacing = oldSpace.BeforeAutoSpacing;
                    if (oldSpace.BeforeAutoSpacing.Value)
                    {
                        props.Top.SpacingType = TSC.D;
                    }
                    else
                    {
                        if (newSpace.BeforeLines != null && newSpace.BeforeLines.HasValue)
                        {
                            props.Top.Value = Convert.ToDouble(newSpace.BeforeLines.Value) / 100.0;
                            props.Top.SpacingType = TSC.C;
                            space.BeforeLines = newSpace.BeforeLines;
                        }
                        else
                        {
                            if (oldSpace.BeforeLines != null && oldSpace.BeforeLines.HasValue)
                            {
                                props.Top.Value = Convert.ToDouble(oldSpace.BeforeLines.Value) / 100.0;
                                props.Top.SpacingType = TSC.C;
                                space.BeforeLines = oldSpace.BeforeLines;
                            }
                            else
                            {
                                if (newSpace.Before != null && newSpace.Before.HasValue)
                                {
                                    props.Top.Value = PQC.E(newSpace.Before.Value) / 20.0 * PQC.B;
                                    props.Top.SpacingType = TSC.B;
                                    space.Before = newSpace.Before;
                                }
                                else
                                {
                                    if (oldSpace.Before != null && oldSpace.Before.HasValue)
                                    {
                                        props.Top.Value = PQC.E(oldSpace.Before.Value) / 20.0 * PQC.B;
                                        props.Top.SpacingType = TSC.B;
                                        space.Before = oldSpace.Before;
                                    }
                                }
                            }
                        }
                    }
                }
                else
                {
                    // Neither style has a before flag, so lines from either side beat point values
                    // from either side.
                    if (newSpace.BeforeLines != null && newSpace.BeforeLines.HasValue)
                    {
                        props.Top.Value = Convert.ToDouble(newSpace.BeforeLines.Value) / 100.0;
                        props.Top.SpacingType = TSC.C;
                        space.BeforeLines = newSpace.BeforeLines;
                    }
                    else
                    {
                        if (oldSpace.BeforeLines != null && oldSpace.BeforeLines.HasValue)
                        {
                            props.Top.Value = Convert.ToDouble(oldSpace.BeforeLines.Value) / 100.0;
                            props.Top.SpacingType = TSC.C;
                            space.BeforeLines = oldSpace.BeforeLines;
                        }
                        else
                        {
                            if (newSpace.Before != null && newSpace.Before.HasValue)
                            {
                                props.Top.Value = PQC.E(newSpace.Before.Value) / 20.0 * PQC.B;
                                props.Top.SpacingType = TSC.B;
                                space.Before = newSpace.Before;
                            }
                            else
                            {
                                if (oldSpace.Before != null && oldSpace.Before.HasValue)
                                {
                                    props.Top.Value = PQC.E(oldSpace.Before.Value) / 20.0 * PQC.B;
                                    props.Top.SpacingType = TSC.B;
                                    space.Before = oldSpace.Before;
                                }
                            }
                        }
                    }
                }
            }
            // The override's Line wins. Its LineRule is read from the same element, so the rule
            // and the value always come from one source.
            if (newSpace.Line != null && newSpace.Line.HasValue)
            {
                // A missing LineRule counts as Auto, as in C.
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
                        height = PQC.E(newSpace.Line.Value) / 20.0 * PQC.B;
                        break;
                    default:
                        height = PQC.E(newSpace.Line.Value) / 240.0;
                        break;
                }
                // A kind D edge takes the line height computed with the chosen rule. This differs
                // from C, which always uses the point formula for kind D.
                if (props.Top.SpacingType == TSC.D)
                {
                    props.Top.Value = height;
                }
                if (props.Bottom.SpacingType == TSC.D)
                {
                    props.Bottom.Value = height;
                }
                // Removing the old rule and height setters first avoids duplicate NNC.EC and
                // NNC.DC entries on the target.
                targetStyle.V(targetStyle.X(NNC.EC), false);
                targetStyle.V(targetStyle.X(NNC.DC), false);
                targetStyle.Setters.Add(RSC.F(NNC.EC, lineSpacingRule));
                targetStyle.Setters.Add(RSC.F(NNC.DC, height));
                // Only Line is copied into the merged element. The rule used above is not stored
                // in space.
                space.Line = newSpace.Line;
            }
            else
            {
                // Falls back to the base's Line with the same steps. If neither side has Line, the
                // target's existing line setters stay, and any kind D edge keeps the value it had
                // on construction.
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
                            height = PQC.E(oldSpace.Line.Value) / 20.0 * PQC.B;
                            break;
                        default:
                            height = PQC.E(oldSpace.Line.Value) / 240.0;
                            break;
                    }
                    if (props.Top.SpacingType == TSC.D)
                    {
                        props.Top.Value = height;
                    }
                    if (props.Bottom.SpacingType == TSC.D)
                    {
                        props.Bottom.Value = height;
                    }
                    targetStyle.V(targetStyle.X(NNC.EC), false);
                    targetStyle.V(targetStyle.X(NNC.DC), false);
                    targetStyle.Setters.Add(RSC.F(NNC.EC, lineSpacingRule));
                    targetStyle.Setters.Add(RSC.F(NNC.DC, height));
                    space.Line = oldSpace.Line;
                }
            }
            // The old ROC setter is replaced, so E reads the merged edges.
            targetStyle.V(targetStyle.X(NNC.CC), false);
            targetStyle.Setters.Add(RSC.F(NNC.CC, props));
            // The merged element becomes the target's spacing, so a later D call that uses this
            // style as a base merges from it.
            targetStyle.ParagraphSpacing = space;
            return true;
        }

        /// <summary>
        /// Returns the vertical gap between previous and next, either of which may be null. It
        /// starts from the J and K amounts of the ASC setters on the edge between the two
        /// paragraphs, then adds paragraph spacing by the TSC kinds of previous.Bottom and
        /// next.Top. Kind A, or no ROC, counts as no spacing. Kind D uses a line height. Kind B is
        /// a fixed amount. Kind C is multiplied by a line height. Two non-A amounts are combined
        /// with Math.Max, or with the absolute difference when contentSpacing holds.
        /// </summary>
        public static double E(NNC previous, NNC next, ONC context)
        {
            ROC oldProps = null;
            ROC newProps = null;
            ASC oldStyle = null;
            ASC newStyle = null;
            NVC oldDocStyle = null;
            NVC newDocStyle = null;
            // Each ROC and ASC comes from its paragraph's Style through Y, and stays null when the
            // paragraph, its style or the setter is missing.
            if (previous != null)
            {
                if (previous.Style != null)
                {
                    oldDocStyle = previous.Style;
                    oldDocStyle.Y(NNC.CC, ref oldProps);
                    oldDocStyle.Y(NNC.R, ref oldStyle);
                }
            }
            if (next != null)
            {
                if (next.Style != null)
                {
                    newDocStyle = next.Style;
                    newDocStyle.Y(NNC.CC, ref newProps);
                    newDocStyle.Y(NNC.R, ref newStyle);
                }
            }
            // val collects the ASC amounts. Every return below adds the spacing to it.
            double val = 0;
            if (oldStyle != null)
            {
                if (newDocStyle != null)
                {
                    // Two paragraphs of the same style whose ASC values pass ASC.L share one edge.
                    // The next paragraph's Top is cleared, and if both have a Bottom, the previous
                    // one's Bottom is cleared and handed back to previous through YF.
                    if (oldDocStyle.Id == newDocStyle.Id && ASC.L(oldStyle, newStyle) == true)
                    {
                        if (oldStyle.Top != null && newStyle.Top != null)
                        {
                            newStyle.Top = null;
                        }
                        if (oldStyle.Bottom != null)
                        {
                            if (newStyle.Bottom != null)
                            {
                                oldStyle.Bottom = null;
                                // YF receives the changed oldStyle. The Bottom test just below
                                // then sees null, so that amount is not added.
                                previous.YF(oldStyle);
                            }
                        }
                        
                    }
                }
                // Only the previous paragraph's bottom amount and the next paragraph's top amount
                // count toward the gap.
                if (oldStyle.Bottom != null)
                {
                    val += oldStyle.Bottom.J + oldStyle.Bottom.K;
                }
            }

            if (newStyle != null)
            {
                if (newStyle.Top != null)
                {
                    val += newStyle.Top.J + newStyle.Top.K;
                }
            }

            // With no spacing after previous, only next.Top matters. Kind D adds nothing here.
            if (oldProps == null || oldProps.Bottom.SpacingType == TSC.A)
            {
                if (newProps == null || newProps.Top.SpacingType == TSC.A || newProps.Top.SpacingType == TSC.D)
                {
                    return val;

                }
                // A kind B top is already a length. For example, 12 gives val + 12.
                if (newProps.Top.SpacingType == TSC.B)
                {
                    return val + newProps.Top.Value;
                }
                // Kind C needs the next paragraph's first line height, which context.Formatter.I
                // writes into a KRC whose FirstLineHeight starts at 0. A top of 0.5 with a 20 high
                // first line adds 10.
                KRC format = new KRC();
                format.FirstLineHeight = 0;
                context.Formatter.I(next, format);
                return val + newProps.Top.Value * format.FirstLineHeight.Value;
            }
            // contentSpacing holds for two paragraphs of one style id that either use contextual
            // spacing or are both numbered with Q set on the previous style. When it holds, the
            // cases below return only val, or the difference of the two amounts instead of the
            // larger one.
            bool contentSpacing = (oldDocStyle != null && newDocStyle != null &&
                oldDocStyle.Id == newDocStyle.Id &&
                (oldDocStyle.IsContextualSpacing || (oldDocStyle.NumberingStyle != null && newDocStyle.NumberingStyle != null && oldDocStyle.Q == true)));
            // Previous has auto space after, which counts as one last line height of previous.
            if (oldProps.Bottom.SpacingType == TSC.D)
            {
                // Next has no top spacing, so the previous paragraph's last line height is the
                // whole spacing.
                if (newProps == null || newProps.Top.SpacingType == TSC.A)
                {
                    return val + previous.LastLineHeight;
                }

                // Auto space on both sides collapses to one last line height, or to nothing under
                // contentSpacing.
                if (newProps.Top.SpacingType == TSC.D)
                {
                    if (contentSpacing == true)
                    {
                        return val;
                    }
                    else
                    {
                        return val + previous.LastLineHeight;
                    }
                }

                // A non-zero fixed top wins over the auto bottom. A zero top falls through to the
                // first line height of next.
                if (newProps.Top.SpacingType == TSC.B)
                {
                    if (newProps.Top.Value != 0)
                    {
                        return val + newProps.Top.Value;
                    }
                }
                // Reached for a kind B top of 0 or a kind C top. In both cases the next
                // paragraph's first line height is added unscaled.
                KRC format = new KRC();
                format.FirstLineHeight = 0;
                context.Formatter.I(next, format);
                return val + format.FirstLineHeight.Value;
            }
            // Previous has a fixed space after.
            if (oldProps.Bottom.SpacingType == TSC.B)
            {
                // Fixed bottom alone: the whole amount, or nothing under contentSpacing.
                if (newProps == null || newProps.Top.SpacingType == TSC.A)
                {
                    if (contentSpacing == true)
                    {
                        return val;
                    }
                    else
                    {
                        return val + oldProps.Bottom.Value;
                    }
                }
                // Auto top after a fixed bottom: a zero bottom makes the auto top count as the
                // next paragraph's first line height.
                if (newProps.Top.SpacingType == TSC.D)
                {
                    if (oldProps.Bottom.Value == 0)
                    {
                        KRC format = new KRC();
                        format.FirstLineHeight = 0;
                        context.Formatter.I(next, format);
                        // With a bottom of 0, both branches give the first line height h, as |0 -
                        // h| or max(0, h).
                        return val + (contentSpacing == true ? Math.Abs(oldProps.Bottom.Value - format.FirstLineHeight.Value) : Math.Max(oldProps.Bottom.Value, format.FirstLineHeight.Value));
                    }
                    else
                    {
                        if (contentSpacing == true)
                        {
                            return val;
                        }
                        else
                        {
                            return val + oldProps.Bottom.Value;
                        }
                    }
                }
                // Two fixed amounts, for example 12 and 6: max gives 12, and the difference under
                // contentSpacing gives 6.
                if (newProps.Top.SpacingType == TSC.B)
                {
                    return val + (contentSpacing == true ? Math.Abs(oldProps.Bottom.Value - newProps.Top.Value) : Math.Max(oldProps.Bottom.Value, newProps.Top.Value));
                }
                // A kind C top is turned into a length with the next paragraph's first line height
                // before it is compared with the fixed bottom.
                KRC formatTwo = new KRC();
                formatTwo.FirstLineHeight = 0;
                context.Formatter.I(next, formatTwo);
                double tval = newProps.Top.Value * formatTwo.FirstLineHeight.Value;
                return val + (contentSpacing == true ? Math.Abs(oldProps.Bottom.Value - tval) : Math.Max(oldProps.Bottom.Value, tval));
            }
            // Any other bottom kind is treated as lines, scaled by the previous paragraph's last
            // line height. An auto or missing top adds nothing beyond it.
            if (newProps == null || newProps.Top.SpacingType == TSC.A || newProps.Top.SpacingType == TSC.D)
            {
                if (contentSpacing == true)
                {
                    return val;
                }
                else
                {
                    // For example, a bottom of 0.5 and a last line height of 20 give 10.
                    return val + oldProps.Bottom.Value * previous.LastLineHeight;
                }
            }
            if (newProps.Top.SpacingType == TSC.B)
            {
                // The previous bottom is type C, so its value is scaled by its last line height
                // before it is compared. The next top is type B.
                return val + (contentSpacing == true ? Math.Abs(oldProps.Bottom.Value * previous.LastLineHeight - newProps.Top.Value) : Math.Max(oldProps.Bottom.Value * previous.LastLineHeight, newProps.Top.Value));
            }
            // Both edges are in lines. Each is scaled by its own paragraph's line height, last
            // line for previous and first line for next, before they are combined.
            KRC formatThree = new KRC();
            formatThree.FirstLineHeight = 0;
            context.Formatter.I(next, formatThree);
            double hval = newProps.Top.Value * formatThree.FirstLineHeight.Value;
            return val + (contentSpacing == true ? Math.Abs(oldProps.Bottom.Value * previous.LastLineHeight - hval) : Math.Max(oldProps.Bottom.Value * previous.LastLineHeight, hval));
        }

        /// <summary>
        /// Returns true when style's spacing holds a value that affects layout: an explicit after
        /// or before value with auto-spacing off, or a Line whose rule is Auto or missing. It
        /// returns false when there is no spacing element.
        /// </summary>
        public static bool F(NVC style)
        {
            if (style.ParagraphSpacing == null)
            {
                return false;
            }
            // A missing AfterAutoSpacing counts as off, matching C. Either AfterLines or After is
            // enough.
            if ((style.ParagraphSpacing.AfterAutoSpacing == null || !style.ParagraphSpacing.AfterAutoSpacing.Value) && (style.ParagraphSpacing.AfterLines != null && style.ParagraphSpacing.AfterLines.HasValue || style.ParagraphSpacing.After != null && style.ParagraphSpacing.After.HasValue))
            {
                return true;
            }
            // Same test for the space before.
            if ((style.ParagraphSpacing.BeforeAutoSpacing == null || !style.ParagraphSpacing.BeforeAutoSpacing.Value) && (style.ParagraphSpacing.BeforeLines != null && style.ParagraphSpacing.BeforeLines.HasValue || style.ParagraphSpacing.Before != null && style.ParagraphSpacing.Before.HasValue))
            {
                return true;
            }
            // Line counts only with the Auto rule. Exact or AtLeast line spacing alone does not
            // make F return true.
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
            // Reached when only auto-spacing flags, non-Auto line rules, or nothing at all are
            // set.
            return false;
        }
    }
}

/*
 * Holds one resolved text style: an Open XML style element, an optional parent in BasedOn, WPF
 * setters for regular and complex-script properties, and paragraph extras such as run fonts,
 * spacing, tabs and numbering. R merges two styles, with the second taking precedence, after it
 * first folds each side's BasedOn chain into it recursively. When both sides set a toggle property
 * to the same state, the two cancel and are kept aside. T later hands off-state setters and those
 * cancelled toggles to a target style, which parks its own matching setters in a displaced style.
 * U merges that displaced style back underneath.
 */
#define CODE_ANALYSIS

using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Windows;
using System.Windows.Media;
using DocumentFormat.OpenXml;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace A
{
    internal class NVC: ICloneable
    {
        /// <summary>
        /// Starts as a Character style with no parent, no Id, a new SSC and four empty setter
        /// collections. NumberingStyle and displacedStyle stay null until set.
        /// </summary>
        public NVC(OpenXmlCompositeElement style)
        {
            OpenXmlStyle = style;
            OpenXmlStyleType = W::StyleValues.Character;
            BasedOn = null;
            RunFonts = null;
            ParagraphSpacing = null;
            ParagraphTabs = null;
            IsContextualSpacing = false;
            Id = null;
            DirectFormatting = new SSC();
            Setters = new SetterBaseCollection();
            ComplexScriptSetters = new SetterBaseCollection();
            cancelledToggles = new SetterBaseCollection();
            cancelledComplexScriptToggles = new SetterBaseCollection();
        }

        public OpenXmlCompositeElement OpenXmlStyle
        {
            get { return openXmlStyle; }
            set { openXmlStyle = value; }
        }

        public W.StyleValues OpenXmlStyleType
        {
            get { return openXmlStyleType; }
            set { openXmlStyleType = value; }
        }

        public NVC BasedOn
        {
            get { return basedOn; }
            set { basedOn = value; }
        }

        public W.RunFonts RunFonts
        {
            get { return runFonts; }
            set { runFonts = value; }
        }

        public W.SpacingBetweenLines ParagraphSpacing
        {
            get { return paragraphSpacing; }
            set { paragraphSpacing = value; }
        }

        /// <summary>
        /// Only R, S and JB assign the list. S gives the copy a new list holding the same items.
        /// </summary>
        public List<YNC.XNC> ParagraphTabs
        {
            get { return paragraphTabs; }
            private set { paragraphTabs = value; }
        }

        public bool IsContextualSpacing
        {
            get { return isContextualSpacing; }
            set { isContextualSpacing = value; }
        }

        /// <summary>
        /// Computed by ROC.F on every read; nothing is cached.
        /// </summary>
        public bool Q
        {
            get { return ROC.F(this); }
        }

        public EXC NumberingStyle
        {
            get { return numberingStyle; }
            set { numberingStyle = value; }
        }

        public string Id
        {
            get { return id; }
            set { id = value; }
        }

        /// <summary>
        /// R replaces this with SSC.E of both inputs, while S shares the same instance with the
        /// copy.
        /// </summary>
        public SSC DirectFormatting
        {
            get { return directFormatting; }
            private set { directFormatting = value; }
        }

        public SetterBaseCollection Setters
        {
            get { return setters; }
            private set { setters = value; }
        }

        public SetterBaseCollection ComplexScriptSetters
        {
            get { return complexScriptSetters; }
            private set { complexScriptSetters = value; }
        }

        [SuppressMessage(
            "Microsoft.Maintainability",
            "CA1502:AvoidExcessiveComplexity",
            Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        public static NVC R(NVC first, NVC second, ONC context)
        {
            if (first == null)
            {
                return second;
            }
            if (second == null)
            {
                return first;
            }
            // The parent is merged beneath the child, so the child's own setters win. A chain such
            // as C based on B based on A recurses until the last parent has no BasedOn.
            NVC baseStyle = first.BasedOn;
            if (baseStyle != null)
            {
                if (first.Id == null)
                {
                    first.Id = baseStyle.Id;
                    first.OpenXmlStyleType = baseStyle.OpenXmlStyleType;
                }
                first.BasedOn = null;
                first = R(baseStyle, first, context);
            }
            baseStyle = second.BasedOn;
            if (baseStyle != null)
            {
                if (second.Id == null)
                {
                    second.Id = baseStyle.Id;
                    second.OpenXmlStyleType = baseStyle.OpenXmlStyleType;
                }
                second.BasedOn = null;
                second = R(baseStyle, second, context);
            }
            // The result uses second's element and type, and its Id falls back to first's when
            // second has none. RunFonts and ParagraphSpacing start null. Here they are set only
            // through CopyRelatedElements.
            NVC result = new NVC(second.OpenXmlStyle);
            result.OpenXmlStyleType = second.OpenXmlStyleType;
            result.Id = second.Id ?? first.Id;
            result.DirectFormatting = SSC.E(first.DirectFormatting, second.DirectFormatting);
            // The result is true when either side is true.
            result.IsContextualSpacing =
                first.IsContextualSpacing ? first.IsContextualSpacing : second.IsContextualSpacing;
            result.NumberingStyle = EXC.H(first.NumberingStyle, second.NumberingStyle);
            result.ParagraphTabs = CXC.EH(first.ParagraphTabs, second.ParagraphTabs);
            // First pass: a setter matches only when both its property name and its target type
            // are equal. The same property on two target types therefore counts as two separate
            // entries.
            foreach (RSC firstSetter in first.Setters)
            {
                bool found = false;
                foreach (RSC secondSetter in second.Setters)
                {
                    if (firstSetter.Property.Name == secondSetter.Property.Name)
                    {
                        if (firstSetter.TargetType == secondSetter.TargetType)
                        {
                            // Some properties get special handling. For TMC.I and NNC.CC, second's
                            // setter is copied only when CPC.C or ROC.D returns false. For NNC.AC,
                            // CYC.R and UMC.R, a setter built from both sides is added.
                            if (firstSetter.Property.Name == TMC.I.Name)
                            {
                                if (!CPC.C(first, second, result, context))
                                {
                                    result.Setters.Add(secondSetter.G());
                                }
                            }
                            else if (firstSetter.Property.Name == NNC.CC.Name)
                            {
                                if (!ROC.D(first, second, result))
                                {
                                    result.Setters.Add(secondSetter.G());
                                }
                            }
                            else if (firstSetter.Property.Name == NNC.AC.Name)
                            {
                                result.Setters.Add(WYC.E(firstSetter, secondSetter));
                            }
                            else if (firstSetter.Property.Name == CYC.R.Name)
                            {
                                result.Setters.Add(NPC.J(firstSetter, secondSetter));
                            }
                            else if (firstSetter.Property.Name == UMC.R.Name)
                            {
                                result.Setters.Add(ParagraphBorders.Resolve(firstSetter, secondSetter));
                            }
                            else if (!secondSetter.IsToggleProperty || secondSetter.IsDirectFormatting ||
                                     secondSetter.IsOff != firstSetter.IsOff)
                            {
                                result.Setters.Add(secondSetter.G());
                                result.CopyRelatedElements(secondSetter, second);
                            }
                            else
                            {
                                result.cancelledToggles.Add(secondSetter.G());
                            }
                            found = true;
                            break;
                        }
                    }
                }
                // A setter from first with no counterpart in second is carried over along with
                // first's related element.
                if (!found)
                {
                    result.Setters.Add(firstSetter.G());
                    result.CopyRelatedElements(firstSetter, first);
                }
            }
            // Second pass: matched setters were already handled above, so only second's unmatched
            // setters are added here. Both passes compare every pair, so the cost grows with the
            // product of the two setter counts.
            foreach (RSC secondSetter in second.Setters)
            {
                bool found = false;
                foreach (RSC firstSetter in first.Setters)
                {
                    if (secondSetter.Property.Name == firstSetter.Property.Name)
                    {
                        if (secondSetter.TargetType == firstSetter.TargetType)
                        {
                            found = true;
                            break;
                        }
                    }
                }
                if (!found)
                {
                    result.Setters.Add(secondSetter.G());
                    result.CopyRelatedElements(secondSetter, second);
                }
            }
            // Complex-script setters are matched by property name alone, not by target type. They
            // have no special cases, only the toggle-cancel rule, and they carry no related
            // elements.
            if ((first.ComplexScriptSetters.Count != 0) || (second.ComplexScriptSetters.Count != 0))
            {
                foreach (RSC firstSetter in first.ComplexScriptSetters)
                {
                    bool found = false;
                    foreach (RSC secondSetter in second.ComplexScriptSetters)
                    {
                        if (firstSetter.Property.Name == secondSetter.Property.Name)
                        {
                            if (!secondSetter.IsToggleProperty || secondSetter.IsDirectFormatting || (secondSetter.IsOff != firstSetter.IsOff))
                            {
                                result.ComplexScriptSetters.Add(secondSetter.G());
                            }
                            else
                            {
                                result.cancelledComplexScriptToggles.Add(secondSetter.G());
                            }
                            found = true;
                            break;
                        }
                    }
                    if (!found)
                    {
                        result.ComplexScriptSetters.Add(firstSetter.G());
                    }
                }
                foreach (RSC secondSetter in second.ComplexScriptSetters)
                {
                    bool found = false;
                    foreach (RSC firstSetter in first.ComplexScriptSetters)
                    {
                        if (secondSetter.Property.Name == firstSetter.Property.Name)
                        {
                            found = true;
                            break;
                        }
                    }
                    if (!found)
                    {
                        result.ComplexScriptSetters.Add(secondSetter.G());
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// Each setter is copied through G into fresh collections. OpenXmlStyle, BasedOn, RunFonts,
        /// ParagraphSpacing, NumberingStyle, DirectFormatting and displacedStyle are shared
        /// references with the original.
        /// </summary>
        public NVC S()
        {
            NVC copy = new NVC(OpenXmlStyle);
            copy.BasedOn = BasedOn;
            copy.OpenXmlStyleType = OpenXmlStyleType;
            copy.RunFonts = RunFonts;
            copy.ParagraphSpacing = ParagraphSpacing;
            copy.ParagraphTabs =
                (ParagraphTabs != null) ? new List<YNC.XNC>(ParagraphTabs) : null;
            copy.IsContextualSpacing = IsContextualSpacing;
            copy.NumberingStyle = NumberingStyle;
            copy.Id = Id;
            copy.DirectFormatting = DirectFormatting;
            copy.displacedStyle = this.displacedStyle;

            foreach (RSC setter in Setters)
            {
                copy.Setters.Add(setter.G());
            }
            if (ComplexScriptSetters.Count != 0)
            {
                foreach (RSC setter in ComplexScriptSetters)
                {
                    copy.ComplexScriptSetters.Add(setter.G());
                }
            }
            if (cancelledToggles.Count != 0)
            {
                foreach (RSC setter in cancelledToggles)
                {
                    copy.cancelledToggles.Add(setter.G());
                }
            }
            if (cancelledComplexScriptToggles.Count != 0)
            {
                foreach (RSC setter in cancelledComplexScriptToggles)
                {
                    copy.cancelledComplexScriptToggles.Add(setter.G());
                }
            }
            return copy;
        }

        object ICloneable.Clone()
        {
            return S();
        }

        /// <summary>
        /// Removes every setter whose IsOff is true from both collections of this style. For each
        /// one it asks target to move its own matching setter into target's displaced style.
        /// Cancelled toggles are then handed to target the same way and cleared. With a null
        /// target, off setters are still removed, but the cancelled toggles stay.
        /// </summary>
        public void T(NVC target)
        {
            for (int index = 0; index < Setters.Count; index++)
            {
                RSC setter = Setters[index] as RSC;
                if (setter.IsOff)
                {
                    if (target != null)
                    {
                        target.DisplaceSetter(setter, false);
                    }
                    // index-- after RemoveAt keeps the loop on the same slot, because the next
                    // setter shifts down into it. Example: removing at 2 of 5 means the old index
                    // 3, now at 2, is checked next and not skipped.
                    Setters.RemoveAt(index--);
                }
            }
            if (ComplexScriptSetters.Count != 0)
            {
                for (int index = 0; index < ComplexScriptSetters.Count; index++)
                {
                    RSC setter = ComplexScriptSetters[index] as RSC;
                    if (setter.IsOff)
                    {
                        if (target != null)
                        {
                            target.DisplaceSetter(setter, true);
                        }
                        ComplexScriptSetters.RemoveAt(index--);
                    }
                }
            }
            if (target != null)
            {
                if (cancelledToggles.Count != 0)
                {
                    foreach (RSC setter in cancelledToggles)
                    {
                        target.DisplaceSetter(setter, false);
                    }
                    cancelledToggles.Clear();
                }
                if (cancelledComplexScriptToggles.Count != 0)
                {
                    foreach (RSC setter in cancelledComplexScriptToggles)
                    {
                        target.DisplaceSetter(setter, true);
                    }
                    cancelledComplexScriptToggles.Clear();
                }
            }
        }

        /// <summary>
        /// When earlier T calls displaced setters out of this style, they are merged beneath it
        /// through R, so this style's own setters win. Otherwise this same instance is returned. R
        /// clears this style's BasedOn and may fill in its Id.
        /// </summary>
        public NVC U(ONC context)
        {
            if (displacedStyle != null)
            {
                return R(displacedStyle, this, context);
            }
            return this;
        }

        /// <summary>
        /// Removes only the first setter that matches both name and target type. The loop stops
        /// right after Remove so the enumerator never advances over a changed collection.
        /// </summary>
        public void V(RSC setterToRemove, bool complexScript)
        {
            if (setterToRemove == null)
            {
                return;
            }
            SetterBaseCollection collection = complexScript ? ComplexScriptSetters : Setters;
            if (collection.Count > 0)
            {
                foreach (RSC setter in collection)
                {
                    if (setterToRemove.Property.Name == setter.Property.Name)
                    {
                        if (setterToRemove.TargetType == setter.TargetType)
                        {
                            collection.Remove(setter);
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Walks the paragraph's inlines in order. The first inline whose style has the property
        /// for TElement adds a copy of that setter here, and the method returns true. Inlines
        /// without a style are skipped. With firstStyledInlineOnly, the search ends after the first
        /// styled inline even if it lacked the setter.
        /// </summary>
        public bool W<TElement>(NNC paragraph, DependencyProperty property, bool firstStyledInlineOnly)
            where TElement : SMC
        {
            NVC style = null;
            RSC setter = null;
            foreach (XMC inline in paragraph.Inlines)
            {
                style = inline.Style;
                if (style != null)
                {
                    setter = style.X<TElement>(property);
                    if (setter != null)
                    {
                        Setters.Add(setter.G());
                        return true;
                    }
                    if (firstStyledInlineOnly)
                    {
                        break;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Matches on property name and the property's OwnerType, and returns the first match
        /// itself, not a copy. Changing its Value changes this style.
        /// </summary>
        public RSC X(DependencyProperty property)
        {
            foreach (RSC setter in Setters)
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
        /// Same lookup as above, but the target type is TElement rather than the property's owner
        /// type.
        /// </summary>
        public RSC X<TElement>(DependencyProperty property)
            where TElement : SMC
        {
            Type targetType = typeof(TElement);
            foreach (RSC setter in Setters)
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
        /// Returns false and leaves value unchanged when no setter exists. Otherwise Value is cast
        /// to TValue, so a boxed value of a different type, such as a boxed int read as double,
        /// throws InvalidCastException.
        /// </summary>
        public bool Y<TValue>(DependencyProperty property, ref TValue value)
        {
            RSC setter = X(property);
            if (setter == null)
            {
                return false;
            }
            value = (TValue)setter.Value;
            return true;
        }

        public bool Y<TValue, TElement>(DependencyProperty property, ref TValue value)
            where TElement : SMC
        {
            RSC setter = X<TElement>(property);
            if (setter == null)
            {
                return false;
            }
            value = (TValue)setter.Value;
            return true;
        }

        /// <summary>
        /// Updates an existing setter's Value in place, or adds a new setter made by RSC.F.
        /// </summary>
        public void Z<TValue>(DependencyProperty property, TValue value)
        {
            RSC setter = X(property);
            if (setter == null)
            {
                Setters.Add(RSC.F(property, value));
            }
            else
            {
                setter.Value = value;
            }
        }

        /// <summary>
        /// When a setter for the property already holds a value of the same runtime type, items
        /// from the new list are appended to the existing list in place, skipping items it already
        /// contains. Otherwise newSetter itself is added. If an older setter holds a different
        /// type, Setters then has two entries for the property.
        /// </summary>
        public void AB<TList>(RSC newSetter)
            where TList: IList
        {
            RSC setter = X(newSetter.Property);
            if (setter == null || setter.Value.GetType() != newSetter.Value.GetType())
            {
                Setters.Add(newSetter);
                return;
            }
            TList existingItems = (TList)setter.Value;
            TList newItems = (TList)newSetter.Value;
            foreach (Object item in newItems)
            {
                if (!existingItems.Contains(item))
                {
                    existingItems.Add(item);
                }
            }
        }

        /// <summary>
        /// Folds complex-script setters into Setters by property name only. A matching setter takes
        /// the complex value unless it is direct formatting, in which case it keeps its own value.
        /// An unmatched complex setter is added as the same object. ComplexScriptSetters is empty
        /// afterwards.
        /// </summary>
        public void BB()
        {
            if (ComplexScriptSetters.Count == 0)
            {
                return;
            }
            foreach (RSC complexSetter in ComplexScriptSetters)
            {
                bool found = false;
                for (int index = 0; index < Setters.Count; index++)
                {
                    RSC setter = Setters[index] as RSC;
                    if (setter.Property.Name == complexSetter.Property.Name)
                    {
                        if (!setter.IsDirectFormatting)
                        {
                            setter.Value = complexSetter.Value;
                        }
                        found = true;
                        break;
                    }
                }
                if (!found)
                {
                    Setters.Add(complexSetter);
                }
            }
            ComplexScriptSetters.Clear();
        }

        /// <summary>
        /// This and the following wrappers pass this style, together with the Open XML element and
        /// context, to CPC, ROC, DPC, ParagraphBorders, NPC and ASC. Those classes do the work.
        /// </summary>
        public bool CB(W.RunFonts runFonts, ONC context)
        {
            return CPC.B(runFonts, this, context);
        }

        public void DB(W.SpacingBetweenLines spacing)
        {
            ROC.C(spacing, this);
        }

        public Brush EB(W.Color color, ONC context)
        {
            return DPC.A(color, this, context);
        }

        public void FB<TElement>(W.Shading shading, ONC context)
            where TElement: TMC
        {
            DPC.B<TElement>(shading, this, context);
        }

        public void GB(W.Highlight highlight)
        {
            DPC.C<ZRC>(highlight, this);
        }

        public void HB(W.TableBorders borders, FlowDirection flowDirection, ONC context)
        {
            ParagraphBorders.ApplyTableBorders(borders, this, flowDirection, context);
        }

        public void HB(W.TableCellBorders borders, FlowDirection flowDirection, ONC context)
        {
            NPC.I(borders, this, flowDirection, context);
        }

        public void HB(W.ParagraphBorders borders, ONC context)
        {
            ASC.J(borders, this, context);
        }

        /// <summary>
        /// Does nothing unless both NumberingId and its Val are present. Level is -1 when the level
        /// reference or its value is missing. The result of context.Y replaces NumberingStyle, even
        /// when that result is null.
        /// </summary>
        public void IB(W.NumberingProperties numbering, ONC context)
        {
            if (numbering.NumberingId != null)
            {
                if (numbering.NumberingId.Val != null)
                {
                    int level = -1;
                    if (numbering.NumberingLevelReference != null)
                    {
                        if (numbering.NumberingLevelReference.Val != null)
                        {
                            level = numbering.NumberingLevelReference.Val.Value;
                        }
                    }
                    NumberingStyle = context.Y(numbering.NumberingId.Val.Value, level);
                }
            }
        }

        /// <summary>
        /// Replaces the whole tab list with the result of CXC.VE; no tabs are merged with earlier
        /// ones.
        /// </summary>
        public void JB(W.Tabs tabs)
        {
            ParagraphTabs = CXC.VE(tabs);
        }

        /// <summary>
        /// Keeps an Open XML element together with the setter that came from the same style. A
        /// TMC.I setter brings source's RunFonts, and an NNC.CC setter brings source's
        /// ParagraphSpacing. Other properties bring nothing.
        /// </summary>
        private void CopyRelatedElements(RSC setter, NVC source)
        {
            if (source == null)
            {
                return;
            }
            if (setter.Property.Name == TMC.I.Name)
            {
                RunFonts = source.RunFonts;
                return;
            }
            if (setter.Property.Name == NNC.CC.Name)
            {
                ParagraphSpacing = source.ParagraphSpacing;
                return;
            }
        }

        /// <summary>
        /// Moves, not copies, the first setter matching name and target type into displacedStyle.
        /// displacedStyle is created on first use around the same OpenXmlStyle. The break after
        /// Remove stops enumeration of the changed collection.
        /// </summary>
        private void DisplaceSetter(RSC setterToMove, bool complexScript)
        {
            if (setterToMove == null)
            {
                return;
            }
            SetterBaseCollection collection = complexScript ? ComplexScriptSetters : Setters;
            if (collection.Count > 0)
            {
                foreach (RSC setter in collection)
                {
                    if (setterToMove.Property.Name == setter.Property.Name)
                    {
                        if (setterToMove.TargetType == setter.TargetType)
                        {
                            if (displacedStyle == null)
                            {
                                displacedStyle = new NVC(OpenXmlStyle);
                            }
                            if (complexScript)
                            {
                                displacedStyle.ComplexScriptSetters.Add(setter);
                            }
                            else
                            {
                                displacedStyle.Setters.Add(setter);
                            }
                            collection.Remove(setter);
                            break;
                        }
                    }
                }
            }
        }

        private OpenXmlCompositeElement openXmlStyle;
        private W.StyleValues openXmlStyleType;
        private NVC basedOn;
        private W.RunFonts runFonts;
        private W.SpacingBetweenLines paragraphSpacing;
        private List<YNC.XNC> paragraphTabs;
        private bool isContextualSpacing;
        private EXC numberingStyle;
        private string id;
        private SSC directFormatting;
        private SetterBaseCollection setters;
        private SetterBaseCollection complexScriptSetters;
        /// <summary>
        /// Holds setters pushed out of this style by another style's T. U merges it back beneath
        /// this style, and S shares it with the copy.
        /// </summary>
        private NVC displacedStyle;
        /// <summary>
        /// Filled by R when a toggle pair cancels. T hands these to its target and then clears
        /// them.
        /// </summary>
        private SetterBaseCollection cancelledToggles;
        private SetterBaseCollection cancelledComplexScriptToggles;
    }
}

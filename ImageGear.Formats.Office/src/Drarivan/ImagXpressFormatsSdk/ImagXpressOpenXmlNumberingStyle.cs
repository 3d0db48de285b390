/*
 * Tracks which level of an OpenXML list a paragraph uses and turns that level into a Style for
 * numbered paragraph layout. An instance pairs a numbering instance with its abstract numbering
 * definition. CurrentLevelIndex starts at -1 and is set either by GetIndentedStyle, which makes a
 * new instance for a given level, or by GetCurrentSetters, which matches the paragraph style id.
 * GetCurrentSetters then reads that level, letting the instance's level override win property by
 * property, and builds a new Style carrying the start value, paragraph and run properties, and
 * number format, linked back to this object. Two static helpers choose between two lists and
 * adjust hanging indents across nesting.
 */
using System.Windows;
using DXPlev = DocumentFormat.OpenXml.Wordprocessing.Level;
using DXPnum = DocumentFormat.OpenXml.Wordprocessing.NumberingInstance;
using DXPabst = DocumentFormat.OpenXml.Wordprocessing.AbstractNum;

namespace Drarivan.ImagXpressFormatsSdk
{
    #region class ImagXpressOpenXmlNumberingStyle

    /// <summary>
    /// It is a support class to implement numbering and bullets
    /// </summary>
    internal class ImagXpressOpenXmlNumberingStyle
    {
        #region Constructors

        /// <summary>
        /// Level -1 means the level is not known yet; FirstLevelIndex stays 0 unless
        /// GetIndentedStyle computes it.
        /// </summary>
        public ImagXpressOpenXmlNumberingStyle(DXPnum numberingInstance, DXPabst numbering)
        {
            this.numberingInstance = numberingInstance;
            this.numbering = numbering;
            this.CurrentLevelIndex = -1;
            this.FirstLevelIndex = 0;
        }

        #endregion

        #region Instance fields

        private DXPnum numberingInstance;
        private DXPabst numbering;
        private int currentLevelIndex;
        private int firstLevelIndex;

        #endregion

        #region Properties

        public int CurrentLevelIndex
        {
            get { return this.currentLevelIndex; }
            private set { this.currentLevelIndex = value; }
        }

        public int FirstLevelIndex
        {
            get { return this.firstLevelIndex; }
            private set { this.firstLevelIndex = value; }
        }

        public int NumberID
        {
            // Reads the instance's NumberID without a check, so that attribute must be present.
            get { return numberingInstance.NumberID.Value; }
        }

        public DXPlev CurrentLevel
        {
            // Scans the abstract definition on every read for the level whose index equals
            // CurrentLevelIndex. Returns null when none matches, including while the index is
            // still -1.
            get
            {
                foreach (var element in numbering.Elements())
                {
                    DXPlev lev = element as DXPlev;
                    if (lev != null)
                    {
                        if (lev.LevelIndex != null && lev.LevelIndex.HasValue && 
                            lev.LevelIndex.Value == this.CurrentLevelIndex)
                            return lev;
                    }
                }
                return null;
            }
        }

        public DXPlev CurrentLevelOverride
        {
            // Scans the instance's LevelOverride children for the current index and returns the
            // Level inside the first match, which is null when that override has no level element.
            get
            {
                foreach (var element in this.numberingInstance)
                {
                    if (element is DocumentFormat.OpenXml.Wordprocessing.LevelOverride)
                    {
                        var lvlOverride = element as DocumentFormat.OpenXml.Wordprocessing.LevelOverride;
                        if (lvlOverride != null)
                        {
                            if (lvlOverride.LevelIndex != null && lvlOverride.LevelIndex.Value == this.CurrentLevelIndex)
                                return lvlOverride.Level;
                        }
                    }
                }
                return null;
            }
        }

        #endregion

        #region Static methods

        public static ImagXpressOpenXmlNumberingStyle PickFirstLevel(
            ImagXpressOpenXmlNumberingStyle n1, ImagXpressOpenXmlNumberingStyle n2)
        {
            // A null argument yields the other one. Lists on different abstract definitions yield
            // n2; within one definition the lower level index wins, and a tie keeps n1, so levels
            // 2 and 0 return the level-0 style.
            if (n1 == null)
                return n2;
            if (n2 == null)
                return n1;

            if (n1.numbering.AbstractNumberId.Value != n2.numbering.AbstractNumberId.Value)
                return n2;
            if (n1.CurrentLevelIndex <= n2.CurrentLevelIndex)
                return n1;
            return n2;
        }

        public static void CheckFirstLineBeforeNestedList(Style numberingStyle, Style listStyle)
        {
            // Clears a negative first-line value on numberingStyle when listStyle has a first-line
            // setter whose value is null and a numbering offset that is not zero. The setter's
            // value object is edited in place, so every style sharing it sees the change.
            if (numberingStyle == null || listStyle == null)
                return;

            Setter setter = numberingStyle.FindSetter(ImagXpressOpenXmlNumberedParagraph.FirstLineProperty);
            if (setter != null)
            {
                var currentSetter = setter.Value as ImagXpressOpenXmlDoublePropertyOrNull;
                if (currentSetter.FirstLine != null && currentSetter.FirstLine.Value < 0)
                {
                    setter = listStyle.FindSetter(ImagXpressOpenXmlNumberedParagraph.FirstLineProperty);
                    if (setter != null)
                    {
                        var prevSetter = setter.Value as ImagXpressOpenXmlDoublePropertyOrNull;
                        if (prevSetter.FirstLine == null)
                        {
                            setter = listStyle.FindSetter(ImagXpressOpenXmlNumberingProps.FormattingProperty);
                            if (setter != null)
                            {
                                if (((ImagXpressOpenXmlNumberingPropsInternal)setter.Value).Offset != 0)
                                {
                                    currentSetter.FirstLine = null;
                                }
                            }
                        }
                    }
                }
            }
        }

        #endregion

        #region Instance methods

        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification = "Impossible to reduce the number of types to which it is coupled.")]
        public Style GetCurrentSetters(Style pStyle, ImagXpressOpenXmlParagraph p)
        {
            // With no level yet, the style id is the only key for finding one; without an id there
            // is nothing to match.
            if (this.CurrentLevelIndex == -1) // CurrentLevel not known yet
            {
                if (pStyle.Id == null)
                    return null;
            }

            // search the lists for a name match
            foreach (var element in this.numbering.Elements())
            {
                DXPlev lev = element as DXPlev;
                if (lev != null)
                {
                    if (lev.LevelIndex != null && lev.LevelIndex.HasValue)
                    {
                        // The first level whose linked paragraph style id equals pStyle.Id fixes
                        // CurrentLevelIndex on this instance, so later calls go straight to that
                        // level.
                        if (this.CurrentLevelIndex == -1 && // we only really need to test this once
                            lev.ParagraphStyleIdInLevel != null && 
                            lev.ParagraphStyleIdInLevel.Val != null &&
                            lev.ParagraphStyleIdInLevel.Val.HasValue &&
                            lev.ParagraphStyleIdInLevel.Val.Value == pStyle.Id)
                        {
                            this.CurrentLevelIndex = lev.LevelIndex.Value;
                        }
                        // The first level equal to the current index builds the result, and the
                        // method returns there.
                        if (lev.LevelIndex.Value == this.CurrentLevelIndex)
                        {
                            // The incoming pStyle is not carried over; the result is a new Style
                            // holding only setters taken from the level.
                            pStyle = new Style(numbering); // basically a default style
                            // StartValue
                            if (lev.StartNumberingValue != null && 
                                lev.StartNumberingValue.Val != null &&
                                lev.StartNumberingValue.Val.HasValue)
                            {
                                pStyle.Setters.Add(new Setter(
                                    ImagXpressOpenXmlNumberingProps.NextNumberingValueProperty,
                                    lev.StartNumberingValue.Val.Value));
                            }
                            // Paragraph style
                            // ind etc overriden by inner 'pPr'
                            DXPlev lvlOverride = CurrentLevelOverride;
                            // For each property below, the instance's level override is used when
                            // it supplies that property; otherwise the abstract level's value is
                            // used.
                            string paraStyleId = null;
                            var paragraphStyleIdInLevel = 
                                (lvlOverride != null && lvlOverride.ParagraphStyleIdInLevel != null) ? 
                                lvlOverride.ParagraphStyleIdInLevel : lev.ParagraphStyleIdInLevel;
                            if (paragraphStyleIdInLevel != null &&
                                paragraphStyleIdInLevel.Val != null &&
                                paragraphStyleIdInLevel.Val.HasValue)
                            {
                                paraStyleId = paragraphStyleIdInLevel.Val.Value;
                            }
                            var previousParagraphProperties = 
                                (lvlOverride != null &&lvlOverride.PreviousParagraphProperties != null) ?
                                lvlOverride.PreviousParagraphProperties : lev.PreviousParagraphProperties; 
                            if (previousParagraphProperties != null)
                            {
                                pStyle = Style.MergeStyles(pStyle,
                                    ImagXpressOpenXmlParagraph.GetParagraphLayoutMappings(previousParagraphProperties, numbering), numbering);
                            }

                            // Run props
                            var numberingSymbolRunProperties = 
                                (lvlOverride != null && lvlOverride.NumberingSymbolRunProperties != null) ? 
                                lvlOverride.NumberingSymbolRunProperties : lev.NumberingSymbolRunProperties;
                            if (numberingSymbolRunProperties != null)
                            {
                                pStyle = Style.MergeStyles(pStyle,
                                    ImagXpressOpenXmlFormatHelpers.GetStylingMappings(numberingSymbolRunProperties, numbering), numbering);
                            }
                            // First line indent
                            var orignalFirstLine = 0d;
                            ImagXpressOpenXmlDoublePropertyOrNull fl = null;
                            // A negative first line moves into the formatting props as a positive
                            // amount, and the paragraph value is cleared, so -18 becomes 18 and
                            // null.
                            if (pStyle.TryGetValue<ImagXpressOpenXmlDoublePropertyOrNull>(ImagXpressOpenXmlNumberedParagraph.FirstLineProperty, out fl))
                            {
                                if (fl.FirstLine != null && fl.FirstLine.Value < 0)
                                {
                                    orignalFirstLine = -fl.FirstLine.Value;
                                    fl.FirstLine = null;
                                }
                            }

                            // Number formula
                            var numberingFormat = (lvlOverride != null && lvlOverride.NumberingFormat != null) ?
                                lvlOverride.NumberingFormat : lev.NumberingFormat;

                            var levelText = (lvlOverride != null && lvlOverride.LevelText != null) ?
                                lvlOverride.LevelText : lev.LevelText;

                            var levelJustification = (lvlOverride != null && lvlOverride.LevelJustification != null) ?
                                lvlOverride.LevelJustification : lev.LevelJustification;
                            
                            // The format, level text and justification may each be null when
                            // neither the override nor the level defines them.
                            pStyle.Setters.Add(new Setter(
                                ImagXpressOpenXmlNumberingProps.FormattingProperty,
                                new ImagXpressOpenXmlNumberingPropsInternal(numberingFormat,
                                levelText, levelJustification, orignalFirstLine)));

                            // The level's linked paragraph style id, when present, becomes the
                            // result's Id.
                            if (paraStyleId != null)
                                pStyle.Id = paraStyleId;

                            pStyle.NumberingStyle = this;
                            
                            return pStyle;
                        }
                    }
                }
            }
            // No level matched: either the style id names no level, or CurrentLevelIndex refers to
            // a level the definition lacks.
            return null;
        }

        // duplicates the style at the given level
        public ImagXpressOpenXmlNumberingStyle GetIndentedStyle(int tabLevels)
        {
            // The new instance shares the same OpenXML elements and leaves this instance's level
            // unchanged.
            ImagXpressOpenXmlNumberingStyle ins = new ImagXpressOpenXmlNumberingStyle(this.numberingInstance, this.numbering);
            ins.CurrentLevelIndex = tabLevels;

            // Calculate minimum index level for list
            int minIndex = int.MaxValue;
            foreach (var element in ins.numbering.Elements())
            {
                DXPlev lev = element as DXPlev;
                if (lev != null)
                {
                    if (lev.LevelIndex != null && lev.LevelIndex.HasValue)
                    {
                        if (lev.LevelIndex.Value < minIndex)
                            minIndex = lev.LevelIndex.Value;
                    }
                }
            }
            // FirstLevelIndex is the smallest level index defined, so levels 0 to 8 give 0; with
            // no indexed levels it stays int.MaxValue.
            ins.FirstLevelIndex = minIndex;

            return ins;
        }

        #endregion
    }

    #endregion
}

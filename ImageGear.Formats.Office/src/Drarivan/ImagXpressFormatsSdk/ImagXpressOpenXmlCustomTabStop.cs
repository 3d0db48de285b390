/*
 * Lays out a tab as a single hidden character whose bounding-box width is set during Layout so
 * that it reaches the next tab stop. Tab stops are read from the OpenXML tab list as TabStop
 * entries in points, sorted by position, and can be merged or shifted with the static helpers.
 * When no custom stop lies past the caret, the shared DefaultTabStopWidthPt grid is used instead.
 * Layout reads CustomTabStops, RunSpans, TextLine and Paragraph, so these must be set before it
 * runs; RunSpans and TextLine let it measure the following run and shrink center, right and end
 * tabs. A leader setting becomes a run of repeated fill characters appended to the paragraph's
 * binding element, and from then on that run supplies BindingElement, rebinding and cloning.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Media.TextFormatting;
using DocumentFormat.OpenXml;
using DXPrim = DocumentFormat.OpenXml.Wordprocessing.TabStopValues;
using DXPtab = DocumentFormat.OpenXml.Wordprocessing.TabStop;
using DXPtabs = DocumentFormat.OpenXml.Wordprocessing.Tabs;
using DXPlead = DocumentFormat.OpenXml.Wordprocessing.TabStopLeaderCharValues;

namespace Drarivan.ImagXpressFormatsSdk
{
    #region class ImagXpressOpenXmlCustomTabStop

    /// <summary>
    /// Implementats the Tab stop element
    /// </summary>
    internal class ImagXpressOpenXmlCustomTabStop : TextInlineAdapter
    {
        #region Constructors

        /// <summary>
        /// The width starts at the default tab step until Layout measures the real distance, and
        /// the virtual run created here is what GetTextRun hands to the text formatter for this
        /// slot.
        /// </summary>
        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors", Justification = "By design overriden method cannot be called in the constructor.")]
        public ImagXpressOpenXmlCustomTabStop(Style style, ImagXpressOpenXmlParagraph p)
            : base(null)
        {
            this.BoundingBox.Width = DefaultTabStopWidthPt;
            this.Style = style;
            this.tabRun = new ImagXpressOpenXmlVirtualRun(this, p);
        }

        /// <summary>
        /// Used only by CloneForBindingElement, which assigns tabRun itself so that the cloned run
        /// belongs to the clone.
        /// </summary>
        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors", Justification = "By design overriden method cannot be called in the constructor.")]
        private ImagXpressOpenXmlCustomTabStop(Style style)
            : base(null)
        {
            this.BoundingBox.Width = DefaultTabStopWidthPt;
            this.Style = style;
        }

        #endregion

        #region Constants

        private const string Mark = "tf";
        /// <summary>
        /// Sentinel meaning "no leader": ConvertLeaderForTabToTabStop returns it for leaders it
        /// does not map, and Layout builds no filler while tabFill still holds it.
        /// </summary>
        private const char FillersBasePoint = '!';

        #endregion

        #region Static fields

        private static double defaultTabStopWidthPt;

        #endregion

        #region Instance fields

        private ImagXpressOpenXmlVirtualRun tabRun;
        private ImagXpressOpenXmlInlineElementAdapter adaptedChild;
        private List<TabStop> customTabStops;
        private IList<TextSpan<TextRun>> runSpans;
        private TextLine textLine;
        private ImagXpressOpenXmlParagraph paragraph;

        #endregion

        #region Properties

        /// <summary>
        /// Shared by every instance. It sets the initial width and is the step used to walk past
        /// the caret, so it must be positive before any layout, or the stepping loops never end.
        /// </summary>
        public static double DefaultTabStopWidthPt
        {
            get { return defaultTabStopWidthPt; }
            set { defaultTabStopWidthPt = value; }
        }

        public override OpenXmlElement BindingElement
        {
            // Once a leader or decoration run exists, the tab is bound through that run's element
            // instead of its own.
            get { return (this.adaptedChild == null ? base.BindingElement : this.adaptedChild.BindingElement); }
        }

        public override int ContentLength
        {
            get { return 1; }
        }

        public override bool ContentInvisible
        {
            get { return true; }
        }

        public List<TabStop> CustomTabStops
        {
            get { return this.customTabStops; }
            set { this.customTabStops = value; }
        }

        public IList<TextSpan<TextRun>> RunSpans
        {
            get { return this.runSpans; }
            set { this.runSpans = value; }
        }

        public TextLine TextLine
        {
            get { return this.textLine; }
            set { this.textLine = value; }
        }

        public ImagXpressOpenXmlParagraph Paragraph
        {
            get { return this.paragraph; }
            set { this.paragraph = value; }
        }

        #endregion

        #region Static methods

        /// <summary>
        /// Converts an OpenXML tabs element into TabStop entries in points, sorted by position;
        /// returns null when no usable stop is found.
        /// </summary>
        public static List<TabStop> GetTabStopList(DXPtabs tabs)
        {
            List<TabStop> result = new List<TabStop>();

            foreach (OpenXmlElement element in tabs.Elements())
            {
                DXPtab tab = element as DXPtab;
                // Entries that are not tab stops, or that have no position, are dropped.
                if (tab != null && tab.Position != null && tab.Position.HasValue)
                {
                    if (tab.Val != null && tab.Val.HasValue)
                    {
                        switch(tab.Val.Value)
                        {
                            // Clear, decimal and bar stops are skipped. A stop with no type is
                            // treated as a left stop in the else branch below.
                            case DXPrim.Clear: 
                            case DXPrim.Decimal: 
                            case DXPrim.Bar: 
                                continue;
                        }
                        // The position is cast to int, divided by 20 and multiplied by
                        // ImagXpressOpenXmlParagraph.PointPerTwips; a missing leader becomes None.
                        result.Add(new TabStop((int) tab.Position / 20d * ImagXpressOpenXmlParagraph.PointPerTwips,
                            tab.Val.Value, tab.Leader != null && tab.Leader.HasValue ? tab.Leader.Value : DXPlead.None));
                    }
                    else result.Add(new TabStop((int)tab.Position / 20d * ImagXpressOpenXmlParagraph.PointPerTwips,
                        DXPrim.Left, tab.Leader != null && tab.Leader.HasValue ? tab.Leader.Value : DXPlead.None));
                }
            }
            
            // An empty result becomes null. Sorting matters because DefineTabWidthByPos takes the
            // first stop past the caret in list order.
            switch (result.Count)
            {
                case 0:
                    return null;
                case 1:
                    break;
                default:
                    result.Sort();
                    break;
            }
            
            return result;
        }

        /// <summary>
        /// Merges two lists into a new sorted list without changing either input list. When both
        /// are null or empty the result is null, and a single non-empty side is copied. The TabStop
        /// objects are shared rather than cloned, so rebasing the result also moves the stops seen
        /// through the inputs.
        /// </summary>
        public static List<TabStop> CopyTabStops(List<TabStop> a, List<TabStop> b)
        {
            if (a == null)
            {
                if (b == null || b.Count == 0)
                    return null;
                return new List<TabStop>(b);
            }
            if(b == null)
            {
                if (a.Count == 0)
                    return null;
                return new List<TabStop>(a);
            }

            List<TabStop> result = new List<TabStop>(a);
            result.AddRange(b);
            result.Sort();
            // The == test compares references, since TabStop declares no operator, so only a
            // repeated instance next to itself is removed; distinct stops at equal positions both
            // stay.
            for (int i = 0; i < result.Count; i++)
            {
                if (i+1 < result.Count)
                    if (result[i] == result[i + 1])
                        result.RemoveAt(i + 1);
            }
            return result;
        }

        /// <summary>
        /// Moves stops in place. With cameFromLeft each position is offset by newLeft; otherwise it
        /// is mirrored from newLeft, so a stop at 36 with newLeft 500 becomes 464. A null list is
        /// ignored.
        /// </summary>
        public static void RebaseTabStopList(List<TabStop> tabs, double newLeft, bool cameFromLeft)
        {
            if (tabs == null)
                return;
            for (int i = 0; i < tabs.Count; i++)
            {
                if (cameFromLeft)
                    tabs[i].Position += newLeft;
                else
                    tabs[i].Position = newLeft - tabs[i].Position; 
            }
        }

        /// <summary>
        /// Steps tabStop by DefaultTabStopWidthPt, forward for left-to-right text and backward
        /// otherwise, until it lies past the caret by at least one point. For example, caret 50,
        /// stop 36 and step 36 give 72, and caret 71.5 with stop 72 moves on to 108.
        /// </summary>
        public static double GetCaretPositionAfterTabStop(double caretPosition, double tabStop, FlowDirection flowDirection)
        {
            if (flowDirection == FlowDirection.LeftToRight)
            {
                while (tabStop <= caretPosition || Math.Abs(tabStop - caretPosition) < 1d)
                    tabStop += ImagXpressOpenXmlCustomTabStop.DefaultTabStopWidthPt;
            }
            else
            {
                while (tabStop >= caretPosition|| Math.Abs(tabStop - caretPosition) < 1d)
                    tabStop -= ImagXpressOpenXmlCustomTabStop.DefaultTabStopWidthPt;
            }
            return tabStop;
        }

        #endregion

        #region Instance methods

        /// <summary>
        /// Paints underline and strikethrough across the tab's box and ignores other decoration
        /// locations. Nothing is drawn without a style, a paragraph and a decorations value.
        /// </summary>
        public override void OnDrawDecorations()
        {
            if (this.Style == null || this.Paragraph == null)
                return;

            // TextDecorationCollection - painting underlines!
            TextDecorationCollection textDecorations = null;
            if (this.Style.TryGetValue<TextDecorationCollection>(ImagXpressOpenXmlInlineElementAdapter.TextDecorationsProperty, out textDecorations))
            {
                bool tempElement = false;
                // When there is no leader run, a temporary run built from FakeTextCharacter is
                // appended to the paragraph's binding element, so that BindingElement resolves to
                // a run inside the paragraph while painting.
                if (this.adaptedChild == null)
                {
                    tempElement = true;
                    this.adaptedChild = ImagXpressOpenXmlFactory.CreateVirtualRunAdapter(this.Paragraph, 
                        FakeTextCharacter, this.Style);
                     (this.Paragraph.BindingElement).AppendChild(this.adaptedChild.BindingElement); 
                }

                foreach (TextDecoration td in textDecorations)
                {
                    var textDecoration = td;

                    if (textDecoration.Location == TextDecorationLocation.Strikethrough)
                    {
                        ImagXpressOpenXmlFormatHelpers.PaintStrikethrough(this);
                        continue;
                    }

                    if (textDecoration.Location == TextDecorationLocation.Underline)
                    {
                        ImagXpressOpenXmlFormatHelpers.PaintUnderline(this, textDecoration);
                        continue;
                    }
                }

                // Only a run created in this method is removed; a leader run made by Layout stays
                // attached.
                if (tempElement)
                {
                    (this.Paragraph.BindingElement).RemoveChild(this.adaptedChild.BindingElement); 
                    this.adaptedChild = null;
                }
            }
        }

        public override ImagXpressOpenXmlBindingElement CloneForBindingElement(ImagXpressOpenXmlBinding newParent)
        {
            // Without a leader run the tab holds nothing bound to the parent, so the instance is
            // shared.
            if (this.adaptedChild == null)
                return this;

            // The clone carries over only the style, the tab run and the adapted child;
            // CustomTabStops, RunSpans, TextLine and Paragraph stay null until the caller sets
            // them.
            ImagXpressOpenXmlCustomTabStop clone = new ImagXpressOpenXmlCustomTabStop(this.Style);
            // The virtual run is cloned against the new instance, so GetTextRun on the clone
            // returns a run owned by it.
            clone.tabRun = this.tabRun.Clone(clone);
            clone.adaptedChild = this.adaptedChild.CloneForBindingElement(newParent) as ImagXpressOpenXmlInlineElementAdapter;

            return clone;
        }

        public override void RefreshBindings(double rightMargin, double leftMargin)
        {
            if (this.adaptedChild != null)
                this.adaptedChild.RefreshBindings(rightMargin, leftMargin);
        }

        public override TextRun GetTextRun(ImagXpressOpenXmlParagraph p)
        {
            return this.tabRun;
        }

        /// <summary>
        /// Sizes the tab in three steps: find the target stop, shrink the width for aligned content
        /// that follows, then build a leader run if one is set.
        /// </summary>
        public override void Layout(double pos, double lineHeight, double rightMargin, double baseline, double charWidth, FlowDirection flowDirection, ImagXpressOpenXmlParagraph paragraph)
        {
            base.Layout(pos, lineHeight, rightMargin, baseline, charWidth, flowDirection, paragraph);

            DXPrim customTabType = DXPrim.Clear;
            char tabFill = FillersBasePoint;

            // Finds the next tab stop based on the current cursor position and the flow direction
            baseline = 0d;
            // The baseline parameter is reused to hold the target stop, starting at 0. With no
            // custom stops, the target is the first default-grid point past the caret, e.g. caret
            // 50 with step 36 gives 72.
            this.DefineTabWidthByPos(pos, flowDirection, ref baseline, ref customTabType, ref tabFill);
            // The width is the distance to the stop, capped at charWidth: pos 50, stop 72 and
            // charWidth 100 give 22.
            this.BoundingBox.Width = Math.Min(Math.Abs(baseline - pos), charWidth);

            // Shortens the tab width based on the tab type ("left", "center", "right", "end")
            if (customTabType != DXPrim.Clear)
                this.AdjustTabWidthByType(customTabType, flowDirection);

            // Create filled right tab
            if (tabFill != FillersBasePoint)
            {
                // One fill character is measured to learn how many fit. A 22-point tab with a
                // 4-point character gets 5; a zero-width character, or a tab narrower than one
                // character, gets no leader.
                string s = new string(tabFill, 1);
                ImagXpressOpenXmlFormatter formatter = paragraph.Formatter;
                double baseWidth = formatter.MeasureString(null, s, this.Style ?? this.Paragraph.Style).Width;
                if (baseWidth != 0)
                {
                    int count = (int) (BoundingBox.Width/(baseWidth));
                    if (count > 0)
                    {
                        s = new string(tabFill, count);
                        this.adaptedChild = ImagXpressOpenXmlFactory.CreateVirtualRunAdapter(this.Paragraph,
                            s, this.Style ?? this.Paragraph.Style);
                        // The filler is laid out at the same position as the tab, so it starts
                        // where the tab starts.
                        this.adaptedChild.OpenXmlFormatRunId = ImagXpressOpenXmlFormatHelpers.ImagXpressOpenXmlFormatRunIdVirtual;

                        // Run with the filler
                        this.adaptedChild.Layout(pos, lineHeight, rightMargin, baseline, charWidth, flowDirection, paragraph);
                        // Appending puts the filler into the paragraph's tree. From then on,
                        // BindingElement, RefreshBindings and CloneForBindingElement act through
                        // it.
                        this.Paragraph.BindingElement.AppendChild(this.adaptedChild.BindingElement);
                    }
                }
            }
        }


        /// <summary>
        /// Only left, start, center, right and end stops are kept; anything else maps to Clear,
        /// which Layout reads as "no alignment adjustment".
        /// </summary>
        private static DXPrim ConvertMethodForTabToTabStop(DXPrim tab)
        {
            switch (tab)
            {
                case DXPrim.Left:
                case DXPrim.Start:
                case DXPrim.Center:
                case DXPrim.Right:
                case DXPrim.End: 
                    return tab;
                default:
                    return DXPrim.Clear;
            }
        }

        /// <summary>
        /// Dot and middle dot fill with '.', heavy and underscore with '_', and hyphen with '-';
        /// every other leader, None included, gives the no-fill sentinel.
        /// </summary>
        private static char ConvertLeaderForTabToTabStop(DXPlead lead)
        {
            switch (lead)
            {
                case DXPlead.Dot:
                case DXPlead.MiddleDot:
                    return '.';
                case DXPlead.Hyphen:
                    return '-';
                case DXPlead.Heavy:
                case DXPlead.Underscore:
                    return '_';
                default:
                    return FillersBasePoint;
            }
        }

        /// <summary>
        /// Takes the first custom stop on the caret's side in list order, along with its type and
        /// leader. If none qualifies, tabStop keeps the caller's value, and only the default
        /// stepping applies. In both cases, a target less than one point past the caret is pushed
        /// on by further default steps.
        /// </summary>
        private void DefineTabWidthByPos(double caretPosition, FlowDirection flowDirection, ref double tabStop,
            ref DXPrim customTabType, ref char customTabLeader)
        {
            var ltr = flowDirection == FlowDirection.LeftToRight;
            if (this.CustomTabStops != null)
            {
                foreach (TabStop tabStop1 in this.CustomTabStops)
                {
                    var tabStop2 = tabStop1;
                    var result = ltr ? tabStop2.Position > caretPosition : tabStop2.Position < caretPosition;
                    if (result)
                    {
                        tabStop = tabStop2.Position;
                        customTabType = ConvertMethodForTabToTabStop(tabStop2.TabType);
                        customTabLeader = ConvertLeaderForTabToTabStop(tabStop2.Leader);
                        break;
                    }
                }
            }

            // when no tab stop lies beyond the caret just use the default tab step (increase tabStop)
            while ((ltr ? tabStop <= caretPosition : tabStop >= caretPosition) || (Math.Abs(tabStop - caretPosition) < 1d))
            {
                tabStop = tabStop + (ltr ? DefaultTabStopWidthPt : -DefaultTabStopWidthPt);
            }
        }

        /// <summary>
        /// Finds this tab's run in RunSpans and measures the next span through
        /// TextLine.GetTextBounds. It then subtracts that width, or half of it for center, so the
        /// content ends at or centers on the stop. Left tabs in left-to-right text and right tabs
        /// in right-to-left text keep their width.
        /// </summary>
        private void AdjustTabWidthByType(DXPrim tabType, FlowDirection flowDirection)
        {
            int currentRunIndex = 0;
            while (currentRunIndex < runSpans.Count)
            {
                if (this.runSpans[currentRunIndex].Value == this.tabRun)
                {
                    if (++currentRunIndex >= runSpans.Count)
                        break;
                    TextSpan<TextRun> tabContentSpan = this.runSpans[currentRunIndex];
                    ImagXpressOpenXmlTextCharactersTextRun runWithContent = tabContentSpan.Value as ImagXpressOpenXmlTextCharactersTextRun;
                    // Only a text-characters run can be measured; any other following run leaves
                    // the width as it is.
                    if (runWithContent == null)
                        break;
                    var tabContentTextBounds = textLine.GetTextBounds(runWithContent.Run.Position, tabContentSpan.Length);
                    if (tabContentTextBounds == null || tabContentTextBounds.Count <= 0)
                        break;

                    double deltaX = 0;
                    switch (tabType)
                    {
                        case DXPrim.End:
                            deltaX = tabContentTextBounds[0].Rectangle.Width;
                            break;
                        case DXPrim.Center:
                            // For example, a 40-point tab followed by 10-point centered text
                            // becomes 35 wide.
                            deltaX = tabContentTextBounds[0].Rectangle.Width / 2d;
                            break;
                        case DXPrim.Right:
                            if (flowDirection == FlowDirection.LeftToRight)
                                deltaX = tabContentTextBounds[0].Rectangle.Width;
                            break;
                        case DXPrim.Left:
                            if (flowDirection == FlowDirection.RightToLeft)
                                deltaX = tabContentTextBounds[0].Rectangle.Width;
                            break;
                    }
                    
                    // The width is left alone when no shrink applies, or when the content is at
                    // least as wide as the tab.
                    if (deltaX == 0 || !(this.BoundingBox.Width > deltaX))
                        break;

                    this.BoundingBox.Width -= deltaX;
                    return;
                }
                ++currentRunIndex;
            }
        }

        #endregion

        #region class TabStop

        /// <summary>
        /// A tab stop in points with its alignment and leader. CompareTo orders by Position only,
        /// and a null other sorts first. Position stays settable so that RebaseTabStopList can move
        /// stops, while the type and leader are fixed at construction.
        /// </summary>
        internal class TabStop : IComparable, IComparable<TabStop>, ICloneable
        {
            private double position;
            private DXPrim tabType;
            private DXPlead leader;

            public TabStop(double position, DXPrim tabType, DXPlead leader)
            {
                this.Position = position;
                this.TabType = tabType;
                this.Leader = leader;
            }

            public double Position
            {
                get { return this.position; }
                set { this.position = value; }
            }

            public DXPrim TabType
            {
                get { return this.tabType; }
                private set { this.tabType = value; }
            }

            public DXPlead Leader
            {
                get { return this.leader; }
                private set { this.leader = value; }
            }

            int IComparable.CompareTo(object obj)
            {
                return CompareTo(obj as TabStop);
            }
            public int CompareTo(TabStop other)
            {
                if (other == null)
                    return 1;
                else if (this.Position < other.Position)
                    return -1;
                else if (this.Position != other.Position)
                    return 1;
                return 0;
            }

            object ICloneable.Clone()
            {
                return this.Clone();
            }
            /// <summary>
            /// Copies all three values into a new instance, so rebasing the copy leaves the source
            /// alone.
            /// </summary>
            public TabStop Clone()
            {
                return new TabStop(Position, TabType, Leader);
            }
        }

        #endregion
    }

    #endregion
}

// Written from its callers (part 186): no file of the part holds this class. It is one of the nine paragraph
// levels of a PowerPoint text list style (TextListStyle in A/A.cs): made from a level's a:lvlNpPr (or as a
// default level of its owner), given its owner (U), copied (Q) and merged with a higher-priority level, font
// reference or table cell text style (S, which gives a new level). VQC.T turns a level into paragraph style
// setters: alignment, direction, margins and first-line indent (EMU, converted there by YSC.C), line spacing
// and spacing before/after (points or percent), and the bullet (SPC, which reads and copies itself). The
// a:pPr units are the Open XML ones, the same SPC uses: percentages in thousandths of a percent (100000 is
// 100), point sizes in hundredths of a point (1200 is 12). A level's run properties (what a font reference or
// a cell text style would change) are held in no file, so those two merges stop with an error.
namespace A
{
    using System.Windows;
    using DocumentFormat.OpenXml.Drawing;
    using ImageGear.Core;
    using ImageGear.Formats.Office.Wordprocessing;

    internal class YYC
    {
        private const string NoRunRules = "The list style level's run properties (YYC) are not in the files: how a font reference or a table cell text style is merged into a level is missing.";

        private TextListStyle owner;

        /// <summary>
        /// The flag tells the title style (false) from the other text style (true); nothing in the
        /// paragraph properties depends on it.
        /// </summary>
        public YYC(TextParagraphPropertiesType properties, bool flag)
        {
            BulletStyle = new SPC();
            Read(properties);
        }

        public YYC(TextListStyle owner)
        {
            this.owner = owner;
            BulletStyle = new SPC();
        }

        private YYC(YYC source)
        {
            owner = source.owner;
            Alignment = source.Alignment;
            Direction = source.Direction;
            MarginLeft = source.MarginLeft;
            MarginRight = source.MarginRight;
            Indent = source.Indent;
            LineSpacingPoints = source.LineSpacingPoints;
            LineSpacingPercent = source.LineSpacingPercent;
            SpacingBeforePoints = source.SpacingBeforePoints;
            SpacingBeforePercent = source.SpacingBeforePercent;
            SpacingAfterPoints = source.SpacingAfterPoints;
            SpacingAfterPercent = source.SpacingAfterPercent;
            BulletStyle = source.BulletStyle.K();
        }

        public TextAlignmentTypeValues Alignment { get; private set; } = TextAlignmentTypeValues.Left;

        public FlowDirection Direction { get; private set; } = FlowDirection.LeftToRight;

        public int MarginLeft { get; private set; }

        public int MarginRight { get; private set; }

        public int Indent { get; private set; }

        public double? LineSpacingPoints { get; private set; }

        public double? LineSpacingPercent { get; private set; }

        public double? SpacingBeforePoints { get; private set; }

        public double? SpacingBeforePercent { get; private set; }

        public double? SpacingAfterPoints { get; private set; }

        public double? SpacingAfterPercent { get; private set; }

        public SPC BulletStyle { get; private set; }

        public void U(TextListStyle owner)
        {
            this.owner = owner;
        }

        public YYC Q()
        {
            return new YYC(this);
        }

        /// <summary>
        /// The given properties win over this level's: what they set replaces, what they leave out
        /// is kept.
        /// </summary>
        public YYC S(TextParagraphPropertiesType properties)
        {
            YYC merged = new YYC(this);
            merged.Read(properties);
            return merged;
        }

        public YYC S(FontReference fontReference)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRunRules);
            return null;
        }

        public YYC S(TableCellTextStyle cellTextStyle)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRunRules);
            return null;
        }

        private void Read(TextParagraphPropertiesType properties)
        {
            if (properties == null)
            {
                return;
            }

            if (properties.Alignment != null)
            {
                Alignment = properties.Alignment.Value;
            }
            if (properties.RightToLeft != null)
            {
                Direction = properties.RightToLeft.Value ? FlowDirection.RightToLeft : FlowDirection.LeftToRight;
            }
            if (properties.LeftMargin != null)
            {
                MarginLeft = properties.LeftMargin.Value;
            }
            if (properties.RightMargin != null)
            {
                MarginRight = properties.RightMargin.Value;
            }
            if (properties.Indent != null)
            {
                Indent = properties.Indent.Value;
            }

            // A spacing element given in points clears the percent form and the other way round,
            // so the last one read decides.
            if (properties.LineSpacing != null)
            {
                double? points, percent;
                if (ReadSpacing(properties.LineSpacing, out points, out percent))
                {
                    LineSpacingPoints = points;
                    LineSpacingPercent = percent;
                }
            }
            if (properties.SpaceBefore != null)
            {
                double? points, percent;
                if (ReadSpacing(properties.SpaceBefore, out points, out percent))
                {
                    SpacingBeforePoints = points;
                    SpacingBeforePercent = percent;
                }
            }
            if (properties.SpaceAfter != null)
            {
                double? points, percent;
                if (ReadSpacing(properties.SpaceAfter, out points, out percent))
                {
                    SpacingAfterPoints = points;
                    SpacingAfterPercent = percent;
                }
            }

            BulletStyle.L(properties);
        }

        private static bool ReadSpacing(DocumentFormat.OpenXml.OpenXmlCompositeElement spacing, out double? points, out double? percent)
        {
            points = null;
            percent = null;
            SpacingPoints spacingPoints = spacing.GetFirstChild<SpacingPoints>();
            if (spacingPoints != null && spacingPoints.Val != null)
            {
                points = spacingPoints.Val.Value / 100.0;
                return true;
            }
            SpacingPercent spacingPercent = spacing.GetFirstChild<SpacingPercent>();
            if (spacingPercent != null && spacingPercent.Val != null)
            {
                percent = spacingPercent.Val.Value / 1000.0;
                return true;
            }
            return false;
        }
    }
}

// Written from its callers (part 186): no file of the part holds this class. It is one of the nine paragraph
// levels of a PowerPoint text list style (TextListStyle in A/A.cs): made from a level's a:lvlNpPr (or as a
// default level of its owner), given its owner (U), copied (Q) and merged with a higher-priority level, font
// reference or table cell text style (S, which gives a new level). How a level's paragraph and run
// properties are read and merged is in no file, so those members stop with an error.
namespace A
{
    using DocumentFormat.OpenXml.Drawing;
    using ImageGear.Core;

    internal class YYC
    {
        private const string NoRules = "The list style level (YYC) is not in the files: how a level's paragraph and run properties are read and merged is missing.";

        private TextListStyle owner;

        public YYC(TextParagraphPropertiesType properties, bool flag)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        public YYC(TextListStyle owner)
        {
            this.owner = owner;
        }

        public void U(TextListStyle owner)
        {
            this.owner = owner;
        }

        public YYC Q()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public YYC S(TextParagraphPropertiesType properties)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public YYC S(FontReference fontReference)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public YYC S(TableCellTextStyle cellTextStyle)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }
    }
}

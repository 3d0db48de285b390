namespace Drarivan.ImagingSlocx
{
    /// <summary>
    /// Names the guide formulas, path names and package identifiers that the converters and the
    /// package check use. Every value is loaded once, through StringTable, when the class is first
    /// used.
    /// </summary>
    internal static class Constants
    {
        /// <summary>
        /// Several guide names are shared between shapes and appear both as names and inside
        /// formulas, so changing one entry changes every converter that evaluates it.
        /// </summary>
        public static readonly string Shape1113 = StringTable.Get(1113);
        public static readonly string Shape1301 = StringTable.Get(1301);
        public static readonly string Shape1312 = StringTable.Get(1312);
        public static readonly string Shape1319 = StringTable.Get(1319);
        public static readonly string Shape1350 = StringTable.Get(1350);
        public static readonly string Shape1357 = StringTable.Get(1357);
        public static readonly string Shape1388 = StringTable.Get(1388);
        public static readonly string Shape1393 = StringTable.Get(1393);
        public static readonly string Shape1416 = StringTable.Get(1416);
        public static readonly string Shape1421 = StringTable.Get(1421);
        public static readonly string Shape1444 = StringTable.Get(1444);
        public static readonly string Shape1449 = StringTable.Get(1449);
        public static readonly string Shape1472 = StringTable.Get(1472);
        public static readonly string Shape1477 = StringTable.Get(1477);
        public static readonly string Shape1500 = StringTable.Get(1500);
        public static readonly string Shape1515 = StringTable.Get(1515);
        public static readonly string Shape1518 = StringTable.Get(1518);
        public static readonly string Shape1521 = StringTable.Get(1521);
        public static readonly string Shape1526 = StringTable.Get(1526);
        public static readonly string Shape1533 = StringTable.Get(1533);
        public static readonly string Shape1540 = StringTable.Get(1540);
        public static readonly string Shape1549 = StringTable.Get(1549);
        public static readonly string Shape1568 = StringTable.Get(1568);
        public static readonly string Shape1577 = StringTable.Get(1577);
        public static readonly string Shape1586 = StringTable.Get(1586);
        public static readonly string Shape1591 = StringTable.Get(1591);
        public static readonly string Shape1624 = StringTable.Get(1624);
        public static readonly string Shape1629 = StringTable.Get(1629);
        public static readonly string Shape1662 = StringTable.Get(1662);
        public static readonly string Shape1667 = StringTable.Get(1667);
        public static readonly string Shape1700 = StringTable.Get(1700);
        public static readonly string Shape1705 = StringTable.Get(1705);
        public static readonly string Shape1736 = StringTable.Get(1736);
        public static readonly string Shape1743 = StringTable.Get(1743);
        public static readonly string Shape1772 = StringTable.Get(1772);
        public static readonly string Shape1777 = StringTable.Get(1777);
        public static readonly string Shape1798 = StringTable.Get(1798);
        public static readonly string Shape1805 = StringTable.Get(1805);
        public static readonly string Shape1836 = StringTable.Get(1836);
        public static readonly string Shape1841 = StringTable.Get(1841);
        public static readonly string Shape1862 = StringTable.Get(1862);
        public static readonly string Shape1869 = StringTable.Get(1869);
        public static readonly string Shape1900 = StringTable.Get(1900);
        public static readonly string Shape1905 = StringTable.Get(1905);
        public static readonly string Shape1928 = StringTable.Get(1928);
        public static readonly string Shape1933 = StringTable.Get(1933);
        public static readonly string Shape1956 = StringTable.Get(1956);
        public static readonly string Shape1963 = StringTable.Get(1963);
        public static readonly string Shape1994 = StringTable.Get(1994);
        public static readonly string Shape1999 = StringTable.Get(1999);
        public static readonly string Shape2020 = StringTable.Get(2020);
        public static readonly string Shape2025 = StringTable.Get(2025);
        public static readonly string Shape2044 = StringTable.Get(2044);
        public static readonly string Shape2049 = StringTable.Get(2049);
        public static readonly string Shape2068 = StringTable.Get(2068);
        public static readonly string Shape2075 = StringTable.Get(2075);
        public static readonly string Shape2094 = StringTable.Get(2094);
        public static readonly string Shape2097 = StringTable.Get(2097);
        /// <summary>
        /// This prefix is added to a relationship target that lacks it before the part is looked
        /// up, which keeps package part URIs rooted.
        /// </summary>
        public static readonly string PartSplit = StringTable.Get(2120);
        /// <summary>
        /// Identifies the package relationship whose target is the main document part. The first
        /// match is the only one read.
        /// </summary>
        public static readonly string OfficeDocumentRelationshipTypeString = StringTable.Get(2123);
        /// <summary>
        /// The main part must have one of these three content types, compared ignoring case, for
        /// the stream to count as a slide document.
        /// </summary>
        public static readonly string PresentationDocumentContentTypeString = StringTable.Get(2289);
        public static readonly string DefaultSlideLayoutTemplateContentTypeString = StringTable.Get(2455);
        public static readonly string DefaultSlideMasterTemplateContentTypeString = StringTable.Get(2615);
    }
}

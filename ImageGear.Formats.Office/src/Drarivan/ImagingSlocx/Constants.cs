/*
 * Holds the text keys that the shape converters and the package check share, as static read-only
 * strings. The converters use the Shape fields in three ways: as guide names and formulas for
 * their formula evaluator, as expressions for ConvertX and ConvertY, and as path names for
 * PathStreamSubPath.Create. PowerPointCreator uses the last five as the part prefix, relationship
 * type and content types it checks a package against. The fields are set in declaration order when
 * the type initializes, so an exception from JZC.B on any one field makes the whole class unusable
 * (TypeInitializationException) for every caller.
 */
namespace Drarivan.ImagingSlocx
{
    /// <summary>
    /// Names the guide formulas, path names and package identifiers that the converters and the
    /// package check use. Every value is loaded once, through the part's string table (JZC), when the class is first
    /// used.
    /// </summary>
    internal static class Constants
    {
        /// <summary>
        /// Each field name is only the number handed to JZC.B, so the name says nothing about the
        /// text. Some fields are read by more than one converter, as Shape1515 and Shape1518 are by
        /// both the decagon and ellipse converters, so changing one value changes both shapes.
        /// </summary>
        public static readonly string Shape1113 = JZC.B(1113);
        /// <summary>
        /// Shape1301 is the path name CreateArrow gives every arrow end it builds.
        /// </summary>
        public static readonly string Shape1301 = JZC.B(1301);
        /// <summary>
        /// Shape1312 to Shape1477 form six name and formula pairs that the decagon converter
        /// registers. Shape1500 to Shape1533 are its path name and the expressions it reads.
        /// </summary>
        public static readonly string Shape1312 = JZC.B(1312);
        public static readonly string Shape1319 = JZC.B(1319);
        public static readonly string Shape1350 = JZC.B(1350);
        public static readonly string Shape1357 = JZC.B(1357);
        public static readonly string Shape1388 = JZC.B(1388);
        public static readonly string Shape1393 = JZC.B(1393);
        public static readonly string Shape1416 = JZC.B(1416);
        public static readonly string Shape1421 = JZC.B(1421);
        public static readonly string Shape1444 = JZC.B(1444);
        public static readonly string Shape1449 = JZC.B(1449);
        public static readonly string Shape1472 = JZC.B(1472);
        public static readonly string Shape1477 = JZC.B(1477);
        public static readonly string Shape1500 = JZC.B(1500);
        public static readonly string Shape1515 = JZC.B(1515);
        public static readonly string Shape1518 = JZC.B(1518);
        public static readonly string Shape1521 = JZC.B(1521);
        /// <summary>
        /// Shape1540, Shape1568 and Shape1577 are each registered with the one formula Shape1549
        /// before the adjust values. Shape1586 to Shape2075 form the sixteen pairs that the ellipse
        /// converter adds in PopulateLines.
        /// </summary>
        public static readonly string Shape1526 = JZC.B(1526);
        public static readonly string Shape1533 = JZC.B(1533);
        public static readonly string Shape1540 = JZC.B(1540);
        public static readonly string Shape1549 = JZC.B(1549);
        public static readonly string Shape1568 = JZC.B(1568);
        public static readonly string Shape1577 = JZC.B(1577);
        public static readonly string Shape1586 = JZC.B(1586);
        public static readonly string Shape1591 = JZC.B(1591);
        public static readonly string Shape1624 = JZC.B(1624);
        public static readonly string Shape1629 = JZC.B(1629);
        public static readonly string Shape1662 = JZC.B(1662);
        public static readonly string Shape1667 = JZC.B(1667);
        public static readonly string Shape1700 = JZC.B(1700);
        public static readonly string Shape1705 = JZC.B(1705);
        public static readonly string Shape1736 = JZC.B(1736);
        public static readonly string Shape1743 = JZC.B(1743);
        public static readonly string Shape1772 = JZC.B(1772);
        public static readonly string Shape1777 = JZC.B(1777);
        public static readonly string Shape1798 = JZC.B(1798);
        public static readonly string Shape1805 = JZC.B(1805);
        public static readonly string Shape1836 = JZC.B(1836);
        public static readonly string Shape1841 = JZC.B(1841);
        public static readonly string Shape1862 = JZC.B(1862);
        public static readonly string Shape1869 = JZC.B(1869);
        public static readonly string Shape1900 = JZC.B(1900);
        public static readonly string Shape1905 = JZC.B(1905);
        public static readonly string Shape1928 = JZC.B(1928);
        public static readonly string Shape1933 = JZC.B(1933);
        public static readonly string Shape1956 = JZC.B(1956);
        public static readonly string Shape1963 = JZC.B(1963);
        public static readonly string Shape1994 = JZC.B(1994);
        public static readonly string Shape1999 = JZC.B(1999);
        public static readonly string Shape2020 = JZC.B(2020);
        public static readonly string Shape2025 = JZC.B(2025);
        public static readonly string Shape2044 = JZC.B(2044);
        public static readonly string Shape2049 = JZC.B(2049);
        public static readonly string Shape2068 = JZC.B(2068);
        public static readonly string Shape2075 = JZC.B(2075);
        public static readonly string Shape2094 = JZC.B(2094);
        public static readonly string Shape2097 = JZC.B(2097);
        /// <summary>
        /// PartSplit is put in front of a relationship target that lacks it, so the target can be
        /// passed to Package.GetPart as a part URI.
        /// </summary>
        public static readonly string PartSplit = JZC.B(2120);
        public static readonly string OfficeDocumentRelationshipTypeString = JZC.B(2123);
        /// <summary>
        /// These three content types are compared, ignoring case, with the content type of the
        /// package's main part. A match on any one of them accepts the package.
        /// </summary>
        public static readonly string PresentationDocumentContentTypeString = JZC.B(2289);
        public static readonly string DefaultSlideLayoutTemplateContentTypeString = JZC.B(2455);
        public static readonly string DefaultSlideMasterTemplateContentTypeString = JZC.B(2615);
    }
}

namespace ImageGear.Formats.Office
{
    /// <summary>
    /// Defines page order types for spreadsheets.
    /// </summary>
    public enum ImGearExcelPageOrder
    {
        /// <summary>
        /// Down then over page order.
        /// </summary>
        DownThenOver,
        /// <summary>
        /// Over then down page order.
        /// </summary>
        OverThenDown
    }
}
namespace ImageGear.Formats.Office.Presentation
{
    /// <summary>
    /// Continuous edge types.
    /// </summary>
    internal enum IGBorderEdgeType
    {
        /// <summary>
        /// This type is separate from the same-named enums in the other namespaces, so values must
        /// not be cast between them.
        /// </summary>
        Left,
        Top,
        Right,
        Bottom
    }
}

namespace ImageGear.Formats.Office.Spreadsheets
{
    /// <summary>
    /// Continuous edge types.
    /// </summary>
    internal enum IGBorderEdgeType
    {
        Left,
        Top,
        Right,
        Bottom,
        /// <summary>
        /// Only the spreadsheet edge set includes the two diagonal edges.
        /// </summary>
        DiagonalDown,
        DiagonalUp
    }
}

namespace ImageGear.Formats.Office.Wordprocessing
{
    /// <summary>
    /// Default table layout algorithm.
    /// </summary>
    internal enum IGTableLayoutType
    {
        /// <summary>
        /// Auto is zero, so an unset value means the Auto layout.
        /// </summary>
        Auto,
        Fixed
    }

    /// <summary>
    /// Continuous edge types.
    /// </summary>
    internal enum IGBorderEdgeType
    {
        /// <summary>
        /// Holds four edges like the presentation set, but it is a separate type.
        /// </summary>
        Left,
        Top,
        Right,
        Bottom,
    }

    /// <summary>
    /// The table cell vertical merge enumeration
    /// </summary>
    internal enum IGTableCellVerticalMergeType
    {
        /// <summary>
        /// Specifies, that the current cell is not vertically merged.
        /// </summary>
        None,
        /// <summary>
        /// Specifies that the current cell is part of a vertical merge, with other cells before it.
        /// </summary>
        Continue,
        /// <summary>
        /// Specifies that the current cell is the first in a set of vertically merged cells.
        /// </summary>
        Restart,
    }
}

// Written from their callers (part 186): no file of the part holds these enums.
// - BorderEdge: the edge of a table cell whose line CommandShape converts (four sides and two diagonals).
// - PageOrder: the order in which Command reads the page grid; Utd (column by column, its start value) is
//   the only member that the files name.
// The values are new: only their uniqueness matters.
namespace Drarivan.AbstractConversionNamespace
{
    internal enum BorderEdge
    {
        Left,
        Right,
        Top,
        Bottom,
        FrontDiagonal,
        BackDiagonal,
    }

    internal enum PageOrder
    {
        Utd = 0,
    }
}

// - TableCellBorderStyle: the border of a presentation table cell that TableCellStyle keeps a line style
//   for (four edges and two diagonals). The values are new: only their uniqueness matters.
namespace Drarivan.PresentationsFormat
{
    internal enum TableCellBorderStyle
    {
        LeftBorder,
        RightBorder,
        TopBorder,
        BottomBorder,
        SlashBorder,
        BackSlashBorder,
    }
}

// - YWC: the text flags of a Nopi element; None (the start value) is the only member that the files name.
//   The value is new: only its uniqueness matters.
namespace Leadtools.Formats.Internal.Nopi
{
    using System;

    [Flags]
    internal enum YWC
    {
        None = 0,
    }
}

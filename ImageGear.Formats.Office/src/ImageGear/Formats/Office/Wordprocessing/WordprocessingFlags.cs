// Written from their callers (part 186): no file of the part holds these enums. Flag sets of the table
// layout in ImageGear.Formats.Office.Wordprocessing (TableCell, IGTableRowElement), which sets, clears and
// tests them bit by bit:
// - TextFlags: a content's line ends: EOP (end of paragraph), CRLF (a line break was added when the
//   content was split), LessSplitPriority.
// - IGTextFlags: a cell whose content is empty, or whose content sits at the top.
// - IGTableCellFlags: a cell that holds tables (None at the start).
// - IGTableRowFlags: what is known of a row: its top and bottom borders, a vertical merge, an explicit
//   height, a style applied, complete (None at the start).
// The values are new: only their uniqueness matters, each a separate bit.
namespace ImageGear.Formats.Office.Wordprocessing
{
    using System;

    [Flags]
    internal enum TextFlags
    {
        EOP = 1,
        CRLF = 2,
        LessSplitPriority = 4,
    }

    [Flags]
    internal enum IGTextFlags
    {
        EmptyCell = 1,
        ContentAtTop = 2,
    }

    [Flags]
    internal enum IGTableCellFlags
    {
        None = 0,
        HasTables = 1,
    }

    [Flags]
    internal enum IGTableRowFlags
    {
        None = 0,
        TopBorderKnown = 1,
        BottomBorderKnown = 2,
        HasVerticalMerge = 4,
        Height_Present = 8,
        StyleApplied = 16,
        Complete = 32,
    }
}

/*
 * Declares the internal enumerations and text-run interfaces for this namespace. The flag
 * enumerations have power-of-two members that can be combined bitwise. The three interfaces each
 * build a WPF TextRun from a context object and expose an integer Length.
 */
namespace ImageGear.Formats.Office.Internal
{
    internal enum TriStateKind
    {
        First,
        Second,
        Third
    }
    internal enum QuadStateKind
    {
        First,
        Second,
        Third,
        Fourth,
    }
    /// <summary>
    /// Each member is a distinct bit, so every combination has a unique value, e.g. First | Third =
    /// 5.
    /// </summary>
    [System.Flags]
    internal enum ElementFlags
    {
        None = 0,
        First = 1,
        Second = 2,
        Third = 4,
        Fourth = 8,
        Fifth = 16,
        Sixth = 32
    }
    internal enum PositionKind
    {
        First,
        Second,
        Third,
        Fourth
    }
    internal enum PlacementKind
    {
        First,
        Second,
        Third,
        Fourth
    }
    internal enum OrientationKind
    {
        First,
        Second,
        Third,
        Fourth
    }
    /// <summary>
    /// Only First is a real bit, so a value is either 0 or 1.
    /// </summary>
    [System.Flags]
    internal enum MarkerFlags
    {
        None = 0,
        First = 1
    }
    [System.Flags]
    internal enum StyleFlags
    {
        None = 0,
        First = 1,
        Second = 2,
        Third = 4,
        Fourth = 8,
        Fifth = 16,
        Sixth = 32
    }
    internal enum RangeKind
    {
        First,
        Second,
        Third
    }
    // Interfaces
    internal interface ITextRunSource
    {
        /// <summary>
        /// Each of the three interfaces declares this same pair of members and differs only in the
        /// context type passed in.
        /// </summary>
        System.Windows.Media.TextFormatting.TextRun CreateTextRun(ZWC context);
        int Length { get; }
    }
    internal interface ITextRunProducer
    {
        System.Windows.Media.TextFormatting.TextRun CreateTextRun(UVC context);
        int Length { get; }
    }
    internal interface ITextRunFactory
    {
        System.Windows.Media.TextFormatting.TextRun CreateTextRun(ONC context);
        int Length { get; }
    }
}

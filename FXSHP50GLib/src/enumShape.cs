/*
 * Eighteen int-backed constants numbered 0 to 17 in declaration order, with SHP_Rectangle at 0 as
 * the default.
 */
namespace FXSHP50GLib
{
    public enum enumShape
    {
        SHP_Rectangle,
        SHP_Square,
        SHP_Oval,
        SHP_Circle,
        SHP_RoundedRectangle,
        SHP_RoundedSquare,
        SHP_Octagon,
        SHP_Star,
        SHP_TriangleEq,
        SHP_TriangleRight,
        SHP_TriangleUp,
        SHP_TriangleLeft,
        SHP_TriangleDown,
        SHP_Diamond,
        SHP_Pentagon,
        SHP_Hexagon,
        /// <summary>
        /// SHP_Polygon is 16 and SHP_Line, the last member, is 17; adding members before them would
        /// renumber both.
        /// </summary>
        SHP_Polygon,
        SHP_Line
    }
}

/*
 * Border choices: a solid color, a reversed gradient, or none.
 */
namespace GalraNo.iFX.Utilities.LogViewer.Controls
{
    public enum NGBorderStyles
    {
        Solid = 0,
        ReverseGradient,
        None
    }
}

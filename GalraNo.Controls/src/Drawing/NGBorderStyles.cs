// GalraNo.Controls.Drawing: the gradient painter that GalraNo.Controls' panels and splitter use, the same class
// that part 270 (log viewer) holds in its own namespace.
namespace GalraNo.Controls.Drawing
{
    /// <summary>
    /// How DrawGradient paints the border band. None paints no border.
    /// </summary>
    public enum NGBorderStyles
    {
        Solid = 0,
        ReverseGradient,
        None
    }
}

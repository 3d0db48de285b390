// GalraNo.Controls.Drawing: the gradient painter that GalraNo.Controls' panels and splitter use, the same class
// that part 270 (log viewer) holds in its own namespace.
namespace GalraNo.Controls.Drawing
{
    /// <summary>
    /// Built-in blend shapes for DrawGradient. Custom tells it to use the user's own arrays.
    /// </summary>
    public enum SpectrumTypes
    {
        Linear = 0,
        Centered,
        CenterReverse,
        CenterWide,
        Custom,
        /// <summary>The name other callers give Centered.</summary>
        Center = Centered,
        /// <summary>The name the provider search dialog (142) gives Centered.</summary>
        InnerCenter = Centered,
        /// <summary>A plain blend from corner to corner (the direction is the gradient mode's): Linear's.</summary>
        Corner_BL_To_TR = Linear,
        /// <summary>The names the EHR screens (201) give: a plain blend (Linear's), the user's own relative arrays
        /// (Custom's), a blend to the centre (Centered's).</summary>
        Vertical = Linear,
        Relative = Custom,
        DiagonalLeftToRightCenter = Centered
    }
}

/*
 * Gradient blend presets; Custom uses user-supplied intensities and positions.
 */
namespace GalraNo.iFX.Utilities.LogViewer.Controls
{
    public enum SpectrumTypes
    {
        Linear = 0,
        Centered,
        CenterReverse,
        CenterWide,
        Custom
    }
}

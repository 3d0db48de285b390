// Stand-in for the docking-window library's drawing styles (GalraNo.Controls.Magic.Common.VisualStyle).
namespace GalraNo.Controls.Magic.Common
{
    public enum VisualStyle
    {
        IDE,
        Plain
    }
}

// Stand-in for FarPoint's shared WinForms types (FarPoint.Win): cell borders, render and visual
// style settings, and FpCombo, the drop-down list that edits combo cells.
using System.Drawing;
using System.Windows.Forms;

namespace FarPoint.Win
{
    public enum RenderStyle { Normal, Stretch, StretchAndScale, Tile }
    public enum VisualStyles { Auto, On, Off }
    public enum ButtonTextAlign { TextBottomPictureTop, TextLeftPictureRight }
    public enum ControlType { DropDown, DropDownList, Simple }

    public interface IBorder { }

    public class EmptyBorder : IBorder { }

    public class LineBorder : IBorder
    {
        public LineBorder(Color color) : this(color, 1, true, true, true, true) { }
        public LineBorder(Color color, int thickness) : this(color, thickness, true, true, true, true) { }
        public LineBorder(Color color, int thickness, bool left, bool top, bool right, bool bottom)
        {
            Color = color; Thickness = thickness; Left = left; Top = top; Right = right; Bottom = bottom;
        }
        public Color Color { get; }
        public int Thickness { get; }
        public bool Left { get; }
        public bool Top { get; }
        public bool Right { get; }
        public bool Bottom { get; }
    }

    /// <summary>The drop-down list editor of a combo cell; ControlType switches it between an editable box and a list.</summary>
    public class FpCombo : ComboBox
    {
        public ControlType ControlType
        {
            get => DropDownStyle == ComboBoxStyle.DropDownList ? ControlType.DropDownList : DropDownStyle == ComboBoxStyle.Simple ? ControlType.Simple : ControlType.DropDown;
            set => DropDownStyle = value == ControlType.DropDownList ? ComboBoxStyle.DropDownList : value == ControlType.Simple ? ComboBoxStyle.Simple : ComboBoxStyle.DropDown;
        }
    }
}

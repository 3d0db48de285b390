/*
 * Owner-painted ComboBox clipped to a rounded rectangle, with the selected text, a gradient
 * drop-down button and a border drawn by hand. The window region and the border outline both come
 * from FormShape. Its corner size is CornerRadius clamped to the control's size, and the region is
 * rebuilt in the constructor and on every resize. Painting runs OnPaintBackground for the text and
 * then OnPaintComboButton for the button and border. The focus, key and drop-down-closed events
 * only invalidate, so that this painting runs again.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Drawing.Design;

namespace GalraNo.Controls.MacControls
{
    public class MacInheritedComboBox : ComboBox
    {
        private int _cornerRadius = 10;
        private int _borderWidth = 2;

        private int _downyButtonWidth = 20;
        /// <summary>
        /// UserPaint makes WinForms call OnPaint for this combo box instead of leaving the drawing
        /// to the native control; ResizeRedraw repaints the whole control when its size changes.
        /// </summary>
        private ControlStyles styleTrue = ControlStyles.UserPaint |
                                ControlStyles.ResizeRedraw |
                                ControlStyles.FixedHeight |
                                ControlStyles.DoubleBuffer;

        private Color BorderColor = Color.DarkGray;
        /// <summary>
        /// Left offset for the item text and the selected text, computed once in the constructor;
        /// later CornerRadius changes do not move it.
        /// </summary>
        private int TextIndent;

        public MacInheritedComboBox()
        {
            // With the default radius 10 on a control at least 14 px wide and high, CornerRadius
            // stays 10, so the indent is 10 / 3 = 3.
            TextIndent = CornerRadius / 3;
            SetStyle(styleTrue, true);
            // Set the region now in case CreateHandle is NOT called.
            Region = new Region(FormShape);
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            SuspendLayout();

            DropDownClosed += new EventHandler(MacInheritedComboBoxControl_DropDownClosed);
            Enter += new EventHandler(MacInheritedComboBoxControl_Enter);
            KeyDown += new KeyEventHandler(MacInheritedComboBoxControl_KeyDown);
            Leave += new EventHandler(MacInheritedComboBoxControl_Leave);
            Resize += new EventHandler(ComboBoxControl1_Resize);

            ResumeLayout(false);
        }


        [Browsable(true),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
        Category("Appearance"),
        Bindable(true),
        EditorBrowsable(EditorBrowsableState.Always)]
        public int CornerRadius
        {
            // Clamps the stored radius to the size left after subtracting the border on both
            // sides. At 121 x 21 with border 2 the limit is min(17, 117) = 17, so a stored 30
            // becomes 17 and a stored 10 stays 10. A stored value of 0 or less gives 1, and that
            // check runs last.
            get
            {
                int radNew = _cornerRadius;
                int _borderDoubled = _borderWidth * 2;
                int Width1 = this.Width - _borderDoubled;
                int Height1 = this.Height - _borderDoubled;
                if (_cornerRadius > Height1 || _cornerRadius > Width1)
                {
                    radNew = Math.Min(Height1, Width1);
                }
                if (_cornerRadius <= 0)
                {
                    radNew = 1;
                }

                return radNew;
            }

            set
            {
                _cornerRadius = value;
                Invalidate();
            }
        }

        protected GraphicsPath FormShape
        {
            get
            {
                try
                {
                    // Each AddArc takes a bounding square of side CornerRadius, so each corner
                    // curve spans CornerRadius pixels. The arcs go clockwise from the top-left,
                    // and CloseFigure joins them with the straight edges.
                    GraphicsPath path = new GraphicsPath();
                    RectangleF Shape = new RectangleF(0, 0, Width, Height);
                    path.AddArc(Shape.Left, Shape.Top, CornerRadius,
                       CornerRadius, 180, 90);
                    path.AddArc(Shape.Right - CornerRadius, Shape.Top,
                       CornerRadius, CornerRadius, 270, 90);
                    path.AddArc(Shape.Right - CornerRadius, Shape.Bottom
                       - CornerRadius, CornerRadius, CornerRadius, 0, 90);
                    path.AddArc(Shape.Left, Shape.Bottom - CornerRadius,
                       CornerRadius, CornerRadius, 90, 90);
                    path.CloseFigure();
                    return path;
                }
                catch (Exception)
                {
                }

                // Any exception while the arcs are built ends up here, and an empty path is
                // returned instead of the exception.
                return new GraphicsPath();
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            // The base paint runs first, then the text, then the button and border, so the button
            // and border lie on top of the text.
            base.OnPaint(e);
            OnPaintBackground(e);
            OnPaintComboButton(e);
        }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            // Runs only when DrawMode is an owner-draw mode. DrawBackground paints the highlight
            // for a selected item, and that item's text is drawn in BackColor on it; other items
            // use ForeColor. Index is -1 when there is no item, so only the background is painted.
            base.OnDrawItem(e);

            e.DrawBackground();

            if (e.Index != -1)
            {

                if ((e.State & DrawItemState.Selected) == DrawItemState.Selected)
                {
                    e.DrawFocusRectangle();
                    e.Graphics.DrawString(Items[e.Index].ToString(), Font, new SolidBrush(BackColor), new Point(e.Bounds.Left + TextIndent, e.Bounds.Top));
                    return;
                }
                e.Graphics.DrawString(Items[e.Index].ToString(), Font, new SolidBrush(ForeColor), new Point(e.Bounds.Left + TextIndent, e.Bounds.Top));
            }
        }

        protected override void OnPaintBackground(PaintEventArgs pevent)
        {
            Graphics g = pevent.Graphics;

            base.OnPaintBackground(pevent);
            // Text color: ForeColor when enabled, Gray when not, and BackColor over the highlight
            // when focused.
            Color _borderColor = Enabled ? ForeColor : Color.Gray;

            if (SelectedIndex != -1)
            {
               StringFormat stringFormat = new StringFormat();
               stringFormat.Trimming = StringTrimming.Character;
               stringFormat.Alignment = StringAlignment.Near;
               stringFormat.LineAlignment = StringAlignment.Center;
               stringFormat.FormatFlags = StringFormatFlags.LineLimit;

                    Rectangle r = pevent.ClipRectangle;
                     // The text box starts TextIndent from the left and 3 px from the top, leaving
                     // room for the 20 px button plus 10 px. A full repaint of a 121 x 21 control
                     // gives 3, 3, 91, 15; because the box is based on the clip rectangle, a
                     // partial repaint gives a smaller one.
                     r.X = TextIndent;
                     r.Y = 3;
                     r.Width = r.Width - (_downyButtonWidth + 10);
                     r.Height = r.Height - (r.Y * 2);

                    // When focused and enabled, the text area is filled with the menu highlight
                    // color and the text is drawn in BackColor on it.
                    if (this.Focused  && Enabled)
                    {
                        g.FillRectangle(new SolidBrush(SystemColors.MenuHighlight), r);
                        _borderColor = BackColor;
                    }
                    
                g.DrawString(Text, Font, new SolidBrush(_borderColor), new RectangleF(r.X, r.Y, r.Width, r.Height), stringFormat);
                                    stringFormat.Dispose();

            }
        }

        private void OnPaintComboButton(PaintEventArgs e)
        {
            Color _btnColor = Enabled ? ForeColor : Color.Gray;

            SolidBrush _foreBrush = new SolidBrush(_btnColor);

            Rectangle rect = new Rectangle();
            // The button starts 20 + 2 * 2 = 24 px left of the control's right edge. At width
            // 121 its width is 101, so it runs past the edge and is clipped.
            rect.X = ClientRectangle.Right - (_downyButtonWidth + (_borderWidth * 2));
            rect.Y = ClientRectangle.Top;
            rect.Width = ClientRectangle.Width - _downyButtonWidth;
            rect.Height = ClientRectangle.Height;

            LinearGradientBrush linGradBrush = new LinearGradientBrush(rect, Color.LightGray, Color.WhiteSmoke, LinearGradientMode.Vertical);

            e.Graphics.FillRectangle(linGradBrush, rect);

            //draw left borderline
            e.Graphics.DrawLine(new Pen(BorderColor, 1), rect.X, 1, rect.X, rect.Height - 1);

            // Draws a single glyph from the Marlett font, 21 px in from the right edge, over the
            // button.
            e.Graphics.DrawString("u", new Font("Marlett", 9.75f, FontStyle.Bold, GraphicsUnit.Point, 2), _foreBrush, new PointF(this.Width - 21, 3));

            _foreBrush.Dispose();

            // The outline follows the same FormShape path as the window region. The pen is
            // centered on the path, so the half outside the control is clipped away, and focus
            // changes its color to GradientInactiveCaption.
            if (_borderWidth > 0)
            {
                int penWidth = _borderWidth;
                Color _borderColor = BorderColor;
                Pen p = new Pen(BorderColor, _borderWidth);

                if (Focused)
                {
                    _borderColor = SystemColors.GradientInactiveCaption;
                }

                e.Graphics.DrawPath(new Pen(new SolidBrush(_borderColor), penWidth), FormShape);
                p.Dispose();
            }
        }
        private void ComboBoxControl1_Resize(object sender, EventArgs e)
        {
            // FormShape depends on Width, Height and the clamped radius, so the region must be
            // rebuilt each time the size changes.
            Region = new Region(FormShape);
        }

        private void MacInheritedComboBoxControl_DropDownClosed(object sender, EventArgs e)
        {
            // Repaints after the list closes so the newly selected text is drawn.
            Invalidate();
        }

        private void MacInheritedComboBoxControl_KeyDown(object sender, KeyEventArgs e)
        {
                Invalidate();
        }

        private void MacInheritedComboBoxControl_Enter(object sender, EventArgs e)
        {
            // Enter and Leave repaint so the focus highlight and the border color follow focus.
            Invalidate();
        }

        private void MacInheritedComboBoxControl_Leave(object sender, EventArgs e)
        {
            Invalidate();
        }


    }
}

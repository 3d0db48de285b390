/*
 * Owner-painted ComboBox clipped to a rounded rectangle, with a white-to-light-gray gradient face,
 * a drop-down glyph and a border. FormShape builds the rounded outline from CornerRadius, which is
 * clamped to the control's size. That path is used both for the border and for the window region,
 * which is set in the constructor and on every resize. OnPaint calls OnPaintBackground and then
 * OnPaintComboButton; the latter fills the clip area with the gradient, then draws the border and
 * the current Text over it. The focus, key and drop-down-closed events only invalidate.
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
    public class MacInheritedGrayDropDown : ComboBox
    {
        private int _cornerRadius = 10;
        private int _borderWidth = 2;

        private int _downyButtonWidth = 20;
        /// <summary>
        /// UserPaint routes the drawing of this combo box through OnPaint; DoubleBuffer draws to an
        /// off-screen buffer first to avoid flicker.
        /// </summary>
        private ControlStyles styleTrue = ControlStyles.UserPaint |
                                ControlStyles.ResizeRedraw |
                                ControlStyles.FixedHeight |
                                ControlStyles.DoubleBuffer;

        private Color BorderColor = Color.DarkGray;
        private int TextIndent;

        public MacInheritedGrayDropDown()
        {
            // Computed once here; with the default radius 10 on a control at least 14 px in each
            // direction, this gives 3.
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
        EditorBrowsable(EditorBrowsableState.Always),
        Category("Appearance"),
        Bindable(true)]
        public int CornerRadius
        {
            // The limit is the size minus the border on both sides. For 121 x 21 with border 2
            // that is min(17, 117) = 17, so a stored 25 returns 17; a stored zero or negative
            // value returns 1.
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
                    // The corner arcs sit in squares of side CornerRadius, added clockwise from
                    // the top-left; CloseFigure adds the straight edges between them.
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

                // Returned when building the arcs throws.
                return new GraphicsPath();
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            OnPaintBackground(e);
            OnPaintComboButton(e);
        }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            // Used only with an owner-draw DrawMode. A selected item gets its text in BackColor
            // over the highlight drawn by DrawBackground, and no focus rectangle is drawn.
            base.OnDrawItem(e);

            e.DrawBackground();

            if (e.Index != -1)
            {

                if ((e.State & DrawItemState.Selected) == DrawItemState.Selected)
                {
                    e.Graphics.DrawString(Items[e.Index].ToString(), Font, new SolidBrush(BackColor), new Point(e.Bounds.Left + TextIndent, e.Bounds.Top));
                    return;
                }

                e.Graphics.DrawString(Items[e.Index].ToString(), Font, new SolidBrush(ForeColor), new Point(e.Bounds.Left + TextIndent, e.Bounds.Top));
            }
        }

        protected override void OnPaintBackground(PaintEventArgs pevent)
        {
            // base.OnPaintBackground is not called here; the gradient in OnPaintComboButton
            // supplies the background.
            Graphics g = pevent.Graphics;

            Color _borderColor = Enabled ? ForeColor : Color.Gray;

            if (SelectedIndex != -1)
            {
                StringFormat stringFormat = new StringFormat();
            stringFormat.Trimming = StringTrimming.Character;
            stringFormat.Alignment = StringAlignment.Near;
            stringFormat.LineAlignment = StringAlignment.Center;
            stringFormat.FormatFlags = StringFormatFlags.LineLimit;

                // Text box: TextIndent from the left, 3 px from the top, 30 px narrower and 6 px
                // shorter than the clip rectangle, so 121 x 21 gives 3, 3, 91, 15.
                Rectangle r = pevent.ClipRectangle;
                    r.X = TextIndent;
                    r.Y = 3;
                    r.Width = r.Width - (_downyButtonWidth + 10);
                    r.Height = r.Height - (r.Y * 2);

                    // When focused and enabled, the area gets the highlight fill and the text is
                    // drawn in BackColor. OnPaintComboButton runs afterwards and covers the clip
                    // area with its gradient.
                    if (this.Focused && Enabled)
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
            // The gradient rectangle starts at the control's origin but takes its size from the
            // clip rectangle, and it covers whatever OnPaintBackground drew inside it.
            rect.X = 0;
            rect.Y = 0;
            rect.Width = e.ClipRectangle.Width;
            rect.Height = e.ClipRectangle.Height;

            LinearGradientBrush linGradBrush = new LinearGradientBrush(rect, Color.White, Color.LightGray, LinearGradientMode.Vertical);

            e.Graphics.FillRectangle(linGradBrush, rect);

            // Marlett glyph placed 21 px in from the right edge and 4 px down.
            e.Graphics.DrawString("u", new Font("Marlett", 9.75f, FontStyle.Bold, GraphicsUnit.Point, 2), _foreBrush, new PointF(this.Width - 21, 4));
            _foreBrush.Dispose();

            if (_borderWidth > 0)
            {
                int penWidth = _borderWidth;
                Color _borderColor = BorderColor;
                Pen p = new Pen(BorderColor, _borderWidth);

                if (Focused)
                {
                    _borderColor = SystemColors.GradientInactiveCaption;
                }

                // Outline along the same path as the window region; the half of the 2 px pen that
                // lies outside the control is clipped.
                e.Graphics.DrawPath(new Pen(new SolidBrush(_borderColor), penWidth), FormShape);
                StringFormat stringFormat = new StringFormat();
                stringFormat.Trimming = StringTrimming.Character;
     			stringFormat.Alignment = StringAlignment.Near;
     			stringFormat.LineAlignment = StringAlignment.Center;
     			stringFormat.FormatFlags = StringFormatFlags.LineLimit;     
        
                // The text is redrawn here over the gradient in the plain text color, whether or
                // not an item is selected. The box leaves only the 20 px button width on the
                // right, so at 121 x 21 it is 3, 3, 101, 15. The border check around this step
                // always passes, because _borderWidth stays 2.
                Rectangle r = e.ClipRectangle;
                    r.X = TextIndent;
                    r.Y = 3;
                    r.Width = r.Width - _downyButtonWidth;
                    r.Height = r.Height - (r.Y * 2);

                    e.Graphics.DrawString(Text, Font, new SolidBrush(_btnColor), new RectangleF(r.X, r.Y, r.Width, r.Height), stringFormat);

              
                p.Dispose();
            }
        }
        private void ComboBoxControl1_Resize(object sender, EventArgs e)
        {
            // Rebuilds the clip region from the new size, since the rounded path depends on it.
            Region = new Region(FormShape);
        }

        private void MacInheritedComboBoxControl_DropDownClosed(object sender, EventArgs e)
        {
            // Repaints so the text of the newly chosen item shows once the list closes.
            Invalidate();
        }

        private void MacInheritedComboBoxControl_KeyDown(object sender, KeyEventArgs e)
        {
            Invalidate();
        }

        private void MacInheritedComboBoxControl_Enter(object sender, EventArgs e)
        {
            // Enter and Leave repaint so the border color and the highlight follow focus.
            Invalidate();
        }

        private void MacInheritedComboBoxControl_Leave(object sender, EventArgs e)
        {
            Invalidate();
        }


    }
}

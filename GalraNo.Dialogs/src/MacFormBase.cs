using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace GalraNo.Dialogs
{
    /// <summary>
    /// Base form of the diagnosis and SNOMED dialogs: a borderless window with rounded corners
    /// (CornerRadius), its own title bar (the top TitleBarHeight pixels, which drag the window), a
    /// close button (btnClose) at the top right and a resize grip (labelResize) at the bottom right.
    /// The derived forms place btnClose and labelResize and handle btnClose's Click.
    /// </summary>
    public class MacFormBase : Form
    {
        protected Button btnClose;
        protected Label labelResize;

        private int m_CornerRadius;
        private int m_TitleBarHeight = 30;
        private Point m_DragStart;
        private Size m_SizeAtDragStart;
        private bool m_Moving;
        private bool m_Resizing;

        public MacFormBase()
        {
            this.btnClose = new Button();
            this.labelResize = new Label();

            this.btnClose.Name = "btnClose";
            this.btnClose.Text = "X";
            this.btnClose.Size = new Size(20, 20);
            this.btnClose.FlatStyle = FlatStyle.Flat;
            this.btnClose.Anchor = AnchorStyles.Top | AnchorStyles.Right;

            this.labelResize.Name = "labelResize";
            this.labelResize.Size = new Size(12, 12);
            this.labelResize.Cursor = Cursors.SizeNWSE;
            this.labelResize.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.labelResize.MouseDown += new MouseEventHandler(this.labelResize_MouseDown);
            this.labelResize.MouseMove += new MouseEventHandler(this.labelResize_MouseMove);
            this.labelResize.MouseUp += new MouseEventHandler(this.labelResize_MouseUp);

            this.FormBorderStyle = FormBorderStyle.None;
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.labelResize);
        }

        /// <summary>Radius of the window's rounded corners (0: square).</summary>
        [DefaultValue(0)]
        public int CornerRadius
        {
            get { return m_CornerRadius; }
            set { m_CornerRadius = value; UpdateRegion(); }
        }

        /// <summary>Height of the band at the top by which the window is dragged.</summary>
        [DefaultValue(30)]
        public int TitleBarHeight
        {
            get { return m_TitleBarHeight; }
            set { m_TitleBarHeight = value; Invalidate(); }
        }

        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            UpdateRegion();
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Button == MouseButtons.Left && e.Y < m_TitleBarHeight)
            {
                m_Moving = true;
                m_DragStart = e.Location;
            }
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (m_Moving)
                this.Location = new Point(this.Left + e.X - m_DragStart.X, this.Top + e.Y - m_DragStart.Y);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            m_Moving = false;
        }

        private void labelResize_MouseDown(object sender, MouseEventArgs e)
        {
            if (e.Button != MouseButtons.Left)
                return;
            m_Resizing = true;
            m_DragStart = Control.MousePosition;
            m_SizeAtDragStart = this.Size;
        }

        private void labelResize_MouseMove(object sender, MouseEventArgs e)
        {
            if (!m_Resizing)
                return;
            Point now = Control.MousePosition;
            this.Size = new Size(Math.Max(this.MinimumSize.Width, m_SizeAtDragStart.Width + now.X - m_DragStart.X),
                Math.Max(this.MinimumSize.Height, m_SizeAtDragStart.Height + now.Y - m_DragStart.Y));
        }

        private void labelResize_MouseUp(object sender, MouseEventArgs e)
        {
            m_Resizing = false;
        }

        private void UpdateRegion()
        {
            if (m_CornerRadius <= 0 || this.Width <= 0 || this.Height <= 0)
            {
                this.Region = null;
                return;
            }
            int d = m_CornerRadius * 2;
            using (GraphicsPath path = new GraphicsPath())
            {
                path.AddArc(0, 0, d, d, 180, 90);
                path.AddArc(this.Width - d, 0, d, d, 270, 90);
                path.AddArc(this.Width - d, this.Height - d, d, d, 0, 90);
                path.AddArc(0, this.Height - d, d, d, 90, 90);
                path.CloseFigure();
                this.Region = new Region(path);
            }
        }
    }
}

using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Drawing.Design;
using System.Drawing.Text;

namespace GalraNo.Controls.MacControls
{
    /// <summary>
    /// Generic round rectangle for making common Mac interfaces
    /// </summary>
    [DefaultProperty("BackColor"), Designer(@"System.Windows.Forms.Design.ParentControlDesigner, System.Design", typeof(System.ComponentModel.Design.IDesigner))]
    public class RoundedRectangle : System.Windows.Forms.UserControl, ISupportInitialize
    {
        #region Variables
        /// <summary>
        /// Is the object intialized.
        /// </summary>
        private bool bInitialized = false;
        /// <summary>
        /// Designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        /// <summary>
        /// Color backing variable.
        /// </summary>
        private Color _backColor = Color.White;
        /// <summary>
        /// Starting color of gradient.
        /// </summary>
        private Color _backColorStart = Color.Gainsboro;
        /// <summary>
        /// Variable that turns on and off gradient.
        /// </summary>
        private bool _backDrawGradient = true;
        /// <summary>
        /// The direction of the gradient.
        /// </summary>
        private LinearGradientMode _backGradientMode = LinearGradientMode.Vertical;
        /// <summary>
        /// Color of the border.
        /// </summary>
        private Color _borderColor = Color.DarkGray;
        /// <summary>
        /// Diameter of the curvature at each corner.
        /// </summary>
        private int _cornerRadius = 20;
        /// <summary>
        /// Thickness of the border.
        /// </summary>
        private int _borderWidth = 1;
        #endregion

        #region Constructors
        /// <summary>
        /// Constructor.
        /// </summary>
        public RoundedRectangle()
        {
            InitializeComponent();

            // The control paints itself entirely in OnPaint into an off-screen buffer.
            // ResizeRedraw repaints the whole shape on every resize because the corners move with
            // the size.
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            SetStyle(ControlStyles.Selectable, true);
            SetStyle(ControlStyles.StandardClick, true);
            SetStyle(ControlStyles.StandardDoubleClick, true);
            SetStyle(ControlStyles.ResizeRedraw, true);
            // SupportsTransparentBackColor must be on before base.BackColor is set to Transparent
            // below, because the base setter rejects a transparent colour without it.
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            SetStyle(ControlStyles.ContainerControl, true);

            UpdateStyles();
            // The base background stays transparent so the area outside the rounded path shows the
            // parent. The BackColor of this class hides the base one and only feeds the fill and
            // the gradient.
            base.BackColor = Color.Transparent;


            // These go through the public setters. BeginInit and EndInit have not run yet, so
            // CornerRadius is stored without a redraw, and the Invalidate at the end covers it.
            BackColor = Color.White;
            BackColorStart = Color.Gainsboro;
            BorderColor = Color.DarkGray;
            CornerRadius = 20;
            BorderWidth = 1;
            BackDrawGradient = true;
            BackGradientMode = LinearGradientMode.Vertical;
            Invalidate();
            bInitialized = true;
        }
        #endregion

        #region ISupportInitialize Members
        /// <summary>
        /// Begin initialization.   Stops CornerRadius sets from redrawing.
        /// </summary>
        public void BeginInit()
        {
            // Designer code calls BeginInit before assigning properties and EndInit after them, so
            // CornerRadius changes made in between are stored without a repaint.
            bInitialized = false;
        }
        /// <summary>
        /// Initialization complete.   CornerRadius sets redraw again.
        /// </summary>
        public void EndInit()
        {
            // From here on every CornerRadius change triggers a repaint.
            bInitialized = true;
        }
        #endregion

        #region Public properties
        /// <summary>
        /// Text used by this rounded control.
        /// </summary>
        /// <remarks>Hidden from the designer, since a rounded rect control
        /// is not typically used to display text.</remarks>
        [
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        EditorBrowsable(EditorBrowsableState.Never),
        Browsable(false)
        ]
        public override string Text
        {
            get;
            set;
        } = string.Empty;
        /// <summary>
        /// Fore color used by this rounded control.
        /// </summary>
        /// <remarks>Hidden from the designer, since a rounded rect control
        /// is not typically used to display text.</remarks>
        [
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        EditorBrowsable(EditorBrowsableState.Never),
        Browsable(false),
        ]
        public override Color ForeColor
        {
            get;
            set;
        }
        /// <summary>
        /// Font used by this rounded control.
        /// </summary>
        /// <remarks>Hidden from the designer, since a rounded rect control
        /// is not typically used to display text.</remarks>
        [
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        EditorBrowsable(EditorBrowsableState.Never),
        Browsable(false),
        ]
        public Font Font
        {
            // This hides rather than overrides the base Font, so code holding a Control reference
            // still reads and writes the base font.
            get;
            set;
        }

        /// <summary>
        /// Image used by this rounded control.
        /// </summary>
        /// <remarks>Hidden from the designer.</remarks>
        [
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        EditorBrowsable(EditorBrowsableState.Never),
        Browsable(false)
        ]
        public override System.Drawing.Image BackgroundImage
        {
            get
            {
                return base.BackgroundImage;
            }
            set
            {
                base.BackgroundImage = value;
            }
        }

        /// <summary>
        /// Image layout used by this rounded control.
        /// </summary>
        /// <remarks>Hidden from the designer.</remarks>
        [
        EditorBrowsable(EditorBrowsableState.Never),
        Browsable(false),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        ]
        public override ImageLayout BackgroundImageLayout
        {
            get { return base.BackgroundImageLayout; }
            set { base.BackgroundImageLayout = value; }
        }

        /// <summary>
        /// Back color of the background.
        /// </summary>
        [
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
        Bindable(true),
        Category("Appearance"),
        Browsable(true),
        EditorBrowsable(EditorBrowsableState.Always)
        ]
        public Color BackColor
        {
            get { return _backColor; }
            set 
            { 
                _backColor = value;
                Invalidate();
            }
        }
        /// <summary>
        /// Back color of the background.  Used only when BackDrawGradien is true.
        /// </summary>
        [
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
        Bindable(true),
        Category("Appearance"),
        Browsable(true),
        EditorBrowsable(EditorBrowsableState.Always)
        ]
        public Color BackColorStart
        {
            get { return _backColorStart; }
            set 
            { 
                _backColorStart = value;
                Invalidate();
            }
        }
        /// <summary>
        /// True if the control should draw with a gradient in the background.
        /// </summary>
        [
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
        Bindable(true),
        Category("Appearance"),
        Browsable(true),
        EditorBrowsable(EditorBrowsableState.Always)
        ]
        public bool BackDrawGradient
        {
            get { return _backDrawGradient; }
            set 
            { 
                _backDrawGradient = value;
                Invalidate();
            }
        }
        /// <summary>
        /// Diameter of the rounded rect corner.   Size of the curvature.
        /// Controlled by user.   Can not be larger than Math.Min (Width, Height).
        /// </summary>
        [
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
        Bindable(true),
        Category("Appearance"),
        Browsable(true),
        EditorBrowsable(EditorBrowsableState.Always)
        ]
        public int CornerRadius
        {
            get 
            {
                int iCornerRadTemp = _cornerRadius;
                // The limit is measured inside the border on both sides. Example: Width 100,
                // Height 30 and BorderWidth 1 give 98 by 28, so a stored radius of 40 is returned
                // as 28.
                int iWidth = Width - BorderWidth * 2;
                int iHeight = Height - BorderWidth * 2;
                
                // Test for size limits...
                if ((_cornerRadius > iHeight) || (_cornerRadius > iWidth))
                {
                    iCornerRadTemp = Math.Min(iHeight, iWidth);
                }

                // Check other limit...
                if (_cornerRadius <= 0)
                {
                    // Zero or negative stored values are returned as 1.
                    iCornerRadTemp = 1;
                }

                return iCornerRadTemp; 
            }
            set 
            {
                // Only redraw if object is intialized.  Do not redraw until
                // we are finished.
                if (bInitialized == true)
                {
                    // The stored value is never clamped. The getter applies the limits on every
                    // read, so they follow later changes to size and border.
                    _cornerRadius = value;
                    Invalidate();
                }
                else
                {
                    _cornerRadius = value;
                }
            }
        }
        /// <summary>
        /// Color of the border.
        /// </summary>
        [
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
        Bindable(true),
        Category("Appearance"),
        Browsable(true),
        EditorBrowsable(EditorBrowsableState.Always)
        ]
        public Color BorderColor
        {
            get { return _borderColor; }
            set 
            { 
                _borderColor = value;
                Invalidate();
            }
        }
        /// <summary>
        /// Width of the border.  If width is zero, no border drawn.
        /// </summary>
        [
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
        Bindable(true),
        Category("Appearance"),
        Browsable(true),
        EditorBrowsable(EditorBrowsableState.Always)
        ]
        public int BorderWidth
        {
            get { return _borderWidth; }
            set 
            { 
                _borderWidth = value;
                Invalidate();
            }
        }
        /// <summary>
        /// Gradient Mode.   Ignored if BackDrawGradient is false.
        /// </summary>
        [
        DefaultValue(LinearGradientMode.Vertical),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
        Bindable(true),
        Category("Appearance"),
        Browsable(true),
        EditorBrowsable(EditorBrowsableState.Always)
        ]
        public LinearGradientMode BackGradientMode
        {
            get { return _backGradientMode; }
            set 
            { 
                _backGradientMode = value;
                Invalidate();
            }
        }
        #endregion

        #region Properties
        /// <summary>
        /// Generate graphics path for outside of the control.
        /// </summary>
        protected GraphicsPath FormShape
        {
            get
            {
                // Any failure while building the path yields an empty path, so painting draws
                // nothing instead of throwing.
                try
                {
                    // Calculate needed variables.
                    GraphicsPath ePath = new GraphicsPath();     // Temporary path.
                    RectangleF rectTemp;
                    // Each arc sits in a CornerRadius by CornerRadius box, so CornerRadius acts as
                    // the corner's diameter. The sweeps start at 180, 270, 0 and 90 degrees and
                    // run clockwise from the top-left corner.
                    rectTemp = new RectangleF(0, 0, Width - BorderWidth * 2, Height - BorderWidth);

                    // Generate graphics path
                    // top left            
                    ePath.AddArc(rectTemp.Left, rectTemp.Top, CornerRadius, CornerRadius, 180, 90);
                    // top right
                    ePath.AddArc(rectTemp.Right - CornerRadius, rectTemp.Top, CornerRadius, CornerRadius, 270, 90);
                    // bottom right
                    ePath.AddArc(rectTemp.Right - CornerRadius, rectTemp.Bottom - CornerRadius, CornerRadius, CornerRadius, 0, 90);
                    // bottom left
                    ePath.AddArc(rectTemp.Left, rectTemp.Bottom - CornerRadius, CornerRadius, CornerRadius, 90, 90);
                    // AddArc joins each arc to the previous one with a straight edge. CloseFigure
                    // adds the last edge, from the bottom-left arc back to the top-left one.
                    ePath.CloseFigure();

                    // Every read builds a new path from the current size, border and radius.
                    return ePath;
                }
                catch (Exception )
                {
                    // Do not throw an exception.   Just ignore it and
                    // return an empty path.
                    return new GraphicsPath();
                }
            }
        }
        #endregion

        #region Events
        /// <summary>
        /// Handler for paint events.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            // The shape is painted before base.OnPaint, so handlers of the Paint event draw on top
            // of it.
            PaintControl(e);
            base.OnPaint(e);
        }
        #endregion

        #region Paint Functions
        /// <summary>
        /// Paint the control.
        /// </summary>
        public void PaintControl(PaintEventArgs e)
        {
            // HighQuality anti-aliases the arcs and the border.
            e.Graphics.SmoothingMode = SmoothingMode.HighQuality;

            if (BackDrawGradient == true)
            {
                // The gradient runs from BackColorStart to BackColor. The solid fill uses
                // BackColor only, so BackColorStart has no effect there.
                PaintGradient(e);
            }
            else
            {
                e.Graphics.FillRegion(new SolidBrush(BackColor), new Region(FormShape));
            }

            // Paint rectangle border as well
            if (BorderWidth > 0)
            {
                // The border is drawn after the fill so it lies on top. The pen is centred on the
                // path, so half its width falls outside the filled shape. A BorderWidth of zero or
                // less draws no border.
                Pen pen = new Pen(BorderColor, BorderWidth);
                e.Graphics.DrawPath(pen, FormShape);
                pen.Dispose();
            }
        }

        /// <summary>
        /// Paint the gradient background.
        /// </summary>
        private void PaintGradient(PaintEventArgs pe)
        {
            // The brush spans the whole ClientRectangle and the region clips it to the rounded
            // shape, so the corners cut the colour run off rather than squeezing it in.
            using (LinearGradientBrush gradientBrush = new LinearGradientBrush(this.ClientRectangle, BackColorStart, BackColor, BackGradientMode))
            {
                pe.Graphics.FillRegion(gradientBrush, new Region(FormShape));
            }
        }

        #endregion

        #region Component Designer generated code
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose(bool disposing)
        {
            // Owned components are released only on an explicit Dispose. The base cleanup runs in
            // both cases.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.ResumeLayout(false);

        }
        #endregion
    }
}

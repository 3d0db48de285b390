using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing;
using System.Collections;
using System.Drawing.Drawing2D;
using GalraNo.Controls.Drawing;

namespace GalraNo.Controls
{
    /// <summary>
    /// Custom control to display a gradient panel.  This is a derived version of the
    /// Microsoft Panel class.
    /// </summary>
    public class GradientPanel : Panel 
    {
        // Drawing object
        protected DrawGradient m_DrawGrad = new DrawGradient();

        // Test variables
        protected float[] m_testArray2 = new float[] { 1, 2, 3 };
        protected float[] m_FloatArray = new float[3];    // Allocate room for some floats.
        protected System.Collections.ArrayList m_array = new System.Collections.ArrayList();
        string[] data = new string[] { "a", "b", "c", "d", "e" };
        protected string m_sTestString = "This is a test";
        protected string [] m_TestStringArray = new string[] {"a", "b"};

//////////////////////////////////////////////////////////////////////////////
// Constructors
//////////////////////////////////////////////////////////////////////////////
        /// <summary>
        /// Constructor.
        /// </summary>
        public GradientPanel()
        {
            // Constrols turn on double buffer.
            SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer, true);
        }
//////////////////////////////////////////////////////////////////////////////
// Initialize component code
//////////////////////////////////////////////////////////////////////////////
        /// <summary>
        /// Initialize the components
        /// </summary>
        private void InitializeComponent()
        {


            // 
            // GradientPanel
            // 
            this.Resize += new System.EventHandler(this.OnResize);
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.GradientPanel_Paint);
        }

//////////////////////////////////////////////////////////////////////////////
// Public properties functions
//////////////////////////////////////////////////////////////////////////////
        /// <summary>
        /// Relative gradient positions relative to the size of the window.
        /// </summary>
        /// <value>The value "0.4,0.7,1ul will cause the color to go to 40% of the way
        /// accross the window at the first intensity.   The second intensity will occur
        /// at 70% and the last at 100%.</value>
        [Category("Custom Options"), Description("Relative gradient intensities.  Valid range is from 0 to 1"),Bindable(true)]
        public string SpectRelIntensities 
        {
            get { return m_DrawGrad.SpectRelIntensities; }
            set 
            {
                // Each setter here stores the value in the shared DrawGradient object and
                // repaints, and each getter reads it back from there.
                m_DrawGrad.SpectRelIntensities = value;
                Invalidate();
            }
        }

        /// <summary>
        /// Relative gradient positions.
        /// </summary>
        /// <value>The value "0.4,0.7,1ul would set the intensity at 40% of the way between the begin
        /// spectrum color and the end spectrum color at the first position.   The second position is
        /// 70%.  The last position is 100%.  This is the typical case and will produce a nominal
        /// drawing.</value>
        [Category("Custom Options"), Description("Relative gradient positions.  Valid range is from 0 to 1"),Bindable(true)]
        public string SpectRelPositions
        {
            get { return m_DrawGrad.SpectRelPositions; }
            set
            {
                m_DrawGrad.SpectRelPositions = value;
                Invalidate();
            }
        }

        /// <summary>
        /// Begining color of the linear gradient.
        /// </summary>
        [Category("Custom Options"),Description("Begining color of the linear gradient"), Bindable(true)]
        public Color ColorBegin
        {
            get { return m_DrawGrad.ColorBegin; }
            set 
            { 
                m_DrawGrad.ColorBegin = value;    
                this.Invalidate(); 
            }
        }
        /// <summary>
        /// Ending color of the linear gradient.
        /// </summary>
        [Category("Custom Options"),Description("Ending color of the linear gradient"), Bindable(true)]
        public Color ColorEnd
        {
            get { return m_DrawGrad.ColorEnd; }
            set 
            { 
                m_DrawGrad.ColorEnd = value;    
                this.Invalidate(); 
            }
        }
        /// <summary>
        /// Direction of the gradiant.
        /// </summary>
        [Category("Custom Options"), Description("Type of gradient - Horizontal, Vertical, etc."), Bindable(true)]
        public LinearGradientMode GradientMode
        {
            get { return m_DrawGrad.GradientMode; }
            set
            {
                m_DrawGrad.GradientMode = value;
                Invalidate();
            }
        }
        /// <summary>
        /// If true, the gradient will can from edge to edge of the control.
        /// </summary>
        [Category("Custom Options"), Description("Use the parent rect as the rect for the gradient"), Bindable(true)]
        public bool MatchParentSize
        {
            get { return m_DrawGrad.MatchParentSize; }
            set
            {
                m_DrawGrad.MatchParentSize = value;
                Invalidate();
            }
        }
        /// <summary>
        /// If sometNonActiveGrayShades, gradient is calculated from a hardcoded set of values.
        /// </summary>
        [Category("Custom Options"), Description("Choose intensities from a list of hardcoded values or Custom to set manually"), Bindable(true), System.ComponentModel.DefaultValue(SpectrumTypes.Custom)]
        public SpectrumTypes SpectrumCentering
        {
            get { return m_DrawGrad.SpectrumCentering; }
            set
            {
                m_DrawGrad.SpectrumCentering = value;
                Invalidate();
            }
        }
        // Style control.

        /// <summary>
        /// Set the side of the rounded edges.  0 for square edges.
        /// </summary>
        [Category("Custom Options"),Description("Set the side of the rounded edges.  0 for square edges."), Bindable(true)]
        public int RoundedEdgeRadius
        {
            get { return m_DrawGrad.RoundedEdgeRadius; }
            set 
            { 
                m_DrawGrad.RoundedEdgeRadius = value;    
                this.Invalidate(); 
            }
        }
        /// <summary>
        /// Set the types of border to go around a control.
        /// </summary>
        [Category("Custom Options"), Description("Set a border."), Bindable(true), System.ComponentModel.DefaultValue(NGBorderStyles.None)]
        public NGBorderStyles NGBorder
        {
            get { return m_DrawGrad.NGBorder; }
            set 
            { 
                m_DrawGrad.NGBorder = value;    
                this.Invalidate(); 
            }
        }
        /// <summary>
        /// Set the width of the border.
        /// </summary>
        [Category("Custom Options"), Description("Set the width of the border."), Bindable(true)]
        public int NGBorderWidth
        {
            get { return m_DrawGrad.NGBorderWidth; }
            set 
            { 
                m_DrawGrad.NGBorderWidth = value;    
                this.Invalidate(); 
            }
        }
        /// <summary>
        /// Set the color of the border.
        /// </summary>
        [Category("Custom Options"), Description("Set the color of the border."), Bindable(true)]
        public Color NGBorderBeginColor
        {
            get { return m_DrawGrad.NGBorderBeginColor; }
            set 
            { 
                m_DrawGrad.NGBorderBeginColor = value;    
                this.Invalidate(); 
            }
        }
//////////////////////////////////////////////////////////////////////////////
// Event handlers
//////////////////////////////////////////////////////////////////////////////
        /// <summary>
        /// Handle the resize event.
        /// </summary>
        /// <param name="eventargs"></param>
        protected override void OnResize(System.EventArgs eventargs)
        {
            try
            {
                // A size change alters the area the fill covers, so the whole panel is invalidated
                // after the base handler has raised Resize.
                base.OnResize(eventargs);
                Invalidate();
            }
            catch (Exception)
            {
                base.OnResize(eventargs);
            }
        }
        /// <summary>
        /// Handle the paint event.
        /// </summary>
        /// <param name="e"></param>
        protected override void OnPaint(PaintEventArgs e)
        {
            // base.OnPaint is called after the panel's own drawing, so handlers attached to the
            // Paint event draw on top of it.
            try
            {
                // Both colours Empty means no gradient is set, so the panel falls back to
                // BackColor. Only Color.Empty itself counts; a zero-alpha colour is still treated
                // as set.
                if (m_DrawGrad.ColorBegin == Color.Empty && m_DrawGrad.ColorEnd == Color.Empty)
                {
                    //Draw the background.
                    SolidBrush backBrush = new SolidBrush(this.BackColor);
                    e.Graphics.FillRectangle(backBrush, ClientRectangle);
                    backBrush.Dispose();

                    // Draw a border if one is selected.
                    if( m_DrawGrad.NGBorder != NGBorderStyles.None)
                    {
                        // The border is drawn after the fill so it lies on top. Only the two solid
                        // branches draw a border here; the gradient branch leaves all drawing to
                        // PaintGradientBack.
                        Pen NGPen = new Pen(m_DrawGrad.NGBorderBeginColor,m_DrawGrad.NGBorderWidth);
                        Rectangle rectBorder = ClientRectangle;
                        // Example: a 100 by 40 client area gives a border rectangle from (1,1) to
                        // (99,39). DrawRectangle reaches x + width and y + height, so a 1-pixel
                        // pen stays inside the area.
                        rectBorder.Inflate(-1, -1);
                        e.Graphics.DrawRectangle( NGPen, rectBorder );
                        NGPen.Dispose();
                    }
                }
                else if (m_DrawGrad.ColorBegin == m_DrawGrad.ColorEnd)
                {
                    //If the two colors are the same, then just use an SolidBrush
                    SolidBrush solidBrush = new SolidBrush(m_DrawGrad.ColorBegin);
                    // Equal colours skip the gradient and fill solid.
                    e.Graphics.FillRectangle(solidBrush, ClientRectangle);
                    solidBrush.Dispose();

                    // Draw a border if one is selected.
                    if( m_DrawGrad.NGBorder != NGBorderStyles.None)
                    {
                        Pen NGPen = new Pen(m_DrawGrad.NGBorderBeginColor,m_DrawGrad.NGBorderWidth);
                        Rectangle rectBorder = ClientRectangle;
                        rectBorder.Inflate(-1, -1);
                        e.Graphics.DrawRectangle( NGPen, rectBorder );
                        NGPen.Dispose();
                    }
                }
                else
                {
                    // Only two differing colours reach this branch.
                    m_DrawGrad.PaintGradientBack(this, e);
                }
            }
            catch (Exception eEx)
            {
                // Do any post processing needed here.
                CatchHandler(eEx, "GradientPanel_Paint()");
            }
            base.OnPaint(e);
        }




        /// <summary>
        /// Paint event handler.
        /// </summary>
        private void GradientPanel_Paint(object sender, PaintEventArgs e)
        {
        }

/////////////////////////////////////////////////////////////////////////////
// Catch failure
/////////////////////////////////////////////////////////////////////////////
        /// <summary>
        /// Rethrow an exception with the name of the failing function.
        /// </summary>
        /// <param name="eEx">The caught Exception. </param>
        /// <param name="sFunction">The function that caused the exception. </param>
        private void CatchHandler(Exception eEx, string sFunction)
        {
            // This method always throws, so any paint failure leaves OnPaint as a new Exception. A
            // null exception still ends in a throw carrying only the method name.
            if (eEx == null)
            {
                // Throw an exception, there's nothing we can do.
                throw new Exception(sFunction + ": No Message");
            }

            Type eType = eEx.GetType();
            // Only the original message is carried over. Example: a failure with message "x"
            // becomes "GradientPanel::GradientPanel_Paint()\nx".
            string strMessage = eEx.Message;

            //Insert the new error information
            throw new Exception("GradientPanel::" + sFunction +"\n" + strMessage);
        }
//////////////////////////////////////////////////////////////////////////////
// Resize handler
//////////////////////////////////////////////////////////////////////////////
        private void OnResize(object sender, EventArgs e)
        {
        }

    }
}

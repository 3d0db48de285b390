/*
 * Paints the panel's client area in one of three ways, chosen at each paint from the begin and end
 * colours held in a DrawGradient instance. When both colours are Color.Empty it fills with
 * BackColor. When they are equal it fills with that single colour. Otherwise it calls
 * DrawGradient.PaintGradientBack. Every public property reads and writes that instance, and each
 * setter invalidates the panel so the next OnPaint uses the new value. The two solid modes draw a
 * rectangular border themselves when a border style is set. Paint failures are rethrown as a new
 * exception naming the panel and the method.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;


namespace GalraNo.iFX.Utilities.LogViewer.Controls
{
    /// <summary>
    /// Panel that paints a solid or linear gradient background with an optional border.
    /// </summary>
    public class GradientPanel : System.Windows.Forms.Panel
    {
        /// <summary>
        /// Holds every drawing setting that the properties below expose. The panel keeps no copy of
        /// its own, so each getter returns whatever DrawGradient currently holds.
        /// </summary>
        protected DrawGradient m_DrawGrad = new DrawGradient();
        protected float [] m_testArray2 = 
                        new float[3] {			1f,
                                                2f,
                                                3f,			};

        protected float [] m_FloatArray = new float[3];

        protected ArrayList m_array = new ArrayList();

        private string[] data = new string[] { "a", "b", "c", "d", "e" };            // Array of 5 string elements
        protected string m_sTestString = "This is a test";
        protected string [] m_TestStringArray = new string[2]  {   "a",
                                                            "b"         };

        public GradientPanel()
		{
			// UserPaint makes the control draw itself, AllPaintingInWmPaint skips the separate
			// background erase, and DoubleBuffer paints off-screen first. Together they keep the
			// full fill in OnPaint from flickering when the panel resizes or repaints.
			this.SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer, true);
		}

        private void InitializeComponent()
        {
            this.Resize += new System.EventHandler(this.OnResize);
            this.Paint += new System.Windows.Forms.PaintEventHandler( this.GradientPanel_Paint );

        }

        #region OverRidden Properties from DrawGradient for Proper Design Interface 

        [Description("Relative gradient intensities.  Valid range is from 0 to 1")]
        [Bindable(true)]
        [Category("Custom Options")]
        public string SpectRelIntensities
        {
            get
            {
                return m_DrawGrad.SpectRelIntensities;
            }
            set
            {
                m_DrawGrad.SpectRelIntensities = value;
                // Invalidate queues a repaint so the new value shows without waiting for another
                // reason to redraw. Every setter below follows the same order: write to
                // DrawGradient, then invalidate.
                this.Invalidate();
            }
        }
        
        [Description("Relative gradient positions.  Valid range is from 0 to 1")]
        [Bindable(true)]
        [Category("Custom Options")]
        
        public string SpectRelPositions
        {
            get
            {
                return m_DrawGrad.SpectRelPositions;
            }
            set
            {
                m_DrawGrad.SpectRelPositions = value;
                this.Invalidate();
            }
        }

        [Description("Begining color of the linear gradient")]
        [Bindable(true)]
        [Category("Custom Options")]
        public System.Drawing.Color ColorBegin
        {
            get
            {
                return m_DrawGrad.ColorBegin;
            }
            set
            {
                m_DrawGrad.ColorBegin = value;
                this.Invalidate();
            }
        }

        [Description("Ending color of the linear gradient")]
        [Bindable(true)]
        [Category("Custom Options")]
        public System.Drawing.Color ColorEnd
        {
            get
            {
                return m_DrawGrad.ColorEnd;
            }
            set
            {
                m_DrawGrad.ColorEnd = value;
                this.Invalidate();
            }
        }

        [Description("Type of gradient - Horizontal, Vertical, etc.")]
        [Bindable(true)]
        [Category("Custom Options")]
        public LinearGradientMode GradientMode
        {
            get
            {
                return m_DrawGrad.GradientMode;
            }
            set
            {
                m_DrawGrad.GradientMode = value;
                this.Invalidate();
            }
        }

        [Description("Use the parent rect as the rect for the gradient")]
        [Bindable(true)]
        [Category("Custom Options")]
        public bool MatchParentSize
        {
            get
            {
                return m_DrawGrad.MatchParentSize;
            }
            set
            {
                m_DrawGrad.MatchParentSize = value;
                this.Invalidate();
            }
        }
        
        [Description("Choose intensities from a list of hardcoded values or Custom to set manually")]
        [Bindable(true)]
        [DefaultValue(SpectrumTypes.Custom)] 
        [Category("Custom Options")]
        public SpectrumTypes SpectrumCentering
        {
            get
            {
                return m_DrawGrad.SpectrumCentering;
            }
            set
            {
                m_DrawGrad.SpectrumCentering = value;
                this.Invalidate();
            }
        }

        [Description("Set the side of the rounded edges.  0 for square edges.")]
        [Bindable(true)]
        [Category("Custom Options")]
        public int RoundedEdgeRadius
        {
            get
            {
                return m_DrawGrad.RoundedEdgeRadius;
            }
            set
            {
                m_DrawGrad.RoundedEdgeRadius = value;
                this.Invalidate();
            }
        }

        [Description("Set a border.")]
        [Bindable(true)]
        [Category("Custom Options")]
        [DefaultValue(NGBorderStyles.None)]
        public NGBorderStyles NGBorder
        {
            get
            {
                return m_DrawGrad.NGBorder;
            }
            set
            {
                m_DrawGrad.NGBorder = value;
                this.Invalidate();
            }
        }

        [Description("Set the width of the border.")]
        [Bindable(true)]
        [Category("Custom Options")]
        public int NGBorderWidth
        {
            get
            {
                return m_DrawGrad.NGBorderWidth;
            }
            set
            {
                m_DrawGrad.NGBorderWidth = value;
                this.Invalidate();
            }
        }

        [Description("Set the color of the border.")]
        [Bindable(true)]
        [Category("Custom Options")]
        public System.Drawing.Color NGBorderBeginColor
        {
            get
            {
                return m_DrawGrad.NGBorderBeginColor;
            }
            set
            {
                m_DrawGrad.NGBorderBeginColor = value;
                this.Invalidate();
            }
        }

        #endregion // OverRidden Properties from DrawGradient

        #region #### Controller Events ####

        /// <summary>
        /// A resize invalidates only newly exposed strips by default. Invalidating the whole panel
        /// here makes the fill and border be redrawn for the new size instead of leaving the old
        /// edges in place.
        /// </summary>
        protected override void OnResize(EventArgs eventargs)
        {
            try
            {
                base.OnResize (eventargs);

                this.Invalidate();

            }
            catch( Exception )
            {
                base.OnResize (eventargs);
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            try
            {
                // Both colours being Color.Empty is the unset case, and the panel falls back to
                // its ordinary BackColor. Color equality compares more than ARGB, so a fully
                // transparent colour made with Color.FromArgb does not count as Empty here.
                if ((m_DrawGrad.ColorBegin == System.Drawing.Color.Empty) && (m_DrawGrad.ColorEnd == System.Drawing.Color.Empty))
                {

                    Brush brush = new SolidBrush(this.BackColor);

                    e.Graphics.FillRectangle(brush, this.ClientRectangle);

                    brush.Dispose();

                    // Draw Border
                    if (m_DrawGrad.NGBorder != NGBorderStyles.None)
                    {
                        // The pen width comes straight from NGBorderWidth. The rectangle shrinks
                        // by one pixel per side, so a 100 by 50 client area gives a border drawn
                        // at (1,1) sized 98 by 48, keeping the right and bottom edges inside the
                        // visible area.
                        Pen pen = new Pen(m_DrawGrad.NGBorderBeginColor, m_DrawGrad.NGBorderWidth);
                        Rectangle rect = this.ClientRectangle;
                        rect.Inflate(-1, -1);
                        e.Graphics.DrawRectangle(pen, rect);
                        pen.Dispose();
                    }
                }
                else if (m_DrawGrad.ColorBegin == m_DrawGrad.ColorEnd)
                {
                    Brush brush = new SolidBrush(m_DrawGrad.ColorBegin);

                    e.Graphics.FillRectangle(brush, this.ClientRectangle);

                    brush.Dispose();

                    // Draw Border
                    if (m_DrawGrad.NGBorder != NGBorderStyles.None)
                    {
                        Pen pen = new Pen(m_DrawGrad.NGBorderBeginColor, m_DrawGrad.NGBorderWidth);
                        Rectangle rect = this.ClientRectangle;
                        rect.Inflate(-1, -1);
                        e.Graphics.DrawRectangle(pen, rect);
                        pen.Dispose();
                    }
                }
                else
                {
                    // Differing colours, including one Empty and one set, go to DrawGradient
                    // together with the panel and the paint arguments. No border is drawn by this
                    // method in that case.
                    m_DrawGrad.PaintGradientBack(this, e);
                }

            }
            catch( Exception cc )
            {
                // CatchHandler throws on every path. After a failure, base.OnPaint below is
                // therefore skipped and Paint event handlers are not raised for this paint.
                CatchHandler( cc, "GradientPanel_Paint()" );
            }
            // This runs after the custom fill, so any handlers of the Paint event draw on top of
            // the background.
            base.OnPaint( e );
        }

        
        #region GradientPanel Events

        private void GradientPanel_Paint(object sender, PaintEventArgs e)
        {

        }

        #endregion
        #endregion

        #region Utility

        /// <summary>
        /// Builds a new exception whose message is "GradientPanel::", the function name, a newline
        /// and the original message, then throws it. A null exception also throws, with only the
        /// function name and a fixed text, so the method never returns normally.
        /// </summary>
        private void CatchHandler(Exception eEx, string sFunction)
        {
            if (null == eEx)
                throw new Exception(sFunction + ": No Message");

            System.Type t = eEx.GetType();

            string sHold = eEx.Message;

            throw new Exception( "GradientPanel::" + sFunction + "\n" + sHold );
        }

        #endregion

        #region #### Publics ####

        #region Testing

        #region OnResize Testing
        
        private void OnResize(object sender, System.EventArgs e)
        {

        }

        #endregion

        #endregion

        #endregion


    }
}

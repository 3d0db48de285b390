using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;

namespace GalraNo.iFX.Utilities.LogViewer.Controls
{
    /// <summary>
    /// This control is a label wiith a gradient option available for drawing 
    /// the background.
    /// </summary>
    public class GradientLabel : System.Windows.Forms.Label
    {
        #region Member Variables
        /// <summary>
        /// All gradient, border and rounding settings live in this helper; the properties below
        /// only forward to it and repaint.
        /// </summary>
        protected DrawGradient m_DrawGrad = new DrawGradient();
        /// <summary>
        /// Stored only; nothing in this class reads it, so changing it does not alter how text is
        /// laid out or painted.
        /// </summary>
        private bool m_bWordWrap = true;
        #endregion

        #region Constructors
        /// <summary>
        /// Class constructor
        /// </summary>
        public GradientLabel()
        {
        }
        #endregion

        #region Properties
        /// <summary>
        /// Relative gradient intensities               (get/set).
        /// </summary>
        /// <returns>
        /// string
        /// </returns>
        [Category("Custom Options"),
        Bindable(true),
        Description("Relative gradient intensities.  Valid range is from 0 to 1")]
        public string SpectRelIntensities
        {
            get
            {
                return m_DrawGrad.SpectRelIntensities;
            }
            set
            {
                m_DrawGrad.SpectRelIntensities = value;
                // Invalidate forces a repaint so the designer and the running form show the new
                // intensities at once.
                this.Invalidate();
            }
        }

        /// <summary>
        /// Relative gradient positions             (get/set). 
        /// </summary>
        /// <returns>
        /// string
        /// </returns>
         [Category("Custom Options"),
        Bindable(true),
        Description("Relative gradient positions.  Valid range is from 0 to 1")]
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
        /// <summary>
        /// Holds the beginning color of the gradient    (get/set).
        /// </summary>
        /// <returns>
        /// Color
        /// </returns>
         [Category("Custom Options"),
        Bindable(true),
        Description("Begining color of the linear gradient")]
        public Color ColorBegin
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

        /// <summary>
        /// Holds the ending color of the gradient    (get/set).
        /// </summary>
        /// <returns>
        /// Color
        /// </returns>
        [Category("Custom Options"),
        Bindable(true),
        Description("Ending color of the linear gradient")]
        public Color ColorEnd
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

        /// <summary>
        /// Holds the gradient mode            (get/set).
        /// </summary>
        /// <returns>
        /// LinearGradientMode
        /// </returns>
         [Category("Custom Options"),
        Bindable(true),
        Description("Type of gradient - Horizontal, Vertical, etc.")]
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

        /// <summary>
        /// Sets the rect to be the as the parent             (get/set).
        /// </summary>
        /// <returns>
        /// bool
        /// </returns>
        [Category("Custom Options"),
        Bindable(true),
        Description("Use the parent rect as the rect for the gradient")]
        public bool MatchParentSize
        {
            get
            {
                return m_DrawGrad.MatchParentSize;
            }
            set
            {
                // When true, the helper sizes the gradient from the parent's rectangle rather than
                // this label's own, so the gradient can line up across neighbouring controls.
                m_DrawGrad.MatchParentSize = value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// Sets the who the colors should be arranged within the rect object      (get/set).
        /// </summary>
        /// <returns>
        /// SpectrumTypes
        /// </returns>
        [Category("Custom Options"),
        Bindable(true),
        Description("Choose intensities from a list of hardcoded values or Custom to set manually")]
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


        /// <summary>
        /// Sets the amount to round the edges.  0 to set square edges     (get/set).
        /// </summary>
        /// <returns> 
        /// int
        /// </returns>
        [Category("Custom Options"),
        Bindable(true),
        Description("Set the side of the rounded edges.  0 for square edges.")]
        public int RoundedEdgeRadius
        {
            get
            {
                return m_DrawGrad.RoundedEdgeRadius;
            }
            set
            {
                // Only the gradient path drawn by the helper uses this radius; the two solid fill
                // branches in OnPaintBackground always draw square corners.
                m_DrawGrad.RoundedEdgeRadius = value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// Sets the kind of border                    (get/set).
        /// </summary>
        /// <returns>
        /// NGBorderStyles
        /// </returns>
        [Category("Custom Options"),
        Bindable(true),
        DefaultValue(NGBorderStyles.None),
        Description("Set a border.")]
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

        /// <summary>
        /// Sets the width of the border             (get/set).
        /// </summary>
        /// <returns>
        /// int 
        /// </returns>
        [Category("Custom Options"),
        Bindable(true),
        Description("Set the width of the border.")]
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

        /// <summary>
        /// Sets the color of the border                  (get/set).
        /// </summary>
        /// <returns>
        /// Color
        /// </returns>
        [Category("Custom Options"),
        Bindable(true),
        Description("Set the color of the border.")]
        public Color NGBorderBeginColor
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
       
        /// <summary>
        /// Turns word wrapping on and off.  Default is true     (get/set)
        /// </summary>
        /// <returns>
        /// bool 
        /// </returns>
        public bool WordWrap
        {
            get
            {
                return m_bWordWrap;
            }
            set
            {
                m_bWordWrap = value;
            }
        }
        #endregion

        #region Methods
        /// <summary>
        /// Paints the gradient background for the label        (event overide).      
        /// </summary>
        /// <param name="pevent">Contains information for paint event</param>
         protected override void OnPaintBackground(PaintEventArgs pevent)
        {
            // The base call runs first so the default background is in place before the custom
            // fill is painted over it.
            base.OnPaintBackground(pevent);

            // With both colours empty no gradient is configured, so the control falls back to its
            // ordinary BackColor.
            if (m_DrawGrad.ColorBegin == Color.Empty && m_DrawGrad.ColorEnd == Color.Empty)
            {
                Brush backgroundBrush = new SolidBrush(BackColor);
                // Only the clip rectangle is filled, which is the invalidated area rather than the
                // whole control on partial repaints.
                pevent.Graphics.FillRectangle(backgroundBrush, pevent.ClipRectangle);
                backgroundBrush.Dispose();
                
                if(m_DrawGrad.NGBorder != NGBorderStyles.None)
                {
                    Pen BorderPen = new Pen(m_DrawGrad.NGBorderBeginColor, m_DrawGrad.NGBorderWidth);
                    // The border is drawn on the clip rectangle too, so after a partial repaint it
                    // can appear around the invalidated area instead of the control's edge.
                    pevent.Graphics.DrawRectangle(BorderPen, pevent.ClipRectangle);
                    BorderPen.Dispose();
                }
            }
            else if (m_DrawGrad.ColorBegin == m_DrawGrad.ColorEnd)
            {
                Brush backgroundBrush = new SolidBrush(m_DrawGrad.ColorBegin);
                pevent.Graphics.FillRectangle(backgroundBrush, pevent.ClipRectangle);
                backgroundBrush.Dispose();

                if(m_DrawGrad.NGBorder != NGBorderStyles.None)
                {
                    Pen BorderPen = new Pen(m_DrawGrad.NGBorderBeginColor , m_DrawGrad.NGBorderWidth);
                    pevent.Graphics.DrawRectangle(BorderPen, pevent.ClipRectangle);
                    BorderPen.Dispose();
                }
            }
            else
            {
                // Only here do the gradient mode, spectrum, rounded edges and border settings of
                // the helper take effect.
                m_DrawGrad.PaintGradientBack(this, pevent);
            }
        }


        /// <summary>
        /// Handles self errors
        /// </summary>
        /// <param name="eEx"></param>
        /// <param name="sFunction"></param>
        private void CatchHandler(Exception eEx, string sFunction)
        {
            // Every call ends in a throw; a null exception still produces a message carrying the
            // function name.
            if (eEx == null)
            {
                throw new Exception(sFunction + ": No Message");
            }
            else
            {
                Type tExceptionType = eEx.GetType();
                string strMsg = eEx.Message;
                
                // The original exception type and stack are not kept; only its message is carried,
                // prefixed with the class and function name.
                throw new Exception("GradientLabel::" + sFunction + "\n" + strMsg);
            }
        }
        #endregion
    } // End of class GradientLabel

} // End of namespace GalraNo.iFX.Utilities.LogViewer.Controls

/*
 * A Splitter that paints its background as a flat color or through a DrawGradient object, and
 * swaps in hot-track colors and borders while the mouse is over it. WndProc hands each message to
 * ProcessWinMessage. That method turns the first WM_MOUSEMOVE into HotTrackEnter and WM_MOUSELEAVE
 * into HotTrackExit, guarded by _bMouseEntered. HotTrackEnter saves current values into the _c
 * fields before overwriting them with the _h fields, and HotTrackExit writes them back, so the two
 * must test the same conditions. OnPaintBackground reads the gradient object's current state to
 * choose between a solid fill and a gradient, and ReadOnly turns off hot tracking and Click.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

namespace GalraNo.iFX.Utilities.LogViewer.Controls
{
    public class NGSplitter : Splitter
    {
        /// <summary>
        /// Windows message ids tested in ProcessWinMessage; only these two drive hot tracking, and
        /// all other messages pass through to the base class untouched.
        /// </summary>
        private const int WM_MOUSEMOVE = 0x0200;
        private const int WM_MOUSELEAVE = 0x02A3;

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// The _h fields hold the hot-track settings from the HotTrack properties; Color.Empty, or
        /// NGBorderStyles.None for the style, means that part is left unchanged on hover.
        /// </summary>
        private Color _hBackColor = Color.Empty;
        private Color _hColorBegin = Color.Empty;
        private Color _hColorEnd = Color.Empty;
        /// <summary>
        /// The _c fields hold the values in effect before hovering; HotTrackEnter saves them and
        /// HotTrackExit writes them back.
        /// </summary>
        private Color _cColorBegin = Color.Empty;
        private Color _cColorEnd = Color.Empty;
        private Color _cBackColor = Color.Empty;
        /// <summary>
        /// True from the first mouse move over the control until the next mouse leave, so Enter and
        /// Exit each run once per visit.
        /// </summary>
        private bool _bMouseEntered;
        private Color _hBorderColor = Color.Empty;
        private int _hBorderSize = 1;
        private NGBorderStyles _hBorderStyle = NGBorderStyles.None;
        private Color _cBorderColor = Color.Empty;
        private int _cBorderSize = 1;
        private NGBorderStyles _cBorderStyle = NGBorderStyles.None;

        /// <summary>
        /// Checked only by the hover handlers and OnClick.
        /// </summary>
        private bool _bReadOnly;
        /// <summary>
        /// Holds the colors, border and gradient options that OnPaintBackground paints with; the
        /// Custom Options properties read and write it directly, and hot tracking swaps values
        /// inside it.
        /// </summary>
        private DrawGradient _gradientObj = new DrawGradient();

        #region constructors

        /// <summary>
        /// constructor
        /// </summary>
        public NGSplitter()
        {
            // Gather the current colors from the base class.
            _cColorBegin = _gradientObj.ColorBegin;
            // Snapshot the gradient object's starting values so the _c fields hold real values
            // even before the first hover.
            _cColorEnd = _gradientObj.ColorEnd;
            _cBackColor = this.BackColor;
            _cBorderColor = _gradientObj.NGBorderBeginColor;
            _cBorderSize = _gradientObj.NGBorderWidth;
            _cBorderStyle = _gradientObj.NGBorder;

            //Set their defaults.
            this.ColorBegin = Color.Empty;
            // With ColorBegin and ColorEnd Empty, OnPaintBackground takes the BackColor branch by
            // default. With HotTrackBackColor Empty and both hot colors set to Highlight, a
            // default hover sets begin and end to Highlight, and the equal-colors branch fills
            // that solid; the border is untouched because the hot style is None.
            this.ColorEnd = Color.Empty;
            this.HotTrackBackColor = Color.Empty;
            this.HotTrackBorderColor = Color.Black;
            // The HotTrackBorderSize setter throws for values below 1, so this default must stay
            // at 1 or more.
            this.HotTrackBorderSize=1;
            this.HotTrackBorderStyle = NGBorderStyles.None;
            this.HotTrackColorBegin = SystemColors.Highlight;
            this.HotTrackColorEnd = SystemColors.Highlight;
        }

        #endregion

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            // components is assigned only in InitializeComponent, hence the null check before
            // disposing it.
            if( disposing )
            {
                if(components != null)
                    components.Dispose();
            }
            base.Dispose( disposing );
        }
        /// <summary>
        /// Masks off the upper half; LowWord(0x00120034) gives 0x0034.
        /// </summary>
        public static ushort LowWord(uint value) 
        {
            return (ushort)(value & 0xFFFF);			
        }

        /// <summary>
        /// Shifts the upper half down; HighWord(0x00120034) gives 0x0012.
        /// </summary>
        public static ushort HighWord(uint value) 
        {
            return (ushort)(value >> 16);					
        }

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
        }

        #region methods
        private void HotTrackEnter()
        {
            // A read-only control keeps its normal look on hover.
            if(this.ReadOnly)
                return;

            // Each block below saves the current value into a _c field before overwriting it;
            // HotTrackExit restores using the same tests, so any new block here needs a matching
            // one there.
            if (this._hBackColor != Color.Empty)
            {
                this._cBackColor = this.BackColor;
                this.BackColor=this._hBackColor;
            }

            // A full hot gradient needs both colors set; if only one is set, control falls to the
            // back-color case.
            if (this._hColorBegin != Color.Empty && this._hColorEnd != Color.Empty)
            {
                this._cColorBegin=this._gradientObj.ColorBegin;
                this._gradientObj.ColorBegin=this._hColorBegin;

                this._cColorEnd = this._gradientObj.ColorEnd;
                this._gradientObj.ColorEnd=this._hColorEnd;
            }
            else if (this._hBackColor != Color.Empty)
            {
                // The hot back color is used for both ends, so begin equals end and
                // OnPaintBackground fills it solid instead of calling PaintGradientBack.
                this._cColorBegin=this._gradientObj.ColorBegin;
                this._gradientObj.ColorBegin=this._hBackColor;

                this._cColorEnd = this._gradientObj.ColorEnd;
                this._gradientObj.ColorEnd=this._hBackColor;
            }

            // Border width and style change only when a hot style is chosen, and the border color
            // changes only if HotTrackBorderColor is also set; otherwise the current color is
            // kept.
            if (this._hBorderStyle != NGBorderStyles.None)
            {
                this._cBorderSize=this._gradientObj.NGBorderWidth;
                this._gradientObj.NGBorderWidth=this._hBorderSize;

                this._cBorderStyle=this._gradientObj.NGBorder;
                this._gradientObj.NGBorder=this._hBorderStyle;

                if (this._hBorderColor != Color.Empty)
                {
                    this._cBorderColor = this._gradientObj.NGBorderBeginColor;
                    this._gradientObj.NGBorderBeginColor = this._hBorderColor;
                }
            }

            // Repaint so OnPaintBackground picks up the swapped values.
            this.Invalidate();
        }
        private void HotTrackExit()
        {
            if(this.ReadOnly)
                return;

            // Restores the value saved on entry; this only matches if the hot-track settings have
            // not changed since HotTrackEnter ran.
            if (this._hBackColor != Color.Empty)
            {
                this.BackColor=this._cBackColor;
            }

            if (this._hColorBegin != Color.Empty && this._hColorEnd != Color.Empty)
            {
                this._gradientObj.ColorBegin=this._cColorBegin;
                this._gradientObj.ColorEnd=this._cColorEnd;
            }
            else if (this._hBackColor != Color.Empty)
            {
                this._gradientObj.ColorBegin=this._cColorBegin;
                this._gradientObj.ColorEnd=this._cColorEnd;
            }

            if (this._hBorderStyle != NGBorderStyles.None)
            {
                this._gradientObj.NGBorderWidth=this._cBorderSize;
                this._gradientObj.NGBorder=this._cBorderStyle;

                if (this._hBorderColor != Color.Empty)
                {
                    this._gradientObj.NGBorderBeginColor = this._cBorderColor;
                }
            }

            this.Invalidate();
        }

        /// <summary>
        /// base.OnClick raises the Click event, so returning first suppresses Click while ReadOnly.
        /// </summary>
        protected override void OnClick(EventArgs e)
        {
            if(this.ReadOnly)
                return;
            
            base.OnClick (e);
        }


        protected override void WndProc(ref Message m)
        {
            // Exceptions from the hot-track handling are dropped here, so base.WndProc below still
            // processes the message.
            try
            {
                this.ProcessWinMessage(m);
            }
            catch(Exception)
            {
            }
            base.WndProc (ref m);
        }
		
        /// <summary>
        /// Reads only m.Msg; Message is a struct passed by value, so nothing here alters or
        /// consumes the message.
        /// </summary>
        public void ProcessWinMessage(Message m)
        {
            try
            {

                switch (m.Msg)
                {
                    case WM_MOUSEMOVE:
                        // Only the first move after entering triggers HotTrackEnter; later moves
                        // are ignored until a leave resets the flag.
                        if (!_bMouseEntered)
                        {
                            this.HotTrackEnter();
                            _bMouseEntered = true;
                        }
                        break;
                    case WM_MOUSELEAVE:
                        if (_bMouseEntered)
                        {
                            // The flag is cleared before HotTrackExit, so an exception inside it
                            // does not leave the control marked as entered.
                            _bMouseEntered = false;
                            this.HotTrackExit();
                        }
                        break;
                }
            }
            catch(Exception ex)
            {
                throw ex;
            }
        }

        protected override  void OnPaintBackground(PaintEventArgs pevent)
        {   
			
            // The base background is painted first and then overdrawn by one of three cases,
            // chosen from the gradient object's current colors.
            base.OnPaintBackground (pevent);
			
            // With both ends Empty, no gradient is set, so the control fills with BackColor (which
            // hot tracking may have replaced) and adds an optional border.
            if(_gradientObj.ColorBegin==Color.Empty&&_gradientObj.ColorEnd==Color.Empty)
            {
                Brush brush=new SolidBrush(this.BackColor);
                // Only the invalidated clip area is filled, while the border uses ClientRectangle
                // so it is drawn at full size.
                pevent.Graphics.FillRectangle(brush,pevent.ClipRectangle);
                brush.Dispose();

                if(_gradientObj.NGBorder != NGBorderStyles.None)
                {
                    Pen borderPen=new Pen(_gradientObj.NGBorderBeginColor,_gradientObj.NGBorderWidth);
                    pevent.Graphics.DrawRectangle(borderPen,this.ClientRectangle);
                    borderPen.Dispose();
                }
                return;
            }
            else if(_gradientObj.ColorBegin==_gradientObj.ColorEnd)
            {
                // Equal ends, such as both Highlight during a default hover, are filled solid. A
                // pair with only one end Empty counts as unequal and goes to PaintGradientBack.
                Brush brush=new SolidBrush(_gradientObj.ColorBegin);
                pevent.Graphics.FillRectangle(brush,pevent.ClipRectangle);
                brush.Dispose();

                if(_gradientObj.NGBorder != NGBorderStyles.None)
                {
                    Pen borderPen=new Pen(_gradientObj.NGBorderBeginColor,_gradientObj.NGBorderWidth);
                    pevent.Graphics.DrawRectangle(borderPen,this.ClientRectangle);
                    borderPen.Dispose();
                }
                return;
            }

            // Differing colors are handed to the gradient object, which paints this control's
            // background.
            _gradientObj.PaintGradientBack(this,pevent);
        }

        #endregion


        #region properties

        /// <summary>
        /// Background color of the hot tracking control
        /// </summary>
        [Category("Hot Tracking"),Description("Background color of the hot tracking control")]
        [Bindable(true)]
        public Color HotTrackBackColor
        {
            // The hot-track setters only store the value and do not repaint; the change takes
            // effect on the next HotTrackEnter.
            get { return _hBackColor; }
            set { _hBackColor = value; }
        }

        /// <summary>
        /// Beginning color of the hot tracking linear gradient
        /// </summary>
        [Category("Hot Tracking"),Description("Beginning color of the hot tracking linear gradient")]
        [Bindable(true)]
        public Color HotTrackColorBegin
        {
            get { return _hColorBegin; }
            set 
            {
                _hColorBegin = value;
            }
        }

        /// <summary>
        /// Ending color of the hot tracking linear gradient
        /// </summary>
        [Category("Hot Tracking"),Description("Ending color of the hot tracking linear gradient")]
        [Bindable(true)]
        public Color HotTrackColorEnd
        {
            get { return _hColorEnd; }
            set 
            {
                _hColorEnd = value;
            }
        }

        /// <summary>
        /// Set a hot tracking border.
        /// </summary>
        [Category("Hot Tracking"),Description("Set a hot tracking border."),DefaultValue(NGBorderStyles.None)]
        [Bindable(true)]
        public NGBorderStyles HotTrackBorderStyle
        { 
            get{ return this._hBorderStyle;}
            set 
            {
                _hBorderStyle = value;
            }
        }
		
        /// <summary>
        /// Set the size of the hot tracking border.
        /// </summary>
        [Category("Hot Tracking"),Description("Set the size of the hot tracking border.")]
        [Bindable(true)]
        public int HotTrackBorderSize
        {
            get { return this._hBorderSize; }
            set
            {
                // Sizes below 1 are rejected with a plain Exception.
                if(value < 1)
                    throw new Exception("Invalid border size value.");
                this._hBorderSize = value;
            }
        }

        /// <summary>
        /// Set the color of the hot tracking border.
        /// </summary>
        [Category("Hot Tracking"),Description("Set the color of the hot tracking border.")]
        [Bindable(true)]
        public Color HotTrackBorderColor
        {
            get { return this._hBorderColor; }
            set { this._hBorderColor = value; }
        }

        /// <summary>
        /// Setting this does not repaint or undo a hover already in effect.
        /// </summary>
        public bool ReadOnly
        {
            get{return _bReadOnly;}
            set{_bReadOnly=value;}
        }

        /// <summary>
        /// Relative gradient intensities.
        /// Valid range is from 0 to 1
        /// </summary>
        [Category("Custom Options"),Description("Relative gradient intensities.  Valid range is from 0 to 1")]
        [Bindable(true)]
        public string SpectRelIntensities
        {
            // These Custom Options properties forward straight to the gradient object, then
            // Invalidate so the change shows at once.
            get{return _gradientObj.SpectRelIntensities;}
            set
            {
                _gradientObj.SpectRelIntensities=value;
                Invalidate();
            }
        }

        /// <summary>
        /// Relative gradient positions.
        /// Valid range is from 0 to 1
        /// </summary>
        [Category("Custom Options"),Description("Relative gradient positions.  Valid range is from 0 to 1")]
        [Bindable(true)]
        public string SpectRelPositions
        {
            get{return _gradientObj.SpectRelPositions;}
            set
            {
                _gradientObj.SpectRelPositions=value;
                Invalidate();
            }
        }

        /// <summary>
        /// begining color of the linear gradient.
        /// </summary>
        [Category("Custom Options"),Description("Begining color of the linear gradient")]
        [Bindable(true)]
        public Color ColorBegin
        {
            get { return _gradientObj.ColorBegin; }
            set
            {
                // Setting this while hovered writes the gradient object directly, and HotTrackExit
                // may later overwrite it with the value saved on entry.
                _gradientObj.ColorBegin = value;
                Invalidate();
            }
        }

        /// <summary>
        /// ending color of the linear gradient.
        /// </summary>
        [Category("Custom Options"),Description("Ending color of the linear gradient")]
        [Bindable(true)]
        public Color ColorEnd
        {
            get { return _gradientObj.ColorEnd; }
            set
            {
                _gradientObj.ColorEnd = value;
                Invalidate();
            }
        }

        /// <summary>
        /// type of gradient.
        /// </summary>
        [Category("Custom Options"),Description("Type of gradient - Horizontal, Vertical, etc.")]
        [Bindable(true)]
        public System.Drawing.Drawing2D.LinearGradientMode GradientMode
        {
            get { return _gradientObj.GradientMode; }

            set
            {
                _gradientObj.GradientMode=value;
                Invalidate();
            }
        }

        /// <summary>
        /// Use the parent rect as the rect for the gradient.
        /// </summary>
        [Category("Custom Options"),Description("Use the parent rect as the rect for the gradient")]
        [Bindable(true)]
        public bool MatchParentSize
        {
            get { return _gradientObj.MatchParentSize; }

            set
            {
                _gradientObj.MatchParentSize=value;
                Invalidate();
            }
        }

        /// <summary>
        /// Choose intensities from a list of hardcoded values or Custom to set manually.
        /// </summary>
        [Category("Custom Options"),Description("Choose intensities from a list of hardcoded values or Custom to set manually"),DefaultValue(SpectrumTypes.Custom)]
        [Bindable(true)]
        public SpectrumTypes SpectrumCentering
        {
            get{ return _gradientObj.SpectrumCentering;}

            set
            {
                _gradientObj.SpectrumCentering=value;
                this.Invalidate();
            }
        }
        /// <summary>
        /// Set the radis of the rounded edges.  Set to 0 for square edges.
        /// </summary>
        [Category("Custom Options"),Description("Set the side of the rounded edges.  0 for square edges.")]
        [Bindable(true)]
        public int RoundedEdgeRadius
        {
            get{ return _gradientObj.RoundedEdgeRadius;}

            set
            {
                // Passed to the gradient object without a range check here.
                _gradientObj.RoundedEdgeRadius = value;
                Invalidate();
            }
        }

        /// <summary>
        /// Set a border.
        /// </summary>
        [Category("Custom Options"),Description("Set a border."),DefaultValue(NGBorderStyles.None)]
        [Bindable(true)]
        public NGBorderStyles NGBorder
        { 
            get{ return this._gradientObj.NGBorder;}
            set 
            {
                // OnPaintBackground tests this value before drawing a border in its two solid-fill
                // cases.
                _gradientObj.NGBorder=value;
                this.Invalidate();
            }
        }
		
        /// <summary>
        /// Set the size of the border.
        /// </summary>
        [Category("Custom Options"),Description("Set the width of the border.")]
        [Bindable(true)]
        public int NGBorderWidth
        {
            get { return this._gradientObj.NGBorderWidth; }
            set
            {
                this._gradientObj.NGBorderWidth= value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// Set the color of the border.
        /// </summary>
        [Category("Custom Options"),Description("Set the color of the border.")]
        [Bindable(true)]
        public Color NGBorderBeginColor
        {
            get { return this._gradientObj.NGBorderBeginColor; }
            set
            {
                this._gradientObj.NGBorderBeginColor=value;
                this.Invalidate();
            }
        }
        #endregion properties
    }
}

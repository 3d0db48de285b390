/*
 * Paints a flow layout panel's background as its BackColor, a solid colour or a linear gradient,
 * and switches to hot-track colours while the cursor is over the panel or its children. Raw
 * mouse-move and mouse-leave messages in WndProc, plus the MouseLeave event of each added child,
 * drive a single entered flag. That flag makes HotTrackEnter run once per visit, and HotTrackExit
 * run once the cursor is outside the client rectangle. Entering saves the current colours into the
 * _c fields before applying the _h ones, and exiting writes them back, so entry and exit must
 * alternate.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.ComponentModel;

namespace GalraNo.iFX.Utilities.LogViewer.Controls
{
    /// <summary>
    /// FlowLayoutPanel that paints its own solid or gradient background and swaps in hot-track
    /// colours while the mouse is over it. It has no border handling; child controls only report
    /// when the mouse leaves them.
    /// </summary>
    public class HotTrackFlowLayoutControl : System.Windows.Forms.FlowLayoutPanel
    {
        /// <summary>
        /// These are Win32 mouse message identifiers; WndProc switches on them.
        /// </summary>
        private const int WM_MOUSEMOVE = 0x0200;
        private const int WM_MOUSELEAVE = 0x02A3;

        private System.ComponentModel.IContainer components;

        #region Form Designer generated code

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }

            base.Dispose(disposing);
        }

        #endregion

        #region Constructor

        public HotTrackFlowLayoutControl()
        {
            this.InitializeComponent();
            // Reserves three pixels on every side between the panel edge and the flowed child
            // controls.
            this.Padding = new Padding(3);

        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }

        #region Utilities

        /// <summary>
        /// Splits a 32-bit value into its 16-bit halves. For example, 0x00120034 gives a low word
        /// of 0x0034 and a high word of 0x0012.
        /// </summary>
        public static ushort LowWord(uint value)
        {
            return (ushort)(value & 0xFFFF);
        }

        public static ushort HighWord(uint value)
        {
            return (ushort)(value >> 16);
        }

        #endregion

        #endregion

        #region Hot Track Properties and Variables

        /// <summary>
        /// These are the gradient end colours read by OnPaintBackground. When both are Color.Empty,
        /// the background is painted with BackColor.
        /// </summary>
        private Color _colorBegin = Color.Empty;
        private Color _colorEnd = Color.Empty;
        /// <summary>
        /// The _h fields hold the hot-track colours set through the properties. Color.Empty means
        /// that part is left unchanged on entry.
        /// </summary>
        private Color _hBackColor = Color.Empty;
        private Color _hColorBegin = Color.Empty;
        private Color _hColorEnd = Color.Empty;
        /// <summary>
        /// The _c fields hold the values saved by HotTrackEnter so that HotTrackExit can restore
        /// them.
        /// </summary>
        private Color _cColorBegin = Color.Empty;
        private Color _cColorEnd = Color.Empty;
        private Color _cBackColor = Color.Empty;
        /// <summary>
        /// Sets the direction of the linear gradient brush. No property changes it, so the gradient
        /// is always vertical.
        /// </summary>
        private LinearGradientMode _gradientDirection = LinearGradientMode.Vertical;

        #endregion

        /// <summary>
        /// True between HotTrackEnter and the matching exit. It stops repeated mouse moves from
        /// entering again, which would overwrite the saved colours with the hot ones.
        /// </summary>
        private bool _bMouseEntered;

        #region Controller Events

        protected override void OnResize(EventArgs e)
        {
            try
            {
                base.OnResize(e);
                // Repaints the whole area after a resize, so the gradient is stretched to the new
                // size rather than drawn only in the newly exposed strip.
                this.Invalidate();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Paints over the base background using the same three cases as GradientPanel: BackColor
        /// when both ends are Empty, one solid brush when the ends are equal, and a gradient along
        /// _gradientDirection otherwise. Exceptions are swallowed, so a failed paint leaves
        /// whatever the base drew.
        /// </summary>
        protected override void OnPaintBackground(PaintEventArgs pevent)
        {
            try
            {
                base.OnPaintBackground(pevent);

                if ((_colorBegin == Color.Empty) && (_colorEnd == Color.Empty))
                {
                    Brush brush = new SolidBrush(this.BackColor);

                    pevent.Graphics.FillRectangle(brush, this.ClientRectangle);

                    brush.Dispose();
                }
                else if (_colorBegin == _colorEnd)
                {
                    Brush brush = new SolidBrush(_colorBegin);

                    pevent.Graphics.FillRectangle(brush, this.ClientRectangle);

                    brush.Dispose();
                }
                else
                {
                    // LinearGradientBrush throws for a rectangle of zero width or height. A
                    // collapsed panel therefore ends up with only the base background, because the
                    // catch below swallows that exception.
                    LinearGradientBrush lgb = new LinearGradientBrush(
                        this.ClientRectangle,
                        _colorBegin,
                        _colorEnd,
                        _gradientDirection);

                    pevent.Graphics.FillRectangle(lgb, this.ClientRectangle);

                    lgb.Dispose();
                }
            }
            catch (Exception)
            {
            }
        }

        protected override void WndProc(ref Message m)
        {
            switch (m.Msg)
            {
                case WM_MOUSEMOVE:
                    if (!_bMouseEntered)
                    {
                        HotTrackEnter();
                        _bMouseEntered = true;
                    }
                    break;
                case WM_MOUSELEAVE:
                    // Windows also sends WM_MOUSELEAVE when the cursor moves onto a child window.
                    // Checking the current cursor position keeps the hot state while the cursor is
                    // still inside the client rectangle.
                    Point p = this.PointToClient(System.Windows.Forms.Cursor.Position);

                    if (!this.ClientRectangle.Contains(p))
                    {
                        _bMouseEntered = false;
                        HotTrackExit();
                    }
                    break;
            }
            // The base always receives the message after the hot-track switch, so the normal
            // MouseMove and MouseLeave events still fire.
            base.WndProc(ref m);
        }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            // While the cursor is over a child, the panel receives no further leave message of its
            // own. Each child's MouseLeave therefore performs the outside check when the cursor
            // exits through that child.
            e.Control.MouseLeave += this.Child_MouseLeave;
        }

        protected override void OnControlRemoved(ControlEventArgs e)
        {
            e.Control.MouseLeave -= this.Child_MouseLeave;
            base.OnControlRemoved(e);
        }

        private void Child_MouseLeave(object sender, EventArgs e)
        {
            Point p = this.PointToClient(System.Windows.Forms.Cursor.Position);

            // Requiring the flag means that leaving several children in turn calls HotTrackExit
            // only once.
            if (_bMouseEntered && !this.ClientRectangle.Contains(p))
            {
                _bMouseEntered = false;
                HotTrackExit();
            }
        }

        private void HotTrackEnter()
        {
            // BackColor is swapped only when a hot back colour is set, and the current value is
            // saved first.
            if (_hBackColor != Color.Empty)
            {
                _cBackColor = base.BackColor;
                base.BackColor = _hBackColor;
            }
            if (_hColorBegin != Color.Empty && _hColorEnd != Color.Empty)
            {
                _cColorBegin = this.ColorBegin;
                this.ColorBegin = _hColorBegin;
                _cColorEnd = this.ColorEnd;
                this.ColorEnd = _hColorEnd;
            }
            else if (_hBackColor != Color.Empty)
            {
                _cColorBegin = this.ColorBegin;
                this.ColorBegin = _hBackColor;
                _cColorEnd = this.ColorEnd;
                this.ColorEnd = _hBackColor;
            }
        }
        /// <summary>
        /// Restores the values under the same conditions HotTrackEnter used. The conditions are
        /// evaluated again now, so any HotTrack property changed while the panel is hot decides
        /// what gets restored.
        /// </summary>
        private void HotTrackExit()
        {
            if (_hBackColor != Color.Empty)
            {
                base.BackColor = _cBackColor;
            }
            if (_hColorBegin != Color.Empty && _hColorEnd != Color.Empty)
            {
                this.ColorBegin = _cColorBegin;
                ColorEnd = _cColorEnd;
            }
            else if (_hBackColor != Color.Empty)
            {
                ColorBegin = _cColorBegin;
                this.ColorEnd = _cColorEnd;
            }
        }

        /// <summary>
        /// Enters the hot state from code and sets the flag, so the next real mouse move does not
        /// enter again.
        /// </summary>
        public void ForceHotTrackStart()
        {
            HotTrackEnter();
            _bMouseEntered = true;
        }

        /// <summary>
        /// Restores the saved colours but leaves _bMouseEntered set. A following mouse move will
        /// not re-enter until a leave message clears the flag.
        /// </summary>
        public void ForceHotTrackStop()
        {
            HotTrackExit();
        }

        #endregion

        #region Properties

        /// <summary>
        /// The hot-track setters only store the value. It takes effect at the next HotTrackEnter,
        /// not while the panel is already hot.
        /// </summary>
        [Description("Background color of the hot tracking control")]
        [Bindable(true)]
        [Category("Hot Tracking")]
        public Color HotTrackBackColor
        {
            get
            {
                return this._hBackColor;
            }
            set
            {
                this._hBackColor = value;
            }
        }

        [Description("Beginning color of the hot tracking linear gradient")]
        [Bindable(true)]
        [Category("Hot Tracking")]
        public Color HotTrackColorBegin
        {
            get
            {
                return this._hColorBegin;
            }
            set
            {
                this._hColorBegin = value;
            }
        }

        [Description("Ending color of the hot tracking linear gradient")]
        [Bindable(true)]
        [Category("Hot Tracking")]
        public Color HotTrackColorEnd
        {
            get
            {
                return this._hColorEnd;
            }
            set
            {
                this._hColorEnd = value;
            }
        }

        /// <summary>
        /// ColorBegin and ColorEnd are plain field accessors that trigger no repaint. A change
        /// shows at the next background paint, which a BackColor change during hot tracking causes.
        /// </summary>
        public Color ColorBegin
        {
            get
            {
                return _colorBegin;
            }
            set
            {
                _colorBegin = value;
            }
        }

        public Color ColorEnd
        {
            get
            {
                return _colorEnd;
            }
            set
            {
                _colorEnd = value;
            }
        }

        #endregion
    }
}//namespace

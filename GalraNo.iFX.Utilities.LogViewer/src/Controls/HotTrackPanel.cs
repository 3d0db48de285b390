/*
 * Extends GradientPanel with hot tracking. While the cursor is over the panel or one of its
 * children, the background, gradient colours and optionally the border are swapped for the
 * HotTrack values, and they are restored when the cursor leaves. WndProc hands each message to
 * ProcessWinMessage, and child MouseMove and MouseLeave events are turned into synthetic messages
 * for the same method, so both paths share one entered flag. HotTrackEnter saves current values
 * into the _c fields before applying the _h ones, and HotTrackExit writes them back. The values
 * are GradientPanel properties, so each change invalidates the panel.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.ComponentModel;

namespace GalraNo.iFX.Utilities.LogViewer.Controls
{
    public class HotTrackPanel : GradientPanel
    {
        /// <summary>
        /// Win32 mouse message identifiers. The child event handlers also build messages with these
        /// IDs.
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

        public HotTrackPanel()
        {
            this.InitializeComponent();
            // Takes a snapshot of the starting colours and border. An exit that runs before any
            // enter then restores the values the panel had at construction.
            _cColorBegin = this.ColorBegin;
            _cColorEnd = this.ColorEnd;
            _cBackColor = base.BackColor;
            _cBorderColor = this.NGBorderBeginColor;
            _cBorderSize = this.NGBorderWidth;
            _cBorderStyle = this.NGBorder;
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }

        #region Utilities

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
        /// The _h fields are the hot-track settings. Color.Empty or NGBorderStyles.None leaves the
        /// matching part unchanged on entry.
        /// </summary>
        private Color _hBackColor = Color.Empty;
        private Color _hColorBegin = Color.Empty;
        private Color _hColorEnd = Color.Empty;
        /// <summary>
        /// The _c fields are the values saved by HotTrackEnter for HotTrackExit to write back.
        /// </summary>
        private Color _cColorBegin = Color.Empty;
        private Color _cColorEnd = Color.Empty;
        private Color _cBackColor = Color.Empty;

        private Color _hBorderColor = Color.Empty;
        /// <summary>
        /// This width is applied as NGBorderWidth on entry. HotTrackBorderSize rejects values below
        /// 1.
        /// </summary>
        private int _hBorderSize = 1;
        private NGBorderStyles _hBorderStyle = NGBorderStyles.None;
        private Color _cBorderColor = Color.Empty;
        private int _cBorderSize = 1;
        private NGBorderStyles _cBorderStyle = NGBorderStyles.None;

        #endregion

        #region Enter and Exit Sync Objects

        /// <summary>
        /// Entry locks the first object and exit locks the second, so each method is serialised
        /// only against further calls of itself.
        /// </summary>
        private object _oLockMethod1 = new object();
        private object _oLockMethod2 = new object();

        #endregion

        #region Controller Events

        private void HotTrackEnter()
        {
            try
            {
                lock ( _oLockMethod1 )
                {
                    if (_hBackColor != Color.Empty)
                    {
                        _cBackColor = base.BackColor;
                        base.BackColor = _hBackColor;
                    }
                    // Both hot gradient ends must be set to use them. Otherwise a hot back colour
                    // alone is copied to both ends, which GradientPanel then paints as one solid
                    // colour.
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

                    // The border is hot-tracked only when a hot style is set. Width and style
                    // change together, and the colour changes only when a hot border colour is
                    // also set. For example, with NGBorder None and width 1, a hot style with size
                    // 3 shows a 3-pixel border during hover, and exit restores None and 1.
                    if (this._hBorderStyle != NGBorderStyles.None)
                    {
                        _cBorderSize = this.NGBorderWidth;
                        this.NGBorderWidth = _hBorderSize;
                        _cBorderStyle = this.NGBorder;
                        this.NGBorder = _hBorderStyle;

                        if (this._hBorderColor != Color.Empty)
                        {
                            _cBorderColor = this.NGBorderBeginColor;
                            this.NGBorderBeginColor = _hBorderColor;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // On the message path WndProc or the child handlers swallow this exception. From
                // ForceHotTrackStart it reaches the caller.
                throw new Exception("Fail to enter hot track state.", ex);
            }
        }
        private void HotTrackExit()
        {
            try
            {
                lock ( _oLockMethod2 )
                {
                    if (_hBackColor != Color.Empty)
                    {
                        base.BackColor = _cBackColor;
                    }
                    // Mirrors the entry conditions, evaluated again now. Changing a HotTrack
                    // property while the panel is hot can therefore change what gets restored.
                    if (_hColorBegin != Color.Empty && _hColorEnd != Color.Empty)
                    {
                        this.ColorBegin = _cColorBegin;
                        this.ColorEnd = _cColorEnd;
                    }
                    else if (_hBackColor != Color.Empty)
                    {
                        this.ColorBegin = _cColorBegin;
                        this.ColorEnd = _cColorEnd;
                    }

                    if (this._hBorderStyle != NGBorderStyles.None)
                    {
                        this.NGBorderWidth = _cBorderSize;
                        this.NGBorder = _cBorderStyle;

                        if (this._hBorderColor != Color.Empty)
                        {
                            this.NGBorderBeginColor = _cBorderColor;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Fail to exit hot track state.", ex);
            }
        }

        /// <summary>
        /// True from entry until a leave outside the client rectangle. It keeps repeated moves from
        /// saving hot values as the ones to restore.
        /// </summary>
        private bool _bMouseEntered;

        protected override void WndProc(ref Message m)
        {
            try
            {

                // Runs before the base so the colours change before MouseMove or MouseLeave is
                // raised. If it throws, the message still goes to the base.
                ProcessWinMessage(m);
            }
            catch( Exception )
            {
            }
            base.WndProc(ref m);

        }//WndProc()


        /// <summary>
        /// Process incoming messages during runtime services and perform necessary analysis 
        /// and processing for current state information.
        /// </summary>
        /// <param name="m">Incoming message data.</param>
        public void ProcessWinMessage(Message m)
        {
            try
            {
                // Only Msg is read, and the cursor position is taken live. That is why the
                // synthetic messages built by the child handlers need no other field set.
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
                        Point p = this.PointToClient(System.Windows.Forms.Cursor.Position);
                        // WM_MOUSELEAVE also arrives when the cursor moves onto a child, so hot
                        // state is kept while the cursor is inside the client rectangle. Requiring
                        // the flag means repeated leave messages exit only once.
                        if (!this.ClientRectangle.Contains(p) && _bMouseEntered)
                        {
                            _bMouseEntered = false;
                            HotTrackExit();
                        }
                        break;
                }
            }
            catch (Exception exc)
            {
                throw exc;
            }
        }//ProcessWinMessage()

        /// <summary>
        /// While the cursor is over a child, the panel receives no mouse messages of its own.
        /// Forwarding each child's MouseMove and MouseLeave keeps hot tracking working across
        /// children.
        /// </summary>
        protected override void OnControlAdded(ControlEventArgs e)
        {
            try
            {
                e.Control.MouseMove += new MouseEventHandler(OnControlMouseMove);
                e.Control.MouseLeave += new EventHandler(OnControlLeave);
                base.OnControlAdded(e);
            }
            catch( Exception )
            {
            }
        }

        #region Panel Child Control Events

        private void OnControlMouseMove(object sender, MouseEventArgs e)
        {
            try
            {
                // Only Msg is set, which is all ProcessWinMessage reads. A move over any child
                // enters the hot state once.
                Message m = new Message();
                m.Msg = WM_MOUSEMOVE;
                ProcessWinMessage(m);
            }
            catch( Exception )
            {
            }
        }

        private void OnControlLeave(object sender, EventArgs e)
        {
            try
            {
                // ProcessWinMessage checks the cursor itself, so a leave from one child into
                // another part of the panel keeps the hot state.
                Message m = new Message();
                m.Msg = WM_MOUSELEAVE;
                ProcessWinMessage(m);
            }
            catch( Exception )
            {
            }
        }

        #endregion

        #endregion

        #region Properties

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

        [Description("Set a hot tracking border.")]
        [Bindable(true)]
        [Category("Hot Tracking")]
        [DefaultValue(NGBorderStyles.None)]
        public NGBorderStyles HotTrackBorderStyle
        {
            get
            {
                return _hBorderStyle;
            }
            set
            {
                _hBorderStyle = value;
            }
        }

        [Description("Set the size of the hot tracking border.")]
        [Bindable(true)]
        [Category("Hot Tracking")]
        public int HotTrackBorderSize
        {
            get
            {
                return _hBorderSize;
            }
            set
            {
                // Zero or negative sizes throw, so a value such as 0 is rejected and the hot
                // border keeps a width of at least one.
                if (value < 1)
                {
                    throw new Exception("Invalid border size value.");
                }
                _hBorderSize = value;
            }
        }

        [Description("Set the color of the hot tracking border.")]
        [Bindable(true)]
        [Category("Hot Tracking")]
        public Color HotTrackBorderColor
        {
            get
            {
                return this._hBorderColor;
            }
            set
            {
                this._hBorderColor = value;
            }
        }



        #endregion

        /// <summary>
        /// Sets _bMouseEntered, so the next move does not run HotTrackEnter again and save the hot
        /// colours as the ones to restore.
        /// </summary>
        public void ForceHotTrackStart()
        {
            HotTrackEnter();
            _bMouseEntered = true;
        }

        /// <summary>
        /// Restores the saved values but leaves _bMouseEntered as it is. A later mouse move will
        /// not enter again until a leave message clears the flag.
        /// </summary>
        public void ForceHotTrackStop()
        {
            HotTrackExit();
        }
    }
}

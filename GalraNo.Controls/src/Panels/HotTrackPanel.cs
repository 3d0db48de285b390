using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using GalraNo.Controls.UITheme;
using GalraNo.Controls.Drawing;

namespace GalraNo.Controls.Panels
{
    /// <summary>
    /// Panel that switches to hover colours, gradient and border while the mouse is over it or over
    /// one of its direct child controls, and restores the previous look when the mouse leaves.
    /// </summary>
    public class HotTrackPanel : GradientPanel
    {
        #region Private Fields

        // MAY this mouse already enter this control
        private bool _bMouseEntered;

        // designer components container
        private IContainer components;

        // background color of this control under hot tracking state
        private Color _hBackColor = Color.Empty;
        // gradient beginning color of this control under hot tracking state
        private Color _hColorBegin = Color.Empty;
        // gradient ending color of this control under hot tracking state
        private Color _hColorEnd = Color.Empty;

        // gradient beginning color of this control under common state
        private Color _cColorBegin = Color.Empty;
        // gradient ending color of this control under common state
        private Color _cColorEnd = Color.Empty;
        // background color of this control under common state
        private Color _cBackColor = Color.Empty;

        /// <summary>
        /// Border colour and width used while hot. The width is applied only when
        /// HotTrackBorderStyle is not None.
        /// </summary>
        private Color _hBorderColor = Color.Empty;
        private int _hBorderSize = 1;
        // border style of this control under hot tracking state
        private NGBorderStyles _hBorderStyle = NGBorderStyles.None;

        // border color of this control under common state
        private Color _cBorderColor = Color.Empty;
        // border size of this control under common state
        private int _cBorderSize = 1;
        // border style of this control under common state
        private NGBorderStyles _cBorderStyle = NGBorderStyles.None;

        /// <summary>
        /// Enter and exit each have their own lock object, so the two methods do not block each
        /// other. Each lock only serialises calls to its own method.
        /// </summary>
        private object _oLockMethod1 = new object();
        private object _oLockMethod2 = new object();
        #endregion

        #region Constructor

        //****************************************************
        // FireFly Calanthe build 1200
        //
        // the constructor for class HotTrackPanel
        //
        // Parameter Descriptions:
        //
        // N/A
        //
        // Returns:
        //
        // N/A
        //
        // Access:
        // public
        //***************************************************

        /// <summary>
        /// the constructor for class HotTrackPanel
        /// </summary>
        public HotTrackPanel()
        {
            // Runs before the snapshot so the normal look is read after designer setup.
            // HotTrackEnter takes a fresh snapshot each time it runs, so these values only matter
            // until the first hover.
            InitializeComponent();
            _cColorBegin = base.ColorBegin;
            _cColorEnd = base.ColorEnd;
            _cBackColor = base.BackColor;
            _cBorderColor = base.NGBorderBeginColor;
            _cBorderSize = base.NGBorderWidth;
            _cBorderStyle = base.NGBorder;
        }

        #endregion

        #region Protected Functions

        //****************************************************
        // FireFly build 1200
        //
        // return the lower-order word of a 32-bit value
        //
        // Parameter Descriptions:
        //
        // uint value
        // the 32-bit value whose lower-order word is to be 
        // retrieved.
        //
        // Returns:
        //
        // System.UInt16
        //
        // Access:
        // public
        //***************************************************

        /// <summary>
        /// return the lower-order word of a 32-bit value
        /// </summary>
        public static ushort LowWord(uint value)
        {
            // Example: 0x00030002 gives 2.
            return (UInt16)(value & 0xffff);
        }

        //****************************************************
        // FireFly build 1200
        //
        // return the higher-order word of a 32-bit value
        //
        // Parameter Descriptions:
        //
        // uint value
        // the 32-bit value whose higher- order word is to be 
        // retrieved.
        //
        // Returns:
        //
        // System.UInt16
        //
        // Access:
        // public
        //***************************************************

        /// <summary>
        /// return the higher-order word of a 32-bit value
        /// </summary>
        public static ushort HighWord(uint value)
        {
            // Example: 0x00030002 gives 3.
            return ((UInt16)(value >> 16));
        }

        //****************************************************
        // FireFly build 1500
        //
        // when the mouse enters this control, we should
        // change its color to create hot tracking effect.
        //
        // Parameter Descriptions:
        //
        // N/A
        //
        // Returns:
        //
        // N/A
        //
        // Access:
        // private
        //***************************************************

        /// <summary>
        /// when the mouse enter this control, change its color
        /// to create hot tracking effect
        /// </summary>
        private void HotTrackEnter()
        {
            // Each hover setting replaces the base value only if it is set. The current value is
            // saved just before it is overwritten, so HotTrackExit can put it back.
            try
            {
                lock (_oLockMethod1)
                {
                    // set back color
                    if (_hBackColor != Color.Empty)
                    {
                        // Saved before the overwrite. Reversing these two lines would save the
                        // hover colour as the one to restore.
                        _cBackColor = base.BackColor;
                        base.BackColor = _hBackColor;
                    }

                    // if begin & end colors are specific set to color
                    if (_hColorBegin != Color.Empty && _hColorEnd != Color.Empty)
                    {
                        // A hover gradient is used only when both ends are set. If only one end is
                        // set, the gradient falls back to the hover back colour below, or stays as
                        // it is.
                        _cColorBegin = base.ColorBegin;
                        base.ColorBegin = _hColorBegin;
                        _cColorEnd = base.ColorEnd;
                        base.ColorEnd = _hColorEnd;
                    }
                    else if (_hBackColor != Color.Empty)
                    {
                        // With no hover gradient, both ends are set to the hover back colour, so
                        // the gradient does not cover the new background with the old colours.
                        _cColorBegin = base.ColorBegin;
                        base.ColorBegin = _hBackColor;
                        _cColorEnd = base.ColorEnd;
                        base.ColorEnd = _hBackColor;
                    }

                    // if border style is specific, we should set border style
                    if (_hBorderStyle != NGBorderStyles.None)
                    {
                        // Width and style are swapped together whenever the hover style is not
                        // None. The border colour is swapped only if a hover colour is also set.
                        _cBorderSize = base.NGBorderWidth;
                        base.NGBorderWidth = _hBorderSize;

                        _cBorderStyle = base.NGBorder;
                        base.NGBorder = _hBorderStyle;

                        if (_hBorderColor != Color.Empty)
                        {
                            _cBorderColor = base.NGBorderBeginColor;
                            base.NGBorderBeginColor = _hBorderColor;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Fail to enter hot track state.", ex);
            }
        }

        //****************************************************
        // FireFly build 1200
        //
        // when the mouse exits this control, we should 
        // restore it color
        //
        // Parameter Descriptions:
        //
        // N/A
        //
        // Returns:
        //
        // N/A
        //
        // Access:
        // private
        //***************************************************

        /// <summary>
        /// when the mouse exits this control, restore it color
        /// </summary>
        private void HotTrackExit()
        {
            try
            {
                // Reads the same hover settings as HotTrackEnter to decide what to restore. If
                // they change while the panel is hot, the values restored will not match the
                // values that were replaced.
                lock (_oLockMethod2)
                {
                    // set back color
                    if (_hBackColor != Color.Empty)
                        base.BackColor = _cBackColor;

                    // if begin & end colors are specific set to color
                    if (_hColorBegin != Color.Empty && _hColorEnd != Color.Empty)
                    {
                        base.ColorBegin = _cColorBegin;
                        base.ColorEnd = _cColorEnd;
                    }
                    else if (_hBackColor != Color.Empty)
                    {
                        base.ColorBegin = _cColorBegin;
                        base.ColorEnd = _cColorEnd;
                    }

                    // if border style is specific, we should set border style
                    if (_hBorderStyle != NGBorderStyles.None)
                    {
                        base.NGBorderWidth = _cBorderSize;

                        base.NGBorder = _cBorderStyle;

                        if (_hBorderColor != Color.Empty)
                            base.NGBorderBeginColor = _cBorderColor;
                    }
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Fail to exit hot track state.", ex);
            }
        }

        //****************************************************
        // FireFly build 1200
        //
        // windows message process program
        //
        // Parameter Descriptions:
        //
        // Message m
        // a windows message;
        //
        // Returns:
        //
        // void
        //
        // Access:
        // protected
        //***************************************************

        /// <summary>
        /// Windows Message Process Function
        /// </summary>
        /// <param name="m"></param>
        protected override void WndProc(ref Message m)
        {
            // If hot tracking throws, the catch below still passes the message to base processing.
            try
            {
                // process hot track message
                ProcessWinMessage(m);
            }
            catch (Exception)
            {
            }

            // process base message proecs
            base.WndProc(ref m);
        }
        #endregion

        #region Public Functions

        //****************************************************
        // FireFly build 1200
        //
        // process the hot track message
        //
        // Parameter Descriptions:
        //
        // Message m
        // a windows message;
        // 
        // Returns:
        //
        // void
        //
        // Access:
        // public
        //***************************************************

        /// <summary>
        /// Process Windows Message
        /// </summary>
        /// <param name="m">a windows message</param>
        public void ProcessWinMessage(Message m)
        {
            try
            {
                switch ((uint)m.Msg)
                {
                    // Only the first move of a hover applies the hover look. Later moves are
                    // ignored until a qualifying leave.
                    case (uint)WindowMessageFlags.WM_MOUSEMOVE:

                        // judge whether to start hot track state
                        if (!_bMouseEntered)
                        {
                            HotTrackEnter();

                            // Set only after a successful enter. If HotTrackEnter throws, the flag
                            // stays false and the next move tries again.
                            _bMouseEntered = true;
                        }

                        break;

                    // This arrives both when the cursor moves onto a child control and when a
                    // child forwards its own leave. The cursor position decides whether the panel
                    // really lost the mouse.
                    case (uint)WindowMessageFlags.WM_MOUSELEAVE:

                        // when mouse leaves, judge whether it leaves this control
                        // is a child control mouse could leave this control by chance
                        Point pt = this.PointToClient(Cursor.Position);

                        // Example: moving from the panel onto a child keeps the cursor inside
                        // ClientRectangle, so the panel stays hot.
                        if (!this.ClientRectangle.Contains(pt) && _bMouseEntered)
                        {
                            // Cleared before the restore, so a failing HotTrackExit is not retried
                            // on a later leave.
                            _bMouseEntered = false;
                            HotTrackExit();
                        }

                        break;

                    default:
                        break;
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        //****************************************************
        // FireFly build 1200
        //
        // override ControlAdded to process hot track message
        // on child controls 
        //
        // Parameter Descriptions:
        //
        // ControlEventArgs e
        // an instance of class ControlEeventArgs
        // 
        // Returns:
        //
        // void
        //
        // Access:
        // protected
        //***************************************************

        /// <summary>
        /// override ControlAdded event to process hot track message on child controls 
        /// </summary>
        /// <param name="e">ControlEventArgs</param>
        protected override void OnControlAdded(ControlEventArgs e)
        {
            try
            {
                // ControlAdded fires only for direct children, so controls nested deeper are not
                // hooked and do not keep the panel hot by themselves.
                e.Control.MouseMove += new MouseEventHandler(OnControlMouseMove);
                e.Control.MouseLeave += new EventHandler(OnControlLeave);

                base.OnControlAdded(e);
            }
            catch (Exception)
            {
            }
        }

        //****************************************************
        // FireFly build 1200
        //
        // override control mouse move event 
        //
        // Parameter Descriptions:
        //
        // Object sender
        // an instance of class Object
        // 
        // MouseEventArgs e
        // arguments for mouse event;
        //
        // Returns:
        //
        // void
        //
        // Access:
        // private
        //***************************************************

        /// <summary>
        /// override control mouse move event 
        /// </summary>
        /// <param name="sender">sender object</param>
        /// <param name="e">MouseEventArgs</param>
        private void OnControlMouseMove(object sender, MouseEventArgs e)
        {
            try
            {
                // Synthetic message with default HWnd and parameters. Only its Msg value matters
                // to ProcessWinMessage.
                Message msg = new Message();
                msg.Msg = (int)WindowMessageFlags.WM_MOUSEMOVE;
                ProcessWinMessage(msg);
            }
            catch (Exception)
            {
            }
        }

        //****************************************************
        // FireFly build 1200
        //
        // override control mouse leave event 
        //
        // Parameter Descriptions:
        //
        // object sender
        // an instance of class Object
        // 
        // EventArgs e
        // arguments for EventArgs;
        //
        // Returns:
        //
        // void
        //
        // Access:
        // private
        //***************************************************

        /// <summary>
        /// override control mouse leave event 
        /// </summary>
        /// <param name="sender">sender object</param>
        /// <param name="e">EventArgs</param>
        private void OnControlLeave(object sender, EventArgs e)
        {
            try
            {
                // Routed through the same leave check, so leaving a child for the panel itself
                // keeps the panel hot.
                Message msg = new Message();
                msg.Msg = (int)WindowMessageFlags.WM_MOUSELEAVE;
                ProcessWinMessage(msg);
            }
            catch (Exception)
            {
            }
        }
        #endregion

        #region Public Methods

        //****************************************************
        // FireFly build 1200
        //
        // force start the hot track state
        //
        // Parameter Descriptions:
        //
        // N/A
        //  
        // Returns:
        //
        // void
        //
        // Access:
        // public
        //***************************************************

        /// <summary>
        /// force start hot track state 
        /// </summary>
        public void ForceHotTrackStart()
        {
            // Sets but does not check _bMouseEntered. Calling it while already hot saves the hover
            // colours as the ones to restore.
            HotTrackEnter();
            _bMouseEntered = true;
        }

        //****************************************************
        // FireFly build 1200
        //
        // force stop the hot track state
        //
        // Parameter Descriptions:
        //
        // N/A
        //  
        // Returns:
        //
        // void
        //
        // Access:
        // public
        //***************************************************

        /// <summary>
        /// force stop hot track state 
        /// </summary>
        public void ForceHotTrackStop()
        {
            // Does not clear _bMouseEntered, so a later mouse move over the panel does not reapply
            // the hover look until a qualifying leave.
            HotTrackExit();
        }

        #endregion

        #region Public Properties

        //****************************************************
        // FireFly build 1200
        //
        // hot tracking background color
        //
        // Parameter Descriptions:
        //  
        // Returns:
        //
        // System.Drawing.Color
        //
        // Access:
        // public
        //***************************************************
        /// <summary>
        /// hot tracking background color
        /// </summary>
        [Category("Hot Tracking")]
        [Bindable(true)]
        [Description("Background color of the hot tracking control")]
        public Color HotTrackBackColor
        {
            get { return _hBackColor; }
            // Color.Empty means no hover back colour. It also disables the gradient fallback in
            // HotTrackEnter.
            set { _hBackColor = value; }
        }

        //****************************************************
        // FireFly build 1200
        //
        // hot track gradient begining color
        //
        // Parameter Descriptions:
        //  
        // Returns:
        //
        // System.Drawing.Color
        //
        // Access:
        // public
        //***************************************************
        /// <summary>
        /// hot track gradient begining color
        /// </summary>
        [Category("Hot Tracking")]
        [Bindable(true)]
        [Description("Beginning color of the hot tracking linear gradient")]
        public Color HotTrackColorBegin
        {
            get { return _hColorBegin; }
            // Used only when HotTrackColorEnd is also set.
            set { _hColorBegin = value; }
        }

        //****************************************************
        // FireFly build 1200
        //
        // hot track gradient ending color
        //
        // Parameter Descriptions:
        //  
        // Returns:
        //
        // System.Drawing.Color
        //
        // Access:
        // public
        //***************************************************
        /// <summary>
        /// hot track gradient ending color
        /// </summary>
        [Category("Hot Tracking")]
        [Bindable(true)]
        [Description("Ending color of the hot tracking linear gradient")]
        public Color HotTrackColorEnd
        {
            get { return _hColorEnd; }
            set { _hColorEnd = value; }
        }

        //****************************************************
        // FireFly build 1200
        //
        // hot track border style
        //
        // Parameter Descriptions:
        //  
        // Returns:
        //
        // NGBorderStyles
        //
        // Access:
        // public
        //***************************************************
        /// <summary>
        /// hot track border style
        /// </summary>
        [Category("Hot Tracking")]
        [Bindable(true)]
        [Description("Set a hot tracking border.")]
        [DefaultValue(NGBorderStyles.None)]
        public NGBorderStyles HotTrackBorderStyle
        {
            get { return _hBorderStyle; }
            // None disables the whole hover border, including HotTrackBorderSize and
            // HotTrackBorderColor.
            set { _hBorderStyle = value; }
        }

        //****************************************************
        // FireFly build 1200
        //
        // hot track border size
        //
        // Parameter Descriptions:
        //  
        // Returns:
        //
        // System.Int32;
        //
        // Access:
        // public
        //***************************************************
        /// <summary>
        /// hot track border size
        /// </summary>
        [Category("Hot Tracking")]
        [Bindable(true)]
        [Description("Set the size of the hot tracking border.")]
        public int HotTrackBorderSize
        {
            get { return _hBorderSize; }
            set
            {
                // Values below 1 are rejected, so 0 and negative widths never reach NGBorderWidth.
                if (value < 1)
                    throw new Exception("Invalid border size value.");

                _hBorderSize = value;
            }
        }

        //****************************************************
        // FireFly build 1200
        //
        // hot track border color
        //
        // Parameter Descriptions:
        //  
        // Returns:
        //
        // System.Drawing.Color
        //
        // Access:
        // public
        //***************************************************
        /// <summary>
        /// hot track border color
        /// </summary>
        [Category("Hot Tracking")]
        [Bindable(true)]
        [Description("Set the color of the hot tracking border.")]
        public Color HotTrackBorderColor
        {
            get { return _hBorderColor; }
            // Color.Empty keeps the normal border colour while hot.
            set { _hBorderColor = value; }
        }
        #endregion

        #region Component Designer generated code

        /// <summary>
        /// clean up any resources being used
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
                components.Dispose();

            base.Dispose(disposing);
        }

        /// <summary>
        /// required method for designer support
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
        }

        #endregion
    }
}

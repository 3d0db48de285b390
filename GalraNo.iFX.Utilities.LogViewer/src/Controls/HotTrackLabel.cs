/*
 * A GradientLabel that switches to hover colours and border while the mouse is over it and
 * restores them when the mouse leaves. WndProc hands each message to ProcessWinMessage; a flag
 * makes the first mouse move call HotTrackEnter, and mouse-leave calls HotTrackExit. HotTrackEnter
 * saves current values into the _c fields before applying the _h ones, and HotTrackExit writes the
 * saved values back. A part changes only when its hot setting is set. ReadOnly blocks both
 * tracking and clicks.
 */
namespace GalraNo.iFX.Utilities.LogViewer.Controls {
    using System;
    using System.Windows.Forms;
    using System.Drawing;
    using System.ComponentModel;
 
    
    public class HotTrackLabel : GradientLabel {
        #region private members
        private bool _bMouseEntered = false;
        private bool _bReadOnly = false;
        private Color _hBackColor = Color.Empty;
        private Color _hColorBegin = Color.Empty;
        private Color _hColorEnd = Color.Empty;
        private Color _cColorBegin = Color.Empty;
        private Color _cColorEnd = Color.Empty;
        private Color _cBackColor = Color.Empty;
        private Color _hBorderColor = Color.Empty;
        private int _hBorderSize = 1;
        private NGBorderStyles _hBorderStyle = NGBorderStyles.None;
        private Color _cBorderColor = Color.Empty;
        private int _cBorderSize = 1;
        private NGBorderStyles _cBorderStyle = NGBorderStyles.None;
        #endregion
        
        /// <summary>
        /// The saved values start as the base label's own settings, so an exit before any enter
        /// puts back the defaults.
        /// </summary>
        public HotTrackLabel() : base() {
            _cColorBegin = ColorBegin;
            _cColorEnd = ColorEnd;
            _cBackColor = BackColor;
            _cBorderColor = NGBorderBeginColor;
            _cBorderSize = NGBorderWidth;
            _cBorderStyle = NGBorder;
        }

        private ushort LowWord(uint value) {
            // Keeps the low 16 bits, so 0x12345678 gives 0x5678.
            return (ushort)(value & 0xffff);
        }

        private ushort HighWord(uint value) {
            // Shifts out the low 16 bits, so 0x12345678 gives 0x1234.
            return (ushort)(value >> 0x10);
        }

        private void HotTrackEnter() {
            if (ReadOnly) return;
            if (_hBackColor != Color.Empty) {
                _cBackColor = BackColor;
                BackColor = _hBackColor;
            }
            // With both hot gradient ends set, they replace the gradient. With only
            // HotTrackBackColor set, the gradient becomes a flat fill of that colour. With only
            // one end set and no back colour, the gradient is left as it is.
            if (_hColorBegin != Color.Empty && _hColorEnd != Color.Empty) {
                _cColorBegin = ColorBegin;
                ColorBegin = _hColorBegin;
                _cColorEnd = ColorEnd;
                ColorEnd = _hColorEnd;
            } else if(_hBackColor != Color.Empty) {
                _cColorBegin = ColorBegin;
                ColorBegin = _hBackColor;
                _cColorEnd = ColorEnd;
                ColorEnd = _hBackColor;
            }
            // Border width and style change only when a hot border style other than None is set.
            // The border colour also needs HotTrackBorderColor to be non-empty.
            if (_hBorderStyle != NGBorderStyles.None) {
                _cBorderSize = NGBorderWidth;
                NGBorderWidth = _hBorderSize;
                _cBorderStyle = NGBorder;
                NGBorder = _hBorderStyle;
                if (_hBorderColor != Color.Empty) {
                    _cBorderColor = NGBorderBeginColor;
                    NGBorderBeginColor = _hBorderColor;
                }
            }
        }

        /// <summary>
        /// Runs the same tests as HotTrackEnter on the current hot settings, so it restores exactly
        /// what was replaced only if those settings did not change in between.
        /// </summary>
        private void HotTrackExit() {
            if (ReadOnly) return;
            if (_hBackColor != Color.Empty) {
                BackColor = _cBackColor;
            }
            if (_hColorBegin != Color.Empty && _hColorEnd != Color.Empty) {
                ColorBegin = _cColorBegin;
                ColorEnd = _cColorEnd;
            } else if (_hBackColor != Color.Empty) {
                ColorBegin = _cColorBegin;
                ColorEnd = _cColorEnd;
            }
            if (_hBorderStyle != NGBorderStyles.None) {
                NGBorderWidth = _cBorderSize;
                NGBorder = _cBorderStyle;
                if (_hBorderColor != Color.Empty) {
                    NGBorderBeginColor = _cBorderColor;
                }

            }
        }


        #region overridable handlers

        /// <summary>
        /// When ReadOnly is set, Click handlers are not raised.
        /// </summary>
        protected override void OnClick(EventArgs e) {
            if (ReadOnly) return;
            base.OnClick(e);
        }
        
        #endregion

        #region winproc handlers
        
        protected override void WndProc(ref Message m) {
            try {
                // Hover errors are swallowed, so the message always reaches base.WndProc and
                // normal painting and input go on.
                ProcessWinMessage(m);
            } catch(Exception) {
            }
            base.WndProc(ref m);
        }

        public void ProcessWinMessage(Message m) {
            try {
                switch (m.Msg) {
                    case 0x200: // WM_MOUSEMOVE
                        // Mouse moves arrive many times, and the flag makes HotTrackEnter run only
                        // once per hover, so the saved values are not replaced by the hot ones.
                        if (!_bMouseEntered) {
                            HotTrackEnter();
                            _bMouseEntered = true;
                        }
                        break;
                    case 0x2a3: // WM_MOUSELEAVE
                        if (_bMouseEntered) {
                            // The flag is cleared first, so the next mouse move starts a new
                            // hover.
                            _bMouseEntered = false;
                            HotTrackExit();
                        }
                        break;
                    default:
                        break;
                }
            } catch (Exception ex) {
                throw ex;
            }
        }

        #endregion
        #region public members
        //Exposed methods, if needed
        public void ForceHotTrackStart() {
            // Applies the hot look without setting the mouse flag; ReadOnly still blocks it.
            HotTrackEnter();
        }

        public void ForceHotTrackStop() {
            // Restores the saved look without clearing the mouse flag; ReadOnly still blocks it.
            HotTrackExit();
        }
        #endregion

        #region exposed properties
        // Custom properties exposed within IDE

        [Description("Background color of the hot tracking control")]
        [Category("Hot Tracking")]
        [Bindable(true)]
        public Color HotTrackBackColor {
            get {
                return _hBackColor;
            }
            set {
                _hBackColor = value;
            }
        }

        [Bindable(true)]
        [Description("Beginning color of the hot tracking linear gradient")]
        [Category("Hot Tracking")]
        public Color HotTrackColorBegin {
            get {
                return _hColorBegin;
            }
            set {
                _hColorBegin = value;
            }
        }

        [Description("Ending color of the hot tracking linear gradient")]
        [Bindable(true)]
        [Category("Hot Tracking")]
        public Color HotTrackColorEnd {
            get {
                return _hColorEnd;
            }
            set {
                _hColorEnd = value;
            }
        }

        /// <summary>
        /// With the None default, the designer does not write the property to code, and hot
        /// tracking leaves the border alone.
        /// </summary>
        [Bindable(true)]
        [DefaultValue(NGBorderStyles.None)]
        [Description("Set a hot tracking border.")]
        [Category("Hot Tracking")]
        public NGBorderStyles HotTrackBorderStyle {
            get {
                return _hBorderStyle;
            }
            set {
                _hBorderStyle = value;
            }
        }

        [Description("Set the size of the hot tracking border.")]
        [Bindable(true)]
        [Category("Hot Tracking")]
        public int HotTrackBorderSize {
            get {
                return _hBorderSize;
            }
            set {
                // Sizes below 1 are rejected, so 0 or a negative value throws and the old size
                // stays.
                if (value < 1)
                    throw new Exception("Invalid border size value.");
                _hBorderSize = value;
            }
        }

        [Bindable(true)]
        [Category("Hot Tracking")]
        [Description("Set the color of the hot tracking border.")]
        public Color HotTrackBorderColor {
            get {
                return _hBorderColor;
            }
            set {
                _hBorderColor = value;
            }
        }
        /// <summary>
        /// Checked at the start of both hot-tracking methods and OnClick.
        /// </summary>
        public bool ReadOnly {
            get {
                return _bReadOnly;
            }
            set {
                _bReadOnly = value;
            }
        }
        #endregion
    }
}

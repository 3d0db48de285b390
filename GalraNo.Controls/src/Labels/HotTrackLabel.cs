using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using GalraNo.Controls.Drawing;

namespace GalraNo.Controls.Labels
{
    /// <summary>
    /// Gradient label that switches to hover colours, gradient and border while the mouse is over
    /// it and restores the previous look when the mouse leaves (the label form of HotTrackPanel).
    /// </summary>
    public class HotTrackLabel : GradientLabel
    {
        #region Private Fields
        private Color _hBackColor = Color.Empty;
        private Color _hColorBegin = Color.Empty;
        private Color _hColorEnd = Color.Empty;
        private Color _hBorderColor = Color.Empty;
        private int _hBorderSize = 1;
        private NGBorderStyles _hBorderStyle = NGBorderStyles.None;

        private Color _cBackColor = Color.Empty;
        private Color _cColorBegin = Color.Empty;
        private Color _cColorEnd = Color.Empty;
        private Color _cBorderColor = Color.Empty;
        private int _cBorderSize = 1;
        private NGBorderStyles _cBorderStyle = NGBorderStyles.None;

        private bool _bHot;
        private bool _bReadOnly;
        #endregion

        #region Protected Functions
        protected override void OnMouseEnter(EventArgs e)
        {
            if (!_bReadOnly)
                HotTrackEnter();
            base.OnMouseEnter(e);
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            HotTrackExit();
            base.OnMouseLeave(e);
        }

        private void HotTrackEnter()
        {
            if (_bHot)
                return;
            _bHot = true;

            _cBackColor = BackColor;
            _cColorBegin = ColorBegin;
            _cColorEnd = ColorEnd;
            _cBorderColor = NGBorderBeginColor;
            _cBorderSize = NGBorderWidth;
            _cBorderStyle = NGBorder;

            if (_hBackColor != Color.Empty)
                BackColor = _hBackColor;
            if (_hColorBegin != Color.Empty)
                ColorBegin = _hColorBegin;
            if (_hColorEnd != Color.Empty)
                ColorEnd = _hColorEnd;
            if (_hBorderStyle != NGBorderStyles.None)
            {
                NGBorder = _hBorderStyle;
                NGBorderBeginColor = _hBorderColor;
                NGBorderWidth = _hBorderSize;
            }
            Invalidate();
        }

        private void HotTrackExit()
        {
            if (!_bHot)
                return;
            _bHot = false;

            BackColor = _cBackColor;
            ColorBegin = _cColorBegin;
            ColorEnd = _cColorEnd;
            NGBorder = _cBorderStyle;
            NGBorderBeginColor = _cBorderColor;
            NGBorderWidth = _cBorderSize;
            Invalidate();
        }
        #endregion

        #region Public Properties
        /// <summary>
        /// A read-only label does not hot track.
        /// </summary>
        [Category("Hot Tracking")]
        [DefaultValue(false)]
        public bool ReadOnly
        {
            get { return _bReadOnly; }
            set { _bReadOnly = value; }
        }

        [Category("Hot Tracking")]
        [Description("Background color of the hot tracking control")]
        public Color HotTrackBackColor
        {
            get { return _hBackColor; }
            set { _hBackColor = value; }
        }

        [Category("Hot Tracking")]
        [Description("Beginning color of the hot tracking linear gradient")]
        public Color HotTrackColorBegin
        {
            get { return _hColorBegin; }
            set { _hColorBegin = value; }
        }

        [Category("Hot Tracking")]
        [Description("Ending color of the hot tracking linear gradient")]
        public Color HotTrackColorEnd
        {
            get { return _hColorEnd; }
            set { _hColorEnd = value; }
        }

        [Category("Hot Tracking")]
        [DefaultValue(NGBorderStyles.None)]
        [Description("Set a hot tracking border.")]
        public NGBorderStyles HotTrackBorderStyle
        {
            get { return _hBorderStyle; }
            set { _hBorderStyle = value; }
        }

        [Category("Hot Tracking")]
        [Description("Set the size of the hot tracking border.")]
        public int HotTrackBorderSize
        {
            get { return _hBorderSize; }
            set
            {
                if (value < 1)
                    throw new Exception("Invalid border size value.");

                _hBorderSize = value;
            }
        }

        [Category("Hot Tracking")]
        [Description("Set the color of the hot tracking border.")]
        public Color HotTrackBorderColor
        {
            get { return _hBorderColor; }
            set { _hBorderColor = value; }
        }
        #endregion
    }
}

/*
 * Draws a splitter whose background is a plain color, a single fill color or a gradient, and
 * changes that look while the mouse hovers over it. A DrawGradient object holds the colors and
 * border settings that are painted, and most public properties read or write it and then repaint.
 * On the first mouse move over the control, the current gradient, back color and border values are
 * saved and replaced with the hot-track values. On mouse leave, the saved values are put back.
 * ReadOnly turns off both hot tracking and click handling.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

using GalraNo.Controls.Drawing;

namespace GalraNo.Controls
{
  public class NGSplitter : System.Windows.Forms.Splitter
  {
    /// <summary>
    /// True between the first WM_MOUSEMOVE of a hover and the following WM_MOUSELEAVE, so each
    /// hover swaps the look in once and restores it once.
    /// </summary>
    private bool _bMouseEntered = false;
    private bool _bReadOnly = false;
    private System.ComponentModel.IContainer components;
    /// <summary>
    /// Fields starting with _h hold the hot-track look; Color.Empty or NGBorderStyles.None means
    /// that part is not swapped in.
    /// </summary>
    private System.Drawing.Color _hBackColor = Color.Empty;
    private System.Drawing.Color _hColorBegin = Color.Empty;
    private System.Drawing.Color _hColorEnd = Color.Empty;
    /// <summary>
    /// Fields starting with _c hold the values saved by HotTrackEnter, which HotTrackExit writes
    /// back.
    /// </summary>
    private System.Drawing.Color _cColorBegin = Color.Empty;
    private System.Drawing.Color _cColorEnd = Color.Empty;
    private System.Drawing.Color _cBackColor = Color.Empty;
    private System.Drawing.Color _hBorderColor = Color.Empty;
    private int _hBorderSize = 1;
    private GalraNo.Controls.Drawing.NGBorderStyles _hBorderStyle = GalraNo.Controls.Drawing.NGBorderStyles.None;
    private System.Drawing.Color _cBorderColor = Color.Empty;
    private int _cBorderSize = 1;
    private GalraNo.Controls.Drawing.NGBorderStyles _cBorderStyle = GalraNo.Controls.Drawing.NGBorderStyles.None;
    /// <summary>
    /// Holds the colors and border settings that OnPaintBackground uses; the hot-track code swaps
    /// values in and out of it.
    /// </summary>
    private GalraNo.Controls.Drawing.DrawGradient _gradientObj = new GalraNo.Controls.Drawing.DrawGradient();

    public NGSplitter()
      : base()
    {
      // Takes the gradient object's starting values as the saved state before anything is changed,
      // so a restore still has values to write back.
      this._cColorBegin = this._gradientObj.ColorBegin;
      this._cColorEnd = this._gradientObj.ColorEnd;
      this._cBackColor = base.BackColor;
      this._cBorderColor = this._gradientObj.NGBorderBeginColor;
      this._cBorderSize = this._gradientObj.NGBorderWidth;
      this._cBorderStyle = this._gradientObj.NGBorder;

      // With both colors set to Empty, OnPaintBackground uses the solid BackColor branch until a
      // gradient is chosen.
      ColorBegin = Color.Empty;
      ColorEnd = Color.Empty;
      HotTrackBackColor = Color.Empty;
      HotTrackBorderColor = Color.Black;
      HotTrackBorderSize = 1;
      HotTrackBorderStyle = NGBorderStyles.None;
      // Both hot-track ends are the same color, so the hovered splitter falls into the
      // equal-colors branch of OnPaintBackground and gets a single Highlight fill rather than a
      // gradient.
      HotTrackColorBegin = SystemColors.Highlight;
      HotTrackColorEnd = SystemColors.Highlight;
    }

    /// <summary>
    /// Keeps the low 16 bits, so 0x00120034 gives 0x0034.
    /// </summary>
    public static UInt16 LowWord(uint value)
    {
      return (UInt16)(value & 0xffff);
    }

    /// <summary>
    /// Shifts out the low 16 bits, so 0x00120034 gives 0x0012.
    /// </summary>
    public static UInt16 HighWord(uint value)
    {
      return (UInt16)(value >> 16);
    }

    #region Properties

    //Specifies the background color used when the mouse pointer tracks the control.
    [Category("Hot Tracking"),
    Description("Background color of the hot tracking control"),
    Bindable(true)]
    public Color HotTrackBackColor
    {
      get
      {
        return this._hBackColor;
      }
      // Unlike the gradient properties, the hot-track setters do not invalidate; a new value shows
      // at the next hover.
      set
      {
        this._hBackColor = value;
      }
    }

    [Category("Hot Tracking"),
    Description("Beginning color of the hot tracking linear gradient"),
    Bindable(true)]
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

    [Category("Hot Tracking"),
    Description("Ending color of the hot tracking linear gradient"),
    Bindable(true)]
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

    [Category("Hot Tracking"),
    Description("Set a hot tracking border."),
    DefaultValue(NGBorderStyles.None),
    Bindable(true)]
    public NGBorderStyles HotTrackBorderStyle
    {
      get
      {
        return this._hBorderStyle;
      }
      set
      {
        this._hBorderStyle = value;
      }
    }

    [Category("Hot Tracking"),
    Description("Set the size of the hot tracking border."),
    Bindable(true)]
    public int HotTrackBorderSize
    {
      get
      {
        return this._hBorderSize;
      }
      set
      {
        // A size of 0 or less throws, so a hot-track border is always at least 1 pixel wide.
        if (value < 1)
        {
          throw new System.Exception("Invalid border size value.");
        }
        else
        {
          this._hBorderSize = value;
        }
      }
    }

    [Category("Hot Tracking"),
    Description("Set the color of the hot tracking border."),
    Bindable(true)]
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

    /// <summary>
    /// When true, HotTrackEnter, HotTrackExit and OnClick return early.
    /// </summary>
    public bool ReadOnly
    {
      get { return _bReadOnly; }
      set { _bReadOnly = value; }
    }

    #region Linear Gradient

    [Category("Custom Options"),
    Description("Relative gradient intensities.  Valid range is from 0 to 1"),
    Bindable(true)]
    public System.String SpectRelIntensities
    {
      get
      {
        return this._gradientObj.SpectRelIntensities;
      }
      // Each gradient setter writes through to the gradient object and calls Invalidate so the new
      // value is painted.
      set
      {
        this._gradientObj.SpectRelIntensities = value;
        Invalidate();
      }
    }

    [Category("Custom Options"),
    Description("Relative gradient positions.  Valid range is from 0 to 1"),
    Bindable(true)]
    public System.String SpectRelPositions
    {
      get
      {
        return this._gradientObj.SpectRelPositions;
      }
      set
      {
        this._gradientObj.SpectRelPositions = value;
        Invalidate();
      }
    }

    [Category("Custom Options"),
    Description("Begining color of the linear gradient"),
    Bindable(true)]
    public Color ColorBegin
    {
      get
      {
        return _gradientObj.ColorBegin;
      }
      set
      {
        _gradientObj.ColorBegin = value;
        Invalidate();
      }
    }

    [Category("Custom Options"),
    Description("Ending color of the linear gradient"),
    Bindable(true)]
    public Color ColorEnd
    {
      get
      {
        return _gradientObj.ColorEnd;
      }
      set
      {
        _gradientObj.ColorEnd = value;
        Invalidate();
      }
    }

    [Category("Custom Options"),
    Description("Type of gradient - Horizontal, Vertical, etc."),
    Bindable(true)]
    public System.Drawing.Drawing2D.LinearGradientMode GradientMode
    {
      get
      {
        return _gradientObj.GradientMode;
      }
      set
      {
        _gradientObj.GradientMode = value;
        Invalidate();
      }
    }

    [Category("Custom Options"),
    Description("Use the parent rect as the rect for the gradient"),
    Bindable(true)]
    public Boolean MatchParentSize
    {
      get
      {
        return _gradientObj.MatchParentSize;
      }
      set
      {
        _gradientObj.MatchParentSize = value;
        Invalidate();
      }
    }

    [Category("Custom Options"),
    DefaultValue(SpectrumTypes.Custom),
    Description("Choose intensities from a list of hardcoded values or Custom to set manually"),
    Bindable(true)]
    public SpectrumTypes SpectrumCentering
    {
      get
      {
        return _gradientObj.SpectrumCentering;
      }
      set
      {
        _gradientObj.SpectrumCentering = value;
        Invalidate();
      }
    }

    [Category("Custom Options"),
    Description("Set the side of the rounded edges.  0 for square edges."),
    Bindable(true)]
    public int RoundedEdgeRadius
    {
      get
      {
        return _gradientObj.RoundedEdgeRadius;
      }
      set
      {
        _gradientObj.RoundedEdgeRadius = value;
        Invalidate();
      }
    }

    [Category("Custom Options"),
    DefaultValue(NGBorderStyles.None),
    Description("Set a border."),
    Bindable(true)]
    public NGBorderStyles NGBorder
    {
      get
      {
        return this._gradientObj.NGBorder;
      }
      set
      {
        this._gradientObj.NGBorder = value;
        Invalidate();
      }
    }

    [Category("Custom Options"),
    Description("Set the width of the border."),
    Bindable(true)]
    public int NGBorderWidth
    {
      get
      {
        return this._gradientObj.NGBorderWidth;
      }
      set
      {
        this._gradientObj.NGBorderWidth = value;
        Invalidate();
      }
    }

    [Category("Custom Options"),
    Description("Set the color of the border."),
    Bindable(true)]
    public Color NGBorderBeginColor
    {
      get
      {
        return this._gradientObj.NGBorderBeginColor;
      }
      set
      {
        this._gradientObj.NGBorderBeginColor = value;
        Invalidate();
      }
    }


    #endregion

    #endregion

    /// <summary>
    /// Saves each current value just before replacing it, so the matching branch in HotTrackExit
    /// can write it back.
    /// </summary>
    private void HotTrackEnter()
    {
      if (this.ReadOnly)
      {
        return;
      }

      // The real BackColor is swapped only when a hot back color is set.
      if (this._hBackColor != Color.Empty)
      {
        this._cBackColor = base.BackColor;
        base.BackColor = this._hBackColor;
      }
      // A full hot gradient takes priority; when only a hot back color is set, both gradient ends
      // get that color, which paints as a single fill.
      if (this._hColorBegin != Color.Empty && this._hColorEnd != Color.Empty)     //If gradient was chosen
      {
        this._cColorBegin = this._gradientObj.ColorBegin;
        this._gradientObj.ColorBegin = this._hColorBegin;
        this._cColorEnd = this._gradientObj.ColorEnd;
        this._gradientObj.ColorEnd = this._hColorEnd;
      }
      else if (this._hBackColor != Color.Empty)
      {
        this._cColorBegin = this._gradientObj.ColorBegin;
        this._gradientObj.ColorBegin = this._hBackColor;
        this._cColorEnd = this._gradientObj.ColorEnd;
        this._gradientObj.ColorEnd = this._hBackColor;
      }
      // The border width and style are swapped only for a hot border style other than None; the
      // border color is swapped only if one is also given.
      if (this._hBorderStyle != NGBorderStyles.None)
      {
        this._cBorderSize = this._gradientObj.NGBorderWidth;
        this._gradientObj.NGBorderWidth = this._hBorderSize;
        this._cBorderStyle = this._gradientObj.NGBorder;
        this._gradientObj.NGBorder = this._hBorderStyle;
        if (this._hBorderColor != Color.Empty)
        {
          this._cBorderColor = this._gradientObj.NGBorderBeginColor;
          this._gradientObj.NGBorderBeginColor = this._hBorderColor;
        }
      }

      //Redraw the control
      Invalidate();
    }

    //Resets the visual appearance of the control when the mouse pointer leaves it.
    private void HotTrackExit()
    {
      // Repeats the conditions of HotTrackEnter on the current _h fields. The values written back
      // are only the ones saved at enter if those fields have not changed during the hover.
      if (this.ReadOnly)
      {
        return;
      }

      //Restore the backcolor
      if (this._hBackColor != Color.Empty)
      {
        base.BackColor = this._cBackColor;
      }
      if (this._hColorBegin != Color.Empty && this._hColorEnd != Color.Empty)     //If gradient was chosen
      {
        this._gradientObj.ColorBegin = this._cColorBegin;
        this._gradientObj.ColorEnd = this._cColorEnd;
      }
      else if (this._hBackColor != Color.Empty)
      {
        this._gradientObj.ColorBegin = this._cColorBegin;
        this._gradientObj.ColorEnd = this._cColorEnd;
      }
      if (this._hBorderStyle != NGBorderStyles.None)
      {
        this._gradientObj.NGBorderWidth = this._cBorderSize;
        this._gradientObj.NGBorder = this._cBorderStyle;
        if (this._hBorderColor != Color.Empty)
        {
          this._gradientObj.NGBorderBeginColor = this._cBorderColor;
        }
      }

      //Redraw the control
      Invalidate();
    }

    /// <summary>
    /// A ReadOnly splitter does not pass clicks on, so no Click event is raised.
    /// </summary>
    protected override void OnClick(System.EventArgs e)
    {
      if (this.ReadOnly)
      {
        return;
      }

      base.OnClick(e);
    }

    protected override void WndProc(ref System.Windows.Forms.Message m)
    {
      // Hot-track handling runs before the base handling, and any exception from it is caught
      // here, so base.WndProc still runs for every message.
      try
      {
        ProcessWinMessage(m);
      }
      catch (System.Exception ex)
      {
      }
      base.WndProc(ref m);
    }

    public void ProcessWinMessage(System.Windows.Forms.Message m)
    {
      try
      {
        // Other message numbers fall through the switch without any effect.
        switch (m.Msg)
        {
          case GalraNo.Controls.Interops.CallBackWinConstants.WM_MOUSEMOVE:
            //Process the MouseEnter
            if (!this._bMouseEntered)
            {
              HotTrackEnter();
              this._bMouseEntered = true;
            }
            break;

          case GalraNo.Controls.Interops.CallBackWinConstants.WM_MOUSELEAVE:
            if (this._bMouseEntered)
            {
              // The flag is cleared before HotTrackExit runs, so a later mouse move starts a new
              // hover.
              this._bMouseEntered = false;
              HotTrackExit();
            }
            break;
        }
      }
      catch (System.Exception ex)
      {
        throw ex;
      }
    }

    protected override void OnPaintBackground(System.Windows.Forms.PaintEventArgs pevent)
    {
      base.OnPaintBackground(pevent);

      // There are three cases. When both gradient colors are Empty, the clip area is filled with
      // BackColor. When the two colors are equal, for example Highlight and Highlight while
      // hot-tracking, it is filled with that one color. Otherwise DrawGradient paints the
      // background.
      if (this._gradientObj.ColorBegin == Color.Empty && this._gradientObj.ColorEnd == Color.Empty)
      {
        System.Drawing.Brush br = new SolidBrush(this.BackColor);
        // Only the clip rectangle is filled, which is the part being repainted.
        pevent.Graphics.FillRectangle(br, pevent.ClipRectangle);
        br.Dispose();

        if (this._gradientObj.NGBorder != GalraNo.Controls.Drawing.NGBorderStyles.None)
        {
          // In the two fill cases, the border is drawn here around the whole client area, using
          // the border color and width from the gradient object.
          Pen p = new Pen(this._gradientObj.NGBorderBeginColor, (float)this._gradientObj.NGBorderWidth);

          pevent.Graphics.DrawRectangle(p, this.ClientRectangle);
          p.Dispose();
        }
      }
      else if (this._gradientObj.ColorBegin == this._gradientObj.ColorEnd)
      {
        System.Drawing.Brush br = new SolidBrush(this._gradientObj.ColorBegin);
        pevent.Graphics.FillRectangle(br, pevent.ClipRectangle);
        br.Dispose();

        if (this._gradientObj.NGBorder != GalraNo.Controls.Drawing.NGBorderStyles.None)
        {
          Pen p = new Pen(this._gradientObj.NGBorderBeginColor, (float)this._gradientObj.NGBorderWidth);

          pevent.Graphics.DrawRectangle(p, this.ClientRectangle);
          p.Dispose();
        }
      }
      else
      {
        // In the gradient case, painting is left entirely to DrawGradient, which gets the control
        // so it can size the gradient, for example to the parent when MatchParentSize is set.
        this._gradientObj.PaintGradientBack(this, pevent);
      }

      return;

    }

    //clean up any resource being used.
    protected override void Dispose(bool disposing)
    {
      // The components container is disposed only on an explicit Dispose, not from the finalizer
      // path.
      if (disposing)
      {
        if (components != null)
        {
          components.Dispose();
        }
      }
      base.Dispose(disposing);
    }

    #region Windows Form Designer generated code
    private void InitializeComponent()
    {
      this.components = new System.ComponentModel.Container();
    }
    #endregion

  }
}

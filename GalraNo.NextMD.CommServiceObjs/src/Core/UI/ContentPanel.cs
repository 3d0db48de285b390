/*
 * Abstract panel that fills its surface with a diagonal gradient, from button-face to
 * app-workspace color, beneath normal painting, and holds an outlookBar reference for the bar that
 * owns it.
 */
using System;

using System.Drawing;

using System.Drawing.Drawing2D;

using System.Windows.Forms;

namespace GalraNo.Core.UI
{
public abstract class ContentPanel : Panel
{

#region Fields
    public OutlookBar outlookBar;
#endregion
#region Constructor
    public ContentPanel()
    {
        this.Visible = true;
    }
protected override void OnPaint(PaintEventArgs eventargs)
{
    Rectangle rect = new Rectangle(
        0,
        0,
        this.Width - 1,
        this.Height - 1);
    Brush isb = new LinearGradientBrush(rect,
        SystemColors.ButtonFace, SystemColors.AppWorkspace,
        LinearGradientMode.ForwardDiagonal);
    eventargs.Graphics.FillRectangle(isb, rect);

    base.OnPaint(eventargs);
}


protected override void OnResize(EventArgs eventargs)
{
    // The gradient spans the whole panel, so every resize must repaint all of it, not only the
    // newly exposed area.
    this.Invalidate();
    base.OnResize(eventargs);
}
#endregion
}
}

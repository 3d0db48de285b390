/*
 * Label that, when disabled, still draws its text in its own ForeColor rather than using the base
 * painting.
 */
using System.Windows.Forms;
using System.Drawing;
using System.Runtime.CompilerServices;

namespace GalraNo.EMR.PatientInfoControl
{
    public class AlwaysEnabledLabel : Label
    {
        public AlwaysEnabledLabel()
        {

        }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (this.Enabled)
            {
                base.OnPaint(e);
                return;
            }
            // The disabled path skips base.OnPaint, so TextAlign has no effect and text starts at
            // the client area's top-left.
            using (var brush = new SolidBrush(this.ForeColor))
            {
                e.Graphics.DrawString(this.Text, this.Font, brush, this.ClientRectangle);
            }
        }
    }
}

using System;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using GalraNo.Controls;
using GalraNo.Controls.MacControls;
using Xunit;

namespace GalraNo.EMR.References.Tests
{
    // 223: the shared controls (WinForms: run under xvfb-run).
    public class GalraNoControlsPaintAndCueTests
    {
        private sealed class PaintedPanel : GradientPanel
        {
            public void PaintOn(Graphics g)
            {
                OnPaint(new PaintEventArgs(g, ClientRectangle));
            }
        }

        private static void OnSta(Action body)
        {
            Exception error = null;
            var thread = new Thread(() =>
            {
                try { body(); }
                catch (Exception e) { error = e; }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            thread.Join();
            if (error != null)
                throw new Exception("On the STA thread: " + error.Message, error);
        }

        // A form that handles the panel's Paint event draws its own content on the panel.
        [Fact]
        public void APaintHandlerOfAGradientPanelRuns()
        {
            OnSta(() =>
            {
                using (var panel = new PaintedPanel())
                using (var bitmap = new Bitmap(100, 40))
                using (Graphics g = Graphics.FromImage(bitmap))
                {
                    panel.Size = new Size(100, 40);
                    int painted = 0;
                    panel.Paint += (s, e) => painted++;

                    panel.PaintOn(g);

                    Assert.Equal(1, painted);
                }
            });
        }

        // A form sets the edit box's cue text in its designer code; the box's window is made when the form
        // is shown.
        [Fact]
        public void TheCueTextSetBeforeTheEditBoxIsShownStays()
        {
            OnSta(() =>
            {
                using (var edit = new Edit())
                {
                    edit.CueText = "Search patients";

                    edit.CreateControl();

                    Assert.Equal("Search patients", edit.CueText);
                }
            });
        }
    }
}

using System;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using ImageGear.ART;
using ImageGear.ART.Forms;
using ImageGear.Core;
using ImageGear.Display;
using ImageGear.Windows.Forms;
using Xunit;

// Windows of different test classes must not be open at once: Mono's WinForms keeps one display connection.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace ImageGear.ArtForms.Tests
{
    // 052/074: the annotation (ART) layer on a page view, joined as the scanner (025) joins it: an annotator
    // with its toolbar on the view of a form, the view's mouse events handed to the annotator. Every mark is
    // created through the ART licence check, which refuses here (no key).
    public class ArtFormsTests
    {
        // A grey 200x100 image page, made behind the core's licence check (its public constructors begin with it).
        private static ImGearRasterPage Image()
        {
            const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;
            var dib = (ImGearDIB)Activator.CreateInstance(typeof(ImGearDIB).Assembly.GetType("App.Metadata.ArrayDIB"), Any, null,
                new object[] { 200, 100, new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale), new[] { 8 }, true }, null);
            return (ImGearRasterPage)Activator.CreateInstance(typeof(ImGearRasterPage), Any, null,
                new object[] { dib, null, new ImGearMetadataHead(), new ImGearOrientation(ImGearOrientationModes.TOP_LEFT), null, null }, null);
        }

        // Runs the body on its own STA thread with a form holding a page view that holds a 200x100 grey page.
        // The view gets no display: every display of the core begins with the core's licence check, which
        // refuses here.
        private static void OnPageView(Action<Form, ImGearPageView> body)
        {
            Exception error = null;
            var thread = new Thread(() =>
            {
                try
                {
                    using (var form = new Form())
                    {
                        var view = new ImGearPageView();
                        view.Dock = DockStyle.Fill;
                        form.ClientSize = new Size(200, 100);
                        form.Controls.Add(view);
                        view.Page = Image();
                        form.Show();
                        Application.DoEvents();
                        body(form, view);
                        form.Close();
                    }
                }
                catch (Exception ex)
                {
                    error = ex;
                }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.IsBackground = true;
            thread.Start();
            Assert.True(thread.Join(30000), "The form did not close in time.");
            if (error != null)
                throw new Exception(error.Message, error);
        }

        private static MouseEventArgs Left(int x, int y, int clicks = 1)
        {
            return new MouseEventArgs(MouseButtons.Left, clicks, x, y, 0);
        }

        // The annotator opens its toolbar for the view's form; a click on a mark tool makes it the current
        // tool and puts the annotator back into edit mode.
        [Fact]
        public void TheToolbarOpensForThePageViewAndItsToolPutsTheAnnotatorInEditMode()
        {
            OnPageView((form, view) =>
            {
                var art = new ImGearARTForms(view, ImGearARTToolBarModes.ART30);
                art.Mode = ImGearARTModes.VIEW;
                art.ToolBar.Show();
                Application.DoEvents();

                Assert.Same(form, art.ToolBar.Owner);
                Assert.True(art.ToolBar.radART3.Checked);
                Button rectangle = art.ToolBar.Controls[0].Controls.OfType<Button>().Single(b => b.Text == "RECTANGLE");
                rectangle.PerformClick();

                Assert.Equal(ImGearARTMarkType.RECTANGLE, art.ToolBar.Button);
                Assert.Equal(ImGearARTModes.EDIT, art.Mode);
                art.ToolBar.Close();
            });
        }

        // Drawing a mark needs the page shown in the view: the view's display is refused by the core's
        // licence check, and without it the annotator drops the drag, so the page keeps no mark (the mark
        // itself would be refused by the ART licence check as it is made).
        [Fact]
        public void ARectangleDragStopsAtTheDisplaysLicenceAndLeavesThePageWithoutMarks()
        {
            OnPageView((form, view) =>
            {
                var refused = Assert.Throws<ImGearException>(() => new ImGearPageDisplay(view.Page));
                Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);

                var art = new ImGearARTForms(view, ImGearARTToolBarModes.ART30);
                art.ToolBar.Button = ImGearARTMarkType.RECTANGLE;
                art.Mode = ImGearARTModes.EDIT;
                art.MouseDown(view, Left(10, 10));
                art.MouseMove(view, Left(60, 40));
                art.MouseUp(view, Left(60, 40));

                Assert.Equal(0, art.Page.MarkCount);
                Assert.Equal(ImGearARTMarkType.RECTANGLE, art.ToolBar.Button);
            });
        }
    }
}

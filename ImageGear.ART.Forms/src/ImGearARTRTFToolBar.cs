// Written for the build from its caller (the edit processor of 074): the rich-text toolbar that the processor
// shows while a rich-text mark is edited on the page view and hides when the editing ends. Its formatting
// controls are not in the files and nothing else calls it: it is a tool window that holds the view and mark.
using System.Windows.Forms;
using ImageGear.ART;
using ImageGear.Windows.Forms;

namespace ImageGear.ART.Forms
{
    public class ImGearARTRTFToolBar : Form
    {
        private ImGearPageView m_PageView;
        private ImGearARTRichText m_Mark;

        public ImGearARTRTFToolBar(ImGearPageView pageView, ImGearARTRichText mark)
        {
            m_PageView = pageView;
            m_Mark = mark;
            Text = "Rich text";
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            ShowInTaskbar = false;
        }
    }
}

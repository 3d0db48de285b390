using System.Windows.Forms;

namespace GalraNo.iFX.Utilities.LogViewer
{
    // Designates a Message Filter to limit Mouse input when a
    // status forms is visible.  While these forms are visible, 
    // the hourglass cursor is displayed.
    public class MouseFilter : IMessageFilter
    {
        /// <summary>
        /// Each pair bounds an inclusive range of message ids tested in PreFilterMessage.
        /// </summary>
        private const int WM_NCMOUSEMOVE = 0xA0;
        private const int WM_NCXBUTTONDBLCLK = 0xAD;

        private const int WM_MOUSEFIRST = 0x200;
        private const int WM_MOUSELAST = 0x20E;

        private const int WM_NCMOUSEHOVER = 0x2A0;
        private const int WM_MOUSELEAVE = 0x2A3;

        // PreFilterMessage filters out Windows messages that are
        // qualified as mouse messages.
        public bool PreFilterMessage(ref Message m)
        {
            // The three ranges cover non-client mouse messages, client mouse messages up to the
            // horizontal wheel, and hover and leave notifications; keyboard input still passes.
            if (((m.Msg >= WM_NCMOUSEMOVE) &&
                                    (m.Msg <= WM_NCXBUTTONDBLCLK)) ||
                ((m.Msg >= WM_MOUSEFIRST) &&
                                  (m.Msg <= WM_MOUSELAST)) ||
                ((m.Msg >= WM_NCMOUSEHOVER) &&
                                    (m.Msg <= WM_MOUSELEAVE)))
            {
                // Mouse message detected; block this message 
                // from reaching Windows.
                return true;
            }
            else
            {
                // Non-mouse message; let it go through.
                return false;
            }
        }
    }
}

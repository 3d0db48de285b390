/*
 * Native window hook that tells its IScrollNotify control about vertical scrolls and lost mouse
 * capture, then passes every message on for default handling.
 */
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	internal class ScrollNotifyWindow : NativeWindow
	{
		public IScrollNotify control;

		protected override void WndProc( ref System.Windows.Forms.Message m )
		{

			switch( m.Msg )
			{
				case 0x0115:	// WM_VSCROLL
					control.OnVScroll();
					break;
				case 0x0215:	// WM_CAPTURECHANGED
					control.OnLostCapture();
					break;
				default:
					break;
			}

			base.WndProc (ref m);
		}

	}
}

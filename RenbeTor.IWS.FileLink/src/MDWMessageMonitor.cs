/*
 * Watches a subclassed window for WM_CANCELMODE. When that message arrives, it hooks the top-level
 * window of class TfmPrintProgress and its first TButton child. Clicks or Escape/Return keys seen
 * by those hooks set the shared Cancelled flag, which PrintPDFImage and PrintTIFImage read after
 * printing starts.
 */
using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace RenbeTor.IWS.FileLink {
    [ComVisible(false)]
    internal class MDWMessageMonitor : NativeWindow {

        #region Member Variables

        private const string PRINT_PROGRESS_FORM_CLASS_NAME = "TfmPrintProgress";
        private const string CANCEL_BUTTON_CLASS_NAME = "TButton";
        private const int BN_CLICKED = 0;
        private const int WM_CANCELMODE = 0x001f;
        private const int WM_COMMAND = 0x0111;
        private const int CN_KEYDOWN = 0xbd00;

        /// <summary>
        /// Hooks on the progress form and on its button. Each one reports cancel signals back to
        /// this instance through its parent reference.
        /// </summary>
        private _MDWMessageMonitor m_Form;
        private _MDWMessageMonitor m_Button;

        private bool cancelled = false;

        #endregion Member Variables

        #region Win32 Methods
        [DllImport("user32.dll", SetLastError = true, CharSet = CharSet.Auto)]
        static extern IntPtr FindWindow(string lpClassName, string lpWindowName);
        [DllImport("user32.dll", SetLastError = true, CharSet = CharSet.Auto)]
        static extern IntPtr FindWindowEx(IntPtr hwndParent, IntPtr hwndChildAfter, string lpszClass, string lpszWindow);
        #endregion Win32 Methods

        #region Public Properties

        public bool Cancelled {
            get {
                return cancelled;
            }
            set {
                cancelled = value;
            }
        }

        #endregion Public Properties

        #region Message Handler

        protected override void WndProc(ref Message m) {
            switch (m.Msg) {
                case WM_CANCELMODE:
                    // Modal windows respond to the Escape key by sending a WM_CANCELMODE message
                    CheckForPrinting();
                    break;
            }
            // Every message, handled or not, still goes on to the default window procedure, so the
            // hooked window keeps behaving as before.
            base.WndProc(ref m);
        }

        #endregion Message Handler

        #region Private Helper Methods

        private void CheckForPrinting() {
            // A null window name matches any title, so the first top-level window of that class is
            // taken. When none exists, nothing is hooked.
            IntPtr formHandle = MDWMessageMonitor.FindWindow(PRINT_PROGRESS_FORM_CLASS_NAME, null);
            if (IntPtr.Zero != formHandle) {
                m_Form = new _MDWMessageMonitor(this);
                m_Form.AssignHandle(formHandle);
                // Unfortunately the cancel button is not a member of the MSMDW Form object, so we have to look it up
                // separately.
                IntPtr buttonHandle = MDWMessageMonitor.FindWindowEx(formHandle, IntPtr.Zero, CANCEL_BUTTON_CLASS_NAME, null);
                if (IntPtr.Zero != buttonHandle) {
                    m_Button = new _MDWMessageMonitor(this);
                    m_Button.AssignHandle(buttonHandle);
                }
            }
        }

        private class _MDWMessageMonitor : NativeWindow {
            private MDWMessageMonitor parent;

            public _MDWMessageMonitor(MDWMessageMonitor Parent) {
                this.parent = Parent;
            }

            protected override void WndProc(ref Message m) {
                switch (m.Msg) {
                    case WM_COMMAND:
                        // The high word of wParam holds the notification code. For a wParam of
                        // 0x00000002 the shift gives 0, which equals BN_CLICKED, so the flag is
                        // set.
                        if (m.WParam.ToInt32() >> 16 == MDWMessageMonitor.BN_CLICKED) {
                            parent.Cancelled = true;
                        }
                        break;
                    case CN_KEYDOWN:
                        // Masking with Keys.KeyCode keeps only the key code. A wParam of 27 gives
                        // Keys.Escape and 13 gives Keys.Return.
                        Keys keyData = (Keys)m.WParam.ToInt32() & Keys.KeyCode;
                        if (Keys.Escape == keyData || Keys.Return == keyData) {
                            parent.Cancelled = true;
                        }
                        break;
                }
                base.WndProc(ref m);
            }
        }
        #endregion Private Helper Methods
    }
}

/*
 * Wraps a raw window handle as an IWin32Window, so the handle can be passed where Windows Forms
 * expects a window object.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace RenbeTor.IWS.FileLink {
    [ComVisible(false)]
    internal class WindowWrapper : IWin32Window {
        #region Member Variables

        private IntPtr hwnd;

        #endregion Member Variables

        #region Public Constructors

        /// <summary>
        /// The handle is stored as given; a zero handle is kept unchanged.
        /// </summary>
        public WindowWrapper(IntPtr Handle) {
            hwnd = Handle;
        }

        #endregion Public Constructors

        #region IWin32Window Implementation

        public IntPtr Handle {
            get { return hwnd; }
        }

        #endregion IWin32Window Implementation
    }
}

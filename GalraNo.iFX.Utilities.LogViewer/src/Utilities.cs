/*
 * Shows a modal status dialog on a thread-pool thread while the caller keeps working, and closes
 * it again from any thread. One static form and one mouse filter are shared, so ShowWaitMessage
 * first closes any earlier dialog, and CloseWaitMessage turns off the wait cursor and removes the
 * filter.
 */
using System;
using System.Threading;
using System.Windows.Forms;

namespace GalraNo.iFX.Utilities.LogViewer
{
    public class Utilities
    {
        #region Wait Dialog

        private delegate void Display();

        private static StatusForm _statusForm = null;

        private static MouseFilter _filter = new MouseFilter();

        public static void ShowWaitMessage(string message, bool bShowProgressBar)
        {
            try
            {
                CloseWaitMessage(); // Close any existing wait dialog
                // The form is built here but shown on a pool thread, so its window belongs to that
                // thread.
                _statusForm = new StatusForm(message, bShowProgressBar);
                _statusForm.CancelButton.Visible = false;
                Application.UseWaitCursor = true;
                Application.AddMessageFilter(_filter);
                // ShowDialog blocks the pool thread with its own message loop; the loop below
                // polls every 10 ms, so the caller returns only once the form is visible.
                ThreadPool.QueueUserWorkItem(sf =>
                                            {
                                                ((StatusForm)sf).Select();
                                                ((StatusForm)sf).TopMost = true;
                                                ((StatusForm)sf).ShowDialog();
                                            }, _statusForm);

                // Wait until the form is really visible.
                while (!_statusForm.Visible)
                    Thread.Sleep(10);
            }
            catch (Exception)
            {
                // On failure the wait cursor and filter are undone so mouse input is not left
                // blocked.
                Application.UseWaitCursor = false;
                Application.RemoveMessageFilter(_filter);
            }
        }


        /// <summary>
        /// Close and dispose the form, release all resources.
        /// </summary>
        public static void CloseWaitMessage()
        {
            try
            {
                if (_statusForm != null)
                {
                    // Because the form runs on the pool thread, a call from another thread
                    // re-enters this method through Invoke, and that nested call closes the form
                    // and sets the field to null.
                    if (_statusForm.InvokeRequired)
                    {
                        _statusForm.Invoke(new Display(CloseWaitMessage));
                    }
                    else
                    {
                        _statusForm.Close();
                        _statusForm.Dispose();
                        _statusForm = null;
                    }
                    try
                    {
                        Form.ActiveForm.BringToFront();
                    }
                    catch (Exception)
                    {
                    }
                }
                Application.UseWaitCursor = false;
                Application.RemoveMessageFilter(_filter);
            }
            catch (Exception)
            {
                Application.UseWaitCursor = false;
                Application.RemoveMessageFilter(_filter);
            }
        }

        #endregion Wait Dialog
    }
}

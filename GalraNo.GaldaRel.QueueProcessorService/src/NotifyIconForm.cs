using System;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;

namespace GalraNo.GaldaRel.QueueProcessorService
{
    /// <summary>
    /// The service's tray icon: a hidden form that owns the icon on its own UI thread and shows the
    /// polling service's upgrade notices as balloon tips.
    /// </summary>
    public class NotifyIconForm : Form
    {
        private NotifyIcon m_NotifyIcon;

        public NotifyIconForm()
        {
            this.ShowInTaskbar = false;
            this.Text = "Queue Processor Service";

            m_NotifyIcon = new NotifyIcon();
            m_NotifyIcon.Icon = SystemIcons.Application;
            m_NotifyIcon.Text = "Queue Processor Service";
            m_NotifyIcon.Visible = true;
        }

        /// <summary>
        /// Creates the form on a new UI thread and returns it once its window exists.
        /// </summary>
        public static NotifyIconForm StartUIThread()
        {
            NotifyIconForm form = null;
            Exception failure = null;

            using ( ManualResetEvent created = new ManualResetEvent(false) ) {
                Thread uiThread = new Thread(delegate() {
                    try {
                        form = new NotifyIconForm();
                        IntPtr handle = form.Handle;
                    }
                    catch (Exception ex) {
                        failure = ex;
                    }
                    finally {
                        created.Set();
                    }
                    if ( failure == null ) {
                        Application.Run();
                    }
                });
                uiThread.IsBackground = true;
                uiThread.SetApartmentState(ApartmentState.STA);
                uiThread.Start();
                created.WaitOne();
            }

            if ( failure != null ) {
                throw failure;
            }
            return form;
        }

        public void OnUpgradeAvailableEvent(string message)
        {
            if ( this.InvokeRequired ) {
                this.BeginInvoke(new OnUpgradeAvailableEventHandler(OnUpgradeAvailableEvent), message);
                return;
            }
            m_NotifyIcon.ShowBalloonTip(10000, "Queue Processor Service", message, ToolTipIcon.Info);
        }

        /// <summary>
        /// Closes the form on its own thread and ends that thread's message loop.
        /// </summary>
        public new void Close()
        {
            if ( this.InvokeRequired ) {
                this.Invoke(new MethodInvoker(Close));
                return;
            }
            m_NotifyIcon.Visible = false;
            base.Close();
            Application.ExitThread();
        }

        protected override void Dispose(bool disposing)
        {
            if ( disposing && m_NotifyIcon != null ) {
                m_NotifyIcon.Dispose();
                m_NotifyIcon = null;
            }
            base.Dispose(disposing);
        }
    }
}

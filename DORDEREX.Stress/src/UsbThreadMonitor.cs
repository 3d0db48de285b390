/*
 * Raises a topmost modal alert dialog when FeedWatchdog is not called for about six seconds. A
 * one-second timer counts ticks under a shared lock. FeedWatchdog zeroes the count and clears the
 * alert flag. The next tick then asks the dialog's own thread to close it with BeginInvoke. While
 * the flag is set, ticks neither count nor close anything. StopMonitoring halts the timer and
 * closes any open dialog the same way.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

using System.Timers;

namespace DORDEREX.Stress
{
    class UsbThreadMonitor
    {
        /// <summary>
        /// The count must exceed this value. With the 1000 ms interval, the alert comes on the
        /// sixth tick without a feed.
        /// </summary>
        private const int WD_SEC_TICK_CNT            = 5;

        private int myWdCnt;
        private bool myIsAlerted;
        private System.Timers.Timer myTimer = new System.Timers.Timer();
        private Scaling m_Scaling;
        private Form myAlertForm;

        /// <summary>
        /// Guards myWdCnt, myIsAlerted and myAlertForm, which are touched by timer threads, the
        /// dialog thread and callers of FeedWatchdog.
        /// </summary>
        private Object thisLock = new Object();

        public UsbThreadMonitor()
        {
            m_Scaling = new Scaling();
            
            myTimer.Elapsed += new ElapsedEventHandler(TimerHandler);
            myTimer.Interval = 1000;
            // Monitoring begins as soon as the object is constructed and runs until
            // StopMonitoring.
            myTimer.Start();
        }

        public void FeedWatchdog()
        {
            lock (thisLock)
                myWdCnt = 0;
            // Clearing the flag lets the next tick close a dialog that is still open.
            IsAlerted = false;
        }

        public bool IsAlerted
        {
            get
            {
                bool ret;

                lock (thisLock)
                    ret = myIsAlerted;

                return ret;
            }
            set
            {
                lock (thisLock)
                    myIsAlerted = value;
            }
        }

        private void CloseAlertForm()
        {
            lock (thisLock)
            {
                if (myAlertForm != null)
                {
                    myAlertForm.Dispose();
                    myAlertForm = null;
                }
            }
        }


        private void ackButtonClick(System.Object sender, System.EventArgs e)
        {
            CloseAlertForm();
        }

        /// <summary>
        /// Paints some text in the alert form window
        /// </summary>
        /// <param name="sender">Reference to the calling object</param>
        /// <param name="e">Has all the events that triggered the call</param>
        private void myAlertForm_Paint(System.Object sender, System.Windows.Forms.PaintEventArgs e)
        {
            // Every repaint moves the form back to this scaled screen position.
            myAlertForm.Top = m_Scaling.ScaleY(430);
            myAlertForm.Left = m_Scaling.ScaleX(550);

            Point DrawStart1 = new Point(0, m_Scaling.ScaleY(10));
            Point DrawStart2 = new Point(0, m_Scaling.ScaleY(30));
            Point DrawStart3 = new Point(0, m_Scaling.ScaleY(50));

            Font alertFont = new Font("Arial", m_Scaling.ScaleFontHeight(9),
                FontStyle.Bold);

            e.Graphics.DrawString(GenFunc.LoadString("SomAlertMessage1"), alertFont,
                               Brushes.Crimson, DrawStart1);
            e.Graphics.DrawString(GenFunc.LoadString("SomAlertMessage2"), alertFont,
                              Brushes.Crimson, DrawStart2);
            e.Graphics.DrawString(GenFunc.LoadString("SomAlertMessage3"), alertFont,
                              Brushes.Crimson, DrawStart3);

            return;
        }


        private void Alert()
        {
            myAlertForm = new System.Windows.Forms.Form();
            Button ackButton = new Button();

            myAlertForm.TopMost = true;
            myAlertForm.BackColor = Color.BlanchedAlmond;
            myAlertForm.Width = m_Scaling.ScaleX(296);
            myAlertForm.Height = m_Scaling.ScaleY(160);
            myAlertForm.Text = GenFunc.LoadString("ThreadAlertCaption");
            myAlertForm.Paint += new PaintEventHandler(myAlertForm_Paint);

            EventHandler ackHandler = new System.EventHandler(ackButtonClick);

            ackButton.Click += ackHandler;
            ackButton.Left = m_Scaling.ScaleX(116);
            ackButton.Top = m_Scaling.ScaleY(100);
            ackButton.Width = m_Scaling.ScaleX(64);
            ackButton.Height = m_Scaling.ScaleY(24);
            Font btnFont = new Font("Arial", m_Scaling.ScaleFontHeight(8.25f),
                                     FontStyle.Bold);
            ackButton.Font = btnFont;
            ackButton.Text = "OK";
            myAlertForm.Controls.Add(ackButton);

            myAlertForm.ControlBox = false;
            myAlertForm.FormBorderStyle = FormBorderStyle.FixedDialog;
            myAlertForm.ShowInTaskbar = false;

            // ShowDialog blocks the timer callback that called Alert. It runs the dialog's message
            // loop on that thread until CloseAlertForm disposes the form.
            myAlertForm.ShowDialog();
        }

        private void TimerHandler(Object source, ElapsedEventArgs e)
        {
            if (IsAlerted == false)
            {
                lock (thisLock)
                {
                    // The dialog lives on a timer thread, so closing is marshalled to it with
                    // BeginInvoke. This tick then returns without counting.
                    if (myAlertForm != null && myAlertForm.IsHandleCreated)
                    {
                        myAlertForm.BeginInvoke(new SimpleCallBack(CloseAlertForm));
                        return;
                    }
                }

                lock (thisLock)
                {
                    // The lock is reentrant, so setting IsAlerted while holding it does not
                    // deadlock.
                    if (++myWdCnt > WD_SEC_TICK_CNT)
                        IsAlerted = true;
                }

                // Alert runs outside the lock, so the blocking ShowDialog never holds it.
                if (IsAlerted)
                    Alert();
            }
        }
        public void StopMonitoring()
        {
            // The timer is stopped before the close request so that counting ends.
            myTimer.Stop();

            lock (thisLock)
            {
                if (myAlertForm != null && myAlertForm.IsHandleCreated)
                    myAlertForm.BeginInvoke(new SimpleCallBack(CloseAlertForm));
            }
        }
    }
}

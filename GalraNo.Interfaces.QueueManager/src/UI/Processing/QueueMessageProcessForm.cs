/*
 * Shows a progress dialog while a ReprocessBusinessLogic reprocesses MessageList on a background
 * thread, which starts when the form is first shown. The constructor registers the form as the
 * reprocessor's progress reporter, and updates from the worker are passed to the UI thread with
 * BeginInvoke. Set MessageList before showing the form, because the thread hands it to Reprocess
 * unchanged. Read ReprocessResult after the form closes: the thread stores it, waits 750 ms, then
 * closes the form. The user cannot close the form while reprocessing runs.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.Interfaces.QueueManager.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.UI;

namespace GalraNo.Interfaces.QueueManager.UI.Processing
{
    public partial class QueueMessageProcessForm : Form, IProgressReporter
    {
        #region Delegates

        delegate void closeProgressFormDelegate();
        delegate void updateProgressDelegate(int percentComplete);

        #endregion //Delegates

        #region Constructors

        public QueueMessageProcessForm(ReprocessBusinessLogic reprocessor)
        {
            InitializeComponent();
            // Reset runs before the null check, so the bar is already zero even if the constructor
            // then throws.
            Reset();

            if (reprocessor == null)
            {
                throw new ArgumentNullException("ReprocessBusinessLogic");
            }

            MessageReprocessor = reprocessor;
            // From here on, the reprocessor's progress calls reach UpdateProgress below.
            MessageReprocessor.ProgressReporter = this;
            this.FormClosing += QueueMessageProcessForm_FormClosing;
        }

        #endregion //Constructors

        #region Properties

        ReprocessBusinessLogic MessageReprocessor { get; set; }
        public List<IMessage> MessageList { get; set; }
        public ReprocessResult ReprocessResult { get; set; }
        /// <summary>
        /// True from just before the worker starts until CloseProgressForm runs on the UI thread.
        /// While it is true, closes started by the user are cancelled.
        /// </summary>
        bool reprocessing;

        #endregion //Properties


        void QueueMessageProcessForm_Shown(object sender, EventArgs e)
        {
            System.Threading.Thread t = new System.Threading.Thread(ReprocessMessages);
            // This is set before Start so that a fast worker cannot clear the flag in
            // CloseProgressForm first and then have it set back to true.
            reprocessing = true;
            t.Start();
        }

        private void QueueMessageProcessForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Only closes started by the user are blocked. CloseProgressForm clears the flag
            // before calling Close, so its own close goes through.
            if (reprocessing && e.CloseReason == CloseReason.UserClosing)
            {
                e.Cancel = true;
            }
        }

        void ReprocessMessages()
        {
            ReprocessResult = this.MessageReprocessor.Reprocess(MessageList);
            // The pause keeps the final progress value on screen briefly before the form closes.
            System.Threading.Thread.Sleep(750);
            CloseProgressForm();
        }

        /// <summary>
        /// This can be called from any thread. Off the UI thread it queues itself with BeginInvoke
        /// and returns at once, so the worker does not wait for the repaint.
        /// </summary>
        void UpdateProgress(int percentValue)
        {
            if (progressBar.InvokeRequired)
            {
                var progressDelegate = new updateProgressDelegate(UpdateProgress);
                this.BeginInvoke(progressDelegate, new object[] { percentValue });
                return;
            }

            progressBar.Value = percentValue;
        }

        void CloseProgressForm()
        {
            if (this.InvokeRequired)
            {
                var progressDelegate = new closeProgressFormDelegate(CloseProgressForm);
                this.BeginInvoke(progressDelegate);
                return;
            }

            // The flag must be cleared before Close, or the FormClosing handler could cancel this
            // close.
            reprocessing = false;
            this.Close();
        }

        #region IProgressReporter Members

        public void Reset()
        {
            UpdateProgress(0);
        }

        public void SetAsComplete()
        {
            UpdateProgress(100);
        }   

        /// <summary>
        /// The explicit interface member forwards to the private method, so reporter calls from the
        /// worker get the same thread handling.
        /// </summary>
        void IProgressReporter.UpdateProgress(int percentComplete)
        {
            UpdateProgress(percentComplete);
        }

        #endregion //IProgressReporter Members
    }
}

/*
 * Hosts an ocxPluginSettings editor for contact details above a Save button and a progress bar.
 * Save first stores the editor's current contact info on the UI thread, disables the button and
 * starts a timer-driven progress bar. It then runs GenerateConfig.UpdateContactDetails on a
 * BackgroundWorker. The worker uses the environments passed earlier to PopulateControlWithData, so
 * that call must come first. On completion the timer stops, the bar is filled, or reset and an
 * error message is shown, and Save is enabled again.
 */
using System;
using System.Windows.Forms;
using System.Threading;
using System.ComponentModel;

using GalraNo.GaldaRel.ClientObjects;
using GalraNo.GaldaRel.Models;

using GalraNo.GaldaRel.Configuration;

namespace GalraNo.GaldaRel.UI
{
    public partial class ocxZENDAVOContactInfo : UserControl
    {
        #region member variables
        private ZENDAVOContactModel m_Manager     = null;
        private bool            m_Success       = false;
        // used for progress bar actions 
        BackgroundWorker       backgroundWorker1 = new System.ComponentModel.BackgroundWorker();
        System.Windows.Forms.Timer timer         = new System.Windows.Forms.Timer();
        ClientDBEnvironments   DBEnvironments    = null;

        #endregion

        #region Events
        public event EventClose OnClose;
        public event EventSaveContact OnSaveContact;
        #endregion

        #region Constructor
        public ocxZENDAVOContactInfo()
        {
            InitializeComponent();
            m_Success = false;
            // The handlers are attached once here, so repeated saves reuse the same worker without
            // stacking handlers.
            backgroundWorker1.DoWork += new DoWorkEventHandler(backgroundWorker1_DoWork);
            backgroundWorker1.RunWorkerCompleted += new RunWorkerCompletedEventHandler(backgroundWorker1_RunWorkerCompleted);
        }
        #endregion

        #region Begin Public

        /// <summary>
        /// Populate the form with data 
        /// </summary>

        public void PopulateControlWithData(ref ClientDBEnvironments DBEnvs, ocxPluginSettings.enumSettingsViewType viewType)
        {
            // This is the reference DoWork later hands to GenerateConfig, and the same object is
            // given to the child editor.
            DBEnvironments = DBEnvs;
            m_ctlContactInfo.PopulateControlWithData(ref DBEnvs, viewType);

        }
        void backgroundWorker1_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // RunWorkerCompleted runs on the UI thread when the worker was started from it, so the
            // controls can be touched directly here.
            timer.Stop();
            if (e.Error != null)
            {
                m_prBar.Value = m_prBar.Minimum;
                m_prBar.Refresh();
                this.Cursor = Cursors.Default;
                ShowMessage(e.Error.Message);
                m_btnSave.Enabled = true;
                return;
            }
            m_prBar.Value = m_prBar.Maximum;
            m_prBar.Refresh();
            this.Cursor = Cursors.Default;
            // This blocks the UI thread for half a second, so the full bar stays visible before
            // Save becomes clickable again.
            System.Threading.Thread.Sleep(500);
            m_btnSave.Enabled = true;
        }

        /// <summary>
        /// This runs on a pool thread. Any exception thrown here reaches the completion handler as
        /// e.Error instead of crashing the control.
        /// </summary>
        void backgroundWorker1_DoWork(object sender, DoWorkEventArgs e)
        {
            GenerateConfig config = new GalraNo.GaldaRel.Configuration.GenerateConfig(ref DBEnvironments);
            config.UpdateContactDetails();
        }

        private void StartProgressBar()
        {
            this.Cursor = Cursors.WaitCursor;
            timer.Interval = 200;
            // Removing the handler before adding it keeps exactly one handler when Save is pressed
            // again, so each 200 ms tick advances the bar by one step only.
            timer.Tick -= new EventHandler(timer_Tick);
            timer.Tick += new EventHandler(timer_Tick);
            timer.Start();
        }

        private void StopProgressBar()
        {

            timer.Stop();
            m_prBar.Value = m_prBar.Maximum;
            m_prBar.Refresh();
            this.Cursor = Cursors.Default;
        }

        private void timer_Tick(object sender, EventArgs e)
        {
            m_prBar.Increment(1);

            // With the default range of 0 to 100, the bar fills after 100 ticks (about 20 seconds)
            // and then wraps to empty, so it keeps cycling until the work ends.
            if (m_prBar.Value == m_prBar.Maximum)
            {
                m_prBar.Value = m_prBar.Minimum;
            }

            m_prBar.Update();
            this.Refresh();
            Application.DoEvents();
        }
        public void ShowMessage(string msg)
        {
            System.Windows.Forms.MessageBox.Show(msg);
        }
        #endregion 

        #region Begin Property Definitions.
        public bool SuccessFlag
        {
            get { return m_Success; }
            set { m_Success = value; }
        }
        #endregion End Property Definitions.

        private void m_btnSave_Click(object sender, EventArgs e)
        {
            // Disabling Save stops a second RunWorkerAsync while the worker is busy, which would
            // throw InvalidOperationException.
            m_btnSave.Enabled = false;
            m_ctlContactInfo.SaveCurrentCntInfo();
            StartProgressBar();
            backgroundWorker1.RunWorkerAsync();
        }

    }
}

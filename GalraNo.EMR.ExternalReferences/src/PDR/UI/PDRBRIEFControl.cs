/*
 * Shows the lookup page in an embedded browser, with a progress image while it loads and an error
 * panel on failure. LoadPDRBRIEFWithCoupon builds the URL through the manager and skips requests
 * for the same MedId or Ndc as the last one. The browser's Navigated handler then reveals the page
 * and raises PDRResponseReceived with the stored request's medication. UI changes go through
 * InvokeAction, which runs them on the control's thread and logs failures instead of throwing.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Core.Logging;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.ExternalReferences.Properties;

namespace GalraNo.EMR.ExternalReferences.PDR.UI
{
    public partial class PDRBRIEFControl : UserControl
    {
        #region fields

        /// <summary>
        /// MedId and Ndc of the last request that passed the duplicate check, used to skip
        /// reloading the same drug.
        /// </summary>
        private string m_lastMedId = String.Empty;
        private string m_lastNdc = String.Empty;
        /// <summary>
        /// The latest request, kept so the Navigated handler can report its Medication.
        /// </summary>
        private PDRBRIEFRequest m_request = null;

        #endregion fields

        #region events

        public delegate void PDRResponseReceivedEventHandler(object sender, PDRResponseReceivedEventArgs args);

        public event PDRResponseReceivedEventHandler PDRResponseReceived;

        #endregion events

        #region properties

        public IEnumerable<PDRCoupon> Coupons { get; set; }
        #endregion properties

        #region constructor

        public PDRBRIEFControl()
        {
            InitializeComponent();
            pnlPDRInfo.Visible = false;
            wbPdr.Visible = true;
            Logger.LevelSettings.LogInfo = true;
        }

        #endregion constructor
        #region methods
        public void LoadPDRBRIEFWithCoupon(PDRBRIEFRequest request)
        {
            try
            {
                if (request == null) return;

                // Stored before the duplicate check, so even a skipped call replaces the request
                // whose medication the next Navigated event reports.
                m_request = request;

                // Set term code based on type
                request.SetTermCode();

                // A match on either id is enough, so a request with the same Ndc but a different
                // MedId is still skipped. The ids are saved before the load starts, so repeating
                // the same drug after a failed load is skipped as well.
                if ((!String.IsNullOrEmpty(m_lastMedId) && m_lastMedId == request.MedId)
                    || (!String.IsNullOrEmpty(m_lastNdc) && m_lastNdc == request.Ndc))
                    return;
                m_lastMedId = request.MedId;
                m_lastNdc = request.Ndc;

                // Show progress
                pbProgress.Visible = true;
                wbPdr.Visible = false;
                pnlPDRInfo.Visible = false;

                try
                {
                    // A new manager per load rereads configuration every time.
                    var pdrManager = new PDRBRIEFManager();
                    string url = pdrManager.BuildHubUrl(request);
                    Logger.Info("PDR BRIEF Request was made. URL: " + pdrManager.MaskLicenseKey(url));
                    // Navigate only starts the load; visibility changes when wbPdr_Navigated
                    // fires.
                    Action navigate = () => { wbPdr.Navigate(url); };
                    InvokeAction(wbPdr, navigate);
                }
                catch (Exception ex)
                {
                    // Errors from BuildHubUrl, such as a term code problem or a database failure,
                    // land here and show the network message.
                    Logger.Error(ex.Message);
                    Logger.Error(ex.StackTrace);
                    // Hide web browser and show the custom message if there is any problem 
                    Action hideBrowser = () => { wbPdr.Visible = false; };
                    Action showMessage = () => { pnlPDRInfo.Visible = true; };
                    Action setText = () => { txtError.Text = "Unexpected network error has occured."; };
                    InvokeAction(wbPdr, hideBrowser);
                    InvokeAction(pnlPDRInfo, showMessage);
                    InvokeAction(txtError, setText);
                }
            }
            catch (Exception)
            {
                // Reached when SetTermCode throws or the handling above fails. These lines run
                // directly on the calling thread.
                wbPdr.Visible = false;
                pnlPDRInfo.Visible = true;
                txtError.Text = "Unexpected error has occured.";
            }
        }

        private void pnlMain_Paint(object sender, PaintEventArgs e)
        {
            Rectangle rect = pnlMain.ClientRectangle;
            Pen pen = new Pen(Color.Black, 2);
            e.Graphics.DrawRectangle(pen, rect);
        }

        /// <summary>
        /// Control.Invoke runs the action synchronously on the thread that owns the control.
        /// Failures, such as a control without a window handle, are logged and swallowed.
        /// </summary>
        private void InvokeAction(Control control, Action action)
        {
            try
            {
                control.Invoke(action);
            }
            catch (Exception ex)
            {
                Logger.Error(ex.StackTrace);
                Logger.Error(ex.Message);
            }
        }
        #endregion methods

        #region event_handlers

        private void wbPdr_Navigated(object sender, WebBrowserNavigatedEventArgs e)
        {
            Action action = () => { wbPdr.Visible = true; };
            InvokeAction(wbPdr, action);

            action = () => { pnlPDRInfo.Visible = false; };
            InvokeAction(pnlPDRInfo, action);

            action = () => { pbProgress.Visible = false; };
            InvokeAction(pbProgress, action);

            // The event is raised through Invoke on the control's thread, and only once a request
            // has been loaded.
            if (PDRResponseReceived != null)
            {
                try
                {
                    if (m_request != null)
                        Invoke(PDRResponseReceived, this, new PDRResponseReceivedEventArgs(m_request.Medication));
                }
                catch (Exception ex)
                {
                    Logger.Error("Exception invoking PDRResponseReceived Event: " + ex.Message);
                    Logger.Error(ex.StackTrace);
                }
            }
        }
        #endregion event_handlers
    }
}

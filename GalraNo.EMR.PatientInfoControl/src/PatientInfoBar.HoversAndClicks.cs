/*
 * Handles the patient info bar's clicks and mouse hovers. Clicks on labels and buttons check a
 * permission or template access and then raise a launch event for the host. Hovers wrap a hover
 * list control in a new HoverDropDown, highlight the owning button while the drop-down is open,
 * and restore its colors when it closes. RefreshExchangeData asks an exchange service for new
 * patient data on a BackgroundWorker and stores the result in m_shareData, shareHoverContent and
 * shareHoverSize, which btnShare_MouseHover later reads. m_lastDropDown is shared by every hover
 * handler and holds the drop-down that any of them showed most recently.
 */
#region Using Directives.

using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.Text;

using GalraNo.EMR.BusinessLogic;
using GalraNo.EMR.BusinessLogic.Security;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Contracts;
using GalraNo.EMR.Data;
using GalraNo.EMR.PatientInfoControl.Properties;
using GalraNo.Exchange.Client;
using GalraNo.Exchange.Client.Request;
using GalraNo.Exchange.Client.Response;

using GalraNo.Core.ExceptionHandling;
using GalraNo.Util;
using GalraNo.EMR.Security;
using GalraNo.EMR.Logging;
using System.Drawing;
#endregion

namespace GalraNo.EMR.PatientInfoControl
{
    public partial class PatientInfoBar
    {
		#region Methods [Hovers and Click]

        /// <summary>
        /// Resets the share badge and cached share data, builds a HasNewData request for the
        /// current patient, and runs it on a BackgroundWorker. The completion handler turns the
        /// response into badge text and hover content. Until it finishes, the badge is blank and a
        /// hover over the share button shows nothing.
        /// </summary>
        private void RefreshExchangeData(DnButtonConfig dnButtonConfig)
        {
            // This try only covers building and starting the request. Exceptions thrown inside
            // DoWork do not reach the catch below; they arrive as ec.Error in RunWorkerCompleted.
            try
            {
                // Clearing first means btnShare_MouseHover finds no data while the request is
                // pending or after a failed one, so stale results are never shown.
                m_shareData.Clear();

                btnDataNotification.BadgeText = string.Empty;
                btnDataNotification.LeftBadgeText = string.Empty;

                // new Uri below throws on a malformed ApiUri. That lands in the catch, which sets
                // the badge to "ERR".
                string apiUri = dnButtonConfig.ApiUri;

                // The last recorded exchange activity becomes the request's StartDate. It is
                // formatted as a 14-digit year-to-second string, so the server is asked only about
                // activity after that moment.
                DateTime lastActivityTimestamp = PatientInfoDataAccess.GetPatientLastXchangeActivityDate(CurrentEnv.PatientInfo.person_id,
                                                                                                         CurrentEnv.practice_id);
                // The request context uses the lower-cased login id and the trimmed person number.
                // ExcludeLocalActivity is set so activity from this practice is not counted.
                HasNewDataRequestArgs args = new HasNewDataRequestArgs
                {
                    Address = new Uri(apiUri),
                    Request = new HasNewDataRequest
                    {
                        Context = new RequestContext
                        {
                            UserId = CurrentEnv.UserInfo.login_id.ToLower(),
                            PracticeId = m_IntrfPractice.ExtPracticeId,
                            EnterpriseOid = m_IntrfPractice.ExtEnterpriseId
                        },
                        PersonId = m_personData.PersonNumber.Trim(),
                        MedRecNbr = CurrentEnv.PatientInfo.med_rec_nbr,
                        StartDate = lastActivityTimestamp.ToString("yyyyMMddHHmmss"),
                        ExcludeLocalActivity = true
                    }
                };

                // A new worker is created on every refresh and replaces the previous reference; an
                // earlier worker still running has its result ignored.
                m_bwThread = new System.ComponentModel.BackgroundWorker()
                    {
                        WorkerSupportsCancellation = true
                    };

                // Ask the exchange whether new data is available for the patient
                m_bwThread.DoWork += (wsender, ew) =>
                {
                    // If the argument is not a HasNewDataRequestArgs, nothing runs and ew.Result
                    // stays null.
                    if (ew.Argument is HasNewDataRequestArgs)
                    {
                        HasNewDataRequestArgs arguments = ew.Argument as HasNewDataRequestArgs;
                        // now and the person record's modify time are both wrapped in
                        // ServerDateTime, with the record's stored time zone, so they can be
                        // subtracted.
                        ServerDateTime now = new ServerDateTime();
                        ServerDateTime personDataTimestamp =
                            new ServerDateTime(m_personData.ModifyTimestamp, m_personData.ModifyTimestampTimeZone);

                        // Minutes since the person record was modified, floored at 1. A record
                        // modified in the future, or under a minute ago, counts as 1 minute.
                        double minutesDiff = Math.Max(((now - personDataTimestamp).TotalMinutes), 1);

                        // The request is held back until the record is about 3 minutes old.
                        // Because of the floor, the wait is at most 2 minutes. Example: modified
                        // 1.5 minutes ago gives (3 - 1.5) * 60000 = 90000 ms of sleep. Modified 20
                        // seconds ago clamps to 1 and sleeps 120000 ms.
                        if (minutesDiff < 3)
                        {
                            // The 100 ms floor only matters near the limit. A difference of 2.999
                            // minutes would give 60 ms, which is raised to 100.
                            int ms = (int)Math.Max((3 - minutesDiff) * 60 * 1000, 100);
                            System.Threading.Thread.Sleep(ms);
                        }

                        // This runs on the worker thread. A network or service failure here
                        // becomes ec.Error in the completion handler.
                        ExchangeClient exchangeClient = new ExchangeClient(arguments.Address);
                        var response = exchangeClient.HasNewData(arguments.Request);

                        ew.Result = response;
                    }
                };

                // RunWorkerCompleted is raised on the thread that called RunWorkerAsync when that
                // thread has a synchronization context. That is why the badge properties are set
                // directly here.
                m_bwThread.RunWorkerCompleted += (csender, ec) =>
                {
                    // A worker replaced by a later refresh leaves the badge to the newer worker.
                    if (!ReferenceEquals(csender, m_bwThread)) return;

                    // On failure: the badge shows "ERR", the tooltip explains the error, and a
                    // message box shows the exception text.
                    if (ec.Error != null)
                    {
                        btnDataNotification.BadgeText = "ERR";
                        this.Invoke(new MethodInvoker(delegate
                        {
                            m_shareTooltip.SetToolTip(btnDataNotification, "Error obtaining data from GalraNo Share");
                        }));

                        MessageBox.Show(string.Format("Error obtaining latest activity info from GalraNo Share.\n\n{0}",
                                                      ec.Error.Message),
                                        Application.ProductName,
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Error);
                    }
                    else
                    {
                        // On success the result is read as a HasNewDataResponse.
                        var hndrr = ec.Result as HasNewDataResponse;

                        // Only a response reporting new data fills the share list and badge.
                        // Otherwise the badge stays blank from the reset at the top. Example:
                        // summaries ("doc", 2) and ("lab", 3) add two tuples to m_shareData and
                        // set the badge to "5".
                        if (hndrr.IsNewDataAvailable)
                        {
                            int totalCount = 0;
                            foreach (Summary s in hndrr.Summary)
                            {
                                m_shareData.Add(new Tuple<string, string>(s.type, s.count.ToString()));
                                totalCount = totalCount + s.count;
                            }

                            // Content arrives Base64-encoded and is decoded as UTF-8. The text is
                            // later assigned as the hover browser's DocumentText. An empty or null
                            // Content gives an empty document.
                            shareHoverContent = string.IsNullOrEmpty(hndrr.Content) ?
                                string.Empty : Encoding.UTF8.GetString(Convert.FromBase64String(hndrr.Content));
                            // A zero width or height here makes btnShare_MouseHover size the
                            // browser from its rendered content instead.
                            shareHoverSize = new Size(hndrr.ContentWidth, hndrr.ContentHeight);

                            btnDataNotification.BadgeText = totalCount.ToString();
                            // The left badge shows "C" only when the response flag is set;
                            // otherwise it is cleared.
                            btnDataNotification.LeftBadgeText = hndrr.IsPatientInMirthCare ? "C" : string.Empty;
                        }

                        this.Invoke(new MethodInvoker(delegate
                        {
                            // Removing all tooltips on success also drops the error tooltip left
                            // by an earlier failed refresh.
                            m_shareTooltip.RemoveAll();
                        }));
                    }

                    // Repaints the button so the new badge text appears.
                    btnDataNotification.Invalidate();
                };

                // Passes args to DoWork as ew.Argument.
                m_bwThread.RunWorkerAsync(args);
            }
            catch (Exception ex)
            {
                // A setup failure, such as a bad URI or a failed activity-date lookup, marks the
                // badge "ERR" and reports the message. No worker is started.
                btnDataNotification.BadgeText = "ERR";
                MessageBox.Show(this,
                                string.Format("Error refreshing GalraNo Share data.\n\n{0}", ex.Message),
                                Application.ProductName,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Computes age in whole years from a month count that ignores the day. Each date becomes
        /// year * 12 + month, and the difference is truncated by integer division by 12. Example:
        /// born in month 5 of year Y, today in month 4 of year Y + 10, gives 119 months, so age 9.
        /// A birthday later in the current month already counts as reached.
        /// </summary>
        private int PatientAge(PersonData personData)
        {
            const int MonthsPerYear = 12;
            DateTime birthDate = BaseDbHelper.ConvertMedDate(personData.DateOfBirth);
            DateTime from = birthDate;
            DateTime to = DateTime.Now;
            // A birth date later than today gives a negative month count. Division truncates
            // toward zero.
            int months = (to.Month + (MonthsPerYear * to.Year)) - (from.Month + (MonthsPerYear * from.Year));
            return (int)(months / MonthsPerYear);
        }

        /// <summary>
        /// Demographic button
        /// </summary>
        private void lblPatientName_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // Raises the host's modify-patient event with null args. Nothing happens when no one
            // is subscribed.
            if (LaunchModifyPatientEvent != null)
            {
                LaunchModifyPatientEvent(this, null);
            }
        }

        /// <summary>
        /// The gender label opens the same patient editor as the name label.
        /// </summary>
        private void lblGender_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            if (LaunchModifyPatientEvent != null)
            {
                LaunchModifyPatientEvent(this, null);
            }
        }

        /// <summary>
        /// The label's current text picks the template: OB/GYN details when it equals
        /// ObgynDetailsLabel, birth history otherwise. Unlike the other template handlers, this one
        /// checks for a subscriber before checking template access.
        /// </summary>
        private void lblOBGYNDetail_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            if (LaunchTemplateEvent != null)
            {
                string templateName;
                if (lblOBGYNDetails.Text == ObgynDetailsLabel)
                {
                    templateName = ObgynDetailsTemplateName;
                    // CheckTemplateAccess takes the name by ref, so the value passed to
                    // LaunchTemplateEvent is whatever it leaves there. A false return cancels the
                    // launch.
                    if (!CheckTemplateAccess(ref templateName)) return;
                    LaunchTemplateEvent(false, templateName);
                }
                else
                {
                    string templName = BirthHistoryTemplateName;
                    if (!CheckTemplateAccess(ref templName)) return;
                    LaunchTemplateEvent(false, templName);
                }
            }
        }

        /// <summary>
        /// Like every template link below, this checks template access first and then raises
        /// LaunchTemplateEvent with false and the possibly updated template name.
        /// </summary>
        private void lblStickyNote_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            string templateName = StickyNotesTemplateName;
            if (!CheckTemplateAccess(ref templateName)) return;
            if (LaunchTemplateEvent != null)
            {
                LaunchTemplateEvent(false, templateName);
            }
        }

        /// <summary>
        /// Launches the referring-provider template.
        /// </summary>
        private void lblReferringProviderLink_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            string templateName = ReferringProviderTemplateName;
            if (!CheckTemplateAccess(ref templateName)) return;
            if (LaunchTemplateEvent != null)
            {
                LaunchTemplateEvent(false, templateName);
            }
        }

        /// <summary>
        /// Launches the HIPAA template.
        /// </summary>
        private void lblHIPAA_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            string templateName = HIPAATemplateName;
            if (!CheckTemplateAccess(ref templateName)) return;
            if (LaunchTemplateEvent != null)
            {
                LaunchTemplateEvent(false, templateName);
            }
        }

        /// <summary>
        /// Launches the advance-directives template.
        /// </summary>
        private void lblAdvancedDirectives_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            string templateName = AdvanceDirectivesTemplateName;
            if (!CheckTemplateAccess(ref templateName)) return;
            if (LaunchTemplateEvent != null)
            {
                LaunchTemplateEvent(false, templateName);
            }
        }

        /// <summary>
        /// Launches the screening-summary template.
        /// </summary>
        private void lblScreeningSummary_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            string templateName = ScreeningSummaryTemplateName;
            if (!CheckTemplateAccess(ref templateName)) return;
            if (LaunchTemplateEvent != null)
            {
                LaunchTemplateEvent(false, templateName);
            }
        }

        /// <summary>
        /// The three popup links take their template short names from m_settings rather than from
        /// constants.
        /// </summary>
        private void lblPopupTemplate1_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            string templateName = m_settings.PopupTemplate1ShortName;
            if (!CheckTemplateAccess(ref templateName)) return;
            if (LaunchTemplateEvent != null)
            {
                LaunchTemplateEvent(false, templateName);
            }
        }

        /// <summary>
        /// Same as the first popup link, using the second configured template.
        /// </summary>
        private void lblPopupTemplate2_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            string templateName = m_settings.PopupTemplate2ShortName;
            if (!CheckTemplateAccess(ref templateName)) return;
            if (LaunchTemplateEvent != null)
            {
                LaunchTemplateEvent(false, templateName);
            }
        }

        /// <summary>
        /// Same as the first popup link, using the third configured template.
        /// </summary>
        private void lblPopupTemplate3_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            string templateName = m_settings.PopupTemplate3ShortName;
            if (!CheckTemplateAccess(ref templateName)) return;
            if (LaunchTemplateEvent != null)
            {
                LaunchTemplateEvent(false, templateName);
            }
        }

        /// <summary>
        /// Allergy button
        /// </summary>
        protected void btnAllergies_Click(object sender, EventArgs e)
        {
            // check if the user has permissions to view allergies
            if (!SecurityPermissions.CanViewAllergies ||
                !m_canModifyAllergies)
                return;

            // check if the control has any events to trigger - will likely be null
            if (LaunchAllergyModuleEvent != null)
            {
                LaunchAllergyModuleEvent(this, null);
            }
        }

        /// <summary>
        /// Problems and diagnoses buttons
        /// </summary>
        private void btnProblems_Click(object sender, EventArgs e)
        {
            // check if the user has permissions to view diagnoses
            if (!SecurityPermissions.CanViewDiagnoses ||
                !m_canModifyDiagnoses)
                return;

            if (LaunchDiagnosisModuleEvent != null)
            {
                // The integer argument is the only difference from btnDiagnoses_Click: 0 here, 1
                // there. Both need the same diagnosis view and modify rights.
                LaunchDiagnosisModuleEvent(this, 0);
            }
        }

        private void btnDiagnoses_Click(object sender, EventArgs e)
        {
            // check if the user has permissions to view diagnoses
            if (!SecurityPermissions.CanViewDiagnoses ||
                !m_canModifyDiagnoses)
                return;

            if (LaunchDiagnosisModuleEvent != null)
            {
                // Sends 1 so the diagnosis module opens for diagnoses rather than problems.
                LaunchDiagnosisModuleEvent(this, 1);
            }
        }

        /// <summary>
        /// Medications button
        /// </summary>
        private void btnMedications_Click(object sender, EventArgs e)
        {
            // check if the user has permissions to view medications
            if (!SecurityPermissions.CanViewMedications ||
                !m_canModifyMedications)
                return;

            if (LaunchMedicationModuleEvent != null)
            {
                // Requires both the view permission and m_canModifyMedications before raising the
                // event.
                LaunchMedicationModuleEvent(this, null);
            }
        }

        /// <summary>
        /// Alert button
        /// </summary>
        private void btnAlerts_Click(object sender, EventArgs e)
        {
            // Without view permission, only a message is shown. Otherwise the alerts dialog opens
            // modally, and afterwards the alert state is refreshed and pushed to the host window.
            try
            {
                if (!SecurityPermissions.CanViewAlerts)
                {
                    MessageBox.Show("End user does not have view permissions.");
                } else
                {
                    using (EHRAlertsView EhrAlertsViewControl = new EHRAlertsView(
                        CurrentEnv.person_id,
                        CurrentEnv.user_id,
                        EncounterId,
                        m_settings.ShowEPMAlerts,
                        CurrentEnv.bEditMode,
                        CurrentEnv.practice_id,
                        m_settings.IsAlertsEnabled))
                    {
                        // ShowDialog blocks until the dialog closes, so the updates below see any
                        // changes the user made there.
                        EhrAlertsViewControl.ShowDialog();
                        UpdateAlerts();
                        // The host window is notified through custom message ids it defines; the
                        // numbers have no meaning inside this control.
                        LibWrapper.SendMessage(MFCAppHWnd, 1783, 0, 0);
                        // to notify med alert color is changed
                        EHRAlertPresenter ehrAlertPresenter
                            = new EHRAlertPresenter(CurrentEnv.person_id);
                        List<EHRAlertModel> ehrAlertModel =
                            ehrAlertPresenter.Get_MedicationAlerts();
                        // A null list and an empty list are both treated as no medication alerts.
                        // The wParam sent to the host, 0 or 1, matches the value stored in
                        // CurrentEnv.bMedicationAlerts.
                        if (ehrAlertModel == null || ehrAlertModel.Count() == 0)
                        {
                            LibWrapper.SendMessage
                                (MFCAppHWnd, 1894, 0, 0);
                            CurrentEnv.bMedicationAlerts = false;
                        }
                        else
                        {
                            LibWrapper.SendMessage
                                (MFCAppHWnd, 1894, 1, 0);
                            CurrentEnv.bMedicationAlerts = true;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Any failure in the dialog or the notifications is passed to the shared handler
                // rather than rethrown.
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Share button
        /// </summary>
        private void btnShare_Click(object sender, EventArgs e)
        {
            // Opens the exchange module only for users allowed to view data notifications.
            if (!SecurityPermissions.CanViewDataNotification) return;
            LaunchXchangeModule();
        }


        /// <summary>
        /// Email button
        /// </summary>
        private void btnEmail_Click(object sender, EventArgs e)
        {
            // Raises SendEmailEvent with empty args when a subscriber exists.
            if (SendEmailEvent != null)
            {
                SendEmailEvent(this, EventArgs.Empty);
            }
        }


        /// <summary>
        /// Phone button
        /// </summary>
        private void btnPhone_Click(object sender, EventArgs e)
        {
            // The phone button does nothing without an encounter or a template subscriber.
            if (string.IsNullOrEmpty(EncounterId)) return;
            if (LaunchTemplateEvent == null) return;

            string specialty = string.Empty;
            try
            {
                // The encounter's specialty falls back to m_defaultSpecialty when empty. If the
                // lookup throws, specialty stays empty and the code below still runs with it.
                specialty = PatientInfoDataAccess.GetEncounterSpecialty(EncounterId);
                if (string.IsNullOrEmpty(specialty))
                {
                    specialty = m_defaultSpecialty;
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }

            // Ophthalmology uses the eye telephone-call template. Every other specialty, including
            // an unresolved one, uses the general template. Each branch also requires its
            // template-exists flag.
            SpecialtyType type = GetSpecialtyType(specialty);
            if (type == SpecialtyType.Ophthalmology)
            {
                if (!m_doesEyeTelephoneCallExist) return;
                string templateName = EyeTelephoneCallTemplateName;
                if (!CheckTemplateAccess(ref templateName)) return;
                LaunchTemplateEvent(false, templateName);
            }
            else  // Rest of the specialities
            {
                if (!m_doesTelephoneCallExist) return;
                string templateName = TelephoneCallTemplateName;
                if (!CheckTemplateAccess(ref templateName)) return;
                LaunchTemplateEvent(false, templateName);
            }
        }

        /// <summary>
        /// Tasking button
        /// </summary>
        private void btnTasking_Click(object sender, EventArgs e)
        {
            // Launches the tasking template after the access check.
            string templateName = TaskingTemplateName;
            if (!CheckTemplateAccess(ref templateName)) return;
            if (LaunchTemplateEvent != null)
            {
                LaunchTemplateEvent(false, templateName);
            }
        }

        /// <summary>
        /// Tracker button
        /// </summary>
        private void btnTracker_Click(object sender, EventArgs e)
        {
            // Launches the patient-tracking template after the access check.
            string templateName = PatientTrackingTemplateName;
            if (!CheckTemplateAccess(ref templateName)) return;
            if (LaunchTemplateEvent != null)
            {
                LaunchTemplateEvent(false, templateName);
            }
        }

        /// <summary>
        /// Share button
        /// Displays a nice summary of documents in a tooltip type window when the user hovers over the share button
        /// </summary>
        private void btnShare_MouseHover(object sender, EventArgs e)
        {
            // Shows the HTML summary from the last successful refresh in a drop-down under the
            // share button. It shows nothing when the refresh produced no share data.
            try
            {
                if (null == m_shareData || m_shareData.Count() == 0)
                {
                    // nothing to display
                    return;
                }

                // Highlights the button while the drop-down is open. btnShare_Leave restores the
                // colors.
                btnDataNotification.BackColorTo = m_dropDownBackColorHover;
                btnDataNotification.BackColorFrom = m_dropDownBackColorHover;
                btnDataNotification.Refresh();

                // the requested size if provided should lead to be 1st choice for size
                if (shareHoverSize.Width != 0 && shareHoverSize.Height != 0)
                {
                    // A size supplied by the response is used as given. Otherwise the
                    // DocumentCompleted handler sizes the browser after the HTML renders.
                    m_shareHover.Size = shareHoverSize;
                }
                else
                {
                    // use DocumentCompleted in case the sizes are not as requested
                    m_shareHover.DocumentCompleted += new WebBrowserDocumentCompletedEventHandler(m_shareHover_DocumentCompleted);
                }
                // set the html
                m_shareHover.DocumentText = shareHoverContent;

                // The same m_shareHover browser is wrapped in a new host and a new drop-down on
                // each hover.
                ToolStripControlHost host = new ToolStripControlHost(m_shareHover);
                m_lastDropDown = new HoverDropDown(btnDataNotification);
                m_lastDropDown.Items.Add(host);
                // Closing restores the button colors. The drop-down is placed 200 px left of the
                // button's right edge, just below it.
                m_lastDropDown.Closing += new ToolStripDropDownClosingEventHandler(btnShare_Leave);
                m_lastDropDown.Show(btnDataNotification, btnDataNotification.Width - 200, btnDataNotification.Height);
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Sizes the browser to the first element in the document body, plus 20 px each way.
        /// Example: a 300 x 150 element gives a 320 x 170 browser. The handler then unsubscribes,
        /// so later document loads do not resize it.
        /// </summary>
        private void m_shareHover_DocumentCompleted(object sender, WebBrowserDocumentCompletedEventArgs e)
        {
            WebBrowser wb = (WebBrowser) sender;
            wb.Size = new System.Drawing.Size(wb.Document.Body.Children[0].OffsetRectangle.Width + 20, 
                                              wb.Document.Body.Children[0].OffsetRectangle.Height + 20);
        
            // avoid multiple resizes due to other events
            wb.DocumentCompleted -= new WebBrowserDocumentCompletedEventHandler(m_shareHover_DocumentCompleted);
        }

        /// <summary>
        /// Restores the normal gradient colors and unhooks itself from the drop-down's Closing
        /// event.
        /// </summary>
        private void btnShare_Leave(object sender, EventArgs e)
        {
            btnDataNotification.BackColorFrom = m_dropDownBackColorNormalFrom;
            btnDataNotification.BackColorTo = m_dropDownBackColorNormalTo;
            btnDataNotification.Refresh();

            // m_lastDropDown is the drop-down shown most recently by any hover handler. The
            // handler is removed from that one.
            if (null != m_lastDropDown)
            {
                m_lastDropDown.Closing -= new ToolStripDropDownClosingEventHandler(btnShare_Leave);
            }
           
        }

        /// <summary>
        /// Allergies button
        /// </summary>
        private void btnAllergies_MouseHover(object sender, EventArgs e)
        {
            // Shows the allergy list under the button. Each display is audited as a view of all
            // allergies for the patient.
            try
            {
                if (null == m_allergyData || m_allergyData.Count() == 0)
                {
                    // nothing to display
                    return;
                }

                btnAllergies.BackColorTo = m_dropDownBackColorHover;
                btnAllergies.BackColorFrom = m_dropDownBackColorHover;
                btnAllergies.Refresh();

                m_auditManager.AuditAllergyViewAll(new Guid(CurrentEnv.person_id), m_personName);

                // The list's maximum height is the space from 10 px below the button's bottom on
                // screen down to the active screen height. Example: button top at 100 with height
                // 30 gives y = 140; on a 1080 px screen the limit is 940.
                int y = btnAllergies.RectangleToScreen(btnAllergies.ClientRectangle).Y + btnAllergies.Height + 10;
                int height = GetActiveScreenHeight(this);

                ToolStripControlHost host = new ToolStripControlHost(m_allergyHover);
                m_lastDropDown = new HoverDropDown(btnAllergies);
                m_lastDropDown.Items.Add(host);
                m_allergyHover.SetMaxHeight(height - y);
                m_allergyHover.SetRows(m_allergyData);
                m_lastDropDown.Closing += new ToolStripDropDownClosingEventHandler(btnAllergies_Leave);
                // The allergy drop-down is shifted 300 px further right than the other lists,
                // which align their right edge with the button.
                m_lastDropDown.Show(btnAllergies, btnAllergies.Width - m_allergyHover.Width + 300, btnAllergies.Height);
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }
      

        /// <summary>
        /// Restores the allergy button colors and unhooks this handler from the last drop-down.
        /// </summary>
        private void btnAllergies_Leave(object sender, EventArgs e)
        {
            btnAllergies.BackColorFrom = m_dropDownBackColorNormalFrom;
            btnAllergies.BackColorTo = m_dropDownBackColorNormalTo;
            btnAllergies.Refresh();
            if (null != m_lastDropDown)
            {
                m_lastDropDown.Closing -= new ToolStripDropDownClosingEventHandler(btnAllergies_Leave);
            }
        }


        /// <summary>
        /// Problems button
        /// </summary>
        private void btnProblems_MouseHover(object sender, EventArgs e)
        {
            // Same flow as the allergy hover, using problem data and a problem-view audit.
            try
            {

                if (null == m_problemData || m_problemData.Count() == 0)
                {
                    // nothing to display
                    return;
                }
                btnProblems.BackColorTo = m_dropDownBackColorHover;
                btnProblems.BackColorFrom = m_dropDownBackColorHover;
                btnProblems.Refresh();

                m_auditManager.AuditProblemViewAll(new Guid(CurrentEnv.person_id), m_personName);

                int y = btnProblems.RectangleToScreen(btnProblems.ClientRectangle).Y + btnProblems.Height + 10;
                int height = GetActiveScreenHeight(this);

                ToolStripControlHost host = new ToolStripControlHost(m_problemHover);
                m_lastDropDown = new HoverDropDown(btnProblems);
                m_lastDropDown.Items.Add(host);
                m_problemHover.SetMaxHeight(height - y);
                m_problemHover.SetRows(m_problemData);
                m_lastDropDown.Closing += new ToolStripDropDownClosingEventHandler(btnProblems_Leave);
                m_lastDropDown.Show(btnProblems, btnProblems.Width - m_problemHover.Width, btnProblems.Height);
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }
      
        /// <summary>
        /// Restores the problems button colors and unhooks this handler.
        /// </summary>
        private void btnProblems_Leave(object sender, EventArgs e)
        {
            btnProblems.BackColorFrom = m_dropDownBackColorNormalFrom;
            btnProblems.BackColorTo = m_dropDownBackColorNormalTo;
            btnProblems.Refresh();
            if (null != m_lastDropDown)
            {
                m_lastDropDown.Closing -= new ToolStripDropDownClosingEventHandler(btnProblems_Leave);
            }
        }


        /// <summary>
        /// Diagnoses button
        /// </summary>
        private void btnDiagnoses_MouseHover(object sender, EventArgs e)
        {
            // Same flow as the allergy hover, using diagnosis data and a diagnosis-view audit.
            try
            {
                if (null == m_diagnosisData || m_diagnosisData.Count() == 0)
                {
                    // nothing to display
                    return;
                }
                btnDiagnoses.BackColorTo = m_dropDownBackColorHover;
                btnDiagnoses.BackColorFrom = m_dropDownBackColorHover;
                btnDiagnoses.Refresh();

                m_auditManager.AuditDiagnosisViewAll(new Guid(CurrentEnv.person_id), m_personName);

                int y = btnDiagnoses.RectangleToScreen(btnDiagnoses.ClientRectangle).Y + btnDiagnoses.Height + 10;
                int height = GetActiveScreenHeight(this);

                ToolStripControlHost host = new ToolStripControlHost(m_diagnosisHover);
                m_lastDropDown = new HoverDropDown(btnDiagnoses);
                m_lastDropDown.Items.Add(host);
                m_diagnosisHover.SetMaxHeight(height - y);
                m_diagnosisHover.SetRows(m_diagnosisData);
                m_lastDropDown.Closing += new ToolStripDropDownClosingEventHandler(btnDiagnoses_Leave);
                m_lastDropDown.Show(btnDiagnoses, btnDiagnoses.Width - m_diagnosisHover.Width, btnDiagnoses.Height);
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }
       
        /// <summary>
        /// Restores the diagnoses button colors and unhooks this handler.
        /// </summary>
        private void btnDiagnoses_Leave(object sender, EventArgs e)
        {
            btnDiagnoses.BackColorFrom = m_dropDownBackColorNormalFrom;
            btnDiagnoses.BackColorTo = m_dropDownBackColorNormalTo;
            btnDiagnoses.Refresh();
            if (null != m_lastDropDown)
            {
                m_lastDropDown.Closing -= new ToolStripDropDownClosingEventHandler(btnDiagnoses_Leave);
            }
        }


        /// <summary>
        /// Medications button
        /// </summary>
        private void btnMedications_MouseHover(object sender, EventArgs e)
        {
            // Same flow as the allergy hover, using medication data and a medication-view audit.
            try
            {
                if (null == m_medicationData || m_medicationData.Count() == 0)
                {
                    // nothing to display
                    return;
                }

                btnMedications.BackColorTo = m_dropDownBackColorHover;
                btnMedications.BackColorFrom = m_dropDownBackColorHover;
                btnMedications.Refresh();

                m_auditManager.AuditMedicationViewAll(new Guid(CurrentEnv.person_id), m_personName);

                // Unlike the other hovers, no 10 px margin is added here, so the medication list
                // may be up to 10 px taller.
                int y = btnMedications.RectangleToScreen(btnMedications.ClientRectangle).Y + btnMedications.Height;
                int height = GetActiveScreenHeight(this);

                ToolStripControlHost host = new ToolStripControlHost(m_medicationHover);
                m_lastDropDown = new HoverDropDown(btnMedications);
                m_lastDropDown.Items.Add(host);
                m_medicationHover.SetMaxHeight(height - y);
                // The controlled-substances flag is passed along with the rows, so the list can
                // mark those entries.
                m_medicationHover.SetRows(m_medicationData, m_controlledSubstancesHighlighted);
                m_lastDropDown.Closing += new ToolStripDropDownClosingEventHandler(btnMedications_Leave);
                m_lastDropDown.Show(btnMedications, btnMedications.Width - m_medicationHover.Width, btnMedications.Height);
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }
      
        /// <summary>
        /// Restores the medications button colors and unhooks this handler.
        /// </summary>
        private void btnMedications_Leave(object sender, EventArgs e)
        {
            btnMedications.BackColorFrom = m_dropDownBackColorNormalFrom;
            btnMedications.BackColorTo = m_dropDownBackColorNormalTo;
            btnMedications.Refresh();
            if (null != m_lastDropDown)
            {
                m_lastDropDown.Closing -= new ToolStripDropDownClosingEventHandler(btnMedications_Leave);
            }
        }

        /// <summary>
        /// Demographic Contact button
        /// </summary>
        private void lblPrimaryContact_MouseHover(object sender, EventArgs e)
        {
            // Shows contact info under the label. There is no color change, no audit and no
            // Closing handler.
            try
            {
                if (null == m_contactInfo || m_contactInfo.Count() == 0)
                {
                    // nothing to display
                    return;
                }

                int y = lblPrimaryContact.RectangleToScreen(lblPrimaryContact.ClientRectangle).Y + lblPrimaryContact.Height + 10;
                int height = GetActiveScreenHeight(this);

                ToolStripControlHost host = new ToolStripControlHost(m_contactInfoHover);
                m_lastDropDown = new HoverDropDown(lblPrimaryContact);
                m_lastDropDown.Items.Add(host);
                m_contactInfoHover.SetMaxHeight(height - y);
                m_contactInfoHover.SetRows(m_contactInfo);
                m_lastDropDown.Show(lblPrimaryContact, lblPrimaryContact.Width - m_contactInfoHover.Width, lblPrimaryContact.Height);
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Insurance label
        /// </summary>
        private void lblInsurance_MouseHover(object sender, EventArgs e)
        {
            // Shows the patient's insurances under the label, sized like the contact list, with no
            // audit and no Closing handler.
            try
            {
                if (null == m_insurances || m_insurances.Count() == 0)
                {
                    // nothing to display
                    return;
                }

                int y = lblInsurance.RectangleToScreen(lblInsurance.ClientRectangle).Y + lblInsurance.Height + 10;
                int height = GetActiveScreenHeight(this);

                ToolStripControlHost host = new ToolStripControlHost(m_insurancesHover);
                m_lastDropDown = new HoverDropDown(lblInsurance);
                m_lastDropDown.Items.Add(host);
                m_insurancesHover.SetMaxHeight(height - y);
                m_insurancesHover.SetRows(m_insurances);
                m_lastDropDown.Show(lblInsurance, lblInsurance.Width - m_insurancesHover.Width, lblInsurance.Height);

            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }

		#endregion [Hovers and Click]
   }
}

/*
 * Shows a sign-in panel for sending controlled-substance prescriptions. It takes a user/password
 * control and a one-time-password control from an ITwoFactorAuthenticator and places them next to
 * the attestation labels. CreateAuthenticationControls must run before ValidateAuthentication,
 * because validation reads both child controls and calls the authenticator they came from.
 * ValidateAuthentication clears each medication's signed flag, checks the fields that were entered
 * and runs the two-factor check, and it sets the flags back only when that check succeeds. Every
 * warning and failure is written to the ePCS audit log once per controlled substance.
 * Authentication failures also increase a counter and record the medication in a dictionary that
 * persists across calls, and when the window handle is destroyed each medication still recorded
 * there gets a final cancellation audit entry.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using GalraNo.DataAccess;
using GalraNo.Dialogs;
using GalraNo.EMR.Data.Medication;
using GalraNo.Shared.Authentication;
using ErrorMessageBox = GalraNo.EMR.PatientEducation.ErrorMessageBox;
using AuditTypeEnum = GalraNo.DataAccess.ePCSAudit.AuditTypeEnum;

namespace GalraNo.Erx
{
    public class AuthenticationControl : UserControl
    {
        private ValidateUserControl m_validateUserControl;
        private OneTimePassword m_oneTimePasswordControl;
        /// <summary>
        /// Keyed by PatientMedGuid, so a medication that fails several times is stored only once.
        /// Entries are added on authentication failures and removed when a later validation that
        /// includes the medication succeeds. The dictionary lives as long as the control, so it
        /// spans every submission attempt made through this instance.
        /// </summary>
        private Dictionary<Guid, IControlledSubstance> m_lstFailedEPCSMeds = new Dictionary<Guid, IControlledSubstance>();

        /// <summary>
        /// Null until CreateAuthenticationControls runs, because the parameterless constructor
        /// never assigns it. While it is null, PerformTwoFactorAuthentication throws instead of
        /// validating.
        /// </summary>
        private ITwoFactorAuthenticator m_auth;

        private string m_sPatientId;
        private string m_sEnterpriseId;
        private string m_sPracticeId;
        private string m_sUserId;
        /// <summary>
        /// When this is non-empty, LogEPCSPrescriptionError puts it in front of every audit message
        /// it writes.
        /// </summary>
        private string m_sAuditPrefix;

        private IContainer components;
        private Label lblAttestRight;
        private Label lblAttestLeft;

        /// <summary>
        /// Creates child controls without adding them to Controls and leaves the authenticator and
        /// the IDs unset. CreateAuthenticationControls can be called afterwards to supply real
        /// ones.
        /// </summary>
        public AuthenticationControl()
        {
            InitializeComponent();
            m_validateUserControl = new ValidateUserControl();
            m_oneTimePasswordControl = new OneTimePassword();
            EPCSLoginFailures = 0;
        }

        public AuthenticationControl(ITwoFactorAuthenticator auth, string enterpriseName,
            string practiceName, string sPatientId, string sEnterpriseId, string sPracticeId, 
            string sUserId, string sAuditPrefix)
        {
            InitializeComponent();
            CreateAuthenticationControls(auth, enterpriseName, practiceName, sPatientId, 
                sEnterpriseId, sPracticeId, sUserId, sAuditPrefix);
        }

        /// <summary>
        /// The authenticator's first-factor and second-factor controls must really be a
        /// ValidateUserControl and a OneTimePassword, or the casts throw InvalidCastException. The
        /// method resets EPCSLoginFailures but keeps FailedEPCSMeds. If it is called again, it adds
        /// a second pair of controls without removing the first pair from Controls. It reads
        /// lblAttestLeft, so InitializeComponent must have run first, as both constructors ensure.
        /// </summary>
        public void CreateAuthenticationControls(ITwoFactorAuthenticator auth, string enterpriseName, 
            string practiceName, string sPatientId, string sEnterpriseId, string sPracticeId, string sUserId, 
            string sAuditPrefix)
        {
            m_auth = auth;
            EPCSLoginFailures = 0;

            m_sPatientId = sPatientId;
            m_sEnterpriseId = sEnterpriseId;
            m_sPracticeId = sPracticeId;
            m_sUserId = sUserId;
            m_sAuditPrefix = sAuditPrefix;

            m_validateUserControl = (ValidateUserControl)auth.Get1stFactorValidationControl;
            // Places the credential control at (5, 10), to the left of the attestation labels,
            // which begin at x = 395.
            m_validateUserControl.Top = 10;
            m_validateUserControl.Left = 5;
            m_validateUserControl.Enterprise = enterpriseName;
            m_validateUserControl.Practice = practiceName;
            this.Controls.Add(m_validateUserControl);

            m_oneTimePasswordControl = (OneTimePassword)auth.Get2ndFactorValidationControl;
            m_oneTimePasswordControl.Top = 10;
            // Aligns the one-time-password control with the left edge of the attestation label
            // (395 from the designer), so the two share the right-hand column.
            m_oneTimePasswordControl.Left = lblAttestLeft.Left;
            this.Controls.Add(m_oneTimePasswordControl);
        }

        /// <summary>
        /// Returns true only after the authenticator reports SUCCESS. The username and password are
        /// checked before the token password, so a user who leaves everything empty sees only the
        /// first warning. With one medication the warning names that drug through SetDrugName; with
        /// two or more it uses the general "controlled substances" wording. Every failure path
        /// returns early, which leaves IsSigned false on all the medications passed in.
        /// </summary>
        public bool ValidateAuthentication(IEnumerable<MedicationData> lstMedData, bool SubstituteGenericForBrandMeds)
        {
            string sMsgBoxTitle = "Provider Validation";
            string sAppTitle = "ValidateAuthentication";
            bool blnArgumentsAreValid;

            //Clear out all of the isSigned flags so that the alert prompt
            //for saving scripts works properly
            SetMedSignedStatus(lstMedData, false);
            AuditTypeEnum AuditType = AuditTypeEnum.INFORMATION;
            string strErrMsg = string.Empty;

            if (String.IsNullOrEmpty(this.UserName) || String.IsNullOrEmpty(this.Password))
            {
                AuditType = AuditTypeEnum.WARNING;
                if (lstMedData.Count() == 1)
                {
                    strErrMsg = String.Format("The Authentication information is required for submitting {0}.\nPlease provide a valid username and password.",
                        new MedicationDbHelper().SetDrugName(lstMedData.First(), SubstituteGenericForBrandMeds));
                }
                else
                {
                    strErrMsg = "The Authentication information is required for submitting controlled substances.\nPlease provide a valid username and password.";
                }
                
                // WARNING is not one of the authentication-failure audit types, so these
                // missing-field cases are audited but do not add to EPCSLoginFailures or
                // FailedEPCSMeds.
                SendAuditMessageForEachControlledSubstance(AuditType, strErrMsg, lstMedData);
                MessageBox.Show(strErrMsg, sMsgBoxTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                blnArgumentsAreValid = false;
            }
            else if (String.IsNullOrEmpty(this.TokenPassword))
            {
                AuditType = AuditTypeEnum.WARNING;
                if (lstMedData.Count() == 1)
                {
                    strErrMsg = String.Format("The Token Password is required for submitting {0}.\nPlease provide a valid token password.",
                        new MedicationDbHelper().SetDrugName(lstMedData.First(), SubstituteGenericForBrandMeds));
                }
                else
                {
                    strErrMsg = "The Token Password is required for submitting controlled substances.\nPlease provide a valid token password.";
                }
                
                SendAuditMessageForEachControlledSubstance(AuditType, strErrMsg, lstMedData);
                MessageBox.Show(strErrMsg, sMsgBoxTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                blnArgumentsAreValid = false;
            }
            else
            {
                // Passes the child controls themselves rather than the extracted strings, so the
                // authenticator reads the entries on its own.
                TwoFactorAuthResult result = PerformTwoFactorAuthentication(ValidateUserControl, OneTimePasswordControl);
                switch (result.ResultCode)
                {
                    case TwoFactorAuthResultCodesEnum.SUCCESS:
                        // If we get here, the user properly authenticated.
                        // Remove the med(s) from the failure list
                        if (FailedEPCSMeds.Count > 0)
                        {
                            // Only controlled substances are ever added to the failure list, so
                            // the same filter is used when removing entries. A success clears only
                            // the medications in this submission. Others that failed earlier stay
                            // listed for the cancellation audit.
                            foreach (IControlledSubstance md in lstMedData)
                            {
                                if (md.IsControlledSubstance && FailedEPCSMeds.ContainsKey(md.PatientMedGuid))
                                {
                                    FailedEPCSMeds.Remove(md.PatientMedGuid);
                                }
                            }
                        }
                        // End the switch statement
                        break;
                    case TwoFactorAuthResultCodesEnum.GALRANO_LOGIN_FAILURE:
                        ProcessAuthenticationError(lstMedData, AuditTypeEnum.GALRANO_LOGIN_FAILURE, 
                            "The GalraNo user authentication failed.\n", result, sMsgBoxTitle, sAppTitle);
                        return false;
                    case TwoFactorAuthResultCodesEnum.TOKEN_AUTH_FAILURE:
                        ProcessAuthenticationError(lstMedData, AuditTypeEnum.TOKEN_AUTH_FAILURE, 
                            "The token authentication failed.\n", result, sMsgBoxTitle, sAppTitle);
                        return false;
                    case TwoFactorAuthResultCodesEnum.GENERAL_AUTH_FAILURE:
                        ProcessAuthenticationError(lstMedData, AuditTypeEnum.GENERAL_AUTH_FAILURE, 
                            "The authentication process failed.\n", result, sMsgBoxTitle, sAppTitle);
                        return false;
                    // Any other result code is handled as a general failure, so it is audited,
                    // counted and tracked just like the named failures.
                    default:
                        // This case should never happen
                        ProcessAuthenticationError(lstMedData, AuditTypeEnum.GENERAL_AUTH_FAILURE,
                            "Two-factor authentication produced an unexpected result.\n", result, sMsgBoxTitle, sAppTitle);
                        return false;
                }

                //Set all of the isSigned flags back to true so that the partial 
                //sig and prompt for saving scripts works properly
                SetMedSignedStatus(lstMedData, true);

                blnArgumentsAreValid = true;
                
            }

            return blnArgumentsAreValid;
        }

        public string UserName
        {
            get
            {
                return m_validateUserControl.UserName;
            }
        }

        public string Password
        {
            get
            {
                return m_validateUserControl.Password;
            }
        }

        public string TokenPassword
        {
            get
            {
                return m_oneTimePasswordControl.Password;
            }
        }

        public ValidateUserControl ValidateUserControl
        {
            get
            {
                return m_validateUserControl;
            }
        }

        public OneTimePassword OneTimePasswordControl
        {
            get
            {
                return m_oneTimePasswordControl;
            }
        }

        /// <summary>
        /// Hides Control.Enabled with new, so the two child controls are toggled only when the
        /// property is set through an AuthenticationControl reference. Setting it through a Control
        /// or UserControl reference reaches only base.Enabled.
        /// </summary>
        public new bool Enabled
        {
            get
            {
                return base.Enabled;
            }
            set
            {
                base.Enabled = value;
                m_oneTimePasswordControl.Enabled = value;
                m_validateUserControl.Enabled = value;
            }
        }

        /// <summary>
        /// Returns the dictionary itself, so callers see and can change the same instance that this
        /// control updates.
        /// </summary>
        public Dictionary<Guid, IControlledSubstance> FailedEPCSMeds
        {
            get
            {
                return m_lstFailedEPCSMeds;
            }
        }

        /// <summary>
        /// Counts failed two-factor attempts of the login, token and general kinds since the last
        /// CreateAuthenticationControls. It goes up once per attempt, however many medications that
        /// attempt covered.
        /// </summary>
        public int EPCSLoginFailures { get; private set; }

        #region Private methods

        /// <summary>
        /// Changes the caller's items in place. ValidateAuthentication uses it to clear the flags
        /// before checking and to restore them only on success.
        /// </summary>
        private void SetMedSignedStatus(IEnumerable<IControlledSubstance> lstMedData, bool bIsSignedValue)
        {
            foreach (IControlledSubstance md in lstMedData)
            {
                md.IsSigned = bIsSignedValue;
            }
        }

        /// <summary>
        /// Processes the result of an authentication error
        /// </summary>
        private void ProcessAuthenticationError(IEnumerable<IControlledSubstance> lstMedData, 
            AuditTypeEnum AuditType, string sUserErrorMsg, TwoFactorAuthResult result, 
            string sMsgBoxTitle, string sAppTitle)
        {
            // The audit entry joins the fixed prefix with the authenticator's detail. The dialog
            // shows the prefix as its main text and passes the detail separately in the
            // extra-message array.
            SendAuditMessageForEachControlledSubstance(AuditType, sUserErrorMsg + result.ErrorMessage, lstMedData);
            ErrorMessageBox.Show(sUserErrorMsg, sMsgBoxTitle, sAppTitle, true, new string[] { result.ErrorMessage }, null);
        }

        /// <summary>
        /// Throws a plain Exception when no authenticator has been supplied. ValidateAuthentication
        /// does not catch it, so it propagates to that method's caller.
        /// </summary>
        private TwoFactorAuthResult PerformTwoFactorAuthentication(UserControl firstControl, UserControl secondControl)
        {
            if (m_auth != null)
            {
                TwoFactorAuthResult result = m_auth.Validate(firstControl, secondControl);
                return result;
            }
            else
            {
                throw new Exception("Two-factor authentication was not properly initialized. Unable to perform authentication.");
            }
        }

        private void SendAuditMessageForEachControlledSubstance(AuditTypeEnum AuditType, String sMsg, IEnumerable<IControlledSubstance> lstMedData)
        {
            // bool to hold if we need to update the failed meds details. Only do it if it is an EPCS login failure
            bool bTrackMeds = false;

            // Only the three authentication-failure types are counted and tracked. WARNING and any
            // other type is only written to the audit log.
            switch (AuditType)
            {
                case AuditTypeEnum.GALRANO_LOGIN_FAILURE:
                case AuditTypeEnum.TOKEN_AUTH_FAILURE:
                case AuditTypeEnum.GENERAL_AUTH_FAILURE:
                    this.EPCSLoginFailures++;
                    bTrackMeds = true;
                    break;
            }

            // Fix for 87812. Get the Provider ID of the provider whose patient it is (to avoid ICAL permission issues).
            // if this returns a blank string, the audit code will run using the current user's provider id.
            string sProviderID = "";

            // The provider is looked up once per call, before the loop. If the lookup throws, the
            // exception is swallowed and the text of Guid.Empty is used, so the audit entries are
            // still written.
            try
            {
                ProviderDbHelper providerHelper = new ProviderDbHelper();
                sProviderID = providerHelper.GetProviderForUser(m_sUserId, m_sPracticeId);
            }
            catch
            {
                sProviderID = Guid.Empty.ToString();
            }

            // Iterate over the EPCS meds
            foreach (IControlledSubstance md in lstMedData)
            {
                // Medications that are not controlled substances are skipped completely: they get
                // no audit row and are not tracked.
                if (md.IsControlledSubstance)
                {
                    // Log to Audit table
                    LogEPCSPrescriptionError(AuditType, sMsg, md, sProviderID, m_sPatientId, 
                            m_sEnterpriseId, m_sPracticeId, m_sUserId, m_sAuditPrefix);

                    // If this is an authentication failure, then add the medication being sent
                    // to the list of medications that FAILED EPCS authentication during this session
                    if (bTrackMeds && !FailedEPCSMeds.ContainsKey(md.PatientMedGuid))
                    {
                        FailedEPCSMeds.Add(md.PatientMedGuid, md);
                    }
                }
            }
        }

        private void LogEPCSPrescriptionError(AuditTypeEnum AuditType, String sMsg, IControlledSubstance md, 
            string sProviderID, string sPatientID, string sEnterpriseID, string sPracticeID, string sUserID,
            string sAuditPrefix)
        {
            if (!String.IsNullOrEmpty(sAuditPrefix))
            {
                // For example, prefix "P" and message "M" become "P: M".
                sMsg = String.Format("{0}: {1}", sAuditPrefix, sMsg);
            }

            // The final argument is true only for a controlled substance. On the path through
            // SendAuditMessageForEachControlledSubstance it is always true, because that loop has
            // already filtered on IsControlledSubstance.
            ePCSAudit.CreateAccessErrorLog(AuditType, sMsg, sProviderID, sPatientID, sEnterpriseID, sPracticeID,
                md.PatientMedGuid, sUserID, (md != null && md.IsControlledSubstance));
        }

        #endregion

        #region Overrides

        /// <summary>
        /// Override OnHandleDestroyed to check if any EPCS prescription authentication failures
        /// existed during the lifetime of this user control. Any failures will get logged in the 
        /// audit table
        /// </summary>
        protected override void OnHandleDestroyed(EventArgs e)
        {
            if (this.DesignMode)
            {
                // Skip all this logging if in design mode
                return;
            }

            // Both checks are needed. Failures may have been counted for medications that later
            // succeeded and were removed, and in that case there is nothing left to log.
            if (EPCSLoginFailures > 0)
            {
                if (FailedEPCSMeds.Count > 0)
                {
                    // Iterate over the list of meds that failed authentication during this session
                    // and log entries for each of them that the user cancelled sending them after
                    // failing two-factor authentication multiple times.

                    // Fix for 87812
                    // Get the Provider ID of the provider whose patient it is (to avoid ICAL permission issues).
                    // If this returns a blank string, the audit code will run using the current user's provider id.
                    string sProviderID = "";

                    try
                    {
                        ProviderDbHelper providerHelper = new ProviderDbHelper();
                        sProviderID = providerHelper.GetProviderForUser(m_sUserId, m_sPracticeId);
                    }
                    catch
                    {
                        sProviderID = Guid.Empty.ToString();
                    }

                    foreach (KeyValuePair<Guid, IControlledSubstance> entry in this.FailedEPCSMeds)
                    {
                        // The count is the total for the whole session, not for each medication.
                        // For example, after three failed attempts every remaining medication's
                        // entry says "3 time(s)", even if that medication was only part of one of
                        // those attempts.
                        string sMsg = String.Format("User failed two-factor authentication {0} time(s) and cancelled sending medication [{1}].",
                            this.EPCSLoginFailures, entry.Value.SearchedMedName);
                        // Writes one AUTH_CANCELLED row for each medication still listed, using
                        // the same prefix and IDs as the failure rows, so cancellations can be
                        // matched to the earlier failures.
                        LogEPCSPrescriptionError(AuditTypeEnum.AUTH_CANCELLED, sMsg, entry.Value, sProviderID, m_sPatientId, 
                            m_sEnterpriseId, m_sPracticeId, m_sUserId, m_sAuditPrefix);
                    }
                }
            }

            base.OnHandleDestroyed(e);
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion

        #region Component Designer generated code

        /// <summary>
        /// Places the two attestation labels on the row at y = 50, at x = 395 and x = 461, inside a
        /// 789×154 panel. The right label's text comes from the resource file.
        /// CreateAuthenticationControls depends on lblAttestLeft existing, so this must run before
        /// that method.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(AuthenticationControl));
            this.lblAttestRight = new Label();
            this.lblAttestLeft = new Label();
            this.SuspendLayout();
            // 
            // lblAttestRight
            // 
            this.lblAttestRight.AutoSize = true;
            this.lblAttestRight.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Italic, GraphicsUnit.Point, ((byte)(0)));
            this.lblAttestRight.ForeColor = SystemColors.ControlText;
            this.lblAttestRight.Location = new Point(461, 50);
            this.lblAttestRight.Name = "lblAttestRight";
            this.lblAttestRight.Size = new Size(311, 78);
            this.lblAttestRight.TabIndex = 6;
            this.lblAttestRight.Text = resources.GetString("lblAttestRight.Text");
            // 
            // lblAttestLeft
            // 
            this.lblAttestLeft.AutoSize = true;
            this.lblAttestLeft.ForeColor = SystemColors.ControlText;
            this.lblAttestLeft.Location = new Point(395, 50);
            this.lblAttestLeft.Name = "lblAttestLeft";
            this.lblAttestLeft.Size = new Size(60, 13);
            this.lblAttestLeft.TabIndex = 5;
            this.lblAttestLeft.Text = "Attestation:";
            // 
            // AuthenticationControl
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = Color.Transparent;
            this.Controls.Add(this.lblAttestRight);
            this.Controls.Add(this.lblAttestLeft);
            this.Name = "AuthenticationControl";
            this.Size = new Size(789, 154);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}

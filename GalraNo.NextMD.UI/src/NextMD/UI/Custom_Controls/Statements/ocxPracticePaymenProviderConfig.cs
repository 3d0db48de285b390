/*
 * Edits one practice's payment provider settings held in a PracticesDataModel: the provider, its
 * caption-driven attribute fields, merchant account, accepted payment methods, certificate and
 * statement preference. Assigning DataModel runs PopulateWithData, which sets m_IsLoading so the
 * control handlers ignore the values being pushed into the controls. After loading, each handler
 * writes its control's value straight into PaymentProviderConfig or CurrentPractice.
 * HandleProviderSelected shows, hides and captions fields from the current provider's description.
 * Some handlers also call OnDataChanged, which starts a WinForms timer so that DataChanged
 * subscribers are told once per burst of edits rather than per keystroke.
 */
using System;
using GalraNo.NextMD.Models;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Statements;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Contracts;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.NextMD.UI.Custom_Controls.Statements
{
    internal partial class ocxPracticePaymenProviderConfig : ocxUserControlBase, IPresenterCertificateMaster, IPresenterMessage
    {
        /// <summary>
        /// Must be assigned, via DataModel, before users can interact, because every handler
        /// dereferences it without a null check.
        /// </summary>
        private PracticesDataModel m_DataModel;
        /// <summary>
        /// True only while PopulateWithData runs; the handlers that test it return early so loading
        /// does not write values back or raise notifications.
        /// </summary>
        private bool m_IsLoading;
        private event EventHandler m_DataChanged;
        /// <summary>
        /// Created on first use by OnDataChanged and reused afterwards; its Tick delivers
        /// DataChanged.
        /// </summary>
        private System.Windows.Forms.Timer m_tmrChangesNotificator;

        public ocxPracticePaymenProviderConfig()
        {
            InitializeComponent();
            m_IsLoading = false;
        }

        #region Events

        /// <summary>
        /// Keeps the Visa image and label enabled in step with the box and sets or clears the Visa
        /// flag. For example, with Visa|Amex stored, unchecking gives Amex; the XOR clears only
        /// because the flag was set when the box was checked.
        /// </summary>
        private void m_chkVisa_CheckedChanged(object sender, EventArgs e)
        {
            if (m_IsLoading)
                return;
            m_ImgVisa.Enabled = m_chkVisa.Checked;
            m_lblVisa.Enabled = m_chkVisa.Checked;
            if (m_chkVisa.Checked)
                m_DataModel.PaymentProviderConfig.PaymentMethods |= AcceptedPaymentMethods.Visa;
            else
                m_DataModel.PaymentProviderConfig.PaymentMethods ^= AcceptedPaymentMethods.Visa;
        }

        /// <summary>
        /// Same pattern as Visa for the CreditDiscover flag; OR adds the flag, XOR removes it after
        /// the box was previously checked.
        /// </summary>
        private void m_chkDiscover_CheckedChanged(object sender, EventArgs e)
        {
            if (m_IsLoading)
                return;
            m_ImgDiscover.Enabled = m_chkDiscover.Checked;
            m_lblDiscover.Enabled = m_chkDiscover.Checked;

            if (m_chkDiscover.Checked)
                m_DataModel.PaymentProviderConfig.PaymentMethods |= AcceptedPaymentMethods.CreditDiscover;
            else
                m_DataModel.PaymentProviderConfig.PaymentMethods ^= AcceptedPaymentMethods.CreditDiscover;
        }

        /// <summary>
        /// Same pattern for the MasterCard flag and its image and label.
        /// </summary>
        private void m_chkMasterCard_CheckedChanged(object sender, EventArgs e)
        {
            if (m_IsLoading)
                return;
            m_ImgMasterCard.Enabled = m_chkMasterCard.Checked;
            m_lblMasterCard.Enabled = m_chkMasterCard.Checked;

            if (m_chkMasterCard.Checked)
                m_DataModel.PaymentProviderConfig.PaymentMethods |= AcceptedPaymentMethods.MasterCard;
            else
                m_DataModel.PaymentProviderConfig.PaymentMethods ^= AcceptedPaymentMethods.MasterCard;

        }

        /// <summary>
        /// Same pattern for the Amex flag; it enables the label before the image, with the same
        /// result.
        /// </summary>
        private void m_chkAmex_CheckedChanged(object sender, EventArgs e)
        {
            if (m_IsLoading)
                return;
            m_lblAmex.Enabled = m_chkAmex.Checked;
            m_ImgAmex.Enabled = m_chkAmex.Checked;

            if (m_chkAmex.Checked)
                m_DataModel.PaymentProviderConfig.PaymentMethods |= AcceptedPaymentMethods.Amex;
            else
                m_DataModel.PaymentProviderConfig.PaymentMethods ^= AcceptedPaymentMethods.Amex;
        }

        /// <summary>
        /// The Check box maps to the BankTransfer flag, not a flag named for checks.
        /// </summary>
        private void m_chkCheck_CheckedChanged(object sender, EventArgs e)
        {
            if (m_IsLoading)
                return;
            m_lblCheck.Enabled = m_chkCheck.Checked;
            m_ImgCheck.Enabled = m_chkCheck.Checked;

            if (m_chkCheck.Checked)
                m_DataModel.PaymentProviderConfig.PaymentMethods |= AcceptedPaymentMethods.BankTransfer;
            else
                m_DataModel.PaymentProviderConfig.PaymentMethods ^= AcceptedPaymentMethods.BankTransfer;
        }

        /// <summary>
        /// Copies the text into Attribute1 with no DataChanged notification, unlike the fourth and
        /// fifth attribute boxes.
        /// </summary>
        private void m_txtAttribute_TextChanged(object sender, EventArgs e)
        {
            if (m_IsLoading)
                return;
            m_DataModel.PaymentProviderConfig.Attribute1 = m_txtAttribute.Text;
        }

        private void m_txtAttribute2_TextChanged(object sender, EventArgs e)
        {
            if (m_IsLoading)
                return;
            m_DataModel.PaymentProviderConfig.Attribute2 = m_txtAttribute2.Text;
        }

        private void m_txtAttribute3_TextChanged(object sender, EventArgs e)
        {
            if (m_IsLoading)
                return;
            m_DataModel.PaymentProviderConfig.Attribute3 = m_txtAttribute3.Text;
        }

        /// <summary>
        /// Makes sure a config record exists for the chosen provider, makes it the current
        /// provider, refreshes the layout and schedules a notification after 2500 ms.
        /// </summary>
        private void m_cmbPaymentProviders_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (m_IsLoading)
                return;
            NGWebPaymentProvider provider = (NGWebPaymentProvider)m_cmbPaymentProviders.SelectedItem;
            bool found = false;
            // Linear search by provider Id; the first match ends the loop.
            foreach (NGWebPaymentProviderConfig pc in m_DataModel.ProviderConfigs)
            {
                if (pc.PaymentProviderId == provider.Id)
                {
                    found = true;
                    break;
                }
            }

            // With no stored match, a new config carrying the provider Id and practice Id is added
            // to ProviderConfigs.
            if (!found)//default configs being used, let's create config to save in db.
            {
                NGWebPaymentProviderConfig objConfig = new NGWebPaymentProviderConfig();
                objConfig.PaymentProviderId = provider.Id;
                objConfig.NXPracticeId = m_DataModel.CurrentPractice.Id;
                m_DataModel.ProviderConfigs.Add(objConfig);
            }
            m_DataModel.CurrentPaymentProvider = provider;
            // Stamps the chosen provider's Id onto the config being edited.
            m_DataModel.PaymentProviderConfig.PaymentProviderId = m_DataModel.CurrentPaymentProvider.Id;
            HandleProviderSelected();
            // The 2500 ms interval takes effect only if this call creates the timer; an existing
            // timer keeps the interval it was created with.
            OnDataChanged(2500);
        }

        #endregion

        #region Methods

        /// <summary>
        /// Blanks the six text boxes without setting m_IsLoading, so their TextChanged handlers
        /// write empty strings into the config.
        /// </summary>
        private void ClearFields()
        {
            txtMerchantAccount.Text = String.Empty;
            m_txtAttribute.Text = String.Empty;
            m_txtAttribute2.Text = String.Empty;
            m_txtAttribute3.Text = String.Empty;
            m_txtAttribute4.Text = String.Empty;
            m_txtAttribute5.Text = String.Empty;
        }

        /// <summary>
        /// Pushes the data model into every control while m_IsLoading is true, then applies the
        /// provider layout; the finally block clears the flag even after an error.
        /// </summary>
        private void PopulateWithData()
        {
            try
            {
                m_IsLoading = true;

                // Binding the list and selecting the current provider fire SelectedIndexChanged,
                // which the m_IsLoading guard turns into a no-op.
                m_cmbPaymentProviders.DataSource = m_DataModel.PaymentProviders;
                m_cmbPaymentProviders.SelectedItem = m_DataModel.CurrentPaymentProvider;

                // Refills the certificate combo box before the search below looks for the stored
                // certificate.
                PopulateCertificateData(m_DataModel.CurrentPractice.Id);

                // Selects the entry whose Id equals the stored CertificateId; if none matches, the
                // selection stays as the refill left it.
                foreach (var item in m_cboCertificate.Items)
                {
                    if (((CertificateEntity)item).Id == this.DataModel.PaymentProviderConfig.CertificateId)
                    {
                        m_cboCertificate.SelectedItem = item;
                        break;
                    }
                }

                m_txtAttribute.Text = m_DataModel.PaymentProviderConfig.Attribute1;
                m_txtAttribute2.Text = m_DataModel.PaymentProviderConfig.Attribute2;
                m_txtAttribute3.Text = m_DataModel.PaymentProviderConfig.Attribute3;
                m_txtAttribute4.Text = m_DataModel.PaymentProviderConfig.Attribute4;
                m_txtAttribute5.Text = m_DataModel.PaymentProviderConfig.Attribute5;
                txtMerchantAccount.Text = m_DataModel.PaymentProviderConfig.MerchantAccountNumber;

                // Each box shows whether its flag is fully present. For example, PaymentMethods =
                // Amex|Visa checks Amex and Visa and leaves the other three unchecked.
                m_chkAmex.Checked = (m_DataModel.PaymentProviderConfig.PaymentMethods & AcceptedPaymentMethods.Amex) == AcceptedPaymentMethods.Amex;
                m_chkDiscover.Checked = (m_DataModel.PaymentProviderConfig.PaymentMethods & AcceptedPaymentMethods.CreditDiscover) == AcceptedPaymentMethods.CreditDiscover;
                m_chkMasterCard.Checked = (m_DataModel.PaymentProviderConfig.PaymentMethods & AcceptedPaymentMethods.MasterCard) == AcceptedPaymentMethods.MasterCard;
                m_chkVisa.Checked = (m_DataModel.PaymentProviderConfig.PaymentMethods & AcceptedPaymentMethods.Visa) == AcceptedPaymentMethods.Visa;
                m_chkCheck.Checked = (m_DataModel.PaymentProviderConfig.PaymentMethods & AcceptedPaymentMethods.BankTransfer) == AcceptedPaymentMethods.BankTransfer;

                // Any statement preference other than the three listed falls back to the Paper
                // button.
                switch (m_DataModel.CurrentPractice.PaperlessStmtOption)
                {
                    case NGPaperStatementPref.Paper:
                        // The radio handlers have no m_IsLoading test, so checking a button here
                        // also runs its handler, which writes the preference and schedules a
                        // notification.
                        m_rdoPaperStmt.Checked = true;
                        break;
                    case NGPaperStatementPref.Optional:
                        m_rdoOptionStmt.Checked = true;
                        break;
                    case NGPaperStatementPref.PaperlessiPayment:
                        m_rdoElectronicStmt.Checked = true;
                        break;
                    default:
                        m_rdoPaperStmt.Checked = true;
                        break;
                }
                HandleProviderSelected();
            }
            catch (Exception ex)
            {
                // Forces the error dialog on for this one failure, then restores the caller's
                // ShowGUI setting.
                bool tmpShowGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = tmpShowGUI;
            }
            finally
            {
                m_IsLoading = false;
            }
        }

        /// <summary>
        /// Reset any display of controls for whether we have different config controls.
        /// </summary>
        private void HandleProviderSelected()
        {
            // The payment-method and statement-preference groups and the merchant account fields
            // follow the provider's IsEnabled flag.
            grpPaymentMethods.Enabled = pnlPreference.Enabled = m_DataModel.CurrentPaymentProvider.IsEnabled;
            txtMerchantAccount.Visible = m_DataModel.CurrentPaymentProvider.IsEnabled;
            lblMerchant.Visible = m_DataModel.CurrentPaymentProvider.IsEnabled;
            txtMerchantAccount.Visible = m_DataModel.CurrentPaymentProvider.IsEnabled;

            // An attribute box and its label appear only when the provider supplies a caption for
            // that slot. For example, Attribute1 = "Login" and Attribute2 = null show box 1
            // captioned Login and hide box 2.
            m_txtAttribute.Visible = !String.IsNullOrEmpty(m_DataModel.CurrentPaymentProvider.Attribute1);
            m_txtAttribute2.Visible = !String.IsNullOrEmpty(m_DataModel.CurrentPaymentProvider.Attribute2);
            m_txtAttribute3.Visible = !String.IsNullOrEmpty(m_DataModel.CurrentPaymentProvider.Attribute3);
            m_txtAttribute4.Visible = !String.IsNullOrEmpty(m_DataModel.CurrentPaymentProvider.Attribute4);
            m_txtAttribute5.Visible = !String.IsNullOrEmpty(m_DataModel.CurrentPaymentProvider.Attribute5);

            m_lblAttribue1.Visible = !String.IsNullOrEmpty(m_DataModel.CurrentPaymentProvider.Attribute1);
            m_lblAttribute2.Visible = !String.IsNullOrEmpty(m_DataModel.CurrentPaymentProvider.Attribute2);
            m_lblAttribute3.Visible = !String.IsNullOrEmpty(m_DataModel.CurrentPaymentProvider.Attribute3);
            m_lblAttribute4.Visible = !String.IsNullOrEmpty(m_DataModel.CurrentPaymentProvider.Attribute4);
            m_lblAttribute5.Visible = !String.IsNullOrEmpty(m_DataModel.CurrentPaymentProvider.Attribute5);

            m_lblAttribue1.Text = m_DataModel.CurrentPaymentProvider.Attribute1;
            m_lblAttribute2.Text = m_DataModel.CurrentPaymentProvider.Attribute2;
            m_lblAttribute3.Text = m_DataModel.CurrentPaymentProvider.Attribute3;
            m_lblAttribute4.Text = m_DataModel.CurrentPaymentProvider.Attribute4;
            m_lblAttribute5.Text = m_DataModel.CurrentPaymentProvider.Attribute5;

            // The certificate combo, its label and the new-certificate button are shown only when
            // the provider has CertRequired set.
            m_cboCertificate.Visible = m_lblCertificate.Visible = m_btnNewCertificate.Visible = m_DataModel.CurrentPaymentProvider.CertRequired;
        }
        #endregion

        #region Properties

        internal PracticesDataModel DataModel
        {
            get { return m_DataModel; }
            // Assigning a model reloads every control at once; CurrentPractice and
            // CurrentPaymentProvider must be set, or the load fails into the exception handler.
            set
            {
                m_DataModel = value;
                PopulateWithData();
            }
        }


        #endregion

        private void txtMerchantAccount_TextChanged(object sender, EventArgs e)
        {
            if (m_IsLoading)
                return;
            m_DataModel.PaymentProviderConfig.MerchantAccountNumber = txtMerchantAccount.Text;
        }

        /// <summary>
        /// Subscriptions go to the private m_DataChanged, which OnDataChanged checks and the timer
        /// tick raises.
        /// </summary>
        public event EventHandler DataChanged
        {
            add { m_DataChanged += value; }
            remove { m_DataChanged -= value; }
        }

        /// <summary>
        /// Uses a 50 ms delay for edits made while typing.
        /// </summary>
        private void OnDataChanged()
        {
            this.OnDataChanged(50);
        }

        /// <summary>
        /// With no subscribers, nothing happens and no timer is created. Otherwise the timer starts
        /// only if idle, so the delay runs from the first change of a burst and later changes in
        /// that window share one notification.
        /// </summary>
        private void OnDataChanged(int interval)
        {
            if (m_DataChanged == null)
                return;

            if (m_tmrChangesNotificator == null)
            {
                m_tmrChangesNotificator = new System.Windows.Forms.Timer();
                m_tmrChangesNotificator.Tick += new EventHandler(m_tmrChangesNotificator_Tick);
                //let's wait before we notify the subscribers, user might be doing some typing
                m_tmrChangesNotificator.Interval = interval;
            }
            if (!m_tmrChangesNotificator.Enabled)
                m_tmrChangesNotificator.Start();
        }

        /// <summary>
        /// Subscriber exceptions are swallowed, and the timer is then stopped so the next change
        /// must start it again.
        /// </summary>
        private void m_tmrChangesNotificator_Tick(object sender, EventArgs e)
        {
            if (m_DataChanged != null)
            {
                try
                {
                    m_DataChanged(this, EventArgs.Empty);
                }
                catch { }
            }
            m_tmrChangesNotificator.Stop();
        }

        /// <summary>
        /// Unlike attributes one to three, changes here also schedule a DataChanged notification.
        /// </summary>
        private void m_txtAttribute4_TextChanged(object sender, EventArgs e)
        {
            if (m_IsLoading)
                return;
            m_DataModel.PaymentProviderConfig.Attribute4 = m_txtAttribute4.Text;
            this.OnDataChanged();
        }

        private void m_txtAttribute5_TextChanged(object sender, EventArgs e)
        {
            if (m_IsLoading)
                return;
            m_DataModel.PaymentProviderConfig.Attribute5 = m_txtAttribute5.Text;
            this.OnDataChanged();
        }

        /// <summary>
        /// Runs whenever the button's Checked state flips in either direction and sets Paper
        /// without testing Checked or m_IsLoading.
        /// </summary>
        private void m_rdoPaperStmt_CheckedChanged(object sender, EventArgs e)
        {
            m_DataModel.CurrentPractice.PaperlessStmtOption = NGPaperStatementPref.Paper;
            this.OnDataChanged();
        }

        /// <summary>
        /// Same pattern as the paper button, writing Optional.
        /// </summary>
        private void m_rdoOptionStmt_CheckedChanged(object sender, EventArgs e)
        {
            m_DataModel.CurrentPractice.PaperlessStmtOption = NGPaperStatementPref.Optional;

            this.OnDataChanged();
        }

        /// <summary>
        /// Same pattern, writing PaperlessiPayment.
        /// </summary>
        private void m_rdoElectronicStmt_CheckedChanged(object sender, EventArgs e)
        {
            m_DataModel.CurrentPractice.PaperlessStmtOption = NGPaperStatementPref.PaperlessiPayment;

            this.OnDataChanged();
        }
    }
}

/*
 * A dialog for approving or denying one prescription refill request, held in a ListViewItem whose
 * Tag is an UnmatchedRefillRequest. The caller picks the mode through the constructor, assigns
 * RequestData and shows the form. Load fills the controls and the denial list from the item's
 * sub-items. In approve mode, the refill box drives a read-only total-fills box. OK writes either
 * the denial code or the fills granted, plus the note, into the request's ResponseData.
 * FormClosing then blocks an OK close in deny mode when the chosen reason needs a note but none
 * was typed.
 */
using GalraNo.Controls;
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.ERx
{
    public partial class frmRefillRequestResponse : Form
    {
        /// <summary>
        /// Fixed at construction. It chooses which controls SetUpDisplay shows and which
        /// ResponseData field btnOK_Click fills.
        /// </summary>
        private Boolean bDenyMode;
        /// <summary>
        /// Holds the text of the last message CatchHandler built, or the message of the exception
        /// raised while showing it.
        /// </summary>
        private String ErrorMessage;
        /// <summary>
        /// The request row. The code reads SubItems 1, 2, 3, 5 and 10 and casts Tag to
        /// UnmatchedRefillRequest, so the item must have at least eleven sub-items.
        /// </summary>
        private System.Windows.Forms.ListViewItem lvi;

        /// <summary>
        /// The parameterless form opens in approve mode.
        /// </summary>
        public frmRefillRequestResponse()
            : this(false)
        {
            // forms should have a default constructor when they're not visible.
        }

        public frmRefillRequestResponse(bool bDeny)
        {
            InitializeComponent();
            bDenyMode = bDeny;
            if (true)
            {
                // Both gradient ends are set to the system control colour, which replaces the
                // designer's white-to-steel-blue blend, so the panel draws as a flat colour.
                this.gradientPanel1.ColorBegin = System.Drawing.SystemColors.Control;
                this.gradientPanel1.ColorEnd = System.Drawing.SystemColors.Control;
            }
        }

        /// <summary>
        /// Shows the function name and exception message on two lines, or "name: No message" for a
        /// null exception. It never rethrows, even if MessageBox itself fails.
        /// </summary>
        private void CatchHandler(Exception eEx, String sFunction)
        {
            try
            {
                if (eEx == null)
                    ErrorMessage = String.Format("{0}: No message", sFunction);
                else
                    ErrorMessage = String.Format("{0}\n{1}", sFunction, eEx.Message);
                MessageBox.Show(ErrorMessage);
            }
            catch (Exception eEx2)
            {
                ErrorMessage = eEx2.Message;
            }
        }

        #region Public Interface

        /// <summary>
        /// Write-only and must be set before the form loads. Otherwise Load shows "No Request
        /// Specified." and OK stays hidden, so only Cancel can close the dialog.
        /// </summary>
        public System.Windows.Forms.ListViewItem RequestData
        {
            set { lvi = value; }
        }
        #endregion

        /// <summary>
        /// Builds a Code/Description table of 17 denial reasons, binds it to the combo and returns
        /// the item count, or -1 if anything throws. It runs in both modes, although the combo is
        /// visible only when denying.
        /// </summary>
        int FillDenialCombo()
        {
            try
            {
                // Read before anything is bound, so an item with fewer than eleven sub-items
                // throws here and the combo stays empty.
                String RequestorRelationship = lvi.SubItems[10].Text;

                // Items cannot be cleared while a DataSource is bound, so the binding is dropped
                // first.
                cmbDenialReason.DataSource = null;
                cmbDenialReason.Items.Clear();
                DataTable dt = new DataTable("DenyCombBox");
                DataColumn c1 = new DataColumn("Code", Type.GetType("System.String"));
                DataColumn c2 = new DataColumn("Description", Type.GetType("System.String"));
                dt.Columns.Add(c1);
                dt.Columns.Add(c2);
                // Other
                DataRow nr = dt.NewRow();
                // Added first so that SelectedIndex 0 preselects "Other", one of the two reasons
                // FormClosing requires a note for.
                nr["Code"] = "Z";
                nr["Description"] = "Other... <Comment Required>";
                dt.Rows.Add(nr);
                //Denied  New prescription to follow
                nr = dt.NewRow();
                nr["Code"] = "BA";
                nr["Description"] = "Denied - New prescription to follow";
                dt.Rows.Add(nr);
                //Patient must contact provider first
                nr = dt.NewRow();
                nr["Code"] = "AF";
                nr["Description"] = "Patient must contact provider first";
                dt.Rows.Add(nr);
                //Refil not appropriate
                nr = dt.NewRow();
                nr["Code"] = "AG";
                nr["Description"] = "Refill not appropriate";
                dt.Rows.Add(nr);
                //Refill requested too soon
                nr = dt.NewRow();
                nr["Code"] = "AD";
                nr["Description"] = "Refill requested too soon";
                dt.Rows.Add(nr);
                //Medication never prescribed
                nr = dt.NewRow();
                nr["Code"] = "AE";
                nr["Description"] = "Medication never prescribed";
                dt.Rows.Add(nr);
                //Person no longer a patient
                nr = dt.NewRow();
                nr["Code"] = "AC";
                nr["Description"] = "Person no longer a patient";
                dt.Rows.Add(nr);
                //Person never a patient
                nr = dt.NewRow();
                nr["Code"] = "AB";
                nr["Description"] = "Person never a patient";
                dt.Rows.Add(nr);
                //Person unknown to provider
                nr = dt.NewRow();
                nr["Code"] = "AA";
                nr["Description"] = "Person unknown to provider";
                dt.Rows.Add(nr);
                //Change to prescription not appropriate
                nr = dt.NewRow();
                nr["Code"] = "AL";
                nr["Description"] = "Change to prescription not appropriate";
                dt.Rows.Add(nr);
                //Request already responded to by other means (phone or fax)
                nr = dt.NewRow();
                nr["Code"] = "AP";
                nr["Description"] = "Request already responded to by other means (phone or fax)";
                dt.Rows.Add(nr);
                // No attempt will be made to obtain Prior Authorization
                nr = dt.NewRow();
                nr["Code"] = "AO";
                nr["Description"] = "No attempt will be made to obtain Prior Authorization";
                dt.Rows.Add(nr);
                // Provider not associated with this practice
                nr = dt.NewRow();
                nr["Code"] = "AN";
                nr["Description"] = "Provider not associated with this practice";
                dt.Rows.Add(nr);
                // Patient needs appointment
                nr = dt.NewRow();
                nr["Code"] = "AM";
                nr["Description"] = "Patient needs appointment";
                dt.Rows.Add(nr);
                // Patient has not picked up prescription, returned to stock
                nr = dt.NewRow();
                nr["Code"] = "AK";
                nr["Description"] = "Patient has not picked up prescription, returned to stock";
                dt.Rows.Add(nr);
                // Patient has picked up partial fill of prescription
                nr = dt.NewRow();
                nr["Code"] = "AJ";
                nr["Description"] = "Patient has picked up partial fill of prescription";
                dt.Rows.Add(nr);
                // Patient has already picked up prescription
                nr = dt.NewRow();
                nr["Code"] = "AH";
                nr["Description"] = "Patient has picked up prescription";
                dt.Rows.Add(nr);

                int nRelationCode = 0;
                // With a relationship value of 2, the refill box is locked at "0". Setting Text
                // raises TextChanged, so total fills shows 1. This runs after SetUpDisplay and so
                // overrides its prefilled amount.
                if (int.TryParse(RequestorRelationship, out nRelationCode) && nRelationCode == 2)
                { //  Already Grant - will nullify request so that patient can gets 1 refill.
                    mskRefillAmount.Enabled = false;
                    mskRefillAmount.Text = "0";
                    btnOK.Focus();
                }
                cmbDenialReason.DisplayMember = "Description";
                cmbDenialReason.ValueMember = "Code";
                // DisplayMember and ValueMember are set before DataSource so the first bind
                // already uses the columns, and SelectedValue returns the Code string.
                cmbDenialReason.DataSource = dt;
                cmbDenialReason.SelectedIndex = 0;
                return cmbDenialReason.Items.Count;
            }
            catch (Exception eEx)
            {
                CatchHandler(eEx, "FillDenialCombo");
                return -1;
            }
        }

        /// <summary>
        /// Reveals OK, the note box and the mode label, then switches between the denial combo and
        /// the refill/total boxes. It titles the form with SubItems[1] and prefills the refill box.
        /// </summary>
        private void SetUpDisplay()
        {
            int numRequestedFills = 0;
            this.btnOK.Visible = true;
            this.tbComments.Visible = true;
            this.lbGrantDeny.Visible = true;
            if (bDenyMode)
            {
                this.Text = $"Deny Rx Refill Request for {lvi.SubItems[1].Text}";
                lbGrantDeny.Text = "Denial Reason:";
                this.mskRefillAmount.Visible = false;
                this.cmbDenialReason.Visible = true;
                this.mskFillTotal.Visible = false;
                this.lbTotalFills.Visible = false;
                this.lblRefills.Visible = false;
                tbComments.Focus();
            }
            else
            {
                this.Text = $"Approve Rx Refill Request for {lvi.SubItems[1].Text}";
                lbGrantDeny.Text = "1 fill with:";
                this.lblRefills.Visible = true;
                this.mskRefillAmount.Visible = true;
                this.cmbDenialReason.Visible = false;
                this.mskFillTotal.Visible = true;
                this.lbTotalFills.Visible = true;
            }
            UnmatchedRefillRequest urfq = (UnmatchedRefillRequest)lvi.Tag;
   
            // For example, "A" and "" give "A " on one line, while "A" and "B" give "A \nB" on two
            // lines.
            String sRequestorName = $"{lvi.SubItems[2].Text} {(lvi.SubItems[3].Text.Length > 0 ? "\n" : "")}{lvi.SubItems[3].Text}";
            lbRequestData.Text = sRequestorName;
            //  Set previous fills for 1 fill grants.  Zero in response will nullify external system request.
            String sRefillsRequested = lvi.SubItems[5].Text;
            // Non-numeric text becomes "0". Text such as "00" parses but is not equal to "0", so
            // it falls through to the decrement branch and ends as 0.
            if (!int.TryParse(sRefillsRequested, out numRequestedFills))
                sRefillsRequested = "0";
            if (sRefillsRequested == "0")
            { // On Hold
                // Setting the text raises TextChanged, so total fills becomes 1.
                mskRefillAmount.Text = "0";
                return;
            }
            int nRefillsRequested = 0;
            // The count is one less than requested. For example, "3" gives refills "2" and total
            // fills "3", and a negative value gives 0.
            if (int.TryParse(sRefillsRequested, out nRefillsRequested))  //  Allow 1 fill each response
            {
                nRefillsRequested = Convert.ToInt16(sRefillsRequested);
                if (nRefillsRequested <= 0)
                    nRefillsRequested = 0;
                else
                    nRefillsRequested--;
                mskRefillAmount.Text = nRefillsRequested.ToString();
            }
            else
                mskRefillAmount.Text = sRefillsRequested;
        }

        /// <summary>
        /// A trimmed 10-digit string "1234567890" becomes "(123) 456-7890", and 7 digits "1234567"
        /// become "123-4567". Any other length returns an empty string, and a null argument is
        /// reported and returned as is.
        /// </summary>
        String PhoneString(String phone)
        {
            try
            {
                phone = phone.Trim();
                String sPhoneNumber = String.Empty;
                if (phone.Length == 10)
                    sPhoneNumber = String.Format("({0}) {1}-{2}", phone.Substring(0, 3), phone.Substring(3, 3), phone.Substring(6, 4));
                else if (phone.Length == 7)
                    sPhoneNumber = String.Format("{0}-{1}",phone.Substring(0,3), phone.Substring(3, 4));
                return sPhoneNumber;
            }
            catch (Exception eEx)
            {
                CatchHandler(eEx, "PhoneString");
                return phone;
            }
        }

        /// <summary>
        /// Builds name, address line and city/state/zip on separate lines. For example, ("N", "A",
        /// "C", "S", "Z", "") gives "N\nA,\nC, S Z". A phone adds four spaces and the formatted
        /// number, and any null argument is reported and yields "".
        /// </summary>
        String AddressString(String PharmacyName, String PharmacyAddress1, String PharmacyCity, String PharmacyState, String PharmacyZip, String PharmacyPhone)
        {
            try
            {
                String sOut = String.Format("{0}\n{1}{2}{3}{4}{5} {6}{7}{8}"
                                                , PharmacyName
                                                , PharmacyAddress1
                                                , PharmacyCity.Length > 0 ? ",\n" : "\n"
                                                , PharmacyCity
                                                , PharmacyState.Length > 0 ? ", " : ""
                                                , PharmacyState
                                                , PharmacyZip
                                                , PharmacyPhone.Length > 0 ? "    " : ""
                                                , PhoneString(PharmacyPhone)
                                            );
                return sOut;
            }
            catch (Exception eEx)
            {
                CatchHandler(eEx, "AddressString");
                return "";
            }
        }

        private void RequestOther_Load(object sender, EventArgs e)
        {
            if (lvi == null)
            {
                MessageBox.Show("No Request Specified.");
                return;
            }
            // SetUpDisplay must run first, so FillDenialCombo's relationship check can override
            // the refill amount it set.
            SetUpDisplay();
            FillDenialCombo();
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            // The Tag is cast without a check and the object is modified directly, so the caller
            // sees the response on the same item.
            UnmatchedRefillRequest urfq = (UnmatchedRefillRequest)lvi.Tag;
            int iValin = 0;
           
            if (bDenyMode)
                urfq.ResponseData.DenialReasonCode = cmbDenialReason.SelectedValue.ToString();
            else
            {
                // Approval sends the total-fills value (refills plus one), not the refill box;
                // text that does not parse counts as 1 fill.
                if (!int.TryParse(mskFillTotal.Text, out iValin))
                    iValin = 1;
                urfq.ResponseData.RefillsGranted = iValin.ToString();
            }
            // Written in both modes. This runs before FormClosing, so if closing is cancelled the
            // fields are already set, and a later OK overwrites them.
            urfq.ResponseData.NoteToPharmacy = tbComments.Text.ToString().Trim();
            lvi.Tag = urfq;
        }

        /// <summary>
        /// Total fills is refills plus one, for example "2" gives "3". An empty or unparsable box
        /// gives 1, and the maximum of 99 gives 100, which fits the three-digit mask.
        /// </summary>
        private void mskRefillAmount_TextChanged(object sender, EventArgs e)
        { // Fills are 1 greater than refills
            int iVal = 0;
            if (int.TryParse(mskRefillAmount.Text, out iVal))
                ++iVal;
            else
                iVal = 1;
            mskFillTotal.Text = iVal.ToString();
        }

        private void frmRefillRequestResponse_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Only an OK close in deny mode is checked; Cancel and the window's close box skip
            // this check.
            if (bDenyMode && DialogResult == System.Windows.Forms.DialogResult.OK)
            {
                // The two reasons shown in the list as "Other... <Comment Required>" and "Denied -
                // New prescription to follow" need a non-blank note; setting e.Cancel keeps the
                // dialog open so one can be typed.
                if (cmbDenialReason.SelectedValue.ToString() == "Z" || cmbDenialReason.SelectedValue.ToString() == "BA")
                {
                    if (tbComments.Text.Trim().Length == 0)
                    {
                        MessageBox.Show("Notes to Pharmacy are required.");
                        e.Cancel = true;
                    }
                }
            }
        } 
    }
}

/*
 * Creates the patient bar's labels, buttons and panels, positions them, and attaches their click
 * and hover handlers.
 */
using System;
using System.Windows.Forms;

namespace GalraNo.EMR.PatientInfoControl
{
    /// <summary>
    ///     GalraNo Patient Information Bar.
    /// </summary>
    public partial class PatientInfoBar : UserControl
    {
        #region Component Designer generated code
        /// <summary>
        /// Layout stays suspended while the controls are configured and added, so layout does not
        /// run after every property change.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            btnMinMax = new System.Windows.Forms.Button();
            lblPatientName = new System.Windows.Forms.LinkLabel();
            btnRefresh = new System.Windows.Forms.Button();
            pnlTopMid = new System.Windows.Forms.Panel();
            btnDataNotification = new GalraNo.Controls.BadgeButton();
            btnAllergies = new GalraNo.Controls.BadgeButton();
            btnProblems = new GalraNo.Controls.BadgeButton();
            btnDiagnoses = new GalraNo.Controls.BadgeButton();
            btnMedications = new GalraNo.Controls.BadgeButton();
            lblPatientDOB = new System.Windows.Forms.Label();
            lblGender = new System.Windows.Forms.LinkLabel();
            lblPatientDOBHeader = new System.Windows.Forms.Label();
            lblWeight = new System.Windows.Forms.LinkLabel();
            lblWeightHeader = new System.Windows.Forms.Label();
            lblMRN = new System.Windows.Forms.Label();
            lblMRNHeader = new System.Windows.Forms.Label();
            pnlContactInfo = new System.Windows.Forms.Panel();
            lblContact = new System.Windows.Forms.Label();
            lblAddress = new System.Windows.Forms.Label();
            picPatient = new System.Windows.Forms.PictureBox();
            lblAddressStreet = new System.Windows.Forms.Label();
            lblPrimaryContact = new System.Windows.Forms.LinkLabel();
            lblAddressCityStateZip = new System.Windows.Forms.Label();
            lblNextMDHeader = new System.Windows.Forms.Label();
            lblNextMD = new System.Windows.Forms.Label();
            lblHIPAAHeader = new System.Windows.Forms.Label();
            lblHIPAA = new System.Windows.Forms.LinkLabel();
            lblEnterpriseChart = new System.Windows.Forms.Label();
            lblEnterpriseChartHeader = new System.Windows.Forms.Label();
            pnlDemographics = new System.Windows.Forms.Panel();
            lblPreferredLanguage = new System.Windows.Forms.Label();
            lblPreferredLanguageHeader = new System.Windows.Forms.Label();
            lblNickname = new System.Windows.Forms.Label();
            lblNicknameHeader = new System.Windows.Forms.Label();
            lblParent = new System.Windows.Forms.Label();
            lblInsurance = new System.Windows.Forms.LinkLabel();
            lblParentHeader = new System.Windows.Forms.Label();
            lblInsuranceHeader = new System.Windows.Forms.Label();
            pnlTemplateInfo = new System.Windows.Forms.Panel();
            lblTempField3 = new System.Windows.Forms.Label();
            lblTempField2 = new System.Windows.Forms.Label();
            lblTempField1 = new System.Windows.Forms.Label();
            lblTempField3Header = new System.Windows.Forms.Label();
            lblTempField2Header = new System.Windows.Forms.Label();
            lblTempField1Header = new System.Windows.Forms.Label();
            pnlVerticalLine1 = new System.Windows.Forms.Panel();
            pnlVerticalLine2 = new System.Windows.Forms.Panel();
            ilSmallImages = new System.Windows.Forms.ImageList(this.components);
            ilAlerts = new System.Windows.Forms.ImageList(this.components);
            pnlVerticalLine3 = new System.Windows.Forms.Panel();
            pnlEncounterInfo = new System.Windows.Forms.Panel();
            lblRenderingProvider = new System.Windows.Forms.Label();
            lblPrimaryCareProviderHeader = new System.Windows.Forms.Label();
            lblReferringProvider = new System.Windows.Forms.Label();
            lblReferringProviderHeader = new System.Windows.Forms.Label();
            lblPrimaryCareProvider = new System.Windows.Forms.Label();
            lblRenderingProviderHeader = new System.Windows.Forms.Label();
            pnlTemplateLinks = new System.Windows.Forms.Panel();
            btnAlerts = new System.Windows.Forms.Button();
            lblOBGYNDetails = new System.Windows.Forms.LinkLabel();
            pnlVertTemplate7 = new System.Windows.Forms.Panel();
            lblPopupTemplate1 = new System.Windows.Forms.LinkLabel();
            pnlVertTemplate6 = new System.Windows.Forms.Panel();
            lblPopupTemplate2 = new System.Windows.Forms.LinkLabel();
            pnlVertTemplate5 = new System.Windows.Forms.Panel();
            lblPopupTemplate3 = new System.Windows.Forms.LinkLabel();
            pnlVertTemplate4 = new System.Windows.Forms.Panel();
            lblStickyNoteHeader = new System.Windows.Forms.Label();
            lblStickyNote = new System.Windows.Forms.LinkLabel();
            pnlVertTemplate3 = new System.Windows.Forms.Panel();
            lblReferringProviderLink = new System.Windows.Forms.LinkLabel();
            lblReferringProviderLinkHeader = new System.Windows.Forms.Label();
            pnlVertTemplate2 = new System.Windows.Forms.Panel();
            pnlVertTemplate1 = new System.Windows.Forms.Panel();
            lblScreeningSummaryHeader = new System.Windows.Forms.Label();
            lblScreeningSummary = new System.Windows.Forms.LinkLabel();
            lblAdvancedDirectivesHeader = new System.Windows.Forms.Label();
            lblAdvancedDirectives = new System.Windows.Forms.LinkLabel();
            btnEmail = new System.Windows.Forms.Button();
            btnPhone = new System.Windows.Forms.Button();
            btnTasking = new System.Windows.Forms.Button();
            btnTracker = new System.Windows.Forms.Button();
            ilTrackerImages = new System.Windows.Forms.ImageList(this.components);
            pnlTopMid.SuspendLayout();
            pnlContactInfo.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(picPatient)).BeginInit();
            pnlDemographics.SuspendLayout();
            pnlTemplateInfo.SuspendLayout();
            pnlEncounterInfo.SuspendLayout();
            pnlTemplateLinks.SuspendLayout();
            SuspendLayout();
            // 
            // btnMinMax
            // 
            btnMinMax.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            btnMinMax.Location = new System.Drawing.Point(1003, 5);
            btnMinMax.Name = "btnMinMax";
            btnMinMax.Size = new System.Drawing.Size(16, 16);
            btnMinMax.TabIndex = 12;
            btnMinMax.UseVisualStyleBackColor = true;
            btnMinMax.Click += new System.EventHandler(btnMinMax_Click);
            // 
            // lblPatientName
            // 
            lblPatientName.ActiveLinkColor = System.Drawing.SystemColors.ControlText;
            lblPatientName.AutoEllipsis = true;
            lblPatientName.AutoSize = true;
            lblPatientName.BackColor = System.Drawing.Color.Transparent;
            lblPatientName.DisabledLinkColor = System.Drawing.SystemColors.ControlText;
            lblPatientName.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblPatientName.LinkBehavior = LinkBehavior.HoverUnderline;
            lblPatientName.LinkColor = System.Drawing.SystemColors.ControlText;
            lblPatientName.Location = new System.Drawing.Point(4, 5);
            lblPatientName.MaximumSize = new System.Drawing.Size(165, 15);
            lblPatientName.Name = "lblPatientName";
            lblPatientName.Size = new System.Drawing.Size(165, 15);
            lblPatientName.TabIndex = 0;
            lblPatientName.TabStop = true;
            lblPatientName.Text = "Jane Q. Example Longname";
            lblPatientName.VisitedLinkColor = System.Drawing.SystemColors.ControlText;
            lblPatientName.LinkClicked += new LinkLabelLinkClickedEventHandler(lblPatientName_LinkClicked);
            // 
            // btnRefresh
            // 
            btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            btnRefresh.Location = new System.Drawing.Point(272, 51);
            btnRefresh.Name = "btnRefresh";
            btnRefresh.Size = new System.Drawing.Size(16, 16);
            btnRefresh.TabIndex = 5;
            btnRefresh.UseVisualStyleBackColor = true;
            btnRefresh.Visible = false;
            btnRefresh.Click += new System.EventHandler(btnRefresh_Click);
            // 
            // pnlTopMid
            // 
            pnlTopMid.Anchor = ((AnchorStyles)(((AnchorStyles.Top | AnchorStyles.Left) | AnchorStyles.Right)));
            pnlTopMid.Controls.Add(this.btnDataNotification);
            pnlTopMid.Controls.Add(this.btnAllergies);
            pnlTopMid.Controls.Add(this.btnProblems);
            pnlTopMid.Controls.Add(this.btnDiagnoses);
            pnlTopMid.Controls.Add(this.btnMedications);
            pnlTopMid.Controls.Add(btnMinMax);
            pnlTopMid.Controls.Add(lblPatientName);
            pnlTopMid.Controls.Add(lblPatientDOB);
            pnlTopMid.Controls.Add(lblGender);
            pnlTopMid.Controls.Add(lblPatientDOBHeader);
            pnlTopMid.Controls.Add(lblWeight);
            pnlTopMid.Controls.Add(lblWeightHeader);
            pnlTopMid.Location = new System.Drawing.Point(0, 0);
            pnlTopMid.Name = "pnlTopMid";
            pnlTopMid.Size = new System.Drawing.Size(1020, 25);
            pnlTopMid.TabIndex = 0;
            // 
            // btnDataNotification
            // 
            this.btnDataNotification.BackColorFrom = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(153)))), ((int)(((byte)(215)))));
            this.btnDataNotification.BackColorTo = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(118)))), ((int)(((byte)(166)))));
            this.btnDataNotification.BadgeBackColor = System.Drawing.Color.OrangeRed;
            this.btnDataNotification.BadgeFont = new System.Drawing.Font("Arial", 6.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            this.btnDataNotification.BadgeSpacing = new System.Drawing.Point(3, 3);
            this.btnDataNotification.BadgeText = null;
            this.btnDataNotification.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnDataNotification.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            this.btnDataNotification.ForeColor = System.Drawing.Color.White;
            this.btnDataNotification.InnerBorderColor = System.Drawing.Color.White;
            this.btnDataNotification.LeftBadgeText = null;
            this.btnDataNotification.Location = new System.Drawing.Point(596, 1);
            this.btnDataNotification.Name = "btnDataNotification";
            this.btnDataNotification.OuterBorderColor = System.Drawing.Color.Black;
            this.btnDataNotification.Size = new System.Drawing.Size(80, 23);
            this.btnDataNotification.TabIndex = 19;
            this.btnDataNotification.Text = "Share";
            this.btnDataNotification.Click += new System.EventHandler(this.btnShare_Click);
            this.btnDataNotification.Leave += new System.EventHandler(this.btnShare_Leave);
            this.btnDataNotification.MouseHover += new System.EventHandler(this.btnShare_MouseHover);
            //
            // btnAllergies
            //
            this.btnAllergies.BackColorFrom = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(153)))), ((int)(((byte)(215)))));
            this.btnAllergies.BackColorTo = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(118)))), ((int)(((byte)(166)))));
            this.btnAllergies.BadgeBackColor = System.Drawing.Color.OrangeRed;
            this.btnAllergies.BadgeFont = new System.Drawing.Font("Arial", 6.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            this.btnAllergies.BadgeSpacing = new System.Drawing.Point(3, 3);
            this.btnAllergies.BadgeText = null;
            this.btnAllergies.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnAllergies.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            this.btnAllergies.ForeColor = System.Drawing.Color.White;
            this.btnAllergies.InnerBorderColor = System.Drawing.Color.White;
            this.btnAllergies.Location = new System.Drawing.Point(676, 1);
            this.btnAllergies.Name = "btnAllergies";
            this.btnAllergies.OuterBorderColor = System.Drawing.Color.Black;
            this.btnAllergies.Size = new System.Drawing.Size(80, 23);
            this.btnAllergies.TabIndex = 18;
            this.btnAllergies.Text = "Allergies";
            this.btnAllergies.Click += new System.EventHandler(this.btnAllergies_Click);
            this.btnAllergies.Leave += new System.EventHandler(this.btnAllergies_Leave);
            this.btnAllergies.MouseHover += new System.EventHandler(this.btnAllergies_MouseHover);
            //
            // btnProblems
            //
            this.btnProblems.BackColorFrom = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(153)))), ((int)(((byte)(215)))));
            this.btnProblems.BackColorTo = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(118)))), ((int)(((byte)(166)))));
            this.btnProblems.BadgeBackColor = System.Drawing.Color.OrangeRed;
            this.btnProblems.BadgeFont = new System.Drawing.Font("Arial", 6.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            this.btnProblems.BadgeSpacing = new System.Drawing.Point(3, 3);
            this.btnProblems.BadgeText = null;
            this.btnProblems.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnProblems.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            this.btnProblems.ForeColor = System.Drawing.Color.White;
            this.btnProblems.InnerBorderColor = System.Drawing.Color.White;
            this.btnProblems.Location = new System.Drawing.Point(756, 1);
            this.btnProblems.Name = "btnProblems";
            this.btnProblems.OuterBorderColor = System.Drawing.Color.Black;
            this.btnProblems.Size = new System.Drawing.Size(80, 23);
            this.btnProblems.TabIndex = 17;
            this.btnProblems.Text = "Problems";
            this.btnProblems.Click += new System.EventHandler(this.btnProblems_Click);
            this.btnProblems.Leave += new System.EventHandler(this.btnProblems_Leave);
            this.btnProblems.MouseHover += new System.EventHandler(this.btnProblems_MouseHover);
            //
            // btnDiagnoses
            //
            this.btnDiagnoses.BackColorFrom = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(153)))), ((int)(((byte)(215)))));
            this.btnDiagnoses.BackColorTo = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(118)))), ((int)(((byte)(166)))));
            this.btnDiagnoses.BadgeBackColor = System.Drawing.Color.OrangeRed;
            this.btnDiagnoses.BadgeFont = new System.Drawing.Font("Arial", 6.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            this.btnDiagnoses.BadgeSpacing = new System.Drawing.Point(3, 3);
            this.btnDiagnoses.BadgeText = null;
            this.btnDiagnoses.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnDiagnoses.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            this.btnDiagnoses.ForeColor = System.Drawing.Color.White;
            this.btnDiagnoses.InnerBorderColor = System.Drawing.Color.White;
            this.btnDiagnoses.Location = new System.Drawing.Point(836, 1);
            this.btnDiagnoses.Name = "btnDiagnoses";
            this.btnDiagnoses.OuterBorderColor = System.Drawing.Color.Black;
            this.btnDiagnoses.Size = new System.Drawing.Size(80, 23);
            this.btnDiagnoses.TabIndex = 16;
            this.btnDiagnoses.Text = "Diagnoses";
            this.btnDiagnoses.Click += new System.EventHandler(this.btnDiagnoses_Click);
            this.btnDiagnoses.Leave += new System.EventHandler(this.btnAllergies_Leave);
            this.btnDiagnoses.MouseHover += new System.EventHandler(this.btnDiagnoses_MouseHover);
            //
            // btnMedications
            //
            this.btnMedications.BackColorFrom = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(153)))), ((int)(((byte)(215)))));
            this.btnMedications.BackColorTo = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(118)))), ((int)(((byte)(166)))));
            this.btnMedications.BadgeBackColor = System.Drawing.Color.OrangeRed;
            this.btnMedications.BadgeFont = new System.Drawing.Font("Arial", 6.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            this.btnMedications.BadgeSpacing = new System.Drawing.Point(3, 3);
            this.btnMedications.BadgeText = null;
            this.btnMedications.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnMedications.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            this.btnMedications.ForeColor = System.Drawing.Color.White;
            this.btnMedications.InnerBorderColor = System.Drawing.Color.White;
            this.btnMedications.Location = new System.Drawing.Point(916, 1);
            this.btnMedications.Name = "btnMedications";
            this.btnMedications.OuterBorderColor = System.Drawing.Color.Black;
            this.btnMedications.Size = new System.Drawing.Size(85, 23);
            this.btnMedications.TabIndex = 15;
            this.btnMedications.Text = "Medications";
            this.btnMedications.Click += new System.EventHandler(this.btnMedications_Click);
            this.btnMedications.Leave += new System.EventHandler(this.btnMedications_Leave);
            this.btnMedications.MouseHover += new System.EventHandler(this.btnMedications_MouseHover);
            //
            // lblPatientDOB
            //
            lblPatientDOB.AutoEllipsis = true;
            lblPatientDOB.BackColor = System.Drawing.Color.Transparent;
            lblPatientDOB.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblPatientDOB.Location = new System.Drawing.Point(227, 5);
            lblPatientDOB.Name = "lblPatientDOB";
            lblPatientDOB.Size = new System.Drawing.Size(192, 15);
            lblPatientDOB.TabIndex = 3;
            lblPatientDOB.Text = "02/08/2012 (12 months 2 days)";
            // 
            // lblGender
            // 
            lblGender.ActiveLinkColor = System.Drawing.SystemColors.ControlText;
            lblGender.BackColor = System.Drawing.Color.Transparent;
            lblGender.DisabledLinkColor = System.Drawing.SystemColors.ControlText;
            lblGender.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblGender.LinkBehavior = LinkBehavior.HoverUnderline;
            lblGender.LinkColor = System.Drawing.SystemColors.ControlText;
            lblGender.Location = new System.Drawing.Point(166, 5);
            lblGender.Name = "lblGender";
            lblGender.Size = new System.Drawing.Size(28, 15);
            lblGender.TabIndex = 1;
            lblGender.TabStop = true;
            lblGender.Text = "(M)";
            lblGender.VisitedLinkColor = System.Drawing.SystemColors.ControlText;
            lblGender.LinkClicked += new LinkLabelLinkClickedEventHandler(lblGender_LinkClicked);
            // 
            // lblPatientDOBHeader
            // 
            lblPatientDOBHeader.AutoSize = true;
            lblPatientDOBHeader.BackColor = System.Drawing.Color.Transparent;
            lblPatientDOBHeader.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblPatientDOBHeader.ForeColor = System.Drawing.SystemColors.ControlText;
            lblPatientDOBHeader.Location = new System.Drawing.Point(198, 5);
            lblPatientDOBHeader.Name = "lblPatientDOBHeader";
            lblPatientDOBHeader.Size = new System.Drawing.Size(34, 15);
            lblPatientDOBHeader.TabIndex = 2;
            lblPatientDOBHeader.Text = "DOB:";
            // 
            // lblWeight
            // 
            lblWeight.ActiveLinkColor = System.Drawing.SystemColors.ControlText;
            lblWeight.AutoEllipsis = true;
            lblWeight.BackColor = System.Drawing.Color.Transparent;
            lblWeight.DisabledLinkColor = System.Drawing.SystemColors.ControlText;
            lblWeight.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblWeight.LinkBehavior = LinkBehavior.NeverUnderline;
            lblWeight.LinkColor = System.Drawing.SystemColors.ControlText;
            lblWeight.Location = new System.Drawing.Point(466, 5);
            lblWeight.Name = "lblWeight";
            lblWeight.Size = new System.Drawing.Size(125, 15);
            lblWeight.TabIndex = 5;
            lblWeight.TabStop = true;
            lblWeight.Text = "225.00 lb (102.06 Kg)";
            lblWeight.VisitedLinkColor = System.Drawing.SystemColors.ControlText;
            lblWeight.MouseHover += new System.EventHandler(this.lblWeight_MouseHover);
            // 
            // lblWeightHeader
            // 
            lblWeightHeader.AutoSize = true;
            lblWeightHeader.BackColor = System.Drawing.Color.Transparent;
            lblWeightHeader.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblWeightHeader.ForeColor = System.Drawing.SystemColors.ControlText;
            lblWeightHeader.Location = new System.Drawing.Point(423, 5);
            lblWeightHeader.Name = "lblWeightHeader";
            lblWeightHeader.Size = new System.Drawing.Size(51, 15);
            lblWeightHeader.TabIndex = 4;
            lblWeightHeader.Text = "Weight: ";
            lblWeightHeader.MouseHover += new System.EventHandler(this.lblWeightHeader_MouseHover);
            //
            // lblMRN
            //
            lblMRN.AutoEllipsis = true;
            lblMRN.BackColor = System.Drawing.Color.Transparent;
            lblMRN.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblMRN.Location = new System.Drawing.Point(95, 8);
            lblMRN.Name = "lblMRN";
            lblMRN.Size = new System.Drawing.Size(149, 15);
            lblMRN.TabIndex = 1;
            lblMRN.Text = "000000000511";
            //
            // lblMRNHeader
            //
            lblMRNHeader.BackColor = System.Drawing.Color.Transparent;
            lblMRNHeader.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblMRNHeader.ForeColor = System.Drawing.SystemColors.ControlText;
            lblMRNHeader.Location = new System.Drawing.Point(2, 8);
            lblMRNHeader.Name = "lblMRNHeader";
            lblMRNHeader.Size = new System.Drawing.Size(97, 15);
            lblMRNHeader.TabIndex = 0;
            lblMRNHeader.Text = "MRN:";
            lblMRNHeader.TextAlign = System.Drawing.ContentAlignment.TopRight;
            //
            // pnlContactInfo
            //
            pnlContactInfo.Controls.Add(lblContact);
            pnlContactInfo.Controls.Add(lblAddress);
            pnlContactInfo.Controls.Add(btnRefresh);
            pnlContactInfo.Controls.Add(picPatient);
            pnlContactInfo.Controls.Add(lblAddressStreet);
            pnlContactInfo.Controls.Add(lblPrimaryContact);
            pnlContactInfo.Controls.Add(lblAddressCityStateZip);
            pnlContactInfo.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            pnlContactInfo.Location = new System.Drawing.Point(27, 25);
            pnlContactInfo.Name = "pnlContactInfo";
            pnlContactInfo.Size = new System.Drawing.Size(294, 67);
            pnlContactInfo.TabIndex = 4;
            // 
            // lblContact
            // 
            lblContact.AutoSize = true;
            lblContact.Font = new System.Drawing.Font("Segoe UI", 9F);
            lblContact.Location = new System.Drawing.Point(72, 46);
            lblContact.Name = "lblContact";
            lblContact.Size = new System.Drawing.Size(52, 15);
            lblContact.TabIndex = 3;
            lblContact.Text = "Contact:";
            // 
            // lblAddress
            // 
            lblAddress.AutoSize = true;
            lblAddress.Font = new System.Drawing.Font("Segoe UI", 9F);
            lblAddress.Location = new System.Drawing.Point(72, 8);
            lblAddress.Name = "lblAddress";
            lblAddress.Size = new System.Drawing.Size(52, 15);
            lblAddress.TabIndex = 0;
            lblAddress.Text = "Address:";
            // 
            // picPatient
            // 
            picPatient.InitialImage = null;
            picPatient.Location = new System.Drawing.Point(11, 2);
            picPatient.Name = "picPatient";
            picPatient.Size = new System.Drawing.Size(60, 60);
            picPatient.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            picPatient.TabIndex = 0;
            picPatient.TabStop = false;
            // 
            // lblAddressStreet
            // 
            lblAddressStreet.AutoEllipsis = true;
            lblAddressStreet.BackColor = System.Drawing.Color.Transparent;
            lblAddressStreet.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblAddressStreet.Location = new System.Drawing.Point(122, 8);
            lblAddressStreet.Name = "lblAddressStreet";
            lblAddressStreet.Size = new System.Drawing.Size(170, 15);
            lblAddressStreet.TabIndex = 1;
            lblAddressStreet.Text = "123 Sample Street";
            // 
            // lblPrimaryContact
            // 
            lblPrimaryContact.ActiveLinkColor = System.Drawing.SystemColors.ControlText;
            lblPrimaryContact.AutoEllipsis = true;
            lblPrimaryContact.BackColor = System.Drawing.Color.Transparent;
            lblPrimaryContact.DisabledLinkColor = System.Drawing.SystemColors.ControlText;
            lblPrimaryContact.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblPrimaryContact.LinkBehavior = LinkBehavior.NeverUnderline;
            lblPrimaryContact.LinkColor = System.Drawing.SystemColors.ControlText;
            lblPrimaryContact.Location = new System.Drawing.Point(122, 46);
            lblPrimaryContact.Name = "lblPrimaryContact";
            lblPrimaryContact.Size = new System.Drawing.Size(170, 15);
            lblPrimaryContact.TabIndex = 4;
            lblPrimaryContact.TabStop = true;
            lblPrimaryContact.Text = "555-010-0100 (Home)";
            lblPrimaryContact.VisitedLinkColor = System.Drawing.SystemColors.ControlText;
            lblPrimaryContact.MouseHover += new System.EventHandler(this.lblPrimaryContact_MouseHover);
            // 
            // lblAddressCityStateZip
            // 
            lblAddressCityStateZip.AutoEllipsis = true;
            lblAddressCityStateZip.BackColor = System.Drawing.Color.Transparent;
            lblAddressCityStateZip.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblAddressCityStateZip.Location = new System.Drawing.Point(122, 27);
            lblAddressCityStateZip.Name = "lblAddressCityStateZip";
            lblAddressCityStateZip.Size = new System.Drawing.Size(170, 15);
            lblAddressCityStateZip.TabIndex = 2;
            lblAddressCityStateZip.Text = "Sampletown, ST 00000";
            // 
            // lblNextMDHeader
            // 
            lblNextMDHeader.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblNextMDHeader.ForeColor = System.Drawing.SystemColors.ControlText;
            lblNextMDHeader.Location = new System.Drawing.Point(2, 102);
            lblNextMDHeader.Name = "lblNextMDHeader";
            lblNextMDHeader.Size = new System.Drawing.Size(97, 15);
            lblNextMDHeader.TabIndex = 10;
            lblNextMDHeader.Text = "NextMD:";
            lblNextMDHeader.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblNextMD
            // 
            lblNextMD.AutoEllipsis = true;
            lblNextMD.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblNextMD.ForeColor = System.Drawing.SystemColors.ControlText;
            lblNextMD.Location = new System.Drawing.Point(96, 102);
            lblNextMD.Name = "lblNextMD";
            lblNextMD.Size = new System.Drawing.Size(148, 15);
            lblNextMD.TabIndex = 11;
            lblNextMD.TabStop = true;
            lblNextMD.Text = "Yes";
            // 
            // lblHIPAAHeader
            // 
            lblHIPAAHeader.Font = new System.Drawing.Font("Wingdings", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 2);
            lblHIPAAHeader.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblHIPAAHeader.Location = new System.Drawing.Point(679, 4);
            lblHIPAAHeader.Name = "lblHIPAAHeader";
            lblHIPAAHeader.Size = new System.Drawing.Size(16, 14);
            lblHIPAAHeader.TabIndex = 9;
            lblHIPAAHeader.Text = "v";
            // 
            // lblHIPAA
            // 
            lblHIPAA.ActiveLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblHIPAA.AutoSize = true;
            lblHIPAA.DisabledLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblHIPAA.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblHIPAA.ForeColor = System.Drawing.SystemColors.ControlText;
            lblHIPAA.LinkBehavior = LinkBehavior.NeverUnderline;
            lblHIPAA.LinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblHIPAA.Location = new System.Drawing.Point(692, 3);
            lblHIPAA.Name = "lblHIPAA";
            lblHIPAA.Size = new System.Drawing.Size(42, 15);
            lblHIPAA.TabIndex = 16;
            lblHIPAA.TabStop = true;
            lblHIPAA.Text = PatientInfoBar.HIPAALabel;
            lblHIPAA.VisitedLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblHIPAA.LinkClicked += new LinkLabelLinkClickedEventHandler(lblHIPAA_LinkClicked);
            // 
            // lblEnterpriseChart
            // 
            lblEnterpriseChart.AutoEllipsis = true;
            lblEnterpriseChart.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblEnterpriseChart.Location = new System.Drawing.Point(96, 120);
            lblEnterpriseChart.Name = "lblEnterpriseChart";
            lblEnterpriseChart.Size = new System.Drawing.Size(148, 15);
            lblEnterpriseChart.TabIndex = 13;
            lblEnterpriseChart.Text = "Yes";
            // 
            // lblEnterpriseChartHeader
            // 
            lblEnterpriseChartHeader.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblEnterpriseChartHeader.ForeColor = System.Drawing.SystemColors.ControlText;
            lblEnterpriseChartHeader.Location = new System.Drawing.Point(2, 120);
            lblEnterpriseChartHeader.Name = "lblEnterpriseChartHeader";
            lblEnterpriseChartHeader.Size = new System.Drawing.Size(97, 15);
            lblEnterpriseChartHeader.TabIndex = 12;
            lblEnterpriseChartHeader.Text = "Enterprise Chart:";
            lblEnterpriseChartHeader.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // pnlDemographics
            // 
            pnlDemographics.Controls.Add(lblPreferredLanguage);
            pnlDemographics.Controls.Add(lblEnterpriseChart);
            pnlDemographics.Controls.Add(lblNextMDHeader);
            pnlDemographics.Controls.Add(lblEnterpriseChartHeader);
            pnlDemographics.Controls.Add(lblNextMD);
            pnlDemographics.Controls.Add(lblMRN);
            pnlDemographics.Controls.Add(lblPreferredLanguageHeader);
            pnlDemographics.Controls.Add(lblMRNHeader);
            pnlDemographics.Controls.Add(lblNickname);
            pnlDemographics.Controls.Add(lblNicknameHeader);
            pnlDemographics.Controls.Add(lblParent);
            pnlDemographics.Controls.Add(lblInsurance);
            pnlDemographics.Controls.Add(lblParentHeader);
            pnlDemographics.Controls.Add(lblInsuranceHeader);
            pnlDemographics.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            pnlDemographics.Location = new System.Drawing.Point(322, 25);
            pnlDemographics.Name = "pnlDemographics";
            pnlDemographics.Size = new System.Drawing.Size(248, 67);
            pnlDemographics.TabIndex = 5;
            // 
            // lblPreferredLanguage
            // 
            lblPreferredLanguage.AutoEllipsis = true;
            lblPreferredLanguage.BackColor = System.Drawing.Color.Transparent;
            lblPreferredLanguage.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblPreferredLanguage.Location = new System.Drawing.Point(96, 84);
            lblPreferredLanguage.Name = "lblPreferredLanguage";
            lblPreferredLanguage.Size = new System.Drawing.Size(148, 15);
            lblPreferredLanguage.TabIndex = 9;
            lblPreferredLanguage.Text = "English";
            // 
            // lblPreferredLanguageHeader
            // 
            lblPreferredLanguageHeader.BackColor = System.Drawing.Color.Transparent;
            lblPreferredLanguageHeader.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblPreferredLanguageHeader.ForeColor = System.Drawing.SystemColors.ControlText;
            lblPreferredLanguageHeader.Location = new System.Drawing.Point(2, 84);
            lblPreferredLanguageHeader.Name = "lblPreferredLanguageHeader";
            lblPreferredLanguageHeader.Size = new System.Drawing.Size(97, 15);
            lblPreferredLanguageHeader.TabIndex = 8;
            lblPreferredLanguageHeader.Text = "Pref. Language:";
            lblPreferredLanguageHeader.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblNickname
            // 
            lblNickname.AutoEllipsis = true;
            lblNickname.BackColor = System.Drawing.Color.Transparent;
            lblNickname.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblNickname.Location = new System.Drawing.Point(95, 46);
            lblNickname.Name = "lblNickname";
            lblNickname.Size = new System.Drawing.Size(149, 15);
            lblNickname.TabIndex = 5;
            lblNickname.Text = "Jay";
            // 
            // lblNicknameHeader
            // 
            lblNicknameHeader.BackColor = System.Drawing.Color.Transparent;
            lblNicknameHeader.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblNicknameHeader.ForeColor = System.Drawing.SystemColors.ControlText;
            lblNicknameHeader.Location = new System.Drawing.Point(2, 46);
            lblNicknameHeader.Name = "lblNicknameHeader";
            lblNicknameHeader.Size = new System.Drawing.Size(97, 15);
            lblNicknameHeader.TabIndex = 4;
            lblNicknameHeader.Text = "Nickname:";
            lblNicknameHeader.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblParent
            // 
            lblParent.AutoEllipsis = true;
            lblParent.BackColor = System.Drawing.Color.Transparent;
            lblParent.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblParent.Location = new System.Drawing.Point(96, 65);
            lblParent.Name = "lblParent";
            lblParent.Size = new System.Drawing.Size(148, 15);
            lblParent.TabIndex = 7;
            lblParent.Text = "John Example";
            // 
            // lblInsurance
            // 
            lblInsurance.ActiveLinkColor = System.Drawing.SystemColors.ControlText;
            lblInsurance.AutoEllipsis = true;
            lblInsurance.BackColor = System.Drawing.Color.Transparent;
            lblInsurance.DisabledLinkColor = System.Drawing.SystemColors.ControlText;
            lblInsurance.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblInsurance.LinkBehavior = LinkBehavior.NeverUnderline;
            lblInsurance.LinkColor = System.Drawing.SystemColors.ControlText;
            lblInsurance.Location = new System.Drawing.Point(95, 27);
            lblInsurance.Name = "lblInsurance";
            lblInsurance.Size = new System.Drawing.Size(149, 15);
            lblInsurance.TabIndex = 3;
            lblInsurance.TabStop = true;
            lblInsurance.Text = "Aetna Healthcare PPO";
            lblInsurance.VisitedLinkColor = System.Drawing.SystemColors.ControlText;
            lblInsurance.MouseHover += new System.EventHandler(this.lblInsurance_MouseHover);
            // 
            // lblParentHeader
            // 
            lblParentHeader.BackColor = System.Drawing.Color.Transparent;
            lblParentHeader.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblParentHeader.ForeColor = System.Drawing.SystemColors.ControlText;
            lblParentHeader.Location = new System.Drawing.Point(2, 65);
            lblParentHeader.Name = "lblParentHeader";
            lblParentHeader.Size = new System.Drawing.Size(97, 15);
            lblParentHeader.TabIndex = 6;
            lblParentHeader.Text = "Parent/Guardian:";
            lblParentHeader.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblInsuranceHeader
            // 
            lblInsuranceHeader.BackColor = System.Drawing.Color.Transparent;
            lblInsuranceHeader.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblInsuranceHeader.ForeColor = System.Drawing.SystemColors.ControlText;
            lblInsuranceHeader.Location = new System.Drawing.Point(2, 27);
            lblInsuranceHeader.Name = "lblInsuranceHeader";
            lblInsuranceHeader.Size = new System.Drawing.Size(97, 15);
            lblInsuranceHeader.TabIndex = 2;
            lblInsuranceHeader.Text = "Insurance:";
            lblInsuranceHeader.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // pnlTemplateInfo
            // 
            pnlTemplateInfo.Controls.Add(lblTempField3);
            pnlTemplateInfo.Controls.Add(lblTempField2);
            pnlTemplateInfo.Controls.Add(lblTempField1);
            pnlTemplateInfo.Controls.Add(lblTempField3Header);
            pnlTemplateInfo.Controls.Add(lblTempField2Header);
            pnlTemplateInfo.Controls.Add(lblTempField1Header);
            pnlTemplateInfo.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            pnlTemplateInfo.ForeColor = System.Drawing.SystemColors.ControlText;
            pnlTemplateInfo.Location = new System.Drawing.Point(570, 25);
            pnlTemplateInfo.Name = "pnlTemplateInfo";
            pnlTemplateInfo.Size = new System.Drawing.Size(228, 68);
            pnlTemplateInfo.TabIndex = 6;
            // 
            // lblTempField3
            // 
            lblTempField3.AutoEllipsis = true;
            lblTempField3.BackColor = System.Drawing.Color.Transparent;
            lblTempField3.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblTempField3.Location = new System.Drawing.Point(111, 46);
            lblTempField3.Name = "lblTempField3";
            lblTempField3.Size = new System.Drawing.Size(115, 15);
            lblTempField3.TabIndex = 5;
            lblTempField3.Text = "More Value";
            // 
            // lblTempField2
            // 
            lblTempField2.AutoEllipsis = true;
            lblTempField2.BackColor = System.Drawing.Color.Transparent;
            lblTempField2.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblTempField2.Location = new System.Drawing.Point(111, 27);
            lblTempField2.Name = "lblTempField2";
            lblTempField2.Size = new System.Drawing.Size(115, 15);
            lblTempField2.TabIndex = 3;
            lblTempField2.Text = "Some Other Value";
            // 
            // lblTempField1
            // 
            lblTempField1.AutoEllipsis = true;
            lblTempField1.BackColor = System.Drawing.Color.Transparent;
            lblTempField1.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblTempField1.Location = new System.Drawing.Point(111, 8);
            lblTempField1.Name = "lblTempField1";
            lblTempField1.Size = new System.Drawing.Size(115, 15);
            lblTempField1.TabIndex = 1;
            lblTempField1.Text = "Some Value";
            // 
            // lblTempField3Header
            // 
            lblTempField3Header.AutoEllipsis = true;
            lblTempField3Header.BackColor = System.Drawing.Color.Transparent;
            lblTempField3Header.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblTempField3Header.ForeColor = System.Drawing.SystemColors.ControlText;
            lblTempField3Header.Location = new System.Drawing.Point(3, 46);
            lblTempField3Header.Name = "lblTempField3Header";
            lblTempField3Header.Size = new System.Drawing.Size(112, 15);
            lblTempField3Header.TabIndex = 4;
            lblTempField3Header.Text = "Template Field3:";
            lblTempField3Header.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblTempField2Header
            // 
            lblTempField2Header.AutoEllipsis = true;
            lblTempField2Header.BackColor = System.Drawing.Color.Transparent;
            lblTempField2Header.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblTempField2Header.ForeColor = System.Drawing.SystemColors.ControlText;
            lblTempField2Header.Location = new System.Drawing.Point(3, 27);
            lblTempField2Header.Name = "lblTempField2Header";
            lblTempField2Header.Size = new System.Drawing.Size(112, 15);
            lblTempField2Header.TabIndex = 2;
            lblTempField2Header.Text = "Template Field2:";
            lblTempField2Header.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblTempField1Header
            // 
            lblTempField1Header.AutoEllipsis = true;
            lblTempField1Header.BackColor = System.Drawing.Color.Transparent;
            lblTempField1Header.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblTempField1Header.ForeColor = System.Drawing.SystemColors.ControlText;
            lblTempField1Header.Location = new System.Drawing.Point(0, 8);
            lblTempField1Header.Name = "lblTempField1Header";
            lblTempField1Header.Size = new System.Drawing.Size(115, 15);
            lblTempField1Header.TabIndex = 0;
            lblTempField1Header.Text = "Template Field1:";
            lblTempField1Header.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // pnlVerticalLine1
            // 
            pnlVerticalLine1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(204)))), ((int)(((byte)(204)))), ((int)(((byte)(204)))));
            pnlVerticalLine1.Location = new System.Drawing.Point(320, 27);
            pnlVerticalLine1.Name = "pnlVerticalLine1";
            pnlVerticalLine1.Size = new System.Drawing.Size(1, 66);
            pnlVerticalLine1.TabIndex = 5;
            // 
            // pnlVerticalLine2
            // 
            pnlVerticalLine2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(204)))), ((int)(((byte)(204)))), ((int)(((byte)(204)))));
            pnlVerticalLine2.Location = new System.Drawing.Point(570, 27);
            pnlVerticalLine2.Name = "pnlVerticalLine2";
            pnlVerticalLine2.Size = new System.Drawing.Size(1, 66);
            pnlVerticalLine2.TabIndex = 7;
            // 
            // ilSmallImages
            // 
            ilSmallImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            ilSmallImages.ImageSize = new System.Drawing.Size(16, 16);
            ilSmallImages.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // ilAlerts
            // 
            ilAlerts.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit;
            ilAlerts.ImageSize = new System.Drawing.Size(57, 20);
            ilAlerts.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // pnlVerticalLine3
            // 
            pnlVerticalLine3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(204)))), ((int)(((byte)(204)))), ((int)(((byte)(204)))));
            pnlVerticalLine3.Location = new System.Drawing.Point(797, 27);
            pnlVerticalLine3.Name = "pnlVerticalLine3";
            pnlVerticalLine3.Size = new System.Drawing.Size(1, 66);
            pnlVerticalLine3.TabIndex = 27;
            // 
            // pnlEncounterInfo
            // 
            pnlEncounterInfo.Anchor = ((AnchorStyles)(((AnchorStyles.Top | AnchorStyles.Left) | AnchorStyles.Right)));
            pnlEncounterInfo.Controls.Add(lblRenderingProvider);
            pnlEncounterInfo.Controls.Add(lblPrimaryCareProviderHeader);
            pnlEncounterInfo.Controls.Add(lblReferringProvider);
            pnlEncounterInfo.Controls.Add(lblReferringProviderHeader);
            pnlEncounterInfo.Controls.Add(lblPrimaryCareProvider);
            pnlEncounterInfo.Controls.Add(lblRenderingProviderHeader);
            pnlEncounterInfo.Location = new System.Drawing.Point(799, 25);
            pnlEncounterInfo.Name = "pnlEncounterInfo";
            pnlEncounterInfo.Size = new System.Drawing.Size(221, 68);
            pnlEncounterInfo.TabIndex = 7;
            // 
            // lblRenderingProvider
            // 
            lblRenderingProvider.AutoEllipsis = true;
            lblRenderingProvider.BackColor = System.Drawing.Color.Transparent;
            lblRenderingProvider.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblRenderingProvider.Location = new System.Drawing.Point(61, 46);
            lblRenderingProvider.Name = "lblRenderingProvider";
            lblRenderingProvider.Size = new System.Drawing.Size(157, 15);
            lblRenderingProvider.TabIndex = 5;
            lblRenderingProvider.Text = "Doe, Jane MD";
            // 
            // lblPrimaryCareProviderHeader
            // 
            lblPrimaryCareProviderHeader.BackColor = System.Drawing.Color.Transparent;
            lblPrimaryCareProviderHeader.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblPrimaryCareProviderHeader.ForeColor = System.Drawing.SystemColors.ControlText;
            lblPrimaryCareProviderHeader.Location = new System.Drawing.Point(1, 8);
            lblPrimaryCareProviderHeader.Name = "lblPrimaryCareProviderHeader";
            lblPrimaryCareProviderHeader.Size = new System.Drawing.Size(63, 15);
            lblPrimaryCareProviderHeader.TabIndex = 0;
            lblPrimaryCareProviderHeader.Text = "PCP:";
            lblPrimaryCareProviderHeader.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblReferringProvider
            // 
            lblReferringProvider.AutoEllipsis = true;
            lblReferringProvider.BackColor = System.Drawing.Color.Transparent;
            lblReferringProvider.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblReferringProvider.Location = new System.Drawing.Point(61, 27);
            lblReferringProvider.Name = "lblReferringProvider";
            lblReferringProvider.Size = new System.Drawing.Size(157, 15);
            lblReferringProvider.TabIndex = 3;
            lblReferringProvider.Text = "Doe, Jane MD";
            // 
            // lblReferringProviderHeader
            // 
            lblReferringProviderHeader.BackColor = System.Drawing.Color.Transparent;
            lblReferringProviderHeader.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblReferringProviderHeader.ForeColor = System.Drawing.SystemColors.ControlText;
            lblReferringProviderHeader.Location = new System.Drawing.Point(1, 27);
            lblReferringProviderHeader.Name = "lblReferringProviderHeader";
            lblReferringProviderHeader.Size = new System.Drawing.Size(63, 15);
            lblReferringProviderHeader.TabIndex = 2;
            lblReferringProviderHeader.Text = "Referring:";
            lblReferringProviderHeader.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblPrimaryCareProvider
            // 
            lblPrimaryCareProvider.AutoEllipsis = true;
            lblPrimaryCareProvider.BackColor = System.Drawing.Color.Transparent;
            lblPrimaryCareProvider.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblPrimaryCareProvider.Location = new System.Drawing.Point(61, 8);
            lblPrimaryCareProvider.Name = "lblPrimaryCareProvider";
            lblPrimaryCareProvider.Size = new System.Drawing.Size(157, 15);
            lblPrimaryCareProvider.TabIndex = 1;
            lblPrimaryCareProvider.Text = "Roe, Richard MD";
            // 
            // lblRenderingProviderHeader
            // 
            lblRenderingProviderHeader.AutoSize = true;
            lblRenderingProviderHeader.BackColor = System.Drawing.Color.Transparent;
            lblRenderingProviderHeader.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblRenderingProviderHeader.ForeColor = System.Drawing.SystemColors.ControlText;
            lblRenderingProviderHeader.Location = new System.Drawing.Point(1, 46);
            lblRenderingProviderHeader.Name = "lblRenderingProviderHeader";
            lblRenderingProviderHeader.Size = new System.Drawing.Size(64, 15);
            lblRenderingProviderHeader.TabIndex = 4;
            lblRenderingProviderHeader.Text = "Rendering:";
            lblRenderingProviderHeader.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // pnlTemplateLinks
            // 
            pnlTemplateLinks.Anchor = ((AnchorStyles)(((AnchorStyles.Top | AnchorStyles.Left) | AnchorStyles.Right)));
            pnlTemplateLinks.Controls.Add(btnAlerts);
            pnlTemplateLinks.Controls.Add(lblOBGYNDetails);
            pnlTemplateLinks.Controls.Add(pnlVertTemplate7);
            pnlTemplateLinks.Controls.Add(lblPopupTemplate1);
            pnlTemplateLinks.Controls.Add(pnlVertTemplate6);
            pnlTemplateLinks.Controls.Add(lblPopupTemplate2);
            pnlTemplateLinks.Controls.Add(pnlVertTemplate5);
            pnlTemplateLinks.Controls.Add(lblPopupTemplate3);
            pnlTemplateLinks.Controls.Add(pnlVertTemplate4);
            pnlTemplateLinks.Controls.Add(lblStickyNoteHeader);
            pnlTemplateLinks.Controls.Add(lblStickyNote);
            pnlTemplateLinks.Controls.Add(pnlVertTemplate3);
            pnlTemplateLinks.Controls.Add(lblReferringProviderLink);
            pnlTemplateLinks.Controls.Add(lblReferringProviderLinkHeader);
            pnlTemplateLinks.Controls.Add(pnlVertTemplate2);
            pnlTemplateLinks.Controls.Add(pnlVertTemplate1);
            pnlTemplateLinks.Controls.Add(lblScreeningSummaryHeader);
            pnlTemplateLinks.Controls.Add(lblScreeningSummary);
            pnlTemplateLinks.Controls.Add(lblAdvancedDirectivesHeader);
            pnlTemplateLinks.Controls.Add(lblAdvancedDirectives);
            pnlTemplateLinks.Controls.Add(lblHIPAA);
            pnlTemplateLinks.Controls.Add(lblHIPAAHeader);
            pnlTemplateLinks.Location = new System.Drawing.Point(26, 93);
            pnlTemplateLinks.Name = "pnlTemplateLinks";
            pnlTemplateLinks.Size = new System.Drawing.Size(994, 24);
            pnlTemplateLinks.TabIndex = 4;
            // 
            // btnAlerts
            // 
            this.btnAlerts.FlatAppearance.BorderSize = 0;
            this.btnAlerts.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnAlerts.Font = new System.Drawing.Font("Segoe UI", 9F);
            this.btnAlerts.Location = new System.Drawing.Point(12, -1);
            this.btnAlerts.Name = "btnAlerts";
            this.btnAlerts.Size = new System.Drawing.Size(58, 21);
            this.btnAlerts.TabIndex = 0;
            this.btnAlerts.Text = "Alerts";
            this.btnAlerts.UseVisualStyleBackColor = true;
            this.btnAlerts.Click += new System.EventHandler(this.btnAlerts_Click);
            this.btnAlerts.MouseHover += new System.EventHandler(this.btnAlerts_MouseHover);
            //
            // lblOBGYNDetails
            //
            lblOBGYNDetails.ActiveLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblOBGYNDetails.AutoSize = true;
            lblOBGYNDetails.DisabledLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblOBGYNDetails.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblOBGYNDetails.LinkBehavior = LinkBehavior.NeverUnderline;
            lblOBGYNDetails.LinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblOBGYNDetails.Location = new System.Drawing.Point(77, 3);
            lblOBGYNDetails.Name = "lblOBGYNDetails";
            lblOBGYNDetails.Size = new System.Drawing.Size(85, 15);
            lblOBGYNDetails.TabIndex = 2;
            lblOBGYNDetails.TabStop = true;
            lblOBGYNDetails.Text = PatientInfoBar.ObgynDetailsLabel;
            lblOBGYNDetails.VisitedLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblOBGYNDetails.LinkClicked += new LinkLabelLinkClickedEventHandler(lblOBGYNDetail_LinkClicked);
            // 
            // pnlVertTemplate7
            // 
            pnlVertTemplate7.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(204)))), ((int)(((byte)(204)))), ((int)(((byte)(204)))));
            pnlVertTemplate7.Location = new System.Drawing.Point(381, 3);
            pnlVertTemplate7.Name = "pnlVertTemplate7";
            pnlVertTemplate7.Size = new System.Drawing.Size(1, 15);
            pnlVertTemplate7.TabIndex = 4;
            // 
            // lblPopupTemplate1
            // 
            lblPopupTemplate1.ActiveLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblPopupTemplate1.AutoEllipsis = true;
            lblPopupTemplate1.AutoSize = true;
            lblPopupTemplate1.DisabledLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblPopupTemplate1.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblPopupTemplate1.LinkBehavior = LinkBehavior.NeverUnderline;
            lblPopupTemplate1.LinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblPopupTemplate1.Location = new System.Drawing.Point(316, 3);
            lblPopupTemplate1.MaximumSize = new System.Drawing.Size(115, 15);
            lblPopupTemplate1.Name = "lblPopupTemplate1";
            lblPopupTemplate1.Size = new System.Drawing.Size(64, 15);
            lblPopupTemplate1.TabIndex = 3;
            lblPopupTemplate1.TabStop = true;
            lblPopupTemplate1.Text = "Screenings";
            lblPopupTemplate1.VisitedLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblPopupTemplate1.LinkClicked += new LinkLabelLinkClickedEventHandler(lblPopupTemplate1_LinkClicked);
            // 
            // pnlVertTemplate6
            // 
            pnlVertTemplate6.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(204)))), ((int)(((byte)(204)))), ((int)(((byte)(204)))));
            pnlVertTemplate6.Location = new System.Drawing.Point(436, 3);
            pnlVertTemplate6.Name = "pnlVertTemplate6";
            pnlVertTemplate6.Size = new System.Drawing.Size(1, 15);
            pnlVertTemplate6.TabIndex = 6;
            // 
            // lblPopupTemplate2
            // 
            lblPopupTemplate2.ActiveLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblPopupTemplate2.AutoEllipsis = true;
            lblPopupTemplate2.AutoSize = true;
            lblPopupTemplate2.DisabledLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblPopupTemplate2.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblPopupTemplate2.LinkBehavior = LinkBehavior.NeverUnderline;
            lblPopupTemplate2.LinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblPopupTemplate2.Location = new System.Drawing.Point(385, 3);
            lblPopupTemplate2.MaximumSize = new System.Drawing.Size(115, 15);
            lblPopupTemplate2.Name = "lblPopupTemplate2";
            lblPopupTemplate2.Size = new System.Drawing.Size(50, 15);
            lblPopupTemplate2.TabIndex = 5;
            lblPopupTemplate2.TabStop = true;
            lblPopupTemplate2.Text = "NextMD";
            lblPopupTemplate2.VisitedLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblPopupTemplate2.LinkClicked += new LinkLabelLinkClickedEventHandler(lblPopupTemplate2_LinkClicked);
            // 
            // pnlVertTemplate5
            // 
            pnlVertTemplate5.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(204)))), ((int)(((byte)(204)))), ((int)(((byte)(204)))));
            pnlVertTemplate5.Location = new System.Drawing.Point(471, 3);
            pnlVertTemplate5.Name = "pnlVertTemplate5";
            pnlVertTemplate5.Size = new System.Drawing.Size(1, 15);
            pnlVertTemplate5.TabIndex = 9;
            // 
            // lblPopupTemplate3
            // 
            lblPopupTemplate3.ActiveLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblPopupTemplate3.AutoEllipsis = true;
            lblPopupTemplate3.AutoSize = true;
            lblPopupTemplate3.DisabledLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblPopupTemplate3.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblPopupTemplate3.LinkBehavior = LinkBehavior.NeverUnderline;
            lblPopupTemplate3.LinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblPopupTemplate3.Location = new System.Drawing.Point(439, 3);
            lblPopupTemplate3.MaximumSize = new System.Drawing.Size(115, 15);
            lblPopupTemplate3.Name = "lblPopupTemplate3";
            lblPopupTemplate3.Size = new System.Drawing.Size(31, 15);
            lblPopupTemplate3.TabIndex = 37;
            lblPopupTemplate3.TabStop = true;
            lblPopupTemplate3.Text = "GYN";
            lblPopupTemplate3.VisitedLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblPopupTemplate3.LinkClicked += new LinkLabelLinkClickedEventHandler(lblPopupTemplate3_LinkClicked);
            // 
            // pnlVertTemplate4
            // 
            pnlVertTemplate4.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(204)))), ((int)(((byte)(204)))), ((int)(((byte)(204)))));
            pnlVertTemplate4.Location = new System.Drawing.Point(557, 3);
            pnlVertTemplate4.Name = "pnlVertTemplate4";
            pnlVertTemplate4.Size = new System.Drawing.Size(1, 15);
            pnlVertTemplate4.TabIndex = 12;
            // 
            // lblStickyNoteHeader
            // 
            lblStickyNoteHeader.Font = new System.Drawing.Font("Wingdings", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 2);
            lblStickyNoteHeader.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(195)))), ((int)(((byte)(83)))), ((int)(((byte)(253)))));
            lblStickyNoteHeader.Location = new System.Drawing.Point(474, 3);
            lblStickyNoteHeader.Name = "lblStickyNoteHeader";
            lblStickyNoteHeader.Size = new System.Drawing.Size(16, 14);
            lblStickyNoteHeader.TabIndex = 11;
            lblStickyNoteHeader.Text = "u";
            // 
            // lblStickyNote
            // 
            lblStickyNote.ActiveLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(195)))), ((int)(((byte)(83)))), ((int)(((byte)(253)))));
            lblStickyNote.AutoSize = true;
            lblStickyNote.DisabledLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(195)))), ((int)(((byte)(83)))), ((int)(((byte)(253)))));
            lblStickyNote.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblStickyNote.LinkBehavior = LinkBehavior.NeverUnderline;
            lblStickyNote.LinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(195)))), ((int)(((byte)(83)))), ((int)(((byte)(253)))));
            lblStickyNote.Location = new System.Drawing.Point(488, 3);
            lblStickyNote.Name = "lblStickyNote";
            lblStickyNote.Size = new System.Drawing.Size(67, 15);
            lblStickyNote.TabIndex = 10;
            lblStickyNote.TabStop = true;
            lblStickyNote.Text = PatientInfoBar.StickyNoteLabel;
            lblStickyNote.VisitedLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(195)))), ((int)(((byte)(83)))), ((int)(((byte)(253)))));
            lblStickyNote.LinkClicked += new LinkLabelLinkClickedEventHandler(lblStickyNote_LinkClicked);
            // 
            // pnlVertTemplate3
            // 
            pnlVertTemplate3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(204)))), ((int)(((byte)(204)))), ((int)(((byte)(204)))));
            pnlVertTemplate3.Location = new System.Drawing.Point(677, 3);
            pnlVertTemplate3.Name = "pnlVertTemplate3";
            pnlVertTemplate3.Size = new System.Drawing.Size(1, 15);
            pnlVertTemplate3.TabIndex = 15;
            // 
            // lblReferringProviderLink
            // 
            lblReferringProviderLink.ActiveLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblReferringProviderLink.AutoSize = true;
            lblReferringProviderLink.DisabledLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblReferringProviderLink.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblReferringProviderLink.ForeColor = System.Drawing.SystemColors.ControlText;
            lblReferringProviderLink.LinkBehavior = LinkBehavior.NeverUnderline;
            lblReferringProviderLink.LinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblReferringProviderLink.Location = new System.Drawing.Point(573, 3);
            lblReferringProviderLink.Name = "lblReferringProviderLink";
            lblReferringProviderLink.Size = new System.Drawing.Size(102, 15);
            lblReferringProviderLink.TabIndex = 14;
            lblReferringProviderLink.TabStop = true;
            lblReferringProviderLink.Text = PatientInfoBar.ReferringProviderLabel;
            lblReferringProviderLink.VisitedLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblReferringProviderLink.LinkClicked += new LinkLabelLinkClickedEventHandler(lblReferringProviderLink_LinkClicked);
            // 
            // lblReferringProviderLinkHeader
            // 
            lblReferringProviderLinkHeader.Font = new System.Drawing.Font("Wingdings", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 2);
            lblReferringProviderLinkHeader.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblReferringProviderLinkHeader.Location = new System.Drawing.Point(559, 4);
            lblReferringProviderLinkHeader.Name = "lblReferringProviderLinkHeader";
            lblReferringProviderLinkHeader.Size = new System.Drawing.Size(16, 14);
            lblReferringProviderLinkHeader.TabIndex = DemographicsMassageValue;
            lblReferringProviderLinkHeader.Text = "v";
            // 
            // pnlVertTemplate2
            // 
            pnlVertTemplate2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(204)))), ((int)(((byte)(204)))), ((int)(((byte)(204)))));
            pnlVertTemplate2.Location = new System.Drawing.Point(736, 3);
            pnlVertTemplate2.Name = "pnlVertTemplate2";
            pnlVertTemplate2.Size = new System.Drawing.Size(1, 15);
            pnlVertTemplate2.TabIndex = 17;
            // 
            // pnlVertTemplate1
            // 
            pnlVertTemplate1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(204)))), ((int)(((byte)(204)))), ((int)(((byte)(204)))));
            pnlVertTemplate1.Location = new System.Drawing.Point(862, 3);
            pnlVertTemplate1.Name = "pnlVertTemplate1";
            pnlVertTemplate1.Size = new System.Drawing.Size(1, 15);
            pnlVertTemplate1.TabIndex = 19;
            // 
            // lblScreeningSummaryHeader
            // 
            lblScreeningSummaryHeader.Font = new System.Drawing.Font("Wingdings", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 2);
            lblScreeningSummaryHeader.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblScreeningSummaryHeader.Location = new System.Drawing.Point(864, 4);
            lblScreeningSummaryHeader.Name = "lblScreeningSummaryHeader";
            lblScreeningSummaryHeader.Size = new System.Drawing.Size(15, 14);
            lblScreeningSummaryHeader.TabIndex = 27;
            lblScreeningSummaryHeader.Text = "v";
            // 
            // lblScreeningSummary
            // 
            lblScreeningSummary.ActiveLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblScreeningSummary.AutoEllipsis = true;
            lblScreeningSummary.AutoSize = true;
            lblScreeningSummary.DisabledLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblScreeningSummary.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblScreeningSummary.LinkBehavior = LinkBehavior.NeverUnderline;
            lblScreeningSummary.LinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblScreeningSummary.Location = new System.Drawing.Point(877, 3);
            lblScreeningSummary.Name = "lblScreeningSummary";
            lblScreeningSummary.Size = new System.Drawing.Size(113, 15);
            lblScreeningSummary.TabIndex = 20;
            lblScreeningSummary.TabStop = true;
            lblScreeningSummary.Text = PatientInfoBar.ScreeningSummaryLabel;
            lblScreeningSummary.VisitedLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(81)))), ((int)(((byte)(124)))), ((int)(((byte)(255)))));
            lblScreeningSummary.LinkClicked += new LinkLabelLinkClickedEventHandler(lblScreeningSummary_LinkClicked);
            // 
            // lblAdvancedDirectivesHeader
            // 
            lblAdvancedDirectivesHeader.Font = new System.Drawing.Font("Wingdings", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 2);
            lblAdvancedDirectivesHeader.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(195)))), ((int)(((byte)(83)))), ((int)(((byte)(253)))));
            lblAdvancedDirectivesHeader.Location = new System.Drawing.Point(739, 4);
            lblAdvancedDirectivesHeader.Name = "lblAdvancedDirectivesHeader";
            lblAdvancedDirectivesHeader.Size = new System.Drawing.Size(16, 14);
            lblAdvancedDirectivesHeader.TabIndex = 12;
            lblAdvancedDirectivesHeader.Text = "u";
            // 
            // lblAdvancedDirectives
            // 
            lblAdvancedDirectives.ActiveLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(195)))), ((int)(((byte)(83)))), ((int)(((byte)(253)))));
            lblAdvancedDirectives.AutoSize = true;
            lblAdvancedDirectives.DisabledLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(195)))), ((int)(((byte)(83)))), ((int)(((byte)(253)))));
            lblAdvancedDirectives.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblAdvancedDirectives.LinkBehavior = LinkBehavior.NeverUnderline;
            lblAdvancedDirectives.LinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(195)))), ((int)(((byte)(83)))), ((int)(((byte)(253)))));
            lblAdvancedDirectives.Location = new System.Drawing.Point(753, 3);
            lblAdvancedDirectives.Name = "lblAdvancedDirectives";
            lblAdvancedDirectives.Size = new System.Drawing.Size(107, 15);
            lblAdvancedDirectives.TabIndex = 18;
            lblAdvancedDirectives.TabStop = true;
            lblAdvancedDirectives.Text = PatientInfoBar.AdvanceDirectivesLabel;
            lblAdvancedDirectives.VisitedLinkColor = System.Drawing.Color.FromArgb(((int)(((byte)(195)))), ((int)(((byte)(83)))), ((int)(((byte)(253)))));
            lblAdvancedDirectives.LinkClicked += new LinkLabelLinkClickedEventHandler(lblAdvancedDirectives_LinkClicked);
            // 
            // btnEmail
            // 
            btnEmail.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            btnEmail.Location = new System.Drawing.Point(1, 25);
            btnEmail.Name = "btnEmail";
            btnEmail.Size = new System.Drawing.Size(27, 23);
            btnEmail.TabIndex = 0;
            btnEmail.UseVisualStyleBackColor = true;
            btnEmail.Click += new System.EventHandler(btnEmail_Click);
            // 
            // btnPhone
            // 
            btnPhone.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            btnPhone.Location = new System.Drawing.Point(1, 47);
            btnPhone.Name = "btnPhone";
            btnPhone.Size = new System.Drawing.Size(27, 23);
            btnPhone.TabIndex = 1;
            btnPhone.UseVisualStyleBackColor = true;
            btnPhone.Click += new System.EventHandler(btnPhone_Click);
            // 
            // btnTasking
            // 
            btnTasking.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            btnTasking.Location = new System.Drawing.Point(1, 69);
            btnTasking.Name = "btnTasking";
            btnTasking.Size = new System.Drawing.Size(27, 23);
            btnTasking.TabIndex = 2;
            btnTasking.UseVisualStyleBackColor = true;
            btnTasking.Click += new System.EventHandler(btnTasking_Click);
            // 
            // btnTracker
            // 
            btnTracker.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            btnTracker.Location = new System.Drawing.Point(1, 91);
            btnTracker.Name = "btnTracker";
            btnTracker.Size = new System.Drawing.Size(27, 23);
            btnTracker.TabIndex = 3;
            btnTracker.UseVisualStyleBackColor = true;
            btnTracker.Click += new System.EventHandler(btnTracker_Click);
            //
            // ilTrackerImages
            //
            ilTrackerImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit;
            ilTrackerImages.ImageSize = new System.Drawing.Size(24, 24);
            ilTrackerImages.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // PatientInfoBar
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            Controls.Add(btnTracker);
            Controls.Add(btnTasking);
            Controls.Add(btnPhone);
            Controls.Add(btnEmail);
            Controls.Add(pnlTemplateLinks);
            Controls.Add(pnlEncounterInfo);
            Controls.Add(pnlVerticalLine3);
            Controls.Add(pnlVerticalLine2);
            Controls.Add(pnlVerticalLine1);
            Controls.Add(pnlTemplateInfo);
            Controls.Add(pnlDemographics);
            Controls.Add(pnlContactInfo);
            Controls.Add(pnlTopMid);
            Name = "PatientInfoBar";
            Size = new System.Drawing.Size(1020, 117);
            pnlTopMid.ResumeLayout(false);
            pnlTopMid.PerformLayout();
            pnlContactInfo.ResumeLayout(false);
            pnlContactInfo.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(picPatient)).EndInit();
            pnlDemographics.ResumeLayout(false);
            pnlTemplateInfo.ResumeLayout(false);
            pnlEncounterInfo.ResumeLayout(false);
            pnlEncounterInfo.PerformLayout();
            pnlTemplateLinks.ResumeLayout(false);
            pnlTemplateLinks.PerformLayout();
            ResumeLayout(false);
        }

        #endregion
    }
}

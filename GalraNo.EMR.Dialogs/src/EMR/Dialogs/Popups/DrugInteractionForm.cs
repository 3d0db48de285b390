/*
 * Shows a modal dialog that lists drug-utilization problems (contraindications, allergies,
 * drug-drug, lab, pediatric and geriatric precautions) in a grid and has the user acknowledge them
 * with a reason. A constructor stores the caller's problem list. The eight-argument constructor
 * also loads override reasons and prior audit entries, marks matching problems as acknowledged and
 * checks whether the user may suspend warnings. FilteredDrugInteractionProblemList then builds the
 * grid rows, each tagged with the index of its problem in m_DrugIntProblemList, and every later
 * handler parses that tag back. Load fills the reason list and shows the first row, Acknowledge
 * writes reason text into the problems, and AutoSelectNextItem turns Done on once every row is
 * acknowledged. Cancel and title-bar closing both go through ProcessDURCancel, which may audit the
 * cancel or ask for confirmation and keep the dialog open.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.Sig;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.EMR.BusinessLogic;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Security;
using GalraNo.EMR.Dialogs.DrugInteraction;
using GalraNo.EMR.Dialogs.Properties;

using GalraNo.Core;
using GalraNo.Controls;
using GalraNo.Controls.Grids;
using GalraNo.Util;
using GalraNo.Erx;


namespace GalraNo.EMR.Dialogs.Popups
{
  /// <summary>
  /// Summary description for DrugInteractionForm.
  /// </summary>
  public class DrugInteractionForm : Form
  {
    #region - Data Member(s) and Property(s) -

		/// <summary>
		/// Number of problems that were not acknowledged when the list was built
		/// </summary>
		public int UnacknowledgedProblems { get; private set; }

  	/// <summary>
  	/// Every constructor sets this to DialogDurCheck; ProcessDURCancel passes it to the cancel
  	/// audit and the confirmation form.
  	/// </summary>
  	private DrugInteractionProblem.eCallerID m_CallerID = DrugInteractionProblem.eCallerID.DialogDurCheck;
    /// <summary>
    /// Grid rows point into this list by index, and acknowledgement, override text and Display are
    /// written into its problem objects, which DrugInteractionProblemList hands back to the caller.
    /// </summary>
    private List<DrugInteractionProblem> m_DrugIntProblemList = null;
  	/// <summary>
  	/// Reasons offered in the combobox; only the eight-argument constructor loads them, so with the
  	/// two-argument constructor the combobox stays empty.
  	/// </summary>
  	private List<AuditOverride> m_AuditOverrideList = null;
  	/// <summary>
  	/// Prior audit entries for the current audit ID; stays null when that ID is null, which also
  	/// decides the Done button's starting state.
  	/// </summary>
  	private List<DurAuditLog> m_DURAuditList = null;
  	private DrugInteractionProblem.eProblemEventType m_EventType = DrugInteractionProblem.eProblemEventType.Unknown;
  	/// <summary>
  	/// Read by ProcessDURCancel instead of CurrentMedication when the preference marks the check as
  	/// a vaccine check and this is non-null.
  	/// </summary>
  	private Vaccine m_currentVaccine = null;
  	/// <summary>
  	/// Number of grid rows built; Load closes the dialog straight away when it is zero.
  	/// </summary>
  	private int m_ProblemCount = 0;
  	/// <summary>
  	/// Set only by the eight-argument constructor; when false, cancelling closes with Cancel and
  	/// skips all audit and confirmation steps.
  	/// </summary>
  	private bool m_AddingNewMed = false;
		/// <summary>
		/// Set by ProcessDURCancel so the FormClosing handler lets the close through; it is reset
		/// when the user declines the cancel confirmation.
		/// </summary>
		private bool m_UserClosing = false;
		/// <summary>
		/// These enterprise and practice values control whether an acknowledgement spreads to
		/// problems recorded by other practices.
		/// </summary>
		private bool m_bIsEnterpriseChart = false;
		private bool m_bEnterpriseDUR = false;
		private string m_sEnterpriseID = "";
		private string m_sPracticeID = "";

		/// <summary>
		/// Result of CanUserSuppressDUR; only the eight-argument constructor computes it, so the
		/// two-argument path never offers a Suspend link.
		/// </summary>
		private bool m_bSuppressInteractions = false;
		/// <summary>
		/// Top and bottom colours of the vertical background gradient; the second also colours
		/// groupBox1 and the splitter.
		/// </summary>
		private Color m_BackgroundColor = Color.White;
		private Color m_ForegroundColor = Color.FromArgb(192, 211, 243);

    private System.ComponentModel.IContainer components = null;
    private NG_OLDataGridView nG_OLDataGridView;
    private System.Windows.Forms.Label label1;
    private System.Windows.Forms.TextBox txtComment;
    private System.Windows.Forms.Panel panel1;
    private System.Windows.Forms.Panel panel2;
    private System.Windows.Forms.GroupBox groupBox1;
    private System.Windows.Forms.ComboBox _acknowledgeCombobox;
    private System.Windows.Forms.Button _acknowledgeButton;
    private System.Windows.Forms.Splitter splitter1;
    private System.Windows.Forms.Button _cancelButton;
    private System.Windows.Forms.Label label2;
    private System.Windows.Forms.Button _doneButton;
    private System.Windows.Forms.LinkLabel lnkMonograph;
    private System.Windows.Forms.TextBox txtDesc;
    private System.Windows.Forms.GroupBox groupBox2;
    private System.Windows.Forms.Label label3;

    /// <summary>
    /// Supplies the display filters and the minimum severity levels that
    /// FilteredDrugInteractionProblemList checks for each problem type.
    /// </summary>
    private DrugInteractionPreference DIXPreference { get; set; }

		public Vaccine CurrentVaccine
		{
			get { return m_currentVaccine; }
			set { m_currentVaccine = value; }
		}

    /// <summary>
    /// Set once in the constructor from the length of the filtered row array, or 0 when that array
    /// is null.
    /// </summary>
    public int ProblemCount
    {
      get { return m_ProblemCount; }
    }

    public List<DrugInteractionProblem> DrugInteractionProblemList
    {
      get { return m_DrugIntProblemList; }
      set { m_DrugIntProblemList = value; }
    }

    #endregion - Data Member(s) -
    #region - Event(s) -

		/// <summary>
		/// DurInteractionForm Contructor
		/// </summary>
		/// <param name="DIXPref">DrugInteractionPreferenceObject</param>
		/// <param name="DrugIntProblemList">List of DrugInteractionProblem</param>
    public DrugInteractionForm(DrugInteractionPreference DIXPref, List<DrugInteractionProblem> DrugIntProblemList)
    {
      // Any failure during construction is rethrown as one exception, with the cause kept as the
      // inner exception.
      try
      {
        InitializeComponent();

        // The preference must be stored before the grid is built, because the filter reads it for
        // every problem.
        DIXPreference = DIXPref;

        m_DrugIntProblemList = DrugIntProblemList;

      	m_CallerID = DrugInteractionProblem.eCallerID.DialogDurCheck;

				m_bIsEnterpriseChart = CurrentEnv.bEnterpriseChart;
      	m_sEnterpriseID = CurrentEnv.enterprise_id;
      	m_sPracticeID = CurrentEnv.practice_id;
      	m_bEnterpriseDUR = DIXPref.EnterpriseDURPref;

        // Reading this property has side effects: it assigns the grid's Data, clears Display on
        // hidden problems and adds to UnacknowledgedProblems.
        NG_OLDataGridViewData[] filteredList = FilteredDrugInteractionProblemList;
      	m_ProblemCount = filteredList == null ? 0 : filteredList.Length;
        // Narrows the first grid column to 35 pixels after the rows are bound.
        nG_OLDataGridView.DataGridView.Columns[0].Width = 35;

        // This path is read-only: the reason controls stay disabled and Done is available at once.
        _acknowledgeButton.Enabled = false;
        _acknowledgeCombobox.Enabled = false;
        txtComment.Enabled = false;

        _doneButton.Enabled = true;
        _cancelButton.Enabled = true;
      }
      catch (System.Exception ex)
      {
        throw new Exception("Failed to construct Drug Interaction Dialog(Template)", ex);
      }
    }

		/// <summary>
		/// DurInteractionForm Contructor
		/// </summary>
		/// <param name="DIXPref">DrugInteractionPreferenceObject</param>
		/// <param name="DrugIntProblemList">List of DrugInteractionProblem</param>
		/// <param name="vaccine_name"></param>
    public DrugInteractionForm(DrugInteractionPreference DIXPref, List<DrugInteractionProblem> DrugIntProblemList, string vaccine_name)
      : this(DIXPref, DrugIntProblemList)
    {
      // An empty or null name leaves the default caption in place.
      if (!string.IsNullOrEmpty(vaccine_name))
      {
        this.Text = "Vaccine Interaction - " + vaccine_name;
      }
    }

		/// <summary>
		/// DurInteractionForm Contructor
		/// </summary>
		/// <param name="DIXPref">DrugInteractionPreferenceObject</param>
		/// <param name="DrugIntProblemList">List of DrugInteractionProblem</param>
		/// <param name="CurrentAuditID"></param>
		/// <param name="bAddingNewMedication"></param>
    public DrugInteractionForm(DrugInteractionPreference DIXPref, List<DrugInteractionProblem> DrugIntProblemList, string CurrentAuditID, bool bAddingNewMedication)
      : this(DIXPref, DrugIntProblemList, CurrentAuditID, bAddingNewMedication, null)
    {
    }

		/// <summary>
		/// DurInteractionForm Contructor
		/// </summary>
		/// <param name="DIXPref">DrugInteractionPreferenceObject</param>
		/// <param name="DrugIntProblemList">List of DrugInteractionProblem</param>
		/// <param name="CurrentAuditID"></param>
		/// <param name="bAddingNewMedication"></param>
		/// <param name="MedicationName"></param>
    public DrugInteractionForm(DrugInteractionPreference DIXPref
      , List<DrugInteractionProblem> DrugIntProblemList
      , string CurrentAuditID
      , bool bAddingNewMedication
      , string MedicationName)
      : this(DIXPref, DrugIntProblemList, CurrentAuditID, bAddingNewMedication, MedicationName, false, "", "")
    {
    }

		/// <summary>
		/// DurInteractionForm Contructor
		/// </summary>
		/// <param name="DIXPref">DrugInteractionPreferenceObject</param>
		/// <param name="DrugIntProblemList">List of DrugInteractionProblem</param>
		/// <param name="CurrentAuditID"></param>
		/// <param name="bAddingNewMedication"></param>
		/// <param name="MedicationName"></param>
		/// <param name="bIsEnterpriseChart"></param>
		/// <param name="sEnterpriseID"></param>
		/// <param name="sPracticeID"></param>
    public DrugInteractionForm(DrugInteractionPreference DIXPref
      , List<DrugInteractionProblem> DrugIntProblemList
      , string CurrentAuditID
      , bool bAddingNewMedication
      , string MedicationName
			, bool bIsEnterpriseChart
			, string sEnterpriseID
			, string sPracticeID)
    {
      // Any failure during construction is rethrown with this constructor's message and the cause
      // as the inner exception.
      try
      {
        InitializeComponent();

				m_bIsEnterpriseChart = bIsEnterpriseChart;
				m_sEnterpriseID = sEnterpriseID;
				m_sPracticeID = sPracticeID;
				m_bEnterpriseDUR = DIXPref.EnterpriseDURPref;

      	m_CallerID = DrugInteractionProblem.eCallerID.DialogDurCheck;

				DIXPreference = DIXPref;

        m_DrugIntProblemList = DrugIntProblemList;


        AuditOverrideLoader audit_override_loader = new AuditOverrideLoader();
        // These comments fill the reason combobox when the form loads.
        m_AuditOverrideList = audit_override_loader.GetActiveListByProviderID(DIXPref.ProviderID);

        DurAuditLogLoader durAuditLogLoader = new DurAuditLogLoader();
        // A null audit ID skips the lookup, so nothing is pre-acknowledged and Done starts
        // disabled.
        m_DURAuditList = CurrentAuditID == null ? null : durAuditLogLoader.GetListByAuditID(CurrentAuditID);

        // Each audit entry is compared with every problem, so one entry can mark several problems.
        if (m_DURAuditList != null)
        {
          for (int i = 0; i < m_DURAuditList.Count; ++i)
          {
            DurAuditLog dur_log = m_DURAuditList[i];
            for (int ii = 0; ii < m_DrugIntProblemList.Count; ++ii)
            {
              DrugInteractionProblem prob = m_DrugIntProblemList[ii];
              DrugInteractionProblem.eProblemEventType curr_event_type = DrugInteractionProblem.eProblemEventType.Unknown;
              try
              {
                // If this conversion throws, the problem's own event type is used, and the match
                // then rests on the key prefix alone.
                curr_event_type = (DrugInteractionProblem.eProblemEventType)dur_log.EventTypeID;
              }
              catch
              {
                curr_event_type = prob.EventType;
              }
              // The key only has to start with the causative agent, so agent X12 matches keys X12
              // and X125 when their event types agree.
              if (prob.DUR_Audit_Key.StartsWith(dur_log.CausativeAgent) && prob.EventType.Equals(curr_event_type))
              {
                m_DrugIntProblemList[ii].OverideText = dur_log.OverrideText;
                m_DrugIntProblemList[ii].Acknowledged = true;
              }
            }
          }
          // The three reason controls are set again from bAddingNewMedication after the grid is
          // built; the Done state chosen here remains.
          _acknowledgeButton.Enabled = false;
          _acknowledgeCombobox.Enabled = false;
          txtComment.Enabled = false;
          _doneButton.Enabled = !bAddingNewMedication;
        } else
        {
          // With no audit entries, Done waits until AutoSelectNextItem finds every row
          // acknowledged.
          _doneButton.Enabled = false;
        }

        //Check our security to see if this user can suppress any or all of the interactions.
        m_bSuppressInteractions = CanUserSuppressDUR(DIXPref);

      	// The Suspend link column is added only when a new medication is being added and the user
      	// may suppress; it is added before the grid data is built below.
      	if (bAddingNewMedication && m_bSuppressInteractions)
        {
          DataGridViewLinkColumn linkCol = new DataGridViewLinkColumn();
          // Bound to Description3, which the filter sets to "Suspend" only on rows that allow
          // suppression, so other rows show an empty link cell.
          linkCol.DataPropertyName = "Description3";
          linkCol.HeaderText = "";
          linkCol.ActiveLinkColor = Color.White;
          linkCol.LinkBehavior = System.Windows.Forms.LinkBehavior.SystemDefault;
          linkCol.LinkColor = Color.Blue;
          linkCol.TrackVisitedState = true;
          linkCol.VisitedLinkColor = Color.YellowGreen;

          nG_OLDataGridView.DataGridView.Columns.Add(linkCol);

          // Clicking a Suspend link opens BlockDURForm for that row's problem.
          nG_OLDataGridView.DataGridView.CellContentClick += new DataGridViewCellEventHandler(dataGridView1_CellContentClick);

          // Virtual mode is turned off and editing is allowed on the grid as part of adding this
          // clickable column.
          nG_OLDataGridView.DataGridView.VirtualMode = false;
          nG_OLDataGridView.DataGridView.ReadOnly = false;
        }

        // The rows are built only after the suppression permission and link column are in place,
        // because the filter reads m_bSuppressInteractions.
        NG_OLDataGridViewData[] filteredList = FilteredDrugInteractionProblemList;
        m_ProblemCount = filteredList == null ? 0 : filteredList.Length;
        nG_OLDataGridView.DataGridView.Columns[0].Width = 35;

        _acknowledgeButton.Enabled = bAddingNewMedication;
        _acknowledgeCombobox.Enabled = bAddingNewMedication;
        txtComment.Enabled = bAddingNewMedication;

        // Decides later whether cancelling needs an audit record or a confirmation.
        m_AddingNewMed = bAddingNewMedication;

        // The title shows the medication name only when one is given.
        if (!string.IsNullOrEmpty(MedicationName))
        {
          this.Text = "Drug Interaction - " + MedicationName;
        }
      }
      catch (System.Exception ex)
      {
        throw new Exception("Failed to construct Drug Interaction Dialog", ex);
      }
    }

    #endregion - Event(s) -

    private void dataGridView1_CellContentClick(object sender, DataGridViewCellEventArgs e)
    {
      // Clicks in any column other than the link column are ignored.
      if (nG_OLDataGridView.DataGridView.Columns[e.ColumnIndex] is DataGridViewLinkColumn)
      {
        if (nG_OLDataGridView.SelectedItems.Count <= 0)
          return;

        // The row comes from the clicked cell's index, not from the selection checked just above.
        NG_OLDataGridViewData item = (NG_OLDataGridViewData) nG_OLDataGridView.Items[e.RowIndex];
        if (((string)item.Tag).ToString().Trim().Length <= 0)
          return;

        int currIdx = -1;
        // The tag is parsed back into a list index; a parse failure, or a value above 32767 that
        // overflows Int16, gives -1 and the click is ignored.
        try { currIdx = System.Convert.ToInt16(item.Tag); } catch (System.Exception) { currIdx = -1; }
        if (currIdx < 0)
          return;

        if (m_DrugIntProblemList[currIdx].Problem != null)
        {
          BlockDURForm blockDurForm = new BlockDURForm(m_DrugIntProblemList[currIdx]);
          blockDurForm.StartPosition = FormStartPosition.CenterParent;
          // When the block form returns OK, the row's link text is cleared so the Suspend link
          // disappears from that row.
          if (blockDurForm.ShowDialog() == DialogResult.OK)
          {
            nG_OLDataGridView.Data[e.RowIndex].Description3 = "";
          }
        }
      }
    }

    /// <summary>
    /// Moves the selection to the next row. The finally block then recomputes whether Done may be
    /// enabled: Done is enabled only when every grid row's problem has been acknowledged.
    /// </summary>
    private void AutoSelectNextItem()
    {
      try
      {
        // With no selected row this throws; the catch only traces it and the finally block still
        // recomputes Done.
        int off = nG_OLDataGridView.DataGridView.SelectedRows[0].Index;
        nG_OLDataGridView.DataGridView.ClearSelection();
        if (off < nG_OLDataGridView.Items.Count)
        {
          // Selects the following row and advances the binding position to match.
          nG_OLDataGridView.SelectRow = off + 1;
          nG_OLDataGridView.BindingData.MoveNext();
        }
      }
      catch (System.Exception e)
      {
        System.Diagnostics.Trace.WriteLine("Failed to auto select next interaction item ex: " + e.ToString());
      }
      finally
      {
        int cnt = 0;
        // The count runs over the grid rows only, mapping each row's Tag back to its problem.
        for (int index = 0; index < nG_OLDataGridView.Items.Count; ++index)
        {
          int probIdx = -1;
          try { probIdx = System.Convert.ToInt16(((NG_OLDataGridViewData)nG_OLDataGridView.Items[index]).Tag); } catch (System.Exception) { probIdx = -1; }
          if (probIdx >= 0 && probIdx < m_DrugIntProblemList.Count && m_DrugIntProblemList[probIdx].Acknowledged)
          {
            ++cnt;
          }
        }

        // Example: three rows with two acknowledged gives cnt 2 against 3 rows, so Done stays
        // disabled until the third is acknowledged.
        _doneButton.Enabled = cnt >= nG_OLDataGridView.Items.Count;
      }
    }

    protected override void OnResize(EventArgs e)
    {
      try
      {
        base.OnResize(e);
        // Forces a full repaint so the gradient is redrawn across the new client size.
        Invalidate();
      }
      catch (System.Exception) { }
    }

    protected override void OnPaintBackground(PaintEventArgs e)
    {
      try
      {
        // Fills the whole client area with a vertical gradient; the brush is disposed after use,
        // and any painting exception is swallowed.
        System.Drawing.Drawing2D.LinearGradientBrush b = new System.Drawing.Drawing2D.LinearGradientBrush(this.ClientRectangle, m_BackgroundColor, m_ForegroundColor, System.Drawing.Drawing2D.LinearGradientMode.Vertical);
        e.Graphics.FillRectangle(b, this.ClientRectangle);
        b.Dispose();
      }
      catch (System.Exception) { }
    }

    /// <summary>
    /// Builds one grid row for each problem that passes its type's filters, assigns the rows to the
    /// grid and returns them, or null when none remain. UnacknowledgedProblems is only ever
    /// incremented here and never reset, so it accumulates across calls; each construction path
    /// reads this property once.
    /// </summary>
    private NG_OLDataGridViewData[] FilteredDrugInteractionProblemList
    {
      get
      {
        int numONProblemAdded = 0;
        int orgSize = m_DrugIntProblemList == null ? 0 : m_DrugIntProblemList.Count;
        // Sized for every problem and trimmed at the end once the number of shown rows is known.
        NG_OLDataGridViewData[] nG_data = new NG_OLDataGridViewData[orgSize];
        // Clearing the grid first means that when the method returns null, the grid is left with
        // no rows.
        nG_OLDataGridView.Data = null;

        string ONDescription = "";
        string ONAllergenText = "";
        string ONWarningDetail = "";

        // Problems recorded elsewhere in the enterprise collapse into one generic row per
        // category; for example, three such contraindications give one row, and the other two are
        // skipped without a row and with Display left unchanged.
        bool ONProblemPosted = false;
        bool ONAllergyPosted = false;
        bool ONInteractionPosted = false;
        bool ONMedAllergyPosted = false;

        for (int idx = 0; idx < orgSize; ++idx)
        {
					// Each problem starts from the user's permission, and the type branches below
					// may only narrow it.
					bool allowDURsupression = m_bSuppressInteractions;
          DrugInteractionProblem prob = m_DrugIntProblemList[idx];
          // Exact type comparisons are used, so a subclass of any listed type falls through to row
          // creation using the text left over from the previous problem.
          Type typ = prob.Problem.GetType();
          if (typ == typeof(Contraindication))
          {

            Contraindication contraind = (Contraindication)prob.Problem;
            ONDescription = prob.Description;
            ONAllergenText = prob.CauseText;
            ONWarningDetail = prob.WarningDetail;

            // A problem that is already suppressed is hidden and marked as not displayed.
            if (prob.IsSuppressed)
            {
              prob.Display = false;
              continue;
            }

            // The preference filter hides this contraindication; Display is cleared so the caller
            // can see it was not shown.
            if (!contraind.Display(DIXPreference))
            {
              prob.Display = false;
              System.Console.WriteLine(ONDescription + " " + ONAllergenText);
              continue;
            }

						// SNOMED-coded contraindications never get a Suspend link; others need a
						// severity level at or above the threshold. For example, with a minimum of
						// 2, level 1 gets no link and level 2 does.
						if (m_bSuppressInteractions)
						{
							if (contraind.IsSnomed)
							{
								allowDURsupression = false;
							}
							else
							{
								if (prob.SeverityLevel < DIXPreference.minSuppressProblemDURlvl)
									allowDURsupression = false;
								else
									allowDURsupression = true;
							}
						}

						// The first contraindication recorded elsewhere becomes a generic row with
						// no detail and no link; later ones are skipped.
						if (prob.IsRecordedElsewhere)
            {
              if (ONProblemPosted)
                continue;
              ONDescription = "Contraindication";
              ONAllergenText = "There is a contraindication to a diagnosis/problem recorded elsewhere in the enterprise.";
              ONWarningDetail = "";
              ONProblemPosted = true;
								allowDURsupression = false;
            }
          }
          else if (typ == typeof(DAM))
          {
            DAM emr_prob = ((DAM)prob.Problem);
            // Example: warning "Allergy" with description "Penicillins" gives the title "Allergy :
            // Penicillins"; with an empty description, the warning alone is used.
            if (prob.Description.Length > 0)
            {
              ONDescription = string.Format("{0} : {1}", prob.Warning, prob.Description);
            }
            else
            {
              ONDescription = prob.Warning;
            }
            ONAllergenText = prob.WarningDetail;
            ONWarningDetail = string.Empty;

            if (prob.IsSuppressed)
            {
              prob.Display = false;
              continue;
            }

            // The DAM filter is static and is given the severity level rather than the problem
            // object.
            if(!DAM.Display(DIXPreference, prob.SeverityLevel))
            {
              prob.Display = false;
              System.Console.WriteLine("Bypassing DAM display...");
              continue;
            }

						// Allergy-type DAM rows never get a Suspend link, whatever the user's
						// permission.
						if (m_bSuppressInteractions)
							allowDURsupression = false;

						if (prob.IsRecordedElsewhere)
            {
              if (ONAllergyPosted)
                continue;
              ONDescription = "Patient Allergy or Intolerance Interaction";
              ONAllergenText = "An allergy or intolerance or cross sensitivity to this drug is recorded elsewhere within the enterprise.";
              ONAllergyPosted = true;
							allowDURsupression = false;
            }
          }
          else if (typ == typeof(PatientMedication))
          {
            // Patient-medication problems have no suppressed or preference filter here and never
            // get a Suspend link.
            PatientMedication emr_prob = ((PatientMedication)prob.Problem);
            ONDescription = prob.Warning;
            ONAllergenText = prob.CauseText;
            ONWarningDetail = prob.WarningDetail;
						allowDURsupression = false;
            if (prob.IsRecordedElsewhere)
            {
              if (ONMedAllergyPosted)
                continue;
              // The enterprise sentence is appended without a separator, and only when the detail
              // does not already contain it.
              if (!ONWarningDetail.Contains("This is recorded elsewhere within the enterprise."))
                ONWarningDetail += "This is recorded elsewhere within the enterprise.";
              ONMedAllergyPosted = true;
            }
          }
          else if (typ == typeof(GalraNo.EMR.Data.Medication.DrugInteraction.DrugInteraction))
          {
            GalraNo.EMR.Data.Medication.DrugInteraction.DrugInteraction di_prob = (GalraNo.EMR.Data.Medication.DrugInteraction.DrugInteraction)prob.Problem;

            // The title joins the description and cause with " - ", and blank lines in the detail
            // are collapsed to single line breaks.
            ONDescription = prob.Description + " - " + prob.CauseText;
            ONAllergenText = prob.Warning;
            ONWarningDetail = prob.WarningDetail.Replace("\r\n\r\n", "\r\n");

            if (prob.IsSuppressed)
            {
              prob.Display = false;
              continue;
            }

            // The drug-interaction filter from the preference decides whether this row is shown at
            // all.
            if(!di_prob.Display(DIXPreference))
            {
              prob.Display = false;
              System.Console.WriteLine("Bypassing d2d display...");
              continue;
            }

						//   Allow for suppressing of these warnings.
						if (m_bSuppressInteractions)
						{
							// Drug-drug rows get a Suspend link only at or above the drug
							// threshold.
							if (prob.SeverityLevel < DIXPreference.minSuppressDrugDURlvl)
								allowDURsupression = false;
							else
								allowDURsupression = true;
						}

						if (prob.IsRecordedElsewhere)
            {
              if (ONInteractionPosted)
                continue;
              // The generic enterprise row has no monograph; EnableMonograph keeps the link
              // disabled for it.
              ONDescription = "Drug Interaction";
              ONAllergenText = "There is an interaction to a drug prescribed elsewhere in the enterprise.";
              ONWarningDetail = "";
							allowDURsupression = false;
              ONInteractionPosted = true;
            }
          }
          else if (typ == typeof(LabInteraction))
          {
            // Lab rows take their cause text from the lab object itself, are never filtered and
            // never get a Suspend link.
            LabInteraction lab_prob = (LabInteraction)prob.Problem;
            ONDescription = prob.Description;
            ONAllergenText = lab_prob.Cause;
            ONWarningDetail = prob.WarningDetail;
					  allowDURsupression = false;
				  }
          else if (typ == typeof(PatientAllergy))
          {
            // Patient-allergy rows are shown as they are, with no filter and no Suspend link.
            ONDescription = prob.Warning;
            ONAllergenText = prob.CauseText;
            ONWarningDetail = prob.WarningDetail;
						allowDURsupression = false;
				  }
          else if (typ == typeof(PediatricPrecaution))
          {
            // Pediatric precautions follow the same suppressed, preference and threshold checks as
            // drug-drug rows, using the pediatric threshold.
            PediatricPrecaution pediatr_prob = (PediatricPrecaution)prob.Problem;
            ONDescription = prob.Description + " - " + prob.CauseText;
            ONAllergenText = prob.Warning;
            ONWarningDetail = prob.WarningDetail;

            if (prob.IsSuppressed)
            {
              prob.Display = false;
            continue;
            }

            if(!pediatr_prob.Display(DIXPreference))
            {
              prob.Display = false;
            System.Console.WriteLine("Bypassing ped precaution display...");
            continue;
            }

						//   Allow for suppressing of these warnings.
						if (m_bSuppressInteractions)
						{
							if (prob.SeverityLevel < DIXPreference.minSuppressPedDURlvl)
								allowDURsupression = false;
							else
								allowDURsupression = true;
						}
				  }
          else if (typ == typeof(GeriatricPrecaution))
          {
            // Geriatric precautions follow the same checks, using the geriatric threshold.
            GeriatricPrecaution geriatr_prob = (GeriatricPrecaution)prob.Problem;
            ONDescription = prob.Description + " - " + prob.CauseText;
            ONAllergenText = prob.Warning;
            ONWarningDetail = prob.WarningDetail;

            if (prob.IsSuppressed)
            {
              prob.Display = false;
              continue;
            }

            if(!geriatr_prob.Display(DIXPreference))
            {
              prob.Display = false;
              System.Console.WriteLine("Bypassing ger precaution display...");
              continue;
            }

						//   Allow for suppressing of these warnings.
						if (m_bSuppressInteractions)
						{
							if (prob.SeverityLevel < DIXPreference.minSuppressGerDURlvl)
								allowDURsupression = false;
							else
								allowDURsupression = true;
						}
				  }

        	NG_OLDataGridViewData new_data = new NG_OLDataGridViewData();

        	new_data.Title = ONDescription;
        	new_data.Description = ONAllergenText;
        	new_data.Description2 = ONWarningDetail;
        	// The tag holds the index in m_DrugIntProblemList, not the row number; for example, if
        	// problem 1 is hidden, the rows carry tags "0" and "2".
        	new_data.Tag = idx.ToString();
					// A green check marks acknowledged problems and a caution icon marks the rest,
					// which are also counted in UnacknowledgedProblems.
					new_data.Image = (prob.Acknowledged ? Resources.green_check.ToBitmap() : Resources.caution_alert.ToBitmap());
					if (!prob.Acknowledged)
					  UnacknowledgedProblems++;
					
					// Without the link column this value is stored but not shown as a link.
					if (allowDURsupression)
						new_data.Description3 = "Suspend";
	
					nG_data[numONProblemAdded++] = new_data;
        }

        // Example: five problems with three shown gives a three-element array; with none shown,
        // null is returned and the grid keeps no rows.
        if (numONProblemAdded < orgSize)
        {
          if (numONProblemAdded == 0)
          {
            return null;
          }
          else
          {
            NG_OLDataGridViewData[] cleanData = new NG_OLDataGridViewData[numONProblemAdded];
            for (int idx = 0; idx < numONProblemAdded; ++idx)
            {
              cleanData[idx] = nG_data[idx];
            }
            nG_OLDataGridView.Data = cleanData;
            return cleanData;
          }
        }
        nG_OLDataGridView.Data = nG_data;
        return nG_data;
      }
    }

		private void DrugInteractionForm_Load(object sender, EventArgs e)
		{
			// A dialog with nothing to show closes as soon as it loads.
			if (ProblemCount <= 0)
			{
				Close();
				return;
			}

      SetFormColors();

		  // The selection handler is attached here rather than in the constructor, so grid setup
		  // during construction does not run ShowProblem.
		  nG_OLDataGridView.SelectedItemChangedEvent += OnInteractionSelectionChanged;

      _acknowledgeCombobox.Items.Clear();
      // A null override list leaves the reason combobox with no entries.
      for (int i = 0; i < (m_AuditOverrideList == null ? 0 : m_AuditOverrideList.Count); ++i)
      {
        _acknowledgeCombobox.Items.Add(m_AuditOverrideList[i].Comment);
      }
      // Starts with the first problem's detail; ShowProblem below replaces it with the selected
      // row's detail when that detail is not null.
      txtDesc.Text = m_DrugIntProblemList[0].WarningDetail;
      nG_OLDataGridView.SelectRow = 0;
      ShowProblem();
      EnableMonograph();
    }

    private void DrugInteractionForm_FormClosing(object sender, FormClosingEventArgs e)
    {
      CloseReason closeReason = e.CloseReason;

      switch (closeReason)
      {
        case CloseReason.UserClosing:
          // ProcessDURCancel has already run and approved this close.
          if (m_UserClosing)
          {
            System.Diagnostics.Trace.WriteLine("form closing because user wants it closed");
            return;
          }
          // A title-bar close runs the same cancel flow as the Cancel button; if the user declines
          // the confirmation, the flag stays false and the close is cancelled.
          ProcessDURCancel();
          if (!m_UserClosing)
            e.Cancel = true;
          break;
      }
    }

    private void lnkMonograph_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
    {
      try
      {
        // With nothing selected, the first row is selected before the monograph is looked up.
        if (nG_OLDataGridView.SelectedItems.Count == 0)
          nG_OLDataGridView.SelectRow = 0;

        if (nG_OLDataGridView.SelectedItems.Count <= 0)
          return;

        NG_OLDataGridViewData item = nG_OLDataGridView.SelectedItems[0];
        if (((string)item.Tag).ToString().Trim().Length <= 0)
          return;

        // The thrown message is replaced in the outer catch by one that carries only its text.
        if (m_DrugIntProblemList == null || m_DrugIntProblemList.Count <= 0)
        {
          throw new System.Exception("Internal data corruption in DUR Monograph... Please exit the application and retry.");
        }

        int currIdx = -1;
        try { currIdx = System.Convert.ToInt16(item.Tag); }
        catch (System.Exception ex) { System.Diagnostics.Trace.WriteLine("lnkMonograph_LinkClicked: " + ex.ToString()); }
        if (currIdx < 0)
          return;

        if (m_DrugIntProblemList[currIdx].Problem != null)
        {

          Type typ = m_DrugIntProblemList[currIdx].Problem.GetType();
          // Drug-drug monographs are passed to the form's constructor, while lab monographs are
          // set as text.
          if (typ == typeof(GalraNo.EMR.Data.Medication.DrugInteraction.DrugInteraction))
          {
            GalraNo.EMR.Data.Medication.DrugInteraction.DrugInteraction di_prob = (GalraNo.EMR.Data.Medication.DrugInteraction.DrugInteraction)m_DrugIntProblemList[currIdx].Problem;
            if (di_prob.Monograph != null)
            {
              MonographForm monographForm = new MonographForm(di_prob.Monograph);

              monographForm.Title = di_prob.MonographTitle;

              monographForm.ShowDialog();
            }
          }
          else if (typ == typeof(LabInteraction))
          {
            LabInteraction lab_prob = (LabInteraction)m_DrugIntProblemList[currIdx].Problem;
            if (lab_prob.Monograph != null)
            {
              MonographForm monographForm = new MonographForm();

              monographForm.Title = lab_prob.MonographTitle;
              monographForm.MonographText = lab_prob.Monograph;
              monographForm.ShowDialog();
            }
          }
          else
          {
            // For any other type, the link state is rechecked, which disables it because
            // EnableMonograph enables only the two types above.
            EnableMonograph();
          }
        }
      }
      catch (System.Exception ex)
      {
        // The new exception carries only the message; the original exception is not kept as the
        // inner exception.
        throw new Exception("Failed to show Monograph information: " + ex.Message.ToString());
      }
    }

    private void ShowProblem()
    {
      try
      {
        bool acknowledgedProblemSelected = false;
        // Clearing the selection does not copy anything into the comment box, because the combobox
        // handler ignores a null selection.
        _acknowledgeCombobox.SelectedIndex = -1;

        //prevent the new selected item causing errors and clear the combobox

        if (nG_OLDataGridView.SelectedItems == null || nG_OLDataGridView.SelectedItems.Count <= 0)
          return;

        NG_OLDataGridViewData item = nG_OLDataGridView.SelectedItems[0];

        if (item == null)
          return;

        int currIdx = -1;

        try { currIdx = System.Convert.ToInt16(item.Tag); } catch (System.Exception ex) { System.Diagnostics.Trace.WriteLine("ShowProblem ex: " + ex.ToString()); }
        if (currIdx < 0)
          return;

        // The first selected row's override text serves as the reference value for a multi-row
        // selection.
        string caption = m_DrugIntProblemList[currIdx].OverideText;

        foreach (NG_OLDataGridViewData selectedItem in nG_OLDataGridView.SelectedItems)
        {
          int selIdx = -1;
          try { selIdx = System.Convert.ToInt16(selectedItem.Tag); }
          catch (System.Exception ex) { System.Diagnostics.Trace.WriteLine("ShowProblem ex: " + ex.ToString()); }

          if (selIdx >= 0)
          {
            string text;
            if (txtComment.Text != "")
              text = txtComment.Text;
            else
              text = _acknowledgeCombobox.SelectedText;
            // When the reason controls are editable and the selected rows hold different override
            // texts, the reason fields are left untouched. For example, rows holding "Reviewed"
            // and an empty text stop the update.
            if (txtComment.Enabled
              && m_DrugIntProblemList[selIdx].OverideText != caption)
            {
              acknowledgedProblemSelected = true;
              break;
            }
          }
        }

        if (!acknowledgedProblemSelected)
        {
          // An editable, unacknowledged row with no stored text keeps whatever the user has
          // already typed; otherwise the stored text is shown in both reason fields.
          if (txtComment.Enabled && caption == "" && !m_DrugIntProblemList[currIdx].Acknowledged)
          { }
          else
          {
            _acknowledgeCombobox.SelectedItem = m_DrugIntProblemList[currIdx].OverideText;
            txtComment.Text = m_DrugIntProblemList[currIdx].OverideText;
          }

          if (m_DrugIntProblemList[currIdx].WarningDetail != null)
            txtDesc.Text = m_DrugIntProblemList[currIdx].WarningDetail.Replace("\n", "").Replace("\r", "");
        }
      }
      catch (System.Exception p_erp)
      {
        throw new Exception("Failed to handle selection changed event.", p_erp);
      }
      finally
      {
        // Runs on every exit path, including the early returns, so the Monograph link always
        // matches the current selection.
        EnableMonograph();
      }
    }

    private void OnInteractionSelectionChanged(object sender, NG_OLDataGridViewData item)
    {
      System.Diagnostics.Trace.WriteLine("selected item :" + ((string)item.Tag).ToString());
      // Every selection change refreshes the reason fields, the detail text and the Monograph
      // link.
      ShowProblem();
    }


    private void _acknowledgeButton_Click(object sender, System.EventArgs e)
    {
      try
      {
        if (nG_OLDataGridView.SelectedItems == null || nG_OLDataGridView.SelectedItems.Count <= 0)
          return;

        foreach (NG_OLDataGridViewData item in nG_OLDataGridView.SelectedItems)
        {
          if (item == null || item.Tag == null)
          {
            // This exception is caught by the outer catch-all and discarded, so no refresh or
            // reselection follows.
            throw new System.Exception("GridViewData object is set to null.");
          }

          int currIdx = -1;
          try { currIdx = System.Convert.ToInt16(item.Tag); } catch (System.Exception ex) { System.Diagnostics.Trace.WriteLine("ShowProblem ex: " + ex.ToString()); }
          if (currIdx >= 0)
          {
            // A required problem with no combobox selection and an empty comment stops the loop
            // with a prompt; rows earlier in the selection are already acknowledged.
            if (_acknowledgeCombobox.SelectedItem == null || _acknowledgeCombobox.SelectedText.Trim() == "")
              if (txtComment.Text.Trim() == "" && m_DrugIntProblemList[currIdx].IsRequired)
              {
                MessageBox.Show("Please enter a reason or select one.", "Drug Interaction", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return;
              }
            string text;
            // The typed comment takes priority over the combobox text.
            if (txtComment.Text.Trim() != "")
              text = txtComment.Text.Trim();
            else
              text = _acknowledgeCombobox.Text.Trim();
            // The check icon is set before the index bounds check that follows.
            item.Image = GalraNo.EMR.Dialogs.Properties.Resources.green_check.ToBitmap();
            if (currIdx < m_DrugIntProblemList.Count)
            {
              m_DrugIntProblemList[currIdx].OverideText = text;
              m_DrugIntProblemList[currIdx].Acknowledged = true;
              m_DrugIntProblemList[currIdx].SourceID = 1;

							// Outside an enterprise chart and without enterprise DUR,
							// acknowledging a problem that came from another practice also
							// acknowledges every problem of the same warning type from any
							// practice other than the current one, including problems not shown in
							// the grid. For example, with current practice P1, problems from P2
							// and P3 of the same type are both marked.
							if (!m_bIsEnterpriseChart && !m_bEnterpriseDUR)
							{
								if (!string.IsNullOrEmpty(m_DrugIntProblemList[currIdx].PracticeID) &&
																m_DrugIntProblemList[currIdx].PracticeID != m_sPracticeID)
								{
									for (int i = 0; i < m_DrugIntProblemList.Count; i++)
									{
										DrugInteractionProblem prob = m_DrugIntProblemList[i];
										if (prob.WarningType == m_DrugIntProblemList[currIdx].WarningType &&
																	!string.IsNullOrEmpty(prob.PracticeID) &&
																	prob.PracticeID != m_sPracticeID)
										{
											prob.OverideText = text;
											prob.Acknowledged = true;
											prob.SourceID = 1;
										}
									}
								}
							}
            }
            else
            {
              System.Diagnostics.Trace.WriteLine("Current Index >= m_DrugIntProblemList.Count");
            }
          }
        }
        // Redraws the grid so the new check icons appear before the selection moves.
        nG_OLDataGridView.DataGridView.Refresh();
        try
        {
          // Moves to the next row and recomputes whether Done can be enabled.
          AutoSelectNextItem();

			  }
			  catch (System.Exception ex) { System.Diagnostics.Trace.WriteLine("_acknowledgeButton_Click  Ex : " + ex.ToString()); }
      }
      catch (System.Exception) { }
    }

    private void _acknowledgeCombobox_SelectedIndexChanged(object sender, System.EventArgs e)
    {
      try
      {
        if (_acknowledgeCombobox.SelectedItem != null && _acknowledgeCombobox.SelectedIndex >= 0)
        {
          // Copies the chosen reason into the comment box, which the Acknowledge handler reads
          // first.
          txtComment.Text = _acknowledgeCombobox.SelectedItem.ToString();
        }
      }
      catch (System.Exception) { }
    }

    #region - Function(s) -


    /// <summary>
    /// Paints the separators with the gradient's second colour so they match the background.
    /// </summary>
    public void SetFormColors()
    {
      try
      {
        groupBox1.BackColor = m_ForegroundColor;

        splitter1.BackColor = m_ForegroundColor;
      }
      catch (System.Exception ex)
      {
        throw new Exception("Fail to set form colors.", ex);
      }
    }

    private void EnableMonograph()
    {
      // Starts disabled, so any early return leaves the link off.
      lnkMonograph.Enabled = false;

      if (nG_OLDataGridView.SelectedItems.Count <= 0)
        return;

      NG_OLDataGridViewData item = nG_OLDataGridView.SelectedItems[0];
      if (((string)item.Tag).ToString().Trim().Length <= 0)
        return;

      int currIdx = -1;
      try
      {
        currIdx = System.Convert.ToInt16(item.Tag);
      }
      catch (System.Exception ex)
      {
        System.Diagnostics.Trace.WriteLine(ex.ToString());
      }
      if (currIdx < 0)
        return;

      DrugInteractionProblem prob = m_DrugIntProblemList[currIdx];

			if (prob == null)
				return;

      Type typ = prob.Problem.GetType();
      if (typ == typeof(GalraNo.EMR.Data.Medication.DrugInteraction.DrugInteraction))
      {

        GalraNo.EMR.Data.Medication.DrugInteraction.DrugInteraction di_prob = (GalraNo.EMR.Data.Medication.DrugInteraction.DrugInteraction)prob.Problem;

        if (di_prob == null)
          return;

				// The generic enterprise row never enables the link; other drug-drug rows enable
				// it only when a monograph ID above zero exists.
				if (!prob.IsRecordedElsewhere)
					lnkMonograph.Enabled = (di_prob.MonoID > 0);
				else
					lnkMonograph.Enabled = false;
      }
      else if (typ == typeof(LabInteraction))
      {
        LabInteraction lab_prob = (LabInteraction)prob.Problem;

        if (lab_prob == null)
          return;

        // Lab rows enable the link only when a monograph ID above zero exists; any other type
        // leaves it disabled.
        lnkMonograph.Enabled = (lab_prob.MonographID > 0);
      }
    }

    /// <summary>
    /// ProcessDURCancel reads this when a new medication is being added and the vaccine branch is
    /// not taken, so it must be set before Cancel can be used on that path.
    /// </summary>
    public MedicationData CurrentMedication
    { get; set;  }

    #endregion - Function(s) -

    private void _cancelButton_Click(object sender, EventArgs e)
    {
      // Runs the same cancel flow that a title-bar close uses.
      ProcessDURCancel();
    }

    private void ProcessDURCancel()
    {
      // Set before any Close() call so the FormClosing handler lets this close through.
      m_UserClosing = true;

      if (!m_AddingNewMed)
      {
        DialogResult = DialogResult.Cancel;
        Close();
        return;
      }

      // When the preference turns off the cancel-confirmation dialog, the cancel is audited
      // directly and the dialog closes with Cancel.
      if (!DIXPreference.ShowDURCancelAudit)
      {
        IAuditDrugInteractionCancel auditCancel = new DrugInteractionCancelAuditImpl();

        if (DIXPreference.IsDURCheckForVaccine && m_currentVaccine != null)
        {
          auditCancel.CreateDURCancelAudit(DrugInteractionProblem.eCallerID.VaccineDurCheck, m_currentVaccine.PersonId.ToString()
            , m_currentVaccine.Name, m_currentVaccine.CVXCode.ToString(), m_currentVaccine.CPT4Code, 0
          , string.Empty, m_currentVaccine.CreatedBy);
        }
        else
        {
          auditCancel.CreateDURCancelAudit(m_CallerID, CurrentMedication.PersonId, CurrentMedication.SearchedMedName
          , CurrentMedication.MedId, CurrentMedication.NdcId, CurrentMedication.GCN_SeqNo
          , string.Empty, CurrentMedication.CreatedBy);
        }
        DialogResult = DialogResult.Cancel;
        Close();
        return;
      }
      // Clears any result already set by the Cancel button's own DialogResult, so the modal dialog
      // stays open while the confirmation is shown.
      DialogResult = DialogResult.None;
      DURCancelConfirmation cancelForm = null;
      if (DIXPreference.IsDURCheckForVaccine && m_currentVaccine != null)
      {
        cancelForm = new DURCancelConfirmation(m_currentVaccine);
      }
      else
      {
        cancelForm = new DURCancelConfirmation(CurrentMedication.PersonId, m_CallerID, CurrentMedication);
      }
      DialogResult DURCancelResult = cancelForm.ShowDialog();
      // If the user declines the confirmation, the flag is reset and the dialog stays open;
      // FormClosing then cancels any pending close.
      if (DURCancelResult == DialogResult.Cancel)
      {
        m_UserClosing = false;
        return;
      }
      // Yes marks a confirmed cancel, which the caller can tell apart from a plain Cancel.
      DialogResult = DialogResult.Yes;
      Close();
    }

    private bool CanUserSuppressDUR(DrugInteractionPreference DIXPref)
    {

			// Suppression needs both preference flags and the suppress permission; if any one is
			// missing, the result is false.
			bool bCanSuppress = false;

      int perm = SecurityHelper.GetPermission(SecurityHelper.IDDMR_USER_SUPPRESS_DUR, 'S');
      // The permission counts as granted when the returned value has the YES_PERM bit set.
      bool hasPermission = (perm & (SecurityHelper.YES_PERM)) > 0;

			if (DIXPref.PracticeSuppressDUR && DIXPref.UsersSuppressDUR)
			{
				if (hasPermission)
					bCanSuppress = true;
      }

      return bCanSuppress;
    }

    protected override void Dispose(bool disposing)
    {
      // Releases the component container; the controls are disposed by the base class.
      if (disposing && components != null)
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    #region Windows Form Designer generated code

    /// <summary>
    /// Creates and lays out the controls: the grid with two sample rows that the filter replaces,
    /// reason and detail text boxes, the Monograph link, and Acknowledge, Done and Cancel buttons.
    /// Done returns OK, starts disabled and serves as the accept button, while Cancel serves as the
    /// cancel button. Closing and load handlers are attached here.
    /// </summary>
    private void InitializeComponent()
    {
      NG_OLDataGridViewData nG_OLDataGridViewData1 = new NG_OLDataGridViewData();
      NG_OLDataGridViewData nG_OLDataGridViewData2 = new NG_OLDataGridViewData();
      this.nG_OLDataGridView = new NG_OLDataGridView();
      this.label1 = new System.Windows.Forms.Label();
      this.txtComment = new System.Windows.Forms.TextBox();
      this.panel1 = new System.Windows.Forms.Panel();
      this.label3 = new System.Windows.Forms.Label();
      this.groupBox2 = new System.Windows.Forms.GroupBox();
      this.txtDesc = new System.Windows.Forms.TextBox();
      this.lnkMonograph = new System.Windows.Forms.LinkLabel();
      this._acknowledgeCombobox = new System.Windows.Forms.ComboBox();
      this.label2 = new System.Windows.Forms.Label();
      this._cancelButton = new System.Windows.Forms.Button();
      this._doneButton = new System.Windows.Forms.Button();
      this.groupBox1 = new System.Windows.Forms.GroupBox();
      this._acknowledgeButton = new System.Windows.Forms.Button();
      this.panel2 = new System.Windows.Forms.Panel();
      this.splitter1 = new System.Windows.Forms.Splitter();
      this.panel1.SuspendLayout();
      this.panel2.SuspendLayout();
      this.SuspendLayout();
      // 
      // nG_OLDataGridView
      // 
      this.nG_OLDataGridView.AlternatingRowColor = System.Drawing.SystemColors.Window;
      this.nG_OLDataGridView.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
      this.nG_OLDataGridView.BackColor = System.Drawing.SystemColors.Window;
      this.nG_OLDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      nG_OLDataGridViewData1.AdditionalColumns = null;
      nG_OLDataGridViewData1.DateTime = new System.DateTime(2007, 2, 15, 0, 0, 0, 0);
      nG_OLDataGridViewData1.DefaultCellStyle = null;
      nG_OLDataGridViewData1.Description = "Penicillins";
      nG_OLDataGridViewData1.Description2 = "The patient has a recorded allergy to PENICILLINS.";
      nG_OLDataGridViewData1.Description3 = "";
      nG_OLDataGridViewData1.EditControl = null;
      nG_OLDataGridViewData1.EditControlHeight = 0;
      nG_OLDataGridViewData1.Image = null;
      nG_OLDataGridViewData1.ImageSortOrder = 0;
      nG_OLDataGridViewData1.ImageText = "";
      nG_OLDataGridViewData1.ImageTextColor = System.Drawing.Color.Black;
      nG_OLDataGridViewData1.ImageTextSize = 9F;
      nG_OLDataGridViewData1.Tag = null;
      nG_OLDataGridViewData1.Title = "Allergy Interaction";
      nG_OLDataGridViewData2.AdditionalColumns = null;
      nG_OLDataGridViewData2.DateTime = new System.DateTime(2007, 2, 15, 0, 0, 0, 0);
      nG_OLDataGridViewData2.DefaultCellStyle = null;
      nG_OLDataGridViewData2.Description = "Carbapenem";
      nG_OLDataGridViewData2.Description2 = "The interaction is Cross Sensitivity. Action to reduce the effect of this interaction may be required.";
      nG_OLDataGridViewData2.Description3 = "";
      nG_OLDataGridViewData2.EditControl = null;
      nG_OLDataGridViewData2.EditControlHeight = 0;
      nG_OLDataGridViewData2.Image = null;
      nG_OLDataGridViewData2.ImageSortOrder = 0;
      nG_OLDataGridViewData2.ImageText = "";
      nG_OLDataGridViewData2.ImageTextColor = System.Drawing.Color.Black;
      nG_OLDataGridViewData2.ImageTextSize = 9F;
      nG_OLDataGridViewData2.Tag = null;
      nG_OLDataGridViewData2.Title = "Drug Interaction";
      this.nG_OLDataGridView.Data = new NG_OLDataGridViewData[] {
        nG_OLDataGridViewData1,
        nG_OLDataGridViewData2};
      this.nG_OLDataGridView.DateColumnHeaderText = "DateTime";
      this.nG_OLDataGridView.DateColumnVisible = false;
      this.nG_OLDataGridView.DisplayAlternatingRowColors = true;
      this.nG_OLDataGridView.Font = new System.Drawing.Font("Segoe UI", 9F);
      this.nG_OLDataGridView.Location = new System.Drawing.Point(9, 24);
      this.nG_OLDataGridView.Margin = new System.Windows.Forms.Padding(2);
      this.nG_OLDataGridView.MultiLineFontColor = System.Drawing.Color.Black;
      this.nG_OLDataGridView.Name = "nG_OLDataGridView";
      this.nG_OLDataGridView.PointerIcon = null;
      this.nG_OLDataGridView.Size = new System.Drawing.Size(633, 202);
      this.nG_OLDataGridView.TabIndex = 0;
      this.nG_OLDataGridView.TextLinesInRow = 3;
      this.nG_OLDataGridView.TitleColumnHeaderText = "Description";
      // 
      // label1
      // 
      this.label1.AutoSize = true;
      this.label1.Location = new System.Drawing.Point(9, 7);
      this.label1.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
      this.label1.Name = "label1";
      this.label1.Size = new System.Drawing.Size(233, 13);
      this.label1.TabIndex = 1;
      this.label1.Text = "Please approve the following drug interaction(s).";
      // 
      // txtComment
      // 
      this.txtComment.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
      this.txtComment.Location = new System.Drawing.Point(314, 36);
      this.txtComment.Margin = new System.Windows.Forms.Padding(2);
      this.txtComment.Multiline = true;
      this.txtComment.Name = "txtComment";
      this.txtComment.Size = new System.Drawing.Size(330, 128);
      this.txtComment.TabIndex = 5;
      // 
      // panel1
      // 
      this.panel1.BackColor = System.Drawing.Color.Transparent;
      this.panel1.Controls.Add(this.label3);
      this.panel1.Controls.Add(this.groupBox2);
      this.panel1.Controls.Add(this.txtDesc);
      this.panel1.Controls.Add(this.lnkMonograph);
      this.panel1.Controls.Add(this._acknowledgeCombobox);
      this.panel1.Controls.Add(this.label2);
      this.panel1.Controls.Add(this._cancelButton);
      this.panel1.Controls.Add(this._doneButton);
      this.panel1.Controls.Add(this.groupBox1);
      this.panel1.Controls.Add(this._acknowledgeButton);
      this.panel1.Controls.Add(this.txtComment);
      this.panel1.Dock = System.Windows.Forms.DockStyle.Bottom;
      this.panel1.Location = new System.Drawing.Point(0, 245);
      this.panel1.Margin = new System.Windows.Forms.Padding(2);
      this.panel1.Name = "panel1";
      this.panel1.Size = new System.Drawing.Size(652, 229);
      this.panel1.TabIndex = 6;
      // 
      // label3
      // 
      this.label3.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
      this.label3.AutoSize = true;
      this.label3.BackColor = System.Drawing.Color.Transparent;
      this.label3.Location = new System.Drawing.Point(12, 209);
      this.label3.Name = "label3";
      this.label3.Size = new System.Drawing.Size(132, 13);
      this.label3.TabIndex = 15;
      this.label3.Text = "Reference: First Databank - FDB MedKnowledge";
      // 
      // groupBox2
      // 
      this.groupBox2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
      this.groupBox2.Location = new System.Drawing.Point(12, 201);
      this.groupBox2.Margin = new System.Windows.Forms.Padding(2);
      this.groupBox2.Name = "groupBox2";
      this.groupBox2.Padding = new System.Windows.Forms.Padding(2);
      this.groupBox2.Size = new System.Drawing.Size(667, 2);
      this.groupBox2.TabIndex = 14;
      this.groupBox2.TabStop = false;
      // 
      // txtDesc
      // 
      this.txtDesc.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)));
      this.txtDesc.Location = new System.Drawing.Point(9, 7);
      this.txtDesc.Margin = new System.Windows.Forms.Padding(2);
      this.txtDesc.Multiline = true;
      this.txtDesc.Name = "txtDesc";
      this.txtDesc.ReadOnly = true;
      this.txtDesc.Size = new System.Drawing.Size(248, 157);
      this.txtDesc.TabIndex = 13;
      // 
      // lnkMonograph
      // 
      this.lnkMonograph.AutoSize = true;
      this.lnkMonograph.Enabled = false;
      this.lnkMonograph.Location = new System.Drawing.Point(12, 180);
      this.lnkMonograph.Name = "lnkMonograph";
      this.lnkMonograph.Size = new System.Drawing.Size(61, 13);
      this.lnkMonograph.TabIndex = 12;
      this.lnkMonograph.TabStop = true;
      this.lnkMonograph.Text = "Monograph";
      this.lnkMonograph.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkMonograph_LinkClicked);
      // 
      // _acknowledgeCombobox
      // 
      this._acknowledgeCombobox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
      this._acknowledgeCombobox.FormattingEnabled = true;
      this._acknowledgeCombobox.Location = new System.Drawing.Point(314, 7);
      this._acknowledgeCombobox.Margin = new System.Windows.Forms.Padding(2);
      this._acknowledgeCombobox.Name = "_acknowledgeCombobox";
      this._acknowledgeCombobox.Size = new System.Drawing.Size(224, 21);
      this._acknowledgeCombobox.TabIndex = 7;
      this._acknowledgeCombobox.SelectedIndexChanged += new System.EventHandler(this._acknowledgeCombobox_SelectedIndexChanged);
      // 
      // label2
      // 
      this.label2.AutoSize = true;
      this.label2.Location = new System.Drawing.Point(262, 10);
      this.label2.Name = "label2";
      this.label2.Size = new System.Drawing.Size(47, 13);
      this.label2.TabIndex = 11;
      this.label2.Text = "Reason:";
      // 
      // _cancelButton
      // 
      this._cancelButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
      this._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
      this._cancelButton.Location = new System.Drawing.Point(584, 174);
      this._cancelButton.Margin = new System.Windows.Forms.Padding(2);
      this._cancelButton.Name = "_cancelButton";
      this._cancelButton.Size = new System.Drawing.Size(58, 23);
      this._cancelButton.TabIndex = 10;
      this._cancelButton.Text = "Cancel";
      this._cancelButton.UseVisualStyleBackColor = true;
      this._cancelButton.Click += new System.EventHandler(this._cancelButton_Click);
      // 
      // _doneButton
      // 
      this._doneButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
      this._doneButton.DialogResult = System.Windows.Forms.DialogResult.OK;
      this._doneButton.Enabled = false;
      this._doneButton.Location = new System.Drawing.Point(514, 174);
      this._doneButton.Margin = new System.Windows.Forms.Padding(2);
      this._doneButton.Name = "_doneButton";
      this._doneButton.Size = new System.Drawing.Size(65, 23);
      this._doneButton.TabIndex = 9;
      this._doneButton.Text = "Done";
      this._doneButton.UseVisualStyleBackColor = true;
      // 
      // groupBox1
      // 
      this.groupBox1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
      this.groupBox1.Location = new System.Drawing.Point(-1, 168);
      this.groupBox1.Margin = new System.Windows.Forms.Padding(2);
      this.groupBox1.Name = "groupBox1";
      this.groupBox1.Padding = new System.Windows.Forms.Padding(2);
      this.groupBox1.Size = new System.Drawing.Size(667, 2);
      this.groupBox1.TabIndex = 8;
      this.groupBox1.TabStop = false;
      // 
      // _acknowledgeButton
      // 
      this._acknowledgeButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
      this._acknowledgeButton.Location = new System.Drawing.Point(543, 5);
      this._acknowledgeButton.Margin = new System.Windows.Forms.Padding(2);
      this._acknowledgeButton.Name = "_acknowledgeButton";
      this._acknowledgeButton.Size = new System.Drawing.Size(101, 23);
      this._acknowledgeButton.TabIndex = 6;
      this._acknowledgeButton.Text = "Acknowledge";
      this._acknowledgeButton.UseVisualStyleBackColor = true;
      this._acknowledgeButton.Click += new System.EventHandler(this._acknowledgeButton_Click);
      // 
      // panel2
      // 
      this.panel2.BackColor = System.Drawing.Color.Transparent;
      this.panel2.Controls.Add(this.nG_OLDataGridView);
      this.panel2.Controls.Add(this.label1);
      this.panel2.Dock = System.Windows.Forms.DockStyle.Fill;
      this.panel2.Location = new System.Drawing.Point(0, 0);
      this.panel2.Margin = new System.Windows.Forms.Padding(2);
      this.panel2.Name = "panel2";
      this.panel2.Size = new System.Drawing.Size(652, 242);
      this.panel2.TabIndex = 7;
      // 
      // splitter1
      // 
      this.splitter1.Dock = System.Windows.Forms.DockStyle.Bottom;
      this.splitter1.Location = new System.Drawing.Point(0, 242);
      this.splitter1.Margin = new System.Windows.Forms.Padding(2);
      this.splitter1.MinExtra = 150;
      this.splitter1.MinSize = 122;
      this.splitter1.Name = "splitter1";
      this.splitter1.Size = new System.Drawing.Size(652, 3);
      this.splitter1.TabIndex = 8;
      this.splitter1.TabStop = false;
      // 
      // DrugInteractionForm
      // 
      this.AcceptButton = this._doneButton;
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.CancelButton = this._cancelButton;
      this.ClientSize = new System.Drawing.Size(652, 474);
      this.Controls.Add(this.panel2);
      this.Controls.Add(this.splitter1);
      this.Controls.Add(this.panel1);
      this.Margin = new System.Windows.Forms.Padding(2);
      this.MinimizeBox = false;
      this.MinimumSize = new System.Drawing.Size(400, 300);
      this.Name = "DrugInteractionForm";
      this.ShowIcon = false;
      this.ShowInTaskbar = false;
      this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
      this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
      this.Text = "Drug Interaction";
      this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.DrugInteractionForm_FormClosing);
      this.Load += new System.EventHandler(this.DrugInteractionForm_Load);
      this.panel1.ResumeLayout(false);
      this.panel1.PerformLayout();
      this.panel2.ResumeLayout(false);
      this.panel2.PerformLayout();
      this.ResumeLayout(false);
    }

    #endregion
  }
}

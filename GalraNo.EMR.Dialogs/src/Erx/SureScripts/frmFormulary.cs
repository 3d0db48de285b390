/*
 * Shows a formulary lookup dialog for one person. On load, the person's formulary plans are
 * fetched and their policy names are listed in a sorted combo box. The Search button checks the
 * inputs, maps the chosen policy name back to its formulary ID, and asks FormularyMedicationLoader
 * for brand, generic or both kinds of matches by name. Results are deduplicated and shown grouped
 * by medication name, and toggling either search option clears the shown items. Plans are fetched
 * only in the Load handler, so the person ID must be set before the form loads.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Diagnostics;
using System.Windows.Forms;
using GalraNo.Controls.Grids;
using System.Drawing.Drawing2D;
using System.Collections.Generic;

namespace GalraNo.Erx.SureScripts
{
	public class frmFormulary : System.Windows.Forms.Form {
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.ComboBox cboFormularyPlan;
		private System.Windows.Forms.Label label21;
		private GalraNo.Controls.Grids.NGListView _medicationSearchResultsListView;
		private GalraNo.Controls.Grids.NGListView _medDiagnosesListView;
		private System.Windows.Forms.ColumnHeader columnHeader18;
		private System.Windows.Forms.ColumnHeader columnHeader20;
		private System.Windows.Forms.ColumnHeader columnHeader15;
		private System.Windows.Forms.Button _medicationSearchButton;
		private System.Windows.Forms.ColumnHeader MedicationName;
		private System.Windows.Forms.ColumnHeader Dose;
		private System.Windows.Forms.ColumnHeader Note;
		private System.Windows.Forms.TextBox txtSearchingMedName;
		private System.Windows.Forms.CheckBox chkBrandName;
		private System.Windows.Forms.CheckBox chkGeneric;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.ColumnHeader CodeDescription;
		private System.Windows.Forms.ColumnHeader Copay;
		private System.Windows.Forms.ColumnHeader RelativeValue;
		private System.Windows.Forms.ColumnHeader Gender;
		private System.Windows.Forms.Button btnClose;

    /// <summary>
    /// Endpoints of the background gradient drawn by OnPaintBackground, running from white at the
    /// top to a light blue at the bottom.
    /// </summary>
    private System.Drawing.Color m_BackgroundColor = System.Drawing.Color.White;
    private System.Drawing.Color m_ForegroundColor = System.Drawing.Color.FromArgb(192, 211, 243);
    private string m_PersonID = null;
    /// <summary>
    /// Plans returned for m_PersonID. The Search handler uses this list to turn the selected policy
    /// name back into a FormularyID. It stays null if the loader returns null, and searching is
    /// then refused.
    /// </summary>
    private List<Formulary> m_FormularyPlanList;
    private FormularyMedicationLoader m_FormMedLoader;

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent() {
			this.cboFormularyPlan = new System.Windows.Forms.ComboBox();
			this.label21 = new System.Windows.Forms.Label();
			this._medicationSearchButton = new System.Windows.Forms.Button();
			this.txtSearchingMedName = new System.Windows.Forms.TextBox();
			this.chkBrandName = new System.Windows.Forms.CheckBox();
			this.chkGeneric = new System.Windows.Forms.CheckBox();
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.btnClose = new System.Windows.Forms.Button();
			this._medDiagnosesListView = new GalraNo.Controls.Grids.NGListView();
			this.columnHeader18 = new System.Windows.Forms.ColumnHeader();
			this.columnHeader20 = new System.Windows.Forms.ColumnHeader();
			this.columnHeader15 = new System.Windows.Forms.ColumnHeader();
			this._medicationSearchResultsListView = new GalraNo.Controls.Grids.NGListView();
			this.MedicationName = new System.Windows.Forms.ColumnHeader();
			this.Dose = new System.Windows.Forms.ColumnHeader();
			this.Note = new System.Windows.Forms.ColumnHeader();
			this.CodeDescription = new System.Windows.Forms.ColumnHeader();
			this.Copay = new System.Windows.Forms.ColumnHeader();
			this.RelativeValue = new System.Windows.Forms.ColumnHeader();
			this.Gender = new System.Windows.Forms.ColumnHeader();
			this.SuspendLayout();
			// 
			// cboFormularyPlan
			// 
			this.cboFormularyPlan.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest;
			this.cboFormularyPlan.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
			this.cboFormularyPlan.FormattingEnabled = true;
			this.cboFormularyPlan.Location = new System.Drawing.Point(23, 35);
			this.cboFormularyPlan.Margin = new System.Windows.Forms.Padding(4);
			this.cboFormularyPlan.Name = "cboFormularyPlan";
			this.cboFormularyPlan.Size = new System.Drawing.Size(435, 24);
			this.cboFormularyPlan.Sorted = true;
			this.cboFormularyPlan.TabIndex = 21;
			// 
			// label21
			// 
			this.label21.BackColor = System.Drawing.Color.Transparent;
			this.label21.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.label21.Location = new System.Drawing.Point(19, 15);
			this.label21.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
			this.label21.Name = "label21";
			this.label21.Size = new System.Drawing.Size(192, 20);
			this.label21.TabIndex = 16;
			this.label21.Text = "Formulary Description:";
			// 
			// _medicationSearchButton
			// 
			this._medicationSearchButton.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this._medicationSearchButton.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this._medicationSearchButton.Location = new System.Drawing.Point(358, 134);
			this._medicationSearchButton.Margin = new System.Windows.Forms.Padding(4);
			this._medicationSearchButton.Name = "_medicationSearchButton";
			this._medicationSearchButton.Size = new System.Drawing.Size(100, 28);
			this._medicationSearchButton.TabIndex = 23;
			this._medicationSearchButton.Text = "Search";
			this._medicationSearchButton.Click += new System.EventHandler(this._medicationSearchButton_Click);
			// 
			// txtSearchingMedName
			// 
			this.txtSearchingMedName.Location = new System.Drawing.Point(23, 93);
			this.txtSearchingMedName.Name = "txtSearchingMedName";
			this.txtSearchingMedName.Size = new System.Drawing.Size(435, 22);
			this.txtSearchingMedName.TabIndex = 24;
			// 
			// chkBrandName
			// 
			this.chkBrandName.AutoSize = true;
			this.chkBrandName.BackColor = System.Drawing.Color.Transparent;
			this.chkBrandName.Checked = true;
			this.chkBrandName.CheckState = System.Windows.Forms.CheckState.Checked;
			this.chkBrandName.Location = new System.Drawing.Point(154, 138);
			this.chkBrandName.Name = "chkBrandName";
			this.chkBrandName.Size = new System.Drawing.Size(68, 21);
			this.chkBrandName.TabIndex = 25;
			this.chkBrandName.Text = "Brand";
			this.chkBrandName.UseVisualStyleBackColor = false;
			this.chkBrandName.CheckedChanged += new System.EventHandler(this.chkBrandName_CheckedChanged);
			// 
			// chkGeneric
			// 
			this.chkGeneric.AutoSize = true;
			this.chkGeneric.BackColor = System.Drawing.Color.Transparent;
			this.chkGeneric.Location = new System.Drawing.Point(247, 138);
			this.chkGeneric.Name = "chkGeneric";
			this.chkGeneric.Size = new System.Drawing.Size(80, 21);
			this.chkGeneric.TabIndex = 26;
			this.chkGeneric.Text = "Generic";
			this.chkGeneric.UseVisualStyleBackColor = false;
			this.chkGeneric.CheckedChanged += new System.EventHandler(this.chkGeneric_CheckedChanged);
			// 
			// label1
			// 
			this.label1.BackColor = System.Drawing.Color.Transparent;
			this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.label1.Location = new System.Drawing.Point(20, 70);
			this.label1.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(192, 20);
			this.label1.TabIndex = 27;
			this.label1.Text = "Medication to Search:";
			// 
			// label2
			// 
			this.label2.AutoSize = true;
			this.label2.BackColor = System.Drawing.Color.Transparent;
			this.label2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.label2.Location = new System.Drawing.Point(21, 138);
			this.label2.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(117, 17);
			this.label2.TabIndex = 28;
			this.label2.Text = "Search Option:";
			// 
			// btnClose
			// 
			this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnClose.Location = new System.Drawing.Point(817, 32);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size(75, 23);
			this.btnClose.TabIndex = 29;
			this.btnClose.Text = "&Close";
			this.btnClose.UseVisualStyleBackColor = true;
			// 
			// _medDiagnosesListView
			// 
			this._medDiagnosesListView.AllowColumnReorder = true;
			this._medDiagnosesListView.AlternatingBackColor = System.Drawing.Color.FromArgb(245, 245, 254);
			this._medDiagnosesListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader18,
            this.columnHeader20,
            this.columnHeader15});
			this._medDiagnosesListView.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this._medDiagnosesListView.FullRowSelect = true;
			this._medDiagnosesListView.GridLines = true;
			this._medDiagnosesListView.HideSelection = false;
			this._medDiagnosesListView.Location = new System.Drawing.Point(849, 105);
			this._medDiagnosesListView.LockColumnSize = false;
			this._medDiagnosesListView.Margin = new System.Windows.Forms.Padding(4);
			this._medDiagnosesListView.MultiSelect = false;
			this._medDiagnosesListView.Name = "_medDiagnosesListView";
			this._medDiagnosesListView.Size = new System.Drawing.Size(390, 435);
			this._medDiagnosesListView.SortedColumn = 0;
			this._medDiagnosesListView.Sorting = System.Windows.Forms.SortOrder.Ascending;
			this._medDiagnosesListView.TabIndex = 22;
			this._medDiagnosesListView.UseCompatibleStateImageBehavior = false;
			this._medDiagnosesListView.View = System.Windows.Forms.View.Details;
			this._medDiagnosesListView.Visible = false;
			// 
			// columnHeader18
			// 
			this.columnHeader18.Text = "Name";
			this.columnHeader18.Width = 150;
			// 
			// columnHeader20
			// 
			this.columnHeader20.Text = "Status";
			this.columnHeader20.Width = 49;
			// 
			// columnHeader15
			// 
			this.columnHeader15.Text = "Med Count";
			this.columnHeader15.Width = 66;
			// 
			// _medicationSearchResultsListView
			// 
			this._medicationSearchResultsListView.AllowColumnReorder = true;
			this._medicationSearchResultsListView.AlternatingBackColor = System.Drawing.Color.FromArgb(192, 192, 255);
			this._medicationSearchResultsListView.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this._medicationSearchResultsListView.AutoArrange = false;
			this._medicationSearchResultsListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.MedicationName,
            this.Dose,
            this.Note,
            this.CodeDescription,
            this.Copay,
            this.RelativeValue,
            this.Gender});
			this._medicationSearchResultsListView.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this._medicationSearchResultsListView.FullRowSelect = true;
			this._medicationSearchResultsListView.GridLines = true;
			this._medicationSearchResultsListView.HideSelection = false;
			this._medicationSearchResultsListView.Location = new System.Drawing.Point(24, 180);
			this._medicationSearchResultsListView.LockColumnSize = false;
			this._medicationSearchResultsListView.Margin = new System.Windows.Forms.Padding(4);
			this._medicationSearchResultsListView.MultiSelect = false;
			this._medicationSearchResultsListView.Name = "_medicationSearchResultsListView";
			this._medicationSearchResultsListView.OwnerDraw = true;
			this._medicationSearchResultsListView.Size = new System.Drawing.Size(868, 400);
			this._medicationSearchResultsListView.SortedColumn = 0;
			this._medicationSearchResultsListView.Sorting = System.Windows.Forms.SortOrder.Ascending;
			this._medicationSearchResultsListView.TabIndex = 17;
			this._medicationSearchResultsListView.UseCompatibleStateImageBehavior = false;
			this._medicationSearchResultsListView.View = System.Windows.Forms.View.Details;
			// 
			// MedicationName
			// 
			this.MedicationName.Text = "";
			// 
			// Dose
			// 
			this.Dose.Text = "Dose";
			this.Dose.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.Dose.Width = 200;
			// 
			// Note
			// 
			this.Note.Text = "Note";
			this.Note.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.Note.Width = 188;
			// 
			// CodeDescription
			// 
			this.CodeDescription.Text = "Code Description";
			this.CodeDescription.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.CodeDescription.Width = 160;
			// 
			// Copay
			// 
			this.Copay.Text = "Copay";
			this.Copay.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// RelativeValue
			// 
			this.RelativeValue.Text = "Relative Value";
			this.RelativeValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.RelativeValue.Width = 120;
			// 
			// Gender
			// 
			this.Gender.Text = "Gender";
			this.Gender.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// frmFormulary
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(8F, 16F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(904, 593);
			this.Controls.Add(this.btnClose);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.chkGeneric);
			this.Controls.Add(this.chkBrandName);
			this.Controls.Add(this.txtSearchingMedName);
			this.Controls.Add(this._medicationSearchButton);
			this.Controls.Add(this._medDiagnosesListView);
			this.Controls.Add(this.cboFormularyPlan);
			this.Controls.Add(this.label21);
			this.Controls.Add(this._medicationSearchResultsListView);
			this.Name = "frmFormulary";
			this.Text = "Formulary";
			this.Load += new System.EventHandler(this.frmFormulary_Load);
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion

    /// <summary>
    /// Leaves m_PersonID null, so the PersonID property must be set before the form loads or Search
    /// will refuse to run.
    /// </summary>
    public frmFormulary()
    {
      InitializeComponent();
      SetFormColors();
      m_FormMedLoader = new FormularyMedicationLoader();
    }
    public frmFormulary(string PersonID)
    {
      InitializeComponent();
      m_PersonID = PersonID;
      SetFormColors();
      m_FormMedLoader = new FormularyMedicationLoader();
    }

    #region gets setters
    public string PersonID
    {
      get
      {
        return m_PersonID;
      }
      set
      {
        m_PersonID = value;
      }
    }
    #endregion

    /// <summary>
    /// Fills the plan combo from FormularyLoader.GetByPersonID and appends items without clearing
    /// the combo first. A null result leaves the combo empty and m_FormularyPlanList null.
    /// </summary>
    private void PupulatePlan()
    {
      FormularyLoader fl = new FormularyLoader();
      m_FormularyPlanList = fl.GetByPersonID(m_PersonID);
      if (m_FormularyPlanList == null)
      {
        return;
      }
      for (int i = 0; i < m_FormularyPlanList.Count; i++)
      {
        Formulary plan = m_FormularyPlanList[i];
        cboFormularyPlan.Items.Add(plan.PolicyName);
      }
      // With exactly one plan it is preselected. The combo is Sorted, so index 0 is that single
      // entry.
      if (m_FormularyPlanList.Count == 1)
      {
        cboFormularyPlan.SelectedIndex = 0;
      }
    }
    /// <summary>
    /// Rebuilds the results list from MedList, dropping exact duplicates and placing rows under one
    /// ListView group per medication name. A new group starts only when the name differs from the
    /// previously kept row. Equal names must therefore be adjacent in MedList to share a group, and
    /// a name that reappears later gets a second group with the same name.
    /// </summary>
    void PopulateMedicationList(List<FormularyMedication> MedList)
    {
      this.Cursor = Cursors.WaitCursor;
      _medicationSearchResultsListView.Items.Clear();
      _medicationSearchResultsListView.Groups.Clear();
      _medicationSearchResultsListView.BeginUpdate();

      string templatename = "";
      // j is the index of the most recently added group, and lastindex is where the duplicate scan
      // starts.
      int j = -1;
      int lastindex = 0;
      for (int i = 0; i < MedList.Count; i++)
      {
        bool isdup = false;
        FormularyMedication onemed = (FormularyMedication)MedList[i];

        // A row is a duplicate when another row from lastindex onward matches it on every shown
        // field plus Form. It is then skipped, and the scan start moves to the match. Example: for
        // [A, B, A2] with A2 equal to A, A is skipped (match at 2, so lastindex = 2). B finds no
        // match from 2 on and is kept. A2 meets only itself and is kept, so the last copy
        // survives.
        for (int k = lastindex; k < MedList.Count; k++)
        {
          FormularyMedication onemed2 = (FormularyMedication)MedList[k];
          if ((k != i) && (onemed2.MedicationName == onemed.MedicationName) && (onemed2.Dose == onemed.Dose) && (onemed2.Form == onemed.Form) && (onemed2.Note == onemed.Note) &&
          (onemed2.CodeDescription == onemed.CodeDescription) && (onemed2.Copay == onemed.Copay) &&
          (onemed2.RelativeValue == onemed.RelativeValue) && (onemed2.Gender == onemed.Gender))
          {
            isdup = true;
            lastindex = k;
            break;
          }
        }
        if (!isdup)
        {
          if (templatename != onemed.MedicationName)
          {
            ListViewGroup group = new ListViewGroup(onemed.MedicationName);
            group.Name = onemed.MedicationName;
            group.Tag = onemed.MedicationName;
            group.Header = onemed.MedicationName;
            Trace.WriteLine("newgroup " + (object)group);
            _medicationSearchResultsListView.Groups.Add(group);
            j++;
          }
          // Column 0 is blank because the medication name already appears as the group header, and
          // dose and form are joined into one cell.
          ListViewItem li = new ListViewItem(new string[7] { "",
            String.Format("{0} {1}",onemed.Dose,onemed.Form),
            onemed.Note,
            onemed.CodeDescription, onemed.Copay,
            onemed.RelativeValue, onemed.Gender }, 0);
          // Needed so the per-cell ForeColor set below takes effect instead of the item's own
          // style.
          li.UseItemStyleForSubItems = false;
          li.Tag = onemed;
          li.Group = _medicationSearchResultsListView.Groups[j];
          // SubItems[3] is the Code Description cell, coloured by Status: 2 gives black, below 2
          // gives red, above 2 gives green.
          if (onemed.Status == 2)
          {
            li.SubItems[3].ForeColor = Color.Black;
          }
          else
          {
            li.SubItems[3].ForeColor = (onemed.Status < 2 ? Color.Red : Color.Green);
          }

          _medicationSearchResultsListView.Items.Add(li);
          Trace.WriteLine((_medicationSearchResultsListView.Groups[j]).Items.Count.ToString());
          templatename = onemed.MedicationName;
        }
      }
      _medicationSearchResultsListView.EndUpdate();
      _medicationSearchResultsListView.Refresh();
      this.Cursor = Cursors.Default;
    }

    private void frmFormulary_Load(object sender, System.EventArgs e)
    {
      SetFormColors();
      PupulatePlan();
    }

    /// <summary>
    /// Fills the whole client area with a vertical gradient and does not call the base method, so
    /// this replaces the default background fill. A drawing exception is caught, leaving that paint
    /// pass without a background.
    /// </summary>
    protected override void OnPaintBackground(PaintEventArgs e)
    {
      try
      {
        LinearGradientBrush gradientBrush = new LinearGradientBrush(this.ClientRectangle, m_BackgroundColor, m_ForegroundColor, LinearGradientMode.Vertical);
        e.Graphics.FillRectangle(gradientBrush, this.ClientRectangle);
        gradientBrush.Dispose();
      }
      catch (Exception)
      {
      }
    }
    /// <summary>
    /// Set control colors.
    /// </summary>
    public void SetFormColors()
    {
      // Runs from both the constructor and the Load handler, and any failure is rethrown wrapped
      // in a fixed message.
      try
      {
        _medDiagnosesListView.ShowGroups = true;
        _medicationSearchResultsListView.AlternatingBackColor = Color.FromArgb(241, 245, 250);
      }
      catch (Exception ex)
      {
        throw new Exception("Failed to set control colors.", ex);
      }
    }
    private void _medicationSearchButton_Click(object sender, System.EventArgs e)
    {
      // Each check stops the search with a message, in this order: person ID, loaded plans, a
      // selected plan, a non-blank name, and at least one search option.
      if (string.IsNullOrEmpty(m_PersonID))
      {
        MessageBox.Show("Invalid Person ID...", "Formulary Search");
        return;
      }
      if (m_FormularyPlanList == null)
      {
        MessageBox.Show("Formulary Plan data is missing.", "Formulary Search");
        return;
      }
      if ((cboFormularyPlan.SelectedItem == null) || (cboFormularyPlan.SelectedItem.ToString().Trim() == ""))
      {
        MessageBox.Show("Please select a Formulary Description.", "Formulary Search");
        return;
      }
      if (txtSearchingMedName.Text.Trim().Length <= 0)
      {
        MessageBox.Show("Please enter Medication Name to search for.", "Formulary Search");
        return;
      }
      if ((!chkBrandName.Checked) && (!chkGeneric.Checked))
      {
        MessageBox.Show("Please specify at least one search option.", "Formulary Search");
        return;
      }

      string medname = txtSearchingMedName.Text;
      string formpolicy = cboFormularyPlan.SelectedItem.ToString();
      string foupid = "";
      int i;
      // The first plan whose PolicyName equals the selection supplies the ID, so when two plans
      // share a name the earlier one is searched. No match ends the search without a message.
      for (i = 0; i < m_FormularyPlanList.Count; i++)
      {
        if (m_FormularyPlanList[i].PolicyName == formpolicy)
        {
          foupid = m_FormularyPlanList[i].FormularyID;
          break;
        }
      }
      if (foupid == "")
      {
        return;
      }

      this.Cursor = Cursors.WaitCursor;
      List<FormularyMedication> medlist = null;

      // With both boxes checked, the combined name lookup is used; otherwise the checked box picks
      // the brand-only or generic-only lookup. The earlier option check guarantees one branch
      // runs.
      if (chkBrandName.Checked && chkGeneric.Checked)
      {
        medlist = m_FormMedLoader.GetByFormularyIDAndName(foupid, medname);
      }
      else if (chkBrandName.Checked)
      {
        medlist = m_FormMedLoader.GetByFormularyIDAndBrandName(foupid, medname);
      }
      else if (chkGeneric.Checked)
      {
        medlist = m_FormMedLoader.GetByFormularyIDAndGenericName(foupid, medname);
      }
      // A null result leaves the previous rows in place.
      if (medlist != null)
      {
        PopulateMedicationList(medlist);
      }
      this.Cursor = Cursors.Default;
    }


    /// <summary>
    /// Clears the listed items, but not their groups, so the shown rows never come from the other
    /// option. The next search rebuilds the groups.
    /// </summary>
    private void chkBrandName_CheckedChanged(object sender, System.EventArgs e)
    {
      if (_medicationSearchResultsListView.Items.Count > 0)
      {
        _medicationSearchResultsListView.Items.Clear();
      }
    }

    private void chkGeneric_CheckedChanged(object sender, System.EventArgs e)
    {
      if (_medicationSearchResultsListView.Items.Count > 0)
      {
        _medicationSearchResultsListView.Items.Clear();
      }
    }
	}
}

/*
 * Shows one stress test's summary and lets the user edit its review fields: requester, technician,
 * reviewer, supervising physician, sign state and interpretation text. The constructor or SetData
 * binds the host IQmarkStress, its report and its stress configuration. The Load handler then
 * scales fonts and layout for the screen DPI, fills the controls from that data, applies
 * permissions, and only after that attaches the change handlers. Each later edit raises
 * RptDataChanged and sets the dirty flag that UpdateData checks before copying control values
 * back. DrawCoverPage paints the summary grid on the panel, and the print methods reuse it to lay
 * out printed pages.
 */
using System;
using System.Drawing;
using Microsoft.Win32;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Printing;
using System.Text;

namespace DORDEREX.Stress
{
	public class SummaryCtrl : System.Windows.Forms.UserControl
	{
		#region Data members 
		/// <summary>
		/// Host object supplying name lists, current names, permissions, configuration and the
		/// report; while it is null, painting does nothing and Load leaves the controls empty.
		/// </summary>
		IQmarkStress		m_IQmarkStress;
		
		string				m_strFullDisclosureFile;
		/// <summary>
		/// Report shown and edited here; it is re-read from the host after the review dialog closes
		/// with OK.
		/// </summary>
		StressReport		m_StressReport;
		StressConfig		m_StressConfig;
		/// <summary>
		/// Selected profile of m_StressConfig; its StSettings choose the units for ST level and
		/// slope in DrawCoverPage, so it is reassigned whenever the configuration is replaced.
		/// </summary>
		StressProfile		m_CurProfile;

		/// <summary>
		/// Dirty flag, set by every change handler and checked by UpdateData; the host can clear it
		/// through ReportDataChanged.
		/// </summary>
		bool				m_ReportDataChanged;
		/// <summary>
		/// Set only by OR-ing in the review dialog's result; this control never clears it.
		/// </summary>
		bool				m_ReportDataSaved;

		/// <summary>
		/// Holds the DPI read in InitData and converts design-time sizes and offsets into device
		/// units for fonts, controls and the panel inset.
		/// </summary>
		Scaling				m_Scaling;
		/// <summary>
		/// The four fonts are created in InitData and disposed in Dispose.
		/// </summary>
		System.Drawing.Font m_ButtonFont;
		System.Drawing.Font m_Font;
		System.Drawing.Font m_HeaderFont;
		System.Drawing.Font m_DemoFont;
		/// <summary>
		/// Watermark brush, created on the first demo-report draw and reused on every later draw
		/// until Dispose.
		/// </summary>
		LinearGradientBrush m_DemoLinGrBrush;
		
		private System.Windows.Forms.TextBox			ProtocolEdit;
		private System.Windows.Forms.Label				ProtocolLabel;
		private System.Windows.Forms.TextBox			TestTypeEdit;
		private System.Windows.Forms.Label				TestTypeLabel;
		private System.Windows.Forms.Button				TestData;
		private System.Windows.Forms.Button				Settings;
		private System.Windows.Forms.Button				DeleteEcg;
		private System.Windows.Forms.Button				ReviewDetails;
		private System.Windows.Forms.Label				SupervisingPhysicianLabel;
		private System.Windows.Forms.CheckBox			SignCheck;
		private System.Windows.Forms.TextBox			ReviewDate;
		private System.Windows.Forms.Label				ReviewDataLabel;
		private System.Windows.Forms.Label				ReviewedByLabel;
		private System.Windows.Forms.ComboBox			TechnicianCombo;
		private System.Windows.Forms.Label				TechnicianLabel;
		private System.Windows.Forms.ComboBox			ReviewedByCombo;
		private System.Windows.Forms.ComboBox			SupervisingPhysicianCombo;
		private System.Windows.Forms.Label				InterpretationLabel;
		private System.Windows.Forms.TextBox			InterpretationEdit;
		private System.Windows.Forms.Panel				SummaryPanel;
		private System.Windows.Forms.Button				ReAnalyze;
		private System.Windows.Forms.TextBox			ReviewedBy;
		private System.Windows.Forms.Label				RequestedByLabel;
		private System.Windows.Forms.ComboBox			RequestedByCombo;
		private System.ComponentModel.IContainer components;

		#endregion

		#region Events

		/// <summary>
		/// Raised on every user edit, dialog change or reanalysis.
		/// </summary>
		public event EventHandler RptDataChanged = null;
		/// <summary>
		/// Raised only after the settings dialog returns OK with changes and the new configuration
		/// has been saved.
		/// </summary>
		public event EventHandler SettingChanged = null;

		#endregion

		#region Construction
		/// <summary>
		/// Creates the control with no data bound; Load then skips filling, and painting does
		/// nothing until SetData is called.
		/// </summary>
		public SummaryCtrl()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
			m_Scaling = new Scaling();
		}

		/// <summary>
		/// Binds the data immediately, so the Load handler can fill the controls.
		/// </summary>
		public SummaryCtrl(IQmarkStress Iqms)
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
			m_Scaling = new Scaling();
			SetData(Iqms);
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Besides the designer components, releases the fonts and the watermark brush that
			// this control created itself.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
				if (m_ButtonFont != null)
				{
					m_ButtonFont.Dispose();
				}
				if (m_Font != null)
				{
					m_Font.Dispose();
				}
				if (m_HeaderFont != null)
				{
					m_HeaderFont.Dispose();
				}
				if (m_DemoFont != null)
				{
					m_DemoFont.Dispose();
				}
				if (m_DemoLinGrBrush != null)
				{
					m_DemoLinGrBrush.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		#endregion

		#region Methods

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.ProtocolEdit = new System.Windows.Forms.TextBox();
			this.ProtocolLabel = new System.Windows.Forms.Label();
			this.TestTypeEdit = new System.Windows.Forms.TextBox();
			this.TestTypeLabel = new System.Windows.Forms.Label();
			this.TestData = new System.Windows.Forms.Button();
			this.Settings = new System.Windows.Forms.Button();
			this.DeleteEcg = new System.Windows.Forms.Button();
			this.ReviewDetails = new System.Windows.Forms.Button();
			this.SupervisingPhysicianLabel = new System.Windows.Forms.Label();
			this.SignCheck = new System.Windows.Forms.CheckBox();
			this.ReviewDate = new System.Windows.Forms.TextBox();
			this.ReviewDataLabel = new System.Windows.Forms.Label();
			this.ReviewedByLabel = new System.Windows.Forms.Label();
			this.TechnicianCombo = new System.Windows.Forms.ComboBox();
			this.TechnicianLabel = new System.Windows.Forms.Label();
			this.ReviewedByCombo = new System.Windows.Forms.ComboBox();
			this.SupervisingPhysicianCombo = new System.Windows.Forms.ComboBox();
			this.InterpretationLabel = new System.Windows.Forms.Label();
			this.InterpretationEdit = new System.Windows.Forms.TextBox();
			this.SummaryPanel = new System.Windows.Forms.Panel();
			this.ReAnalyze = new System.Windows.Forms.Button();
			this.ReviewedBy = new System.Windows.Forms.TextBox();
			this.RequestedByLabel = new System.Windows.Forms.Label();
			this.RequestedByCombo = new System.Windows.Forms.ComboBox();
			this.SuspendLayout();
			// 
			// ProtocolEdit
			// 
			this.ProtocolEdit.Location = new System.Drawing.Point(780, 4);
			this.ProtocolEdit.Name = "ProtocolEdit";
			this.ProtocolEdit.ReadOnly = true;
			this.ProtocolEdit.Size = new System.Drawing.Size(216, 21);
			this.ProtocolEdit.TabIndex = 13;
			// 
			// ProtocolLabel
			// 
			this.ProtocolLabel.AutoSize = true;
			this.ProtocolLabel.Location = new System.Drawing.Point(710, 8);
			this.ProtocolLabel.Name = "ProtocolLabel";
			this.ProtocolLabel.Size = new System.Drawing.Size(52, 15);
			this.ProtocolLabel.TabIndex = 12;
			this.ProtocolLabel.Text = "Protocol";
			// 
			// TestTypeEdit
			// 
			this.TestTypeEdit.Location = new System.Drawing.Point(780, 33);
			this.TestTypeEdit.Name = "TestTypeEdit";
			this.TestTypeEdit.ReadOnly = true;
			this.TestTypeEdit.Size = new System.Drawing.Size(216, 21);
			this.TestTypeEdit.TabIndex = 15;
			// 
			// TestTypeLabel
			// 
			this.TestTypeLabel.AutoSize = true;
			this.TestTypeLabel.Location = new System.Drawing.Point(710, 36);
			this.TestTypeLabel.Name = "TestTypeLabel";
			this.TestTypeLabel.Size = new System.Drawing.Size(60, 15);
			this.TestTypeLabel.TabIndex = 14;
			this.TestTypeLabel.Text = "Test Type";
			// 
			// TestData
			// 
			this.TestData.Location = new System.Drawing.Point(474, 64);
			this.TestData.Name = "TestData";
			this.TestData.Size = new System.Drawing.Size(120, 24);
			this.TestData.TabIndex = 17;
			this.TestData.Text = "T&est Data";
			this.TestData.Click += new System.EventHandler(this.TestData_Click);
			// 
			// Settings
			// 
			this.Settings.Location = new System.Drawing.Point(742, 64);
			this.Settings.Name = "Settings";
			this.Settings.Size = new System.Drawing.Size(120, 24);
			this.Settings.TabIndex = 19;
			this.Settings.Text = "&Settings";
			this.Settings.Click += new System.EventHandler(this.Settings_Click);
			// 
			// DeleteEcg
			// 
			this.DeleteEcg.Location = new System.Drawing.Point(876, 64);
			this.DeleteEcg.Name = "DeleteEcg";
			this.DeleteEcg.Size = new System.Drawing.Size(120, 24);
			this.DeleteEcg.TabIndex = 20;
			this.DeleteEcg.Text = "&Delete ECG";
			this.DeleteEcg.Visible = false;
			this.DeleteEcg.Click += new System.EventHandler(this.DeleteEcg_Click);
			// 
			// ReviewDetails
			// 
			this.ReviewDetails.Location = new System.Drawing.Point(340, 64);
			this.ReviewDetails.Name = "ReviewDetails";
			this.ReviewDetails.Size = new System.Drawing.Size(120, 24);
			this.ReviewDetails.TabIndex = 16;
			this.ReviewDetails.Text = "&Review Details";
			this.ReviewDetails.Click += new System.EventHandler(this.ReviewDetails_Click);
			// 
			// SupervisingPhysicianLabel
			// 
			this.SupervisingPhysicianLabel.AutoSize = true;
			this.SupervisingPhysicianLabel.Location = new System.Drawing.Point(340, 36);
			this.SupervisingPhysicianLabel.Name = "SupervisingPhysicianLabel";
			this.SupervisingPhysicianLabel.Size = new System.Drawing.Size(128, 15);
			this.SupervisingPhysicianLabel.TabIndex = 10;
			this.SupervisingPhysicianLabel.Text = "Supervising Physician";
			// 
			// SignCheck
			// 
			this.SignCheck.AutoSize = true;
			this.SignCheck.Location = new System.Drawing.Point(222, 64);
			this.SignCheck.Name = "SignCheck";
			this.SignCheck.Size = new System.Drawing.Size(51, 19);
			this.SignCheck.TabIndex = 7;
			this.SignCheck.Text = "Sign";
			// 
			// ReviewDate
			// 
			this.ReviewDate.Location = new System.Drawing.Point(104, 63);
			this.ReviewDate.Name = "ReviewDate";
			this.ReviewDate.ReadOnly = true;
			this.ReviewDate.Size = new System.Drawing.Size(108, 21);
			this.ReviewDate.TabIndex = 6;
			// 
			// ReviewDataLabel
			// 
			this.ReviewDataLabel.AutoSize = true;
			this.ReviewDataLabel.Location = new System.Drawing.Point(8, 64);
			this.ReviewDataLabel.Name = "ReviewDataLabel";
			this.ReviewDataLabel.Size = new System.Drawing.Size(76, 15);
			this.ReviewDataLabel.TabIndex = 5;
			this.ReviewDataLabel.Text = "Review Date";
			// 
			// ReviewedByLabel
			// 
			this.ReviewedByLabel.AutoSize = true;
			this.ReviewedByLabel.Location = new System.Drawing.Point(8, 36);
			this.ReviewedByLabel.Name = "ReviewedByLabel";
			this.ReviewedByLabel.Size = new System.Drawing.Size(77, 15);
			this.ReviewedByLabel.TabIndex = 2;
			this.ReviewedByLabel.Text = "Reviewed By";
			// 
			// TechnicianCombo
			// 
			this.TechnicianCombo.Location = new System.Drawing.Point(474, 4);
			this.TechnicianCombo.Name = "TechnicianCombo";
			this.TechnicianCombo.Size = new System.Drawing.Size(216, 23);
			this.TechnicianCombo.TabIndex = 9;
			// 
			// TechnicianLabel
			// 
			this.TechnicianLabel.AutoSize = true;
			this.TechnicianLabel.Location = new System.Drawing.Point(340, 8);
			this.TechnicianLabel.Name = "TechnicianLabel";
			this.TechnicianLabel.Size = new System.Drawing.Size(67, 15);
			this.TechnicianLabel.TabIndex = 8;
			this.TechnicianLabel.Text = "Technician";
			// 
			// ReviewedByCombo
			// 
			this.ReviewedByCombo.Location = new System.Drawing.Point(104, 33);
			this.ReviewedByCombo.Name = "ReviewedByCombo";
			this.ReviewedByCombo.Size = new System.Drawing.Size(216, 23);
			this.ReviewedByCombo.TabIndex = 4;
			// 
			// SupervisingPhysicianCombo
			// 
			this.SupervisingPhysicianCombo.Location = new System.Drawing.Point(474, 33);
			this.SupervisingPhysicianCombo.Name = "SupervisingPhysicianCombo";
			this.SupervisingPhysicianCombo.Size = new System.Drawing.Size(216, 23);
			this.SupervisingPhysicianCombo.TabIndex = 11;
			// 
			// InterpretationLabel
			// 
			this.InterpretationLabel.Location = new System.Drawing.Point(8, 468);
			this.InterpretationLabel.Name = "InterpretationLabel";
			this.InterpretationLabel.Size = new System.Drawing.Size(72, 20);
			this.InterpretationLabel.TabIndex = 22;
			this.InterpretationLabel.Text = "Summary:";
			// 
			// InterpretationEdit
			// 
			this.InterpretationEdit.Location = new System.Drawing.Point(76, 468);
			this.InterpretationEdit.MaxLength = 1024;
			this.InterpretationEdit.Multiline = true;
			this.InterpretationEdit.Name = "InterpretationEdit";
			this.InterpretationEdit.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.InterpretationEdit.Size = new System.Drawing.Size(920, 104);
			this.InterpretationEdit.TabIndex = 23;
			// 
			// SummaryPanel
			// 
			this.SummaryPanel.BackColor = System.Drawing.Color.WhiteSmoke;
			this.SummaryPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.SummaryPanel.Location = new System.Drawing.Point(8, 96);
			this.SummaryPanel.Name = "SummaryPanel";
			this.SummaryPanel.Size = new System.Drawing.Size(988, 360);
			this.SummaryPanel.TabIndex = 21;
			this.SummaryPanel.Paint += new System.Windows.Forms.PaintEventHandler(this.SummaryPanel_Paint);
			// 
			// ReAnalyze
			// 
			this.ReAnalyze.Location = new System.Drawing.Point(608, 64);
			this.ReAnalyze.Name = "ReAnalyze";
			this.ReAnalyze.Size = new System.Drawing.Size(120, 24);
			this.ReAnalyze.TabIndex = 18;
			this.ReAnalyze.Text = "Re-&analyze";
			this.ReAnalyze.Click += new System.EventHandler(this.ReAnalyze_Click);
			// 
			// ReviewedBy
			// 
			this.ReviewedBy.Location = new System.Drawing.Point(104, 33);
			this.ReviewedBy.Name = "ReviewedBy";
			this.ReviewedBy.ReadOnly = true;
			this.ReviewedBy.Size = new System.Drawing.Size(216, 21);
			this.ReviewedBy.TabIndex = 3;
			this.ReviewedBy.Visible = false;
			// 
			// RequestedByLabel
			// 
			this.RequestedByLabel.AutoSize = true;
			this.RequestedByLabel.Location = new System.Drawing.Point(8, 8);
			this.RequestedByLabel.Name = "RequestedByLabel";
			this.RequestedByLabel.Size = new System.Drawing.Size(84, 15);
			this.RequestedByLabel.TabIndex = 0;
			this.RequestedByLabel.Text = "Requested By";
			// 
			// RequestedByCombo
			// 
			this.RequestedByCombo.FormattingEnabled = true;
			this.RequestedByCombo.Location = new System.Drawing.Point(104, 4);
			this.RequestedByCombo.Name = "RequestedByCombo";
			this.RequestedByCombo.Size = new System.Drawing.Size(216, 23);
			this.RequestedByCombo.TabIndex = 1;
			// 
			// SummaryCtrl
			// 
			this.Controls.Add(this.RequestedByCombo);
			this.Controls.Add(this.RequestedByLabel);
			this.Controls.Add(this.ReviewedBy);
			this.Controls.Add(this.ReAnalyze);
			this.Controls.Add(this.SummaryPanel);
			this.Controls.Add(this.InterpretationEdit);
			this.Controls.Add(this.InterpretationLabel);
			this.Controls.Add(this.SupervisingPhysicianCombo);
			this.Controls.Add(this.ReviewedByCombo);
			this.Controls.Add(this.ProtocolEdit);
			this.Controls.Add(this.ProtocolLabel);
			this.Controls.Add(this.TestTypeEdit);
			this.Controls.Add(this.TestTypeLabel);
			this.Controls.Add(this.TestData);
			this.Controls.Add(this.Settings);
			this.Controls.Add(this.DeleteEcg);
			this.Controls.Add(this.ReviewDetails);
			this.Controls.Add(this.SupervisingPhysicianLabel);
			this.Controls.Add(this.SignCheck);
			this.Controls.Add(this.ReviewDate);
			this.Controls.Add(this.ReviewDataLabel);
			this.Controls.Add(this.ReviewedByLabel);
			this.Controls.Add(this.TechnicianCombo);
			this.Controls.Add(this.TechnicianLabel);
			this.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Name = "SummaryCtrl";
			this.Size = new System.Drawing.Size(1008, 588);
			this.Load += new System.EventHandler(this.SummaryCtrl_Load);
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion 

		/// <summary>
		/// Reads the vertical DPI from a temporary Graphics object and builds Arial fonts scaled
		/// for it. It rescales every control with the button font, then realigns the input columns
		/// to the scaled label widths. This must run before any painting, because DrawCoverPage
		/// uses these fonts and m_Scaling.Dpi.
		/// </summary>
		private void InitData()
		{
			Graphics g = this.CreateGraphics();
			float dpi = g.DpiY;
			// The Graphics object is needed only for its DPI value, so it is released right away.
			g.Dispose();
			g = null;
			m_Scaling.Dpi = dpi;
			m_ButtonFont = new System.Drawing.Font("Arial", m_Scaling.ScaleFontHeight(10.0F), FontStyle.Regular);
			m_Font = new System.Drawing.Font("Arial", m_Scaling.ScaleFontHeight(9.5F), FontStyle.Regular);
			m_HeaderFont = new System.Drawing.Font("Arial", m_Scaling.ScaleFontHeight(10.0F), FontStyle.Bold);
			m_DemoFont = new System.Drawing.Font("Arial", m_Scaling.ScaleFontHeight(28.0F), FontStyle.Italic);

			m_Scaling.ScaleControl(ProtocolEdit, m_ButtonFont);
			m_Scaling.ScaleControl(ProtocolLabel, m_ButtonFont);
			m_Scaling.ScaleControl(TestTypeEdit, m_ButtonFont);
			m_Scaling.ScaleControl(TestTypeLabel, m_ButtonFont);
			m_Scaling.ScaleControl(TestData, m_ButtonFont);
			m_Scaling.ScaleControl(Settings, m_ButtonFont);
			m_Scaling.ScaleControl(ReAnalyze, m_ButtonFont);
			m_Scaling.ScaleControl(DeleteEcg, m_ButtonFont);
			m_Scaling.ScaleControl(ReviewDetails, m_ButtonFont);
			m_Scaling.ScaleControl(SupervisingPhysicianLabel, m_ButtonFont);
			m_Scaling.ScaleControl(SignCheck, m_ButtonFont);
			m_Scaling.ScaleControl(ReviewDate, m_ButtonFont);
			m_Scaling.ScaleControl(ReviewDataLabel, m_ButtonFont);
			m_Scaling.ScaleControl(ReviewedByLabel, m_ButtonFont);
			m_Scaling.ScaleControl(TechnicianCombo, m_ButtonFont);
			m_Scaling.ScaleControl(TechnicianLabel, m_ButtonFont);
			m_Scaling.ScaleControl(ReviewedByCombo, m_ButtonFont);
			m_Scaling.ScaleControl(ReviewedBy, m_ButtonFont);
			m_Scaling.ScaleControl(SupervisingPhysicianCombo, m_ButtonFont);
			m_Scaling.ScaleControl(RequestedByCombo, m_ButtonFont);
			m_Scaling.ScaleControl(RequestedByLabel, m_ButtonFont);
			m_Scaling.ScaleControl(SummaryPanel, m_ButtonFont);
			m_Scaling.ScaleControl(InterpretationLabel, m_ButtonFont);
			m_Scaling.ScaleControl(InterpretationEdit, m_ButtonFont);

			// After scaling, label widths change, so the first input column starts 2 scaled units
			// right of the Requested By label. The other first-column inputs share that left edge,
			// so they stay aligned.
			RequestedByCombo.Left = RequestedByLabel.Left + RequestedByLabel.Width + m_Scaling.ScaleX(2);
			ReviewedBy.Left = RequestedByCombo.Left;
			ReviewedByCombo.Left = RequestedByCombo.Left;
			ReviewDate.Left = RequestedByCombo.Left;
			// The sign check box follows the review date box with a 10 unit gap.
			SignCheck.Left = ReviewDate.Left + ReviewDate.Width + m_Scaling.ScaleX(10);
			// The second input column is aligned the same way, keyed to the supervising physician
			// label, which is presumably the widest label in that column.
			SupervisingPhysicianCombo.Left = SupervisingPhysicianLabel.Left + SupervisingPhysicianLabel.Width + m_Scaling.ScaleX(2);
			TechnicianCombo.Left = SupervisingPhysicianCombo.Left;
		}

		/// <summary>
		/// Binds the host and uses the host's own report. It must be called before Load for the
		/// controls to be filled.
		/// </summary>
		internal void SetData(IQmarkStress Iqms)
		{
			m_IQmarkStress = Iqms;
			m_strFullDisclosureFile = Iqms.FullDisclosureFilePath;
			m_StressReport = m_IQmarkStress.StressReport;
			m_StressConfig = m_IQmarkStress.StressConfig;
			m_CurProfile = m_StressConfig.SelectedProfile;
		}

		/// <summary>
		/// Same as the other overload, but displays and edits the given report instead of the
		/// host's report. Lists, names and configuration still come from the host.
		/// </summary>
		internal void SetData(IQmarkStress Iqms, StressReport Rpt)
		{
			m_IQmarkStress = Iqms;
			m_strFullDisclosureFile = Iqms.FullDisclosureFilePath;
			m_StressReport = Rpt;
			m_StressConfig = m_IQmarkStress.StressConfig;
			m_CurProfile = m_StressConfig.SelectedProfile;
		}

		/// <summary>
		/// Runs InitData even in design mode, then fills the controls only when data is bound and
		/// the control is not in the designer.
		/// </summary>
		private void SummaryCtrl_Load(object sender, System.EventArgs e)
		{
			InitData();
			if(!DesignMode && m_IQmarkStress != null)
			{
				InterpretationEdit.Text = m_StressReport.Interpretation;

				foreach(string name in m_IQmarkStress.RequestedByList)
				{
					RequestedByCombo.Items.Add(name);
				}
				foreach(string name in m_IQmarkStress.ReviewedByList)
				{
					ReviewedByCombo.Items.Add(name);
				}
				foreach(string name in m_IQmarkStress.TechnicianList)
				{
					TechnicianCombo.Items.Add(name);
				}
				foreach(string name in m_IQmarkStress.SupervisingPhysicianList)
				{
					SupervisingPhysicianCombo.Items.Add(name);
				}

				TestTypeEdit.Text = m_StressReport.TestData.TestType.ToString();
				ProtocolEdit.Text = m_StressReport.TestData.Protocol.ToString();

				// These assignments happen before the change handlers are attached, so loading
				// values does not raise RptDataChanged or mark the report dirty.
				RequestedByCombo.Text = m_IQmarkStress.RequestedBy;
				TechnicianCombo.Text = m_IQmarkStress.TechnicianName;
				ReviewedByCombo.Text = m_IQmarkStress.ReviewedBy;
				// The read-only reviewer box and the reviewer combo get the same value;
				// ApplyUserPermissions shows only one of them.
				ReviewedBy.Text = m_IQmarkStress.ReviewedBy;
				SupervisingPhysicianCombo.Text = m_IQmarkStress.SupervisingPhysician;

				// A signed report shows the box checked and locked. ApplyUserPermissions runs
				// afterward and reassigns Enabled from the host's Signed flag and sign permission.
				if(m_StressReport.Signed)
				{
					SignCheck.Checked = m_StressReport.Signed;
					SignCheck.Enabled = false;
				}
				// The review date is shown only when the report names a reviewer, and the value
				// comes from the host's ReviewedDate.
				if(m_StressReport.ReviewedBy != string.Empty)
				{
					ReviewDate.Text = m_IQmarkStress.ReviewedDate.ToShortDateString();
				}
				// DropDownList limits each combo to its list items, so free-text names cannot be
				// typed.
				if(!m_IQmarkStress.EnableComboEdit)
				{
					RequestedByCombo.DropDownStyle
						= ReviewedByCombo.DropDownStyle
						= TechnicianCombo.DropDownStyle
						= SupervisingPhysicianCombo.DropDownStyle
						= ComboBoxStyle.DropDownList;
				}
				ApplyUserPermissions();
				
				// Handlers are attached last so the programmatic fill above does not count as an
				// edit. Each combo listens to both TextChanged and SelectedValueChanged, so a
				// single pick from the list can raise RptDataChanged more than once.
				ReviewedByCombo.SelectedValueChanged += new System.EventHandler(this.ReviewedByCombo_SelectedValueChanged);
				ReviewedByCombo.TextChanged += new System.EventHandler(this.ReviewedByCombo_SelectedValueChanged);
				SignCheck.CheckedChanged += new System.EventHandler(this.SignCheck_CheckedChanged);
				TechnicianCombo.TextChanged += new System.EventHandler(this.TechnicianCombo_SelectedValueChanged);
				TechnicianCombo.SelectedValueChanged += new System.EventHandler(this.TechnicianCombo_SelectedValueChanged);
				SupervisingPhysicianCombo.TextChanged += new System.EventHandler(this.SupervisingPhysicianCombo_SelectedValueChanged);
				SupervisingPhysicianCombo.SelectedValueChanged += new System.EventHandler(this.SupervisingPhysicianCombo_SelectedValueChanged);
				RequestedByCombo.TextChanged += new System.EventHandler(this.RequestedByCombo_SelectedValueChanged);
				RequestedByCombo.SelectedValueChanged += new System.EventHandler(this.RequestedByCombo_SelectedValueChanged);
				InterpretationEdit.TextChanged += new System.EventHandler(this.InterpretationEdit_TextChanged);
			}
		}

		public bool ReviewDetailsVisible
		{
			get { return ReviewDetails.Visible; }
			set { ReviewDetails.Visible = value; }
		}

		/// <summary>
		/// The host can reset this after saving, so later edits are detected afresh.
		/// </summary>
		public bool ReportDataChanged
		{
			get { return m_ReportDataChanged; }
			set { m_ReportDataChanged = value; }
		}

		public bool ReportDataSaved
		{
			get { return m_ReportDataSaved; }
		}

		/// <summary>
		/// Copies the control values into the host and the report only when the dirty flag is set.
		/// It returns true in every path and leaves the flag as it is.
		/// </summary>
		public bool UpdateData()
		{
			if(m_ReportDataChanged)
			{
				m_IQmarkStress.RequestedBy = RequestedByCombo.Text;
				m_IQmarkStress.TechnicianName = TechnicianCombo.Text;
				// When the signing view is active, the read-only reviewer box is shown, and its
				// text (filled by the sign handler) takes precedence over the hidden combo.
				if(ReviewedBy.Visible)
				{
					m_IQmarkStress.ReviewedBy = ReviewedBy.Text;
				}
				else
				{
					m_IQmarkStress.ReviewedBy = ReviewedByCombo.Text;
				}
				m_IQmarkStress.SupervisingPhysician = SupervisingPhysicianCombo.Text;
				m_StressReport.Signed = SignCheck.Checked;
				// The review date is re-stamped with the current time on each dirty update that
				// has a reviewer or a signature, not only the first time.
				if(m_IQmarkStress.ReviewedBy != string.Empty
					|| m_StressReport.Signed)
				{
					m_StressReport.ReviewedDate = DateTime.Now;
				}
				m_StressReport.Interpretation = InterpretationEdit.Text;
			}
			return true;
		}

		/// <summary>
		/// Paints nothing until data is bound, because DrawCoverPage reads the report and the
		/// profile.
		/// </summary>
		private void SummaryPanel_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
			if(m_IQmarkStress == null)
			{
				return;
			}

			Rectangle rect = SummaryPanel.ClientRectangle;
			// Leaves an 8 scaled unit margin on each side of the panel's client area.
			rect.Inflate(-m_Scaling.ScaleX(8), -m_Scaling.ScaleY(8));
			DrawCoverPage(e.Graphics, rect, m_HeaderFont, m_Font, m_DemoFont);
		}

		internal void DrawCoverPage(Graphics g, Rectangle rect, Font headerFont, Font font, Font demoFont)
		{
			Brush	headerBrush = Brushes.Red;
			Brush	textBrush = Brushes.Black;
			StringFormat	stringFormat = StringFormat.GenericDefault;
			// Detail line spacing in device units is the font's point size converted at the stored
			// DPI, times 1.75. For example, 9.5 pt at 96 DPI gives 16.625.
			float	lineSep = font.SizeInPoints * m_Scaling.Dpi / 96.0f * 1.75f;

			Pen		borderPen = Pens.Black;

			g.SmoothingMode = SmoothingMode.AntiAlias;
			g.PixelOffsetMode = PixelOffsetMode.Default;

			g.FillRectangle(Brushes.Honeydew, rect);

			g.DrawRectangle(borderPen, rect);

			int		line0Y = rect.Top;
			int		line1Y = line0Y + rect.Height/3;
			int		line2Y = line1Y + rect.Height/4;
			int		line3Y = line2Y + rect.Height/6;
			int		line4Y = line3Y + rect.Height/6;
			int		vline1x = rect.Left;
			int		vline2x = rect.Right;
			// The centre line separates the left and right halves. It stops at line4Y, so the
			// reasons row spans the full width.
			int		vline3x = rect.Left + rect.Width/2;

			// Headers sit 5 units right of their column line and 1 unit below their row line.
			int		txtOffs = 5;
			int		txtOffs1 = 1;

			string	text;
			// Placeholder shown wherever a value is zero, negative or missing, as each branch
			// below decides.
			string	NotAvail = GenFunc.LoadString("NotAvail");

			g.DrawLine(borderPen, vline1x, line1Y, vline2x, line1Y);
			g.DrawLine(borderPen, vline1x, line2Y, vline2x, line2Y);
			g.DrawLine(borderPen, vline1x, line3Y, vline2x, line3Y);
			g.DrawLine(borderPen, vline1x, line4Y, vline2x, line4Y);

			g.DrawLine(borderPen, vline3x, rect.Top, vline3x, line4Y);

			g.DrawString(GenFunc.LoadString("HeartRateBpm"),
							headerFont,
							headerBrush,
							vline1x + txtOffs,
							line0Y + txtOffs1,
							stringFormat);
			g.DrawString(GenFunc.LoadString("METS"),
							headerFont,
							headerBrush,
							vline3x + txtOffs,
							line0Y + txtOffs1,
							stringFormat);

			// Both the ST level header and the ST slope header name the lead of maximum ST,
			// converted to a label according to the report's 12-lead setting.
			text = string.Format(GenFunc.LoadString("STLevelLeadFormat"),
					GenFunc.GetLeadLabel((int)m_StressReport.TestSummary.MaxSTLead, m_StressReport.TestData.Standard12Lead));
			g.DrawString(text,
							headerFont,
							headerBrush,
							vline1x + txtOffs,
							line1Y + txtOffs1,
							stringFormat);
			text = string.Format(GenFunc.LoadString("STSlopeLeadFormat"),
					GenFunc.GetLeadLabel((int)m_StressReport.TestSummary.MaxSTLead, m_StressReport.TestData.Standard12Lead));
			g.DrawString(text,
							headerFont,
							headerBrush,
							vline3x + txtOffs,
							line1Y + txtOffs1,
							stringFormat);
			g.DrawString(GenFunc.LoadString("BloodPressure"),
							headerFont,
							headerBrush,
							vline1x + txtOffs,
							line2Y + txtOffs1,
							stringFormat);
			g.DrawString(GenFunc.LoadString("DPOver100"),
							headerFont,
							headerBrush,
							vline3x + txtOffs,
							line2Y + txtOffs1,
							stringFormat);

			g.DrawString(GenFunc.LoadString("VentActivity"),
							headerFont,
							headerBrush,
							vline1x + txtOffs,
							line3Y + txtOffs1,
							stringFormat);
			g.DrawString(GenFunc.LoadString("LevelOfEffort"),
							headerFont,
							headerBrush,
							vline3x + txtOffs,
							line3Y + txtOffs1,
							stringFormat);

			g.DrawString(GenFunc.LoadString("ReasonTerminate"),
							headerFont,
							headerBrush,
							vline1x + txtOffs,
							line4Y + txtOffs1,
							stringFormat);

			//	Draw details
			//
			int		texto0x = rect.Left + rect.Width/4;
			// Values start at a quarter and three quarters of the width, so labels and values form
			// two columns within each half.
			int		texto1x = rect.Left + 3 * rect.Width/4;

			// txtOffs1 is reused here as a 25 unit indent for detail labels. Each detail line sits
			// n times lineSep below its row line.
			txtOffs1 = 25;

			g.DrawString(GenFunc.GetPhaseTypeName(PhaseType.PreExercise),
							font,
							textBrush,
							vline1x + txtOffs1,
							line0Y + lineSep,
							stringFormat);
			text = string.Format(GenFunc.LoadString("HRFormat"), m_StressReport.TestSummary.PreExerHR);
			g.DrawString(text,
							font,
							textBrush,
							texto0x,
							line0Y + lineSep,
							stringFormat);

			g.DrawString(GenFunc.LoadString("Maximum"),
							font,
							textBrush,
							vline1x + txtOffs1,
							line0Y + 2 * lineSep,
							stringFormat);
			text = string.Format(GenFunc.LoadString("HRFormat"), m_StressReport.TestSummary.MaxHR);
			string	paren;
			// Phase and time are appended only when a maximum heart rate exists. Times are in
			// seconds and split into minutes and seconds, so 125 becomes 2 and 5.
			if(m_StressReport.TestSummary.MaxHR > 0)
			{
				paren = string.Format(GenFunc.LoadString("PhaseAndTimeFormat"),
					GenFunc.GetPhaseTypeName(m_StressReport.TestSummary.MaxHRPhase),
					m_StressReport.TestSummary.MaxHRTime / 60,
					m_StressReport.TestSummary.MaxHRTime % 60);
			}
			else
			{
				paren = string.Empty;
			}
			g.DrawString(text + paren,
							font,
							textBrush,
							texto0x,
							line0Y + 2 * lineSep,
							stringFormat);

			g.DrawString(GenFunc.LoadString("MPHR"),
							font,
							textBrush,
							vline1x + txtOffs1,
							line0Y + 3 * lineSep,
							stringFormat);
			text = string.Format(GenFunc.LoadString("HRFormat"), m_StressReport.TestSummary.TargetHR);
			g.DrawString(text,
							font,
							textBrush,
							texto0x,
							line0Y + 3 * lineSep,
							stringFormat);

			g.DrawString(GenFunc.LoadString("PercentMPHR"),
							font,
							textBrush,
							vline1x + txtOffs1,
							line0Y + 4 * lineSep,
							stringFormat);
			text = String.Format(GenFunc.LoadString("PercentFormat"), m_StressReport.TestSummary.PercentTargetHR);
			g.DrawString(text,
							font,
							textBrush,
							texto0x,
							line0Y + 4 * lineSep,
							stringFormat);

			// A zero recovery time means there was no recovery measurement, so the label is
			// generic and the value is the placeholder.
			if(m_StressReport.TestSummary.RecoveryHRTime == 0)
			{
				text = GenFunc.LoadString("Recovery");
				g.DrawString(text,
								font,
								textBrush,
								vline1x + txtOffs1,
								line0Y + 5 * lineSep,
								stringFormat);
				g.DrawString(NotAvail,
								font,
								textBrush,
								texto0x,
								line0Y + 5 * lineSep,
								stringFormat);
			}
			else
			{
				// Otherwise the label carries the recovery time as minutes and seconds, and the
				// value shows the recovery rate and its change.
				text = string.Format(GenFunc.LoadString("RecoveryPhaseTimeFormat"),
						m_StressReport.TestSummary.RecoveryHRTime / 60, m_StressReport.TestSummary.RecoveryHRTime % 60);
				g.DrawString(text,
								font,
								textBrush,
								vline1x + txtOffs1,
								line0Y + 5 * lineSep,
								stringFormat);

				text = string.Format(GenFunc.LoadString("HRRecoveryFormat"),
										m_StressReport.TestSummary.RecoveryHR,
										m_StressReport.TestSummary.RecoveryHRDelta);
				g.DrawString(text,
								font,
								textBrush,
								texto0x,
								line0Y + 5 * lineSep,
								stringFormat);
			}

			g.DrawString(GenFunc.LoadString("Maximum"),
							font,
							textBrush,
							vline3x + txtOffs1,
							line0Y+lineSep,
							stringFormat);
			text = m_StressReport.TestSummary.MaxMets.ToString();
			g.DrawString(text,
							font,
							textBrush,
							texto1x,
							line0Y+lineSep,
							stringFormat);

			g.DrawString(GenFunc.LoadString("Target"),
							font,
							textBrush,
							vline3x + txtOffs1,
							line0Y+2*lineSep,
							stringFormat);
			text = m_StressReport.TestSummary.TargetMets.ToString();
			g.DrawString(text,
							font,
							textBrush,
							texto1x,
							line0Y+2*lineSep,
							stringFormat);

			g.DrawString(GenFunc.LoadString("PercentTarget"),
							font,
							textBrush,
							vline3x + txtOffs1,
							line0Y+3*lineSep,
							stringFormat);
			text = String.Format(GenFunc.LoadString("PercentFormat"), m_StressReport.TestSummary.PercentTargetMets);
			g.DrawString(text,
							font,
							textBrush,
							texto1x,
							line0Y+3*lineSep,
							stringFormat);

			g.DrawString(GenFunc.GetPhaseTypeName(PhaseType.PreExercise),
							font,
							textBrush,
							vline1x + txtOffs1,
							line1Y+lineSep,
							stringFormat);
			// In mm mode the ST level is shown as stored. Otherwise it is divided by 10 for the mV
			// format, so 1.5 is shown as 0.15.
			if(m_CurProfile.StSettings.LevelInMM)
			{
				text = String.Format(GenFunc.LoadString("STLevelMMFormat"), m_StressReport.TestSummary.PreSTLevel);
			}
			else
			{
				text = String.Format(GenFunc.LoadString("STLevelMvFormat"), m_StressReport.TestSummary.PreSTLevel/10.0f);
			}
			g.DrawString(text,
							font,
							textBrush,
							texto0x,
							line1Y+lineSep,
							stringFormat);

			g.DrawString(GenFunc.LoadString("Maximum"),
							font,
							textBrush,
							vline1x + txtOffs1,
							line1Y+2*lineSep,
							stringFormat);
			if(m_CurProfile.StSettings.LevelInMM)
			{
				// float.MaxValue marks that no maximum ST level was found. In that case 0 is
				// shown, and the phase and time text is left empty.
				text = String.Format(GenFunc.LoadString("STLevelMMFormat"), 
										m_StressReport.TestSummary.MaxSTLevel != float.MaxValue ?
										m_StressReport.TestSummary.MaxSTLevel : 0.0f);
			}
			else
			{
				text = String.Format(GenFunc.LoadString("STLevelMvFormat"), 
										m_StressReport.TestSummary.MaxSTLevel != float.MaxValue ?
										m_StressReport.TestSummary.MaxSTLevel/10.0f : 0.0f);
			}
			if(m_StressReport.TestSummary.MaxSTLevel != float.MaxValue)
			{
				paren = String.Format(GenFunc.LoadString("PhaseAndTimeFormat"),
					GenFunc.GetPhaseTypeName(m_StressReport.TestSummary.MaxSTLevelPhase),
					m_StressReport.TestSummary.MaxSTLevelTime / 60,
					m_StressReport.TestSummary.MaxSTLevelTime % 60);
			}
			else
			{
				paren = string.Empty;
			}

			g.DrawString(text + paren,
							font,
							textBrush,
							texto0x,
							line1Y+2*lineSep,
							stringFormat);

			g.DrawString(GenFunc.LoadString("Change"),
							font,
							textBrush,
							vline1x + txtOffs1,
							line1Y+3*lineSep,
							stringFormat);
			if(m_CurProfile.StSettings.LevelInMM)
			{
				// The same sentinel applies to the ST level change.
				text = String.Format(GenFunc.LoadString("STLevelMMFormat"), 
										m_StressReport.TestSummary.STLevelChange != float.MaxValue ?
										m_StressReport.TestSummary.STLevelChange : 0.0f);
			}
			else
			{
				text = String.Format(GenFunc.LoadString("STLevelMvFormat"), 
										m_StressReport.TestSummary.STLevelChange != float.MaxValue ?
										m_StressReport.TestSummary.STLevelChange/10.0f : 0.0f);
			}
			g.DrawString(text,
							font,
							textBrush,
							texto0x,
							line1Y+3*lineSep,
							stringFormat);


			g.DrawString(GenFunc.GetPhaseTypeName(PhaseType.PreExercise),
							font,
							textBrush,
							vline3x + txtOffs1,
							line1Y+lineSep,
							stringFormat);
			// The slope is shown as stored in mV/s mode. Otherwise it is multiplied by 10 for
			// mm/s, so 0.3 becomes 3.
			if(m_CurProfile.StSettings.SlopeInMvPerSec)
			{
				text = String.Format(GenFunc.LoadString("STSlopeMvPerSecFormat"), m_StressReport.TestSummary.PreSTSlope);
			}
			else
			{
				text = String.Format(GenFunc.LoadString("STSlopeMmPerSecFormat"), m_StressReport.TestSummary.PreSTSlope * 10);
			}
			g.DrawString(text,
							font,
							textBrush,
							texto1x,
							line1Y+lineSep,
							stringFormat);

			g.DrawString(GenFunc.LoadString("Maximum"),
							font,
							textBrush,
							vline3x + txtOffs1,
							line1Y+2*lineSep,
							stringFormat);
			if(m_CurProfile.StSettings.SlopeInMvPerSec)
			{
				text = String.Format(GenFunc.LoadString("STSlopeAtMaxSTLevelMvPerSec"), m_StressReport.TestSummary.MaxSTSlope);
			}
			else
			{
				text = String.Format(GenFunc.LoadString("STSlopeAtMaxSTLevelMmPerSec"), m_StressReport.TestSummary.MaxSTSlope * 10);
			}
			g.DrawString(text,
							font,
							textBrush,
							texto1x,
							line1Y+2*lineSep,
							stringFormat);

			g.DrawString(GenFunc.LoadString("Change"),
							font,
							textBrush,
							vline3x + txtOffs1,
							line1Y+3*lineSep,
							stringFormat);
			if(m_CurProfile.StSettings.SlopeInMvPerSec)
			{
				text = String.Format(GenFunc.LoadString("STSlopeMvPerSecFormat"), m_StressReport.TestSummary.STSlopeChange);
			}
			else
			{
				text = String.Format(GenFunc.LoadString("STSlopeMmPerSecFormat"), m_StressReport.TestSummary.STSlopeChange * 10);
			}
			g.DrawString(text,
							font,
							textBrush,
							texto1x,
							line1Y+3*lineSep,
							stringFormat);

			g.DrawString(GenFunc.GetPhaseTypeName(PhaseType.PreExercise),
							font,
							textBrush,
							vline1x + txtOffs1,
							line2Y+lineSep,
							stringFormat);
			// The pre-exercise pressure counts as missing when the diastolic value is zero. The
			// maximum row below tests the systolic value instead.
			if(m_StressReport.TestSummary.PreExerDia == 0)
			{
				text = NotAvail;
			}
			else
			{
				text = String.Format("{0}/{1}", m_StressReport.TestSummary.PreExerSys, m_StressReport.TestSummary.PreExerDia);
			}
			g.DrawString(text,
							font,
							textBrush,
							texto0x,
							line2Y+lineSep,
							stringFormat);

			g.DrawString(GenFunc.LoadString("Maximum"),
							font,
							textBrush,
							vline1x + txtOffs1,
							line2Y + 2 * lineSep,
							stringFormat);
			if(m_StressReport.TestSummary.MaxSys == 0)
			{
				text = NotAvail;
				paren = string.Empty;
			}
			else
			{
				// The trailing space separates the pressure from the appended phase and time.
				text = String.Format("{0}/{1} ", m_StressReport.TestSummary.MaxSys, m_StressReport.TestSummary.MaxDia);
				paren = String.Format(GenFunc.LoadString("PhaseAndTimeFormat"),
					GenFunc.GetPhaseTypeName(m_StressReport.TestSummary.MaxSysPhase),
					m_StressReport.TestSummary.MaxSysTime / 60,
					m_StressReport.TestSummary.MaxSysTime % 60);
			}
			g.DrawString(text + paren,
							font,
							textBrush,
							texto0x,
							line2Y + 2 * lineSep,
							stringFormat);


			g.DrawString(GenFunc.GetPhaseTypeName(PhaseType.PreExercise),
							font,
							textBrush,
							vline3x + txtOffs1,
							line2Y+lineSep,
							stringFormat);
			// The double product is shown only when it is positive; otherwise the placeholder is
			// shown.
			text = String.Format("{0}", m_StressReport.TestSummary.PreExerDP > 0 ? m_StressReport.TestSummary.PreExerDP.ToString() : NotAvail);
			g.DrawString(text,
							font,
							textBrush,
							texto1x,
							line2Y+lineSep,
							stringFormat);

			g.DrawString(GenFunc.LoadString("Maximum"),
							font,
							textBrush,
							vline3x + txtOffs1,
							line2Y + 2 * lineSep,
							stringFormat);
			// The same positive test decides both the value text and whether phase and time are
			// appended.
			text = String.Format("{0} ", m_StressReport.TestSummary.MaxDP > 0 ? m_StressReport.TestSummary.MaxDP.ToString() : NotAvail);
			if(m_StressReport.TestSummary.MaxDP > 0)
			{
				paren = String.Format(GenFunc.LoadString("PhaseAndTimeFormat"),
					GenFunc.GetPhaseTypeName(m_StressReport.TestSummary.MaxDPPhase),
					m_StressReport.TestSummary.MaxDPTime / 60,
					m_StressReport.TestSummary.MaxDPTime % 60);
			}
			else
			{
				paren = string.Empty;
			}
			g.DrawString(text + paren,
							font,
							textBrush,
							texto1x,
							line2Y + 2 * lineSep,
							stringFormat);

			g.DrawString(GenFunc.LoadString("MaxVeCountPerMin"),
							font,
							textBrush,
							vline1x + txtOffs1,
							line3Y+lineSep,
							stringFormat);
			// A negative count means not available. A zero count prints 0 without phase and time,
			// since there is no peak to locate.
			if(m_StressReport.TestSummary.MaxVECount >= 0)
			{
				text = String.Format("{0} ", m_StressReport.TestSummary.MaxVECount);
				paren = String.Format(GenFunc.LoadString("PhaseAndTimeFormat"),
					GenFunc.GetPhaseTypeName(m_StressReport.TestSummary.MaxVECountPhase),
					m_StressReport.TestSummary.MaxVETime / 60,
					m_StressReport.TestSummary.MaxVETime % 60);
				if(m_StressReport.TestSummary.MaxVECount == 0)
				{
					paren = string.Empty;
				}
			}
			else
			{
				text = NotAvail;
				paren = string.Empty;
			}
			g.DrawString(text + paren,
							font,
							textBrush,
							texto0x,
							line3Y+lineSep,
							stringFormat);

			g.DrawString(GenFunc.LoadString("ExerciseTime"),
							font,
							textBrush,
							vline3x + txtOffs1,
							line3Y+lineSep,
							stringFormat);
			// A zero exercise time shows the placeholder. Otherwise the time is shown as two-digit
			// minutes and seconds plus the last exercise stage's name, so 605 seconds becomes
			// 10:05.
			if(m_StressReport.TestSummary.ExerciseTime == 0)
			{
				text = NotAvail;
			}
			else
			{
				int		lastIndex;
				StageInfo	info;

				lastIndex = m_StressReport.PhaseAndStageInfo.ExerciseStages.Count;
				info = (StageInfo)m_StressReport.PhaseAndStageInfo.ExerciseStages[lastIndex - 1];
				text = String.Format("{0:#00}:{1:#00} ({2})", m_StressReport.TestSummary.ExerciseTime / 60,
				                                                  m_StressReport.TestSummary.ExerciseTime % 60,
																  info.StageName);
			}
			g.DrawString(text,
							font,
							textBrush,
							texto1x,
							line3Y+lineSep,
							stringFormat);

			g.DrawString(GenFunc.LoadString("BorgScale"),
							font,
							textBrush,
							vline3x + txtOffs1,
							line3Y+2*lineSep,
							stringFormat);
			// The Borg value is formatted together with the flag that selects the 10-point scale.
			text = GenFunc.GetBorgScaleString(m_StressReport.TestSummary.BorgScale, m_StressReport.TestSummary.Borg10PointScale);
			g.DrawString(text,
							font,
							textBrush,
							texto1x,
							line3Y+2*lineSep,
							stringFormat);

			//	Print reasons
			//
			Rectangle reasonRect = new Rectangle(texto0x, line4Y + 2, rect.Right - texto0x, rect.Bottom - line4Y);

			// Reasons are joined with ", " and the trailing two characters are removed, so A and B
			// become "A, B". EllipsisWord cuts text that overflows the box at a word boundary and
			// adds an ellipsis.
			if(m_StressReport.TestSummary.Reasons.Count > 0)
			{
				text = string.Empty;
				StringFormat format = new StringFormat();
				format.Trimming = StringTrimming.EllipsisWord;
				foreach(string reason in m_StressReport.TestSummary.Reasons)
				{
					text += (reason + ", ");
				}
				text = text.Remove(text.Length - 2, 2);
				g.DrawString(text, font, textBrush, reasonRect, format);
			}

			// print the watermark for a demo report
			//
			if(m_StressReport.IsDemoReport)
			{
				// A current-user registry value SkipDemoMark equal to "1" suppresses the
				// watermark. The return ends the method, which is safe here only because the
				// watermark is drawn last.
				RegistryKey	key = Registry.CurrentUser;
				RegistryKey	regKey;
				regKey = key.OpenSubKey("Software\\Melvoria Diagnostics Group\\Stress");
				if(regKey != null)
				{
					string	skipText = (string)regKey.GetValue("SkipDemoMark");
					regKey.Close();
					if(skipText == "1")
					{
						return;
					}
				}

				string		DemoText = GenFunc.LoadString("DemoSimulatedData");
				Size		size;
				// The measured size sets both the gradient span and the horizontal centring.
				size = g.MeasureString(DemoText,demoFont).ToSize();
				StringFormat		demoSF = new StringFormat();
				demoSF.LineAlignment = StringAlignment.Near;
				Point			startPtGrad = new Point(0, 0);
				Point			endPtGrad = new Point(size.Width, size.Height);
				Point			DemoLocation;
				
				if(null == m_DemoLinGrBrush)
				{
					// Semi-transparent blue-to-green gradient spanning the first measured text,
					// with its blend peaking at the middle. Because it is created only once, later
					// draws reuse that first span.
					m_DemoLinGrBrush = new LinearGradientBrush(endPtGrad, startPtGrad,
																Color.FromArgb(100, Color.Blue),
																Color.FromArgb(100, Color.Green));
					m_DemoLinGrBrush.SetBlendTriangularShape(0.5f, 1.0f);
				}
				// The text is centred horizontally, and its top edge starts at the vertical
				// midpoint of rect.
				DemoLocation = new Point(
					rect.Left + (rect.Width - size.Width) / 2,
					rect.Top + rect.Height / 2);
				// The origin is moved to the text position before rotating, so the text tilts 10
				// degrees about its own start point.
				g.TranslateTransform(DemoLocation.X,
									 DemoLocation.Y);
				g.RotateTransform(-10);
				g.DrawString(DemoText, demoFont, m_DemoLinGrBrush,
					startPtGrad, demoSF);
				// ResetTransform clears the whole world transform, including any transform that
				// was active before this method was called.
				g.ResetTransform();
			}
		}

		/// <summary>
		/// Checking the box fills the reviewer box with the current user and the review date with
		/// today. Unchecking clears the name but leaves the date. Either way the report is marked
		/// changed.
		/// </summary>
		private void SignCheck_CheckedChanged(object sender, System.EventArgs e)
		{
			if(SignCheck.Checked)
			{
				ReviewedBy.Text = m_IQmarkStress.CurrentUserName;
				ReviewDate.Text = DateTime.Now.ToShortDateString();
			}
			else
			{
				ReviewedBy.Text = "";
			}
			if(RptDataChanged != null)
			{
				RptDataChanged(this, e);
			}
			m_ReportDataChanged = true;
		}

		/// <summary>
		/// Each field handler below only raises RptDataChanged and sets the dirty flag. The values
		/// themselves are read later by UpdateData.
		/// </summary>
		private void TechnicianCombo_SelectedValueChanged(object sender, System.EventArgs e)
		{
			if(RptDataChanged != null)
			{
				RptDataChanged(this, e);
			}
			m_ReportDataChanged = true;
		}

		private void ReviewedByCombo_SelectedValueChanged(object sender, System.EventArgs e)
		{
			if(RptDataChanged != null)
			{
				RptDataChanged(this, e);
			}
			m_ReportDataChanged = true;
		}

		private void SupervisingPhysicianCombo_SelectedValueChanged(object sender, System.EventArgs e)
		{
			if(RptDataChanged != null)
			{
				RptDataChanged(this, e);
			}
			m_ReportDataChanged = true;
		}

		private void RequestedByCombo_SelectedValueChanged(object sender, System.EventArgs e)
		{
			if(RptDataChanged != null)
			{
				RptDataChanged(this, e);
			}
			m_ReportDataChanged = true;
		}

		private void InterpretationEdit_TextChanged(object sender, System.EventArgs e)
		{
			if(RptDataChanged != null)
			{
				RptDataChanged(this, e);
			}
			m_ReportDataChanged = true;
		}

		/// <summary>
		/// Fields are editable only when the user may edit and the host is not signed. The sign box
		/// and the read-only reviewer box, which sits at the same spot as the reviewer combo,
		/// replace that combo when electronic signing is enabled and permitted, or when the host is
		/// already signed. For example, CanEdit true with Signed true gives read-only fields and
		/// the signing view.
		/// </summary>
		private void ApplyUserPermissions()
		{
			bool	editable = m_IQmarkStress.UserPermissions.CanEdit && !m_IQmarkStress.Signed;
			bool	showSign = (m_IQmarkStress.EnableElectronicSignature &&
							m_IQmarkStress.UserPermissions.CanSign) ||
							m_IQmarkStress.Signed;
			InterpretationEdit.ReadOnly = !editable;
			ReviewedByCombo.Enabled = editable;
			TechnicianCombo.Enabled = editable;
			SupervisingPhysicianCombo.Enabled = editable;
			RequestedByCombo.Enabled = editable;
			SignCheck.Visible = showSign;
			SignCheck.Enabled = m_IQmarkStress.UserPermissions.CanSign && !m_IQmarkStress.Signed;
			ReAnalyze.Visible = m_IQmarkStress.EnableReanalysis;
			ReAnalyze.Enabled = editable;
			ReviewedBy.Visible = showSign;
			ReviewedByCombo.Visible = !showSign;
		}

		/// <summary>
		/// The dirty and saved flags are OR-ed so that earlier changes are not lost. The report is
		/// re-read from the host, and Refresh repaints and reloads the interpretation.
		/// </summary>
		private void ReviewDetails_Click(object sender, System.EventArgs e)
		{
			ReviewForm	dlg = new ReviewForm(m_IQmarkStress);
			if(dlg.ShowDialog() == DialogResult.OK)
			{
				m_ReportDataChanged |= dlg.ReportDataChanged;
				m_ReportDataSaved |= dlg.ReportDataSaved;
				m_StressReport = m_IQmarkStress.StressReport;
				Refresh();
			}
		}

		/// <summary>
		/// The dialog edits m_StressReport in place. Repaint and the dirty flag follow only when it
		/// reports changes and closes with OK.
		/// </summary>
		private void TestData_Click(object sender, System.EventArgs e)
		{
			StressDataForm dlg = new StressDataForm(m_IQmarkStress,
													m_IQmarkStress.StressConfig,
													TestDataMode.ReviewAndEditMode,
													m_StressReport);
			dlg.ShowDialog();
			if(dlg.TestDataChanged && dlg.DialogResult == DialogResult.OK)
			{
				Refresh();
				if(RptDataChanged != null)
				{
					RptDataChanged(this, e);
				}
				m_ReportDataChanged = true;
			}
		}

		private void Settings_Click(object sender, System.EventArgs e)
		{
			// The dialog edits a clone, so cancelling leaves the current configuration untouched.
			// Only OK with changes adopts the clone, refreshes the profile, stores the clone in
			// the host and saves it.
			StressConfig cfg = (StressConfig)GenFunc.Clone(m_StressConfig);
			SettingsForm	dlg = new SettingsForm(cfg, m_IQmarkStress.CommonConfig);
			DialogResult	rtrn = dlg.ShowDialog();

			if(dlg.SettingsChanged && rtrn == DialogResult.OK)
			{
				m_StressConfig = cfg;
				m_CurProfile = m_StressConfig.SelectedProfile;
				m_IQmarkStress.StressConfig = cfg;
				m_IQmarkStress.SaveStressConfig();
				if(SettingChanged != null)
				{
					SettingChanged(this, e);
				}
			}
		}

		private void DeleteEcg_Click(object sender, System.EventArgs e)
		{
			MessageBox.Show("Not Implemented Yet!");
		}

		/// <summary>
		/// Recomputes the summary with the current profile, then repaints and marks the report
		/// changed.
		/// </summary>
		private void ReAnalyze_Click(object sender, System.EventArgs e)
		{
			m_StressReport.Analyze(m_CurProfile);
			Refresh();
			if(RptDataChanged != null)
			{
				RptDataChanged(this, e);
			}
			m_ReportDataChanged = true;
		}

		/// <summary>
		/// Repaints and reloads the interpretation text. Setting that text fires
		/// InterpretationEdit_TextChanged once handlers are attached, so the dirty flag is saved
		/// and restored, although RptDataChanged is still raised.
		/// </summary>
		public override void Refresh()
		{
			base.Refresh();
			
			bool	changed = ReportDataChanged;
			InterpretationEdit.Text = m_StressReport.Interpretation;
			m_ReportDataChanged = changed;
		}

		/// <summary>
		/// Prints the title, the institution and four info blocks: patient identity, physical data,
		/// staff and indication, and test date, type and protocol. In landscape the blocks sit side
		/// by side at roughly 0, 1/4, 1/2 and 3/4 of the margin width. In portrait they form two
		/// columns, with the second row 5 line spaces below the first.
		/// </summary>
		internal void PrintCoverPageHeader(StressPrintDocument prnDoc, PrintPageEventArgs e)
		{
			Font 		titleFont = prnDoc.FontTitle;
			Font		PrinterFont = prnDoc.FontPrinter;
			Rectangle	marginBounds = prnDoc.GetMarginBounds(e);
			Graphics	g = e.Graphics;
			Brush		brush = Brushes.Black;
			StringFormat stringFormat = new StringFormat();
			Point		PageCenter = new Point(marginBounds.Left + (marginBounds.Width / 2),
			                                   marginBounds.Top);
			int 		left = marginBounds.Left;
			// The title starts 50 units above the top margin.
			int			top = marginBounds.Top - 50;
			// Line spacing is 1.2 times the font height, rounded to an integer.
			int			LineSpace = Convert.ToInt32(PrinterFont.Height * 1.2);
			bool		IsLandscape = e.PageSettings.Landscape;

			// set tab leadin for info paragraph
			float[]		tabs = { 80.0F };
			// A tab stop at 80 aligns every value that follows a tab in the label-tab-value
			// strings.
			stringFormat.SetTabStops(0.0f, tabs);

			// Report title
			string	outStr = GenFunc.LoadString("CoverPageReport");
			SizeF	size = g.MeasureString(outStr, titleFont);
			g.DrawString(outStr, titleFont, brush, PageCenter.X - size.Width / 2, top);
			top += Convert.ToInt32(size.Height) + LineSpace;

			//	Institution address
			outStr = m_StressReport.InstitutionName;
			size = g.MeasureString(outStr, PrinterFont);
			g.DrawString(outStr, PrinterFont, brush, PageCenter.X - size.Width / 2, top);
			top += LineSpace;

			outStr = m_StressReport.InstitutionAddress;
			size = g.MeasureString(outStr, PrinterFont);
			// The address is drawn centred in a box as wide as its measured text, so its lines
			// stay centred on each other.
			RectangleF	rectf = new RectangleF(PageCenter.X - size.Width / 2, top,
													size.Width, size.Height);
			stringFormat.Alignment = StringAlignment.Center;
			g.DrawString(outStr, PrinterFont, brush, rectf, stringFormat);
			// Alignment is reset because stringFormat is reused for left-aligned text.
			stringFormat.Alignment = StringAlignment.Near;

			top += 3 * LineSpace;
			
			//	Left section - Patient Info
			left = marginBounds.Left;
			int		PatientTextTop = top;
			StringBuilder		strBuilder = new StringBuilder();
			strBuilder.Append(GenFunc.LoadString("Name"));
			strBuilder.Append("\t");
			strBuilder.Append(m_StressReport.PatientData.PatientName);
			g.DrawString(strBuilder.ToString(), PrinterFont, brush, 
				left, top, stringFormat);
			top += LineSpace;
			StringBuilder	strBuilder1 = new StringBuilder();
			strBuilder1.Append(GenFunc.LoadString("ID"));
			strBuilder1.Append("\t");
			strBuilder1.Append(m_StressReport.PatientData.PatientID);
			g.DrawString(strBuilder1.ToString(), PrinterFont, brush, 
				left, top, stringFormat);
			top += LineSpace;
			StringBuilder	strBuilder2 = new StringBuilder();
			strBuilder2.Append(GenFunc.LoadString("Sex"));
			strBuilder2.Append("\t");
			strBuilder2.Append(m_StressReport.PatientData.Sex);
			g.DrawString(strBuilder2.ToString(), PrinterFont, brush, 
				left, top, stringFormat);
			top += LineSpace;
			// Box half the margin width minus 30 and two lines tall; medication text that does not
			// fit is clipped to it.
			Rectangle	PatientRect = new Rectangle(left, top,
										marginBounds.Width / 2 - 30,
										PrinterFont.Height * 2);
			if(m_IQmarkStress.ShowMedications)
			{
				StringBuilder		strBuilder4 = new StringBuilder();
				strBuilder4.Append(GenFunc.LoadString("Medications"));
				strBuilder4.Append(" ");
				foreach(string med in m_StressReport.PatientData.MedsList)
				{
					strBuilder4.Append(med);
					strBuilder4.Append(", ");
				}
				// remove comma separator from last item
				if(m_StressReport.PatientData.MedsList.Count > 0)
				{
					// Turns the comma of the final ", " into a period. For "Medications A, " the
					// range starting 3 from the end covers the comma, giving "Medications A. ".
					strBuilder4.Replace(",", ".",
						strBuilder4.Length - 3,
						2);
				}
				g.DrawString(strBuilder4.ToString(), PrinterFont, brush, 
					PatientRect, stringFormat);
			}

			//	Right section - Patient Physical Info
			if(IsLandscape)
			{
				top = PatientTextTop;
				left = marginBounds.Left + marginBounds.Width / 4;
			}
			else
			{
				// In portrait the physical block goes 5 line spaces below the patient block,
				// clearing its three lines and the two-line medications box.
				top = PatientTextTop + LineSpace * 5;
				left = marginBounds.Left;
			}
			StringBuilder	strBuilder3 = new StringBuilder();
			strBuilder3.Append(GenFunc.LoadString("Age"));
			strBuilder3.Append("\t");
			int		age = m_StressReport.PatientData.AgeInYears(m_StressReport.TestData.TestDate);
			// An age of zero is omitted, leaving only the unit word.
			if(age != 0)
			{
				strBuilder3.Append(age.ToString());
			}
			strBuilder3.Append(" ");
			strBuilder3.Append(GenFunc.LoadString("Years"));
			g.DrawString(strBuilder3.ToString(), PrinterFont, brush, 
				left, top, stringFormat);
			top += LineSpace;
			StringBuilder	strBuilder6 = new StringBuilder();
			strBuilder6.Append(GenFunc.LoadString("Weight"));
			strBuilder6.Append("\t");
			StringBuilder	strBuilder5 = new StringBuilder();
			strBuilder5.Append(GenFunc.LoadString("Height"));
			strBuilder5.Append("\t");
			double	weight, height;
			weight = m_StressReport.PatientData.WeightInKgs;
			height = m_StressReport.PatientData.HeightInCm;
			// Metric mode rounds weight to one decimal and height to whole centimetres. Otherwise
			// both are converted with the same precisions. A zero value leaves only the unit.
			if(m_IQmarkStress.CommonConfig.UsingMetric)
			{
				if(weight != 0)
				{
					strBuilder6.Append(Math.Round(weight, 1));
				}
				strBuilder6.Append(" ");
				strBuilder6.Append(GenFunc.LoadString("kgs"));
				if(height != 0)
				{
					strBuilder5.Append(Math.Round(height, 0));
				}
				strBuilder5.Append(" ");
				strBuilder5.Append(GenFunc.LoadString("cm"));
			}
			else
			{
				if(weight != 0)
				{
					strBuilder6.Append(GenFunc.KgsToLbs(weight, 1));
				}
				strBuilder6.Append(" ");
				strBuilder6.Append(GenFunc.LoadString("lbs"));
				if(height != 0)
				{
					strBuilder5.Append(GenFunc.CmToInches(height, 0));
				}
				strBuilder5.Append(" ");
				strBuilder5.Append(GenFunc.LoadString("inches"));
			}
			g.DrawString(strBuilder6.ToString(), PrinterFont, brush, 
				left, top, stringFormat);
			top += LineSpace;
			g.DrawString(strBuilder5.ToString(), PrinterFont, brush, 
				left, top, stringFormat);
			top += LineSpace;
			
			//	Left section - Test Info
			if(IsLandscape)
			{
				top = PatientTextTop;
				left = marginBounds.Left + marginBounds.Width / 2 - 50;
			}
			else
			{
				top = PatientTextTop;
				left = marginBounds.Left + marginBounds.Width / 2;
			}
			// A wider tab stop fits the longer staff labels in this block.
			stringFormat.SetTabStops(0.0f, new float[]{105.0F});
			StringBuilder	strBuilder7 = new StringBuilder();
			strBuilder7.Append(GenFunc.LoadString("RequestedBy"));
			strBuilder7.Append("\t");
			strBuilder7.Append(m_StressReport.TestData.RequestedBy);
			g.DrawString(strBuilder7.ToString(), PrinterFont, brush, 
				left, top, stringFormat);
			top += LineSpace;
			StringBuilder	strBuilder8 = new StringBuilder();
			strBuilder8.Append(GenFunc.LoadString("PerformedBy"));
			strBuilder8.Append("\t");
			strBuilder8.Append(m_StressReport.TestData.PerformedBy);
			g.DrawString(strBuilder8.ToString(), PrinterFont, brush, 
				left, top, stringFormat);
			top += LineSpace;
			StringBuilder	strBuilder9 = new StringBuilder();
			strBuilder9.Append(GenFunc.LoadString("SupervisedBy"));
			strBuilder9.Append("\t");
			strBuilder9.Append(m_StressReport.TestData.SupervisedBy);
			g.DrawString(strBuilder9.ToString(), PrinterFont, brush, 
				left, top, stringFormat);
			top += LineSpace;
			// The medications box is reused for the indication, moved under the staff lines and
			// widened to the right margin, still two lines tall.
			PatientRect.X = left;
			PatientRect.Y = top;
			PatientRect.Width = marginBounds.Right - PatientRect.X;
			StringBuilder	strBuilder10 = new StringBuilder();
			strBuilder10.Append(GenFunc.LoadString("Indication"));
			strBuilder10.Append("\t");
			strBuilder10.Append(m_StressReport.TestData.Indication);
			g.DrawString(strBuilder10.ToString(), PrinterFont, brush, 
				PatientRect, stringFormat);

			
			//	Right section - Patient Test Info
			if(IsLandscape)
			{
				top = PatientTextTop;
				left = marginBounds.Left + marginBounds.Width * 3 / 4;
			}
			else
			{
				top = PatientTextTop + LineSpace * 5;
				left = marginBounds.Left + marginBounds.Width / 2;
			}
			StringBuilder	strBuilder11 = new StringBuilder();
			strBuilder11.Append(GenFunc.LoadString("TestDate"));
			strBuilder11.Append("\t");
			// Builds the date-time pattern from the configured date format and the AM/PM setting.
			string		format = GenFunc.GetDateTimeFormatString(m_IQmarkStress.CommonConfig.DateFormat, true, true, true, m_IQmarkStress.CommonConfig.AmPmTimeFormat);
			strBuilder11.Append(m_StressReport.TestData.TestDate.ToString(format));
			g.DrawString(strBuilder11.ToString(), PrinterFont, brush, 
				left, top, stringFormat);
			top += LineSpace;
			StringBuilder	strBuilder12 = new StringBuilder();
			strBuilder12.Append(GenFunc.LoadString("TestType"));
			strBuilder12.Append("\t");
			strBuilder12.Append(m_StressReport.TestData.TestType.ToString());
			g.DrawString(strBuilder12.ToString(), PrinterFont, brush, 
				left, top, stringFormat);
			top += LineSpace;
			StringBuilder	strBuilder13 = new StringBuilder();
			strBuilder13.Append(GenFunc.LoadString("Protocol"));
			strBuilder13.Append("\t");
			strBuilder13.Append(m_StressReport.TestData.Protocol);
			g.DrawString(strBuilder13.ToString(), PrinterFont, brush, 
				left, top, stringFormat);
		}

		/// <summary>
		/// Prints the summary grid in the middle half of the margin area, starting a quarter down
		/// minus 5, with the title just above it, and then the interpretation block. For example, a
		/// margin top of 100 and height of 800 give a grid at 295 with height 400.
		/// </summary>
		internal void PrintReviewSummary(StressPrintDocument prnDoc, PrintPageEventArgs e)
		{
			Font		titleFont = prnDoc.FontSubTitle;
			Font		PrinterFont = prnDoc.FontPrinter;
			Font		watermarkFont = prnDoc.FontWatermark;
			Rectangle	marginBounds = prnDoc.GetMarginBounds(e);
			Graphics	g = e.Graphics;
			
			marginBounds.Y = marginBounds.Top + marginBounds.Height / 4 - 5;
			marginBounds.Height = marginBounds.Height / 2;
			string		str = GenFunc.LoadString("TestSummary");
			SizeF		size;
			size = g.MeasureString(str, titleFont);
			g.DrawString(str, titleFont, Brushes.Black, marginBounds.Left + (marginBounds.Width - size.Width) / 2,
				marginBounds.Top - size.Height);

			// The printer fonts replace the screen fonts, and the watermark font is used for the
			// demo mark.
			DrawCoverPage(g, marginBounds, titleFont, PrinterFont, watermarkFont);

			PrintInterpretation(prnDoc, e);
		}

		/// <summary>
		/// Boxes the bottom quarter of the margin area, which it computes afresh from the margin
		/// bounds. Inside it prints the interpretation, then a reviewer line with a 210 unit
		/// signature rule, the review date, and the signed mark when the report is signed. For
		/// example, a margin top of 100 and height of 800 give a box at 700 with height 200.
		/// </summary>
		internal void PrintInterpretation(StressPrintDocument prnDoc, PrintPageEventArgs e)
		{
			Font		titleFont = prnDoc.FontSubTitle;
			Font		PrinterFont = prnDoc.FontPrinter;
			Rectangle	marginBounds = prnDoc.GetMarginBounds(e);
			Graphics	g = e.Graphics;
			Brush		brush = Brushes.Black;
			StringFormat stringFormat = StringFormat.GenericDefault;
			
			marginBounds.Y = marginBounds.Bottom - marginBounds.Height / 4;
			marginBounds.Height = marginBounds.Height / 4;
			g.DrawRectangle(Pens.Black, marginBounds);

			int xOffset = 5;

			int yMarginOffset = marginBounds.Top + xOffset;
			int xMarginOffset = marginBounds.Left + xOffset;

			int cursorHeight = PrinterFont.Height;

			// The text area height leaves room for the title, the padding and three printer lines
			// for the signature row. With a height of 200, a title height of 20 and a line height
			// of 15, it is 200 - 20 - 10 - 45 = 125.
			int interphgt = marginBounds.Height - titleFont.Height - 2 * xOffset - cursorHeight * 3;

			int litwidth = 210;

			g.DrawString(GenFunc.LoadString("Interpretation"),
				titleFont, brush, xMarginOffset, yMarginOffset, stringFormat);
			Rectangle	rect = new Rectangle(xMarginOffset + xOffset, yMarginOffset + titleFont.Height + xOffset,
				marginBounds.Width - 4 * xOffset, interphgt);
			g.DrawString(m_StressReport.Interpretation, PrinterFont, brush, rect, stringFormat);

			yMarginOffset = marginBounds.Bottom - 2 * cursorHeight;
			string	str = GenFunc.LoadString("ReviewedBy");
			Size	size;
			SizeF	sizef = g.MeasureString(str, PrinterFont);
			size = sizef.ToSize();
			g.DrawString(str + "   " + m_StressReport.ReviewedBy,
				PrinterFont, brush, xMarginOffset + xOffset, yMarginOffset, stringFormat);
			// The signature rule starts after the measured label width plus the offset, so it
			// begins where the label text ends.
			xMarginOffset += size.Width + xOffset;
			g.DrawLine(Pens.Black, xMarginOffset, yMarginOffset + cursorHeight + 1,
				xMarginOffset + litwidth, yMarginOffset + cursorHeight + 1);
			xMarginOffset += litwidth + xOffset;
			// The date is filled only when the report names a reviewer; otherwise the format gets
			// an empty value.
			str = String.Format(GenFunc.LoadString("DateFormat"), m_StressReport.ReviewedBy != ""?
				m_StressReport.ReviewedDate.ToShortDateString() : string.Empty);
			size = g.MeasureString(str, PrinterFont).ToSize();
			g.DrawString(str, PrinterFont, brush, xMarginOffset, yMarginOffset, stringFormat);
			// The signed mark follows the date, placed using the date text's measured width.
			if(m_StressReport.Signed)
			{
				g.DrawString(GenFunc.LoadString("ElecSigned"),
					PrinterFont, brush, xMarginOffset + size.Width + xOffset, yMarginOffset, stringFormat);
			}
		}

		#endregion

	}
}

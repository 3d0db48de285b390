/*
 * Shows a Windows Forms dialog that collects concept search criteria (namespace, search type,
 * property type, result cap and exact match), runs the search through NGSServerHelper and hands
 * any non-empty result to SearchResultsEvent subscribers. The constructor builds the controls,
 * colours them from GlobalSettings, then fills the combo boxes from
 * GlobalSettings.NamespaceIdMapping and from the helper's property types. OnSearch checks the
 * input, turns each choice into an argument for ConceptSearch (-1 meaning all namespaces or no
 * result limit), and passes any exception to the ErrorHandler. Selection handlers show or hide the
 * custom-number text box and the property panel.
 */
namespace GalraNo.WebService.SNOMED.Client.Search
{
	using System;
	using System.Drawing;
	using System.Drawing.Drawing2D;
	using System.Windows.Forms;
	using System.ComponentModel;
	using GalraNo.Controls;
	using GalraNo.Controls.Drawing;
	using GalraNo.WebService.SNOMED.Client.Common;
	using GalraNo.WebService.SNOMED.Client.SNOMEDServer;

	public class DTSSearchCriteriaForm : Form
	{
		public event SearchResultsEventHandler SearchResultsEvent;

		/// <summary>
		/// Receives the array exactly as ConceptSearch returned it; OnSearch raises the event only
		/// when that array is non-null and has at least one entry.
		/// </summary>
		public delegate void SearchResultsEventHandler(object sender, string[][] concepts);

		#region Data Members

		#region Private

		private Size _minimumFormSize = Size.Empty;
		private NGSServerHelper _ngssHelper;
		private ErrorHandler _errorHandler;
		private ToolTip _searchCriteriaTooltip;

		private GradientLabel label5;
		private GroupBox groupBox1;
		private Panel panel2;
		private Label label6;
		private Panel panel3;
		private Label label8;
		private Label label7;
		private ComboBox _namespaceComboBox;
		private ComboBox _searchTypeComboBox;
		private Panel panel4;
		private ComboBox _resultNumberComboBox;
		private TextBox _resultNumberTextBox;
		private Label label9;
		private Panel panel5;
		private Button button1;
		private Button _searchButton;
		private Label label10;
		private GradientPanel _searchCriteriaPanelOld;
		private GradientPanel _searchCriteriaPanel;
		private GroupBox groupBox3;
		private ComboBox _propertyTypeComboBox;
		private Label label1;
		private Panel _propertyTypePanel;
		private ComboBox _searchEntryComboBox;
		private CheckBox _exactMatchCheckbox;
		private IContainer components;

		#endregion

		#region Protected

		#endregion

		#region Public

		#endregion

		#endregion

		public DTSSearchCriteriaForm()
		{
			_errorHandler = new ErrorHandler();

			InitializeComponent();

			// Must run after InitializeComponent, because it writes to the panel, label and group
			// boxes created there.
			SetFormColors();

			// Must exist before SetupGUI, which asks this helper for the available property types.
			_ngssHelper = new NGSServerHelper();

			AutoScaleBaseSize = Size.Empty;

			SetupGUI();

			// Keeps the 220 x 272 minimum size that InitializeComponent set.
			_minimumFormSize = this.MinimumSize;

			// The custom-number box stays hidden until "Enter Number" is chosen in the result
			// combo box.
			_resultNumberTextBox.Visible = false;
			label5.Visible = false;
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code

		private void InitializeComponent()
		{
			this.components = new Container();
			this._searchCriteriaPanelOld = new GradientPanel();
			this.groupBox1 = new GroupBox();
			this.label5 = new GradientLabel();
			this._searchCriteriaTooltip = new ToolTip(this.components);
			this._searchCriteriaPanel = new GradientPanel();
			this.panel5 = new Panel();
			this._searchEntryComboBox = new ComboBox();
			this.groupBox3 = new GroupBox();
			this.label10 = new Label();
			this._searchButton = new Button();
			this.button1 = new Button();
			this.panel4 = new Panel();
			this.label9 = new Label();
			this._resultNumberComboBox = new ComboBox();
			this._resultNumberTextBox = new TextBox();
			this._propertyTypePanel = new Panel();
			this.label1 = new Label();
			this._propertyTypeComboBox = new ComboBox();
			this.panel3 = new Panel();
			this._searchTypeComboBox = new ComboBox();
			this.label7 = new Label();
			this.panel2 = new Panel();
			this._namespaceComboBox = new ComboBox();
			this.label6 = new Label();
			this.label8 = new Label();
			this._exactMatchCheckbox = new CheckBox();
			this._searchCriteriaPanelOld.SuspendLayout();
			this._searchCriteriaPanel.SuspendLayout();
			this.panel5.SuspendLayout();
			this.panel4.SuspendLayout();
			this._propertyTypePanel.SuspendLayout();
			this.panel3.SuspendLayout();
			this.panel2.SuspendLayout();
			this.SuspendLayout();
			// 
			// _searchCriteriaPanelOld
			// 
			this._searchCriteriaPanelOld.BackColor = Color.Transparent;
			this._searchCriteriaPanelOld.ColorBegin = SystemColors.Control;
			this._searchCriteriaPanelOld.ColorEnd = SystemColors.Control;
			this._searchCriteriaPanelOld.Controls.Add(this.groupBox1);
			this._searchCriteriaPanelOld.Controls.Add(this.label5);
			this._searchCriteriaPanelOld.Dock = DockStyle.Fill;
			this._searchCriteriaPanelOld.GradientMode = LinearGradientMode.Vertical;
			this._searchCriteriaPanelOld.Location = new Point(0, 0);
			this._searchCriteriaPanelOld.MatchParentSize = false;
			this._searchCriteriaPanelOld.Name = "_searchCriteriaPanelOld";
			this._searchCriteriaPanelOld.NGBorder = NGBorderStyles.Solid;
			this._searchCriteriaPanelOld.NGBorderBeginColor = Color.Black;
			this._searchCriteriaPanelOld.NGBorderWidth = 1;
			this._searchCriteriaPanelOld.RoundedEdgeRadius = 0;
			this._searchCriteriaPanelOld.Size = new Size(212, 486);
			this._searchCriteriaPanelOld.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._searchCriteriaPanelOld.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._searchCriteriaPanelOld.SpectrumCentering = SpectrumTypes.Center;
			this._searchCriteriaPanelOld.TabIndex = 0;
			// 
			// groupBox1
			// 
			this.groupBox1.Dock = DockStyle.Top;
			this.groupBox1.Location = new Point(0, 48);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new Size(212, 3);
			this.groupBox1.TabIndex = 12;
			this.groupBox1.TabStop = false;
			// 
			// label5
			// 
			this.label5.BackColor = Color.Transparent;
			this.label5.BorderStyle = BorderStyle.FixedSingle;
			this.label5.ColorBegin = SystemColors.InactiveCaption;
			this.label5.ColorEnd = SystemColors.InactiveCaptionText;
			this.label5.Dock = DockStyle.Top;
			this.label5.GradientMode = LinearGradientMode.Horizontal;
			this.label5.Location = new Point(0, 0);
			this.label5.MatchParentSize = false;
			this.label5.Name = "label5";
			this.label5.NGBorder = NGBorderStyles.Solid;
			this.label5.NGBorderBeginColor = Color.Black;
			this.label5.NGBorderWidth = 1;
			this.label5.RoundedEdgeRadius = 0;
			this.label5.Size = new Size(212, 48);
			this.label5.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.label5.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.label5.SpectrumCentering = SpectrumTypes.Center;
			this.label5.TabIndex = 11;
			this.label5.Text = "Search Form description. Blah Blah Blah  Blah Blah Blah  Blah Blah Blah  Blah Blah Blah  Blah Blah Blah  Blah Blah Blah  Blah Blah Blah ";
			this.label5.TextAlign = ContentAlignment.MiddleLeft;
			this.label5.WordWrap = true;
			// 
			// _searchCriteriaPanel
			// 
			this._searchCriteriaPanel.ColorBegin = SystemColors.InactiveCaption;
			this._searchCriteriaPanel.ColorEnd = SystemColors.InactiveCaptionText;
			this._searchCriteriaPanel.Controls.Add(this.panel5);
			this._searchCriteriaPanel.Controls.Add(this.panel4);
			this._searchCriteriaPanel.Controls.Add(this._propertyTypePanel);
			this._searchCriteriaPanel.Controls.Add(this.panel3);
			this._searchCriteriaPanel.Controls.Add(this.panel2);
			this._searchCriteriaPanel.Dock = DockStyle.Fill;
			this._searchCriteriaPanel.GradientMode = LinearGradientMode.Vertical;
			this._searchCriteriaPanel.Location = new Point(0, 0);
			this._searchCriteriaPanel.MatchParentSize = false;
			this._searchCriteriaPanel.Name = "_searchCriteriaPanel";
			this._searchCriteriaPanel.NGBorder = NGBorderStyles.Solid;
			this._searchCriteriaPanel.NGBorderBeginColor = Color.Black;
			this._searchCriteriaPanel.NGBorderWidth = 1;
			this._searchCriteriaPanel.RoundedEdgeRadius = 0;
			this._searchCriteriaPanel.Size = new Size(212, 486);
			this._searchCriteriaPanel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._searchCriteriaPanel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._searchCriteriaPanel.SpectrumCentering = SpectrumTypes.Center;
			this._searchCriteriaPanel.TabIndex = 14;
			// 
			// panel5
			// 
			this.panel5.BackColor = Color.Transparent;
			this.panel5.Controls.Add(this._exactMatchCheckbox);
			this.panel5.Controls.Add(this._searchEntryComboBox);
			this.panel5.Controls.Add(this.groupBox3);
			this.panel5.Controls.Add(this.label10);
			this.panel5.Controls.Add(this._searchButton);
			this.panel5.Controls.Add(this.button1);
			this.panel5.Dock = DockStyle.Top;
			this.panel5.Location = new Point(0, 200);
			this.panel5.Name = "panel5";
			this.panel5.Size = new Size(212, 80);
			this.panel5.TabIndex = 4;
			// 
			// _searchEntryComboBox
			// 
			this._searchEntryComboBox.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			this._searchEntryComboBox.Location = new Point(23, 24);
			this._searchEntryComboBox.Name = "_searchEntryComboBox";
			this._searchEntryComboBox.Size = new Size(166, 21);
			this._searchEntryComboBox.TabIndex = 15;
			// 
			// groupBox3
			// 
			this.groupBox3.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			this.groupBox3.BackColor = SystemColors.InactiveCaption;
			this.groupBox3.Location = new Point(-6, 2);
			this.groupBox3.Name = "groupBox3";
			this.groupBox3.Size = new Size(224, 3);
			this.groupBox3.TabIndex = 14;
			this.groupBox3.TabStop = false;
			// 
			// label10
			// 
			this.label10.Location = new Point(6, 8);
			this.label10.Name = "label10";
			this.label10.Size = new Size(216, 16);
			this.label10.TabIndex = 12;
			this.label10.Text = "Enter search term and click \"Search\":";
			// 
			// _searchButton
			// 
			this._searchButton.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			this._searchButton.FlatStyle = FlatStyle.System;
			this._searchButton.Location = new Point(115, 48);
			this._searchButton.Name = "_searchButton";
			this._searchButton.TabIndex = 10;
			this._searchButton.Text = "Search";
			this._searchButton.Click += new EventHandler(this.OnSearch);
			// 
			// button1
			// 
			this.button1.FlatStyle = FlatStyle.System;
			this.button1.Location = new Point(8, 184);
			this.button1.Name = "button1";
			this.button1.TabIndex = 9;
			this.button1.Text = "Search";
			// 
			// panel4
			// 
			this.panel4.BackColor = Color.Transparent;
			this.panel4.Controls.Add(this.label9);
			this.panel4.Controls.Add(this._resultNumberComboBox);
			this.panel4.Controls.Add(this._resultNumberTextBox);
			this.panel4.Dock = DockStyle.Top;
			this.panel4.Location = new Point(0, 152);
			this.panel4.Name = "panel4";
			this.panel4.Size = new Size(212, 48);
			this.panel4.TabIndex = 3;
			// 
			// label9
			// 
			this.label9.Location = new Point(6, 8);
			this.label9.Name = "label9";
			this.label9.Size = new Size(208, 16);
			this.label9.TabIndex = 14;
			this.label9.Text = "Select the maximum number of results:";
			// 
			// _resultNumberComboBox
			// 
			this._resultNumberComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
			this._resultNumberComboBox.Location = new Point(24, 24);
			this._resultNumberComboBox.Name = "_resultNumberComboBox";
			this._resultNumberComboBox.Size = new Size(104, 21);
			this._resultNumberComboBox.TabIndex = 11;
			this._resultNumberComboBox.SelectedIndexChanged += new EventHandler(this.OnResultNumberSelectionChanged);
			// 
			// _resultNumberTextBox
			// 
			this._resultNumberTextBox.Location = new Point(136, 24);
			this._resultNumberTextBox.MaxLength = 5;
			this._resultNumberTextBox.Name = "_resultNumberTextBox";
			this._resultNumberTextBox.Size = new Size(48, 20);
			this._resultNumberTextBox.TabIndex = 12;
			this._resultNumberTextBox.Text = "";
			// 
			// _propertyTypePanel
			// 
			this._propertyTypePanel.BackColor = Color.Transparent;
			this._propertyTypePanel.Controls.Add(this.label1);
			this._propertyTypePanel.Controls.Add(this._propertyTypeComboBox);
			this._propertyTypePanel.Dock = DockStyle.Top;
			this._propertyTypePanel.Location = new Point(0, 96);
			this._propertyTypePanel.Name = "_propertyTypePanel";
			this._propertyTypePanel.Size = new Size(212, 56);
			this._propertyTypePanel.TabIndex = 5;
			// 
			// label1
			// 
			this.label1.Location = new Point(2, 8);
			this.label1.Name = "label1";
			this.label1.Size = new Size(208, 16);
			this.label1.TabIndex = 15;
			this.label1.Text = "Select the property to search for:";
			// 
			// _propertyTypeComboBox
			// 
			this._propertyTypeComboBox.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			this._propertyTypeComboBox.BackColor = SystemColors.Window;
			this._propertyTypeComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
			this._propertyTypeComboBox.Location = new Point(23, 28);
			this._propertyTypeComboBox.Name = "_propertyTypeComboBox";
			this._propertyTypeComboBox.Size = new Size(166, 21);
			this._propertyTypeComboBox.TabIndex = 4;
			// 
			// panel3
			// 
			this.panel3.BackColor = Color.Transparent;
			this.panel3.Controls.Add(this._searchTypeComboBox);
			this.panel3.Controls.Add(this.label7);
			this.panel3.Dock = DockStyle.Top;
			this.panel3.Location = new Point(0, 48);
			this.panel3.Name = "panel3";
			this.panel3.Size = new Size(212, 48);
			this.panel3.TabIndex = 2;
			// 
			// _searchTypeComboBox
			// 
			this._searchTypeComboBox.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			this._searchTypeComboBox.BackColor = SystemColors.Window;
			this._searchTypeComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
			this._searchTypeComboBox.Location = new Point(24, 24);
			this._searchTypeComboBox.Name = "_searchTypeComboBox";
			this._searchTypeComboBox.Size = new Size(166, 21);
			this._searchTypeComboBox.TabIndex = 7;
			this._searchTypeComboBox.SelectedIndexChanged += new EventHandler(this.OnSearchTypeChanged);
			// 
			// label7
			// 
			this.label7.Location = new Point(6, 8);
			this.label7.Name = "label7";
			this.label7.Size = new Size(100, 16);
			this.label7.TabIndex = 6;
			this.label7.Text = "Select search type:";
			// 
			// panel2
			// 
			this.panel2.BackColor = Color.Transparent;
			this.panel2.Controls.Add(this._namespaceComboBox);
			this.panel2.Controls.Add(this.label6);
			this.panel2.Dock = DockStyle.Top;
			this.panel2.Location = new Point(0, 0);
			this.panel2.Name = "panel2";
			this.panel2.Size = new Size(212, 48);
			this.panel2.TabIndex = 1;
			// 
			// _namespaceComboBox
			// 
			this._namespaceComboBox.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			this._namespaceComboBox.BackColor = SystemColors.Window;
			this._namespaceComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
			this._namespaceComboBox.Location = new Point(24, 24);
			this._namespaceComboBox.Name = "_namespaceComboBox";
			this._namespaceComboBox.Size = new Size(166, 21);
			this._namespaceComboBox.TabIndex = 3;
			// 
			// label6
			// 
			this.label6.Location = new Point(6, 8);
			this.label6.Name = "label6";
			this.label6.Size = new Size(184, 16);
			this.label6.TabIndex = 1;
			this.label6.Text = "Select the namespace to search in:";
			// 
			// label8
			// 
			this.label8.Location = new Point(0, 0);
			this.label8.Name = "label8";
			this.label8.TabIndex = 0;
			// 
			// _exactMatchCheckbox
			// 
			this._exactMatchCheckbox.Location = new Point(16, 52);
			this._exactMatchCheckbox.Name = "_exactMatchCheckbox";
			this._exactMatchCheckbox.Size = new Size(88, 16);
			this._exactMatchCheckbox.TabIndex = 16;
			this._exactMatchCheckbox.Text = "Exact Match";
			// 
			// DTSSearchCriteriaForm
			// 
			this.AcceptButton = this._searchButton;
			this.AutoScaleBaseSize = new Size(5, 13);
			this.BackColor = SystemColors.Control;
			this.ClientSize = new Size(212, 486);
			this.Controls.Add(this._searchCriteriaPanel);
			this.Controls.Add(this._searchCriteriaPanelOld);
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.MinimumSize = new Size(220, 272);
			this.Name = "DTSSearchCriteriaForm";
			this.ShowInTaskbar = false;
			this.StartPosition = FormStartPosition.CenterScreen;
			this.Text = "SNOMED DTS Search";
			this._searchCriteriaPanelOld.ResumeLayout(false);
			this._searchCriteriaPanel.ResumeLayout(false);
			this.panel5.ResumeLayout(false);
			this.panel4.ResumeLayout(false);
			this._propertyTypePanel.ResumeLayout(false);
			this.panel3.ResumeLayout(false);
			this.panel2.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		#endregion

		#region Public Methods

		public void SetFormColors()
		{
			try
			{
				_searchCriteriaPanel.ColorBegin = GlobalSettings.FormColor;
				_searchCriteriaPanel.ColorEnd = GlobalSettings.FormLightColor;

				_searchCriteriaPanel.ColorBegin = GlobalSettings.FormColor;
				_searchCriteriaPanel.ColorEnd = GlobalSettings.FormLightColor;

				label5.ColorBegin = GlobalSettings.FormColor;
				label5.ColorEnd = GlobalSettings.FormLightColor;

				// When the form colour is the plain control colour, the separators use ControlDark
				// instead, so they still differ from the background.
				groupBox1.BackColor = GlobalSettings.FormColor == SystemColors.Control ? SystemColors.ControlDark : GlobalSettings.FormColor;
				groupBox3.BackColor = GlobalSettings.FormColor == SystemColors.Control ? SystemColors.ControlDark : GlobalSettings.FormColor;
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to set form colors.", ex);
			}
		}

		#endregion

		#region Private Methods

		private void SetupGUI()
		{
			_namespaceComboBox.Items.Clear();

			// "All Namespace(s)" is offered only when more than one namespace is mapped; with
			// exactly one, index 0 is that namespace itself, and with none the SelectedIndex
			// assignment below throws ArgumentOutOfRangeException.
			if (GlobalSettings.NamespaceIdMapping.Count > 1)
				_namespaceComboBox.Items.Add("All Namespace(s)");

			foreach (string[] entry in GlobalSettings.NamespaceIdMapping.Values)
			{
				// Only the first element of each mapping value is shown; OnSearch turns this name
				// back into an id through GetNamespaceId.
				_namespaceComboBox.Items.Add(entry[0]);
			}

			_namespaceComboBox.SelectedIndex = 0;

			_searchTypeComboBox.Items.Clear();
			_searchTypeComboBox.Items.AddRange(new object[] { "Name", "Properties" });
			_searchTypeComboBox.SelectedIndex = 0;

			_resultNumberComboBox.Items.Clear();
			_resultNumberComboBox.Items.AddRange(new object[] { "All", "50", "100", "250", "Enter Number" });
			// Index 2 makes "100" the default result cap.
			_resultNumberComboBox.SelectedIndex = 2;

			//Property Types

			string[][] allProperties = _ngssHelper.GetAllAvailablePropertyTypes();

			foreach (string[] property in allProperties)
			{
				_propertyTypeComboBox.Items.Add(property[0]);
			}

			// Selecting index 0 throws if the server returned no property types.
			_propertyTypeComboBox.SelectedIndex = 0;

		}

		#region GUI Events

		private void OnSearch(object sender, EventArgs e)
		{
            try
            {
                int namespaceId = 0;
                string propertyType = String.Empty;

                int maximumResultsToFetch = 0;

                // An empty search term stops here, before any server call.
                if (_searchEntryComboBox.Text.Length == 0)
                {
                    MessageBox.Show("Please specify a search term.");
                    _searchEntryComboBox.Focus();
                    return;
                }

                if (_namespaceComboBox.Text != "All Namespace(s)")
                {
                    namespaceId = _ngssHelper.GetNamespaceId(_namespaceComboBox.Text);
                }
                else
                {
                    // -1 tells ConceptSearch to search every namespace.
                    namespaceId = -1;
                }

                if (_searchTypeComboBox.Text == "Properties")
                {
                    // A property search needs one specific namespace, so "All Namespace(s)" is
                    // rejected here.
                    if (namespaceId == -1)
                    {
                        MessageBox.Show("Please specify a namespace.");
                        _namespaceComboBox.Focus();
                        return;
                    }

                    propertyType = _propertyTypeComboBox.Text;
                }

                if (_resultNumberComboBox.Text == "Enter Number")
                {
                    // Empty or non-numeric text makes Convert.ToInt32 throw FormatException, which
                    // the catch below reports.
                    maximumResultsToFetch = Convert.ToInt32(_resultNumberTextBox.Text);
                }
                else if (_resultNumberComboBox.Text == "All")
                {
                    maximumResultsToFetch = -1;
                }
                else
                {
                    // The preset entries are numeric strings, so for example "250" becomes 250.
                    maximumResultsToFetch = Convert.ToInt32(_resultNumberComboBox.Text);
                }

                // Each search adds its term to the drop-down history; repeated terms are added
                // again.
                _searchEntryComboBox.Items.Add(_searchEntryComboBox.Text);

                Cursor.Current = Cursors.WaitCursor;

                string[][] concepts = _ngssHelper.ConceptSearch(_searchEntryComboBox.Text, namespaceId, propertyType,
                                                                maximumResultsToFetch,
                                                                _exactMatchCheckbox.Checked);

                // A null or empty result shows a message and never raises SearchResultsEvent.
                if (concepts == null || concepts.Length == 0)
                {
                    MessageBox.Show("No concepts found.");
                    Cursor.Current = Cursors.Default;
                    return;
                }

                if (SearchResultsEvent != null)
                {
                    SearchResultsEvent(this, concepts);
                }
                else
                {
                    concepts = null;
                }

                Cursor.Current = Cursors.Default;

            }
            catch (Exception ex)
            {
                this._errorHandler.HandleException(ex, "Fail to search for concepts");
            }
		}

		private void OnResultNumberSelectionChanged(object sender, EventArgs e)
		{
			// Keeps the text box visible only while "Enter Number" is selected; OnSearch reads it
			// in that case only.
			if (_resultNumberComboBox.Text == "Enter Number")
			{
				_resultNumberTextBox.Visible = true;
				return;
			}

			_resultNumberTextBox.Visible = false;
		}

		private void OnSearchResultsSelectionChanged(object sender, EventArgs e)
		{

		}

		private void OnSearchTypeChanged(object sender, EventArgs e)
		{
			try
			{
				// The property type panel is shown only for property searches, the only case in
				// which OnSearch reads _propertyTypeComboBox.
				if (_searchTypeComboBox.Text == "Properties")
				{
					_propertyTypePanel.Visible = true;
				}
				else
				{
					_propertyTypePanel.Visible = false;
				}


			}
			catch (Exception ex)
			{
				ex.ToString();
			}
		}

		#endregion

        #endregion

    }
}

/*
 * Shows the drug-interaction problems for a prescription in a grid and has the user acknowledge
 * each one before finishing. On load it disables the acknowledgement controls, passes the model to
 * the presenter, and then turns the model's items into grid rows. That step drops items that are
 * suppressed or hidden by preferences, and folds repeated "recorded elsewhere" items into one
 * generic row per category. Each row's Tag holds its model item, so acknowledging a row writes
 * straight onto that item. Done and Alert Provider copy the shown rows' items back into the model
 * before closing with OK, and Done is enabled only once every shown row is acknowledged.
 */
namespace GalraNo.EMR.Dialogs.DrugInteraction.View
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Linq;
    using System.Windows.Forms;
    using Controls.Grids;
    using Data.Medication;
    using Data.Medication.DrugInteraction;
    using Data.Medication.Preference;
    using Data.Medication.Sig;
    using Model;
    using Presenter;

    public class DrugInteractionForm : Form, IDrugInteractionView
    {
        /// <summary>
        /// Set by the second constructor or by DrugInteractionData; DisplayModel dereferences it,
        /// so it must be non-null before the form loads.
        /// </summary>
        private IDrugInteractionModel _model;
        private readonly DrugInteractionPresenter _presenter;
        private IContainer components;
        private Panel panel2;
        private NG_OLDataGridView nG_OLDataGridView;
        private Label label1;
        private Panel panel1;
        private TextBox txtDesc;
        private ComboBox _acknowledgeCombobox;
        private Label label2;
        private Button _cancelButton;
        private Button _doneButton;
        private GroupBox groupBox1;
        private Button _acknowledgeButton;
        private TextBox txtComment;
        private Splitter splitter1;
        private Button btnAlertProviders;
        private TableLayoutPanel tlpButtons;
        private ToolTip toolTip1;

        /// <summary>
        /// The envState is cast to dynamic, so the presenter constructor overload is picked at run
        /// time from the object's actual type.
        /// </summary>
        public DrugInteractionForm(object envState = null)
        {
            InitializeComponent();
            nG_OLDataGridView.DataGridView.Columns[0].Width = 35;
            _presenter = new DrugInteractionPresenter(this, (dynamic)envState);
            ShowCancel = true;
            AlertProviderClicked = false;
            ShowAlertProvider = false;
        }

        /// <summary>
        /// AlertProviderClicked and ShowAlertProvider are not assigned here and keep their default
        /// of false.
        /// </summary>
        public DrugInteractionForm(IDrugInteractionModel model, object envState = null)
        {
            InitializeComponent();
            nG_OLDataGridView.DataGridView.Columns[0].Width = 35;
            _presenter = new DrugInteractionPresenter(this, (dynamic)envState);
            _model = model;
            ShowCancel = true;
        }

        /// <summary>
        /// Setting this redraws at once through DisplayModel, which closes the form if no item
        /// survives filtering.
        /// </summary>
        public IDrugInteractionModel DrugInteractionData
        {
            get => _model;
            set
            {
                _model = value;
                DisplayModel();
            }
        }

        public bool ShowCancel { get; set; }

        public bool ShowAlertProvider { get; set; }

        public bool AlertProviderClicked { get; private set; }

        /// <summary>
        /// Filters with suppressInteractions false, so no row gets the "Suspend" marker on this
        /// path. If the grid ends up empty the form closes, and the reason list is still bound
        /// afterwards.
        /// </summary>
        private void DisplayModel()
        {
            NG_OLDataGridViewData[] items = FilteredDrugInteractionProblemList(_model.DIXPreferences, _model.DrugInteractionItems, false);
            nG_OLDataGridView.Data = items;
            if (nG_OLDataGridView.Items.Count > 0)
            {
                nG_OLDataGridView.SelectRow = 0;
            }
            else
            {
                Close();
            }
            _acknowledgeCombobox.DataSource = _model.ReasonList;
        }

        /// <summary>
        /// Builds one row per kept item and also assigns the grid's Data itself. It returns null
        /// when every item is dropped, or a shortened copy when some are dropped. For example, 5
        /// problems with 2 suppressed give a 5-slot array, itemIndex 3, and a 3-row result. A null
        /// problems list counts as 0 items.
        /// </summary>
        private NG_OLDataGridViewData[] FilteredDrugInteractionProblemList(DrugInteractionPreference durPreferences, List<IDrugInteractionItemModel> problems, bool suppressInteractions)
        {
            int itemCount = problems == null ? 0 : problems.Count;
            NG_OLDataGridViewData[] data = new NG_OLDataGridViewData[itemCount];
            nG_OLDataGridView.Data = null;

            // These texts carry over between iterations and each branch overwrites them. An item
            // whose ProblemType matches no branch still gets a row, built from the previous item's
            // texts (empty for the first item).
            var title = "";
            var description = "";
            var description2 = "";

            int itemIndex = 0;
            // One flag per category, so only the first recorded-elsewhere item of that kind yields
            // a row. Later ones are skipped without setting Display to false.
            bool recordedContraindication = false;
            bool recordedAllergy = false;
            bool recordedDrugInt = false;
            bool recordedPatientmed = false;
            for (int dataIndex = 0; dataIndex < itemCount; dataIndex++)
            {
                // Starts from the caller's flag. A branch may then set it from severity: with a
                // threshold of 3, severity 2 gives false and severity 3 or more gives "Suspend".
                bool suppressDur = suppressInteractions;
                var dataItem = problems[dataIndex];
                var problemType = dataItem.ProblemType;

                if (problemType == typeof(Contraindication))
                {
                    var cont = (Contraindication)dataItem.Problem;
                    title = dataItem.InteractionDescription;
                    description = dataItem.InteractionCauseText;
                    description2 = dataItem.InteractionDetail;
                    // Suppressed items and items whose preferences hide them are marked not
                    // displayed, and no row is made for them.
                    if (dataItem.IsSuppressed)
                    {
                        dataItem.Display = false;
                        continue;
                    }
                    if (!cont.Display(durPreferences))
                    {
                        dataItem.Display = false;
                        Console.WriteLine(title + " " + description);
                        continue;
                    }
                    if (suppressInteractions)
                    {
                        suppressDur = dataItem.SeverityLevel < durPreferences.minSuppressProblemDURlvl ? false : true;
                    }

                    // The item's own texts are replaced with a generic notice, and such rows never
                    // get the "Suspend" marker.
                    if (dataItem.IsRecordedElsewhere)
                    {
                        if (recordedContraindication)
                        {
                            continue;
                        }
                        title = "Contraindication";
                        description = "There is a contraindication to a diagnosis/problem recorded elsewhere in the enterprise.";
                        description2 = "";
                        recordedContraindication = true;
                        suppressDur = false;
                    }

                }
                else if (problemType == typeof(DAM))
                {
                    // With warning "W" and description "D" the title becomes "W : D". An empty
                    // description leaves just the warning.
                    title = dataItem.InteractionDescription.Length > 0 ? string.Format("{0} : {1}", dataItem.InteractionWarning, dataItem.InteractionDescription) : dataItem.InteractionWarning;
                    description = dataItem.InteractionDetail;
                    description2 = string.Empty;

                    if (dataItem.IsSuppressed)
                    {
                        dataItem.Display = false;
                        continue;
                    }
                    // Unlike the other checks, DAM uses a static Display that is passed the item's
                    // severity.
                    if (!DAM.Display(durPreferences, dataItem.SeverityLevel))
                    {
                        dataItem.Display = false;
                        Console.WriteLine(@"Bypassing DAM display...");
                        continue;
                    }
                    // Allergy (DAM) rows are never marked "Suspend", whatever their severity.
                    if (suppressInteractions)
                    {
                        suppressDur = false;
                    }

                    if (dataItem.IsRecordedElsewhere)
                    {
                        if (recordedAllergy)
                        {
                            continue;
                        }
                        title = "Patient Allergy or Intolerance Interaction";
                        description = "An allergy or intolerance or cross sensitivity to this drug is recorded elsewhere within the enterprise.";
                        recordedAllergy = true;
                        suppressDur = false;
                    }
                }
                else if (problemType == typeof(PatientMedication))
                {
                    // Patient-medication items skip the suppression and preference checks, so they
                    // are always shown unless they duplicate an earlier recorded-elsewhere item.
                    title = dataItem.InteractionWarning;
                    description = dataItem.InteractionCauseText;
                    description2 = dataItem.InteractionDetail;
                    suppressDur = false;
                    if (dataItem.IsRecordedElsewhere)
                    {
                        if (recordedPatientmed)
                        {
                            continue;
                        }
                        // The sentence is added only once, directly after the existing detail with
                        // no separator.
                        if (!description2.Contains("This is recorded elsewhere within the enterprise."))
                        {
                            description2 = description2 + "This is recorded elsewhere within the enterprise.";
                        }
                        recordedPatientmed = true;
                    }
                }
                else if (problemType == typeof(DrugInteraction))
                {
                    var durInt = (DrugInteraction)dataItem.Problem;
                    title = dataItem.InteractionDescription + " - " + dataItem.InteractionCauseText;
                    description = dataItem.InteractionWarning;
                    // Collapses blank lines in the detail into single line breaks.
                    description2 = dataItem.InteractionDetail.Replace("\r\n\r\n", "\r\n");

                    if (dataItem.IsSuppressed)
                    {
                        dataItem.Display = false;
                        continue;
                    }
                    if (!durInt.Display(durPreferences))
                    {
                        dataItem.Display = false;
                        Console.WriteLine(@"Bypassing d2d display...");
                        continue;
                    }
                    if (suppressInteractions)
                    {
                        suppressDur = dataItem.SeverityLevel < durPreferences.minSuppressDrugDURlvl ? false : true;
                    }
                    if (dataItem.IsRecordedElsewhere)
                    {
                        if (recordedDrugInt)
                        {
                            continue;
                        }
                        title = "Drug Interaction";
                        description = "There is an interaction to a drug prescribed elsewhere in the enterprise.";
                        description2 = string.Empty;
                        suppressDur = false;
                        recordedDrugInt = true;
                    }
                }
                else if (problemType == typeof(LabInteraction))
                {
                    // The second line comes from the lab problem's own Cause rather than the
                    // item's cause text. Lab rows have no suppression or preference checks.
                    var lab = (LabInteraction)dataItem.Problem;
                    title = dataItem.InteractionDescription;
                    description = lab.Cause;
                    description2 = dataItem.InteractionDetail;
                    suppressDur = false;
                }
                else if (problemType == typeof(PatientAllergy))
                {
                    title = dataItem.InteractionWarning;
                    description = dataItem.InteractionCauseText;
                    description2 = dataItem.InteractionDetail;
                    suppressDur = false;
                }
                else if (problemType == typeof(PediatricPrecaution))
                {
                    var pp = (PediatricPrecaution)dataItem.Problem;
                    title = dataItem.InteractionDescription + " - " + dataItem.InteractionCauseText;
                    description = dataItem.InteractionWarning;
                    description2 = dataItem.InteractionDetail;
                    if (dataItem.IsSuppressed)
                    {
                        dataItem.Display = false;
                        continue;
                    }

                    // Pediatric precautions follow the same hide-then-threshold pattern as drug
                    // interactions, using minSuppressPedDURlvl.
                    if (!pp.Display(durPreferences))
                    {
                        dataItem.Display = false;
                        Console.WriteLine(@"Bypassing ped precaution display...");
                        continue;
                    }
                    if (suppressInteractions)
                    {
                        suppressDur = dataItem.SeverityLevel < durPreferences.minSuppressPedDURlvl ? false : true;
                    }
                }
                else if (problemType == typeof(GeriatricPrecaution))
                {
                    var gp = (GeriatricPrecaution)dataItem.Problem;
                    title = dataItem.InteractionDescription + " - " + dataItem.InteractionCauseText;
                    description = dataItem.InteractionWarning;
                    description2 = dataItem.InteractionDetail;
                    if (dataItem.IsSuppressed)
                    {
                        dataItem.Display = false;
                        continue;
                    }

                    // Geriatric precautions use the same pattern with minSuppressGerDURlvl.
                    if (!gp.Display(durPreferences))
                    {
                        dataItem.Display = false;
                        Console.WriteLine(@"Bypassing ger precaution display...");
                        continue;
                    }

                    if (suppressInteractions)
                    {
                        suppressDur = dataItem.SeverityLevel < durPreferences.minSuppressGerDURlvl ? false : true;
                    }
                }

                // Tag keeps the model item, so acknowledging this row later updates that item. The
                // icon reflects any acknowledgement the item already had.
                NG_OLDataGridViewData gridItem = new NG_OLDataGridViewData
                {
                    Title = title,
                    Description = description,
                    Description2 = description2,
                    Tag = dataItem,
                    Image = dataItem.IsAcknowledged ? Dialogs.DrugInteraction.Properties.Resources.green_check.ToBitmap() : Dialogs.DrugInteraction.Properties.Resources.caution_alert.ToBitmap()
                };

                // Description3 is the only place the suspend decision appears in the row.
                if (suppressDur)
                {
                    gridItem.Description3 = "Suspend";
                }

                data[itemIndex++] = gridItem;
            }

            // Copies only the filled slots, so the grid never receives null entries from the
            // dropped items.
            if (itemIndex < itemCount)
            {
                if (itemIndex == 0)
                {
                    return null;
                }
                NG_OLDataGridViewData[] filteredData = new NG_OLDataGridViewData[itemIndex];
                for (int i = 0; i < itemIndex; i++)
                {
                    filteredData[i] = data[i];
                }
                nG_OLDataGridView.Data = filteredData;
                return filteredData;
            }
            nG_OLDataGridView.Data = data;
            return data;
        }

        /// <summary>
        /// Rebuilds the model's list from the grid rows in display order. Items that were filtered
        /// out or folded into a generic row are no longer in the new list.
        /// </summary>
        private void UpdateModel()
        {
            var dxi = new List<IDrugInteractionItemModel>();
            foreach (NG_OLDataGridViewData data in nG_OLDataGridView.Items)
            {
                dxi.Add((IDrugInteractionItemModel)data.Tag);
            }
            _model.DrugInteractionItems = dxi;
        }


        #region events

        /// <summary>
        /// The acknowledgement controls stay disabled until the grid raises a selection event.
        /// </summary>
        private void DrugInteractionForm_Load(object sender, EventArgs e)
        {
            _acknowledgeButton.Enabled = false;
            _acknowledgeCombobox.Enabled = false;
            txtComment.Enabled = false;
            // This keeps the designer's disabled state, so Done stays off until the first
            // acknowledgement recomputes it.
            _doneButton.Enabled = false;
            _cancelButton.Visible = ShowCancel;
            btnAlertProviders.Visible = ShowAlertProvider;

            // Removes any rows already in the grid, such as the two placeholder rows set in
            // InitializeComponent.
            nG_OLDataGridView.Items.Clear();

            // Runs before DisplayModel, so the rows are built from the model after the presenter
            // has handled it.
            _presenter.GetDrugInteractionData(_model);

            DisplayModel();
        }

        private void _acknowledgeButton_Click(object sender, EventArgs e)
        {
            // Acknowledges every selected row in turn, stopping at the first row that needs a
            // reason and has none.
            if (nG_OLDataGridView.SelectedItems != null && nG_OLDataGridView.SelectedItems.Count > 0)
            {
                foreach (NG_OLDataGridViewData gridViewItem in nG_OLDataGridView.SelectedItems)
                {
                    if (gridViewItem == null || gridViewItem.Tag == null)
                    {
                        throw new System.Exception("GridViewData object is set to null.");
                    }
                    else
                    {
                        // A reason counts as missing when nothing is selected in the list, or when
                        // both the selected text and the comment are blank. This blocks only items
                        // whose IsReasonRequired is true. Because the method returns, rows handled
                        // earlier in the loop stay acknowledged.
                        if (_acknowledgeCombobox.SelectedItem == null || (_acknowledgeCombobox.SelectedItem.ToString().Trim().Length == 0 && txtComment.Text.Trim().Length == 0))
                        {
                            if (((IDrugInteractionItemModel)gridViewItem.Tag).IsReasonRequired)
                            {
                                MessageBox.Show(@"Please enter a reason or select one.", @"Drug Interaction", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                                return;
                            }
                        }
                        // The stored Reason is the comment box text. A chosen list entry reaches
                        // it only because selecting one copies its text into the comment box.
                        gridViewItem.Image = Dialogs.DrugInteraction.Properties.Resources.green_check.ToBitmap();
                        ((IDrugInteractionItemModel)gridViewItem.Tag).IsAcknowledged = true;
                        ((IDrugInteractionItemModel)gridViewItem.Tag).Reason = txtComment.Text;
                    }
                }

                // Redraws the grid so the new check icons appear before the selection moves.
                nG_OLDataGridView.DataGridView.Refresh();
                //Auto select the next item
                AutoSelectNextItem();

            }

        }

        /// <summary>
        /// UpdateModel must run before closing so the caller sees only the displayed items, along
        /// with their acknowledgements.
        /// </summary>
        private void _doneButton_Click(object sender, EventArgs e)
        {
            UpdateModel();
            DialogResult = DialogResult.OK;
            Close();
        }

        private void btnAlertProviders_Click(object sender, EventArgs e)
        {
            // Lets the caller tell this OK result apart from Done after the dialog returns.
            AlertProviderClicked = true;
            UpdateModel();
            DialogResult = DialogResult.OK;
            Close();
        }

        private void _cancelButton_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }

        /// <summary>
        /// Overwrites whatever the user typed in the comment box with the chosen reason text.
        /// </summary>
        private void _acknowledgeCombobox_SelectedIndexChanged(object sender, EventArgs e)
        {
            txtComment.Text = _acknowledgeCombobox.Text;
        }

        /// <summary>
        /// A null item leaves the controls as they were.
        /// </summary>
        private void nG_OLDataGridView_SelectedItemChangedEvent(object sender, NG_OLDataGridViewData item)
        {

            if (item != null)
            {
                _acknowledgeButton.Enabled = true;
                _acknowledgeCombobox.Enabled = true;
                txtComment.Enabled = true;
                // Shows the second description, falling back to the first when it is empty. Line
                // breaks are removed without adding spaces, so lines run together.
                txtDesc.Text = (string.IsNullOrEmpty(item.Description2)) ?
                    item.Description.Replace("\n", "").Replace("\r", "") :
                    item.Description2.Replace("\n", "").Replace("\r", "");
            }
        }
        #endregion

        /// <summary>
        /// Expects at least one selected row, because it reads SelectedRows[0]. On the last row the
        /// selection is cleared and nothing is reselected; with 3 rows, acknowledging index 2 moves
        /// nowhere.
        /// </summary>
        private void AutoSelectNextItem()
        {
            int selectedIndex = nG_OLDataGridView.DataGridView.SelectedRows[0].Index;
            nG_OLDataGridView.DataGridView.ClearSelection();
            if (selectedIndex < nG_OLDataGridView.Items.Count - 1)
            {
                nG_OLDataGridView.SelectRow = (selectedIndex + 1);
                nG_OLDataGridView.BindingData.MoveNext();
            }

            // An empty grid counts as not all acknowledged, so Done stays disabled.
            bool allAcknowledged = nG_OLDataGridView.Items.Count > 0 && nG_OLDataGridView.Items.All(d => d.Tag != null && ((IDrugInteractionItemModel)d.Tag).IsAcknowledged);

            _doneButton.Enabled = allAcknowledged;
            // Once every row is acknowledged, Acknowledge is disabled and Done becomes the way
            // out.
            _acknowledgeButton.Enabled = !allAcknowledged;
        }

        /// <summary>
        /// Releases the components container, which owns the tooltip, before the base form
        /// disposes.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the layout. The grid fills the top, a splitter sits above the bottom panel with
        /// the description, reason and buttons, and the grid's two placeholder rows are cleared
        /// when the form loads.
        /// </summary>
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            var nG_OLDataGridViewData1 = new GalraNo.Controls.Grids.NG_OLDataGridViewData();
            var nG_OLDataGridViewData2 = new GalraNo.Controls.Grids.NG_OLDataGridViewData();
            panel2 = new System.Windows.Forms.Panel();
            splitter1 = new System.Windows.Forms.Splitter();
            panel1 = new System.Windows.Forms.Panel();
            tlpButtons = new System.Windows.Forms.TableLayoutPanel();
            _doneButton = new System.Windows.Forms.Button();
            _cancelButton = new System.Windows.Forms.Button();
            btnAlertProviders = new System.Windows.Forms.Button();
            txtDesc = new System.Windows.Forms.TextBox();
            _acknowledgeCombobox = new System.Windows.Forms.ComboBox();
            label2 = new System.Windows.Forms.Label();
            groupBox1 = new System.Windows.Forms.GroupBox();
            _acknowledgeButton = new System.Windows.Forms.Button();
            txtComment = new System.Windows.Forms.TextBox();
            nG_OLDataGridView = new GalraNo.Controls.Grids.NG_OLDataGridView();
            label1 = new System.Windows.Forms.Label();
            toolTip1 = new System.Windows.Forms.ToolTip(components);
            panel2.SuspendLayout();
            panel1.SuspendLayout();
            tlpButtons.SuspendLayout();
            SuspendLayout();
            // panel2
            panel2.BackColor = System.Drawing.Color.Transparent;
            panel2.Controls.Add(splitter1);
            panel2.Controls.Add(panel1);
            panel2.Controls.Add(nG_OLDataGridView);
            panel2.Controls.Add(label1);
            panel2.Dock = System.Windows.Forms.DockStyle.Fill;
            panel2.Location = new System.Drawing.Point(0, 0);
            panel2.Margin = new System.Windows.Forms.Padding(2);
            panel2.Name = "panel2";
            panel2.Size = new System.Drawing.Size(652, 441);
            panel2.TabIndex = 8;
            // splitter1
            splitter1.Dock = System.Windows.Forms.DockStyle.Bottom;
            splitter1.Location = new System.Drawing.Point(0, 241);
            splitter1.Margin = new System.Windows.Forms.Padding(2);
            splitter1.MinExtra = 150;
            splitter1.MinSize = 122;
            splitter1.Name = "splitter1";
            splitter1.Size = new System.Drawing.Size(652, 3);
            splitter1.TabIndex = 9;
            splitter1.TabStop = false;
            // panel1
            panel1.BackColor = System.Drawing.Color.Transparent;
            panel1.Controls.Add(tlpButtons);
            panel1.Controls.Add(txtDesc);
            panel1.Controls.Add(_acknowledgeCombobox);
            panel1.Controls.Add(label2);
            panel1.Controls.Add(groupBox1);
            panel1.Controls.Add(_acknowledgeButton);
            panel1.Controls.Add(txtComment);
            panel1.Dock = System.Windows.Forms.DockStyle.Bottom;
            panel1.Location = new System.Drawing.Point(0, 244);
            panel1.Margin = new System.Windows.Forms.Padding(2);
            panel1.Name = "panel1";
            panel1.Size = new System.Drawing.Size(652, 197);
            panel1.TabIndex = 7;
            // tlpButtons
            tlpButtons.Anchor = System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            tlpButtons.ColumnCount = 3;
            tlpButtons.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            tlpButtons.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            tlpButtons.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            tlpButtons.Controls.Add(_doneButton, 1, 0);
            tlpButtons.Controls.Add(_cancelButton, 2, 0);
            tlpButtons.Controls.Add(btnAlertProviders, 0, 0);
            tlpButtons.Location = new System.Drawing.Point(0, 166);
            tlpButtons.Name = "tlpButtons";
            tlpButtons.RowCount = 1;
            tlpButtons.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            tlpButtons.Size = new System.Drawing.Size(652, 28);
            tlpButtons.TabIndex = 15;
            // _doneButton
            _doneButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            _doneButton.DialogResult = System.Windows.Forms.DialogResult.OK;
            _doneButton.Enabled = false;
            _doneButton.Location = new System.Drawing.Point(523, 3);
            _doneButton.Margin = new System.Windows.Forms.Padding(2);
            _doneButton.Name = "_doneButton";
            _doneButton.Size = new System.Drawing.Size(65, 23);
            _doneButton.TabIndex = 9;
            _doneButton.Text = "Done";
            _doneButton.UseVisualStyleBackColor = true;
            _doneButton.Click += _doneButton_Click;
            // _cancelButton
            _cancelButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            _cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            _cancelButton.Location = new System.Drawing.Point(592, 3);
            _cancelButton.Margin = new System.Windows.Forms.Padding(2);
            _cancelButton.Name = "_cancelButton";
            _cancelButton.Size = new System.Drawing.Size(58, 23);
            _cancelButton.TabIndex = 10;
            _cancelButton.Text = "Cancel";
            _cancelButton.UseVisualStyleBackColor = true;
            _cancelButton.Click += _cancelButton_Click;
            // btnAlertProviders
            btnAlertProviders.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            btnAlertProviders.Location = new System.Drawing.Point(426, 3);
            btnAlertProviders.Name = "btnAlertProviders";
            btnAlertProviders.Size = new System.Drawing.Size(92, 22);
            btnAlertProviders.TabIndex = 14;
            btnAlertProviders.Text = "Alert Provider(s)";
            toolTip1.SetToolTip(btnAlertProviders, "Send an alert containing this interaction information to another provider.");
            btnAlertProviders.UseVisualStyleBackColor = true;
            btnAlertProviders.Visible = false;
            btnAlertProviders.Click += btnAlertProviders_Click;
            // txtDesc
            txtDesc.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
            txtDesc.Location = new System.Drawing.Point(9, 7);
            txtDesc.Margin = new System.Windows.Forms.Padding(2);
            txtDesc.Multiline = true;
            txtDesc.Name = "txtDesc";
            txtDesc.ReadOnly = true;
            txtDesc.Size = new System.Drawing.Size(248, 149);
            txtDesc.TabIndex = 13;
            // _acknowledgeCombobox
            _acknowledgeCombobox.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            _acknowledgeCombobox.FormattingEnabled = true;
            _acknowledgeCombobox.Location = new System.Drawing.Point(314, 7);
            _acknowledgeCombobox.Margin = new System.Windows.Forms.Padding(2);
            _acknowledgeCombobox.Name = "_acknowledgeCombobox";
            _acknowledgeCombobox.Size = new System.Drawing.Size(224, 21);
            _acknowledgeCombobox.TabIndex = 7;
            _acknowledgeCombobox.SelectedIndexChanged += _acknowledgeCombobox_SelectedIndexChanged;
            // label2
            label2.AutoSize = true;
            label2.Location = new System.Drawing.Point(262, 10);
            label2.Name = "label2";
            label2.Size = new System.Drawing.Size(47, 13);
            label2.TabIndex = 11;
            label2.Text = "Reason:";
            // groupBox1
            groupBox1.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            groupBox1.Location = new System.Drawing.Point(-1, 162);
            groupBox1.Margin = new System.Windows.Forms.Padding(2);
            groupBox1.Name = "groupBox1";
            groupBox1.Padding = new System.Windows.Forms.Padding(2);
            groupBox1.Size = new System.Drawing.Size(667, 2);
            groupBox1.TabIndex = 8;
            groupBox1.TabStop = false;
            // _acknowledgeButton
            _acknowledgeButton.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            _acknowledgeButton.Location = new System.Drawing.Point(543, 5);
            _acknowledgeButton.Margin = new System.Windows.Forms.Padding(2);
            _acknowledgeButton.Name = "_acknowledgeButton";
            _acknowledgeButton.Size = new System.Drawing.Size(101, 23);
            _acknowledgeButton.TabIndex = 6;
            _acknowledgeButton.Text = "Acknowledge";
            _acknowledgeButton.UseVisualStyleBackColor = true;
            _acknowledgeButton.Click += _acknowledgeButton_Click;
            // txtComment
            txtComment.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            txtComment.Location = new System.Drawing.Point(314, 36);
            txtComment.Margin = new System.Windows.Forms.Padding(2);
            txtComment.Multiline = true;
            txtComment.Name = "txtComment";
            txtComment.Size = new System.Drawing.Size(330, 120);
            txtComment.TabIndex = 5;
            // nG_OLDataGridView
            nG_OLDataGridView.AlternatingRowColor = System.Drawing.SystemColors.Window;
            nG_OLDataGridView.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            nG_OLDataGridView.BackColor = System.Drawing.SystemColors.Window;
            nG_OLDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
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
            nG_OLDataGridViewData2.Description2 = "The interaction is Cross Sensitivity. Action to reduce the effect of this interac" +
    "tion may be required.";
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
            nG_OLDataGridView.Data = new GalraNo.Controls.Grids.NG_OLDataGridViewData[] { nG_OLDataGridViewData1, nG_OLDataGridViewData2 };
            nG_OLDataGridView.DateColumnHeaderText = "DateTime";
            nG_OLDataGridView.DateColumnVisible = false;
            nG_OLDataGridView.DisplayAlternatingRowColors = true;
            nG_OLDataGridView.Font = new System.Drawing.Font("Segoe UI", 9F);
            nG_OLDataGridView.Location = new System.Drawing.Point(9, 24);
            nG_OLDataGridView.Margin = new System.Windows.Forms.Padding(2);
            nG_OLDataGridView.MultiLineFontColor = System.Drawing.Color.Black;
            nG_OLDataGridView.Name = "nG_OLDataGridView";
            nG_OLDataGridView.PointerIcon = null;
            nG_OLDataGridView.Size = new System.Drawing.Size(633, 206);
            nG_OLDataGridView.TabIndex = 0;
            nG_OLDataGridView.TextLinesInRow = 3;
            nG_OLDataGridView.TitleColumnHeaderText = "Description";
            nG_OLDataGridView.SelectedItemChangedEvent += nG_OLDataGridView_SelectedItemChangedEvent;
            // label1
            label1.AutoSize = true;
            label1.Location = new System.Drawing.Point(9, 7);
            label1.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            label1.Name = "label1";
            label1.Size = new System.Drawing.Size(233, 13);
            label1.TabIndex = 1;
            label1.Text = "Please approve the following drug interaction(s).";
            // DrugInteractionForm
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(652, 441);
            Controls.Add(panel2);
            MinimizeBox = false;
            MinimumSize = new System.Drawing.Size(400, 300);
            Name = "DrugInteractionForm";
            ShowIcon = false;
            ShowInTaskbar = false;
            SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            Text = "Drug Interaction";
            Load += DrugInteractionForm_Load;
            panel2.ResumeLayout(false);
            panel2.PerformLayout();
            panel1.ResumeLayout(false);
            panel1.PerformLayout();
            tlpButtons.ResumeLayout(false);
            ResumeLayout(false);
        }
    }
}

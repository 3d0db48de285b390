/*
 * Turns a model's drug-interaction items into grid rows, shows the selected row's text below the
 * grid, and closes with OK when either button is pressed. On Load the form clears the grid, hands
 * the model to the presenter, adds an entity-name column, then calls DisplayModel, which filters
 * the items through the model's preferences and closes the form if no row is left. Both button
 * handlers copy each row's Tag back into the model through UpdateModel before closing, so the
 * model's item list ends up holding only the rows that were displayed. Every repaint shows or
 * hides the scroll hint depending on the grid's vertical scroll bar.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Controls;
using GalraNo.Controls.Grids;
using GalraNo.EMR.BusinessLogic;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Data.Medication.Sig;
using GalraNo.EMR.Dialogs.DrugInteraction.Model;
using GalraNo.EMR.Dialogs.DrugInteraction.Presenter;
using GalraNo.EMR.Dialogs.DrugInteraction.Properties;

namespace GalraNo.EMR.Dialogs.DrugInteraction.View
{
    public partial class DrugInteractionFormNoAck : Form, IDrugInteractionView
    {
        /// <summary>
        /// Default for EntityName; the allergy branch of the filter also compares EntityName with
        /// it to choose its wording.
        /// </summary>
        private const string ENTITY_NAME_MEDICATION = "Medication Name";

        /// <summary>
        /// Model shared by DisplayModel, UpdateModel and the presenter; it is replaced whenever
        /// DrugInteractionData is set.
        /// </summary>
        private IDrugInteractionModel _model;

        private readonly DrugInteractionPresenter _presenter;
        /// <summary>
        /// Gives the header of the column added on Load, taken at that moment, and picks the
        /// allergy message text; DisplayModel sets it to the default when it is null or empty.
        /// </summary>
        public string EntityName { get; set; }

        public DrugInteractionFormNoAck(dynamic envState = null)
        {
            InitializeComponent();

            // Fixes the first grid column at 35 pixels; this depends on the grid already having
            // columns once InitializeComponent has run.
            nG_OLDataGridView.DataGridView.Columns[0].Width = 35;

            // The presenter receives this form as its view, together with the optional environment
            // state.
            _presenter = new DrugInteractionPresenter(this, envState);

            //default ShowAlertProvider to false
            AlertProviderClicked = false;
            ShowAlertProvider = false;
        }
        /// <summary>
        /// Keeps the given model so that Load can pass it to the presenter; ShowAlertProvider and
        /// AlertProviderClicked keep their default of false.
        /// </summary>
        public DrugInteractionFormNoAck(IDrugInteractionModel model, dynamic envState = null)
        {
            InitializeComponent();

            nG_OLDataGridView.DataGridView.Columns[0].Width = 35;

            _presenter = new DrugInteractionPresenter(this, envState);
            _model = model;
        }

        #region IDrugInteractionView Members

        public IDrugInteractionModel DrugInteractionData
        {
            get
            {
                return _model;
            }
            set
            {
                // Setting the model redraws the grid at once, and that can close the form when no
                // item passes the filter.
                _model = value;
                DisplayModel();
            }
        }

        public bool ShowCancel { get; set; }

        /// <summary>
        /// Read only on Load to set the visibility of the Alert Provider(s) button, so it must be
        /// set before the form is shown.
        /// </summary>
        public bool ShowAlertProvider { get; set; }

        /// <summary>
        /// Becomes true only when the form is closed through the Alert Provider(s) button.
        /// </summary>
        public bool AlertProviderClicked { get; private set; }

        #endregion

        /// <summary>
        /// Rebuilds the grid from the current model, updates the title bar count, and selects the
        /// first row or closes the form when nothing is shown.
        /// </summary>
        private void DisplayModel()
        {
            // Default the Entity Name
            if (string.IsNullOrEmpty(EntityName))
            {
                EntityName = ENTITY_NAME_MEDICATION;
            }

            // Suppression is passed as false, so no row is marked "Suspend" on this path.
            NG_OLDataGridViewData[] data = FilteredDrugInteractionProblemList(_model.DIXPreferences, _model.DrugInteractionItems, false);

            // Display number of alerts on title bar
            if (data != null)
            {
                // With 1 row the title reads "Drug Interaction (1 alert)", and with 3 rows "Drug
                // Interaction (3 alerts)"; when the filter returns null the title is left as it
                // was.
                Text = string.Format("Drug Interaction ({0} alert{1})", data.Length, (data.Length == 1 ? "" : "s"));
            }

            nG_OLDataGridView.Data = data;

            if (nG_OLDataGridView.Items.Count > 0)
            {
                nG_OLDataGridView.SelectRow = 0;
            }
            else
            {
                // No rows to review, so the dialog closes with no user action; this can happen
                // during Load.
                Close();
            }
        }

        /// <summary>
        /// Makes one row for each item that passes its category's checks and sets Display to false
        /// on items dropped by suppression or preferences. Recorded-elsewhere entries are kept only
        /// once per EntityName within each category. The rows are written to the grid and also
        /// returned: null when every item was dropped, an empty array when the list is null or
        /// empty.
        /// </summary>
        private NG_OLDataGridViewData[] FilteredDrugInteractionProblemList(DrugInteractionPreference durPreferences,
                                                                           List<IDrugInteractionItemModel> problems, bool suppressInteractions)
        {
            int problemCount = (problems == null ? 0 : problems.Count);
            NG_OLDataGridViewData[] result = new NG_OLDataGridViewData[problemCount];

            // Empties the grid before rows are rebuilt.
            nG_OLDataGridView.Data = null;

            // These are declared outside the loop, so an item whose ProblemType matches none of
            // the branches still gets a row, carrying text left from the previous item, or empty
            // strings if it is the first.
            string problemDescriptor = "";
            string problemCause = "";
            string problemDetail = "";
            // Next free slot in result, which is also the number of rows kept so far.
            int idx2 = 0;

            // EntityName values already shown as recorded elsewhere, with a separate list for each
            // category, so that a second such entry for the same name is skipped.
            List<string> duplicateCxInd = new List<string>();
            List<string> duplicateDAM = new List<string>();
            List<string> duplicateD2D = new List<string>();
            List<string> duplicateMedication = new List<string>();

            for (int idx = 0; idx < problemCount; idx++)
            {
                // Starts at the caller's flag; each branch may change it, and a row is marked
                // "Suspend" only if it is still true at the end.
                bool suppressProblemInteractions = suppressInteractions;
                IDrugInteractionItemModel problemListItem = problems[idx];

                Type problemType = problemListItem.ProblemType;

                if (problemType == typeof(Contraindication))
                {
                    Contraindication ind = (Contraindication)problemListItem.Problem;


                    problemDescriptor = problemListItem.InteractionDescription;
                    problemCause = problemListItem.InteractionCauseText;
                    problemDetail = problemListItem.InteractionDetail;

                    // Suppressed items, or items the preferences hide, are flagged as not
                    // displayed and produce no row.
                    if (problemListItem.IsSuppressed)
                    {
                        problemListItem.Display = false;
                        continue;
                    }
                    else if (!ind.Display(durPreferences))
                    {
                        problemListItem.Display = false;
                        Console.WriteLine(problemDescriptor + " " + problemCause);
                        continue;
                    }

                    if (suppressInteractions)
                    {
                        // For example, with a threshold of 3, severity 2 leaves the row unmarked
                        // while severity 3 or more marks it suspended.
                        if (problemListItem.SeverityLevel < durPreferences.minSuppressProblemDURlvl)
                        {
                            suppressProblemInteractions = false;
                        }
                        else
                        {
                            suppressProblemInteractions = true;
                        }

                    }

                    // Entries recorded elsewhere swap the item's own descriptor and cause for a
                    // generic message and are never marked suspended; problemDetail keeps the
                    // item's value.
                    if (problemListItem.IsRecordedElsewhere)
                    {
                        if (duplicateCxInd.Contains(problemListItem.EntityName))
                        {
                            continue;
                        }
                        problemDescriptor = "Contraindication";
                        // The caller ID chooses between the condition-added wording and the
                        // medication-side wording.
                        if (problemListItem.CallerId == DrugInteractionProblem.eCallerID.ConditionContraindication)
                        {
                            problemCause = "The diagnosis/problem being added has an interaction to an active medication prescribed elsewhere in the enterprise.";
                        }
                        else
                        {
                            problemCause = "There is a contraindication to a diagnosis/problem recorded elsewhere in the enterprise.";
                        }
                        duplicateCxInd.Add(problemListItem.EntityName);
                        suppressProblemInteractions = false;
                    }
                }

                else if (problemType == typeof(DAM))
                {
                    // For example, warning "W" with description "D" gives "W : D", and an empty
                    // description gives just "W".
                    problemDescriptor = (problemListItem.InteractionDescription.Length > 0
                                            ? String.Format("{0} : {1}", problemListItem.InteractionWarning, problemListItem.InteractionDescription)
                                            : problemListItem.InteractionWarning);

                    problemCause = problemListItem.InteractionDetail;
                    problemDetail = String.Empty;

                    if (problemListItem.IsSuppressed)
                    {
                        problemListItem.Display = false;
                        continue;
                    }
                    else if (!DAM.Display(durPreferences, problemListItem.SeverityLevel))
                    {
                        problemListItem.Display = false;
                        Console.WriteLine("Bypassing DAM display...");
                        continue;
                    }

                    // Allergy interactions are never marked suspended, whatever the severity.
                    if (suppressInteractions)
                    {
                        suppressProblemInteractions = false;
                    }


                    if (problemListItem.IsRecordedElsewhere)
                    {
                        if (duplicateDAM.Contains(problemListItem.EntityName))
                        {
                            continue;
                        }
                        problemDescriptor = "Patient Allergy or Intolerance Interaction";
                        // The medication wording is used only while EntityName keeps its default
                        // value; any other entity name gets the wording for an allergy being
                        // added.
                        if (EntityName == ENTITY_NAME_MEDICATION)
                        {
                            problemCause = "An allergy or intolerance or cross sensitivity to this drug is recorded elsewhere within the enterprise.";
                        }
                        else
                        {
                            problemCause = "The allergy being added has an interaction to an active medication prescribed elsewhere in the enterprise.";
                        }
                        duplicateDAM.Add(problemListItem.EntityName);
                        suppressProblemInteractions = false;
                    }

                }

                else if (problemType == typeof(PatientMedication))
                {
                    // Patient medication items skip the suppression and preference checks, so each
                    // one gets a row unless it is a repeated recorded-elsewhere entry.
                    problemDescriptor = problemListItem.InteractionWarning;
                    problemCause = problemListItem.InteractionCauseText;
                    problemDetail = problemListItem.InteractionDetail;
                    suppressProblemInteractions = false;

                    if (problemListItem.IsRecordedElsewhere)
                    {
                        if (duplicateMedication.Contains(problemListItem.EntityName))
                        {
                            continue;
                        }
                        // Appends the sentence only once and adds no separator, so it follows
                        // straight after any existing detail text.
                        if (!problemDetail.Contains("This is recorded elsewhere within the enterprise."))
                        {
                            problemDetail += "This is recorded elsewhere within the enterprise.";
                        }
                        duplicateMedication.Add(problemListItem.EntityName);
                    }
                }

                else if (problemType == typeof(GalraNo.EMR.Data.Medication.DrugInteraction.DrugInteraction))
                {
                    GalraNo.EMR.Data.Medication.DrugInteraction.DrugInteraction d2d = (GalraNo.EMR.Data.Medication.DrugInteraction.DrugInteraction)problemListItem.Problem;
                    problemDescriptor = problemListItem.InteractionDescription + " - " + problemListItem.InteractionCauseText;
                    problemCause = problemListItem.InteractionWarning;
                    // Double line breaks are collapsed, so "A\r\n\r\nB" becomes "A\r\nB".
                    problemDetail = problemListItem.InteractionDetail.Replace("\r\n\r\n", "\r\n");

                    if (problemListItem.IsSuppressed)
                    {
                        problemListItem.Display = false;
                        continue;
                    }
                    else if (!d2d.Display(durPreferences))
                    {
                        problemListItem.Display = false;
                        Console.WriteLine("Bypassing d2d display...");
                        continue;
                    }
                    if (suppressInteractions)
                    {
                        if (problemListItem.SeverityLevel < durPreferences.minSuppressDrugDURlvl)
                        {
                            suppressProblemInteractions = false;
                        }
                        else
                        {
                            suppressProblemInteractions = true;
                        }

                    }

                    // A drug interaction recorded elsewhere gets a generic descriptor and cause,
                    // and its detail is cleared.
                    if (problemListItem.IsRecordedElsewhere)
                    {
                        if (duplicateD2D.Contains(problemListItem.EntityName))
                        {
                            continue;
                        }
                        problemDescriptor = "Drug Interaction";
                        problemCause = "There is an interaction to a drug prescribed elsewhere in the enterprise.";
                        problemDetail = "";
                        suppressProblemInteractions = false;
                        duplicateD2D.Add(problemListItem.EntityName);
                    }
                }
                else if (problemType == typeof(LabInteraction))
                {
                    // For lab interactions the cause comes from the LabInteraction object itself,
                    // not from the item's cause text.
                    LabInteraction lIntx = (LabInteraction)problemListItem.Problem;
                    problemDescriptor = problemListItem.InteractionDescription;
                    problemCause = lIntx.Cause;
                    problemDetail = problemListItem.InteractionDetail;
                    suppressProblemInteractions = false;
                }
                else if (problemType == typeof(PatientAllergy))
                {
                    problemDescriptor = problemListItem.InteractionWarning;
                    problemCause = problemListItem.InteractionCauseText;
                    problemDetail = problemListItem.InteractionDetail;
                    suppressProblemInteractions = false;
                }
                else if (problemType == typeof(PediatricPrecaution))
                {
                    PediatricPrecaution ped = (PediatricPrecaution)problemListItem.Problem;
                    problemDescriptor = problemListItem.InteractionDescription + " - " + problemListItem.InteractionCauseText;
                    problemCause = problemListItem.InteractionWarning;
                    problemDetail = problemListItem.InteractionDetail;

                    if (problemListItem.IsSuppressed)
                    {
                        problemListItem.Display = false;
                        continue;
                    }
                    else if (!ped.Display(durPreferences))
                    {
                        problemListItem.Display = false;
                        Console.WriteLine("Bypassing ped precaution display...");
                        continue;
                    }
                    if (suppressInteractions)
                    {
                        if (problemListItem.SeverityLevel < durPreferences.minSuppressPedDURlvl)
                        {
                            suppressProblemInteractions = false;
                        }
                        else
                        {
                            suppressProblemInteractions = true;
                        }
                    }
                }
                else if (problemType == typeof(GeriatricPrecaution))
                {
                    GeriatricPrecaution ger = (GeriatricPrecaution)problemListItem.Problem;
                    problemDescriptor = problemListItem.InteractionDescription + " - " + problemListItem.InteractionCauseText;
                    problemCause = problemListItem.InteractionWarning;
                    problemDetail = problemListItem.InteractionDetail;

                    if (problemListItem.IsSuppressed)
                    {
                        problemListItem.Display = false;
                        continue;
                    }
                    else if (!ger.Display(durPreferences))
                    {
                        problemListItem.Display = false;
                        Console.WriteLine("Bypassing ger precaution display...");
                        continue;
                    }
                    if (suppressInteractions)
                    {
                        if (problemListItem.SeverityLevel < durPreferences.minSuppressGerDURlvl)
                        {
                            suppressProblemInteractions = false;
                        }
                        else
                        {
                            suppressProblemInteractions = true;
                        }
                    }
                }

                // Tag keeps the source item so UpdateModel can rebuild the model, and
                // AdditionalColumns feeds the EntityName column added on Load.
                NG_OLDataGridViewData listItem = new NG_OLDataGridViewData();
                listItem.Title = problemDescriptor;
                listItem.Description = problemCause;
                listItem.Description2 = problemDetail;
                listItem.Tag = problemListItem;
                listItem.EntityName = problemListItem.EntityName;
                listItem.AdditionalColumns = new object[] { problemListItem.EntityName };

                // The check icon means the item is already acknowledged; any other item shows the
                // caution icon.
                listItem.Image = (problemListItem.IsAcknowledged ? Resources.green_check.ToBitmap() : Resources.caution_alert.ToBitmap());

                if (suppressProblemInteractions)
                {
                    // "Suspend" in Description3 is the only mark that records the suppression
                    // decision on the row.
                    listItem.Description3 = "Suspend";
                }

                result[idx2++] = listItem;
            }

            // Re-size the DataGrid if we need to.
            if (idx2 < problemCount)
            {
                // Returning null here makes DisplayModel leave the title unchanged and close the
                // form.
                if (idx2 == 0)
                {
                    return null;
                }

                // Copies the kept rows into an array of exactly that size, because result still
                // holds empty slots at its end.
                NG_OLDataGridViewData[] dest = new NG_OLDataGridViewData[idx2];
                for (int idx = 0; idx < idx2; idx++)
                {
                    dest[idx] = result[idx];
                }

                nG_OLDataGridView.Data = dest;
                return dest;
            }

            nG_OLDataGridView.Data = result;
            return result;
        }

        /// <summary>
        /// Replaces the model's item list with the Tags of the rows now in the grid, in the grid's
        /// order, so filtered-out items leave the list.
        /// </summary>
        private void UpdateModel()
        {
            // Update the Problem List items to reflect the user's Acknowledgement and Override choices
            List<IDrugInteractionItemModel> items = new List<IDrugInteractionItemModel>();
            foreach (NG_OLDataGridViewData item in nG_OLDataGridView.Items)
            {
                items.Add((IDrugInteractionItemModel)item.Tag);
            }

            _model.DrugInteractionItems = items;
        }

        private void DrugInteractionForm_Load(object sender, EventArgs e)
        {
            // The designer starts this button disabled; it is enabled only once the form loads.
            _doneButton.Enabled = true;
            // Control the AlertProvider button
            btnAlertProviders.Visible = ShowAlertProvider;
            // Clears any rows left over from the designer before the presenter is handed the
            // model.
            nG_OLDataGridView.Items.Clear();
            _presenter.GetDrugInteractionData(_model);

            // Extra column bound to the row's EntityName; its header is EntityName as it stands at
            // this moment.
            DataGridViewColumn clmn = new DataGridViewColumn(new DataGridViewTextBoxCell())
            {
                Name = "_EntityName",
                HeaderText = this.EntityName,
                Width = 150,
                SortMode = DataGridViewColumnSortMode.Automatic,
                DataPropertyName = "EntityName"
            };

            nG_OLDataGridView.DataGridView.Columns.Add(clmn);

            DisplayModel();
            // Moves the column at index 3 ahead of the one at index 1 in the display; this assumes
            // the grid has at least four columns after DisplayModel.
            nG_OLDataGridView.DataGridView.Columns[1].DisplayIndex = 2;
            nG_OLDataGridView.DataGridView.Columns[3].DisplayIndex = 1;
        }

        private void _doneButton_Click(object sender, EventArgs e)
        {
            UpdateModel();
            // Sets OK explicitly before closing, after UpdateModel has written the rows back into
            // the model.
            DialogResult = DialogResult.OK;
            Close();
        }

        private void DrugInteractionFormNoAck_Paint(object sender, PaintEventArgs e)
        {
            // The scroll hint and its icon appear only while the grid's vertical scroll bar is
            // visible, and the check runs on every repaint.
            lblScrollingAlert.Visible    = nG_OLDataGridView.DataGridView.Controls.OfType<VScrollBar>().First()?.Visible ?? false;
            pbWarning.Visible = lblScrollingAlert.Visible;
        }

        private void btnAlertProviders_Click(object sender, EventArgs e)
        {
            // The flag is set before the model is updated and the form closes, so callers can read
            // it once the dialog has closed with OK.
            AlertProviderClicked = true;
            UpdateModel();
            DialogResult = DialogResult.OK;
            Close();
        }

        private void nG_OLDataGridView_SelectedItemChangedEvent(object sender, NG_OLDataGridViewData item)
        {
            if (item != null)
            {
                // Shows the detail text when there is any, otherwise the cause, with every CR and
                // LF removed, so "A\r\nB" is shown as "AB".
                txtAlert.Text = string.IsNullOrEmpty(item.Description2)
                                    ? item.Description.Replace("\n", "").Replace("\r", "")
                                    : item.Description2.Replace("\n", "").Replace("\r", "");
            }
        }
    }
}

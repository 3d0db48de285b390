/*
 * A lookup dialog that finds a vocabulary member matching an imported entity and writes the chosen
 * code back into that entity. Typing more than four characters, changing the medication radio
 * choice, or pressing Enter starts a lookup through the presenter on a thread-pool delegate. The
 * callback drops any result whose returned term no longer matches the text box, and marshals the
 * rest to the UI thread to rebind the grid. OK copies the selected row's code, internal id and
 * description onto the entity, and Cancel asks for confirmation before closing.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Reflection;
using System.Runtime.Remoting.Messaging;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;
using GalraNo.Core.Extensions;
using GalraNo.Hie.Discrete.BusinessLogic.Interfaces;
using GalraNo.Hie.Discrete.Dao.Interfaces;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Presenters;
using GalraNo.Hie.Discrete.Presenters.Interfaces;
using GalraNo.Hie.Discrete.Views;
using StructureMap;

namespace GalraNo.Hie.Discrete.UI
{
    public partial class ItemsLookup : Form, IItemsLookup
    {
        /// <summary>
        /// The same object the caller passed in; OK edits it in place, so the caller sees the new
        /// codes after the dialog closes.
        /// </summary>
        private readonly ImportableCodableEntity entity;
        private readonly NgProblemType? problemType;
        private readonly IItemsLookupPresenter presenter;
        /// <summary>
        /// The caller's original term, used for the title, the first search text and the warning
        /// messages.
        /// </summary>
        private readonly string searchTerm;
        /// <summary>
        /// Set on the UI thread when a lookup starts and cleared by each completed callback, which
        /// runs on a pool thread.
        /// </summary>
        private bool searchInProgress;
        /// <summary>
        /// Trimmed text of the most recently started lookup; KeyPress uses it to ignore Enter when
        /// nothing changed.
        /// </summary>
        private string latestSearchTerm;

        public ItemsLookup(string searchTerm, ref ImportableCodableEntity entity
            , dynamic envState, NgProblemType? problemType = null)
        {
            // Checked first because the presenter and every later handler read entity without null
            // checks.
            if (entity == null)
            {
                throw new ArgumentNullException("entity");
            }
            this.searchTerm = searchTerm;
            this.entity = entity;
            this.problemType = problemType;
            // The presenter is built before InitializeComponent, so the controls do not exist yet
            // at this point.
            presenter = new ItemsLookupPresenter(this, envState
                , ObjectFactory.GetInstance<IAllergyDao>()
                , ObjectFactory.GetInstance<IMedicationsDao>()
                , ObjectFactory.GetInstance<IProblemBl>()
                , ObjectFactory.GetInstance<IPracticeBl>()
                , ObjectFactory.GetInstance<IProcedureDao>());

            InitializeComponent();
        }

        /// <summary>
        /// Runs on a pool thread. The brand flag is true when Brand or All is checked and the
        /// generic flag when Generic or All is checked, so the default All gives true, true.
        /// Non-medication entities also get true, true, because their hidden group keeps All
        /// checked.
        /// </summary>
        private Tuple<string, IEnumerable> LookupEntityTask(string search)
        {
            return presenter.LookupEntity(search, entity.GetType()
                , BrandMedications.Checked || AllMedications.Checked
                , GenericMedications.Checked || AllMedications.Checked, problemType);
        }

        /// <summary>
        /// Delegate type whose BeginInvoke/EndInvoke pair runs LookupEntityTask asynchronously.
        /// </summary>
        private delegate Tuple<string, IEnumerable> LookupTaskWorkerDelegate(string searchTerm);

        private void LookupEntity()
        {
            // Recorded before the worker starts so KeyPress can compare against it immediately.
            latestSearchTerm = txtSearchTerm.Text.Trim();
            searchInProgress = true;
            // Reset only in RebindGridImpl, so a discarded or failed result leaves the wait cursor
            // showing.
            Cursor = Cursors.WaitCursor;
            var worker = new LookupTaskWorkerDelegate(LookupEntityTask);
            AsyncCallback completedCallback = LookupCallback;

            // Start lookup and specify the method to invoke
            // when the lookup has completed.
            worker.BeginInvoke(txtSearchTerm.Text.Trim(), completedCallback, null);
        }

        /// <summary>
        /// Runs on a pool thread when a lookup finishes. EndInvoke rethrows anything
        /// LookupEntityTask threw, and the catch below absorbs it.
        /// </summary>
        [SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes", Justification = "Callback runs on a thread-pool thread where nothing else catches")]
        private void LookupCallback(IAsyncResult ar)
        {
            searchInProgress = false;

            try
            {
            // Retrieve the delegate.
            var result = (AsyncResult)ar;
            var caller = (LookupTaskWorkerDelegate)result.AsyncDelegate;

            // Retrieve the result.
            Tuple<string, IEnumerable> vocab = caller.EndInvoke(result);

            // Releases the wait handle created for this asynchronous call, which nothing else
            // uses.
            result.AsyncWaitHandle.Close();

            // Example: a lookup for "aspirin" returns after the box already reads "aspirin 81";
            // the terms differ, so the stale rows are not bound.
            var refresh = IsNewerSearchInProgress(vocab.Item1);

            // update the grid only if we have data and there is no searches in progress
            // because last issued search will be handled
            if (vocab.Item2 != null && !searchInProgress && !refresh)
            {
                RebindGrid(vocab.Item2);
            }
            }
            catch (Exception)
            {
                // A failed lookup or a form closed before the callback leaves the grid as it is.
            }
        }

        private bool IsNewerSearchInProgress(string searchTesrm)
        {
            // Compares a finished lookup's term with the current trimmed text; any difference,
            // including added spaces inside the term, counts as newer.
            return searchTesrm != txtSearchTerm.Text.Trim();
        }

        private delegate void RebindGridHandler(IEnumerable vocab);

        /// <summary>
        /// Callbacks arrive off the UI thread, so the rebind is posted to the form's thread with
        /// BeginInvoke and this method returns without waiting.
        /// </summary>
        private void RebindGrid(IEnumerable vocab)
        {
            if (InvokeRequired)
            {
                var d = new RebindGridHandler(RebindGridImpl);
                object[] args = { vocab };
                BeginInvoke(d, args);
                return;
            }

            RebindGridImpl(vocab);
        }

        private void RebindGridImpl(IEnumerable vocab)
        {
            // Cast throws during enumeration if an element is not a VocabularyMember; Any only
            // needs the first element.
            if (vocab.Cast<VocabularyMember>().Any())
            {
                btnOk.Enabled = true;
                panelNoDataMsg.Visible = false;
            }
            else
            {
                btnOk.Enabled = false; // show NoDataMessage panel and disable btnOk
                //Display text that says,"No data" 
                labelNoDataMsg.Text = "The {0} '{1}' can not be imported because it was not found.\nPlease refine your search or import this item manually from the module.".FormatString((entity is Medication ? "medication" : (entity is Allergy ? "allergy" : (entity is Problem ? "problem" : "item"))), txtSearchTerm.Text.Trim());
                panelNoDataMsg.Visible = true;
            }

            // Bound even when empty, so the grid no longer shows the previous results.
            ultraGridLookup.DataSource = vocab;
            Cursor = Cursors.Default;
        }

        private void ItemsLookup_Load(object sender, EventArgs e)
        {
            Text += string.Format(" {0}", searchTerm);
            ActiveControl = txtSearchTerm;
            // Setting the text raises TextChanged, which starts the first lookup when the trimmed
            // term has more than four characters.
            txtSearchTerm.Text = searchTerm;
            groupBoxMedSearchType.Visible = (entity is Medication);
            // A medication counts as out of date when it has no coded values, none with the RxNorm
            // OID, or any NDC code shorter than 11 characters, such as a 10-digit NDC.
            bool isEntityCodeOutOfDate = (entity is Medication) && (entity.CodedValues == null || entity.CodedValues.All(cv => cv.CodeSystem != Constants.RxNormOid) || (entity.CodedValues.Any(cv => cv.CodeSystem == Constants.NdcOid && cv.Code.Length < 11)));
            if (isEntityCodeOutOfDate)
            {
                lblOutdataedDataset.Visible = true; //Display text that indicates if the dataset is outdated
            }
            lblOutdataedDataset.Text = isEntityCodeOutOfDate ? "This medication did not automatically match for one of the following reasons:\r\nThe coding system sent with the medication is out of date, or the medication is missing or does not have a valid RxNorm or NDC code." : "";
        }

        private void txtSearchTerm_TextChanged(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(txtSearchTerm.Text))
            {
                return;
            }

            // Example: "asp" and " abcd " (four after trimming) do nothing, while "abcde"
            // searches; each further keystroke starts another lookup.
            if (txtSearchTerm.Text.Trim().Length <= 4)
            {
                return;
            }

            LookupEntity();
        }

        private void btnClear_Click(object sender, EventArgs e)
        {
            // The empty text returns early in TextChanged, so the grid keeps its last rows.
            txtSearchTerm.Text = "";
        }

        /// <summary>
        /// Finds the model type whose columns the grid should follow: for an entity of type
        /// Medication it looks for GalraNo.Hie.Discrete.Model.MedicationVocabularyMember. If that
        /// type is absent it tries the entity's base type name, and if neither exists it throws.
        /// </summary>
        [SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes", Justification = "Pure UI code and may fail raising unknown exceptions")]
        private void ultraGridLookup_InitializeLayout(object sender, InitializeLayoutEventArgs e)
        {
            var assembly = Assembly.Load("GalraNo.Hie.Discrete.Model");
            var name = GetVocabularyTypeName(entity.GetType().Name);
            Type type = assembly.GetType(name);

            if (type == null)
            {
                var baseEntityType = entity.GetType().BaseType;

                if (baseEntityType != null)
                {
                    name = GetVocabularyTypeName(baseEntityType.Name);
                    type = assembly.GetType(name);
                }

                if (type == null)
                {
                    throw new Exception(string.Format("Cannot find vocabulary type class for {0}", name));
                }
            }

            // Only band 0 is normalized; the grid is bound to a flat list.
            foreach (var column in e.Layout.Bands[0].Columns)
            {
                column.NormalizeFor(type);
            }
        }

        private string GetVocabularyTypeName(string name)
        {
            return string.Format("GalraNo.Hie.Discrete.Model.{0}VocabularyMember", name);
        }

        [SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes", Justification = "Pure UI code and may fail raising unknown exceptions")]
        private void btnOk_Click(object sender, EventArgs e)
        {
            // Both are filled from the chosen row by GetCodableValue.
            string internalId;
            string description;
            var val = GetCodableValue(out internalId, out description);

            // user have not selected anything yet
            if (val == null)
            {
                MessageBox.Show("Please select Item corresponding to {0}".FormatString(searchTerm), "", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            if (entity.CodedValues == null)
            {
                entity.CodedValues = new List<CodedValue>();
            }

            // Coded values not marked original are dropped before the new one is added, so
            // repeated lookups replace the earlier choice instead of piling up.
            entity.CodedValues.RemoveAll(cv1 => !cv1.IsOriginal);
            entity.CodedValues.Add(val);

            // set internalid as well
            entity.InternalId = internalId;

            // If this is allergy then set internal description if it exists in lookups
            if (!string.IsNullOrEmpty(description))
            {
                entity.InternalDescription = description;
            }

            if (entity is Allergy)
            {
                AllergyType at;
                // If parsing fails, at keeps the default AllergyType value and is compared as
                // such.
                Enum.TryParse(GetAllergyType(), out at);
                if ((entity as Allergy).TypeOfAllergy != at)
                {
                    // Allergy type has been changed from default.
                    (entity as Allergy).TypeOfAllergy = at;
                    entity.EntityChanged = true;
                }
            }

            Close();
        }

        /// <summary>
        /// Row choice falls back in order: the first selected row, then the row of the first
        /// selected cell, then the first row. It returns null only when the grid has no rows and
        /// throws when the row's list object is not a VocabularyMember. The CodedValue carries only
        /// Code and CodeSystem.
        /// </summary>
        private CodedValue GetCodableValue(out string internalId, out string description)
        {
            internalId = "";
            description = string.Empty;
            // get first selected row. There is only one to be selected, but when user clicks outside of the row
            // this retrieves last selected row
            var row = ultraGridLookup.Rows.All.FirstOrDefault(r => ((UltraGridRow)r).Selected);

            if (row == null && ultraGridLookup.Selected.Cells.Count > 0)
            {
                row = ultraGridLookup.Selected.Cells[0].Row;
            }

            if (row == null)
            {
                row = ultraGridLookup.Rows.All.FirstOrDefault();

                if (row == null)
                {
                    return null;
                }
            }

            var vocab = ((UltraGridRow)row).ListObject as VocabularyMember;

            if (vocab != null)
            {
                internalId = vocab.InternalId;
                description = vocab.InternalDescription;
                return new CodedValue
                {
                    Code = vocab.Code,
                    CodeSystem = vocab.CodeSystem
                };
            }
            else
            {
                throw new Exception("Unable to detect Vocabulary Member");
            }
        }

        /// <summary>
        /// Uses the same row fallback as GetCodableValue. It returns the Medication name when there
        /// is no row or the row is not an AllergyVocabularyMember.
        /// </summary>
        private string GetAllergyType()
        {
            // get first selected row. There is only one to be selected, but when user clicks outside of the row
            // this retrieves last selected row
            var row = ultraGridLookup.Rows.All.FirstOrDefault(r => ((UltraGridRow)r).Selected);

            if (row == null && ultraGridLookup.Selected.Cells.Count > 0)
            {
                row = ultraGridLookup.Selected.Cells[0].Row;
            }

            if (row == null)
            {
                row = ultraGridLookup.Rows.All.FirstOrDefault();
            }

            if (row != null)
            {
                var vocab = ((UltraGridRow)row).ListObject as VocabularyMember;

                if (vocab != null && vocab is AllergyVocabularyMember)
                {
                    return ((AllergyVocabularyMember)vocab).AllergyTypeId;
                }
            }

            return AllergyType.Medication.ToString();
        }

        public GalraNo.EMR.Data.Medication.enumSearchType MedSearchType
        {
            get
            {
                // Maps the checked radio button's Name to the enum case-sensitively, so button
                // names must equal enum member names. It throws when no button is checked or a
                // name does not parse.
                var selectedRadioBtn = groupBoxMedSearchType.Controls.OfType<RadioButton>().FirstOrDefault(rb => rb.Checked);
                if (selectedRadioBtn == null)
                {
                    throw new Exception("Unable to detect med search option");
                }
                GalraNo.EMR.Data.Medication.enumSearchType searchType;
                if (!Enum.TryParse(selectedRadioBtn.Name, false, out searchType))
                {
                    throw new Exception("Unknown med search option " + selectedRadioBtn.Name);
                }
                return searchType;

            }
        }

        private void SearchType_CheckedChanged(object sender, EventArgs e)
        {
            // CheckedChanged fires for the button being cleared and for the one being checked;
            // acting only on the checked one runs a single search under the same length rule as
            // typing.
            if (((RadioButton)sender).Checked)
            {
                txtSearchTerm_TextChanged(sender, e);
            }
        }

        private void txtSearchTerm_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (string.IsNullOrEmpty(txtSearchTerm.Text))
            {
                return;
            }
            // Enter is ignored when the text matches the last started lookup. This path has no
            // length check, so Enter can search terms of four characters or fewer.
            if (latestSearchTerm == txtSearchTerm.Text.Trim())
            {
                return;
            }
            //If user hits the 'Enter'/'Return' key, then do a keyword search
            if (e.KeyChar.Equals('\r'))
            {
                LookupEntity();
            }
        }

        [SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods", MessageId = "0", Justification = "searchTerm is set at the Constructor")]
        [SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods", MessageId = "1", Justification = "searchTerm is set at the Constructor")]
        private void ItemsLookup_FormClosing(object sender, FormClosingEventArgs e)
        {
            // DialogResult is Cancel after the Cancel button or Escape, since btnCancel is the
            // CancelButton. Picking Cancel in the message box keeps the dialog open.
            if (DialogResult == DialogResult.Cancel)
            {
                if (MessageBox.Show("Item \"{0}\" contains an invalid code and will not be imported.\nClick \"OK\" to continue or \"Cancel\" to select another item.".FormatString(searchTerm), "Item Lookup", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) == DialogResult.Cancel)
                {
                    e.Cancel = true;
                }
            }
        }
    }
}

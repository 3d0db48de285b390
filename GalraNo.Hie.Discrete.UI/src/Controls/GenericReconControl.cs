/*
 * Runs a reconciliation screen for one kind of clinical record, chosen by T, that shows items
 * imported from an external document next to the patient's existing EHR items, with a third grid
 * summarising the result. The constructor builds a MedicalReconPresenter from business services
 * resolved through StructureMap. Initialize then loads the EHR rows, and LoadImportableEntities
 * binds the import rows, applies default and earlier actions, matches items and builds the
 * summary. Each edit of an Action cell, each Match and each Unmatch goes through ReconGridChanged,
 * MatchImportRow or btnUnmatch_Click; these change the entity objects shared by both grids and
 * then rebuild the summary. ConfirmChanges passes every row that has an action to the presenter to
 * be applied, and CancelChanges asks the parent presenter to show the working document again.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;
using StructureMap;
using GalraNo.Hie.Discrete.Model;
using System.Reflection;
using GalraNo.Hie.Discrete.UI.Properties;
using GalraNo.Hie.Discrete.Presenters;
using GalraNo.Hie.Discrete.Views;
using GalraNo.Hie.Discrete.Presenters.Interfaces;
using GalraNo.Hie.Discrete.BusinessLogic.Interfaces;
using GalraNo.Hie.Discrete.BusinessLogic;
using GalraNo.EMR.Dialogs.DrugInteraction;
using GalraNo.EMR.Dialogs.DrugInteraction.View;
using GalraNo.EMR.Dialogs.DrugInteraction.Model;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using Infragistics.Shared;
using GalraNo.Hie.Discrete.UI.Forms;
using ColumnStyle = Infragistics.Win.UltraWinGrid.ColumnStyle;


namespace GalraNo.Hie.Discrete.UI.Controls
{
	public partial class GenericReconControl<T> : BaseReconControl, IMedicalReconView, IEnvironmentDescriptor where T: class
	{
		/// <summary>
		/// Keys of the unbound columns that the InitializeLayout handlers add to the import and EHR
		/// grids. Any cell lookup by one of these names works only after that column has been
		/// added, which is why some callers first check Cells.Exists or Columns.Exists.
		/// </summary>
		private const string actionImageColumn           = "ActionImage";
		private const string actionColumn                = "Action";
		private const string matchColumn                 = "Match";
		private const string addNotesColumn              = "Notes";

		/// <summary>
		/// These identifiers are set only in the constructor, and only outside design time. They
		/// are passed on to the presenter for loading data, checking permissions and checking
		/// whether items can be deleted.
		/// </summary>
		public string PracticeId { get; private set; }
		public string EnterpriseId { get; private set; }
		public string LocationId { get; private set; }
		public string ProviderId { get; private set; }
		public string UserId { get; private set; }
		public string PersonId { get; private set; }
		public bool EnterpriseChart { get { return false; } }
		/// <summary>
		/// Read in the Load handler, so it must be set before the control loads. When false, the
		/// EHR pane and the Match and Unmatch buttons are hidden, and right-clicking the import
		/// grid shows no menu.
		/// </summary>
		public bool ShowEHRGrid { get; set; }
		public bool ShowSummaryGrid { get; set; }
		/// <summary>
		/// True only when T is Medication. The Load handler uses it to choose between filling the
		/// review combo and shrinking its column to zero width.
		/// </summary>
		private bool ShowReviewPane {
			get {
				return typeof(T) == typeof(Medication);
			}
		}

		/// <summary>
		/// Stays null in the designer, because the constructor builds it only outside design time.
		/// </summary>
		private readonly MedicalReconPresenter presenter;
		/// <summary>
		/// Set by Initialize. ConfirmChanges and CancelChanges call it, so Initialize must run
		/// before either of them.
		/// </summary>
		private IDiscreteImportPresenter parentPresenter;
		/// <summary>
		/// Value lists behind the Action columns of the two grids. They are created in the
		/// constructor and get their rows only when PopulateActionsDropdowns runs outside exclude
		/// and backup view modes.
		/// </summary>
		private UltraDropDown importActionsCombo;
		private UltraDropDown ehrActionsCombo;
		private DiscreteMode discreteMode;
		/// <summary>
		/// True only while the Load handler runs. It stops cmbReviewWith_TextChanged from marking
		/// the control dirty when the review combo is filled for the first time.
		/// </summary>
		private bool isInitializing = false;
		/// <summary>
		/// Created in the Load handler. ShowItemLookupScreen adds an item each time a lookup dialog
		/// is not confirmed. ConfirmChanges lists these items to the user and clears the list in
		/// its finally block.
		/// </summary>
		private List<ImportableCodableEntity> unreconcilableItems;
		ToolTip toolTip;
		/// <summary>
		/// Drug interaction problems. The list is passed by ref to NormalizeImportables, exposed
		/// through AckProblems, and cleared after a successful confirm and after a cancel.
		/// </summary>
		List<DrugInteractionProblem> ackProblems;
		

		#region IMedicalReconView Members

		/// <summary>
		/// Applies the user's choices. It records the review relationship first, then gathers the
		/// actioned rows from both grids, normalizes them, processes them, refreshes the parent
		/// view and reports any items that could not be reconciled.
		/// </summary>
		public void ConfirmChanges()
		{
			try
			{
                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;

                // When the review text is empty the review step is skipped completely, and
                // reconstatus stays false.
                string reviewTaskText = cmbReviewWith.Text.Trim();
                bool reconstatus = false;

                if (!string.IsNullOrEmpty(reviewTaskText))
				{
                    try
                    {
                        presenter.ProcessReviewWith(reviewTaskText);
                        // Set only when the review was recorded. If no rows have an action, a
                        // recorded review counts as work done, and the "no items selected" error
                        // is not shown.
                        reconstatus = true;
                    }
                    catch(Exception ex)
                    {
                        // An error in the review step is reported but does not stop the run, so
                        // the row actions below are still processed.
                        string message = "The Review field will not be set, but the other reconciliation tasks will be performed.";
                        MessageBox.Show(ex.Message + Environment.NewLine + message, "Error Processing Review", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
				}

                // Only ungrouped rows of type T whose action is not None are gathered. Each drug
                // allergy is replaced by the ingredient entities that the presenter creates for
                // it.
                List<ImportableEntity> importableEntities = GetEntitiesToProcess(ultraGridImport);
                importableEntities.AddRange(GetEntitiesToProcess(ultraGridEHR));

                // Returning here still passes through the finally block, which resets the dirty
                // flag, the cursor and the list of items that could not be reconciled.
                if (importableEntities.Count == 0)
                {
                    if (!reconstatus)
                    {
                        MessageBox.Show(Resources.Error_No_Items_selected_to_process, "Error",
                                   MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                    return;
                }

                // The presenter may change entities here and add problems to ackProblems, which is
                // why the list is passed by ref.
                List<ImportableEntity> importablestoprocess = presenter.NormalizeImportables(importableEntities, ref ackProblems);

                // If any returned entity is flagged as changed, the list is gathered again from
                // both grids. That way processing uses the rows as they now stand, not the
                // normalized list.
                if (importablestoprocess.Any(ent => ent.EntityChanged))
                {
                    importablestoprocess = GetEntitiesToProcess(ultraGridImport);
                    importablestoprocess.AddRange(GetEntitiesToProcess(ultraGridEHR));
                }

                // After the presenter applies the actions, the parent presenter shows the working
                // document again with false.
                presenter.ProcessImportables(importablestoprocess);
                parentPresenter.PresentWorkingDocumentForPreviewAndImport(false);
				 // Set allergies with type of None to "Allergy", as this will be the final resolution (Allergy & Ingredients).
                foreach ( var importItem in importableEntities )
                {
                    // Runs over the list gathered before normalization. Each allergy that is
                    // flagged as changed and is not of type Allergy becomes type Allergy again,
                    // loses its ingredients and has its changed flag cleared.
                    if ( importItem is Allergy && (importItem as Allergy).TypeOfAllergy != AllergyType.Allergy && importItem.EntityChanged == true )
                    {
                        (importItem as Allergy).TypeOfAllergy = AllergyType.Allergy;
                        (importItem as Allergy).Ingredients = null;
                        importItem.EntityChanged = false;
                    }
                }

                {
                    // These items were added by ShowItemLookupScreen while processing was under
                    // way. They are listed by name under the partial-success resource text.
                    if ( unreconcilableItems.Count > 0 )
                    {
                        StringBuilder unreconciledItemText = new StringBuilder();
                        unreconciledItemText.Append( Resources.Error_Selected_changes_saved_with_errors );
                        unreconciledItemText.Append( "\n\n" );
                        unreconciledItemText.Append( "The following items were not reconciled:\n" );
                        foreach ( ImportableCodableEntity cde in unreconcilableItems )
                        {
                            unreconciledItemText.Append( "  " );
                            unreconciledItemText.Append( cde.Name );
                            unreconciledItemText.Append( "\n" );
                        }

                        // Uses the "Success" caption with an exclamation icon, because the other
                        // changes were saved even though the listed items were not reconciled.
                        MessageBox.Show( unreconciledItemText.ToString(), "Success", MessageBoxButtons.OK, MessageBoxIcon.Exclamation );
                    }
                    else
                    {
                        ShowMessage( Resources.Error_Selected_changes_saved_successfully, "Success" );
                    }

                    // Cleared only on this success path. The early return and the catch block
                    // leave the problems in the list.
                    ackProblems.Clear();
                }
			}
			catch (Exception ex)
			{
                // Any failure in the confirm steps is shown in a message box and not thrown
                // further, so the finally block below always runs.
                MessageBox.Show(ex.Message, "Error Confirming Changes", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
			finally
			{
				// Runs on success, on the early return and on error alike, so the control is never
				// left marked dirty after a confirm attempt.
				IsDirty = false;
                Cursor.Current = System.Windows.Forms.Cursors.Default;
                unreconcilableItems.Clear();
            }

		}

		/// <summary>
		/// Throws away the user's edits. It clears the dirty flag, has the parent presenter show
		/// the working document again, and drops the acknowledged problems.
		/// </summary>
		public void CancelChanges()
		{
			try {
                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;
				IsDirty = false;
				parentPresenter.PresentWorkingDocumentForPreviewAndImport(false);
                this.ackProblems.Clear();
			}
			finally {
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
            }
		}

		/// <summary>
		/// Set by LoadHieRecords to the document id passed into LoadImportableEntities.
		/// </summary>
		public Guid WorkingDocumentInternalId { get; private set; }


		public List<DrugInteractionProblem> AckProblems { get { return ackProblems; } }

		/// <summary>
		/// These three flags are passed as the descending argument when the EHR and import grids
		/// are grouped by StatusDesc and the summary grid is grouped by ReconActionDesc.
		/// </summary>
		public bool IsEHRGridGroupOrderDescending { get; set; }

		public bool IsImportGridGroupOrderDescending { get; set; }

		public bool IsSummaryGridGroupOrderDescending { get; set; }

		#endregion
		#region Public Controller Method Declarations

        public void ShowMessage(string message, string messageHeader)
        {
            MessageBox.Show(message, messageHeader, MessageBoxButtons.OK, MessageBoxIcon.Information); 
        }

		/// <summary>
		/// Order matters here. discreteMode must be set before LoadEhrData, because loading the EHR
		/// fills the action dropdown only when IsExcludeViewMode is false.
		/// </summary>
		public void Initialize(DiscreteMode mode, IDiscreteImportPresenter parentpresenter)
		{
			discreteMode = mode;
			parentPresenter = parentpresenter;
			SetWarningLabel();
			LoadEhrData();
		}

		/// <summary>
		/// Resets the warning strip to the first large image, hidden, with empty text. For Allergy
		/// the text is set but the panel stays hidden. For DiagnosisModel and ProblemModel the
		/// panel and icon are shown. Any other T leaves the strip hidden.
		/// </summary>
		private void SetWarningLabel()
		{
			pictureBox1.Image = ReconImageListLarge.Images[0];
			pnlWarnings.Visible = false;
			lblWarning.Text = string.Empty;

			if (typeof(T) == typeof(Allergy))
			{
				pnlWarnings.Visible = false;
				pictureBox1.Visible = false;
				lblWarning.Text = "Drug Interaction Check is not supported for medication allergies at this time. Drug-Allergy interactions " +
					"can be manually checked from the EHR Allergy module after all reconciliation tasks are completed.";
			}
			else if (typeof(T) == typeof(DiagnosisModel))
			{
				pnlWarnings.Visible = true;
				pictureBox1.Visible = true;
				lblWarning.Text = "Drug Interaction Check is not supported for diagnoses at this time. Drug-Condition interactions " +
					"can be manually checked from the EHR Diagnosis module after all reconciliation tasks are completed.";
			}
			else if (typeof(T) == typeof(ProblemModel))
			{
				pnlWarnings.Visible = true;
				pictureBox1.Visible = true;
				lblWarning.Text = "Drug Interaction Check is not supported for problems at this time. Drug-Condition interactions " +
					"can be manually checked from the EHR Problem module after all reconciliation tasks are completed.";
			}
		}

		/// <summary>
		/// Called from LoadData when the presenter reports a No Known Allergies entry. Because
		/// Initialize calls SetWarningLabel before LoadEhrData, this text and visibility replace
		/// what SetWarningLabel set.
		/// </summary>
		private void SetAdditionalWarnings()
		{
			pictureBox1.Image = ReconImageListLarge.Images[0];
			pnlWarnings.Visible = false;
			lblWarning.Text = string.Empty;

			if (typeof(T) == typeof(Allergy))
			{
				pnlWarnings.Visible = true;
				pictureBox1.Visible = true;
				lblWarning.Text = "'No Known Allergies' is currently documented in the patient’s chart.  Adding allergy data from the external source will automatically resolve the EHR No Known Allergies entry.";
			}
		}



		/// <summary>
		/// Order matters. The rows are bound first. Matches and notes from an earlier load are then
		/// cleared, default actions are applied, and then actions from recent reconciliations and
		/// automatic matches are applied. Only after that are the entity actions copied into the
		/// grid cells and the summary and match icons rebuilt.
		/// </summary>
		public void LoadImportableEntities(List<ImportableEntity> importableEntities, Guid documentId)
		{
			LoadHieRecords(importableEntities, documentId);
			CleanupCachedData();
			presenter.SetDefaultImportActions<T>();
            if ( typeof( T ) == typeof( Allergy ) )
            {
                // Runs only for Allergy, because SetupNKARows casts each unmatched NoChange import
                // entity to Allergy.
                SetupNKARows();
            }
			presenter.SetActionBasedOnRecentReconciliation<T>();
			presenter.MatchItems<T>();
			// Copies each entity's ReconciliationAction into its Action cell and icon for both
			// grids, so the values set by the presenter steps above become visible.
			SetDropdownItems(ultraGridImport.Rows);
			SetDropdownItems(ultraGridEHR.Rows);
			ResizeActionColumn(ultraGridImport);
			UpdateSingleList();
			SetupMatchedItems();
			// Cleared last, so the load and the automatic matching are not counted as user
			// changes.
			IsDirty = false;
		}

        /// <summary>
        /// Makes the screen read-only. Every column of the three grids is set to NoEdit, and the
        /// buttons and review combo are disabled.
        /// </summary>
        public void DisableAllControls()
        {
            ultraGridEHR.DisplayLayout.Bands[0].Columns.Cast<UltraGridColumn>().ToList().ForEach(c => c.CellActivation = Activation.NoEdit);
            ultraGridImport.DisplayLayout.Bands[0].Columns.Cast<UltraGridColumn>().ToList().ForEach(c => c.CellActivation = Activation.NoEdit);
            ultraGridSummary.DisplayLayout.Bands[0].Columns.Cast<UltraGridColumn>().ToList().ForEach(c => c.CellActivation = Activation.NoEdit);
            // The notes column is set to Disabled, not just NoEdit, so that its edit button cannot
            // open the notes dialog.
            if (ultraGridImport.DisplayLayout.Bands[0].Columns.Exists(addNotesColumn))
                ultraGridImport.DisplayLayout.Bands[0].Columns[addNotesColumn].CellActivation = Activation.Disabled;

            btnMatch.Enabled = false;
            btnUnmatch.Enabled = false;
			btnCancel.Enabled = false;
			btnConfirm.Enabled = false;
            lblReconWith.Enabled = false;
            cmbReviewWith.Enabled = false;

            // The selection handlers and SelectMatchingImportRow enable Match and Unmatch only
            // through this flag, so this keeps them disabled when rows are selected later.
            allowEdit = false;
        }

        #endregion

        /// <summary>
        /// True until DisableAllControls runs. It decides whether selection changes may enable the
        /// Match and Unmatch buttons.
        /// </summary>
        bool allowEdit = true;


        public GenericReconControl( string enterpriseId, string practiceId, string locationId, string providerId, string patientId, string userId )
        {
            InitializeComponent();
            // In the designer the presenter and identifiers are left unset. Any code that uses
            // them must also skip design time, as LoadEhrRecords does.
            if ( LicenseManager.UsageMode != LicenseUsageMode.Designtime )
            {
                UserId = userId;
                EnterpriseId = enterpriseId;
                PracticeId = practiceId;
                LocationId = locationId;
                ProviderId = providerId;
                PersonId = patientId;
                presenter = new MedicalReconPresenter
                    (
                    this,
                    ObjectFactory.GetInstance<IMedicationsBl>(),
                    ObjectFactory.GetInstance<IAllergyBl>(),
                    ObjectFactory.GetInstance<IProblemBl>(),
                    ObjectFactory.With( "userId" ).EqualTo( UserId ).With( "practiceId" ).EqualTo( practiceId ).GetInstance<IPermissionBl>(),
                    ObjectFactory.GetInstance<IDrugInteractionBl>(),
                    ObjectFactory.GetInstance<IProviderPatientBl>(),
                    ObjectFactory.GetInstance<IProcedureBl>(),
                    ObjectFactory.GetInstance<IDdiTrackingBl>()
                    );
                
            }
            
            // These are created in both modes, so the InitializeLayout handlers can always attach
            // the dropdowns as value lists.
            ackProblems = new List<DrugInteractionProblem>();
			importActionsCombo = new UltraDropDown();
			ehrActionsCombo = new UltraDropDown();

			//Medication Only Controls.
			applyDefaultSortToolStripMenuItem.Visible = toolStripSeparator1.Visible = (typeof(T) == typeof(Medication));
        }

 		/// <summary>
 		/// Opens the item lookup dialog and returns true only when it closes with OK. On any other
 		/// result the entity is added to unreconcilableItems for the summary in ConfirmChanges.
 		/// When a confirmed entity is a drug allergy, the presenter fills in its ingredients.
 		/// </summary>
 		public bool ShowItemLookupScreen(string importableCodableEntityName, ref ImportableCodableEntity importableCodableEntity, dynamic envState)
        {
            bool itemLookdupConfirm =
                new ItemsLookup(
                                    importableCodableEntityName,
                                    ref importableCodableEntity,
                                    envState,
                                    GetNgProblemType(importableCodableEntity)
                               )
                .ShowDialog() == DialogResult.OK;
            
            //Create a list of items that could not be reconciled. These must be displayed to the user upon completion of recon.
            if (!itemLookdupConfirm)
            {
                this.unreconcilableItems.Add(importableCodableEntity);
            }
            else
            {
				if (importableCodableEntity is Allergy && (importableCodableEntity as Allergy).TypeOfAllergy == AllergyType.DrugAllergy)
				{
					this.presenter.SetIngredientsForAllergy(importableCodableEntity as Allergy);
				}
            }

            return itemLookdupConfirm;
        }

        /// <summary>
        /// Returns Concept or Diagnosis for a Problem, depending on IsConceptProblem. For any other
        /// entity it returns null.
        /// </summary>
        private static NgProblemType? GetNgProblemType(ImportableCodableEntity importableCodableEntity)
        {
            NgProblemType? problemType = null;
            if (importableCodableEntity is Problem)
            {
                problemType = (importableCodableEntity as Problem).IsConceptProblem ? NgProblemType.Concept : NgProblemType.Diagnosis;
            }
            return problemType;
        }

        /// <summary>
        /// Shows the current patient items of the given type. Cancel returns false and leaves
        /// replacementEntityId unchanged. Any other dialog result returns true with the id chosen
        /// in the dialog.
        /// </summary>
        public bool SelectReplacementEntity(DiscreteItemTypes typeToShow, object envState, ref Guid replacementEntityId)
        {
            PatientCurrentItems pci = new PatientCurrentItems(typeToShow, presenter.CreateState());
            DialogResult result = pci.ShowDialog();

            if (result == DialogResult.Cancel)
                return false;
            else
            {
                replacementEntityId = pci.ReplacementEntityId;
                return true;
            }
        }

        /// <summary>
        /// Only an explicit No returns false. Yes, and any other result, counts as approval to add
        /// the possible duplicate.
        /// </summary>
        public bool AskUserToAddDuplicateItem(string detailMessage)
        {
            DialogResult result = MessageBox.Show(
                                      string.Format("{0} \r\nAre you sure you want to proceed by adding potential duplicate item?", detailMessage),
                                       "Potential Duplication",
                                       MessageBoxButtons.YesNo,
                                       MessageBoxIcon.Question
                                      );
            return (result == DialogResult.No) ? false : true;
        }

        /// <summary>
        /// Sorts the import grid as follows:
        /// 1) Sort ascending by medication name
        /// 2) Sort descending by data started.
        /// </summary>
        private void DefaultSortImportGrid()
        {
            // FinalizeImportGrid clears the sort, sets the Medication sort indicators again and
            // rebinds the import action dropdown.
            FinalizeImportGrid();
        }

        #region Drop down and reconciliation action combo methods

        /// <summary>
        /// Walks the rows recursively. Group-by rows are entered through their child bands, and
        /// each data row of type T gets its entity's action as the cell value and icon.
        /// </summary>
        private void SetDropdownItems(RowsCollection gridrows)
		{
			foreach ( UltraGridRow row in gridrows )
			{
                if ( row.IsGroupByRow == false )
                {
                    if ( row.ListObject is T )
                    {
                        var importableEntity = row.ListObject as ImportableEntity;

                        if ( importableEntity != null )
                        {
                            // Stored as an int because the dropdown's value member is its ID
                            // column. ReconGridChanged and ResetMatchedAddRow compare and write
                            // this cell as an int as well.
                            row.Cells[actionColumn].Value = ( int )importableEntity.ReconciliationAction;
                            SetReconActionImage( row, importableEntity.ReconciliationAction );
                        }                        
                    }
                }
                else
                {
                    foreach ( UltraGridChildBand childBand in row.ChildBands )
                        SetDropdownItems( childBand.Rows );
                }
			}
		}

        /// <summary>
        /// Locks the Action cell of Medication rows whose StatusDesc is PENDING in any letter case.
        /// Rows of other types are not changed. Group-by rows are entered recursively, in the same
        /// way as SetDropdownItems.
        /// </summary>
        private void DisableActionsonPendingStatus( RowsCollection gridrows )
        {
            foreach ( UltraGridRow row in gridrows )
            {
                if ( row.IsGroupByRow == false )
                {
                    if ( row.ListObject is T )
                    {
                        var importableEntity = row.ListObject as ImportableEntity;

                        if ( importableEntity != null && row.ListObject is Medication )
                        {
                            Medication medication = ( Medication )( object )row.ListObject;
                            if ( medication.StatusDesc.ToUpper() == "PENDING" )
                                row.Cells[actionColumn].Activation = Activation.NoEdit;
                        }
                    }
                }
                else
                {
                    foreach ( UltraGridChildBand childBand in row.ChildBands )
                        DisableActionsonPendingStatus( childBand.Rows );
                }
            }
        }
        #endregion

        #region Hie Record Loader Methods

        /// <summary>
        /// Loads HIE records.
        /// </summary>
        private void LoadHieRecords(List<ImportableEntity> importableEntities,  Guid documentId)
        {
            // Keeps the document id, clears any sort left over from an earlier load, binds the
            // rows of type T, and then sets the grid's grouping, sort and action list again.
            WorkingDocumentInternalId = documentId;

			CleanupImportGrid();
			ProcessImportables(importableEntities);
			FinalizeImportGrid();

		}

        private void CleanupImportGrid()
        {
            ultraGridImport.DisplayLayout.Bands[0].SortedColumns.Clear();
        }

        /// <summary>
        /// The presenter reduces the given entities to those that belong to T before they are
        /// bound.
        /// </summary>
        private void ProcessImportables(IEnumerable<ImportableEntity> importableEntities)
        {
            var discreteEntitiesToSet = presenter.GetImportableEntities(importableEntities, typeof(T));
            
			SetDataBindingForImportData(discreteEntitiesToSet);     
        }
        
        /// <summary>
        /// Binds the data and then stores each item in the Tag of the row with the same position.
        /// For example, the third item goes into Rows[2].Tag.
        /// </summary>
        private void SetDataBindingForImportData<TT>(IEnumerable<TT> importData)
        {
            ultraGridImport.SetDataBinding(importData, string.Empty, true, true);
            if (importData != null)
            {
                int rowIndex = 0;
                foreach (TT s in importData)
                {
                    ultraGridImport.Rows[rowIndex].Tag = s;
                    rowIndex++;
                }
            }
        }

		/// <summary>
		/// Sets the import grid's layout again after binding. It clears the sort, hides base-class
		/// and helper columns, groups by status for non-medication types, and binds the import
		/// actions dropdown.
		/// </summary>
		private void FinalizeImportGrid()
		{
			UltraGridBand band = ultraGridImport.DisplayLayout.Bands[0];
			band.SortedColumns.Clear();
            HideExtraColumns(ultraGridImport);
            HideTopGridColumns(ultraGridImport);


            // The third argument makes StatusDesc a group-by column, not just a sort column. That
            // creates the group rows that SetDropdownItems and GetObjectsFromRows enter
            // recursively.
            if ( ( typeof( T ) != typeof( Medication ) ) && ( band.Columns.Exists( "StatusDesc" ) ) )
            {
                var statusDescColumn = band.Columns[ "StatusDesc" ];
                band.SortedColumns.Add( statusDescColumn, IsImportGridGroupOrderDescending, true );
            }

            // Expands the top-level group rows while keeping the child rows collapsed.
            ultraGridImport.ExpandGroupRows("");
			ultraGridImport.CollapseAllChildRows();

			band.Override.HeaderPlacement = Infragistics.Win.UltraWinGrid.HeaderPlacement.FixedOnTop;

			// Only the first band keeps its headers fixed on top. Any child band uses the default
			// placement.
			if (ultraGridImport.DisplayLayout.Bands.Count > 1)
				ultraGridImport.DisplayLayout.Bands[1].Override.HeaderPlacement = Infragistics.Win.UltraWinGrid.HeaderPlacement.Default;

            //display default sort on import grid.
            if ((typeof(T) == typeof(Medication)))
            {

                // For Medication these indicators sort by name ascending and then by start date
                // descending. CanEnableDefaultSortOnImportGrid checks exactly this pair to decide
                // whether Apply Default Sort is offered.
                band.Columns["NameDesc"].SortIndicator = SortIndicator.Ascending;
                band.Columns["DateStartedDesc"].SortIndicator = SortIndicator.Descending;
            }

			// The action list comes from the presenter for this user and practice, so the choices
			// offered can differ between users.
			PopulateActionsDropdowns(importActionsCombo, presenter.GetImportActionItems<T>(UserId, PracticeId));

		}

		/// <summary>
		/// In exclude and backup view modes the dropdown is left unbound, so the Action column has
		/// no choices.
		/// </summary>
		private void PopulateActionsDropdowns(UltraDropDown dropDown, DataTable actionItems)
		{
			if (IsExcludeViewMode()) return;
			dropDown.SetDataBinding(actionItems, null);
			SetupActionsCommonProperties(dropDown);
		}

		private void SetupActionsCommonProperties(UltraDropDown dropdownActionList)
		{
			// An action table with no columns leaves the dropdown as it is. The steps below need
			// an ID column at index 0 and a DisplayText column.
			if (dropdownActionList.DisplayLayout.Bands[0].Columns.Count == 0) return;
			dropdownActionList.ValueMember = "ID";
			dropdownActionList.DisplayMember = "DisplayText";
			dropdownActionList.DisplayLayout.Bands[0].Override.BorderStyleCell = UIElementBorderStyle.None;
			dropdownActionList.DisplayLayout.Bands[0].ColHeadersVisible = false;
			dropdownActionList.DisplayLayout.Bands[0].Columns[0].Hidden = true;
			dropdownActionList.DisplayLayout.Bands[0].Columns[0].Width = 0;
			// Column 0 (ID) is hidden, and an unbound image column is inserted at position 1. This
			// puts the action icon next to the display text in the drop-down list.
			dropdownActionList.DisplayLayout.Bands[0].Columns.Insert(1, actionImageColumn);
			dropdownActionList.DisplayLayout.Bands[0].Columns[1].Style = ColumnStyle.Image;
			dropdownActionList.DisplayLayout.Bands[0].Columns[1].DataType = typeof(System.Drawing.Bitmap);
			dropdownActionList.DisplayLayout.Bands[0].Columns[1].CellAppearance.ImageHAlign = HAlign.Right;

			foreach ( UltraGridRow row in dropdownActionList.Rows )
			{
				// Cells[0] holds the ID, which is cast to ReconciliationActions to pick each row's
				// icon.
				SetReconActionImage(row, ( ReconciliationActions )row.Cells[0].Value);
			}

			dropdownActionList.DisplayLayout.AutoFitStyle = AutoFitStyle.None;
			// The text columns are auto-sized first. The image column is then set back to 16
			// pixels so the auto-size does not widen it.
			dropdownActionList.DisplayLayout.PerformAutoResizeColumns( false, PerformAutoSizeType.VisibleRows );
			dropdownActionList.DisplayLayout.Bands[0].Columns[1].Width = 16;

		}
        #endregion

        #region Ehr Record Loader Methods
        /// <summary>
        /// Loads the EHR grid. It clears the sort, loads header labels and data (only at run time),
        /// hides helper columns, groups by StatusDesc when that column exists, and binds the EHR
        /// actions dropdown.
        /// </summary>
        private void LoadEhrRecords()
        {
			ultraGridEHR.DisplayLayout.Bands[0].SortedColumns.Clear();

            // Skipped in the designer, where the presenter and identifiers are not set.
            if ( LicenseManager.UsageMode != System.ComponentModel.LicenseUsageMode.Designtime )
            {
                LoadProviderPatientInfo( PersonId, ProviderId, UserId, LocationId );
                LoadData( EnterpriseId, PracticeId, PersonId, UserId );
            }
            
			HideExtraColumns(ultraGridEHR);
			HideExtraColumns(ultraGridSummary);
            HideTopGridColumns( ultraGridEHR );
			if (ultraGridEHR.DisplayLayout.Bands[0].Columns.Exists("StatusDesc"))
			{
				var statusDescColumn = ultraGridEHR.DisplayLayout.Bands[0].Columns["StatusDesc"];
				ultraGridEHR.DisplayLayout.Bands[0].SortedColumns.Add(statusDescColumn, IsEHRGridGroupOrderDescending, true);
				ultraGridEHR.ExpandGroupRows("");
			}

			PopulateActionsDropdowns(ehrActionsCombo, presenter.GetEHRActionItems<T>(UserId, PracticeId));
                }

        /// <summary>
        /// The labels are cleared first, so a null result shows blank fields and not the designer's
        /// placeholder text.
        /// </summary>
        private void LoadProviderPatientInfo(string patientId, string providerId, string userId, string locationId)
        {
            lblUserName.Text = string.Empty;
            lblProviderName.Text = string.Empty;

            lblPatientName.Text = string.Empty;
            lblLocation.Text = string.Empty;
            lblGender.Text = string.Empty;
            lblDateOfBirth.Text = string.Empty;

            var patientProviderInfo = presenter.GetPatientProviderInfo(patientId, providerId, userId, locationId);

            if (patientProviderInfo == null)
                return;

            lblUserName.Text = patientProviderInfo.UserName;
            lblDateOfBirth.Text = patientProviderInfo.DateOfBirth;
            lblGender.Text = patientProviderInfo.Gender;
            lblLocation.Text = patientProviderInfo.LocationName;
            lblPatientName.Text = patientProviderInfo.PatientName;
            lblProviderName.Text = patientProviderInfo.ProviderName;
        }

		/// <summary>
		/// Picks the presenter query by T. A T outside these five types leaves results null, and
		/// the grid is bound to nothing. For Allergy, a No Known Allergies entry in the chart also
		/// brings up the extra warning.
		/// </summary>
		private void LoadData(string enterpriseId, string practiceId, string patientId, string userId)
        {
            object results = null;

            if (typeof(T) == typeof(Allergy))
            {
                results = presenter.GetEHRAllergies( patientId, enterpriseId);
                if ( presenter.IsNoKnownAllergyPresent( patientId, enterpriseId ) )
                {
                    SetAdditionalWarnings();
                }
            }
            else if (typeof(T) == typeof(Medication))
                results = presenter.GetEHRMedications(patientId, enterpriseId);
            else if (typeof(T) == typeof(ProblemModel))
                results = presenter.GetEHRProblems(patientId, userId, enterpriseId, practiceId);
            else if (typeof(T) == typeof(DiagnosisModel))
                results = presenter.GetEHRDiagnoses(patientId, enterpriseId, practiceId);
            else if (typeof(T) == typeof(Procedure))
                results = presenter.GetEHRProcedures(patientId, enterpriseId);

            // After binding, the columns are auto-sized, Action is fixed at 80 pixels, and
            // Reaction is capped at 350 pixels.
            ultraGridEHR.SetDataBinding((object)results, string.Empty, true, true);
            ultraGridEHR.DisplayLayout.PerformAutoResizeColumns(false, PerformAutoSizeType.VisibleRows, true);

            ResizeActionColumn(ultraGridEHR);
            if (ultraGridEHR.DisplayLayout.Bands[0].Columns.Exists("Reaction"))
            {
                var reactionColumn = ultraGridEHR.DisplayLayout.Bands[0].Columns["Reaction"];
                if (reactionColumn.Width > 350)
                    reactionColumn.Width = 350;
            }
        }
        #endregion

        #region Update summary grid method

        /// <summary>
        /// Updates the single list.
        /// </summary>
        private void UpdateSingleList()
        {
            // Rebuilds the summary grid from the shared entity objects of the other two grids.
            // Both data sources are cast to IEnumerable<T>.
            var importData = (IEnumerable<T>)ultraGridImport.DataSource;
            var ehrData = (IEnumerable<T>)ultraGridEHR.DataSource;
        
            // The import rows are filtered below, lazily, to those whose action is neither None
            // nor NoChange. Each later pass over importData runs that filter again against the
            // entities' current actions.
            BindingList<T> results = new BindingList<T>();

			// Get all changes from the imported data.
			if (importData != null)
				importData = from a in importData
							 select new {a, importableEntity = a as ImportableEntity}
							 into a
							 where a.importableEntity != null &&
								  (a.importableEntity.ReconciliationAction != ReconciliationActions.None &&
								   a.importableEntity.ReconciliationAction != ReconciliationActions.NoChange)
							 select a.a;

            // Despite its name, this list holds EHR records. An EHR record is kept unless its
            // action is Delete, or some actioned import record with action Replace is matched to
            // the same EhrId. For example, an EHR item matched by an import row set to Keep stays
            // in the list, but one matched by a Replace row is dropped.
            List<T> importedRecordsNotMatchedToEhrRecords = new List<T>();
            //get all the added / unmatched ehr data
            if (ehrData != null)
            {
                foreach ( T t in ehrData )
                {
                    var ent = t as ImportableEntity;
                    var ehrRecord = t as IReconcilable;
                    
                    //If we have an EHR record, and it is either unmatched or unselected for deletion.
                    if ( ent != null && ent.ReconciliationAction != ReconciliationActions.Delete && ehrRecord != null )
                    {
                        //display all non-matched items.
                        if ( importData == null )
                        {
                            importedRecordsNotMatchedToEhrRecords.Add( t );
                        }
                        else
                        {
                            // Stays true unless a Replace import record pointing at this EHR
                            // record is found. The search stops at the first such record.
                            bool bImportRecordNotFound = true;
                            //check for a matching imported record. If one exists, do not add this record to the list.
                            foreach ( T tImportRecord in importData )
                            {
                                var importRecord = tImportRecord as IReconcilable;
                                //if we have an imported record that maps to this ehr record
                                if ( importRecord != null &&
                                    ( importRecord.MatchingEntity != null && importRecord.MatchingEntity.EhrId == ehrRecord.EhrId ) )
                                {
                                    var importableEntity = tImportRecord as ImportableEntity;
                                    if ( importableEntity != null &&
                                        importableEntity.ReconciliationAction == ReconciliationActions.Replace &&
                					    importRecord.MatchingEntity.EhrId == ehrRecord.EhrId )
                                    {
                                        bImportRecordNotFound = false;
                                        break;
                                    }
                                }
                            }
                            if ( bImportRecordNotFound )
                            {
                                importedRecordsNotMatchedToEhrRecords.Add( t );
                            }
                        }
                    }
                }
            }
			
            // The kept EHR records are added before the import records, so when the grid is not
            // grouped they appear first.
            if (importedRecordsNotMatchedToEhrRecords.Any())
                importedRecordsNotMatchedToEhrRecords.ToList().ForEach(results.Add);
                
            // if the current grid is for type Allergy, we need to create a special Ingedients Display.
            if (importData != null)
            {
                // For Allergy, each drug allergy is shown as the ingredient rows the presenter
                // creates for it, and any other Allergy is added as it is. Import items that are
                // not Allergy are left out in this branch.
                if (typeof(T) != typeof(Allergy))
                    importData.ToList().ForEach(results.Add);
                else
                {
                    foreach (T t in importData)
                    {
                        if (t is Allergy)
                        {
                            Allergy allergy = t as Allergy;
                            if (allergy.TypeOfAllergy == AllergyType.DrugAllergy)
                            {
                                List<Allergy> ingredientList = presenter.CreateIngredients(allergy);
                                foreach (Allergy ingredient in ingredientList)
                                    if (ingredient is T)
                                        results.Add(ingredient as T);
                            }
                            else
                                results.Add(t);
                        }
                    }
                }
            }

            // The old sort is cleared before the rebind. The summary is then grouped by
            // ReconActionDesc, and the group rows show only the value, because of the designer's
            // description mask.
            ultraGridSummary.DisplayLayout.Bands[0].SortedColumns.Clear();
            ultraGridSummary.SetDataBinding(results, string.Empty, true, true);

            if (ultraGridSummary.DisplayLayout.Bands[0].Columns.Exists("ReconActionDesc"))
            {
                var reconActionDescColumn = ultraGridSummary.DisplayLayout.Bands[0].Columns["ReconActionDesc"];
                ultraGridSummary.DisplayLayout.Bands[0].SortedColumns.Add(reconActionDescColumn, IsSummaryGridGroupOrderDescending, true);
            }

            ultraGridSummary.ExpandGroupRows("");

			// Hiding is done again after each rebind, because binding a new list can produce the
			// columns again. Reaction is then capped at 350 pixels after the auto-size.
			HideExtraColumns(ultraGridSummary);
            ultraGridSummary.DisplayLayout.PerformAutoResizeColumns(false, PerformAutoSizeType.VisibleRows, true);
            if (ultraGridSummary.DisplayLayout.Bands[0].Columns.Exists("Reaction"))
            {
                var reactionColumn = ultraGridSummary.DisplayLayout.Bands[0].Columns["Reaction"];
                if (reactionColumn.Width > 350)
                    reactionColumn.Width = 350;
            }
        }
        #endregion

        #region General matching methods
        /// <summary>
        /// Uses the first selected import row. If it has a match with a non-empty EhrId, the first
        /// EHR data row with that EhrId is selected, made active and returned. It returns null when
        /// nothing is selected or nothing matches.
        /// </summary>
        private UltraGridRow SelectMatchingEHRRow()
		{
			
			// Find the matching ehr row and select it.
			if (ultraGridImport.Selected.Rows.Count > 0)
			{
				IReconcilable selectedRow = ultraGridImport.Selected.Rows[0].ListObject as IReconcilable;
				if (selectedRow != null)
				{
					foreach (UltraGridRow row in ultraGridEHR.DisplayLayout.Bands[0].GetRowEnumerator(GridRowType.DataRow))
					{
						if (selectedRow.MatchingEntity != null && selectedRow.MatchingEntity.EhrId != Guid.Empty &&
							row.ListObject != null && ((IReconcilable)row.ListObject).EhrId == selectedRow.MatchingEntity.EhrId)
						{
							row.Selected = true;
							ultraGridEHR.ActiveRow = row;
							return row;
						}
					}
				}
			}
			return null;
		}

		/// <summary>
		/// Both buttons are disabled first. They are enabled again, subject to allowEdit, only when
		/// some import row's match points at the selected EHR record. Each such row is selected in
		/// turn, and the last one becomes the active row.
		/// </summary>
		private void SelectMatchingImportRow()
		{

			// Find the matching import row and select it.
			if (ultraGridEHR.Selected.Rows.Count > 0)
			{
				btnMatch.Enabled = false;
				btnUnmatch.Enabled = false;
				IReconcilable selectedRow = (IReconcilable)ultraGridEHR.Selected.Rows[0].ListObject;

				foreach (UltraGridRow row in ultraGridImport.DisplayLayout.Bands[0].GetRowEnumerator(GridRowType.DataRow))
				{
					IReconcilable listRow = (IReconcilable)row.ListObject;

					if (listRow.MatchingEntity != null && listRow.MatchingEntity.EhrId == selectedRow.EhrId)
					{
						row.Selected = true;
						ultraGridImport.ActiveRow = row;
						btnMatch.Enabled = allowEdit;
						btnUnmatch.Enabled = allowEdit;
					}
				}
			}
		}

        /// <summary>
        /// Locks the Action cell of each No Known Allergies import row that is unmatched and still
        /// NoChange. It is called only for Allergy, which makes the cast to Allergy valid.
        /// </summary>
        private void SetupNKARows()
        {
            foreach ( UltraGridRow row in ultraGridImport.DisplayLayout.Bands[0].GetRowEnumerator( GridRowType.DataRow ) )
            {
                if ( ( row.ListObject != null ) && ( row.ListObject is IReconcilable ) )
                {
                    IReconcilable rec = (IReconcilable)row.ListObject;
                    if ( ( rec is ImportableEntity ) &&
                         ( rec.MatchingEntity == null ) && 
                         ( ( ( ImportableEntity )rec ).ReconciliationAction == ReconciliationActions.NoChange ) )
                    {
                        ImportableEntity imp = ( ImportableEntity )rec;
                        if ( ( ( Allergy )imp ).IsNoKnownAllergy )
                        {
                            //lock actions column
                            row.Cells[ actionColumn ].Activation = Activation.NoEdit;
                        }
                    }

                }
            }
        }


		/// <summary>
		/// Rebuilds the match icons on both grids from the import entities' MatchingEntity
		/// references. It also sets which Action cells can be edited.
		/// </summary>
		private void SetupMatchedItems()
		{

			var dataSource = (IEnumerable<IReconcilable>)ultraGridImport.DataSource;

			// Highlight rows in the ehr that have a matching import record.
			foreach (UltraGridRow row in ultraGridEHR.DisplayLayout.Bands[0].GetRowEnumerator(GridRowType.DataRow))
			{
				// Cleared first, so rows that are no longer matched lose the match icon left over
				// from an earlier pass.
				row.Cells[matchColumn].Value = null;

				if (row.ListObject != null)
				{
					var ehrRecord = (IReconcilable)row.ListObject;

					//if the item is pending, we want to lock the row for editing.
					if (ehrRecord.StatusDesc == "PENDING")
					{
						row.Cells[actionColumn].Activation = Activation.NoEdit;
					}
					else
					{
						row.Cells[actionColumn].Activation = Activation.AllowEdit;
					}

					// An EHR row matched by any import row gets its Action cell locked, even when
					// it is not pending, and shows the match icon. Its action is then controlled
					// from the import side.
					if (dataSource != null &&
						dataSource.ToList().Any(rec => rec.MatchingEntity != null && rec.MatchingEntity.EhrId == ehrRecord.EhrId))
					{
						row.Cells[actionColumn].Activation = Activation.NoEdit;
						row.Cells[matchColumn].Value = ReconImageList.Images[1];
					}
				}
			}

			// Import rows show the match icon whenever they have a match. The notes cell of rows
			// whose action is None is disabled.
			foreach (UltraGridRow row in ultraGridImport.DisplayLayout.Bands[0].GetRowEnumerator(GridRowType.DataRow))
			{
				row.Cells[matchColumn].Value = null;

				if (row.ListObject != null && row.ListObject is IReconcilable)
				{
					var importRecord = (IReconcilable)row.ListObject;

					if (importRecord.MatchingEntity != null)
					{
						row.Cells[matchColumn].Value = ReconImageList.Images[1];
					}

					var importableEntity = importRecord as ImportableEntity;
					if (importableEntity != null && importableEntity.ReconciliationAction == ReconciliationActions.None)
					{
						if (row.Cells.Exists(addNotesColumn))
							row.Cells[addNotesColumn].Activation = Activation.Disabled;
					}
				}
			}
		}
		#endregion

		#region General processing and utility methods

		/// <summary>
		/// Hides properties inherited from base types, plus the Record and ReconActionDesc columns,
		/// which are not meant to be shown in these grids.
		/// </summary>
		private void HideExtraColumns(UltraGrid grid)
		{
			HideInheritedColumns(grid);
			grid.HideColumn("Record", true);
			grid.HideColumn("ReconActionDesc", true);	
		}

        /// <summary>
        /// Hides CausativeAgent only on the EHR and import grids. The summary grid still shows it.
        /// </summary>
        private void HideTopGridColumns( UltraGrid grid )
        {
            grid.HideColumn( "CausativeAgent", true );
        }


		/// <summary>
		/// Sets the reconciliation action cell image.
		/// </summary>
		/// <param name="row">The row.</param>
		/// <param name="action">The action.</param>
		private void SetReconActionImage(UltraGridRow row, ReconciliationActions action)
		{
			// Does nothing when the grid has no action image column. Replace and Keep share one
			// icon, and every other action, None included, clears the image.
			if (row.Cells.Exists(actionImageColumn))
			{
				switch (action)
				{
					case ReconciliationActions.Add:
						row.Cells[actionImageColumn].Value = ReconImageList.Images[2];
						break;
					case ReconciliationActions.Stop:
						row.Cells[actionImageColumn].Value = ReconImageList.Images[3];
						break;
					case ReconciliationActions.Delete:
						row.Cells[actionImageColumn].Value = ReconImageList.Images[4];
						break;
					case ReconciliationActions.Replace:
					case ReconciliationActions.Keep:
						row.Cells[actionImageColumn].Value = ReconImageList.Images[5];
						break;
					default:
						row.Cells[actionImageColumn].Value = null;
						break;
				}
			}
		}


		/// <summary>
		/// Shows the notes icon when the entity has notes text and clears it otherwise. The row
		/// must have the Notes column, which only the import grid adds.
		/// </summary>
		private void SetNotesImage(UltraGridRow row)
		{
			if (row.ListObject != null && row.ListObject is ImportableEntity)
			{
				if (!string.IsNullOrEmpty(((ImportableEntity)row.ListObject).UserNotes))
				{
					row.Cells[addNotesColumn].Value = ReconImageList.Images[6];
				}
				else
				{
					row.Cells[addNotesColumn].Value = null;
				}
			}
		}

		/// <summary>
		/// Reads the new action from the dropdown's selected row, because during CellChange the
		/// cell value has not yet been committed. Enum.Parse accepts the ID text as a number; for
		/// example, "2" gives the action whose value is 2. The icon is then refreshed.
		/// </summary>
		private void UpdateGridValues(CellEventArgs e, ImportableEntity importableEntity)
		{
			var dropDown = e.Cell.ValueListResolved as UltraDropDownBase;
			if (dropDown != null && dropDown.SelectedRow != null)
			{
				// grab the id from the dropdown and use it to set the row's action field. We must use the dropdown because the cell value hasn't been set yet
				var newValue = dropDown.SelectedRow.Cells["ID"].Text;
				importableEntity.ReconciliationAction = (ReconciliationActions)Enum.Parse(typeof(ReconciliationActions), newValue);
			}
            
			SetReconActionImage(e.Cell.Row, importableEntity.ReconciliationAction);
		}

		/// <summary>
		/// Handles an Action cell edit on either grid. It applies the new action, runs matching or
		/// the delete check for it, writes back any action the presenter changed, undoes the EHR
		/// side of an earlier Keep or Replace, and rebuilds the summary.
		/// </summary>
		private void ReconGridChanged(CellEventArgs e)
		{
			if (e.Cell.Value == null)
				return;

			// The action from before the edit is kept so CancelItem can restore it, and so the EHR
			// side of an earlier Keep or Replace can be undone further down.
			int valueInt;
			var currentEntity = e.Cell.Row.ListObject as ImportableEntity;
			if (currentEntity == null)
				return;
			//Save off the current recon action in case we need to reset it.
			ReconciliationActions originalAction = currentEntity.ReconciliationAction;

			// Opened here and disabled again below if the new action turns out to be None.
			if (e.Cell.Row.Cells.Exists(addNotesColumn))
				e.Cell.Row.Cells[addNotesColumn].Activation = Activation.AllowEdit;

			//Update values.
			UpdateGridValues(e, currentEntity);

			// Stays empty unless the new action is Keep, Replace, Delete or Stop. The
			// match-processing block below runs only when it is not empty.
			Guid replacementEntityId = Guid.Empty;
			e.Cell.Row.Selected = true;

			//Select new matching row.
			switch (currentEntity.ReconciliationAction)
			{
				case ReconciliationActions.Keep:
				case ReconciliationActions.Replace:
					// A drug allergy cannot take the place of an existing EHR record. The edit is
					// refused and the earlier action is restored.
					if (currentEntity is Allergy && ((Allergy)currentEntity).TypeOfAllergy == AllergyType.DrugAllergy)
					{
						MessageBox.Show("You cannot replace existing EHR records with an Allergy to a Medication. Select 'Add' instead.", "Operation Not Allowed", MessageBoxButtons.OK, MessageBoxIcon.Error);
						CancelItem(e, currentEntity, originalAction);
						return;
					}
					// Opens the matching dialog. Closing it without OK undoes the edit.
					if (!MatchImportRow((IReconcilable)currentEntity, ref replacementEntityId))
					{
						CancelItem(e, currentEntity, originalAction);
						return;
					}
					break;
				case ReconciliationActions.Delete:
				case ReconciliationActions.Stop:
					// For Delete and Stop the target is the row's own EhrId, so these actions act
					// on an EHR-grid record itself.
					replacementEntityId = GetEhrId(currentEntity);
					break;
				case ReconciliationActions.None:
					if (e.Cell.Row.Cells.Exists(addNotesColumn))
						e.Cell.Row.Cells[addNotesColumn].Activation = Activation.Disabled;
					break;
			}

			// Read after any new match made above, so a match chosen in the dialog is already
			// included here.
			var ehrEntity = ((IReconcilable)currentEntity).MatchingEntity as ImportableEntity;

			//Process match.
			if (replacementEntityId != Guid.Empty)
			{
				currentEntity.EntityIdToReplace = replacementEntityId;
				bool cancelRequested = false;
				//Set action on replacement item.
				if (currentEntity.ReconciliationAction == ReconciliationActions.Delete ||
					currentEntity.ReconciliationAction == ReconciliationActions.Stop)
				{
					// The presenter may change the action or ask to cancel, and any change is
					// written back to the cell below.
					currentEntity.ReconciliationAction = presenter.CheckDeletability(EnterpriseId, PracticeId, PersonId, currentEntity, ref cancelRequested);
				}
				else if (currentEntity.ReconciliationAction == ReconciliationActions.Keep ||
						 currentEntity.ReconciliationAction == ReconciliationActions.Replace)
				{
					if (ehrEntity != null)
					{
						// The matched EHR medication is set to Stop. Other matched EHR types are
						// set to Delete and then passed through the presenter's deletability
						// check, which may change the action or ask to cancel.
						if (ehrEntity is Medication)
						{
							ehrEntity.ReconciliationAction = ReconciliationActions.Stop;
							ehrEntity.EntityIdToReplace = replacementEntityId;
						}
						else
						{
							ehrEntity.ReconciliationAction = ReconciliationActions.Delete;
							ehrEntity.EntityIdToReplace = replacementEntityId;
							ehrEntity.ReconciliationAction = presenter.CheckDeletability(EnterpriseId, PracticeId, PersonId, ehrEntity, ref cancelRequested);
						}
					}
				}

				if (cancelRequested)
				{
					CancelItem(e, currentEntity, originalAction);
					return;
				}

				// If the presenter changed the action, the cell and its icon are updated to show
				// it. For example, a Delete the presenter turns into another action shows that
				// action.
				if (int.TryParse(e.Cell.Value.ToString(), out valueInt) && valueInt != (int)currentEntity.ReconciliationAction)
				{
					e.Cell.Value = (int)currentEntity.ReconciliationAction;
					UpdateGridValues(e, currentEntity);
				}
			}

			// Undoes an earlier Keep or Replace. If the matched EHR record was set to Delete or
			// Stop and the new import action is neither Keep nor Replace, the EHR record goes back
			// to Continue.
			if (ehrEntity != null)
			{
				if (originalAction == ReconciliationActions.Keep || originalAction == ReconciliationActions.Replace)
				{
					if (ehrEntity.ReconciliationAction == ReconciliationActions.Delete || ehrEntity.ReconciliationAction == ReconciliationActions.Stop)
					{
						if (currentEntity.ReconciliationAction != ReconciliationActions.Keep && currentEntity.ReconciliationAction != ReconciliationActions.Replace)
						{
							ehrEntity.ReconciliationAction = ReconciliationActions.Continue;
						}
					}
				}

				// Keeps the EHR grid's active row cell in step with the EHR entity. This relies on
				// SelectMatchingEHRRow having made the matched row active during matching.
				if (ultraGridEHR.ActiveRow != null
					&& ultraGridEHR.ActiveRow.Cells[actionColumn].Value != null
                    && Int32.TryParse(ultraGridEHR.ActiveRow.Cells[actionColumn].Value.ToString(), out valueInt)
					&& valueInt != (int)ehrEntity.ReconciliationAction)
				{
					ultraGridEHR.ActiveRow.Cells[actionColumn].Value = (int)ehrEntity.ReconciliationAction;
					UpdateGridValues(new CellEventArgs(ultraGridEHR.ActiveRow.Cells[actionColumn]), ehrEntity);
				}
			}

			IsDirty = true;
			UpdateSingleList();
		}

		/// <summary>
		/// Returns false after a warning when no entity is given, and also when the dialog is
		/// cancelled. On OK it records the match and the replacement EhrId, selects the matched EHR
		/// row, refreshes the icons, turns a selected Add back into NoChange, and asks whether a
		/// removal of that EHR item should still go ahead.
		/// </summary>
		private bool MatchImportRow(IReconcilable importedEntity, ref Guid replacementEntityId)
		{
            if (importedEntity == null) {
                ShowMessage("Select an Import item before attempting to match items.", "Error Displaying Matching Form");
                return false;
            }

			PatientCurrentReconItemsForm<T> matchingForm = ShowMatchDialog(importedEntity);
			if (matchingForm.DialogResult == DialogResult.OK)
			{

				importedEntity.MatchingEntity = (IReconcilable)matchingForm.Model.MatchingEntity;
				replacementEntityId = importedEntity.MatchingEntity.EhrId;
				ultraGridEHR.ClearSelectedRows();
				UltraGridRow selectedEhrRow = SelectMatchingEHRRow();
				SetupMatchedItems();
				ResetMatchedAddRow();
				ConfirmEhrDeleteOfMatchRow(selectedEhrRow);
				IsDirty = true;
				return true;
			}
			else {
				return false;
			}
		}

        /// <summary>
        /// The dialog gets the entity, its current match, all import entities and, when bound, the
        /// EHR entities to choose from. For DiagnosisModel and Procedure, matches to locked
        /// encounters and to other practices are not allowed. ShowDialog blocks until the dialog
        /// closes, so the returned form already holds its result.
        /// </summary>
        private PatientCurrentReconItemsForm<T> ShowMatchDialog(IReconcilable importedEntity)
        {
            PatientCurrentReconItemsModel<T> model = new PatientCurrentReconItemsModel<T>()
            {
                ImportedEntity = (T)importedEntity,
				MatchingEntity = (T)importedEntity.MatchingEntity,
				ImportedEntities = (IEnumerable<T>)ultraGridImport.DataSource,
				CurrentPracticeId = PracticeId
            };
            if (ultraGridEHR.DataSource != null)
            {
                model.EntitiesToSelect = (IEnumerable<T>)ultraGridEHR.DataSource;
            }
            var form = new PatientCurrentReconItemsForm<T>();
            form.Model = model;
            if (typeof(T) == typeof(DiagnosisModel) || typeof(T) == typeof(Procedure))
            {
                form.AllowMatchToLockedEncounter = false;
                form.AllowMatchToAnotherPractice = false;
            }
            form.ShowDialog();
            form.Activate();
            return form;
        }

		/// <summary>
		/// Hides each column named after a public property of T that is declared on a base type.
		/// CodedValues is the only exception and stays visible.
		/// </summary>
		private void HideInheritedColumns(UltraGrid grid)
		{
			foreach (PropertyInfo prop in typeof(T).GetProperties())
			{
				if (prop.DeclaringType != prop.ReflectedType &&
					prop.Name != "CodedValues")
				{
					grid.HideColumn(prop.Name, true);
				}
			}
		}

		/// <summary>
		/// Clears matches on both grids and user notes on the import grid, so nothing is kept from
		/// an earlier document load.
		/// </summary>
		private void CleanupCachedData()
		{
			ClearMatchesOfGridItems();
            RemoveNotes();
		}

		private void ClearMatchesOfGridItems()
		{
			foreach (UltraGridRow row in ultraGridImport.DisplayLayout.Bands[0].GetRowEnumerator(GridRowType.DataRow)){
				if(row.ListObject != null && row.ListObject is IReconcilable)
				{
					((IReconcilable)row.ListObject).MatchingEntity = null;
				}
			}
		
			foreach (UltraGridRow row in ultraGridEHR.DisplayLayout.Bands[0].GetRowEnumerator(GridRowType.DataRow)){
				if(row.ListObject != null && row.ListObject is IReconcilable)
				{
					((IReconcilable)row.ListObject).MatchingEntity = null;
				}
			}
		}

		/// <summary>
		/// Clears the notes text of each import entity and refreshes its icon to match.
		/// </summary>
		private void RemoveNotes()
		{
			foreach (UltraGridRow row in ultraGridImport.DisplayLayout.Bands[0].GetRowEnumerator(GridRowType.DataRow)){
				if(row.ListObject != null && row.ListObject is ImportableEntity)
				{
                    ((ImportableEntity) row.ListObject).UserNotes = null;
					SetNotesImage(row);
				}
			}
		}

		/// <summary>
		/// Loads the EHR data.
		/// </summary>
		private void LoadEhrData()
        {
			// Sets up the presenter, loads and groups the EHR rows, applies default EHR actions
			// and copies them into the cells, rebuilds the summary, and then locks pending
			// medication rows.
			presenter.Initialize();
			LoadEhrRecords();
			presenter.SetDefaultEhrActions<T>();
			SetDropdownItems(ultraGridEHR.Rows);
			UpdateSingleList();
            DisableActionsonPendingStatus( ultraGridEHR.Rows );
			IsDirty = false;

			// Set a warning for any group that contains a pending status.
			var warningRow = ultraGridEHR.Rows.Where(r => r.IsGroupByRow && r.Description != null && r.Description.ToUpper().Contains("PENDING")).FirstOrDefault();
			// Only the first group row whose description contains PENDING gets the warning text
			// added.
			if (warningRow != null)
				warningRow.Description += "   WARNING: No actions can be selected for pending medications.";
		}

		/// <summary>
		/// Grids without an Action column are left as they are.
		/// </summary>
		private void ResizeActionColumn(UltraGrid grid)
		{
			if (grid.DisplayLayout.Bands[0].Columns.Exists(actionColumn))
				grid.DisplayLayout.Bands[0].Columns[actionColumn].Width = 80;
		}
		#endregion

		#region User Interface Event methods

		private void applyDefaultSortToolStripMenuItem_Click(object sender, EventArgs e)
		{
			DefaultSortImportGrid();
		}

            
		/// <summary>
		/// Sets up the layout once the control is shown. It halves both splitters, hides the EHR or
		/// summary panes as configured, and fills or collapses the review pane. isInitializing is
		/// kept true throughout so filling the combo is not taken as a user change.
		/// </summary>
		private void GeneralReconControl_Load(object sender, EventArgs e)
		{
			try
			{
				isInitializing = true;
				this.unreconcilableItems = new List<ImportableCodableEntity>();

				// Halves the horizontal split by width and the vertical split by the total height
				// of its two panels. For example, panels of 100 and 200 pixels give a splitter at
				// 150.
				splitContainerRecon.SplitterDistance = Convert.ToInt32(splitContainerRecon.Width / 2);
				splitContainerDetail.SplitterDistance = Convert.ToInt32((splitContainerDetail.Panel1.Height + splitContainerDetail.Panel2.Height) / 2);

				btnMatch.Enabled = false;
				btnUnmatch.Enabled = false;

				

				// Hiding the EHR grid also hides Match and Unmatch, because matching needs EHR
				// rows to match against.
				if (!ShowEHRGrid)
				{
					ultraGridEHR.Visible = ShowEHRGrid;
					btnMatch.Visible = ShowEHRGrid;
					btnUnmatch.Visible = ShowEHRGrid;
					splitContainerRecon.Panel1Collapsed = true;
				}

				if (!ShowSummaryGrid)
				{
					ultraGridSummary.Visible = ShowSummaryGrid;
					splitContainerDetail.Panel2Collapsed = true;
				}

				//Review Pane Visibility
				if (ShowReviewPane)
				{
					// Binding through a BindingSource fires TextChanged. The isInitializing flag
					// makes that handler ignore it.
					var relationships = presenter.GetMedReviewRelationships();
					cmbReviewWith.DataSource = new BindingSource(relationships, null);
				}
				else
				{
					// A width of zero collapses the reviews column for all types other than
					// Medication.
					tlpInfoAndReviews.ColumnStyles[1].Width = 0;
				}

			}
			finally
			{
				isInitializing = false;
			}
			


		}

        /// <summary>
        /// Adds the action icon, Action dropdown, Match icon and Notes button columns once each, at
        /// visible positions 20, 21, 22 and 32. Edits are committed on each cell change or loss of
        /// focus, and Reaction is capped at 350 pixels after auto-sizing.
        /// </summary>
        private void ultraGridImport_InitializeLayout(object sender, InitializeLayoutEventArgs e)
        {
			//Add Image Column
			if (!ultraGridImport.DisplayLayout.Bands[0].Columns.Exists(GenericReconControl<T>.actionImageColumn))
			{
				e.Layout.Bands[0].Columns.Add(actionImageColumn, actionImageColumn);
				e.Layout.Bands[0].Columns[actionImageColumn].Header.VisiblePosition = 20;
				e.Layout.Bands[0].Columns[actionImageColumn].Header.Caption = string.Empty;
				e.Layout.Bands[0].Columns[actionImageColumn].Width = 16;
				e.Layout.Bands[0].Columns[actionImageColumn].Style = ColumnStyle.Image;
				e.Layout.Bands[0].Columns[actionImageColumn].DataType = typeof(System.Drawing.Bitmap);
				e.Layout.Bands[0].Columns[actionImageColumn].CellAppearance.ImageHAlign = HAlign.Center;
			}
			//Add Dropdown Grid Column
			if (!ultraGridImport.DisplayLayout.Bands[0].Columns.Exists(GenericReconControl<T>.actionColumn))
			{
				e.Layout.Bands[0].Columns.Add(actionColumn, actionColumn);
				e.Layout.Bands[0].Columns[actionColumn].ValueList = importActionsCombo;
				e.Layout.Bands[0].Columns[actionColumn].Header.VisiblePosition = 21;
				e.Layout.Bands[0].Columns[actionColumn].Style = ColumnStyle.DropDownList;
				importActionsCombo.DisplayLayout.PerformAutoResizeColumns(false, PerformAutoSizeType.VisibleRows);
			}
			//Add Match Column
			if (!ultraGridImport.DisplayLayout.Bands[0].Columns.Exists(matchColumn))
			{
				e.Layout.Bands[0].Columns.Add(matchColumn, matchColumn);
				e.Layout.Bands[0].Columns[matchColumn].Header.VisiblePosition = 22;
				e.Layout.Bands[0].Columns[matchColumn].Style = ColumnStyle.Image;
				e.Layout.Bands[0].Columns[matchColumn].DataType = typeof(System.Drawing.Bitmap);
				e.Layout.Bands[0].Columns[matchColumn].CellAppearance.ImageHAlign = HAlign.Center;
			}
			//Add Notes Button column
			if (!ultraGridImport.DisplayLayout.Bands[0].Columns.Exists(GenericReconControl<T>.addNotesColumn))
			{
				e.Layout.Bands[0].Columns.Add(addNotesColumn, addNotesColumn);
				e.Layout.Bands[0].Columns[addNotesColumn].Header.Caption = "User Notes";
                e.Layout.Bands[0].Columns[addNotesColumn].Header.VisiblePosition = 32;
				e.Layout.Bands[0].Columns[addNotesColumn].Style = ColumnStyle.EditButton;
				e.Layout.Bands[0].Columns[addNotesColumn].CellAppearance.ImageHAlign = HAlign.Center;
				e.Layout.Bands[0].Columns[addNotesColumn].DataType = typeof(System.Drawing.Bitmap);
			}

			ultraGridImport.UpdateMode = UpdateMode.OnCellChangeOrLostFocus;
            e.NormalizeBoundColumns(true, typeof(T));
			ultraGridImport.DisplayLayout.PerformAutoResizeColumns( false, PerformAutoSizeType.VisibleRows, true);
			ultraGridImport.DisplayLayout.Bands[0].PerformAutoResizeColumns( false, PerformAutoSizeType.VisibleRows, true );

            if (ultraGridImport.DisplayLayout.Bands[0].Columns.Exists("Reaction"))
            {
                var reactionColumn = ultraGridImport.DisplayLayout.Bands[0].Columns["Reaction"];
                if (reactionColumn.Width > 350)
                    reactionColumn.Width = 350;
            }
        }

        /// <summary>
        /// The EHR selection handler is detached while this runs, so selecting the matched EHR row
        /// does not set off that handler. That handler would clear this grid's selection again.
        /// </summary>
        private void ultraGridImport_AfterSelectChange(object sender, AfterSelectChangeEventArgs e)
        {
			ultraGridEHR.AfterSelectChange -= ultraGridEHR_AfterSelectChange;
			ultraGridEHR.ClearSelectedRows();
			if (ultraGridImport.Selected.Rows.Count > 0 &&
				ultraGridImport.Selected.Rows[0].ListObject != null)
			{
				btnMatch.Enabled = allowEdit;
				var importedEntity = ultraGridImport.Selected.Rows[0].ListObject as IReconcilable;
				if (importedEntity != null)
				{
					btnUnmatch.Enabled = importedEntity.MatchingEntity != null && allowEdit;
				}
				SelectMatchingEHRRow();

                // A No Known Allergies entry that is still NoChange cannot be matched, so Match is
                // disabled for it.
                if ( importedEntity is Allergy )
                {
                    var importedAllergyEntity = importedEntity as ImportableEntity;
                    if ( importedAllergyEntity != null &&
                         importedAllergyEntity.ReconciliationAction == ReconciliationActions.NoChange &&
                         ( ( Allergy )importedAllergyEntity ).IsNoKnownAllergy )
                    {
                        btnMatch.Enabled = false;
                    }
                }
			}
            else
            {
                btnMatch.Enabled = false;
                btnUnmatch.Enabled = false;
            }
			ultraGridEHR.AfterSelectChange += ultraGridEHR_AfterSelectChange;
        }

        /// <summary>
        /// Adds the same icon, Action and Match columns as the import grid, with the EHR action
        /// dropdown but no Notes column.
        /// </summary>
        private void ultraGridEHR_InitializeLayout(object sender, InitializeLayoutEventArgs e)
        {
			if (!ultraGridEHR.DisplayLayout.Bands[0].Columns.Exists(GenericReconControl<T>.actionImageColumn))
			{
				e.Layout.Bands[0].Columns.Add(actionImageColumn, actionImageColumn);
				e.Layout.Bands[0].Columns[actionImageColumn].Header.VisiblePosition = 20;
				e.Layout.Bands[0].Columns[actionImageColumn].Header.Caption = string.Empty;
				e.Layout.Bands[0].Columns[actionImageColumn].Width = 16;
				e.Layout.Bands[0].Columns[actionImageColumn].Style = ColumnStyle.Image;
				e.Layout.Bands[0].Columns[actionImageColumn].DataType = typeof(System.Drawing.Bitmap);
				e.Layout.Bands[0].Columns[actionImageColumn].CellAppearance.ImageHAlign = HAlign.Center;
			}

			if (!ultraGridEHR.DisplayLayout.Bands[0].Columns.Exists(GenericReconControl<T>.actionColumn))
			{
				e.Layout.Bands[0].Columns.Add(actionColumn, actionColumn);
				e.Layout.Bands[0].Columns[actionColumn].ValueList = ehrActionsCombo;
				e.Layout.Bands[0].Columns[actionColumn].Header.VisiblePosition = 21;
				e.Layout.Bands[0].Columns[actionColumn].Style = ColumnStyle.DropDownList;
				ehrActionsCombo.DisplayLayout.PerformAutoResizeColumns(false, PerformAutoSizeType.VisibleRows);
				e.NormalizeBoundColumns(true, typeof(T));
			}

			if (!ultraGridEHR.DisplayLayout.Bands[0].Columns.Exists(GenericReconControl<T>.matchColumn))
			{
				e.Layout.Bands[0].Columns.Add(matchColumn, matchColumn);
				e.Layout.Bands[0].Columns[matchColumn].Header.VisiblePosition = 22;
				e.Layout.Bands[0].Columns[matchColumn].Style = ColumnStyle.Image;
				e.Layout.Bands[0].Columns[matchColumn].DataType = typeof(System.Drawing.Bitmap);
				e.Layout.Bands[0].Columns[matchColumn].CellAppearance.ImageHAlign = HAlign.Center;
                e.NormalizeBoundColumns(true, typeof(T)); 
            }            
        }

		/// <summary>
		/// Handles the CellChange event of the ultraGridImport control.
		/// </summary>
		/// <param name="sender">The source of the event.</param>
		/// <param name="e">The <see cref="CellEventArgs" /> instance containing the event data.</param>
		private void ultraGridImport_CellChange(object sender, CellEventArgs e)
		{
			//Handle changes to what is shown in the actions list.
			ReconGridChanged(e);
		}


		private void btnCancel_Click(object sender, EventArgs e)
		{
			CancelChanges();
		}

		private void btnConfirm_Click(object sender, EventArgs e)
		{
			ConfirmChanges();
		}

		/// <summary>
		/// Handles the InitializeLayout event of the ultraGridAdd control.
		/// </summary>
		/// <param name="sender">The source of the event.</param>
		/// <param name="e">The <see cref="InitializeLayoutEventArgs" /> instance containing the event data.</param>
		private void ultraGridAdd_InitializeLayout(object sender, InitializeLayoutEventArgs e)
		{
			e.NormalizeBoundColumns(false, typeof(T));
		}

		/// <summary>
		/// Handles the CellChange event of the ultraGridEHR control.
		/// </summary>
		/// <param name="sender">The source of the event.</param>
		/// <param name="e">The <see cref="CellEventArgs" /> instance containing the event data.</param>
		private void ultraGridEHR_CellChange(object sender, CellEventArgs e)
		{
			//Handle changes to what is shown in the actions list.
			ReconGridChanged(e);
		}

		/// <summary>
		/// Matches the active import row. It does nothing when there is no active row or no bound
		/// object. The replacement id it returns is not used here.
		/// </summary>
		private void btnMatch_Click(object sender, EventArgs e)
		{
			if (ultraGridImport.ActiveRow == null || ultraGridImport.ActiveRow.ListObject == null)
			{
				return;
			}
			Guid replacementEntityId = Guid.Empty;
			if (ultraGridImport.ActiveRow.ListObject is IReconcilable)
			{
				MatchImportRow((IReconcilable)ultraGridImport.ActiveRow.ListObject, ref replacementEntityId);
			}
		}

		/// <summary>
		/// After a match, a selected import row whose action is Add is shown as NoChange. Only the
		/// cell and its icon are set here, not the entity's ReconciliationAction.
		/// </summary>
		private void ResetMatchedAddRow()
		{
			if (ultraGridImport.Selected.Rows.Count > 0 &&
				ultraGridImport.Selected.Rows[0].ListObject != null &&
				((ImportableEntity)ultraGridImport.Selected.Rows[0].ListObject).ReconciliationAction == ReconciliationActions.Add)
			{
				ultraGridImport.Selected.Rows[0].Cells[actionColumn].Value = (int)ReconciliationActions.NoChange;
				SetReconActionImage(ultraGridImport.Selected.Rows[0], ReconciliationActions.NoChange);
			}
		}

		/// <summary>
		/// Runs when the newly matched EHR item is already set to Delete or Stop. It asks whether
		/// that action should still happen, and on No sets the item back to Continue.
		/// </summary>
		private void ConfirmEhrDeleteOfMatchRow(UltraGridRow selectedEhrRow)
		{
			if (selectedEhrRow == null)
			{
				return;
			}
			if (selectedEhrRow.ListObject != null)
			{
				var ehrEntity = (ImportableEntity)selectedEhrRow.ListObject;
				if (ehrEntity.ReconciliationAction == ReconciliationActions.Delete ||
					ehrEntity.ReconciliationAction == ReconciliationActions.Stop)
				{

					string actionText;
					string stopStr;
					switch (ehrEntity.ReconciliationAction)
					{
						case ReconciliationActions.Stop:
							// For Stop, the verb and past form come from the presenter for T and
							// are made lower case. Delete uses "remove" and "removed".
							presenter.GetStopStrings<T>(out actionText, out stopStr);
							actionText = actionText.ToLower();
							stopStr = stopStr.ToLower();
							break;
						default:
							actionText = "remove";
							stopStr = "removed";
							break;
					}

					// For Delete this reads "You have matched to an EHR item that is set to be
					// removed. Do you still want to remove this item?"
					string message = String.Format("You have matched to an EHR item that is set to be {0}. Do you still want to {1} this item?", stopStr, actionText);
					string caption = String.Format("Matched Item to be {0}", stopStr);
					DialogResult result = MessageBox.Show(message,
						caption,
						MessageBoxButtons.YesNo);

					if (result == DialogResult.No)
					{
						ehrEntity.ReconciliationAction = ReconciliationActions.Continue;
						selectedEhrRow.Cells[actionColumn].Value = (int)ehrEntity.ReconciliationAction;
						SetReconActionImage(selectedEhrRow, ehrEntity.ReconciliationAction);
					}
				}
			}
		}

		/// <summary>
		/// Undoes the match of the first selected import row. A Keep or Replace becomes NoChange,
		/// the selected EHR row goes back to Continue, both sides lose their MatchingEntity, and
		/// the icons and summary are rebuilt.
		/// </summary>
		private void btnUnmatch_Click(object sender, EventArgs e)
		{
			if (ultraGridImport.Selected.Rows.Count > 0 &&
				ultraGridImport.Selected.Rows[0].ListObject != null)
			{
				var importRecord = ultraGridImport.Selected.Rows[0].ListObject as ImportableEntity;
				// The selected object is used as an ImportableEntity with no null check.
				var importAction = importRecord.ReconciliationAction;
				if (importAction == ReconciliationActions.Keep || importAction == ReconciliationActions.Replace)
				{
					ultraGridImport.Selected.Rows[0].Cells[actionColumn].Value = (int)ReconciliationActions.NoChange;
					((ImportableEntity)ultraGridImport.Selected.Rows[0].ListObject).ReconciliationAction = ReconciliationActions.NoChange;
					SetReconActionImage(ultraGridImport.Selected.Rows[0], ReconciliationActions.NoChange);

					// The EHR record that is reset is whichever EHR row is selected at this point,
					// which the import selection handler normally sets to the matched row.
					if (ultraGridEHR.Selected.Rows.Count > 0 &&
						ultraGridEHR.Selected.Rows[0].ListObject != null)
					{
						var ehrRecord = ultraGridEHR.Selected.Rows[0].ListObject as IReconcilable;
						if (ehrRecord != null)
						{
							ultraGridEHR.Selected.Rows[0].Cells[actionColumn].Value = (int)ReconciliationActions.Continue;
							((ImportableEntity)ultraGridEHR.Selected.Rows[0].ListObject).ReconciliationAction = ReconciliationActions.Continue;
							SetReconActionImage(ultraGridEHR.Selected.Rows[0], ReconciliationActions.Continue);
						}
					}
				}
				// The match is cleared even when the action was not Keep or Replace, so an Add row
				// that was matched also loses its link.
				var ir = ultraGridImport.Selected.Rows[0].ListObject as IReconcilable;
				if (ir != null)
				{
					ir.MatchingEntity = null;
				}
				
				//remove from ehr match if there is one
                if ( ultraGridEHR.Selected.Rows.Count > 0 &&
                     ultraGridEHR.Selected.Rows[ 0 ].ListObject != null )
                {
					var er = ultraGridEHR.Selected.Rows[0].ListObject as IReconcilable;
                    if ( er != null )
                    {
                        er.MatchingEntity = null;
                    }
                }

                // The icons and summary are rebuilt from the cleared matches. Match is enabled
                // again for the same row, subject to allowEdit.
                SetupMatchedItems();
				UpdateSingleList();
				btnUnmatch.Enabled = false;
				btnMatch.Enabled = allowEdit;
				IsDirty = true;
			}
		}


		/// <summary>
		/// Handles the AfterSelectChange event of the ultraGridEHR control.
		/// </summary>
		/// <param name="sender">The source of the event.</param>
		/// <param name="e">The <see cref="AfterSelectChangeEventArgs" /> instance containing the event data.</param>
		private void ultraGridEHR_AfterSelectChange(object sender, AfterSelectChangeEventArgs e)
		{
			// Detached while this runs, so clearing and selecting import rows does not set off the
			// import handler. That handler would clear the EHR selection again.
			ultraGridImport.AfterSelectChange -= ultraGridImport_AfterSelectChange;
			if (ultraGridEHR.Selected.Rows.Count > 0 &&
				ultraGridEHR.Selected.Rows[0].ListObject != null)
			{
				ultraGridImport.ClearSelectedRows();
				SelectMatchingImportRow();
			}
			else
			{
				btnMatch.Enabled = false;
			}
			ultraGridImport.AfterSelectChange += ultraGridImport_AfterSelectChange;
		}


        private void ultraGridImport_ClickCellButton(object sender, CellEventArgs e)
        {
			// Only the Notes column uses the EditButton style, so cell button clicks come from
			// that column.
			GetNotes(e, sender as UltraGrid);
        }


		/// <summary>
		/// Handles the Click event of the btnClose control.
		/// </summary>
		/// <param name="sender">The source of the event.</param>
		/// <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
		private void btnClose_Click(object sender, EventArgs e)
		{
			// The close request goes through the base control's FireCloseEvent.
			FireCloseEvent(sender, e);
		}


		/// <summary>
		/// Handles the Click event of the ultraGridEHR control.
		/// </summary>
		/// <param name="sender">The source of the event.</param>
		/// <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
        private void ultraGridEHR_MouseClick(object sender, MouseEventArgs e)
        {
			// On right-click the row under the pointer is selected and made active. The menu is
			// shown only when that EHR record is matched, with the Unmatch item (index 1) enabled.
			// The menu's Match and sort items keep their last state.
			if (e.Button != System.Windows.Forms.MouseButtons.Right)
				return;
			
			var element = ultraGridEHR.DisplayLayout.UIElement.ElementFromPoint(new System.Drawing.Point(e.X, e.Y));
			if (element == null)
				return;
			var cell = GetCell(element);
			if (cell == null)
				return;

			ultraGridImport.Selected.Rows.Clear();
			cell.Row.Selected = true;
			ultraGridEHR.ActiveRow = cell.Row;	
			var iReconcilable = ultraGridEHR.Selected.Rows[0].ListObject as IReconcilable;
			if (iReconcilable != null)
			{
				if (iReconcilable.MatchingEntity != null)
				{
					cmsPopup.Items[1].Enabled = true;
					cmsPopup.Show(Cursor.Position);
				}
			}
				

        }

		/// <summary>
		/// Right-click on the import grid selects the row under the pointer, enables Match, and
		/// sets Unmatch to match btnUnmatch. Menu items are 0 Match, 1 Unmatch, 2 separator, 3
		/// Apply Default Sort.
		/// </summary>
		private void ultraGridImport_MouseClick(object sender, MouseEventArgs e)
		{
			if (e.Button != System.Windows.Forms.MouseButtons.Right)
				return;

            if ( ShowEHRGrid == false )
                return;
			
			var element = ultraGridImport.DisplayLayout.UIElement.ElementFromPoint(new System.Drawing.Point(e.X, e.Y));
			if (element == null)
				return;
			var cell = GetCell(element);
			if (cell != null)
			{
				ultraGridImport.Selected.Rows.Clear();
				cell.Row.Selected = true;
				ultraGridImport.ActiveRow = cell.Row;
				// When the row could not be selected, the menu is not shown at all.
				if (ultraGridImport.Selected == null || ultraGridImport.Selected.Rows.Count == 0)
					return;
					cmsPopup.Items[0].Enabled = true;
					cmsPopup.Items[1].Enabled = btnUnmatch.Enabled;
			}
			else {
				cmsPopup.Items[0].Enabled = false;
				cmsPopup.Items[1].Enabled = false;
			}

			// The sort item is enabled only when T is Medication and the default name and
			// start-date sort is not already applied. Otherwise its tooltip says why it is
			// disabled.
			if(CanEnableDefaultSortOnImportGrid())
			{
				cmsPopup.Items[3].Enabled = true;
				cmsPopup.Items[3].ToolTipText = "Sorts the grid by \"Medication Name\" (ascending), then by \"Date Started\" (descending).";
			}
			else
			{
				cmsPopup.Items[3].Enabled = false;
				cmsPopup.Items[3].ToolTipText = "Default sort is already applied." + Environment.NewLine + " -The grid is sorted by \"Medication Name\" (ascending), then by \"Date Started\" (descending).";
			}
			
			cmsPopup.Show(Cursor.Position);
		}

		private void tsmiMatch_Click(object sender, EventArgs e)
		{
			// The menu items click the buttons, so both paths run the same handler.
			btnMatch.PerformClick();
		}

		private void tsmiUnmatch_Click(object sender, EventArgs e)
		{
			btnUnmatch.PerformClick();
		}

		#region Helper Methods

		/// <summary>
		/// Marks the control dirty on any change to the review text after loading, so closing can
		/// prompt the user.
		/// </summary>
		private void cmbReviewWith_TextChanged(object sender, EventArgs e)
		{
			//if we are initializing the combo, don't mark the form dirty. Otherwise mark it dirty so we prompt the user on close.
			if (isInitializing)
			{
				return;
			}
			IsDirty = true;
		}

		/// <summary>
		/// False for any T other than Medication. For medications it is true unless NameDesc is
		/// sorted ascending and DateStartedDesc descending.
		/// </summary>
		private bool CanEnableDefaultSortOnImportGrid()
		{
			if ((typeof(T) == typeof(Medication)))
			{
				UltraGridBand band = ultraGridImport.DisplayLayout.Bands[0];
				return !(band.Columns["NameDesc"].SortIndicator == SortIndicator.Ascending && band.Columns["DateStartedDesc"].SortIndicator == SortIndicator.Descending);
			}
			return false;
		}

		/// <summary>
		/// Fakes out a disabled button, as the button will not display disabled if it has focus.
		/// </summary>
		/// <param name="button">button to disable.</param>
		/// <param name="enable">flag to enable or disable button.</param>
		private void fakeDisableButton(Button button, bool enable)
		{
			//if we want to enable button, but the foreground color is still disabled.
			if (enable && button.ForeColor != System.Drawing.SystemColors.ControlText)
			{
				// Enabling brings back the normal text colour and visual style only if the button
				// currently shows the greyed colour.
				button.ForeColor = System.Drawing.SystemColors.ControlText;
				button.UseVisualStyleBackColor = true;
				return;
			}
			else if (enable == false && button.ForeColor == System.Drawing.SystemColors.ControlText)
			{
				// Disabling shows grey text and switches Enabled off and on again, so the button
				// looks disabled but can still be clicked.
				button.ForeColor = System.Drawing.SystemColors.GrayText;
				button.Enabled = false;
				button.Enabled = true;
			}
		}

		/// <summary>
		/// Gets the notes.
		/// </summary>
		/// <param name="e">The <see cref="Infragistics.Win.UltraWinGrid.CellEventArgs" /> instance containing the event data.</param>
		/// <param name="grid">The grid.</param>
		private void GetNotes(CellEventArgs e, UltraGrid grid)
		{
			// Opens the notes dialog for the row's entity, near the clicked cell. Saving notes
			// marks the control dirty. Rows without an ImportableEntity are ignored.
			ImportableEntity importableEntity = e.Cell.Row.ListObject as ImportableEntity;
			if (importableEntity == null)
				return;

			var cellUi = (CellUIElement)e.Cell.GetUIElement(grid.ActiveRowScrollRegion, grid.ActiveColScrollRegion);

			var clientPoint = new System.Drawing.Point(0, 0);
			clientPoint = grid.PointToScreen(clientPoint);

			var rect = cellUi.RectInsideBorders;
			// The horizontal position is the cell's left edge plus the grid's location plus the
			// grid's screen origin. The vertical position follows the mouse pointer.
			int x = rect.X + grid.Location.X + clientPoint.X;
			int y = Cursor.Position.Y;

			var notesDialog = new UserNotesDialog { Location = new System.Drawing.Point(x, y) };

			// The dialog starts with the existing notes, so they are edited rather than replaced
			// from scratch.
			if (!String.IsNullOrEmpty(importableEntity.UserNotes))
				notesDialog.Notes = importableEntity.UserNotes;

			if (notesDialog.ShowDialog() == DialogResult.OK)
			{
				importableEntity.UserNotes = notesDialog.Notes;
				IsDirty = true;
			}
			// The icon is refreshed whether the dialog was confirmed or not.
			SetNotesImage(e.Cell.Row);
		}

		#endregion

		#endregion


		private bool IsExcludeViewMode()
		{
			// True for ExcludeView and BackupProcessingView. In these modes the action dropdowns
			// stay unbound.
			return (discreteMode == DiscreteMode.ExcludeView || discreteMode == DiscreteMode.BackupProcessingView);
		}


		/// <summary>
		/// Returns Guid.Empty for entities that are not IReconcilable, which ReconGridChanged
		/// treats as no match to process.
		/// </summary>
		private Guid GetEhrId(ImportableEntity importableEntity)
		{
			var reconcilable = importableEntity as IReconcilable;
			if (reconcilable != null)
			{
				return reconcilable.EhrId;
			}
			return Guid.Empty;
		}

		/// <summary>
		/// The presenter restores the entity's earlier action first. The cell and its icon are then
		/// set to match, and the notes cell is disabled again when that action is None.
		/// </summary>
		private void CancelItem(CellEventArgs e, ImportableEntity importableEntity, ReconciliationActions originalAction)
		{
			this.presenter.CancelItem(importableEntity, originalAction);
			e.Cell.Value = (int)originalAction;
			SetReconActionImage(e.Cell.Row, originalAction);
			if (originalAction == ReconciliationActions.None)
			{
				if (e.Cell.Row.Cells.Exists(GenericReconControl<T>.addNotesColumn))
					e.Cell.Row.Cells[addNotesColumn].Activation = Activation.Disabled;
			}
		}

		private void ultraGridImport_InitializeRow(object sender, InitializeRowEventArgs e)
		{
			InitializeReconciliationGridRow(e);
		}

		/// <summary>
		/// Runs only on a row's first initialization and only for the top band. It clears
		/// placeholder dates and sets the action to None. SetDropdownItems later writes the real
		/// actions. Both date columns must exist for T.
		/// </summary>
		private void InitializeReconciliationGridRow(InitializeRowEventArgs e)
		{
			if (e.ReInitialize == false)
			{
				if (e.Row.Band.Index > 0)
					return;

				FixMinDateTimeValues(e.Row.Cells["DateStarted"]);
				FixMinDateTimeValues(e.Row.Cells["DateStopped"]);

				//set default action
				e.Row.Cells[actionColumn].Value = ReconciliationActions.None;
				// The first icon is the None icon, which clears the image. The notes icon then
				// follows whatever notes the entity already has.
				SetReconActionImage(e.Row, ReconciliationActions.None);
				//set notes icon
				SetNotesImage(e.Row);
			}
		}

		/// <summary>
		/// Treats a value whose text is exactly "01/01/0001" as no date, and shows the cell empty.
		/// </summary>
		private static void FixMinDateTimeValues(UltraGridCell ultraGridCell)
		{
			if (ultraGridCell.Value != null && ultraGridCell.Value.ToString() == "01/01/0001")
			{
				ultraGridCell.Value = null;
			}
		}

		/// <summary>
		/// Collects, recursively through group rows, each ImportableEntity of type T whose action
		/// is not None. A drug allergy adds the ingredient entities the presenter creates for it
		/// instead of itself.
		/// </summary>
		private void GetObjectsFromRows(RowsCollection rows, ref List<ImportableEntity> listOfEntities)
		{
			foreach (UltraGridRow row in rows)
			{
				if(!row.IsGroupByRow)
				{
					if(row.ListObject is T && row.ListObject is ImportableEntity)
					{
						var importableEntity = row.ListObject as ImportableEntity;
						if (importableEntity.ReconciliationAction != ReconciliationActions.None)
						{
							//if the row is an Allergy type
							if (row.ListObject is Allergy)
							{
								Allergy allergy = row.ListObject as Allergy;
								//if the type is considered to be a simple allergy
								if (allergy.TypeOfAllergy != AllergyType.DrugAllergy)
								{
									listOfEntities.Add( row.ListObject as ImportableEntity);
								}
								else //allergy of type Drug Allergy, with ingredient lines
								{
									List<Allergy> ingredientList = presenter.CreateIngredients(allergy);
									foreach (Allergy ingredient in ingredientList)
									{
										listOfEntities.Add(ingredient);
									}
								}
							}
							else //any other type
								listOfEntities.Add( row.ListObject as ImportableEntity);
						}
					}
				}
				else
				{
					foreach (UltraGridChildBand childBand in row.ChildBands)
					{
						GetObjectsFromRows(childBand.Rows, ref listOfEntities);
					}
				}
			}
		}

		#region New processing

		/// <summary>
		/// Returns a new list on each call, so callers can append the second grid's entities to it.
		/// </summary>
		private List<ImportableEntity> GetEntitiesToProcess(UltraGrid grid)
		{
			var returnList = new List<ImportableEntity>();

			GetObjectsFromRows(grid.Rows, ref returnList);

			return returnList;
		}

        /// <summary>
        /// Displays the interaction form with the given list of interactions.  Upon close, if 'AlertSent' is flagged and the form is being called
        /// from Medication recon, the providers alert form is displayed.
        /// </summary>
        /// <param name="interactionsToshow"></param>
        /// <param name="envState"></param>
        public void ShowInteractions(List<DrugInteractionProblem> interactionsToshow, dynamic envState)
        {
             // Each problem is wrapped in an item model for the interaction form, in the same
             // order.
             List<IDrugInteractionItemModel> durItems = new List<IDrugInteractionItemModel>();
             interactionsToshow.ForEach((i) => durItems.Add(new DrugInteractionItemModel(i)));

            DrugInteractionModel model = new DrugInteractionModel() { DrugInteractionItems = durItems };

            // The form has no Cancel button and offers an alert-provider option. Its name column
            // label depends on whether T is Allergy.
            DrugInteractionFormNoAck interactionForm = new DrugInteractionFormNoAck(model, envState) { ShowCancel = false, ShowAlertProvider = true};
            if (typeof(T) == typeof(Allergy))
                interactionForm.EntityName = "Allergy Name";
            else
                interactionForm.EntityName = "Medication Name";
            interactionForm.ShowDialog();

            // Providers are alerted only when the user clicked the alert option on the form.
            if (interactionForm.AlertProviderClicked)            
                SendAlertToProviders(interactionsToshow);                
        }

        /// <summary>
        /// Builds "name - description" text for each problem. An empty list returns without
        /// acknowledging anything or opening the alert dialog.
        /// </summary>
        private void SendAlertToProviders(List<DrugInteractionProblem> interactionsToshow)
        {
            var problemMessagesArray = interactionsToshow.Select(ip => string.Format("{0} - {1}", ip.EntityName, ip.Description)).ToArray();
            if (!problemMessagesArray.Any())
                return;

            // The problems are acknowledged through the presenter before the alert dialog opens,
            // and the joined text is passed to that dialog.
            presenter.AcknowledgeProblems(interactionsToshow);
            var problemMessages = string.Join(", ", problemMessagesArray);

            new ProvidersAlert(presenter.CreateState(), problemMessages).ShowDialog();
        }
        #endregion

		#region Helper Functions
		/// <summary>
		/// Walks up the UI element tree, starting from the element's parent, until it finds a cell
		/// element. It returns null when it reaches an element with no parent.
		/// </summary>
		private UltraGridCell GetCell(UIElement element)
        {
            if (element == null || element.Parent == null)
                return null;

            var cellElement = element.Parent as CellUIElement;
            if (cellElement != null)
                return cellElement.Cell;

            return GetCell(element.Parent);
        }

		#endregion
	}
}

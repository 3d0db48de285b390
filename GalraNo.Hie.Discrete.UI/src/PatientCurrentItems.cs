/*
 * Shows a dialog listing a patient's existing items of one discrete type and hands back the Id of
 * the row the user picks. The constructor builds a presenter with this form as its view, and Load
 * asks it to show the items. The public Bind methods and ShowNoItemsOnChartMessage are the view
 * operations it can call: a Bind fills that type's binding source and reveals its grid, while the
 * message path cancels and closes. Selecting a row in any grid records its Id and enables OK, and
 * callers read ReplacementEntityId afterwards.
 */
namespace GalraNo.Hie.Discrete.UI
{
    using BusinessLogic.Interfaces;

    using Core.Extensions;

    using EMR.Data.Diagnosis;
    using EMR.Data.Medication;

    using Infragistics.Win.UltraWinGrid;

    using Presenters;
    using Presenters.Interfaces;

    using StructureMap;

    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Windows.Forms;

    using Model;

    using GalraNo.Hie.Discrete.Views;

    public partial class PatientCurrentItems : Form, IPatientCurrentItemsView
    {
        private readonly DiscreteItemTypes discreteItemType;
        private readonly dynamic env;
        private readonly IPatientCurrentItemsPresenter presenter;

        /// <summary>
        /// Stays Guid.Empty until a grid selection assigns a row's Id.
        /// </summary>
        private Guid replacementEntityId = Guid.Empty;

        public PatientCurrentItems(DiscreteItemTypes discreteItemType, dynamic env)
        {
            // The environment is passed unchanged to the presenter on Load, so it is rejected here
            // instead.
            if (env == null)
            {
                throw new ArgumentNullException("env");
            }

            this.discreteItemType = discreteItemType;
            this.env = env;
            // The procedure business object is resolved from the StructureMap container.
            presenter = new PatientCurrentItemsPresenter(this, ObjectFactory.GetInstance<IProcedureBl>());
            InitializeComponent();
        }

        private void PatientCurrentItems_Load(object sender, EventArgs e)
        {
            // The enum value's name fills the title, e.g. MedicationList gives "Select existing
            // MedicationList".
            Text = string.Format("Select existing {0}", discreteItemType);
            presenter.ShowPatientItems(discreteItemType, env);
        }

        public Guid ReplacementEntityId
        {
            get
            {
                return replacementEntityId;
            }
        }

        /// <summary>
        /// All four grids start hidden in the designer layout, so only a grid that has been bound
        /// becomes visible.
        /// </summary>
        public void BindMeds(List<CurrentMedView> meds)
        {
            currentMedViewBindingSource.DataSource = meds;
            ultraGridCurrentMeds.Visible = true;
        }

        public void BindAllergies(List<AllergyData> allergies)
        {
            allergyDataBindingSource.DataSource = allergies;
            ultraGridAllergies.Visible = true;
        }

        public void BindProblems(List<DiagnosisData> diagnosys)
        {
            diagnosisDataBindingSource.DataSource = diagnosys;
            ultraGridProblems.Visible = true;
        }

        public void BindProcs(List<CurrentProcView> procs)
        {
            currentProcViewBindingSource.DataSource = procs;
            ultraGridProcs.Visible = true;
        }

        public void ShowNoItemsOnChartMessage()
        {
            // The action name is "Add And Discontinue" for MedicationList and "Replace" for every
            // other type.
            MessageBox.Show(
                  @"No active items of type {0} can be found for this patient. Not able to use '{1}' action.
Please use 'Add this {0}' action instead.".FormatString(discreteItemType, discreteItemType == DiscreteItemTypes.MedicationList ? "Add And Discontinue" : "Replace"),
                  "",
                  MessageBoxButtons.OK,
                  MessageBoxIcon.Hand);
            // Setting Cancel before closing makes the caller see the dialog as cancelled.
            DialogResult = DialogResult.Cancel;
            Close();
        }

        private void ultraGridCurrentMeds_AfterSelectChange(object sender, AfterSelectChangeEventArgs e)
        {
            AssignReplacementEntityId(sender);
        }

        private void ultraGridAllergies_AfterSelectChange(object sender, AfterSelectChangeEventArgs e)
        {
            AssignReplacementEntityId(sender);
        }

        private void ultraGridProcs_AfterSelectChange(object sender, AfterSelectChangeEventArgs e)
        {
            AssignReplacementEntityId(sender);
        }

        private void ultraGridProblems_AfterSelectChange(object sender, AfterSelectChangeEventArgs e)
        {
            AssignReplacementEntityId(sender);
        }

        /// <summary>
        /// All four grids' selection handlers share this method. It scans every row for the first
        /// selected one; the grids allow single-row selection only. The Id is read dynamically from
        /// the bound object, so each bound type needs an Id property assignable to Guid at run
        /// time. With no selected row, the earlier Id is kept.
        /// </summary>
        private void AssignReplacementEntityId(object sender)
        {
            btnOk.Enabled = true;
            var grid = sender as UltraGrid;
            if (grid == null)
            {
                return;
            }
            var selectedRow = grid.Rows.All.FirstOrDefault(r => ((UltraGridRow)r).Selected);
            if (selectedRow == null)
            {
                return;
            }
            dynamic rowObject = ((UltraGridRow)selectedRow).ListObject;
            replacementEntityId = rowObject.Id;
        }
    }
}

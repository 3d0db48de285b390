/*
 * Runs drug utilization review checks for an allergy or a new diagnosis and shows any problems
 * found in a modal dialog. Each public method first captures the current session's person,
 * enterprise, practice, user and provider into a dynamic state object. It then creates a
 * DrugInteractionManager and loads its DUR preferences before asking it for problems. An empty
 * result returns early, with an optional information box. Otherwise DisplayDURForm turns the
 * problems into item models and opens the no-acknowledgement form, passing a column label chosen
 * by the caller.
 */
using GalraNo.EMR.BusinessLogic.DrugInteraction;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Diagnosis;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Dialogs.DrugInteraction.Model;
using GalraNo.EMR.Dialogs.DrugInteraction.View;
using System;
using System.Collections.Generic;
using System.Dynamic;
using System.Linq;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.DrugInteraction
{
    public class DrugInteractionHelper : IDrugInteractionHelper
    {
        public void DisplayAllergyToDrugInteraction(Data.Medication.AllergyData allergy, bool displayNoInteractionsAlert)
        {
            dynamic envState = this.CreateState();
            var manager = new DrugInteractionManager();
            manager.LoadDURPreferences();
            IEnumerable<DrugInteractionProblem> interactions = manager.GetAllergyToDrugInteractions(allergy, DrugInteractionProblem.eCallerID.UseOtherAllergyVerificationPreferences, envState);

            // An allergy with no problems never opens the form; the flag only controls whether the
            // user is told so.
            if (interactions.Count() == 0)
            {
                if (displayNoInteractionsAlert)
                {
                    MessageBox.Show("No interactions exist for this allergy", "Drug Utilization Review", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }

                return;
            }

            DisplayDURForm(envState, interactions, "Allergy Name");
        }

        public void DisplayContraindications(string patientDiagnosisCode, string patientDiagnosisDesc, bool displayNoInteractionsAlert = false)
        {
            dynamic envState = this.CreateState();
            var manager = new DrugInteractionManager();
            manager.LoadDURPreferences();

            IDiagnosisData diagnosisData = new DiagnosisData();

            diagnosisData.Icd9cmCodeId = patientDiagnosisCode;
            // The diagnosis is tied to the patient, enterprise and practice from the state
            // captured above.
            diagnosisData.PersonId = envState.PersonId;
            diagnosisData.EnterpriseId = envState.EnterpriseId;
            diagnosisData.PracticeId = envState.PracticeId;

            // int.Parse throws if UserId is null or not a numeric string, so no check runs in that
            // case.
            diagnosisData.CreatedBy = int.Parse(envState.UserId);
            diagnosisData.Description = patientDiagnosisDesc;

            var interactions = manager.PerformContraindicationsCheckForNewDiagnosis(diagnosisData, true);

            if (interactions.Count() == 0)
            {
                if (displayNoInteractionsAlert)
                {
                    MessageBox.Show("No contraindications exist for this diagnosis.", "Drug Utilization Review", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }

                return;
            }

            DisplayDURForm(envState, interactions, "Medication Name");
        }

        private object CreateState()
        {
            // An ExpandoObject lets callers read these members dynamically; the values are read
            // from CurrentEnv when this method is called.
            dynamic state = new ExpandoObject();

            state.PersonId = CurrentEnv.person_id;
            state.EnterpriseId = CurrentEnv.enterprise_id;
            state.PracticeId = CurrentEnv.practice_id;
            state.UserId = CurrentEnv.user_id;
            state.ProviderId = CurrentEnv.provider_id;

            return state;
        }

        private DrugInteractionPreference GetDurPreferences(dynamic envState)
        {
            // A null state falls back to the parameterless constructor.
            MedicationDataBO medData = envState != null ? new MedicationDataBO(envState) : new MedicationDataBO();
            DrugInteractionPreference preferences = medData.GetDIXPreference();
            return preferences;
        }

        private void DisplayDURForm(dynamic envState, IEnumerable<DrugInteractionProblem> problems, string entityName)
        {
            DrugInteractionModel model = new DrugInteractionModel();

            // Preferences are read with the same state that produced the problems.
            model.DIXPreferences = GetDurPreferences(envState);
            List<IDrugInteractionItemModel> modelList = new List<IDrugInteractionItemModel>();

            foreach (var problem in problems)
            {
                // Each problem becomes one item model, in the order the manager returned them.
                modelList.Add(new DrugInteractionItemModel(problem));
            }

            model.DrugInteractionItems = modelList;
            model.ShowDURCancelAudit = false;

            // always display the interactions

            DrugInteractionFormNoAck form = new DrugInteractionFormNoAck(model, envState);
            // The label comes from the caller, for example "Allergy Name" for allergy checks;
            // ShowDialog blocks until the form closes.
            form.EntityName = entityName;
            form.ShowDialog();
        }
    }
}

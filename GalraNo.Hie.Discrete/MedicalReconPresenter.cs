using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.Hie.Discrete.BusinessLogic.Interfaces;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Views;

namespace GalraNo.Hie.Discrete.Presenters
{
    /// <summary>The patient and provider shown above a reconciliation tab.</summary>
    public class PatientProviderInfo
    {
        public string UserName { get; set; }
        public string DateOfBirth { get; set; }
        public string Gender { get; set; }
        public string LocationName { get; set; }
        public string PatientName { get; set; }
        public string ProviderName { get; set; }
    }

    /// <summary>
    /// Drives one reconciliation tab: picks the tab's items from the document's items, sets
    /// their actions and offers the action lists.
    /// </summary>
    public class MedicalReconPresenter
    {
        /// <summary>ICD-9-CM and ICD-10-CM: problems coded in these are diagnoses.</summary>
        private static readonly string[] DiagnosisCodeSystems = { "2.16.840.1.113883.6.103", "2.16.840.1.113883.6.90" };

        private readonly IMedicalReconView view;
        private readonly IAllergyBl allergyBl;
        private IList importedItems = new List<object>();
        private IList ehrItems = new List<object>();

        public MedicalReconPresenter(IMedicalReconView view, IMedicationsBl medicationsBl, IAllergyBl allergyBl, IProblemBl problemBl,
            IPermissionBl permissionBl, IDrugInteractionBl drugInteractionBl, IProviderPatientBl providerPatientBl,
            IProcedureBl procedureBl, IDdiTrackingBl ddiTrackingBl)
        {
            this.view = view;
            this.allergyBl = allergyBl;
        }

        public void Initialize()
        {
            importedItems = new List<object>();
            ehrItems = new List<object>();
        }

        /// <summary>
        /// The document's items that the tab of type entityType shows, as a list of that type.
        /// Problems go to the Problems tab (as concepts when SNOMED coded) and, when they carry an
        /// ICD code, to the Diagnosis Codes tab as well.
        /// </summary>
        public IEnumerable<object> GetImportableEntities(IEnumerable<ImportableEntity> importableEntities, Type entityType)
        {
            var list = (IList)Activator.CreateInstance(typeof(List<>).MakeGenericType(entityType));
            foreach (var entity in importableEntities ?? Enumerable.Empty<ImportableEntity>())
            {
                if (entityType == typeof(ProblemModel) || entityType == typeof(DiagnosisModel))
                {
                    var problem = entity as Problem;
                    if (problem == null) continue;
                    bool isDiagnosis = problem.CodedValues.Any(c => DiagnosisCodeSystems.Contains(c.CodeSystem));
                    if (entityType == typeof(DiagnosisModel) && !isDiagnosis) continue;
                    var model = (Problem)Activator.CreateInstance(entityType);
                    CopyProblem(problem, model);
                    model.IsConceptProblem = problem.CodedValues.Any(c => c.CodeSystem == Constants.SnomedCTOid);
                    list.Add(model);
                }
                else if (entity.GetType() == entityType)
                {
                    list.Add(entity);
                }
            }
            importedItems = list;
            return (IEnumerable<object>)list;
        }

        private static void CopyProblem(Problem source, Problem target)
        {
            foreach (var property in typeof(Problem).GetProperties().Where(p => p.CanRead && p.CanWrite))
            {
                property.SetValue(target, property.GetValue(source, null), null);
            }
        }

        /// <summary>
        /// A new imported item is added unless the user chooses otherwise; a "no known allergies"
        /// entry changes nothing.
        /// </summary>
        public void SetDefaultImportActions<T>()
        {
            foreach (var entity in importedItems.OfType<ImportableEntity>())
            {
                var allergy = entity as Allergy;
                entity.ReconciliationAction = allergy != null && allergy.IsNoKnownAllergy ? ReconciliationActions.NoChange : ReconciliationActions.Add;
            }
        }

        /// <summary>No reconciliation store is part of these files: the defaults stay.</summary>
        public void SetActionBasedOnRecentReconciliation<T>()
        {
        }

        /// <summary>No matching rule is part of these files: items are matched by the user.</summary>
        public void MatchItems<T>()
        {
        }

        /// <summary>An item of the chart stays unless the user chooses otherwise.</summary>
        public void SetDefaultEhrActions<T>()
        {
            foreach (var entity in ehrItems.OfType<ImportableEntity>())
            {
                entity.ReconciliationAction = ReconciliationActions.Continue;
            }
        }

        /// <summary>The actions offered for imported items: ID (a ReconciliationActions value) and DisplayText.</summary>
        public DataTable GetImportActionItems<T>(string userId, string practiceId)
        {
            return ActionTable(ReconciliationActions.Add, ReconciliationActions.None);
        }

        /// <summary>The actions offered for chart items.</summary>
        public DataTable GetEHRActionItems<T>(string userId, string practiceId)
        {
            return typeof(T) == typeof(Medication)
                ? ActionTable(ReconciliationActions.Continue, ReconciliationActions.Stop)
                : ActionTable(ReconciliationActions.Continue, ReconciliationActions.Delete);
        }

        private static DataTable ActionTable(params ReconciliationActions[] actions)
        {
            var table = new DataTable();
            table.Columns.Add("ID", typeof(int));
            table.Columns.Add("DisplayText", typeof(string));
            foreach (var action in actions)
            {
                table.Rows.Add((int)action, action == ReconciliationActions.None ? "Do not import" : action.ToString());
            }
            return table;
        }

        public PatientProviderInfo GetPatientProviderInfo(string patientId, string providerId, string userId, string locationId)
        {
            return null;
        }

        public List<Allergy> GetEHRAllergies(string patientId, string enterpriseId)
        {
            var allergies = allergyBl.GetPatientAllergies(patientId, enterpriseId);
            ehrItems = allergies;
            return allergies;
        }

        public bool IsNoKnownAllergyPresent(string patientId, string enterpriseId)
        {
            return allergyBl.IsNoKnownAllergyPresent(patientId, enterpriseId);
        }

        public List<Medication> GetEHRMedications(string patientId, string enterpriseId)
        {
            return new List<Medication>();
        }

        public List<ProblemModel> GetEHRProblems(string patientId, string userId, string enterpriseId, string practiceId)
        {
            return new List<ProblemModel>();
        }

        public List<DiagnosisModel> GetEHRDiagnoses(string patientId, string enterpriseId, string practiceId)
        {
            return new List<DiagnosisModel>();
        }

        public List<Procedure> GetEHRProcedures(string patientId, string enterpriseId)
        {
            return new List<Procedure>();
        }

        public List<string> GetMedReviewRelationships()
        {
            return new List<string>();
        }

        public void GetStopStrings<T>(out string actionText, out string stopStr)
        {
            actionText = "Stop";
            stopStr = "Stopped";
        }

        public ReconciliationActions CheckDeletability(string enterpriseId, string practiceId, string personId, ImportableEntity entity, ref bool cancelRequested)
        {
            return entity.ReconciliationAction;
        }

        public void CancelItem(ImportableEntity entity, ReconciliationActions originalAction)
        {
            entity.ReconciliationAction = originalAction;
        }

        public List<Allergy> CreateIngredients(Allergy allergy)
        {
            return allergy.Ingredients ?? new List<Allergy>();
        }

        public void SetIngredientsForAllergy(Allergy allergy)
        {
        }

        public List<ImportableEntity> NormalizeImportables(List<ImportableEntity> importableEntities, ref List<DrugInteractionProblem> ackProblems)
        {
            return importableEntities;
        }

        public void ProcessImportables(List<ImportableEntity> importableEntities)
        {
        }

        public void ProcessReviewWith(string reviewTaskText)
        {
        }

        public void AcknowledgeProblems(List<DrugInteractionProblem> problems)
        {
            view.AckProblems.AddRange(problems);
        }

        public dynamic CreateState()
        {
            return EnvironmentState.Create(view);
        }
    }

    public class ItemsLookupPresenter : Interfaces.IItemsLookupPresenter
    {
        public ItemsLookupPresenter(IItemsLookup view, dynamic envState, Dao.Interfaces.IAllergyDao allergyDao,
            Dao.Interfaces.IMedicationsDao medicationsDao, IProblemBl problemBl, IPracticeBl practiceBl, Dao.Interfaces.IProcedureDao procedureDao)
        {
        }

        /// <summary>No vocabulary store is part of these files: the search finds nothing.</summary>
        public Tuple<string, IEnumerable> LookupEntity(string search, Type entityType, bool brand, bool generic, NgProblemType? problemType)
        {
            return Tuple.Create(search, (IEnumerable)new List<VocabularyMember>());
        }
    }

    public class PatientCurrentItemsPresenter : Interfaces.IPatientCurrentItemsPresenter
    {
        private readonly IPatientCurrentItemsView view;

        public PatientCurrentItemsPresenter(IPatientCurrentItemsView view, IProcedureBl procedureBl)
        {
            this.view = view;
        }

        public void ShowPatientItems(DiscreteItemTypes discreteItemType, dynamic env)
        {
            view.ShowNoItemsOnChartMessage();
        }
    }
}

/*
 * Opens the clinical reconciliation dialogs for outside callers. Constructing a ReconLauncher
 * stores the reconciliation category to show. It also configures the static StructureMap
 * ObjectFactory with data-access and business-logic implementations and registers the AutoMapper
 * conversions, so a launcher must exist before any dialog opens. ShowDialog checks the patient and
 * provider IDs, converts the patient ID to a Guid and opens DiscreteReconDialog modally, turning
 * any exception into an error message box. ShowOldDialog opens the older DiscreteImportDialog in
 * Diff mode without those checks.
 */
using System;
using GalraNo.Hie.Discrete;
using GalraNo.Hie.Discrete.Model;
using StructureMap;
using StructureMap.Pipeline;
using GalraNo.Hie.Discrete.Dao;
using GalraNo.Hie.Discrete.Dao.Interfaces;
using GalraNo.Hie.Discrete.BusinessLogic;
using GalraNo.Hie.Discrete.BusinessLogic.Interfaces;
using AutoMapper;
using System.Data;
using GalraNo.Hie.Discrete.Mappers;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Diagnosis;
using GalraNo.Hie.Discrete.TabletExchange;

namespace GalraNo.Hie.Discrete.UI
{
    /// <summary>
    /// Chooses which clinical category the reconciliation dialog works on; the launcher passes the
    /// stored value to DiscreteReconDialog as is.
    /// </summary>
    public enum ClinicalInfoReconType_Enum
    {
        All,
        Allergies,
        Medications,
        Problems,
        DiagnosisCodes,
        Procedures,
        Other
    }

    public class ReconLauncher
    {
        public ClinicalInfoReconType_Enum ReconType { get; private set; }

        /// <summary>
        /// Every construction runs ObjectFactory.Initialize again with this registration list. The
        /// AutoMapper mappings are registered inside the same callback, so building a launcher is
        /// what prepares both the container and the static Mapper configuration that the dialogs
        /// rely on.
        /// </summary>
        public ReconLauncher(ClinicalInfoReconType_Enum reconType)
        {
            ReconType = reconType;
            ObjectFactory.Initialize(x =>
            {
                RegisterMappers();
                // Pairs each data-access (Dao) and business-logic (Bl) interface with its concrete
                // class, so types resolved through ObjectFactory receive these implementations.
                x.For<IAllergyDao>().Use<AllergyDao>();
                x.For<IMedicationsDao>().Use<MedicationsDao>();
                x.For<IDrugInteractionDao>().Use<DrugInteractionDao>();
                x.For<IDocumentsDao>().Use<DocumentsDao>();
                x.For<IEncounterDao>().Use<EncounterDao>();
                x.For<IDdiTrackingDao>().Use<DdiTrackingDao>();
                x.For<IProviderAlertBl>().Use<ProviderAlertBl>();
                x.For<IProblemBl>().Use<ProblemBl>();
                x.For<IAllergyBl>().Use<AllergyBl>();
                x.For<IMedicationsBl>().Use<MedicationsBl>();
                x.For<IDrugInteractionBl>().Use<DrugInteractionBl>();
                x.For<IDocumentsBl>().Use<DocumentsBl>();
                x.For<IEncounterBl>().Use<EncounterBl>();
                x.For<IDdiTrackingBl>().Use<DdiTrackingBl>();
                x.For<IProviderAlertDao>().Use<ProviderAlertDao>();
                x.For<IProblemDao>().Use<ProblemDao>();
                x.For<IPracticeBl>().Use<PracticeBl>();
                x.For<IPracticeDao>().Use<PracticeDao>();
                x.For<IPermissionBl>().Use<PermissionBl>();
                x.For<IProcedureBl>().Use<ProcedureBl>();
                x.For<IProcedureDao>().Use<ProcedureDao>();
                x.For<IEnvironmentBl>().Use<EnvironmentBl>();
                x.For<IProviderPatientBl>().Use<ProviderPatientBl>();
            });
        }

        /// <summary>
        /// Registers conversions on AutoMapper's static Mapper. Most DataRow mappings call
        /// DataRowMapperHelper.DataRowMapper with the target type and cast the result with as, so a
        /// result of another type becomes null rather than throwing. The remaining pairs each use a
        /// dedicated helper.
        /// </summary>
        private static void RegisterMappers()
        {
            Mapper.CreateMap<DataRow, HieDocument>().ConvertUsing(x => DataRowMapperHelper.DataRowMapper(x, typeof(HieDocument)) as HieDocument);
            Mapper.CreateMap<MedicationData, CurrentMedView>().ConvertUsing(CurrentMedsViewMapperHelper.CurrentMedView);
            Mapper.CreateMap<Medication, MedicationData>().ConvertUsing(MedicationDataMapperHelper.MedicationDataMapper);
            Mapper.CreateMap<Allergy, AllergyData>().ConvertUsing(AllergyDataMapperHelper.AllergyDataMapper);
            Mapper.CreateMap<Problem, ISnomedData>().ConvertUsing(SnomedDataMapperHelper.SnomedDataMapper);
            Mapper.CreateMap<DataRow, AllergyVocabularyMember>().ConvertUsing(x => DataRowMapperHelper.DataRowMapper(x, typeof(AllergyVocabularyMember)) as AllergyVocabularyMember);
            Mapper.CreateMap<DataRow, AllergyIngredient>().ConvertUsing(x => DataRowMapperHelper.DataRowMapper(x, typeof(AllergyIngredient)) as AllergyIngredient);
            Mapper.CreateMap<DataRow, ProblemVocabularyMember>().ConvertUsing(x => DataRowMapperHelper.DataRowMapper(x, typeof(ProblemVocabularyMember)) as ProblemVocabularyMember);
            Mapper.CreateMap<DataRow, MedicationVocabularyMember>().ConvertUsing(x => DataRowMapperHelper.DataRowMapper(x, typeof(MedicationVocabularyMember)) as MedicationVocabularyMember);
            Mapper.CreateMap<DataRow, Model.Reconciliation>().ConvertUsing(ReconciliationMapperHelper.ReconciliationMapper);
            // This line and the MedicationData-to-MedicationVocabularyMember mapping use
            // ConstructUsing rather than ConvertUsing: the helper only supplies the destination
            // instance, and AutoMapper then still fills its members by convention.
            Mapper.CreateMap<DataRow, ReconciliationDetail>().ConstructUsing(x => DataRowMapperHelper.DataRowMapper(x, typeof(ReconciliationDetail)) as ReconciliationDetail);
            Mapper.CreateMap<DataRow, Provider>().ConvertUsing(x => DataRowMapperHelper.DataRowMapper(x, typeof(Provider)) as Provider);
            Mapper.CreateMap<MedicationData, MedicationVocabularyMember>().ConstructUsing(MedicationDataToVocabularyMapperHelper.MedicationDataToVocabularyMapper);
            Mapper.CreateMap<DataRow, CurrentProcView>().ConvertUsing(x => DataRowMapperHelper.DataRowMapper(x, typeof(CurrentProcView)) as CurrentProcView);
            Mapper.CreateMap<DataRow, ProcedureVocabularyMember>().ConvertUsing(x => DataRowMapperHelper.DataRowMapper(x, typeof(ProcedureVocabularyMember)) as ProcedureVocabularyMember);
        }

        /// <summary>
        /// Opens the reconciliation dialog for one patient. After a warning box, it returns without
        /// opening anything when the patient or provider ID is null or empty. A patient ID that is
        /// not a Guid makes Guid.Parse throw, and the catch turns that into the error box. A
        /// documentId of Guid.Empty means no working document is preselected.
        /// </summary>
        public void ShowDialog(string patientId, string enterpriseId, string practiceId, string locationId, string providerId, string userId, string externalDocumentId, Guid documentId, bool bReadOnlyMode)
        {
            try
            {
                if (!CheckPatientId(patientId))
                    return;
                if (!CheckProviderId(providerId))
                    return;

                // Convert to Guid...
                Guid gPatientId = Guid.Parse(patientId);
                // The dialog runs modally and is disposed by the using block once it closes;
                // bReadOnlyMode is passed straight through to it.
                using (var form = new DiscreteReconDialog(DiscreteMode.Recon, ReconType, gPatientId, practiceId, enterpriseId, locationId, providerId, userId, externalDocumentId, null, null, false, true, bReadOnlyMode))
                {
                    if (documentId != Guid.Empty)
                        form.WorkingDocumentInternalId = documentId;

                    form.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                // Exceptions from parsing or from the dialog end here, so none reach the caller;
                // only ex.Message is shown to the user.
                string sMessage = "An error occurred when attempting to run the Clinical Reconciliation: " + ex.Message;
                System.Windows.Forms.MessageBox.Show(sMessage, "Error running Clinical Reconciliation", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
            }
        }

       
        /// <summary>
        /// Opens the older import dialog in Diff mode. Unlike ShowDialog it does no ID checks and
        /// has no catch, so an empty or non-Guid sPatientId makes Guid.Parse throw to the caller.
        /// </summary>
        public void ShowOldDialog(string sPatientId, string sEnterpriseId, string sPracticeId, string sLocationId, string sProviderId, string sUserId)
        {
            // Convert to Guid...
            Guid gPatientId = Guid.Parse(sPatientId);
            DiscreteImportDialog form = new DiscreteImportDialog(DiscreteMode.Diff, gPatientId, sPracticeId, sEnterpriseId, sLocationId, sProviderId, sUserId, null, null, null, false);
            form.ShowDialog();
        }
        
        /// <summary>
        /// Shows a warning and returns false when patientId is null or empty. Any non-empty text
        /// passes, including text that is not a valid Guid.
        /// </summary>
        public bool CheckPatientId(string patientId)
        {
            if (string.IsNullOrEmpty(patientId))
            {
                System.Windows.Forms.MessageBox.Show("Please select a patient before running the Clinical Reconciliation.", "Invalid Patient ID", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Same check as CheckPatientId, applied to the provider; providerId is only tested for
        /// emptiness and is never parsed.
        /// </summary>
        public bool CheckProviderId(string providerId)
        {
            if (string.IsNullOrEmpty(providerId))
            {
                System.Windows.Forms.MessageBox.Show("Please select a provider before running the Clinical Reconciliation.", "Invalid Provider ID", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
                return false;
            }
            return true;
        }
    }
}

/*
 * Declares the medication contracts. IMedicationManager is the WCF service contract for a
 * patient's medications, practice medication details, pharmacy search and insertion, saving,
 * reading and deleting renewals, and routing preference lookup. IMedicationDataAccess holds the
 * matching data calls. Renewals travel as MedicationRenewalItems arrays on both sides:
 * SaveMedication on the manager and RenewMedication on the data-access interface.
 */
using System;
using System.ServiceModel;
using GalraNo.iFX.Contract;
using GalraNo.PatientPortal.Contract.MasterData;

namespace GalraNo.PatientPortal.Contract.Medication
{
    [ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public interface IMedicationManager : IService
    {
        [OperationContract]
        MedicationDetail[] GetMedicationDetail(Guid practiceId, Guid patientId, bool selectAll, bool active);

        /// <summary>
        /// Takes several patient ids for one practice in a single call, unlike GetMedicationDetail,
        /// which takes one patient.
        /// </summary>
        [OperationContract]
        MedicationDetail[] GetMedications(Guid practiceId, Guid[] patientIds, bool active);

        [OperationContract]
        Guid AddNewPharmacy(Pharmacy pharmacyToAdd);

        [OperationContract]
        PracticeMedicationDetails GetPracticeMedicationDetails(Guid practiceId, Guid accountId, Guid personId, bool selectAll);

        [OperationContract]
        Pharmacy[] GetPharmacyBySearchString(string searchString, Guid practiceId, Guid personId);

        [OperationContract]
        bool SaveMedication(MedicationRenewalItems[] medications);

        [OperationContract]
        RenewalDetail GetMedicationRenewals(Guid medicationId);
        
        /// <summary>
        /// Identifies the renewal by a string, while GetMedicationRenewals takes a Guid, so callers
        /// pass the id in its text form.
        /// </summary>
        [OperationContract]
        bool DeleteMedicationRenewal(string medId);

        /// <summary>
        /// The return type is written in full because this file has no using directive for the
        /// RoutingRule namespace.
        /// </summary>
        [OperationContract]
        GalraNo.PatientPortal.Contract.RoutingRule.RoutingPreference FetchRoutingPreference(Guid personId, Guid practiceId); 
    }

    public interface IMedicationDataAccess
    {
        MedicationDetail[] GetPracticeSpecificMedication(Guid practiceId, Guid patientId, bool active);

        MedicationDetail[] GetMedications(Guid practiceId, Guid[] patientIds, bool active);

        bool RenewMedication(MedicationRenewalItems[] medications);

        /// <summary>
        /// The category is an int here, while the practice is a Guid.
        /// </summary>
        MedicationRenewalReason[] GetReasonForRenewal(Guid practiceId, int categoryId);
        
        RenewalDetail GetMedicationDetail(Guid medicationId);
        
        bool DeleteMedicationRenewal(String medId);
    }
}

using System;
using GalraNo.iFX.Contract;
using GalraNo.PatientPortal.Contract.Medication;
using GalraNo.PatientPortal.Contract.MasterData;
using GalraNo.PatientPortal.Contract.RoutingRule;

namespace GalraNo.PatientPortal.Proxy
{
    /// <summary>
    /// Contains all service end points to medication
    /// </summary>
    public sealed class MedicationProxy : PatientPortalProxyBase<IMedicationManager>, IMedicationManager
    {
        #region Instantiation

        /// <summary>
        /// Initializes a new instance of the <see cref="MedicationProxy"/> class.
        /// </summary>
        public MedicationProxy() { }      
        
        /// <summary>
        /// Initializes a new instance of the <see cref="MedicationProxy"/> class.
        /// </summary>
        /// <param name="baseAddress">The proxy base address.</param>
        public MedicationProxy(string baseAddress)
        {
            // Opens the channel immediately. Instances built with the parameterless constructor
            // need a channel opened by other means before any call.
            this.OpenChannel(baseAddress);
        }
        #endregion

        #region IMedicationManager Members

        /// <summary>
        /// Gets the medication detail.
        /// </summary>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="patientId">The patient id.</param>
        /// <param name="selectAll">if set to <c>true</c> [select all].</param>
        /// <param name="active">if set to <c>true</c> [active].</param>
        /// <returns>Medication Detail</returns>
        MedicationDetail[] IMedicationManager.GetMedicationDetail(Guid practiceId, Guid patientId, bool selectAll, bool active)
        {
            // The two flags are forwarded as given. The proxy does not reconcile a selectAll of
            // true with the active filter; the service decides what that combination means.
            return this.Invoke<MedicationDetail[]>("GetMedicationDetail", practiceId, patientId, selectAll, active);
        }

        /// <summary>
        /// Gets the medications.
        /// </summary>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="patientIds">The patient ids.</param>
        /// <param name="active">if set to <c>true</c> [active].</param>
        /// <returns>Medication Detail</returns>
        MedicationDetail[] IMedicationManager.GetMedications(Guid practiceId, Guid[] patientIds, bool active)
        {
            // A Guid array is not convertible to object[], so it reaches Invoke as a single
            // argument alongside the others.
            return this.Invoke<MedicationDetail[]>("GetMedications", practiceId, patientIds, active);
        }

        /// <summary>
        /// Gets the pharmacy by search string.
        /// </summary>
        /// <param name="searchString">The search string.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="personId">The person id.</param>
        /// <returns>Pharmacy</returns>
        Pharmacy[] IMedicationManager.GetPharmacyBySearchString(string searchString, Guid practiceId, Guid personId)
        {
            // The search string is sent as entered. Trimming, empty-string handling and matching
            // rules all belong to the service.
            return this.Invoke<Pharmacy[]>("GetPharmacyBySearchString", searchString, practiceId, personId);
        }

        /// <summary>
        /// Adds the new pharmacy.
        /// </summary>
        /// <param name="pharmacyToAdd">The pharmacy to add.</param>
        /// <returns>New Pharmacy</returns>
        Guid IMedicationManager.AddNewPharmacy(Pharmacy pharmacyToAdd)
        {
            // Returns the Guid produced by the service for the new pharmacy. The proxy does not
            // validate the pharmacy before sending it.
            return this.Invoke<Guid>("AddNewPharmacy", pharmacyToAdd);
        }

        /// <summary>
        /// Gets the practice medication details.
        /// </summary>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="accountId">The account id.</param>
        /// <param name="personId">The person id.</param>
        /// <param name="selectAll">if set to <c>true</c> [select all].</param>
        /// <returns>Practice Medication Details</returns>
        PracticeMedicationDetails IMedicationManager.GetPracticeMedicationDetails(Guid practiceId,
                                       Guid accountId, Guid personId, bool selectAll)
        {
            // Argument order must follow the contract: practice, account, person, then selectAll.
            return this.Invoke<PracticeMedicationDetails>("GetPracticeMedicationDetails",
                practiceId, accountId, personId, selectAll);
        }

        /// <summary>
        /// Saves the medication.
        /// </summary>
        /// <param name="medications">The medications.</param>
        /// <returns>Saved Status</returns>
        bool IMedicationManager.SaveMedication(MedicationRenewalItems[] medications)
        {
            // The array is wrapped explicitly. A MedicationRenewalItems[] converts to object[], so
            // passing it bare would spread its elements into separate operation arguments. An
            // empty or null array would then send the wrong number of arguments.
            return this.Invoke<bool>("SaveMedication", new object[] { medications });
        }

        /// <summary>
        /// Gets the medication renewals.
        /// </summary>
        /// <param name="medicationId">The medication id.</param>
        /// <returns>Renewal Detail</returns>
        RenewalDetail IMedicationManager.GetMedicationRenewals(Guid medicationId)
        {
            // The single Guid is wrapped in an array so that exactly one argument reaches the
            // operation.
            return this.Invoke<RenewalDetail>("GetMedicationRenewals", new object[] { medicationId });
        }

        /// <summary>
        /// Deletes the medication renewal.
        /// </summary>
        /// <param name="medId">The med id.</param>
        /// <returns>Deleted Status</returns>
        bool IMedicationManager.DeleteMedicationRenewal(string medId)
        {
            // The id is a string here, unlike the Guid ids used elsewhere in this proxy. It is
            // sent as one wrapped argument without any parsing.
            return this.Invoke<bool>("DeleteMedicationRenewal", new object[] { medId });
        }

        /// <summary>
        /// Fetches the routing preference.
        /// </summary>
        /// <param name="personId">The person id identifier.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <returns>Routing Preference</returns>
        RoutingPreference IMedicationManager.FetchRoutingPreference(Guid personId, Guid practiceId)
        {
            // Person comes before practice here, which is the reverse of the order used by
            // GetPracticeMedicationDetails. Keep the order the contract declares.
            return this.Invoke<RoutingPreference>("FetchRoutingPreference", new object[] { personId, practiceId });
        }
        #endregion
    }
}

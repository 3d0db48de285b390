/*
 * Holds the state behind a medication renewal screen. Fetch or FetchDeleted loads every renewal
 * transaction for RequestId, sorts them oldest first, loads their notes, then makes the first one
 * current. Making a request current loads, over a separate connection, the patient, that patient's
 * medications, the pharmacy, the refill lookup lists and the pairing of line items to medications,
 * keeping lookup failures in the error properties instead of throwing them. The id, practice and
 * message properties must be set before fetching, because these loads read them. Save and
 * AddToChart then act on all the loaded requests.
 */
using System;
using System.Collections.Generic;

using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Medications;

namespace GalraNo.GaldaRel.UI
{
    internal sealed class MedicationRenewalDataModel
    {
        /// <summary>
        /// Maps each line item of the current request to the patient medication whose id matches
        /// it; it is cleared and rebuilt on every SetCurrentRequest call.
        /// </summary>
        Dictionary<MedicationRenewalLineItem, PatientMedication> m_CurrentPatientMeds;
        IPharmacyInfo m_CurrentPharmacy;
        MedicationRenewalTransaction m_CurrentRequest;
        GaldaRelObjectNote m_NewNote;
        MedRenewalTransCollection m_Requests;
        GaldaRelPatient m_Patient;
        /// <summary>
        /// Patient, pharmacy and medication load failures are stored in these fields for the UI to
        /// read, instead of aborting the load; each stays null until a load fails.
        /// </summary>
        Exception m_PatientError;
        Exception m_PharmacyError;
        PatientMedicationCollection m_PatientMeds;
        Exception m_PatientMedsError;
        string m_PersonId;
        string m_EmrPracticeId;
        string m_NxPracticeId;
        string m_RequestId;
        /// <summary>
        /// The request, patient and pharmacy messages become the text of the
        /// ObjectNotFoundException raised or stored when that lookup finds nothing, so set them
        /// before Fetch.
        /// </summary>
        string m_RequestNotFoundMsg;
        string m_PatientNotFoundMsg;
        string m_MedsNotFoundMsg;
        string m_PharmacyNotFoundMsg;
        string m_EmrEnterpriseId;
        string m_PreferredPharmacyId;
        NGWebObject m_CurrentUser;

        /// <summary>
        /// Refill-category lookup lists read by TranslateSubCategory and TranslateOnlineIdentity,
        /// filled by SetCurrentRequest.
        /// </summary>
        Communications.MsgSubCategoriesCollection m_SubCategories;
        Communications.OnlineIdentitiesCollection m_OnlineIds;

        string m_EmrProviderId;
        string m_EmrLocationId;

        GalraNo.GaldaRel.Guardian.NGWebPerson m_ProxyPerson;
        #region ctor

        public MedicationRenewalDataModel()
        {
            m_CurrentPatientMeds = new Dictionary<MedicationRenewalLineItem, PatientMedication>();
        }

        #endregion
        #region properties

        public Dictionary<MedicationRenewalLineItem, PatientMedication> CurrentPatientMeds
        {
            get { return m_CurrentPatientMeds; }
        }

        public IPharmacyInfo CurrentPharmacy
        {
            get { return m_CurrentPharmacy; }
        }

        public MedicationRenewalTransaction CurrentRequest
        {
            get { return m_CurrentRequest; }
        }

        public string EmrEnterpriseId
        {
            get { return m_EmrEnterpriseId; }
            set { m_EmrEnterpriseId = value; }
        }

        public string EmrPracticeId
        {
            get { return m_EmrPracticeId; }
            set { m_EmrPracticeId = value; }
        }

        public string MedsNotFoundMsg
        {
            get { return m_MedsNotFoundMsg; }
            set { m_MedsNotFoundMsg = value; }
        }

        public string NxPracticeId
        {
            get { return m_NxPracticeId; }
            set { m_NxPracticeId = value; }
        }

        public GaldaRelObjectNote NewNote
        {
            get { return m_NewNote; }
            // Setting a note also adds it to the current request's Notes unless it is already
            // there, so a request must first be loaded by Fetch; with m_CurrentRequest null this
            // setter throws.
            set
            {
                m_NewNote = value;
                if (!m_CurrentRequest.Notes.Contains(m_NewNote))
                {
                    m_CurrentRequest.Notes.Add(m_NewNote);
                }
            }
        }

        public GalraNo.GaldaRel.Practice.GaldaRelPatient Patient
        {
            get { return m_Patient; }
        }

        public Exception PatientError
        {
            get { return m_PatientError; }
        }

        public Exception PatientMedsError
        {
            get { return m_PatientMedsError; }
        }

        public string PatientNotFoundMsg
        {
            get { return m_PatientNotFoundMsg; }
            set { m_PatientNotFoundMsg = value; }
        }

        public string PersonId
        {
            get { return m_PersonId; }
            set { m_PersonId = value; }
        }

        public Exception PharmacyError
        {
            get { return m_PharmacyError; }
        }

        public string PharmacyNotFoundMsg
        {
            get { return m_PharmacyNotFoundMsg; }
            set { m_PharmacyNotFoundMsg = value; }
        }

        public string RequestId
        {
            get { return m_RequestId; }
            set { m_RequestId = value; }
        }

        public string RequestNotFoundMsg
        {
            get { return m_RequestNotFoundMsg; }
            set { m_RequestNotFoundMsg = value; }
        }

        public string PreferredPharmacyId
        {
            get { return m_PreferredPharmacyId; }
        }

        public NGWebObject CurrentUser
        {
            get { return m_CurrentUser; }
            set { m_CurrentUser = value; }
        }

        public string EmrProviderId
        {
            get { return m_EmrProviderId; }
            set { m_EmrProviderId = value; }
        }

        public string EmrLocationId
        {
            get { return m_EmrLocationId; }
            set { m_EmrLocationId = value; }
        }
        #endregion

        #region methods

        /// <summary>
        /// Charts each loaded request into a new encounter, one at a time; an exception on one
        /// request skips the rest and goes to the handler with ShowGUI off.
        /// </summary>
        public void AddToChart(ClientDatabaseConnection cdb)
        {
            try
            {
                foreach (MedicationRenewalTransaction req in m_Requests)
                {
                    PatientChart.AddMedRenewalToNewEncounter(cdb, m_CurrentUser, m_EmrEnterpriseId, req, m_EmrProviderId, m_EmrLocationId);
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Hands all loaded requests to PatientChartManager.ChartMedRenewal in one call; unlike the
        /// other overload, errors are reported with ShowGUI set true.
        /// </summary>
        public void AddToChart(ClientDatabaseConnection cdb, AddToChartType addToChartType, string encId)
        {
            try
            {
                        PatientChartManager pcMgr = new PatientChartManager(cdb);
                        pcMgr.ChartMedRenewal(cdb, m_Requests, addToChartType, encId);
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// An empty result becomes an ObjectNotFoundException carrying RequestNotFoundMsg, which
        /// the catch below passes to the handler, so SetCurrentRequest and FetchProxy are skipped.
        /// </summary>
        public void Fetch(ClientDatabaseConnection cdb)
        {
            try
            {
                m_Requests = new MedRenewalTransCollection(cdb, m_RequestId);
                if (m_Requests.Count == 0)
                {
                    throw new ObjectNotFoundException(m_RequestNotFoundMsg);
                }
                // Sorting before SetCurrentRequest(0) makes the earliest request the current one.
                m_Requests.Sort(MedRenewalTransCompareByDate);
                foreach (MedicationRenewalTransaction trans in m_Requests)
                {
                    trans.LoadNotes(cdb);
                }
                SetCurrentRequest(0);
                // FetchProxy reads m_CurrentRequest, so it must run after SetCurrentRequest.
                FetchProxy(cdb);
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Runs the same sequence as Fetch, differing only in passing true to the
        /// MedRenewalTransCollection constructor.
        /// </summary>
        public void FetchDeleted(ClientDatabaseConnection cdb)
        {
            try
            {
                m_Requests = new MedRenewalTransCollection(cdb, m_RequestId, true);
                if (m_Requests.Count == 0)
                {
                    throw new ObjectNotFoundException(m_RequestNotFoundMsg);
                }
                m_Requests.Sort(MedRenewalTransCompareByDate);
                foreach (MedicationRenewalTransaction trans in m_Requests)
                {
                    trans.LoadNotes(cdb);
                }
                SetCurrentRequest(0);
                FetchProxy(cdb);
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Orders requests by RequestDate ascending. If x is 10:00 and y is 09:00, the difference
        /// is +3,600,000 ms, Math.Sign gives 1 and x sorts after y; equal dates give 0. Reading
        /// .Value throws when either date is null, since the nullable difference is then null.
        /// </summary>
        private int MedRenewalTransCompareByDate(MedicationRenewalTransaction x, MedicationRenewalTransaction y)
        {
            TimeSpan? difference = x.RequestDate - y.RequestDate;
            return Math.Sign(difference.Value.TotalMilliseconds);
        }

        /// <summary>
        /// Saves every loaded request, and exports each one when respondToPatient is true, inside
        /// one TransactionalBlock; Complete is reached only if every Save and Export returned
        /// without throwing.
        /// </summary>
        public void Save(ClientDatabaseConnection cdb, NGWebObject currentUser, bool respondToPatient)
        {
            try
            {
                using (TransactionalBlock block = new TransactionalBlock(cdb))
                {
                    foreach (MedicationRenewalTransaction transaction in m_Requests)
                    {
                        transaction.Save(cdb, currentUser);
                        if (respondToPatient)
                        {
                            transaction.Export(cdb, currentUser);
                        }
                    }
                    block.Complete();
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Makes m_Requests[index] current and loads everything the screen shows for it, using its
        /// own new connection, disposed at the end, rather than the caller's cdb.
        /// </summary>
        private void SetCurrentRequest(int index)
        {
            m_CurrentRequest = m_Requests[index];
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                m_CurrentRequest.PracticeId = m_EmrPracticeId;
                m_CurrentRequest.LoadChildren(cdb);
                m_SubCategories = new Communications.MsgSubCategoriesCollection(cdb, MessageCategories.Refill, m_NxPracticeId);
                m_OnlineIds = new Communications.OnlineIdentitiesCollection(cdb, MessageCategories.Refill, m_NxPracticeId);

                //load the patient data
                try
                {
                    // A patient-not-found error becomes an exception carrying PatientNotFoundMsg
                    // and is kept in PatientError; any other patient error is kept as it is.
                    // Either way m_Patient is null, so the medication load below is skipped.
                    m_Patient = new GaldaRelPatient(cdb, this.m_CurrentRequest.PatientId);
                    // The preferred pharmacy comes from the patient practice whose id matches
                    // NxPracticeId; with no match it stays empty.
                    m_PreferredPharmacyId = string.Empty;
                    if (FindPatientPracticeById(NxPracticeId) != null)
                    {
                        this.m_PreferredPharmacyId = FindPatientPracticeById(NxPracticeId).PreferredPharmacyId;
                    }
                }
                catch (ObjectNotFoundException)
                {
                    m_Patient = null;
                    m_PatientError = new ObjectNotFoundException("", m_PatientNotFoundMsg);
                }
                catch (Exception ex)
                {
                    m_Patient = null;
                    m_PatientError = ex;
                }

                // load the patient's medications
                if (m_Patient != null)
                {
                    try
                    {
                        m_PatientMeds = new PatientMedicationCollection(cdb, m_Patient);
                    }
                    catch (Exception ex)
                    {
                        m_PatientMeds = null;
                        m_PatientMedsError = ex;
                    }
                }

                //load the pharmacy
                if (String.IsNullOrEmpty(m_CurrentRequest.PharmacyId))
                {
                    try
                    {
                        PatientAlternatePharmacyCollection altPharms = new PatientAlternatePharmacyCollection(cdb, m_CurrentRequest.AltPharmacyId);
                        if (altPharms.Count > 0)
                        {
                            m_CurrentPharmacy = altPharms[0];
                        }
                    }
                    catch (ObjectNotFoundException)
                    {
                        m_CurrentPharmacy = null;
                        m_PharmacyError = new ObjectNotFoundException("", m_PharmacyNotFoundMsg);
                    }
                }
                else
                {
                    try
                    {
                        m_CurrentPharmacy = new PharmacyDefinition(cdb, m_CurrentRequest.PharmacyId);
                    }
                    catch (ObjectNotFoundException)
                    {
                        m_CurrentPharmacy = null;
                        m_PharmacyError = new ObjectNotFoundException("", m_PharmacyNotFoundMsg);
                    }
                }

                // Pairs each line item with the medication whose id matches its
                // PatientMedicationId. Dictionary.Add throws on a repeated key, so a line item may
                // match only one medication. Line items with no match get no entry.
                m_CurrentPatientMeds.Clear();
                if (m_PatientMeds != null)
                {
                    foreach (MedicationRenewalLineItem lineItm in m_CurrentRequest.LineItems)
                    {
                        foreach (PatientMedication patMed in m_PatientMeds)
                        {
                            if (UtilityFunctions.GuidCompare(lineItm.PatientMedicationId, patMed.Id))
                            {
                                m_CurrentPatientMeds.Add(lineItm, patMed);
                            }
                        }
                    }
                }

            }
        }


        /// <summary>
        /// Linear search of the patient's practices. It returns null when nothing matches, and also
        /// when m_Patient is null, because the resulting exception goes to the handler with ShowGUI
        /// off.
        /// </summary>
        private GaldaRelPatientPractice FindPatientPracticeById(string id)
        {
            try
            {
                foreach (GaldaRelPatientPractice pp in m_Patient.PatientPractices)
                {
                    if (UtilityFunctions.GuidCompare(pp.Id, id))
                    {
                        return pp;
                    }
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
            return null;
        }

        /// <summary>
        /// Returns the Name of the refill online identity whose id matches, or null when none
        /// matches or when SetCurrentRequest has not yet loaded the list.
        /// </summary>
        public string TranslateOnlineIdentity(string id)
        {
            try
            {
                foreach (Communications.OnlineIdentity identity in m_OnlineIds)
                {
                    if (UtilityFunctions.GuidCompare(identity.Id, id))
                    {
                        return identity.Name;
                    }
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
            return null;
        }

        /// <summary>
        /// Same lookup as TranslateOnlineIdentity, run over the refill message sub-categories.
        /// </summary>
        public string TranslateSubCategory(string id)
        {
            try
            {
                foreach (Communications.MsgSubCategory cat in m_SubCategories)
                {
                    if (UtilityFunctions.GuidCompare(cat.Id, id))
                    {
                        return cat.Name;
                    }
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
            return null;
        }

        #endregion

        public Guardian.NGWebPerson ProxyPerson
        {
            get { return m_ProxyPerson; }
        }

        /// <summary>
        /// Loads the proxy person at most once per model. It returns at once if a proxy is already
        /// loaded, if the current request has no ProxyId, or if ProxyId equals PatientId after both
        /// go through UtilityFunctions.ReplaceGuidChars. Otherwise it takes the first match found,
        /// leaving ProxyPerson null when there is none.
        /// </summary>
        private void FetchProxy(ClientDatabaseConnection cdb)
        {
            if (m_ProxyPerson != null)
            {
                return;
            }
            string proxyId = this.m_CurrentRequest.ProxyId;
            if (string.IsNullOrEmpty(proxyId))
            {
                return;
            }

            if (UtilityFunctions.ReplaceGuidChars(proxyId) == UtilityFunctions.ReplaceGuidChars(m_CurrentRequest.PatientId))
            {
                return;
            }
            Guardian.NGWebPersonCollection prxys = new Guardian.NGWebPersonCollection(cdb, proxyId, false);
            if (prxys.Count > 0)
            {
                m_ProxyPerson = prxys[0];
            }
        }
    }
}

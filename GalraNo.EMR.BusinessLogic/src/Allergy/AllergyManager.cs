/*
 * Manages the life of a patient allergy record: adding, commenting, marking as reviewed, resolving
 * and deleting. Each operation creates its own AllergyDbHelper for the database work. Removal
 * first checks whether the allergy may be deleted, and resolves it as of today when it may not.
 * Resolve and delete each write a signature event through ng_add_sig_events. Add, resolve and
 * delete also write a chart-summary audit entry with a field-level data trail, but only when the
 * native UseNgAudit flag returns true. Deletion logs before it removes the row, while resolving
 * updates the row first and logs afterwards.
 */
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.StoredProcedureCalls;
using SigId = GalraNo.EMR.Data.StoredProcedureCalls.ng_add_sig_events.SigId;
using EventSourceType = GalraNo.EMR.Data.StoredProcedureCalls.ng_add_sig_events.EventSourceType;
using DataTrail = GalraNo.Contract.Audit.Common.DataTrail;
using GalraNo.EMR.BusinessLogic.Audit;
using GalraNo.Audit.Client;

namespace GalraNo.EMR.BusinessLogic.Allergy
{
    public class AllergyManager : BaseManager
    {
        #region Public Services
        /// <summary>
        /// Native call into NGEMRSecurity.dll. It is queried afresh on every add, resolve and
        /// delete, and its result alone decides whether the AuditLog chart-summary entry is
        /// written.
        /// </summary>
        [DllImport("NGEMRSecurity.dll", EntryPoint = "UseNgAudit")]
        private static extern bool UseNgAudit();

        /// <summary>
        /// Loads the allergy by patient and allergy id, then applies the private checks. When the
        /// lookup yields null, the private overload throws rather than returning false.
        /// </summary>
        public bool IsAllergyDeletable(string patientId, Guid patientAllergyId, string currentPracticeId, out string outputMessage)
        {
            return IsAllergyDeletable(GetAllergy(patientId, patientAllergyId), currentPracticeId, out outputMessage);
        }

        /// <summary>
        /// Returns false with a user-facing message when the allergy cannot be deleted, and true
        /// with an empty message otherwise. The locked-encounter test runs first, so an allergy
        /// that is both locked and from another practice reports the lock message.
        /// </summary>
        private bool IsAllergyDeletable(AllergyData allergy, string currentPracticeId, out string outputMessage)
        {
            outputMessage = string.Empty;
            if (allergy == null)
            {
                throw new Exception("Could not find patient allergy.");
            }

            EncounterDbHelper encounterDbHelper = new EncounterDbHelper();
            EncounterData encounter = encounterDbHelper.GetEncounterBasicInfo(allergy.EncId);
            if (encounter.Lock)
            {
                outputMessage = "The allergy is on a locked encounter.";
                return false;
            }

            // A null or empty currentPracticeId skips the practice comparison entirely, so only
            // the encounter lock can block deletion in that case.
            if (!string.IsNullOrEmpty(currentPracticeId) && allergy.PracticeId != currentPracticeId)
            {
                outputMessage = "The allergy is recorded in another practice.";
                return false;
            }

            return true;
        }

        /// <summary>
        /// The allergy Guid is handed to the helper as a string. Callers treat a null result as
        /// "not found".
        /// </summary>
        private AllergyData GetAllergy(string patientId, Guid patientAllergyId)
        {
            var allergyDbHelper = new AllergyDbHelper();
            return allergyDbHelper.GetPatientAllergyDetail(patientId, patientAllergyId.ToString());
        }

        public void AddAllergyComment(Guid patientAllergyId, string comment, string userId)
        {
            AllergyDbHelper allergyDbHelper = new AllergyDbHelper();
            allergyDbHelper.AddAllergyComment(patientAllergyId, comment, userId);
        }

        /// <summary>
        /// Looks up the patient's no-known-allergies record for the enterprise and does nothing if
        /// the id comes back as Guid.Empty or the detail lookup returns null. With bForceResolve
        /// true, the &amp;&amp; short-circuits, so deletability is never checked and the record is
        /// always resolved as of today. Otherwise it is deleted when IsAllergyDeletable passes and
        /// resolved when it fails.
        /// </summary>
        public void DeleteNoKnownAllergiesRec(string enterpriseId, string practiceId, string patientId, string userId, bool bForceResolve)
        {
            AllergyDbHelper allergyDbHelper = new AllergyDbHelper();

            Guid patientAllergyId = Guid.Empty;

            patientAllergyId = allergyDbHelper.GetPatientNKA(patientId, enterpriseId);
            if (patientAllergyId != Guid.Empty)
            {
                AllergyData allergy = GetAllergy(patientId, patientAllergyId);
                if (allergy != null)
                {
                    string outputMessage;
                    if (!bForceResolve && IsAllergyDeletable(allergy, practiceId, out outputMessage))
                    {
                        DeleteAllergy(allergy, enterpriseId, practiceId, patientId, userId, "Deleting No Known Allergy");
                    }
                    else
                    {
                        ResolveAllergy(allergy, enterpriseId, practiceId, patientId, userId, DateTime.Today);
                    }
                }
            }
        }

        public void SetNoUnresAllergiesInPatient(string practiceId, string patientId, bool isEnterpriseChart, string ind, string enterpriseId)
        {
            AllergyDbHelper allergyDbHelper = new AllergyDbHelper();
            allergyDbHelper.SetNoUnresAllergiesInPatient(practiceId, patientId, isEnterpriseChart, ind, enterpriseId);
        }

        /// <summary>
        /// Same delete-or-resolve choice as DeleteNoKnownAllergiesRec but with no force option, and
        /// it silently does nothing when the allergy is not found. deleteReason reaches only the NG
        /// audit trail, so it is recorded only when UseNgAudit is true.
        /// </summary>
        public void RemoveAllergy(Guid patientAllergyId, string enterpriseId, string practiceId, string patientId, string userId, string deleteReason)
        {
            AllergyData allergy = GetAllergy(patientId, patientAllergyId);
            if (allergy != null)
            {
                string outputMessage;
                if (IsAllergyDeletable(allergy, practiceId, out outputMessage))
                {
                    DeleteAllergy(allergy, enterpriseId, practiceId, patientId, userId, deleteReason);
                }
                else
                {
                   ResolveAllergy(allergy, enterpriseId, practiceId, patientId, userId, DateTime.Today);
                }
            }
        }

        /// <summary>
        /// Inserts the allergy and returns the id the helper produced. Order matters here: insert,
        /// then audit, then the optional review mark using auditingId. An audit failure therefore
        /// throws after the row already exists and before it is marked as reviewed.
        /// </summary>
        public Guid AddAllergy(AllergyData item, int? severityCode, string allergyId, Guid encounterId, string enterpriseId, string practiceId, string patientId,
            string providerId, string locationId, string userId, bool isReviewed, Guid auditingId)
        {
            var allergyDbHelper = new AllergyDbHelper();

            Guid insertedAllergyId = allergyDbHelper.AddAllergy(item, severityCode, allergyId, encounterId, enterpriseId, practiceId, patientId,
                providerId, locationId, userId);

            SaveAllergyAddData(item, patientId);

            if (isReviewed)
            {
                MarkAllergyAsReviewed(auditingId, insertedAllergyId, userId);
            }

            return insertedAllergyId;
        }

        public void MarkAllergyAsReviewed(Guid auditId, Guid allergyId, string userId)
		{
            AllergyDbHelper allergyDbHelper = new AllergyDbHelper();
            allergyDbHelper.SetAllergyAsReviewed(auditId, allergyId, userId);
		}

        /// <summary>
        /// Public resolve always uses today as the resolve date. The loaded allergy is passed on
        /// without a null check.
        /// </summary>
        public void ResolveAllergy(Guid patientAllergyId, string enterpriseId, string practiceId, string patientId, string userId)
        {
            AllergyData allergy = GetAllergy(patientId, patientAllergyId);
            ResolveAllergy(allergy, enterpriseId, practiceId, patientId, userId, DateTime.Today);
        }

        /// <summary>
        /// Validates the date range before touching the database. resolveDate must not be after
        /// today and must not be before the onset date converted by ConvertMedDate. For example, an
        /// onset two days ago with a resolve date of today passes, while a resolve date of tomorrow
        /// throws. Every caller in this class passes DateTime.Today, so the future check cannot
        /// fail for them. The onset check can still reject an allergy whose onset date lies after
        /// today.
        /// </summary>
        private void ResolveAllergy(AllergyData allergy, string enterpriseId, string practiceId, string patientId, string userId, DateTime resolveDate)
        {
            if (resolveDate > DateTime.Today)
            {
                throw new ArgumentOutOfRangeException(string.Format("Resolve Date [{0}] cannot occur after today.", resolveDate.ToShortDateString()));
            }

            DateTime dateOnset = BaseDbHelper.ConvertMedDate(allergy.DateOnset);
            if (resolveDate < dateOnset)
            {
                throw new ArgumentOutOfRangeException(string.Format("Resolve Date [{0}] cannot occur before the Onset Date [{1}].", resolveDate.ToShortDateString(), dateOnset.ToShortDateString()));
            }

            AllergyDbHelper allergyDbHelper = new AllergyDbHelper();
            // The resolution is stored before logging. If SaveAllergyResolveData throws, the
            // allergy stays resolved and the wrapped exception still reaches the caller.
            allergyDbHelper.ResolveAllergy(allergy.Id.ToString(), resolveDate, userId);

            SaveAllergyResolveData(allergy, enterpriseId, practiceId, patientId, userId, resolveDate);
        }

        /// <summary>
        /// Logging runs before the delete so the audit can read the record's fields. If logging
        /// throws, the row is not deleted.
        /// </summary>
        private void DeleteAllergy(AllergyData allergy, string enterpriseId, string practiceId, string patientId, string userId, string deleteReason)
        {
            SaveAllergyDeleteData(allergy, enterpriseId, practiceId, patientId, userId, deleteReason);

            AllergyDbHelper allergyDbHelper = new AllergyDbHelper();
            allergyDbHelper.DeleteAllergy(allergy.Id.ToString());
        }
        #endregion

        #region Private Services
        /// <summary>
        /// Writes the SEVT_ALLRESOLVED signature event against the allergy's encounter, with a
        /// message holding the id, the description and the short-form resolve date. new
        /// Guid(patientId), new Guid(allergy.EncId) and int.Parse(userId) throw on malformed input,
        /// and the catch below rewraps those errors too.
        /// </summary>
        private void SaveAllergyResolveData(AllergyData allergy, string enterpriseId, string practiceId, string patientId, string userId,
            DateTime resolveDate)
        {
            try
            {
                Trace.WriteLine("Sig Event: AllergyResolved");

                ng_add_sig_events.Execute(
                    practiceId, enterpriseId, new Guid(patientId), new Guid(allergy.EncId), null, null, EventSourceType.ssIns, SigId.SEVT_ALLRESOLVED,
                    string.Format("Patient Allergy Resolved - Allergy ID: {0}, Allergy Description: {1}, Resolved: {2}",
                    allergy.Id.ToString(), allergy.Description, resolveDate.ToShortDateString()), "", "", int.Parse(userId));

                // The signature event above is written whatever this flag returns; only the
                // chart-summary audit and its data trail depend on it.
                if (UseNgAudit())
                {
                    Trace.WriteLine("NG Audit: AllergyResolved");

                    DataTrail[] dataTrail = CreateAuditDataTrailForResolve(allergy, resolveDate);

                    AuditManager am = new AuditManager();
                    string patientName = am.GetPersonName(patientId);

                    AuditLog.ChartSummary.AllergyResolved(new Guid(patientId), allergy.Id, patientName, allergy.Description, dataTrail);
                }
            }
            catch (Exception ex)
            {
                // Rewrapping keeps only the inner message text. The original exception type and
                // stack trace are not carried as an inner exception.
                throw new Exception("Error: Failed to log Resolve Allergy audit event: 'SaveAllergyResolveData'\n\n" + ex.Message);
            }
        }

        /// <summary>
        /// Mirrors SaveAllergyResolveData with SEVT_ALLDELETED and AllergyRemoved. The event
        /// message carries the allergy type id in place of a resolve date.
        /// </summary>
        private void SaveAllergyDeleteData(AllergyData allergy, string enterpriseId, string practiceId, string patientId, string userId,
            string deleteReason)
        {
            try
            {
                Trace.WriteLine("Sig Event: AllergyDeleted");

                ng_add_sig_events.Execute(
                    practiceId, enterpriseId, new Guid(patientId), new Guid(allergy.EncId), null, null, EventSourceType.ssIns, SigId.SEVT_ALLDELETED,
                    string.Format("Patient Allergy Deleted - Allergy ID: {0}, Allergy Type: {1}, Allergy Description: {2}",
                    allergy.Id.ToString(), allergy.AllergyTypeId, allergy.Description), "", "", int.Parse(userId));

                if (UseNgAudit())
                {
                    Trace.WriteLine("NG Audit: AllergyDeleted");

                    DataTrail[] dataTrail = CreateAuditDataTrailForDelete(allergy, deleteReason);

                    AuditManager am = new AuditManager();
                    string patientName = am.GetPersonName(patientId);

                    // patientName comes from AuditManager.GetPersonName, so each audited delete
                    // makes an extra lookup by patientId.
                    AuditLog.ChartSummary.AllergyRemoved(new Guid(patientId), allergy.Id, patientName, allergy.Description, dataTrail);
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Error: Failed to log Delete Allergy audit event: 'SaveAllergyDeleteData'\n\n" + ex.Message);
            }
        }

        /// <summary>
        /// Adding writes no signature event, only the optional NG audit. The null check in
        /// CreateAuditDataTrailForAdd is therefore reached only when UseNgAudit returns true.
        /// </summary>
        private void SaveAllergyAddData(AllergyData allergy, string patientId)
        {
            try
            {
                if (UseNgAudit())
                {
                    Trace.WriteLine("NG Audit: AllergyAdded");

                    DataTrail[] dataTrail = CreateAuditDataTrailForAdd(allergy);

                    AuditManager am = new AuditManager();
                    string patientName = am.GetPersonName(patientId);

                    AuditLog.ChartSummary.AllergyAdded(new Guid(patientId), allergy.Id, patientName, allergy.Description, dataTrail);
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Error: Failed to log Add Allergy audit event: 'SaveAllergyAddData'\n\n" + ex.Message);
            }
        }

        /// <summary>
        /// Builds fourteen entries for the patient_allergy table. Each value goes in the fourth
        /// argument with the third left empty, the reverse of the delete trail. Boolean flags are
        /// written as "Y" or "N", and numeric fields use ToString.
        /// </summary>
        private DataTrail[] CreateAuditDataTrailForAdd(AllergyData allergy)
        {
            if (allergy == null)
            {
                throw new Exception("No AllergyData object provided to CreateAuditDataTrailForAdd method.");
            }

            // We only care to audit changes made in the SAVE transaction that are not part of the
            // basic "In House" UI page.
            DataTrail[] dataTrail = {
                new DataTrail("patient_allergy", "location_id", string.Empty, allergy.LocationId, string.Empty),
                new DataTrail("patient_allergy", "provider_id", string.Empty, allergy.ProviderId, string.Empty),
                new DataTrail("patient_allergy", "allergy_type", string.Empty, allergy.AllergyType, string.Empty),
                new DataTrail("patient_allergy", "enc_id", string.Empty, allergy.EncId, string.Empty),
                new DataTrail("patient_allergy", "allergy_id", string.Empty, allergy.AllergyId, string.Empty),
                new DataTrail("patient_allergy", "allergy_type_id", string.Empty, allergy.AllergyTypeId.ToString(), string.Empty),
                new DataTrail("patient_allergy", "date_onset", string.Empty, allergy.DateOnset, string.Empty),
                new DataTrail("patient_allergy", "allergy_comment", string.Empty, allergy.AllergyComment, string.Empty),
                new DataTrail("patient_allergy", "rxn_desc", string.Empty, allergy.RxnDesc, string.Empty),
                new DataTrail("patient_allergy", "intolerance", string.Empty, allergy.IntoleranceInd ? "Y" : "N", string.Empty),
                new DataTrail("patient_allergy", "severity", string.Empty, allergy.SeverityCode.ToString(), string.Empty),
                new DataTrail("patient_allergy", "recorded_else_ind", string.Empty, allergy.RecordedElseInd ? "Y" : "N", string.Empty),
                new DataTrail("patient_allergy", "recorded_else_source", string.Empty, allergy.RecordedElseSource, string.Empty),
                new DataTrail("patient_allergy", "date_resolved", string.Empty, allergy.DateResolved, string.Empty)
            };
            return dataTrail;
        }

        /// <summary>
        /// Same fields as the add trail, plus delete_reason and audit_id, giving sixteen entries.
        /// Here each value sits in the third argument and the fourth is empty.
        /// </summary>
        private DataTrail[] CreateAuditDataTrailForDelete(AllergyData allergy, string deleteReason)
        {
            if (allergy == null)
            {
                throw new Exception("No AllergyData object provided to CreateAuditDataTrailForDelete method.");
            }

            DataTrail[] dataTrail = {
                new DataTrail("patient_allergy", "location_id", allergy.LocationId, string.Empty, string.Empty),
                new DataTrail("patient_allergy", "provider_id", allergy.ProviderId, string.Empty, string.Empty),
                new DataTrail("patient_allergy", "allergy_type", allergy.AllergyType, string.Empty, string.Empty),
                new DataTrail("patient_allergy", "delete_reason", deleteReason, string.Empty, string.Empty),
                new DataTrail("patient_allergy", "enc_id", allergy.EncId, string.Empty, string.Empty),
                new DataTrail("patient_allergy", "allergy_id", allergy.AllergyId, string.Empty, string.Empty),
                new DataTrail("patient_allergy", "allergy_type_id", allergy.AllergyTypeId.ToString(), string.Empty, string.Empty),
                new DataTrail("patient_allergy", "date_onset", allergy.DateOnset, string.Empty, string.Empty),
                new DataTrail("patient_allergy", "allergy_comment", allergy.AllergyComment, string.Empty, string.Empty),
                new DataTrail("patient_allergy", "rxn_desc", allergy.RxnDesc, string.Empty, string.Empty),
                new DataTrail("patient_allergy", "intolerance", allergy.IntoleranceInd ? "Y" : "N", string.Empty, string.Empty),
                new DataTrail("patient_allergy", "severity", allergy.SeverityCode.ToString(), string.Empty, string.Empty),
                new DataTrail("patient_allergy", "recorded_else_ind", allergy.RecordedElseInd ? "Y" : "N", string.Empty, string.Empty),
                new DataTrail("patient_allergy", "recorded_else_source", allergy.RecordedElseSource, string.Empty, string.Empty),
                new DataTrail("patient_allergy", "date_resolved", allergy.DateResolved, string.Empty, string.Empty),
                new DataTrail("patient_allergy", "audit_id", allergy.AuditId.ToString(), string.Empty, string.Empty)
            };
            return dataTrail;
        }

        /// <summary>
        /// Shorter trail of six entries. date_resolved is taken from resolveDate rather than the
        /// stored record, formatted with ToShortDateString in the current culture. Values sit in
        /// the fourth argument, as in the add trail.
        /// </summary>
        private DataTrail[] CreateAuditDataTrailForResolve(AllergyData allergy, DateTime resolveDate)
        {
            if (allergy == null)
            {
                throw new Exception("No AllergyData object provided to CreateAuditDataTrailForResolve method.");
            }

            DataTrail[] dataTrail = {
                new DataTrail("patient_allergy", "location_id", string.Empty, allergy.LocationId, string.Empty),
                new DataTrail("patient_allergy", "provider_id", string.Empty, allergy.ProviderId, string.Empty),
                new DataTrail("patient_allergy", "allergy_type", string.Empty, allergy.AllergyType, string.Empty),
                new DataTrail("patient_allergy", "date_resolved", string.Empty, resolveDate.ToShortDateString(), string.Empty),
                new DataTrail("patient_allergy", "enc_id", string.Empty, allergy.EncId, string.Empty),
                new DataTrail("patient_allergy", "allergy_id", string.Empty, allergy.AllergyId, string.Empty)
            };
            return dataTrail;
        }
        #endregion

    }
}

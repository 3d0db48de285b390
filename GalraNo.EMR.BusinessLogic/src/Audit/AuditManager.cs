/*
 * Records audit events for chart-summary activity through the AuditLog.ChartSummary client, and
 * builds a patient's display name for them. Each public Audit method first asks the native
 * UseNgAudit export whether auditing is on. When it is, the method writes a trace line and calls
 * the matching AuditLog event. For add, modify and delete events it first flattens the diagnosis
 * or problem record into a DataTrail array of column values. Anything thrown along the way, from
 * the native call, the trail builder, the Guid parse or the log client, is rethrown as an
 * AuditException that carries the original message.
 */
using System;
using System.Runtime.InteropServices;
using System.Diagnostics;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Diagnosis;
using GalraNo.Audit.Client;
using AuditCommon = GalraNo.Contract.Audit.Common;

namespace GalraNo.EMR.BusinessLogic.Audit
{
    /// <summary>
    /// Holds no fields, so one instance can serve any number of calls in any order. Whether to
    /// audit is decided again on each call by UseNgAudit.
    /// </summary>
    public class AuditManager : BaseManager
    {
        /// <summary>
        /// Native export from NGEMRSecurity.dll, resolved when it is first called. With default
        /// marshalling its bool result is read as a 4-byte Win32 BOOL. If the DLL or entry point
        /// cannot be found, the call throws DllNotFoundException or EntryPointNotFoundException,
        /// which each Audit method catches and wraps in AuditException. Nothing here caches the
        /// result, so the native switch is queried on every audit.
        /// </summary>
        [DllImport("NGEMRSecurity.dll", EntryPoint = "UseNgAudit")]
        private static extern bool UseNgAudit();

        #region private methods

        /// <summary>
        /// Flattens a diagnosis into one DataTrail per patient_diagnosis column. The arguments are,
        /// in order: table, column, an empty string, the value as text and a caption. The add,
        /// modify and delete diagnosis audits all send this same full snapshot, whichever columns
        /// actually changed.
        /// </summary>
        private AuditCommon.DataTrail[] CreateDiagnosisAuditDataTrail(IDiagnosisData diagnosis)
        {
            // Members that are not strings are turned to text with ToString, so a null reference
            // among them throws here and the calling audit wraps it. The created/modified columns
            // get an empty caption. Timestamps use the custom pattern d/M/yyyy HH:mm:ss: day then
            // month without leading zeros, a four-digit year and 24-hour time. The / and : are
            // culture-sensitive separators, so the exact text follows the current culture. The
            // recorded-elsewhere source is written under the column name source_product_id.
            AuditCommon.DataTrail[] dataTrail = { 
                        new AuditCommon.DataTrail("patient_diagnosis", "uniq_id", "", diagnosis.Id.ToString(), "Unique Id"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "enterprise_id", "", diagnosis.EnterpriseId, "Enterprise Id"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "practice_id", "", diagnosis.PracticeId, "Practice Id"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "person_id", "", diagnosis.PersonId, "Person Id"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "enc_id", "", diagnosis.EncId, "Encounter Id"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "icd9cm_code_id", "", diagnosis.Icd9cmCodeId, "ICD Code"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "diagnosis_code_lib_id", "", diagnosis.DiagnosisCodeLibId.ToString(), "Diagnosis Code Library Id"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "diagnosis_code_id", "", diagnosis.DiagnosisCodeId, "Diagnosis Code Id"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "description", "", diagnosis.Description, "Description"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "date_onset_sympt", "", diagnosis.DateOnsetSympt, "Onset Date"),
                        new AuditCommon.DataTrail("patient_diagnosis", "date_diagnosed", "", diagnosis.DateDiagnosed, "Date Diagnosed"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "date_resolved", "", diagnosis.DateResolved, "Date Resolved"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "location_id", "", diagnosis.LocationId.ToString(), "Location Id"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "provider_id", "", diagnosis.ProviderId.ToString(), "Provider Id"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "severity_id", "", diagnosis.SeverityId.ToString(), "Severity Id"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "status_id", "", diagnosis.StatusId.ToString(), "Status Id"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "dx_priority", "", diagnosis.DxPriority.ToString(), "Dx Priority"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "old_uniq_id", "", diagnosis.OldUniqId, "Old Unique Id"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "note", "", diagnosis.Note, "Note"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "chronic_ind", "", diagnosis.ChronicIndicator, "Chronic Indicator"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "recorded_elsewhere_ind", "", diagnosis.RecordedElsewhereIndicator, "Recorded Elsewhere Indicator"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "source_product_id", "", diagnosis.RecordedElsewhereSource, "Source Product Id"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "nghcc_id", "", diagnosis.NgHccId, "GalraNo HCC Id"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "ngrxhcc_id", "", diagnosis.NgRxHccId, "GalraNo RxHCC Id"), 
                        new AuditCommon.DataTrail("patient_diagnosis", "created_by", "", diagnosis.CreatedBy.ToString(), ""), 
                        new AuditCommon.DataTrail("patient_diagnosis", "modified_by", "", diagnosis.ModifiedBy.ToString(), ""), 
                        new AuditCommon.DataTrail("patient_diagnosis", "create_timestamp", "", String.Format("{0:d/M/yyyy HH:mm:ss}", diagnosis.CreateTimestamp), ""), 
                        new AuditCommon.DataTrail("patient_diagnosis", "modify_timestamp", "", String.Format("{0:d/M/yyyy HH:mm:ss}", diagnosis.ModifyTimestamp), ""), 
                        new AuditCommon.DataTrail("patient_diagnosis", "create_timestamp_tz", "", diagnosis.CreateTimestampTimeZone.ToString(), ""), 
                        new AuditCommon.DataTrail("patient_diagnosis", "modify_timestamp_tz", "", diagnosis.ModifyTimestampTimeZone.ToString(), "") 
                    };

            return dataTrail;
        }

        /// <summary>
        /// Same shape as the diagnosis trail, but for the patient_problems table and built from an
        /// ISnomedData concept. It adds problem-only columns such as concept_id, site,
        /// resolved_reason and delete_ind, and has no encounter or code-library columns.
        /// </summary>
        private AuditCommon.DataTrail[] CreateProblemAuditDataTrail(ISnomedData concept)
        {
            // ResolvedBy, ClinicalStatusId, LocationId, ProviderId, DeleteIndicator and the audit
            // stamps go through ToString, so a null in any of them throws here and the caller
            // wraps it. Timestamps use the same d/M/yyyy HH:mm:ss pattern as the diagnosis trail.
            AuditCommon.DataTrail[] dataTrail = { 
                        new AuditCommon.DataTrail("patient_problems", "uniq_id", "", concept.Id.ToString(), "Unique Id"), 
                        new AuditCommon.DataTrail("patient_problems", "enterprise_id", "", concept.EnterpriseId, "Enterprise Id"), 
                        new AuditCommon.DataTrail("patient_problems", "practice_id", "", concept.PracticeId ,  "Practice Id"), 
                        new AuditCommon.DataTrail("patient_problems", "person_id", "", concept.PersonId, "Person Id"), 
                        new AuditCommon.DataTrail("patient_problems", "concept_id", "", concept.ConceptId, "Concept Id"), 
                        new AuditCommon.DataTrail("patient_problems", "description", "", concept.Description, "Description"), 
                        new AuditCommon.DataTrail("patient_problems", "fully_specified_name", "", concept.FullySpecifiedName, "Fully Specified Name"), 
                        new AuditCommon.DataTrail("patient_problems", "side_id", "", concept.SideId, "Side Id"), 
                        new AuditCommon.DataTrail("patient_problems", "site", "", concept.Site, "Site"), 
                        new AuditCommon.DataTrail("patient_problems", "onset_date", "", concept.DateOnset, "Onset Date"), 
                        new AuditCommon.DataTrail("patient_problems", "last_addressed_date", "", concept.LastAddressed, "Last Addressed Date"), 
                        new AuditCommon.DataTrail("patient_problems", "resolved_date", "", concept.DateResolved, "Date Resolved"), 
                        new AuditCommon.DataTrail("patient_problems", "resolved_reason", "", concept.ResolvedReason, "Resolved Reason"), 
                        new AuditCommon.DataTrail("patient_problems", "resolved_by", "", concept.ResolvedBy.ToString(), "Resolved By Id"), 
                        new AuditCommon.DataTrail("patient_problems", "problem_status_id", "", concept.ProblemStatusId, "Problem Status Id"), 
                        new AuditCommon.DataTrail("patient_problems", "clinical_status_id", "", concept.ClinicalStatusId.ToString(), "Clinical Status Id"), 
                        new AuditCommon.DataTrail("patient_problems", "chronic_ind", "", concept.ChronicIndicator, "Chronic Indicator"), 
                        new AuditCommon.DataTrail("patient_problems", "secondary_condition_ind", "", concept.SecondaryConditionIndicator, "Secondary Condition Indicator"), 
                        new AuditCommon.DataTrail("patient_problems", "location_id", "", concept.LocationId.ToString(), "Location Id"), 
                        new AuditCommon.DataTrail("patient_problems", "provider_id", "", concept.ProviderId.ToString(), "Provider Id"), 
                        new AuditCommon.DataTrail("patient_problems", "recorded_elsewhere_ind", "", concept.RecordedElsewhereIndicator, "Recorded Elsewhere Indicator"), 
                        new AuditCommon.DataTrail("patient_problems", "recorded_elsewhere_source", "", concept.RecordedElsewhereSource, "Recorded Elsewhere Source"), 
                        new AuditCommon.DataTrail("patient_problems", "created_by", "", concept.CreatedBy.ToString(), ""), 
                        new AuditCommon.DataTrail("patient_problems", "modified_by", "", concept.ModifiedBy.ToString(), ""), 
                        new AuditCommon.DataTrail("patient_problems", "create_timestamp", "", String.Format("{0:d/M/yyyy HH:mm:ss}", concept.CreateTimestamp), ""), 
                        new AuditCommon.DataTrail("patient_problems", "modify_timestamp", "", String.Format("{0:d/M/yyyy HH:mm:ss}", concept.ModifyTimestamp), ""), 
                        new AuditCommon.DataTrail("patient_problems", "create_timestamp_tz", "", concept.CreateTimestampTimeZone.ToString(), ""), 
                        new AuditCommon.DataTrail("patient_problems", "modify_timestamp_tz", "", concept.ModifyTimestampTimeZone.ToString(), ""), 
                        new AuditCommon.DataTrail("patient_problems", "delete_ind", "", concept.DeleteIndicator.ToString(), "Delete Indicator") 
                    };

            return dataTrail;
        }

        #endregion

        /// <summary>
        /// Looks up the person by id and formats the result as "Last, First Middle". When no person
        /// is found it returns an empty string rather than throwing.
        /// </summary>
        public string GetPersonName(string personId)
        {
            try
            {
                PersonData person = PersonDataHelper.SearchByPersonId(personId);

                if (person == null)
                {
                    return String.Empty;
                }
                return GetPersonName(person.LastName, person.FirstName, person.MiddleName);
            }
            catch (Exception e)
            {
                // Any lookup or formatting failure surfaces as AuditException with the original
                // message appended after a blank line. The original exception object is not
                // attached.
                throw new AuditException("Error: Failed to get person name for audit: 'GetPersonName'" + "\n\n" + e.Message);
            }
        }

        /// <summary>
        /// Pure formatting with no lookup, and Trim removes only surrounding whitespace. Example:
        /// "Doe", "Jane", "" gives "Doe, Jane " and then "Doe, Jane". With all three arguments
        /// empty the result is ",".
        /// </summary>
        public string GetPersonName(string lastName, string firstName, string middleName)
        {
            return string.Format("{0}, {1} {2}", lastName, firstName, middleName).Trim();
        }

        /// <summary>
        /// Logs that a patient's whole diagnosis list was viewed. It needs only the person Guid and
        /// name, so no trail is built.
        /// </summary>
        public void AuditDiagnosisViewAll(Guid personId, string personName)
        {
            try
            {
                // When the native switch returns false, the method returns without logging and
                // without raising an error.
                if (UseNgAudit())
                {
                    // Trace.WriteLine goes to the configured trace listeners and is compiled in
                    // only when the TRACE symbol is defined. It has no effect on what is audited.
                    Trace.WriteLine("NG Audit: DiagnosisViewAll");
                    AuditLog.ChartSummary.DiagnosisViewAll(personId, personName);
                }
            }
            catch (Exception e)
            {
                // The message names the audit event, which tells failing calls apart. The caller
                // receives AuditException whatever the original exception type was.
                throw new AuditException("Error: Failed to log chart access audit event: 'DiagnosisViewAll'" + "\n\n" + e.Message);
            }
        }

        /// <summary>
        /// Same flow as AuditDiagnosisViewAll, applied to the problem list.
        /// </summary>
        public void AuditProblemViewAll(Guid personId, string personName)
        {
            try
            {
                if (UseNgAudit())
                {
                    Trace.WriteLine("NG Audit: ProblemViewAll");
                    AuditLog.ChartSummary.ProblemViewAll(personId, personName);
                }
            }
            catch (Exception e)
            {
                throw new AuditException("Error: Failed to log chart access audit event: 'ProblemViewAll'" + "\n\n" + e.Message);
            }
        }

        /// <summary>
        /// Sends a diagnosis-modified event keyed by the person Guid and the diagnosis Id, with the
        /// diagnosis Description as the event text. It carries the full current snapshot from
        /// CreateDiagnosisAuditDataTrail.
        /// </summary>
        public void AuditDiagnosisModified(IDiagnosisData diagnosis, string personName)
        {
            try
            {
                if (UseNgAudit())
                {
                    Trace.WriteLine("NG Audit: DiagnosisModified");
                    AuditCommon.DataTrail[] dataTrail = CreateDiagnosisAuditDataTrail(diagnosis);
                    // PersonId is a string here and is parsed into a Guid. A null or non-GUID
                    // value throws before anything is logged, and the catch below wraps that
                    // throw.
                    AuditLog.ChartSummary.DiagnosisModified(new Guid(diagnosis.PersonId), diagnosis.Id, personName, diagnosis.Description, dataTrail);
                }
            }
            catch (Exception e)
            {
                throw new AuditException("Error: Failed to log chart access audit event: 'DiagnosisModified'" + "\n\n" + e.Message);
            }
        }

        /// <summary>
        /// Problem counterpart of AuditDiagnosisModified, using the patient_problems trail and
        /// ProblemModified.
        /// </summary>
        public void AuditProblemModified(ISnomedData concept, string personName)
        {
            try
            {
                if (UseNgAudit())
                {
                    Trace.WriteLine("NG Audit: DiagnosisModified");
                    AuditCommon.DataTrail[] dataTrail = CreateProblemAuditDataTrail(concept);
                    AuditLog.ChartSummary.ProblemModified(new Guid(concept.PersonId), concept.Id, personName, concept.Description, dataTrail);
                }
            }
            catch (Exception e)
            {
                throw new AuditException("Error: Failed to log chart access audit event: 'ProblemModified'" + "\n\n" + e.Message);
            }
        }

        /// <summary>
        /// Same steps as AuditDiagnosisModified, reported through DiagnosisAdded. The logged Id and
        /// stamps are whatever the object holds at the moment of the call.
        /// </summary>
        public void AuditDiagnosisAdded(IDiagnosisData diagnosis, string personName)
        {
             try
            {
                if (UseNgAudit())
                {
                    Trace.WriteLine("NG Audit: DiagnosisAdded");
                    AuditCommon.DataTrail[] dataTrail = CreateDiagnosisAuditDataTrail(diagnosis);
                    AuditLog.ChartSummary.DiagnosisAdded(new Guid(diagnosis.PersonId), diagnosis.Id, personName, diagnosis.Description, dataTrail);
                }
            }
            catch (Exception e)
            {
                throw new AuditException("Error: Failed to log chart access audit event: 'DiagnosisAdded'" + "\n\n" + e.Message);
            }
        }

        /// <summary>
        /// Problem counterpart of AuditDiagnosisAdded, reported through ProblemAdded.
        /// </summary>
        public void AuditProblemAdded(ISnomedData concept, string personName)
        {
            try
            {
                if (UseNgAudit())
                {
                    Trace.WriteLine("NG Audit: ProblemAdded");
                    AuditCommon.DataTrail[] dataTrail = CreateProblemAuditDataTrail(concept);
                    AuditLog.ChartSummary.ProblemAdded(new Guid(concept.PersonId), concept.Id, personName, concept.Description, dataTrail);
                }
            }
            catch (Exception e)
            {
                throw new AuditException("Error: Failed to log chart access audit event: 'ProblemAdded'" + "\n\n" + e.Message);
            }
        }

        /// <summary>
        /// Deletions are reported through DiagnosisRemoved, again with the full snapshot, so the
        /// log keeps the values of the removed record.
        /// </summary>
        public void AuditDiagnosisDeleted(IDiagnosisData diagnosis, string personName)
        {
             try
            {
                if (UseNgAudit())
                {
                    Trace.WriteLine("NG Audit: DiagnosisDeleted");
                    AuditCommon.DataTrail[] dataTrail = CreateDiagnosisAuditDataTrail(diagnosis);
                    AuditLog.ChartSummary.DiagnosisRemoved(new Guid(diagnosis.PersonId), diagnosis.Id, personName, diagnosis.Description, dataTrail);
                }
            }
            catch (Exception e)
            {
                throw new AuditException("Error: Failed to log chart access audit event: 'DiagnosisDeleted'" + "\n\n" + e.Message);
            }
        }

        /// <summary>
        /// Problem deletion, reported through ProblemRemoved with the full patient_problems
        /// snapshot.
        /// </summary>
        public void AuditProblemDeleted(ISnomedData concept, string personName)
        {
             try
            {
                if (UseNgAudit())
                {
                    Trace.WriteLine("NG Audit: ProblemRemoved");
                    AuditCommon.DataTrail[] dataTrail = CreateProblemAuditDataTrail(concept);
                    AuditLog.ChartSummary.ProblemRemoved(new Guid(concept.PersonId), concept.Id, personName, concept.Description, dataTrail);
                }
            }
            catch (Exception e)
            {
                throw new AuditException("Error: Failed to log chart access audit event: 'ProblemRemoved'" + "\n\n" + e.Message);
            }
        }

        /// <summary>
        /// Medication and allergy view events take only the person Guid and name. No record is
        /// passed, so no trail is built.
        /// </summary>
        public void AuditMedicationViewAll(Guid personId, string personName)
        {
            try
            {
                if (UseNgAudit())
                {
                    Trace.WriteLine("NG Audit: MedicationViewAll");
                    AuditLog.ChartSummary.MedicationViewAll(personId, personName);
                }
            }
            catch (Exception e)
            {
                throw new AuditException("Error: Failed to log chart access audit event: 'MedicationViewAll'" + "\n\n" + e.Message);
            }
        }

        public void AuditAllergyViewAll(Guid personId, string personName)
        {
            try
            {
                if (UseNgAudit())
                {
                    Trace.WriteLine("NG Audit: AllergyViewAll");
                    AuditLog.ChartSummary.AllergyViewAll(personId, personName);
                }
            }
            catch (Exception e)
            {
                throw new AuditException("Error: Failed to log chart access audit event: 'AllergyViewAll'" + "\n\n" + e.Message);
            }
        }
    }
}

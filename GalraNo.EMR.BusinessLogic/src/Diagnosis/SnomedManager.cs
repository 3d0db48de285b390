/*
 * Wraps problem-list operations on SNOMED concepts and problem notes for a patient chart. Most
 * methods open a SNOMED data access from the factory the constructor sets up, make one call,
 * dispose it, and treat a positive returned count as success. Parameterless overloads take
 * patient, practice, enterprise and user from CurrentEnv, parsing the user id as an integer, and
 * note writes stamp the server's current time reference. The export-tool methods overwrite
 * ownership and recorded-elsewhere fields on the concept passed in before saving it. Two static
 * maps give display text for side and problem-status codes.
 */
using System;
using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Diagnosis;

namespace GalraNo.EMR.BusinessLogic.Diagnosis
{
    public class SnomedManager : BaseManager
    {
        #region Properties

        /// <summary>
        /// Maps side code strings to the display text shown. The getter builds a new dictionary on
        /// every read, so a caller's changes to it are not seen by later reads.
        /// </summary>
        public static Dictionary<string, string> SideMap
        {
            get
            {
                return new Dictionary<string, string>() {
                        { "51440002", "Bilateral" },
                        { "7771000", "Left" },
                        { "24028007", "Right" }
                };
            }
        }

        /// <summary>
        /// Built anew on each read, like SideMap. IsValidProblemStatusId checks keys against this
        /// map, so only these three code strings count as valid there.
        /// </summary>
        public static Dictionary<string, string> ProblemStatusMap
        {
            get
            {
                return new Dictionary<string, string>() {
                        { "55561003", "Active" },
                        { "73425007", "Inactive" },
                        { "413322009", "Resolved" },
                    };
            }
        }

        #endregion

        #region Constructors
        public SnomedManager()
        {
            // Every method below calls DataAccessFactory, so it must be assigned here before any
            // of them runs.
            DataAccessFactory = new DataAccessFactory();
        }

        #endregion

        #region Methods
        /// <summary>
        /// Adds a concept to practice. This should be called when the user has already selected the concept.
        /// The FSN and active flag should already be populated.
        /// </summary>
        /// <param name="snomedConcept">The concept being added</param>
        /// <returns>Returns true if successfull; otherwise, false</returns>
        public bool AddSnomedConcept(ISnomedData snomedConcept)
        {
            // Returns true only when the data access reports a count above zero. Zero or a
            // negative value gives false, and the other write methods follow the same rule.
            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
                return snomedDataAccess.AddSnomedConcept(snomedConcept) > 0;
        }

        public bool DeleteSnomedConcept(ISnomedData snomedConcept)
        {
            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
                return snomedDataAccess.DeleteSnomedConcept(snomedConcept) > 0;
        }

        /// <summary>
        /// Passes the id, the acting user and the reason straight to the data access. Unlike the
        /// note methods, the user id comes from the caller and no time reference is added.
        /// </summary>
        public bool ResolveSnomedConcept(Guid snomedDataId, int userId, string reason)
        {
            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
                return snomedDataAccess.ResolveSnomedConcept(snomedDataId, userId, reason) > 0;
        }

        public bool UpdateSnomedConcept(ISnomedData snomedConcept)
        {
            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
                return snomedDataAccess.UpdateSnomedConcept(snomedConcept) > 0;
        }

        public bool RemapSnomedConcept(ISnomedData snomedConcept)
        {
            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
                return snomedDataAccess.RemapSnomedConcept(snomedConcept) > 0;
        }

        /// <summary>
        /// The data access receives data by reference, so it may fill the object or replace the
        /// caller's reference outright.
        /// </summary>
        public void GetSnomedConceptDetails(ref ISnomedData data)
        {
            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
                snomedDataAccess.GetSnomedConceptDetails(ref data);
        }

        /// <summary>
        /// Load the patient problems based on the current patient.
        /// </summary>
        /// <returns>The list of patient problems</returns>
        public List<ISnomedData> LoadPatientProblems()
        {
            // int.Parse throws FormatException when CurrentEnv.user_id is not an integer. The same
            // parse happens in every method that defaults to the current user.
            return LoadPatientProblems(CurrentEnv.person_id, int.Parse(CurrentEnv.user_id), CurrentEnv.enterprise_id, CurrentEnv.bEnterpriseChart, CurrentEnv.practice_id);
        }

        /// <summary>
        /// Load the patient problems for the given patient.
        /// </summary>
        /// <returns>The list of patient problems</returns>
        public List<ISnomedData> LoadPatientProblems(string personId, int userId, string enterpriseId, bool enterpriseChart, string practiceId)
        {
            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
                return snomedDataAccess.LoadPatientProblems(personId, userId, enterpriseId, enterpriseChart, practiceId);
        }

        /// <summary>
        /// Load the full history for the problem list item.
        /// </summary>
        /// <param name="problemId"></param>
        /// <returns>The problem history</returns>
        public List<ISnomedData> LoadProblemHistory(string problemId)
        {
            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
                return snomedDataAccess.LoadProblemHistory(problemId);
        }

        public List<IProblemNoteData> GetProblemNotes(string problemId)
        {
            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
                return snomedDataAccess.GetProblemNotes(problemId);
        }

        public string AddProblemNote(string problemId, string note)
        {
            // Uses the current user and delegates to the three-argument overload, which adds the
            // time reference.
            return AddProblemNote(problemId, note, int.Parse(CurrentEnv.user_id));
        }

        public string AddProblemNote(string problemId, string note, int iUserId)
        {
            // Takes the ReferenceId of a ServerDateTime built from the server's current time and
            // passes it on as the timezone reference.
            ServerDateTime currentDateTime = new ServerDateTime(ServerDateTime.ServerNow);
            return AddProblemNote(problemId, note, iUserId, currentDateTime.ReferenceId);
        }

        public string AddProblemNote(string problemId, string note, int userId, int timezoneRefId)
        {
            // Returns whatever string the data access produces for the new note, not a success
            // flag.
            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
                return snomedDataAccess.AddProblemNote(problemId, note, userId, timezoneRefId);
        }

        public bool UpdateProblemNote(string noteId, string note)
        {
            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
            {
                // Update and delete stamp the current user and the server time reference the same
                // way AddProblemNote does.
                ServerDateTime currentDateTime = new ServerDateTime(ServerDateTime.ServerNow);
                return snomedDataAccess.UpdateProblemNote(noteId, note, int.Parse(CurrentEnv.user_id), currentDateTime.ReferenceId) > 0;
            }
        }

        public bool DeleteProblemNote(string noteId)
        {
            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
            {
                ServerDateTime currentDateTime = new ServerDateTime(ServerDateTime.ServerNow);
                return snomedDataAccess.DeleteProblemNote(noteId, int.Parse(CurrentEnv.user_id), currentDateTime.ReferenceId) > 0;
            }
        }

        public Dictionary<string, string> GetSnomedConceptStatuses()
        {
            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
                return snomedDataAccess.GetSnomedStatuses();
        }

        /// <summary>
        /// Status lookups go to the data access, not to ProblemStatusMap.
        /// </summary>
        public string GetStatusById(string id)
        {
            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
                return snomedDataAccess.GetStatusById(id);
        }

        public string GetStatusIdFromText(string statusText)
        {
            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
                return snomedDataAccess.GetStatusIdFromText(statusText);
        }

        /// <summary>
        /// Uses the current patient, practice and enterprise-chart setting; the overload below
        /// takes them explicitly.
        /// </summary>
        public bool GetNoActiveProblemsInPatient()
        {
            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
                return snomedDataAccess.GetNoActiveProblemsInPatient(CurrentEnv.person_id, CurrentEnv.practice_id, CurrentEnv.bEnterpriseChart);
        }

        public bool GetNoActiveProblemsInPatient(string personId, string practiceId, bool isEnterpriseChart)
        {
            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
                return snomedDataAccess.GetNoActiveProblemsInPatient(personId, practiceId, isEnterpriseChart);
        }

        public bool SetNoActiveProblemsInPatient(bool noActiveProblemFlag)
        {
            // Sends the flag as "Y" for true and "N" for false. The user id is passed as the raw
            // CurrentEnv value, not parsed.
            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
                return snomedDataAccess.SetNoActiveProblemsInPatient(CurrentEnv.person_id, CurrentEnv.practice_id, CurrentEnv.user_id, noActiveProblemFlag ? "Y" : "N") > 0;
        }

        public bool AddSnomedConceptToTracked(ISnomedData snomedConcept)
        {
            // Records the current user, parsed to int, with the tracked change.
            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
                return snomedDataAccess.AddSnomedConceptToTracked(snomedConcept, int.Parse(CurrentEnv.user_id)) > 0;
        }

        public bool DeleteSnomedConceptFromTracked(ISnomedData snomedConcept)
        {
            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
                return snomedDataAccess.DeleteSnomedConceptFromTracked(snomedConcept, int.Parse(CurrentEnv.user_id)) > 0;
        }

        public bool CanDeleteConceptFromExportTool(ISnomedData concept, out string message)
        {
            // message is empty whenever the method returns true. The checks run in order and the
            // first failure wins: a concept from another practice under Enterprise Chart gets the
            // practice message even if CCHIT mode is also on with edit mode off.
            message = string.Empty;

            // if the Enterprise Chart is turned on it means you can have data recorded in multiple practices
            // therefore the user may NOT have access to the data provided by the Export Tool, so prevent the delete
            if (CurrentEnv.bEnterpriseChart && concept.PracticeId != CurrentEnv.practice_id)
            {
                message = "Cannot delete a Concept from a different practice when Enterprise Chart is enabled.";
                return false;
            }

            // EditMode ignores the CCHIT setting
            if (CurrentEnv.bCCHIT && !CurrentEnv.bEditMode)
            {
                message = "Cannot delete a Concept when in CCHIT mode with edit mode disabled.";
                return false;
            }

            return true;
        }

        /// <summary>
        /// Changes the concept passed in before saving. It assigns a new Guid id on every call, so
        /// repeating the call with the same object gives it a different id each time. CreatedBy and
        /// ModifiedBy both get userId, and RecordedElsewhereIndicator is set to "Y" with the given
        /// source.
        /// </summary>
        public bool AddConceptFromExportTool(ISnomedData concept, string enterpriseId, string practiceId, string patientId, Guid providerId, Guid locationId, int userId, string source)
        {
            // prepopulate home db data when adding an concept from the export tool
            concept.Id = Guid.NewGuid();
            concept.EnterpriseId = enterpriseId;
            concept.PracticeId = practiceId;
            concept.ProviderId = providerId;
            concept.LocationId = locationId;
            concept.CreatedBy = userId;
            concept.ModifiedBy = userId;
            concept.PersonId = patientId;
            concept.RecordedElsewhereIndicator = "Y";
            concept.RecordedElsewhereSource = source;

            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
                return snomedDataAccess.AddSnomedConcept(concept) > 0;
        }

        /// <summary>
        /// Keeps the row identity by setting Id to originalProblemId. It sets ModifiedBy but leaves
        /// CreatedBy as the incoming concept has it, and saves through the export-tool update call
        /// rather than UpdateSnomedConcept.
        /// </summary>
        public bool UpdateConceptFromExportTool(Guid originalProblemId, string enterpriseId, string practiceId, string patientId, Guid providerId, Guid locationId, int userId, ISnomedData updatedConcept, string source)
        {
            updatedConcept.Id = originalProblemId;
            updatedConcept.EnterpriseId = enterpriseId;
            updatedConcept.PracticeId = practiceId;
            updatedConcept.ProviderId = providerId;
            updatedConcept.LocationId = locationId;
            updatedConcept.ModifiedBy = userId;
            updatedConcept.PersonId = patientId;
            updatedConcept.RecordedElsewhereIndicator = "Y";
            updatedConcept.RecordedElsewhereSource = source;

            using (ISnomedDataAccess snomedDataAccess = DataAccessFactory.GetSnomedDataAccess())
                return snomedDataAccess.UpdateSnomedConceptFromExportTool(updatedConcept) > 0;
        }

        public bool IsValidProblemStatusId(string statusId)
        {
            // Builds a fresh ProblemStatusMap on each call and checks the key. A null statusId
            // makes ContainsKey throw ArgumentNullException.
            return ProblemStatusMap.ContainsKey(statusId);
        }

        public string GetPracticeName(string practice_id)
        {
            // Uses the diagnosis data access rather than the SNOMED one, and takes the practice id
            // from the caller instead of CurrentEnv.
            using (IDiagnosisDataAccess diagnosisDataAccess = DataAccessFactory.GetDiagnosisDataAccess())
                return diagnosisDataAccess.GetPracticeName(practice_id);
        }
        #endregion
    }
}

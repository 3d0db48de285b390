/*
 * Seeds the test database with patient clinical rows (diagnoses, problems, encounter diagnoses,
 * encounter payers and procedures) for the interface unit tests. Every helper follows the same
 * path: it opens a database client in a using block and creates the matching collection bound to
 * the caller's AgentInfo. It then takes a new entity from the collection's New(), fills it with
 * fixed literals plus the caller's person and encounter IDs, adds it back with AddToCollection and
 * commits through the client. Most helpers return the entity's UniqID or UniqId after the commit
 * so the caller can refer to the row; the encounter diagnosis and payer helpers return nothing.
 * Most procedure helpers take location and provider from the class-level LocationId and
 * ProviderId, so those must hold the intended values before they are called.
 */
using System;
using Pelvorio.Test;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Contracts;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Controls;
using GalraNo.Interfaces.DTL.CDA;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.Transactions;
using Rhino.Mocks;
using NUnit.Framework;
using GalraNo.Core.ClientLibrary;
using GalraNo.Interfaces.BillingRules;


namespace GalraNo.Interfaces.UnitTest
{
    public partial class DBHelpers
    {

        /// <summary>
        /// Inserts one diagnosis for the given person and encounter, with code "787.20",
        /// description "dysphagia", a fixed status GUID and no resolved date, and returns the new
        /// row's UniqID.
        /// </summary>
        public static Guid AddPatientDiagnosis2( AgentInfo agentInfo, Guid personId, Guid encounterId )
        {
            // The client is disposed when the block ends, including when Commit throws, so each
            // helper call opens and releases its own client.
            using ( var dbClient = CreateDBHelpersDatabaseClient() )
            {
                
                var _Diagnosiscoll = new DiagnosisCollection( agentInfo );
                // The entity comes from the collection's New() and is explicitly added with
                // AddToCollection before Commit; keep that order, since Commit is the step that
                // writes through dbClient.
                Diagnosis _Diagnosis = _Diagnosiscoll.New();

                // Enterprise and practice IDs are the same fixed strings in every diagnosis,
                // problem and procedure helper here, so all of those seeded rows share one
                // enterprise and practice pair.
                _Diagnosis.EnterpriseId = "00001";
                _Diagnosis.PracticeId = "0001";
                _Diagnosis.PersonId = personId;
                _Diagnosis.EncID = encounterId;
                // DiagnosisCodeID and Icd9cmCodeID carry the same code string; every diagnosis
                // helper in this file sets them equal.
                _Diagnosis.DiagnosisCodeID = "787.20";
                _Diagnosis.Icd9cmCodeID = "787.20";
                //This guid is neccessary (as it is set in the DataImport SPs) and the ccd writer fetching description based on this guid. So this should be set.
                _Diagnosis.DiagnosisCodeLibID = new Guid( "8D667131-BC34-4F0D-B1B2-64BA2AE72CF4" );
                _Diagnosis.Description = "dysphagia";
                // Dates are stored as yyyyMMdd strings rather than DateTime values, the same shape
                // used by every other date field in this file.
                _Diagnosis.DateDiagnosed = "20071110";
                // This status GUID differs from the one in AddPatientDiagnosis3, so rows from the
                // two helpers differ in status.
                _Diagnosis.StatusID = new Guid( "FDC9F25A-4D07-4AAF-9F17-EE82CD6312D6" );


                _Diagnosiscoll.AddToCollection( _Diagnosis );
                // UniqID is read after Commit, and the returned GUID identifies this diagnosis
                // row.
                _Diagnosiscoll.Commit( dbClient );
                return _Diagnosis.UniqID;
            }
        }

        /// <summary>
        /// Same as AddPatientDiagnosis2 but for code "786.2" described as "Cough", with a resolved
        /// date and a different fixed status GUID, so the row has both a diagnosed and a resolved
        /// date.
        /// </summary>
        public static Guid AddPatientDiagnosis3( AgentInfo agentInfo, Guid personId, Guid encounterId )
        {
            using ( var dbClient = CreateDBHelpersDatabaseClient() )
            {
                
                var _Diagnosiscoll = new DiagnosisCollection( agentInfo );
                Diagnosis _Diagnosis = _Diagnosiscoll.New();

                _Diagnosis.EnterpriseId = "00001";
                _Diagnosis.PracticeId = "0001";
                _Diagnosis.PersonId = personId;
                _Diagnosis.EncID = encounterId;
                _Diagnosis.DiagnosisCodeID = "786.2";
                _Diagnosis.Icd9cmCodeID = "786.2";
                //This guid is neccessary (as it is set in the DataImport SPs) and the ccd writer fetching description based on this guid. So this should be set.
                _Diagnosis.DiagnosisCodeLibID = new Guid( "8D667131-BC34-4F0D-B1B2-64BA2AE72CF4" );
                _Diagnosis.Description = "Cough";
                _Diagnosis.DateDiagnosed = "20071110";
                // In yyyyMMdd form the strings sort by date, so "20501110" orders after the
                // diagnosed "20071110" and the resolved date falls after diagnosis.
                _Diagnosis.DateResolved = "20501110";
                _Diagnosis.StatusID = new Guid( "6FE8E47C-1A8A-4567-A0CF-C2A17EB4ABCD" );


                _Diagnosiscoll.AddToCollection( _Diagnosis );
                _Diagnosiscoll.Commit( dbClient );
                return _Diagnosis.UniqID;
            }
        }

        /// <summary>
        /// Like AddPatientDiagnosis3 but described as "Fever", and StatusID is never assigned, so
        /// the row keeps whatever default the Diagnosis entity gives that field.
        /// </summary>
        public static Guid AddPatientDiagnosis4( AgentInfo agentInfo, Guid personId, Guid encounterId )
        {
            using ( var dbClient = CreateDBHelpersDatabaseClient() )
            {
                
                var _Diagnosiscoll = new DiagnosisCollection( agentInfo );
                Diagnosis _Diagnosis = _Diagnosiscoll.New();

                _Diagnosis.EnterpriseId = "00001";
                _Diagnosis.PracticeId = "0001";
                _Diagnosis.PersonId = personId;
                _Diagnosis.EncID = encounterId;
                _Diagnosis.DiagnosisCodeID = "786.2";
                _Diagnosis.Icd9cmCodeID = "786.2";
                //This guid is neccessary (as it is set in the DataImport SPs) and the ccd writer fetching description based on this guid. So this should be set.
                _Diagnosis.DiagnosisCodeLibID = new Guid( "8D667131-BC34-4F0D-B1B2-64BA2AE72CF4" );
                _Diagnosis.Description = "Fever";
                _Diagnosis.DateDiagnosed = "20071110";
                _Diagnosis.DateResolved = "20501110";

                _Diagnosiscoll.AddToCollection( _Diagnosis );
                _Diagnosiscoll.Commit( dbClient );
                return _Diagnosis.UniqID;
            }
        }

        /// <summary>
        /// Inserts one patient problem with fixed code, description and status; the resolved flag
        /// chooses between a problem with a resolved date and one without.
        /// </summary>
        public static Guid AddPatientproblems1( AgentInfo agentInfo, Guid personId, bool resolved = true )
        {
            using ( var dbClient = CreateDBHelpersDatabaseClient() )
            {
               
                var _patientProblemscoll = new PatientProblemsCollection( agentInfo );
                PatientProblems _patientProblems = _patientProblemscoll.New();

                _patientProblems.EnterpriseId = "00001";
                _patientProblems.PracticeId = "0001";
                _patientProblems.PersonId = personId;
                _patientProblems.SnomedCode = "786.2";
                _patientProblems.Description = "Fever and Cold";
                // LastAddressedDate uses the same yyyyMMdd literal in every problem helper here.
                _patientProblems.LastAddressedDate = "20071110";

                // With resolved true (the default) ResolvedDate becomes "20501110"; with resolved
                // false it is set explicitly to an empty string rather than left unassigned.
                if ( resolved )
                {
                    _patientProblems.ResolvedDate = "20501110";
                }
                else
                {
                    _patientProblems.ResolvedDate = "";
                }
                _patientProblems.ProblemStatusID = "55561003";

                _patientProblemscoll.AddToCollection( _patientProblems );
                _patientProblemscoll.Commit( dbClient );
                return _patientProblems.UniqID;
            }
        }

        /// <summary>
        /// Builds a problem from a CodingSystemCode: its Code goes to SnomedCode and its
        /// DisplayName to Description. The status comes from
        /// CCDProblemsFormatter.ProblemStatusActive.Code, so the row uses the same active code the
        /// formatter defines.
        /// </summary>
        public static Guid AddActivePatientProblem( AgentInfo agentInfo, Guid personId, CodingSystemCode code )
        {
            using ( var dbClient = CreateDBHelpersDatabaseClient() )
            {
               
                var _patientProblemscoll = new PatientProblemsCollection( agentInfo );
                PatientProblems _patientProblems = _patientProblemscoll.New();

                _patientProblems.EnterpriseId = "00001";
                _patientProblems.PracticeId = "0001";
                _patientProblems.PersonId = personId;
                _patientProblems.SnomedCode = code.Code;
                _patientProblems.Description = code.DisplayName;
                _patientProblems.LastAddressedDate = "20071110";
                // No ResolvedDate is assigned in this helper, unlike AddPatientproblems1 through
                // 3.
                _patientProblems.ProblemStatusID = CCDProblemsFormatter.ProblemStatusActive.Code;

                _patientProblemscoll.AddToCollection( _patientProblems );
                _patientProblemscoll.Commit( dbClient );
                return _patientProblems.UniqID;
            }
        }


        /// <summary>
        /// Inserts a resolved problem with SnomedCode "786.3"; AddPatientproblems3 is identical
        /// except for "786.4", so calling both gives a person two problems that differ only in
        /// code.
        /// </summary>
        public static Guid AddPatientproblems2( AgentInfo agentInfo, Guid personId )
        {
            using ( var dbClient = CreateDBHelpersDatabaseClient() )
            {
               
                var _patientProblemscoll = new PatientProblemsCollection( agentInfo );
                PatientProblems _patientProblems = _patientProblemscoll.New();

                _patientProblems.EnterpriseId = "00001";
                _patientProblems.PracticeId = "0001";
                _patientProblems.PersonId = personId;
                _patientProblems.SnomedCode = "786.3";
                _patientProblems.Description = "cough and Cold";
                _patientProblems.LastAddressedDate = "20071110";
                _patientProblems.ResolvedDate = "20501110";
                _patientProblems.ProblemStatusID = "413322009";

                _patientProblemscoll.AddToCollection( _patientProblems );
                _patientProblemscoll.Commit( dbClient );
                return _patientProblems.UniqID;
            }
        }

        /// <summary>
        /// See AddPatientproblems2; only SnomedCode differs.
        /// </summary>
        public static Guid AddPatientproblems3( AgentInfo agentInfo, Guid personId )
        {
            using ( var dbClient = CreateDBHelpersDatabaseClient() )
            {
                
                var _patientProblemscoll = new PatientProblemsCollection( agentInfo );
                PatientProblems _patientProblems = _patientProblemscoll.New();

                _patientProblems.EnterpriseId = "00001";
                _patientProblems.PracticeId = "0001";
                _patientProblems.PersonId = personId;
                _patientProblems.SnomedCode = "786.4";
                _patientProblems.Description = "cough and Cold";
                _patientProblems.LastAddressedDate = "20071110";
                _patientProblems.ResolvedDate = "20501110";
                _patientProblems.ProblemStatusID = "413322009";

                _patientProblemscoll.AddToCollection( _patientProblems );
                _patientProblemscoll.Commit( dbClient );
                return _patientProblems.UniqID;
            }
        }


        /// <summary>
        /// Adds one diagnosis to an encounter. The collection is bound to encounterID at
        /// construction and the entity's EncID is set to the same value, so the row matches its
        /// collection. No ID is returned and no enterprise ID is set on this entity.
        /// </summary>
        public static void AddEncounterDiagnosis( AgentInfo agentInfo, Guid personID, Guid encounterID )
        {
            using ( var dbClient = CreateDBHelpersDatabaseClient() )
            {
                var _EncounterDiagnosiscoll = new EncounterDiagnosisCollection( agentInfo, encounterID );
                EncounterDiagnosis _EncounterDiagnosis = _EncounterDiagnosiscoll.New();

                _EncounterDiagnosis.PracticeID = "0001";
                _EncounterDiagnosis.PersonID = personID;
                _EncounterDiagnosis.EncID = encounterID;
                // The code here is written "787.2" and the description matches the one used by
                // AddPatientDiagnosis2.
                _EncounterDiagnosis.ICD9CodeID = "787.2";
                _EncounterDiagnosis.ICD9CodeDesc = "dysphagia";

                _EncounterDiagnosiscoll.AddToCollection( _EncounterDiagnosis );
                _EncounterDiagnosiscoll.Commit( dbClient );
            }
        }


        /// <summary>
        /// Overload that attaches the payer named "UnitTests Payer", resolved by name in the
        /// overload below.
        /// </summary>
        public static void AddEncounterPayer( AgentInfo agentInfo, Guid personID, Guid personPayer, Guid encounterID )
        {
            AddEncounterPayer(agentInfo, personID, personPayer, encounterID, "UnitTests Payer");
        }

        /// <summary>
        /// Links a person payer to an encounter: it looks up the payer ID by name, then inserts one
        /// EncounterPayer with the person as both patient and insured.
        /// </summary>
        public static void AddEncounterPayer( AgentInfo agentInfo, Guid personID, Guid personPayer, Guid encounterID, string payerName)
        {
            using ( var dbClient = CreateDBHelpersDatabaseClient() )
            {
                // GetPayerID takes only the name, not dbClient, so the lookup does not go through
                // this client.
                var payerID = GetPayerID(payerName);

                var encounterPayerCollection = new EncounterPayerCollection( encounterID, agentInfo );
                EncounterPayer encounterPayer = encounterPayerCollection.New();

                encounterPayer.EnterpriseID = "00001";
                encounterPayer.PracticeID = "0001";
                encounterPayer.PersonID = personID;
                // InsuredPersonID is set equal to PersonID, so the patient is recorded as their
                // own insured.
                encounterPayer.InsuredPersonID = personID;
                encounterPayer.EncId = encounterID;
                encounterPayer.PersonPayerID = personPayer;
                encounterPayer.PayerID = payerID;
                // COB is fixed at 1, so calling this twice for one encounter adds two payer rows
                // that both carry COB 1.
                encounterPayer.COB = 1;
                // The audit fields CreatedBy and ModifiedBy are set explicitly to 0.
                encounterPayer.CreatedBy = 0;
                encounterPayer.ModifiedBy = 0;


                encounterPayerCollection.AddToCollection( encounterPayer );
                encounterPayerCollection.Commit( dbClient );
            }
        }


        /// <summary>
        /// Inserts a resolved procedure with service item and CPT-4 code "95060", two diagnosis
        /// codes and one modifier. When deleted is true the row is written with DeleteInd "Y".
        /// </summary>
        public static Guid AddPatientProcedure( AgentInfo agentInfo, Guid personID, Guid encounterID, bool deleted = false )
        {
            using ( var dbClient = CreateDBHelpersDatabaseClient() )
            {
                
                var _Procedurecoll = new ProcedureCollection( agentInfo );
                Procedure _Procedure = _Procedurecoll.New();

                _Procedure.EnterpriseId = "00001";
                _Procedure.PracticeId = "0001";
                _Procedure.PersonId = personID;
                _Procedure.EncID = encounterID;
                _Procedure.ServiceItemId = "95060"; // this must match to an id in the LibraryProcedure table
                // CPT4CodeId repeats ServiceItemId; this helper keeps them equal.
                _Procedure.CPT4CodeId = "95060";
                // Units of 1 and PlaceOfService "11" are the same in every procedure helper here.
                _Procedure.Units = 1;
                _Procedure.PlaceOfService = "11";
                _Procedure.ServiceItemLibId = new Guid( "70467399-07C4-4783-A0AB-E8111B04462E" );
                _Procedure.DiagnosisCodeId1 = "7871";
                _Procedure.DiagnosisCodeId2 = "7872";
                // Both diagnosis library GUIDs point at the same entry even though the two
                // diagnosis codes differ.
                _Procedure.DiagnosisCodeLibId1 = new Guid( "8D667131-BC34-4F0D-B1B2-64BA2AE72CF4" );
                _Procedure.DiagnosisCodeLibId2 = new Guid( "8D667131-BC34-4F0D-B1B2-64BA2AE72CF4" );
                // SuppressBillingInd "N" and AcceptAssignInd "Y" are the same fixed flags in every
                // procedure helper in this file.
                _Procedure.SuppressBillingInd = "N";
                _Procedure.ServiceItemDesc = "Eye allergy tests";
                
                // "20071115" sorts five days after the service date "20071110", so the resolved
                // date follows the service date.
                _Procedure.DateResolved = "20071115";
                _Procedure.ServiceDate = "20071110";
                _Procedure.AcceptAssignInd = "Y";
                // LocationId and ProviderId are class-level members, so the location and provider
                // stored here are whatever those hold at call time.
                _Procedure.LocationId = LocationId;
                _Procedure.ProviderId = ProviderId;
                _Procedure.Tooth = "A";
                _Procedure.ModifierId1 = "LA";
                // Only the true case assigns DeleteInd; with false the stored value is the
                // entity's default.
                if ( deleted )
                {
                    _Procedure.DeleteInd = "Y";
                }

                _Procedurecoll.AddToCollection( _Procedure );
                _Procedurecoll.Commit( dbClient );
                return _Procedure.UniqId;
            }
        }

        /// <summary>
        /// Inserts a procedure with code "93650", one diagnosis code, an earlier service date than
        /// the other procedure helpers and no DateResolved.
        /// </summary>
        public static Guid AddPatientProcedureForExclusion( AgentInfo agentInfo, Guid personID, Guid encounterID )
        {
            using ( var dbClient = CreateDBHelpersDatabaseClient() )
            {
                
                var _Procedurecoll = new ProcedureCollection( agentInfo );
                Procedure _Procedure = _Procedurecoll.New();

                _Procedure.EnterpriseId = "00001";
                _Procedure.PracticeId = "0001";
                _Procedure.PersonId = personID;
                _Procedure.EncID = encounterID;
                _Procedure.ServiceItemId = "93650"; // this must match to an id in the LibraryProcedure table
                _Procedure.CPT4CodeId = "93650";
                _Procedure.Units = 1;
                _Procedure.PlaceOfService = "11";
                _Procedure.ServiceItemLibId = new Guid( "00CB861F-B72F-47B9-8BAD-669ED330B3E2" );
                _Procedure.DiagnosisCodeId1 = "66411";
                // The second diagnosis code is an empty string, while its library GUID is still
                // set to the same value as the first.
                _Procedure.DiagnosisCodeId2 = "";
                _Procedure.DiagnosisCodeLibId1 = new Guid( "7193C8FC-6D05-4BF0-933D-083B09680C7B" );
                _Procedure.DiagnosisCodeLibId2 = new Guid( "7193C8FC-6D05-4BF0-933D-083B09680C7B" );
                _Procedure.SuppressBillingInd = "N";
                _Procedure.ServiceItemDesc = "Ablate heart dysrhythm focust";
                _Procedure.ServiceDate = "20031119";
                _Procedure.AcceptAssignInd = "Y";
                _Procedure.LocationId = LocationId;
                _Procedure.ProviderId = ProviderId;
                _Procedure.Tooth = "A";
                _Procedure.ModifierId1 = "LA";

                _Procedurecoll.AddToCollection( _Procedure );
                _Procedurecoll.Commit( dbClient );

                return _Procedure.UniqId;
            }
        }

        /// <summary>
        /// Variant of AddPatientProcedure that takes the service item code, CPT-4 code and
        /// description from a CodingSystemCode and keeps every other field as in the fixed "95060"
        /// helper. Per the note below, code.Code has to match a LibraryProcedure entry.
        /// </summary>
        public static Guid AddPatientProcedure( AgentInfo agentInfo, Guid personID, Guid encounterID, CodingSystemCode code )
        {
            using ( var dbClient = CreateDBHelpersDatabaseClient() )
            {
                
                
                var _Procedurecoll = new ProcedureCollection( agentInfo );
                Procedure _Procedure = _Procedurecoll.New();

                _Procedure.EnterpriseId = "00001";
                _Procedure.PracticeId = "0001";
                _Procedure.PersonId = personID;
                _Procedure.EncID = encounterID;
                _Procedure.ServiceItemId = code.Code; // this must match to an id in the LibraryProcedure table
                _Procedure.ServiceItemDesc = code.DisplayName;
                _Procedure.CPT4CodeId = code.Code;
                _Procedure.Units = 1;
                _Procedure.PlaceOfService = "11";
                _Procedure.ServiceItemLibId = new Guid( "70467399-07C4-4783-A0AB-E8111B04462E" );
                _Procedure.DiagnosisCodeId1 = "7871";
                _Procedure.DiagnosisCodeId2 = "7872";
                _Procedure.DiagnosisCodeLibId1 = new Guid( "8D667131-BC34-4F0D-B1B2-64BA2AE72CF4" );
                _Procedure.DiagnosisCodeLibId2 = new Guid( "8D667131-BC34-4F0D-B1B2-64BA2AE72CF4" );
                _Procedure.SuppressBillingInd = "N";
                _Procedure.DateResolved = "20071115";
                _Procedure.ServiceDate = "20071110";
                _Procedure.AcceptAssignInd = "Y";
                _Procedure.LocationId = LocationId;
                _Procedure.ProviderId = ProviderId;
                _Procedure.Tooth = "A";
                _Procedure.ModifierId1 = "LA";

                _Procedurecoll.AddToCollection( _Procedure );
                _Procedurecoll.Commit( dbClient );

                return _Procedure.UniqId;
            }
        }

        /// <summary>
        /// Inserts a procedure with code "95933" described as "Blink reflex test"; it sets no
        /// DateResolved and no Amount.
        /// </summary>
        public static Guid AddPatientProcedure2( AgentInfo agentInfo, Guid personID, Guid encounterID )
        {
            using ( var dbClient = CreateDBHelpersDatabaseClient() )
            {
                
                var _Procedurecoll = new ProcedureCollection( agentInfo );
                Procedure _Procedure = _Procedurecoll.New();

                _Procedure.EnterpriseId = "00001";
                _Procedure.PracticeId = "0001";
                _Procedure.PersonId = personID;
                _Procedure.EncID = encounterID;
                _Procedure.ServiceItemId = "95933"; // this must match to an id in the LibraryProcedure table
                _Procedure.CPT4CodeId = "95933";
                _Procedure.Units = 1;
                _Procedure.PlaceOfService = "11";
                _Procedure.ServiceItemLibId = new Guid( "70467399-07C4-4783-A0AB-E8111B04462E" );
                _Procedure.DiagnosisCodeId1 = "7871";
                _Procedure.DiagnosisCodeId2 = "7872";
                _Procedure.DiagnosisCodeLibId1 = new Guid( "8D667131-BC34-4F0D-B1B2-64BA2AE72CF4" );
                _Procedure.DiagnosisCodeLibId2 = new Guid( "8D667131-BC34-4F0D-B1B2-64BA2AE72CF4" );
                _Procedure.SuppressBillingInd = "N";
                _Procedure.ServiceItemDesc = "Blink reflex test";                
                
                _Procedure.ServiceDate = "20071110";
                _Procedure.AcceptAssignInd = "Y";
                _Procedure.LocationId = LocationId;
                _Procedure.ProviderId = ProviderId;
                _Procedure.Tooth = "A";
                _Procedure.ModifierId1 = "LA";

                _Procedurecoll.AddToCollection( _Procedure );
                _Procedurecoll.Commit( dbClient );

                return _Procedure.UniqId;
            }
        }

        /// <summary>
        /// Same code "95060" as AddPatientProcedure, but with the other service item and diagnosis
        /// library GUIDs and an Amount of 10.0.
        /// </summary>
        public static Guid AddPatientProcedure3( AgentInfo agentInfo, Guid personID, Guid encounterID )
        {
            using ( var dbClient = CreateDBHelpersDatabaseClient() )
            {
               
                var _Procedurecoll = new ProcedureCollection( agentInfo );
                Procedure _Procedure = _Procedurecoll.New();

                _Procedure.EnterpriseId = "00001";
                _Procedure.PracticeId = "0001";
                _Procedure.PersonId = personID;
                _Procedure.EncID = encounterID;
                _Procedure.ServiceItemId = "95060"; // this must match to an id in the LibraryProcedure table
                _Procedure.CPT4CodeId = "95060";
                _Procedure.Units = 1;
                _Procedure.PlaceOfService = "11";
                _Procedure.ServiceItemLibId = new Guid( "00CB861F-B72F-47B9-8BAD-669ED330B3E2" );
                _Procedure.DiagnosisCodeId1 = "7871";
                _Procedure.DiagnosisCodeId2 = "7872";
                _Procedure.DiagnosisCodeLibId1 = new Guid( "7193C8FC-6D05-4BF0-933D-083B09680C7B" );
                _Procedure.DiagnosisCodeLibId2 = new Guid( "7193C8FC-6D05-4BF0-933D-083B09680C7B" );
                _Procedure.SuppressBillingInd = "N";
                _Procedure.ServiceItemDesc = "Eye allergy tests";
                
                _Procedure.DateResolved = "20071115";
                _Procedure.ServiceDate = "20071110";
                _Procedure.AcceptAssignInd = "Y";
                _Procedure.LocationId = LocationId;
                _Procedure.ProviderId = ProviderId;
                _Procedure.Tooth = "A";
                _Procedure.ModifierId1 = "LA";
                // Only AddPatientProcedure3 and AddPatientProcedure4 assign Amount; the other
                // procedure helpers leave it at the entity's default.
                _Procedure.Amount = 10.0;

                _Procedurecoll.AddToCollection( _Procedure );
                _Procedurecoll.Commit( dbClient );
                return _Procedure.UniqId;
            }
        }

        /// <summary>
        /// Inserts a procedure whose service date is a week after the current local date, with no
        /// DateResolved.
        /// </summary>
        public static Guid AddPatientFutureProcedure( AgentInfo agentInfo, Guid personID, Guid encounterID )
        {
            using ( var dbClient = CreateDBHelpersDatabaseClient() )
            {
                
                
                var _Procedurecoll = new ProcedureCollection( agentInfo );
                Procedure _Procedure = _Procedurecoll.New();

                _Procedure.EnterpriseId = "00001";
                _Procedure.PracticeId = "0001";
                _Procedure.PersonId = personID;
                _Procedure.EncID = encounterID;
                _Procedure.ServiceItemId = "95060"; // this must match to an id in the LibraryProcedure table
                _Procedure.CPT4CodeId = "95060";
                _Procedure.Units = 1;
                _Procedure.PlaceOfService = "11";
                _Procedure.ServiceItemLibId = new Guid( "70467399-07C4-4783-A0AB-E8111B04462E" );
                _Procedure.DiagnosisCodeId1 = "7871";
                _Procedure.DiagnosisCodeId2 = "7872";
                _Procedure.DiagnosisCodeLibId1 = new Guid( "8D667131-BC34-4F0D-B1B2-64BA2AE72CF4" );
                _Procedure.DiagnosisCodeLibId2 = new Guid( "8D667131-BC34-4F0D-B1B2-64BA2AE72CF4" );
                _Procedure.SuppressBillingInd = "N";
                _Procedure.ServiceItemDesc = "Eye allergy tests";
                // DateTime.Now is local time, and the result is formatted as an eight-digit
                // yyyyMMdd string like the fixed dates elsewhere. Because it is read at call time,
                // the stored date moves with the clock, and a run that crosses midnight between
                // seeding and checking sees the expected date shift by a day.
                _Procedure.ServiceDate = DateTime.Now.AddDays( 7 ).ToString( "yyyyMMdd" );
                _Procedure.AcceptAssignInd = "Y";
                _Procedure.LocationId = LocationId;
                _Procedure.ProviderId = ProviderId;
                _Procedure.Tooth = "A";
                _Procedure.ModifierId1 = "LA";

                _Procedurecoll.AddToCollection( _Procedure );
                _Procedurecoll.Commit( dbClient );
                return _Procedure.UniqId;
            }
        }

        /// <summary>
        /// Fills all eight diagnosis slots with codes "7871" through "7878", each pointing at the
        /// same library GUID, and adds a NationalDrugCode and an Amount, so every diagnosis pointer
        /// on the procedure is populated.
        /// </summary>
        public static Guid AddPatientProcedure4( AgentInfo agentInfo, Guid personID, Guid encounterID )
        {
            using ( var dbClient = CreateDBHelpersDatabaseClient() )
            {
                
                var _Procedurecoll = new ProcedureCollection( agentInfo );
                Procedure _Procedure = _Procedurecoll.New();

                _Procedure.EnterpriseId = "00001";
                _Procedure.PracticeId = "0001";
                _Procedure.PersonId = personID;
                _Procedure.EncID = encounterID;
                _Procedure.ServiceItemId = "95060"; // this must match to an id in the LibraryProcedure table
                _Procedure.CPT4CodeId = "95060";
                _Procedure.Units = 1;
                _Procedure.PlaceOfService = "11";
                _Procedure.ServiceItemLibId = new Guid( "00CB861F-B72F-47B9-8BAD-669ED330B3E2" );
                _Procedure.DiagnosisCodeId1 = "7871";
                _Procedure.DiagnosisCodeId2 = "7872";
                // Slot numbers line up with the code suffixes: slot 3 holds "7873" and slot 8
                // holds "7878".
                _Procedure.DiagnosisCodeId3 = "7873";
                _Procedure.DiagnosisCodeId4 = "7874";
                _Procedure.DiagnosisCodeId5 = "7875";
                _Procedure.DiagnosisCodeId6 = "7876";
                _Procedure.DiagnosisCodeId7 = "7877";
                _Procedure.DiagnosisCodeId8 = "7878";
                _Procedure.NationalDrugCode = "TestNDC";
                _Procedure.DiagnosisCodeLibId1 = new Guid( "7193C8FC-6D05-4BF0-933D-083B09680C7B" );
                _Procedure.DiagnosisCodeLibId2 = new Guid( "7193C8FC-6D05-4BF0-933D-083B09680C7B" );
                _Procedure.DiagnosisCodeLibId3 = new Guid( "7193C8FC-6D05-4BF0-933D-083B09680C7B" );
                _Procedure.DiagnosisCodeLibId4 = new Guid( "7193C8FC-6D05-4BF0-933D-083B09680C7B" );
                _Procedure.DiagnosisCodeLibId5 = new Guid( "7193C8FC-6D05-4BF0-933D-083B09680C7B" );
                _Procedure.DiagnosisCodeLibId6 = new Guid( "7193C8FC-6D05-4BF0-933D-083B09680C7B" );
                _Procedure.DiagnosisCodeLibId7 = new Guid( "7193C8FC-6D05-4BF0-933D-083B09680C7B" );
                _Procedure.DiagnosisCodeLibId8 = new Guid( "7193C8FC-6D05-4BF0-933D-083B09680C7B" );
                _Procedure.SuppressBillingInd = "N";
                _Procedure.ServiceItemDesc = "Eye allergy tests";
                
                _Procedure.DateResolved = "20071115";
                _Procedure.ServiceDate = "20071110";
                _Procedure.AcceptAssignInd = "Y";
                _Procedure.LocationId = LocationId;
                _Procedure.ProviderId = ProviderId;
                _Procedure.Tooth = "A";
                _Procedure.ModifierId1 = "LA";
                _Procedure.Amount = 10.0;

                _Procedurecoll.AddToCollection( _Procedure );
                _Procedurecoll.Commit( dbClient );
                return _Procedure.UniqId;
            }
        }

        /// <summary>
        /// Builds a procedure like AddPatientProcedure, but without CPT4CodeId and with fixed
        /// location and provider GUIDs in place of the class-level LocationId and ProviderId.
        /// </summary>
        public static Guid AddInvalidPatientProcedure( AgentInfo agentInfo, Guid personID, Guid encounterID )
        {
            // The client is built directly from an InstanceMgr named "DBHelpers" and the DSN,
            // login and password held by DBInfo.Instance, rather than through
            // CreateDBHelpersDatabaseClient.
            using ( var dbClient = new DatabaseClient( new InstanceMgr( "DBHelpers" ), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password ) )
            {
                
                var _Procedurecoll = new ProcedureCollection( agentInfo );
                Procedure _Procedure = _Procedurecoll.New();

                _Procedure.EnterpriseId = "00001";
                _Procedure.PracticeId = "0001";
                _Procedure.PersonId = personID;
                _Procedure.EncID = encounterID;
                _Procedure.ServiceItemId = "95060"; // this must match to an id in the LibraryProcedure table
                // CPT4CodeId is not assigned in this helper, so it keeps the entity's default.
                _Procedure.Units = 1;
                _Procedure.PlaceOfService = "11";
                _Procedure.ServiceItemLibId = new Guid( "70467399-07C4-4783-A0AB-E8111B04462E" );
                _Procedure.DiagnosisCodeId1 = "7871";
                _Procedure.DiagnosisCodeId2 = "7872";
                _Procedure.DiagnosisCodeLibId1 = new Guid( "8D667131-BC34-4F0D-B1B2-64BA2AE72CF4" );
                _Procedure.DiagnosisCodeLibId2 = new Guid( "8D667131-BC34-4F0D-B1B2-64BA2AE72CF4" );
                _Procedure.SuppressBillingInd = "N";
                _Procedure.ServiceItemDesc = "Eye allergy tests";
                
                _Procedure.DateResolved = "20071115";
                _Procedure.ServiceDate = "20071110";
                _Procedure.AcceptAssignInd = "Y";
                // Location and provider are fixed GUIDs here, so this row does not change with the
                // class-level LocationId and ProviderId.
                _Procedure.LocationId = new Guid( "635DC59B-E421-4AEB-9CC8-11C36CF1D6ED" );
                _Procedure.ProviderId = new Guid( "AD8F98EC-92E9-4E2C-9D50-E470A4CEB2D3" );
                _Procedure.Tooth = "A";
                _Procedure.ModifierId1 = "LA";

                _Procedurecoll.AddToCollection( _Procedure );
                _Procedurecoll.Commit( dbClient );
                // UniqId is read after Commit, as in the other procedure helpers.
                return _Procedure.UniqId;
            }
        }
    }
}

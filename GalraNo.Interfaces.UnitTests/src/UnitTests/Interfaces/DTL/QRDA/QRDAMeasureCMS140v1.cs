/*
 * Supplies one measure's test data to QRDAMeasureTester by overriding its members: measure
 * identifiers, NDC and allergy ids, expected diagnosis, problem, procedure and medication codes,
 * patient names, and a set of custom-data codes. AddCustomPatientData writes extra rows for
 * patientPersonId through DBHelpers, and RemoveCustomPatientData deletes those same four kinds of
 * data by patient. The single test here searches qrdaDom for every code and value set pair listed
 * in CustomDataCodes, so each pair must appear somewhere in the generated document's entries.
 */
using System;
using System.Linq;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using NUnit.Framework;
using GalraNo.Interfaces.UnitTest;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS140v1:QRDAMeasureTester
    {
       
        protected Guid patientProcedureId;
        /// <summary>
        /// Fails if any code and value set pair from CustomDataCodes is missing from the section
        /// entries of qrdaDom; pairs are checked one by one, so the message names the first one
        /// missing.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // A subclass that returns null has nothing to check, so the test passes without
            // touching qrdaDom.
            if (CustomDataCodes == null)
            {
                return;
            }
            foreach (CodingSystemCode code in CustomDataCodes)
            {
               
                // A code with several value set ids needs a match for each id, and a code with an
                // empty ValueSetIds array adds no assertion.
                foreach (string valueSetId in code.ValueSetIds)
                {
                    Assert.GreaterOrEqual(
                      qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", code.Code, code.CodingSystem.Identifier, valueSetId)).Count,
                      1,
                      string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", code.Code, code.CodingSystem.Identifier, valueSetId));
                }
            }           

        }
        #region IQrda Members

        public override Guid MeasureId
        {
            get
            {
                // A new Guid is parsed from the same constant on every read, so the value is fixed
                // for this measure.
                return new Guid("8a4d92b2-397a-48d2-0139-b0a6a11f2da5");
            }
        }

        public override string[] NdcId
        {
            // The NDC ids are kept as strings so their leading zeros survive.
            get { return new[] {"00074334603", "00093078405"}; }
        }
        public override string[] AllergyIds
        { 
            get { return new []{"4826"}; }
        }


        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
				// The entries come in ICD-9 and ICD-10 pairs that share a value set: 174.0 and
				// C50.011 share .389, and 197.0 and C78.00 share .447. The same two value sets
				// show up again on SNOMED problems below.
				return new[] { new CodingSystemCode() { Code = "174.0", DisplayName = "Malignant neoplasm of nipple and areola of female breast", CodingSystem = CodingSystem.Icd9, ValueSetIds = new [] { "2.16.840.1.113883.3.526.3.389" } },
                  new CodingSystemCode() { Code = "C50.011", DisplayName = "Malignant neoplasm of nipple and areola, right female breast", CodingSystem = CodingSystem.Icd10, ValueSetIds = new [] { "2.16.840.1.113883.3.526.3.389" } },
				new CodingSystemCode() {Code = "197.0", DisplayName = "Secondary malignant neoplasm of lung", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.447"}},
                  new CodingSystemCode() {Code = "C78.00", DisplayName = "Secondary malignant neoplasm of unspecified lung", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.447"}}
                  };
            }
        }

        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                // Every entry is a SNOMED CT code, and each array getter builds a fresh array, so
                // a caller that changes the result does not affect later reads.
                return new[] {
                                  new CodingSystemCode() {Code = "293790002", DisplayName = "Tamoxifen allergy (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1317" } },
                                  new CodingSystemCode() {Code = "109886000", DisplayName = "Overlapping malignant neoplasm of female breast (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.389"}},
                                  new CodingSystemCode() {Code = "416053008", DisplayName = "Estrogen receptor positive tumor (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.1303"}},
                                  new CodingSystemCode() {Code = "292248002", DisplayName = "Tamoxifen adverse reaction (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.1318"}},
                                  new CodingSystemCode() {Code = "188462001", DisplayName = "Secondary malignant neoplasm of brain and spinal cord (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.447"}}
                              };
            }
        }

        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                // Several value sets are covered twice, once with a CPT-4 code and once with a
                // SNOMED CT code: 96401 and 265760000 share .485, and 10226009 and 77435 share
                // .1339.
                return new[]
                           {
                              new CodingSystemCode() {Code = "99201", DisplayName = "Office or other outpatient visit for the evaluation", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[] {"2.16.840.1.113883.3.464.1003.101.12.1001"}},
                              new CodingSystemCode() {Code = "58720", DisplayName = "Salpingo-oophorectomy, complete or partial, unilateral or bilateral (separate procedure)", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.471"}},
                              new CodingSystemCode() {Code = "96401", DisplayName = "Chemotherapy administration, subcutaneous or intramuscular", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.485"}},
                              new CodingSystemCode() {Code = "265760000", DisplayName = "Intravenous chemotherapy (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.485"}},
                              new CodingSystemCode() {Code = "10226009", DisplayName = "Disposal of radioactive source (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.1339"}},
                              new CodingSystemCode() {Code = "77435", DisplayName = "Stereotactic radiation treatment management of cranial lesion(s)", CodingSystem = CodingSystem.Cpt4, ValueSetIds= new[] {"2.16.840.1.113883.3.526.3.1339"} }
                          };
            }
        }

        public override CodingSystemCode[] PatientMedication
        {
            get
            {
                // RxNorm codes for the two medications, each in its own value set.
                return new[] { new CodingSystemCode() { Code = "1115467", CodingSystem = CodingSystem.RxNorm, DisplayName = "1.5 ML Leuprolide Acetate 30 MG/ML Prefilled Syringe", ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1316" } },
                         new CodingSystemCode() { Code = "198240", CodingSystem = CodingSystem.RxNorm, DisplayName = "Tamoxifen 10 MG Oral Tablet", ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1315" } } };
            }
        }

        public override CodingSystemCode[] PatientLabResults
        {
            get
            {
                return null;
            }
        }
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                // The DisplayName is empty, but the test reads only Code, CodingSystem.Identifier
                // and ValueSetIds. Code 116783008 is the value passed to every
                // AddProcToCancerTypeTable call below.
                return new[] {  new CodingSystemCode() {Code = "116783008", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds= new[] {"2.16.840.1.113883.3.526.3.1098"} }
                                  };
            }
        }

        /// <summary>
        /// All rows go to the same patient, with the same "0001" argument and encounterId1, so
        /// RemoveCustomPatientData can clear them by patient alone.
        /// </summary>
        public override void AddCustomPatientData()
        {
            // 265760000 here and 10226009 on the next line are the same codes listed in
            // PatientProcedures.
            DBHelpers.AddProToHistoriesMaster(agentInfo, patientPersonId, "0001", encounterId1, "265760000", "code_surgical_management");
            DBHelpers.AddProToHPIOncFollowupTable(agentInfo, patientPersonId, "0001", encounterId1, "10226009");
            // 428024001 does not appear in any of this class's expected code arrays.
            DBHelpers.AddClinicalTrialInfo(agentInfo, patientPersonId, "0001", encounterId1, "428024001", "txt_research_code_value");
            // Eighteen cancer-type rows follow, all carrying 116783008 with a different fifth
            // argument. Only this first call passes a last argument, 433431000124101, which is
            // also the fifth argument of a later call; every other call passes null.
            DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "433371000124106", string.Empty, "433431000124101");
           DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "369895002", string.Empty, null);
            DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "369897005", string.Empty, null);
            DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "369898000", string.Empty, null);
            DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "433391000124107", string.Empty, null);
            DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "433381000124109", string.Empty, null);
            DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "369900003", string.Empty, null);
            DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "369901004", string.Empty, null);
            DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "433401000124109", string.Empty, null);
            DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "433441000124106", string.Empty, null);
            DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "433451000124108", string.Empty, null);
            DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "433421000124104", string.Empty, null);
            DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "433431000124101", string.Empty, null);
            DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "373159004", string.Empty, null);
            DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "373160009", string.Empty, null);
            DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "373161008", string.Empty, null);
            DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "373157002", string.Empty, null);
            DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "433411000124107", string.Empty, null);
          
        }

        /// <summary>
        /// Each helper takes only agentInfo and patientPersonId, so one call clears every row of
        /// its kind for the patient, including all eighteen cancer-type rows.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            DBHelpers.RemoveProcFromCancerTable(agentInfo, patientPersonId);
            DBHelpers.ClearHistoriesMaster(agentInfo, patientPersonId);
            DBHelpers.RemoveProToHPIOncFollowupTable(agentInfo,patientPersonId);
            DBHelpers.RemoveClinicalTrialInfo(agentInfo, patientPersonId);
        }

        #endregion

        public override string[] PatientNames
        {
            get
            {
                // Four names in the exact "LAST ,FIRST" form, with a space before the comma.
                return new []{"TESTPATIENT ,ALPHA","TESTPATIENT ,BRAVO","TESTPATIENT ,CHARLIE","TESTPATIENT ,DELTA"};
            }
        }

        public override string MeasureMatId
        {
            get { return "140"; }
        }




    }
}

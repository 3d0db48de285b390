/*
 * Supplies fixture data for a second QRDA measure test: value-set-tagged diagnoses, problems,
 * procedures and custom codes, a measure GUID, an ID string and patient names, with medication and
 * lab results set to null. AddCustomPatientData writes all eight custom codes for the inherited
 * patient and encounter. One SNOMED procedure goes to the FTS table, one goes to the history
 * table, and the six LOINC codes are added as functional statuses. RemoveCustomPatientData clears
 * those three stores by patient, and the test checks that the inherited qrdaDom carries every
 * custom code with its value set.
 */
using System;
using System.Linq;
using GalraNo.Interfaces.Common;
using NUnit.Framework;

using DBHelpers = GalraNo.Interfaces.UnitTest.DBHelpers;


namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS66v2 : QRDAMeasureTester
    {
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                // One ICD-9 and one ICD-10 code share a single value set ID, the same ID that the
                // first SNOMED CT problem below uses.
                return new CodingSystemCode[]
                {
                    new CodingSystemCode { Code = "808.0", CodingSystem = CodingSystem.Icd9, DisplayName="Closed fracture of acetabulum", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.113.12.1037" } },
                    new CodingSystemCode { Code = "S32.301A", CodingSystem = CodingSystem.Icd10, DisplayName="Unspecified fracture of right ilium, initial encounter for closed fracture", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.113.12.1037" } },
                };
            }
        }

        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                // The first problem shares its value set ID with both diagnoses; the second
                // problem's ID appears nowhere else in this class.
                return new CodingSystemCode[]
                {
                    new CodingSystemCode { Code= "111643005", CodingSystem = CodingSystem.SnomedCt, DisplayName="Open fracture of patella (disorder)", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.113.12.1037" } },
                    new CodingSystemCode { Code= "428351000124105", CodingSystem = CodingSystem.SnomedCt, DisplayName="Severe dementia (disorder)", ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.1025" } },
                };
            }
        }

        public override CodingSystemCode[] PatientMedication
        {
            get
            {
                // This returns null rather than an empty array, the same way the custom-data test
                // below treats an absent list.
                return null;
            }
        }

        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                // Three CPT-4 codes, each with its own value set ID; the third ID, ending .1007,
                // is shared with the knee replacement entry in CustomDataCodes.
                return new CodingSystemCode[]
                {
                    new CodingSystemCode { Code = "99201", CodingSystem = CodingSystem.Cpt4, DisplayName="Office or other outpatient visit for the evaluation and management of a new patient", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1001" } },
                    new CodingSystemCode { Code = "99241", CodingSystem = CodingSystem.Cpt4, DisplayName="Office consultation for a new or established patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are self limited or minor. Typically, 15 minutes are spent face-to-face with the patient and/or family", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1008" } },
                    new CodingSystemCode { Code = "27447", CodingSystem = CodingSystem.Cpt4, DisplayName="Arthroplasty, knee, condyle and plateau; medial AND lateral compartments with or without patella resurfacing (total knee arthroplasty)", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.198.12.1007" } },
                };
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
                // Eight codes: two SNOMED CT procedures and six LOINC functional status items. The
                // six LOINC items all use one value set ID, so the test makes eight assertions,
                // six of them against that same ID.
                return new CodingSystemCode[]
                {
                    new CodingSystemCode { Code = "12843005", CodingSystem = CodingSystem.SnomedCt,DisplayName="Subsequent hospital visit by physician (procedure)", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1048"} },
                    new CodingSystemCode { Code = "179344006", CodingSystem = CodingSystem.SnomedCt,DisplayName="Primary cemented total knee replacement (procedure)", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.198.12.1007"} },
                    new CodingSystemCode { Code = "71955-9", CodingSystem = CodingSystem.Loinc,DisplayName="PROMIS-29 - sleep disturbance - T score", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.118.12.1030"} },
                    new CodingSystemCode { Code = "71956-7", CodingSystem = CodingSystem.Loinc,DisplayName="PROMIS-29 - sleep disturbance - raw score", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.118.12.1030"} },
                    new CodingSystemCode { Code = "71957-5", CodingSystem = CodingSystem.Loinc,DisplayName="PROMIS-29 - satisfaction with participation in social roles - T score", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.118.12.1030"} },
                    new CodingSystemCode { Code = "71960-9", CodingSystem = CodingSystem.Loinc,DisplayName="PROMIS-29 - physical function - raw score- raw score", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.118.12.1030"} },
                    new CodingSystemCode { Code = "71961-7", CodingSystem = CodingSystem.Loinc,DisplayName="PROMIS-29 - pain interference - T score", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.118.12.1030"} },
                    new CodingSystemCode { Code = "71962-5", CodingSystem = CodingSystem.Loinc,DisplayName="PROMIS-29 - pain interference - raw score", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.118.12.1030"} },
                };
            }
        }

        public override void AddCustomPatientData()
        {
            // Each custom code reaches the database once: 12843005 through the FTS table here,
            // 179344006 as a history row, and the six LOINC codes in the single call below.
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "12843005", "SNOMED");
            DBHelpers.AddProToHistoriesMaster(agentInfo, patientPersonId, "0001", encounterId1, "179344006", "code_surgical_management");

            // The six non-empty code arguments are exactly the six LOINC entries of
            // CustomDataCodes; the argument between 71955-9 and 71956-7 is an empty string, not a
            // code.
            DBHelpers.AddFunctionalStatuses(agentInfo, patientPersonId, "0001", encounterId1, "71955-9", "", "71956-7", "71957-5", "71960-9", "71961-7", "71962-5");
        }
        public override void RemoveCustomPatientData()
        {
            // Each call takes only the patient ID. Between them, the three calls cover the FTS
            // table, the history table and the functional statuses that AddCustomPatientData
            // fills.
            DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
            DBHelpers.ClearHistoriesMaster(agentInfo, patientPersonId);
            DBHelpers.RemoveFunctionalStatuses(agentInfo, patientPersonId);
        }

        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // The getter always returns an array in this class, so this early return applies only
            // to a subclass that returns null.
            if (CustomDataCodes == null) return;

            foreach (var codeSystemCode in CustomDataCodes)
            {
                // With one value set ID per entry, the eight custom codes produce eight
                // assertions; a code listed under several IDs would be checked once for each ID.
                foreach (var valueSetId in codeSystemCode.ValueSetIds)
                {
                    // This passes when at least one element under a section entry carries the same
                    // code, the Identifier of the coding system and an sdtc:valueSet attribute
                    // equal to the ID. The failure message names the triple that was not found.
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", codeSystemCode.Code, codeSystemCode.CodingSystem.Identifier, valueSetId)).Count, 1, string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", codeSystemCode.Code, codeSystemCode.CodingSystem.Identifier, valueSetId));
                }
            }
        }
        public override Guid MeasureId
        {
            get
            {
                // The GUID is parsed from a fixed string, so each call yields an equal value,
                // distinct from the GUIDs in the other measure classes here.
                return new Guid("40280381-3d61-56a7-013e-8b8f87f64d63");
            }
        }

        public override string[] PatientNames
        {
            get
            {
                // Four names in the same surname, space, comma, given-name form.
                return new string[]
                {
                 "Cortez ,Maurice","Jenkins ,John", "Mills ,Max", "Mills ,Curtis"
                };
            }
        }

        public override string MeasureMatId
        {
            get { return "66"; }
        }
    }
}

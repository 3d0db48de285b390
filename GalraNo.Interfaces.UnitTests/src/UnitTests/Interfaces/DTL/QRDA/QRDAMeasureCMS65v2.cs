/*
 * Supplies fixture data for one QRDA measure test: coded diagnoses, problems, procedures and
 * custom codes, each tagged with the value set IDs it should carry, plus a measure GUID, an ID
 * string and a list of patient names. AddCustomPatientData writes rows for all four custom codes
 * through DBHelpers, using the inherited agent, patient and encounter IDs. RemoveCustomPatientData
 * clears the same three stores by patient. The one test walks CustomDataCodes and asserts that the
 * inherited qrdaDom holds a matching element for every code and value set pair, so the codes
 * inserted and the codes listed must stay in step.
 */
using System;
using System.Linq;
using GalraNo.Interfaces.Common;
using NUnit.Framework;

using GalraNo.Interfaces.UnitTest;
using DBHelpers = GalraNo.Interfaces.UnitTest.DBHelpers;


namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    /// <summary>
    /// Each array getter here builds a new array, or returns null, on every call, so a change a
    /// caller makes to one result does not carry over to the next read.
    /// </summary>
    public class QRDAMeasureCMS65v2 : QRDAMeasureTester
    {
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                // Three ICD-9/ICD-10 pairs; both codes in a pair carry the same single value set
                // ID, so each of the three IDs appears under two coding systems.
                return new CodingSystemCode[]
                {
                    new CodingSystemCode { Code = "585.6", CodingSystem = CodingSystem.Icd9, DisplayName="End stage renal disease", ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.353" } },
                    new CodingSystemCode { Code = "N18.6", CodingSystem = CodingSystem.Icd10,DisplayName="End stage renal disease", ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.353" } },
                    new CodingSystemCode { Code = "633.11", CodingSystem = CodingSystem.Icd9,DisplayName="Tubal pregnancy with intrauterine pregnancy", ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.378" } },
                    new CodingSystemCode { Code = "O00.1", CodingSystem = CodingSystem.Icd10,DisplayName="Tubal pregnancy", ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.378" } },
                    new CodingSystemCode { Code = "401.0", CodingSystem = CodingSystem.Icd9,DisplayName="Malignant essential hypertension", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.104.12.1016" } },
                    new CodingSystemCode { Code = "I10", CodingSystem = CodingSystem.Icd10,DisplayName="Essential (primary) hypertension", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.104.12.1016" } },
                };
            }
        }

        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                // Each SNOMED CT problem reuses one of the three value set IDs from
                // ActivePatientDiagnoses, one problem per ID.
                return new CodingSystemCode[]
                {
                    new CodingSystemCode { Code = "236435004", CodingSystem = CodingSystem.SnomedCt,DisplayName="End stage renal failure on dialysis (disorder)", ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.353" } },
                    new CodingSystemCode { Code = "102872000", CodingSystem = CodingSystem.SnomedCt,DisplayName="Pregnancy on oral contraceptive (finding)", ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.378" } },
                    new CodingSystemCode { Code = "10725009", CodingSystem = CodingSystem.SnomedCt,DisplayName="Benign hypertension (disorder)", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.104.12.1016" } },
                };
            }
        }

        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                // These four value set IDs are the same four used by PatientProcedures, one each,
                // and AddCustomPatientData inserts all four codes: three as history rows and the
                // first one through the FTS table.
                return new CodingSystemCode[]
                {
                    new CodingSystemCode { Code = "12843005", CodingSystem = CodingSystem.SnomedCt,DisplayName="Subsequent hospital visit by physician (procedure)", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1056"} },
                    new CodingSystemCode { Code = "302497006", CodingSystem = CodingSystem.SnomedCt,DisplayName="Hemodialysis (procedure)", ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.1083"} },
                    new CodingSystemCode { Code = "14684005", CodingSystem = CodingSystem.SnomedCt,DisplayName="Peritoneal dialysis excluding cannulation (procedure)", ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.1084"} },
                    new CodingSystemCode { Code = "70536003", CodingSystem = CodingSystem.SnomedCt,DisplayName="Transplant of kidney (procedure)", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.109.12.1002"} },
                };
            }
        }

        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                 // CPT-4 codes whose value set IDs each match exactly one CustomDataCodes entry,
                 // for example 90951 and the hemodialysis custom code, which both use the ID
                 // ending .1083.
                 return new CodingSystemCode[]
                {
                    new CodingSystemCode { Code = "99202", CodingSystem = CodingSystem.Cpt4, DisplayName="Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are self limited or minor. Typically, 10 minutes are spent face-to-face with the patient and/or family.", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1056" } },
                    new CodingSystemCode { Code = "90951", CodingSystem = CodingSystem.Cpt4, DisplayName="End-stage renal disease (ESRD) related services monthly, for patients younger than 2 years of age to include monitoring for the adequacy of nutrition, assessment of growth and development, and counseling of parents; with 4 or more face-to-face visits by a physician or other qualified health care professional per month", ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.1083" } },
                    new CodingSystemCode { Code = "90945", CodingSystem = CodingSystem.Cpt4, DisplayName="Dialysis procedure other than hemodialysis (eg, peritoneal dialysis, hemofiltration, or other continuous renal replacement therapies), with single evaluation by a physician or other qualified health care professional", ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.1084" } },
                    new CodingSystemCode { Code = "50320", CodingSystem = CodingSystem.Cpt4, DisplayName="Donor nephrectomy (including cold preservation); open, from living donor", ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.109.12.1002" } },
                };
            }
        }
        
        public override CodingSystemCode[] PatientLabResults
        {
            get
            {
                // patient doesn't have any lab results codes assigned to him.
                return null;
            }
        }

        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // Returns early only when a subclass yields null; here the getter always returns a
            // four-element array, so the test continues. The getter runs again in the foreach, so
            // the null check and the loop see two separate arrays.
            if (CustomDataCodes == null) return;

            foreach (var codeSystemCode in CustomDataCodes)
            {
                // There is one assertion per code and value set pair; every entry here has one ID,
                // so 4 codes give 4 assertions. A null ValueSetIds would throw a
                // NullReferenceException at this foreach.
                foreach (var valueSetId in codeSystemCode.ValueSetIds)
                {
                    // The XPath searches every descendant of each section entry for an element
                    // whose code, codeSystem (the coding system's Identifier) and an attribute
                    // literally named sdtc:valueSet all match. Because name() compares the
                    // prefixed name, output that used a different prefix for that namespace would
                    // not match. GreaterOrEqual with 1 also passes when the element appears more
                    // than once.
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", codeSystemCode.Code, codeSystemCode.CodingSystem.Identifier, valueSetId)).Count, 1, string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", codeSystemCode.Code, codeSystemCode.CodingSystem.Identifier, valueSetId));
                }
            }
        }

        public override void AddCustomPatientData()
        {
            // These three calls cover the custom codes 302497006, 14684005 and 70536003, each with
            // the same category string and under encounterId1.
            DBHelpers.AddProToHistoriesMaster(agentInfo, patientPersonId, "0001", encounterId1, "302497006", "code_surgical_management");
            DBHelpers.AddProToHistoriesMaster(agentInfo, patientPersonId, "0001", encounterId1, "14684005", "code_surgical_management");
            DBHelpers.AddProToHistoriesMaster(agentInfo, patientPersonId, "0001", encounterId1, "70536003", "code_surgical_management");

            // No CustomDataCodes entry refers to this vital sign row, so the custom-data test does
            // not check it.
            DBHelpers.AddVitalSign(agentInfo, patientPersonId, "0001", encounterId1, "90", "150", "30", "");
            // 12843005 is the remaining custom code; it goes through the FTS table with the system
            // string SNOMED rather than into the history table.
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "12843005", "SNOMED");
        }
        public override void RemoveCustomPatientData()
        {
            // Each clear takes only the patient ID, with no encounter or code. Together the three
            // calls cover every store that AddCustomPatientData writes to.
            DBHelpers.ClearHistoriesMaster(agentInfo, patientPersonId);
            DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
            DBHelpers.RemoveVitalSign(agentInfo, patientPersonId);
        }

        public override Guid MeasureId
        {
            get
            {
                // The Guid is parsed from a fixed string, so every call returns an equal value.
                return new Guid("40280381-3e93-d1af-013e-a4caffef4684");
            }
        }

        public override string[] PatientNames
        {
            get
            {
                // Four names, each written as surname, space, comma, given name.
                return new string[]
                {
                    "CHAVEZ ,JEFFREY", "JOHNSTON ,LEON", "NEWMAN ,KEN", "PARKER ,MICHEAL"
                };
            }
        }

        public override string MeasureMatId
        {
            get
            {
                return "65";
            }
        }
    }
}

/*
 * Sets up one QRDA measure test on top of QRDAMeasureTester. Property overrides return the measure
 * GUID, the MAT id, the patient names and the procedure, lab and custom code lists, and leave
 * diagnoses and problems null. AddCustomPatientData writes extra history and FTS rows for the test
 * patient through DBHelpers, and RemoveCustomPatientData clears them. The test reads qrdaDom, the
 * agent's generated document, and requires each custom code to appear in an entry with its code
 * system and value set. The test relies on the inherited agentInfo, patientPersonId, encounterId1
 * and qrdaDom holding the test patient and that generated document.
 */
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using System;
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS124v2 : QRDAMeasureTester
    {
        public override void AddCustomPatientData()
        {
            // Records a procedure history row against the test patient's first encounter, tagged
            // with the surgical-management category string, for the agent to pick up.
            DBHelpers.AddProToHistoriesMaster(agentInfo, patientPersonId, "0001", encounterId1, "447771005", "code_surgical_management");
            // Adds a SNOMED procedure row whose code matches the code listed in CustomDataCodes,
            // so the custom-data test has an entry to find in the output. The two trailing
            // arguments are passed as null.
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "24293001", "SNOMED", null, null);
        }

        public override void RemoveCustomPatientData()
        {
            // Takes only the agent and the patient, not the codes added above, so this clear is
            // keyed on the patient alone.
            DBHelpers.ClearHistoriesMaster(agentInfo, patientPersonId);
            DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
        }

        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // A null CustomDataCodes would let the test pass with no assertions at all. The
            // override below returns a non-empty array, so the loops do run.
            if (CustomDataCodes != null)
            {
                foreach (var code in CustomDataCodes)
                {
                    // Each code and value-set pair is checked on its own. The two custom entries
                    // share code, code system and value set, so the same query is asserted twice.
                    foreach (var valueSetId in code.ValueSetIds)
                    {
                        // The XPath matches any descendant of a structured-body section entry
                        // whose code, codeSystem and sdtc:valueSet attributes all match.
                        // CodingSystem.Identifier supplies the codeSystem string. At least one
                        // match is required, and the failure message names the missing triple.
                        Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", code.Code, code.CodingSystem.Identifier, valueSetId)).Count, 1, string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", code.Code, code.CodingSystem.Identifier, valueSetId));
                    }
                }
            }
        }

        public override GalraNo.Interfaces.Common.CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                // Null here, as with ActivePatientProblems; this measure's data is carried by
                // PatientProcedures and PatientLabResults instead.
                return null;
            }
        }

        public override GalraNo.Interfaces.Common.CodingSystemCode[] ActivePatientProblems
        {
            get { return null; }
        }

        public override GalraNo.Interfaces.Common.CodingSystemCode[] PatientProcedures
        {
            get
            {
                // Every getter call builds a new array. Each entry pairs a CPT-4 code with exactly
                // one value-set OID.
                return new CodingSystemCode[]
					{
                  new CodingSystemCode() { Code = "99345", DisplayName = "Home visit for the evaluation and management of a new patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; and Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the patient is unstable or has developed a significant new problem requiring immediate physician attention. Typically, 75 minutes are spent face-to-face with the patient and/or family.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1016" } },
                  new CodingSystemCode() { Code = "58954", DisplayName = "Bilateral salpingo-oophorectomy with omentectomy, total abdominal hysterectomy and radical dissection for debulking; with pelvic lymphadenectomy and limited para-aortic lymphadenectomy", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.198.12.1014" } },
                  new CodingSystemCode() { Code = "99205", DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of moderate to high severity. Typically, 60 minutes are spent face-to-face with the patient and/or family.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1001" } },
                  new CodingSystemCode() { Code = "99395", DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; 18-39 years", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1025" } },
                  new CodingSystemCode() { Code = "99385", DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; 18-39 years", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1023" } },
					};
            }
        }

        public override GalraNo.Interfaces.Common.CodingSystemCode[] PatientLabResults
        {
            get
            {
                return new CodingSystemCode[]
					{
                  new CodingSystemCode() { Code = "33717-0", DisplayName = "Cytology Cervical or vaginal smear or scraping study", CodingSystem = CodingSystem.Loinc, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.108.12.1017" } },
					};
            }
        }

        public override Guid MeasureId
        {
            // The GUID is parsed from the literal on every read, and new Guid throws a
            // FormatException if the string is malformed.
            get { return new Guid("40280381-3d61-56a7-013e-669cbc034836"); }
        }

        public override string[] PatientNames
        {
            get { return new[] { "Fields ,Martha", "Greer ,Doris", "Hale ,Irene",
                    "Keller ,Joan",  "Lowe ,Ruth", "Norris ,Sylvia", "Quinn ,Edith" }; }
        }

        public override string MeasureMatId
        {
            get { return "124"; }
        }

        public override GalraNo.Interfaces.Common.CodingSystemCode[] CustomDataCodes
        {
            get
            {
                // Both entries differ only in DisplayName, which the test's XPath never compares.
                // Either one alone would satisfy the same check.
                return new CodingSystemCode[]{
						new CodingSystemCode{Code = "24293001", DisplayName = "Abdominal hysterectomy and excision of periuterine tissue (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.198.12.1014" } },
						new CodingSystemCode{Code = "24293001", DisplayName = "Excision of cervical stump by abdominal approach (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.198.12.1014" } }};
            }
        }
    }
}

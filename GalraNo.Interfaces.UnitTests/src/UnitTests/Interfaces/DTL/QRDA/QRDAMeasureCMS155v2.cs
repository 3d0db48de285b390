/*
 * Supplies the measure-155 fixture for the shared QRDAMeasureTester base. Overrides return the
 * diagnoses, problems, procedures and custom codes for the test patient, and two hooks write and
 * clear extra rows through DBHelpers. AddCustomPatientData writes two orders, one FtsMaster
 * procedure and one vital sign against encounterId1, and the three codes it writes are the ones
 * listed in CustomDataCodes. The test in this class then searches the generated document held in
 * qrdaDom for each of those codes tagged with its value set, so the codes written and the codes
 * expected must be changed together. Each property getter builds a fresh array on every call.
 */
using System;
using System.Linq;
using NUnit.Framework;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    /// <summary>
    /// Tests the behavior of the 2015 eICR Agent by testing CMS155v2 - Weight Assessment and Counseling for Nutrition and Physical Activity for Children/Adolescents
    /// Measure documentation: http://www.qualitymeasures.ahrq.gov/content.aspx?id=49914
    /// </summary>
    public class QRDAMeasureCMS155v2 : QRDAMeasureTester
    {
        /// <summary>
        /// Both orders use order type "MPROT" and pass the coding system as the plain string
        /// "SNOMED". Their codes equal the first two CustomDataCodes entries, so a code changed
        /// here must be changed there too, or the custom-data test fails.
        /// </summary>
        public override void AddCustomPatientData()
        {
            GalraNo.Interfaces.UnitTest.DBHelpers.InsertOrder(agentInfo, patientPersonId, encounterId1, "Patient referral to dietitian (procedure)", "MPROT", "procedure", "103699006", "SNOMED");
            GalraNo.Interfaces.UnitTest.DBHelpers.InsertOrder(agentInfo, patientPersonId, encounterId1, "History and physical examination, sports participation (procedure)", "MPROT", "procedure", "103736005", "SNOMED");
            // Writes code 12843005, the third CustomDataCodes entry, into FtsMaster for the same
            // encounter. RemoveCustomPatientData clears this table for the patient.
            GalraNo.Interfaces.UnitTest.DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "12843005", "SNOMED");
            GalraNo.Interfaces.UnitTest.DBHelpers.AddVitalSign(agentInfo, patientPersonId, "0001", encounterId1, "90", "150", "30", "");
        }


        /// <summary>
        /// Clears only the FtsMaster rows for the patient, the table AddProcToFtsMaster writes to.
        /// This override does not remove the orders and vital sign written above.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            GalraNo.Interfaces.UnitTest.DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
        }


        public override Guid MeasureId
        {
            // A new Guid is parsed from the same fixed string on each read, so the value stays the
            // same across calls.
            get { return new Guid("40280381-3d61-56a7-013e-5d530fd26d47"); }
        }


        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // With no custom codes the test returns before any assertion and so passes. Here
            // CustomDataCodes never returns null, so the loops always run.
            if (CustomDataCodes == null) return;

            foreach (var c in CustomDataCodes)
            {
                // The loops make one assertion per code and value set pair. The three entries in
                // CustomDataCodes each have one value set ID, which gives three assertions.
                foreach (var vsId in c.ValueSetIds)
                {
                    // The XPath looks under every entry of every section in the structured body
                    // for any descendant element whose code, codeSystem (the CodingSystem
                    // Identifier) and sdtc:valueSet attributes all match. name() compares the
                    // literal prefixed name, so the attribute must be written with the sdtc
                    // prefix. At least one match is required, so duplicate matches still pass.
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(String.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", c.Code, c.CodingSystem.Identifier, vsId)).Count, 1, String.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", c.Code, c.CodingSystem.Identifier, vsId));
                }
            }
        }


        /// <summary>
        /// The ICD-9 and ICD-10 entries share one value set ID, so the same value set is expected
        /// under either code system.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get { return new GalraNo.Interfaces.Common.CodingSystemCode[] { 
                new CodingSystemCode { Code = "633.11", DisplayName = "Tubal pregnancy with intrauterine pregnancy", CodingSystem = CodingSystem.Icd9, ValueSetIds = new String[] { "2.16.840.1.113883.3.526.3.378" } }, 
                    new CodingSystemCode { Code = "O00.1", DisplayName = "Tubal pregnancy", CodingSystem = CodingSystem.Icd10, ValueSetIds = new String[] { "2.16.840.1.113883.3.526.3.378" } } 
            }; }
        }


        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new GalraNo.Interfaces.Common.CodingSystemCode[] { 
                    new CodingSystemCode { Code = "102872000", DisplayName = "Pregnancy on oral contraceptive (finding)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new String[] { "2.16.840.1.113883.3.526.3.378" } }
                };
            }
        }


        /// <summary>
        /// Returns null instead of an array, so this measure gives no medication codes.
        /// </summary>
        public override CodingSystemCode[] PatientMedication
        {
            get { return null; }
        }


        /// <summary>
        /// Seven CPT-4 codes, each tagged with its own value set ID. The last one, 97802, shares
        /// its value set ID with the dietitian referral entry in CustomDataCodes.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new GalraNo.Interfaces.Common.CodingSystemCode[] { 
                    new CodingSystemCode { Code = "99341", DisplayName = "Home visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low severity. Typically, 20 minutes are spent face-to-face with the patient and/or family", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new String[] { "2.16.840.1.113883.3.464.1003.101.12.1016" } },
                    new CodingSystemCode { Code = "99201", DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are self limited or minor. Typically, 10 minutes are spent face-to-face with the patient and/or family", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new String[] { "2.16.840.1.113883.3.464.1003.101.12.1001" } },
                    new CodingSystemCode { Code = "99391", DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; infant (age younger than 1 year)", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new String[] { "2.16.840.1.113883.3.464.1003.101.12.1024" } },
                    new CodingSystemCode { Code = "99411", DisplayName = "Preventive medicine counseling and/or risk factor reduction intervention(s) provided to individuals in a group setting (separate procedure); approximately 30 minutes", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new String[] { "2.16.840.1.113883.3.464.1003.101.12.1027" } },
                    new CodingSystemCode { Code = "99401", DisplayName = "Preventive medicine counseling and/or risk factor reduction intervention(s) provided to an individual (separate procedure); approximately 15 minutes", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new String[] { "2.16.840.1.113883.3.464.1003.101.12.1026" } },
                    new CodingSystemCode { Code = "99381", DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; infant (age younger than 1 year)", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new String[] { "2.16.840.1.113883.3.464.1003.101.12.1022" } },
                    new CodingSystemCode { Code = "97802", DisplayName = "Medical nutrition therapy; initial assessment and intervention, individual, face-to-face with the patient, each 15 minutes", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new String[] { "2.16.840.1.113883.3.464.1003.195.12.1003" } }
                   

                };
            }
        }


        /// <summary>
        /// Returns null instead of an array, so this measure gives no lab-result codes.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get { return null; }
        }


        /// <summary>
        /// Expected codes for the custom-data test. Each Code equals a code written by
        /// AddCustomPatientData, while CodingSystem here supplies the codeSystem value matched in
        /// the XPath.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return new GalraNo.Interfaces.Common.CodingSystemCode[] { 
                    new CodingSystemCode { Code = "103699006", DisplayName = "Patient referral to dietitian (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new String[] { "2.16.840.1.113883.3.464.1003.195.12.1003" } },
                    new CodingSystemCode { Code = "103736005", DisplayName = "History and physical examination, sports participation (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new String[] { "2.16.840.1.113883.3.464.1003.118.12.1035" } },
                    new CodingSystemCode { Code = "12843005", DisplayName = "Subsequent hospital visit by physician (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new String[] { "2.16.840.1.113883.3.464.1003.101.12.1048" } }
                };
            }
        }


        /// <summary>
        /// Seven entries in "LAST ,FIRST" form, with a space before the comma.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                // The order of these patients is significant
                return new String[] {
                    "BLAIR ,ANNE",
                    "HALE ,FLORENCE",
                    "HICKS ,EDNA",
                    "LOWE ,TAMARA",
                    "MOSS ,SYLVIA",
                    "RICE ,RAMONA",
                    "RILEY ,LILLIE"
                };
            }
        }


        /// <summary>
        /// Returned as a string holding the measure number, not as a numeric value.
        /// </summary>
        public override string MeasureMatId
        {
            get
            {
                return "155";
            }
        }
    }
}

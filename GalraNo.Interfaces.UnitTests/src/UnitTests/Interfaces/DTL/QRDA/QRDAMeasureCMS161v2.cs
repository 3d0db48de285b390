/*
 * Supplies the measure-161 fixture for the shared QRDAMeasureTester base, in the same shape as the
 * measure-155 class. Overrides return diagnoses, problems, procedures and custom codes, and hooks
 * add or remove extra database rows. AddCustomPatientData writes one order with SNOMED code
 * 225337009 against encounterId1, and CustomDataCodes expects that same code. The test here
 * therefore checks that the generated document in qrdaDom carries that code with its value set.
 * The removal hook does nothing.
 */
using System;
using System.Linq;
using NUnit.Framework;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    /// <summary>
    /// Tests the behavior of the 2015 eICR Agent by testing CMS161v2 - Depression Remission at 12 Months
    /// Measure documentation: http://www.qualitymeasures.ahrq.gov/content.aspx?id=50510&string_dssv_measureSetID=50510
    /// </summary>
    public class QRDAMeasureCMS161v2:QRDAMeasureTester
    {
        /// <summary>
        /// Order type "MPROT" and the string "suiciderisk" go with the code. The code must stay
        /// equal to the single CustomDataCodes entry, or the custom-data test fails.
        /// </summary>
        public override void AddCustomPatientData()
        {
            GalraNo.Interfaces.UnitTest.DBHelpers.InsertOrder(agentInfo, patientPersonId, encounterId1, "Suicide risk assessment (procedure)", "MPROT", "suiciderisk", "225337009", "SNOMED");
        }


        /// <summary>
        /// The body is empty, so this override leaves the order written by AddCustomPatientData in
        /// place.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
        }


        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // CustomDataCodes never returns null in this class, so the early return is not taken.
            // One code with one value set gives exactly one assertion.
            if (CustomDataCodes == null) return;

            foreach (var c in CustomDataCodes)
            {
                foreach (var vsId in c.ValueSetIds)
                {
                    // Requires at least one element below a section entry whose code, codeSystem
                    // and literally prefixed sdtc:valueSet attributes equal the expected values.
                    // On failure, the message names the missing code, code system and value set.
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(String.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", c.Code, c.CodingSystem.Identifier, vsId)).Count, 1, String.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", c.Code, c.CodingSystem.Identifier, vsId));
                }
            }
        }


        /// <summary>
        /// The ICD-9 and ICD-10 codes carry the same value set ID, which is also the ID on the
        /// single problem entry below.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new CodingSystemCode[] { 
                    new CodingSystemCode { Code = "296.34", DisplayName = "Major depressive affective disorder, recurrent episode, severe, specified as with psychotic behavior", CodingSystem = CodingSystem.Icd9, ValueSetIds = new String[] { "2.16.840.1.113883.3.526.3.1491" } },
                    new CodingSystemCode { Code = "F32.0", DisplayName = "Major depressive disorder, single episode, mild", CodingSystem = CodingSystem.Icd10, ValueSetIds = new String[] { "2.16.840.1.113883.3.526.3.1491" } }
                };
            }
        }


        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new CodingSystemCode[] { 
                    new CodingSystemCode { Code = "18818009", DisplayName = "Moderate recurrent major depression (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new String[] { "2.16.840.1.113883.3.526.3.1491" } }                 
                };
            }
        }


        /// <summary>
        /// Six CPT-4 codes, each with one value set ID. 99205 shares its value set ID with 99201 in
        /// the measure-155 class.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new CodingSystemCode[] { 
                    new CodingSystemCode { Code = "99281", DisplayName = "Emergency department visit for the evaluation and management of a patient", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new String[] { "2.16.840.1.113883.3.464.1003.101.12.1010" }},
                    new CodingSystemCode { Code = "99205", DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of moderate to high severity. Typically, 60 minutes are spent face-to-face with the patient and/or family.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new String[] { "2.16.840.1.113883.3.464.1003.101.12.1001" } },
                    new CodingSystemCode { Code = "99245", DisplayName = "Office consultation for a new or established patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; and Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of moderate to high severity. Typically, 80 minutes are spent face-to-face with the patient and/or family.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new String[] { "2.16.840.1.113883.3.464.1003.101.12.1008" } },
                    new CodingSystemCode { Code = "90791", DisplayName = "Psychiatric diagnostic evaluation", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new String[] { "2.16.840.1.113883.3.526.3.1492" } },
                    new CodingSystemCode { Code = "90834", DisplayName = "Psychotherapy, 45 minutes with patient and/or family member", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new String[] { "2.16.840.1.113883.3.526.3.1496" } },
                    new CodingSystemCode { Code = "90845", DisplayName = "Psychoanalysis", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new String[] { "2.16.840.1.113883.3.526.3.1141" } }
                };
            }
        }


        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                // The single expected code, tagged with one value set ID, equals the code written
                // by AddCustomPatientData.
                return new CodingSystemCode[] {
                    new CodingSystemCode { Code = "225337009", DisplayName = "Suicide risk assessment (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new String[] { "2.16.840.1.113883.3.526.3.1484" } }
                };
            }
        }


        public override Guid MeasureId
        {
            // A new Guid is parsed from a fixed string on every read, so repeated reads compare
            // equal.
            get { return new Guid("40280381-3d61-56a7-013e-7bc533a071d3"); }
        }


        /// <summary>
        /// Six entries in "Last ,First" form, with a space before the comma.
        /// </summary>
        public override String[] PatientNames
        {
            get
            {
                // The order of these patients is significant
                return new String[] {
                    "Austin ,Terrance",
                    "Green ,Bradley",
                    "Henry ,Floyd",
                    "Owens ,Glenn",
                    "Ruiz ,Lloyd",
                    "Washington ,Shawn"
                };
            }
        }


        /// <summary>
        /// Returned as a string holding the measure number, like the other measure classes.
        /// </summary>
        public override string MeasureMatId
        {
            get
            {
                return "161";
            }
        }
    }
}

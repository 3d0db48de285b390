/*
 * Sets up one QRDA measure case and checks it. The property overrides return fixed code tables,
 * patient names and identifiers. AddCustomPatientData writes two SNOMED-coded rows against
 * encounterId1 through DBHelpers. RemoveCustomPatientData passes ClearFtsMaster only the agent
 * info and patient id, with no code or encounter. The two codes written are the same two that
 * CustomDataCodes lists, so the test searches qrdaDom for exactly the codes this class inserts.
 * Every property getter builds a new array on each call, so callers never share or alter one
 * instance.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    using System;

    using NUnit.Framework;

    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.UnitTest;

    public class QRDAMeasureCMS137v2 : QRDAMeasureTester
    {
        /// <summary>
        /// Writes the extra rows that CustomDataCodes describes. Each call passes the same patient,
        /// "0001" and encounterId1, and changes only the code. If a code here changes, the matching
        /// CustomDataCodes entry must change with it, or the test will look for a code that was
        /// never written.
        /// </summary>
        public override void AddCustomPatientData()
        {
            // The coding-system argument is the literal "SNOMED", while CustomDataCodes names
            // CodingSystem.SnomedCt for the same codes.
            DBHelpers.AddProcToFtsMaster(
            this.agentInfo,
            this.patientPersonId,
            "0001",
            this.encounterId1,
            "171047005",
            "SNOMED");

            DBHelpers.AddProcToFtsMaster(
            this.agentInfo,
            this.patientPersonId,
            "0001",
            this.encounterId1,
            "182969009",
            "SNOMED");
        }

        /// <summary>
        /// Cleans up by patient alone, so it does not depend on which codes or encounters
        /// AddCustomPatientData used.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            DBHelpers.ClearFtsMaster(this.agentInfo, this.patientPersonId);
        }

        /// <summary>
        /// Checks that each code and value-set pair from CustomDataCodes appears on at least one
        /// element under a section entry of the generated document. A code with two value-set ids
        /// needs two separate matches, one for each id.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // With no custom codes the test returns without asserting, and NUnit then counts it as
            // passed.
            if (this.CustomDataCodes == null)
            {
                return;
            }

            foreach (var codingSystemCode in this.CustomDataCodes)
            {
                // Each CustomDataCodes entry needs a non-null ValueSetIds, or this foreach throws
                // NullReferenceException.
                foreach (var valueSetId in codingSystemCode.ValueSetIds)
                {
                    // The code, the code-system identifier and the value-set id are put into the
                    // XPath unescaped, so none of them may contain an apostrophe. name() compares
                    // the prefixed name, so the output must use the exact prefix sdtc for the
                    // attribute to match.
                    var childCount =
                        qrdaDom.GetNodes(
                            string.Format(
                                "/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']",
                                codingSystemCode.Code,
                                codingSystemCode.CodingSystem.Identifier,
                                valueSetId)).Count;

                    // Two or more matching elements also pass; only zero fails. The message lists
                    // all three searched values so a failure shows which pair was missing.
                    Assert.GreaterOrEqual(
                        childCount,
                        1,
                        string.Format(
                            "Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.",
                            codingSystemCode.Code,
                            codingSystemCode.CodingSystem.Identifier,
                            valueSetId));
                }
            }
        }

        /// <summary>
        /// One SNOMED CT problem tagged with a single value-set id. The same id reappears on both
        /// diagnoses below.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new System.Collections.Generic.List<CodingSystemCode>
                {
                    new CodingSystemCode { Code = "10028000", DisplayName = "Uncomplicated sedative, hypnotic AND/OR anxiolytic withdrawal (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.106.12.1001" } },
                }.ToArray();
            }
        }

        /// <summary>
        /// An ICD-10 and an ICD-9 code that carry one shared value-set id, so the same set is
        /// covered under two code systems.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new System.Collections.Generic.List<CodingSystemCode>
                {
                    new CodingSystemCode { Code = "F10", DisplayName = "Alcohol related disorders", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.106.12.1001" } },
                    new CodingSystemCode { Code = "304.72", DisplayName = "Combinations of opioid type drug with any other drug dependence, episodic", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.106.12.1001" } },
                }.ToArray();
            }
        }

        /// <summary>
        /// Eight CPT-4 procedures, each tagged with one value-set id. 99201 and 99202 share an id,
        /// so that set is reached by two codes.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new System.Collections.Generic.List<CodingSystemCode>
                {
                    new CodingSystemCode { Code = "99238", DisplayName = "Hospital discharge day management; 30 minutes or less", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1007" } },
                    new CodingSystemCode { Code = "99234", DisplayName = "Observation or inpatient hospital care, for the evaluation and management of a patient including admission and discharge on the same date, which requires these 3 key components: A detailed or comprehensive history; A detailed or comprehensive examination; and Medical decision making that is straightforward or of low complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually the presenting problem(s) requiring admission are of low severity. Typically, 40 minutes are spent at the bedside and on the patient's hospital floor or unit.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1006" } },
                    new CodingSystemCode { Code = "99281", DisplayName = "Emergency department visit for the evaluation and management of a patient", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1010" } },
                    new CodingSystemCode { Code = "99221", DisplayName = "Initial hospital care, per day, for the evaluation and management of a patient, which requires these 3 key components: A detailed or comprehensive history; A detailed or comprehensive examination; and Medical decision making that is straightforward or of low complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the problem(s) requiring admission are of low severity. Typically, 30 minutes are spent at the bedside and on the patient's hospital floor or unit.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1004" } },
                    new CodingSystemCode { Code = "99218", DisplayName = "Initial observation care, per day, for the evaluation and management of a patient", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1002" } },
                    new CodingSystemCode { Code = "90832", DisplayName = "Psychotherapy, 30 minutes with patient and/or family member", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1496" } },
                    new CodingSystemCode { Code = "99201", DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are self limited or minor. Typically, 10 minutes are spent face-to-face with the patient and/or family.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1001" } },
                    new CodingSystemCode { Code = "99202", DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: An expanded problem focused history; An expanded problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low to moderate severity. Typically, 20 minutes are spent face-to-face with the patient and/or family", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1001" } },
                }.ToArray();
            }
        }

        /// <summary>
        /// Each name is written as two words joined by a space and a comma; the spacing is part of
        /// the literal value.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new[]
                {
                    "Hale ,Jim",
                    "Simmons ,Dwight",
                    "Stewart ,Javier",
                    "Wallace ,David"
                };
            }
        }

        /// <summary>
        /// Read only by the custom-data test, which uses Code, CodingSystem.Identifier and
        /// ValueSetIds; DisplayName plays no part in the match. Each entry has exactly one
        /// value-set id, so the test makes two checks in total.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return new System.Collections.Generic.List<CodingSystemCode>
                {
                    new CodingSystemCode { Code = "171047005", DisplayName = "Drugs of addiction education (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.106.12.1005" } },
                    new CodingSystemCode { Code = "182969009", DisplayName = "Dependent drug detoxification (regime/therapy)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1059" } },
                }.ToArray();
            }
        }

        /// <summary>
        /// new Guid(string) parses the hyphenated form on every call and would throw
        /// FormatException if the literal were malformed.
        /// </summary>
        public override Guid MeasureId
        {
            get
            {
                return new Guid("40280381-3d61-56a7-013e-5b2aa3493c42");
            }
        }

        /// <summary>
        /// Returned as a string, not a number.
        /// </summary>
        public override string MeasureMatId
        {
            get
            {
                return "137";
            }
        }
    }
}

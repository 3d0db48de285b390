/*
 * Supplies test data for another measure and adds a test that checks the generated QRDA output for
 * this measure's custom data codes. AddCustomPatientData writes a LOINC row, an exclusion and a
 * SNOMED row for the inherited test patient and first encounter. RemoveCustomPatientData clears
 * FtsMaster and the exclusion for the same patient. The test walks CustomDataCodes and, for each
 * value set id of each code, asserts that the document behind the inherited qrdaDom holds a
 * matching coded element.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    using System;

    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.UnitTest;

    using NUnit.Framework;

    public class QRDAMeasureCMS167v2 : QRDAMeasureTester
    {
        /// <summary>
        /// Makes one assertion per (code, value set id) pair; here one code with one id gives
        /// exactly one assertion. The XPath checks every descendant of each section entry for an
        /// element whose code, codeSystem and sdtc:valueSet attributes all equal the expected
        /// strings, and a match at any depth counts.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // Custom Data Elements
            if (CustomDataCodes == null)
            {
                // No custom codes means nothing to check, so the test ends and passes without
                // asserting.
                return;
            }

            foreach (var customDataCodes in CustomDataCodes)
            {
                foreach (var valueSetId in customDataCodes.ValueSetIds)
                {
                    // The valueSet attribute is matched through name(), which compares the
                    // prefixed name 'sdtc:valueSet' as text. The lookup finds it only when the
                    // output uses exactly that prefix.
                    var index =
                        qrdaDom.GetNodes(
                            string.Format(
                                "/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']",
                                customDataCodes.Code,
                                customDataCodes.CodingSystem.Identifier,
                                 valueSetId));

                    // At least one match is required, and duplicates also pass. NUnit stops the
                    // test at the first failing pair, so later pairs go unchecked in that run.
                    Assert.GreaterOrEqual(
                        index.Count,
                        1,
                        string.Format(
                            "Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.",
                            customDataCodes.Code,
                            customDataCodes.CodingSystem.Identifier,
                            valueSetId));
                }
            }
        }

        /// <summary>
        /// One ICD-9 and one ICD-10 code, both carrying the same value set id as the single SNOMED
        /// CT problem below.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return
                    new[]
                        {
                            new CodingSystemCode
                            {
                                Code = "362.01",
                                DisplayName = "Background diabetic retinopathy",
                                CodingSystem = CodingSystem.Icd9,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.327" }
                            },
                            new CodingSystemCode
                            {
                                Code = "E08.311",
                                DisplayName = "Diabetes mellitus due to underlying condition with unspecified diabetic retinopathy with macular edema",
                                CodingSystem = CodingSystem.Icd10,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.327" }
                            }
                        };
            }
        }

        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return
                    new[]
                        {
                            new CodingSystemCode
                            {
                                Code = "193349004",
                                DisplayName = "Preproliferative diabetic retinopathy (disorder)",
                                CodingSystem = CodingSystem.SnomedCt,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.327" }
                            }
                        };
            }
        }

        /// <summary>
        /// The same LOINC code that AddCustomPatientData inserts for the patient. The custom-data
        /// test searches the output for it under this value set id.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return
                    new[]
                        {
                            new CodingSystemCode
                            {
                                // The test reads only Code, CodingSystem.Identifier and
                                // ValueSetIds, so DisplayName plays no part in the lookup.
                                Code = "32451-7",
                                DisplayName = "",
                                CodingSystem = CodingSystem.Loinc,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1251" }
                            }
                        };
            }
        }

        /// <summary>
        /// Five CPT-4 codes, each under a different value set id. The trailing comma after the last
        /// entry is legal in a C# array initializer.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new[]
                    {
                        new CodingSystemCode
                            {
                                Code = "99324",
                                DisplayName = "Domiciliary or rest home visit for the evaluation and management of a new patient",
                                CodingSystem = CodingSystem.Cpt4,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1014" }
                            },
                        new CodingSystemCode
                            {
                                Code = "99304",
                                DisplayName = "Initial nursing facility care, per day, for the evaluation and management of a patient",
                                CodingSystem = CodingSystem.Cpt4,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1012" }
                            },
                        new CodingSystemCode
                            {
                                Code = "99201",
                                DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient",
                                CodingSystem = CodingSystem.Cpt4,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1001" }
                            },
                        new CodingSystemCode
                            {
                                Code = "92002",
                                DisplayName = "Ophthalmological services: medical examination and evaluation with initiation of diagnostic and treatment program; intermediate",
                                CodingSystem = CodingSystem.Cpt4,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1285" }
                            },
                        new CodingSystemCode
                            {
                                Code = "99241",
                                DisplayName = "Office consultation for a new or established patient",
                                CodingSystem = CodingSystem.Cpt4,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1008" }
                            },
                    };
            }
        }

        /// <summary>
        /// Returns null rather than an empty array, so any code that iterates this member must
        /// check for null first, as the test does for CustomDataCodes.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get { return null; }
        }

        /// <summary>
        /// Every insert uses the inherited agentInfo, patientPersonId and encounterId1, so all rows
        /// land on the same patient and first encounter. The exclusion's two numeric arguments are
        /// passed through unchanged.
        /// </summary>
        public override void AddCustomPatientData()
        {
            // Lab
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", this.encounterId1, "32451-7", "LOINC", null, null);

            // Add Exclusion
            DBHelpers.AddCQMExclusion(agentInfo, this.patientPersonId, "0001", encounterId1, 12, 1);

            // This SNOMED code appears in none of the arrays this class returns, so the
            // custom-data test does not look for it.
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", this.encounterId1, "193350004", "SNOMED", null, null);
        }

        /// <summary>
        /// Both clean-up calls receive only agentInfo and the patient id, not the encounter or the
        /// codes used above.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);

            DBHelpers.RemoveCQMExclusion(agentInfo, this.patientPersonId);
        }

        public override Guid MeasureId
        {
            get
            {
                return new Guid("40280381-3d61-56a7-013e-57fe7ed437d7");
            }
        }

        public override string[] PatientNames
        {
            get
            {
                return new[]
                    {
                        "KESTRELL ,TOBIAS",
                        "LANGDEN ,BRETT",
                        "MARLOWE ,JUDE",
                        "NORCROSS ,WES"
                    };
            }
        }

        public override string MeasureMatId
        {
            get { return "167"; }
        }
    }
}

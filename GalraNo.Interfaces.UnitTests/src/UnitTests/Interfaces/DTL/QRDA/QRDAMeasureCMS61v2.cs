/*
 * Sets up one QRDA measure test by overriding QRDAMeasureTester members with fixed coded data:
 * diagnoses, problems, procedures, lab results, a medication, an NDC id, patient names, a measure
 * Guid and a measure number. AddCustomPatientData uses DBHelpers to write extra records for the
 * inherited agentInfo, patientPersonId and encounterId1, and RemoveCustomPatientData clears the
 * FTS master rows and CQM exclusion for that patient. The single test walks CustomDataCodes and
 * requires each code and value set id pair to appear at least once in the document held in the
 * inherited qrdaDom. Three of the checked codes (108220007, 65853-4 and 160603005) are among those
 * AddCustomPatientData writes.
 */
using System;
using GalraNo.Interfaces.Common;
using NUnit.Framework;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    /// <summary>
    /// Every coded property below builds a new array on each read, so a caller that edits a
    /// returned array does not change what the next read returns.
    /// </summary>
    public class QRDAMeasureCMS61v2 : QRDAMeasureTester
    {
        public override void AddCustomPatientData()
        {
            //add evaluation and/or management - new patient
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "108220007", "SNOMED");

            //risk assessment
            DBHelpers.InsertOrder(agentInfo, patientPersonId, encounterId1,
                "General cardiovascular disease 10Y risk [#] Framingham.D'Agostino", "MPROT", "RiskAssessment",
                "65853-4", "LOINC");

            // This call follows InsertOrder and carries no order identifier of its own, only the
            // patient, the '0001' value, the encounter and SNOMED code 305284002.
            DBHelpers.AddProcDataToOrder(agentInfo, patientPersonId, "0001", encounterId1, "305284002");
            //exclusion
            DBHelpers.AddCQMExclusion(agentInfo, patientPersonId, "0001", encounterId1, 23, 2);                  
            //add xml response from the proc result for smoking supplemental question
            DBHelpers.AddSocialHistorySmokingInfoAndCessation(agentInfo, patientPersonId, "0001", encounterId1,
                "160603005", "Light cigarette smoker (1-9 cigs/day) (finding)",
                true);
        }

        /// <summary>
        /// Both helpers get only agentInfo and patientPersonId, with no encounter.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
            //remove new exclusion
            DBHelpers.RemoveCQMExclusion(agentInfo, patientPersonId);
        }

        /// <summary>
        /// Runs one XPath query per code and value set pair and asserts that the match count is at
        /// least 1. The four entries here have one id each, which gives four queries. The first
        /// missing pair fails the test with a message naming the code, the coding system's
        /// Identifier and the value set id.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // A null list ends the test with no assertions, so it passes. This class returns a new
            // array every time, so the guard never triggers here.
            if (CustomDataCodes == null)
                return;
            foreach (var custcode in CustomDataCodes)
            {
                // The inner loop has no braces, so its body is the single Assert call. The XPath
                // matches any descendant of a section entry whose code, codeSystem and
                // sdtc:valueSet attributes all match. Testing name() compares the prefixed name
                // literally, which needs no namespace manager but does require the output to use
                // the sdtc prefix. For the 65853-4 entry the query asks for code '65853-4',
                // codeSystem CodingSystem.Loinc.Identifier and valueSet
                // '2.16.840.1.113883.3.600.1561'.
                foreach(var stringValueSet in custcode.ValueSetIds)
                Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format(
                    "/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']",
                    custcode.Code, custcode.CodingSystem.Identifier,
                    stringValueSet)).Count, 1,
                    string.Format(
                        "Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.",
                        custcode.Code, custcode.CodingSystem.Identifier, stringValueSet));
            }
        }

        /// <summary>
        /// One NDC id, returned as a fresh one-element array.
        /// </summary>
        public override string[] NdcId
        {
            get { return new[] { "65597011630" }; }
        }

        /// <summary>
        /// Seven diagnoses. Six form ICD-9/ICD-10 pairs that share a value set id: 093.0/E10.10,
        /// 401/I10 and 630/O00.0. V66.7 is ICD-9 only.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses => new[]
        {
            new CodingSystemCode
            {
                Code = "093.0",
                DisplayName = "Aneurysm of aorta, specified as syphilitic",
                CodingSystem = CodingSystem.Icd9, ValueSetIds = new[] {"2.16.840.1.113883.3.600.863"}
            },
            new CodingSystemCode
            {
                Code = "E10.10", DisplayName = "Type 1 diabetes mellitus with ketoacidosis without coma",
                CodingSystem = CodingSystem.Icd10, ValueSetIds = new[] {"2.16.840.1.113883.3.600.863"}
            },
            new CodingSystemCode
            {
                Code = "401", DisplayName = "Essential hypertension",
                CodingSystem = CodingSystem.Icd9, ValueSetIds = new[] {"2.16.840.1.113883.3.600.263"}
            },
            new CodingSystemCode
            {
                Code = "I10", DisplayName = "Essential (primary) hypertension",
                CodingSystem = CodingSystem.Icd10, ValueSetIds = new[] {"2.16.840.1.113883.3.600.263"}
            },
            new CodingSystemCode
            {
                Code = "V66.7", DisplayName = "Encounter for palliative care",
                CodingSystem = CodingSystem.Icd9, ValueSetIds = new[] {"2.16.840.1.113883.3.600.1.1579"}
            },
            new CodingSystemCode
            {
                Code = "630", DisplayName = "Hydatidiform mole",
                CodingSystem = CodingSystem.Icd9, ValueSetIds = new[] {"2.16.840.1.113883.3.600.1622"}
            },
            new CodingSystemCode
            {
                Code = "O00.0", DisplayName = "Abdominal pregnancy",
                CodingSystem = CodingSystem.Icd10, ValueSetIds = new[] {"2.16.840.1.113883.3.600.1622"}
            }
        };

        /// <summary>
        /// Four SNOMED CT problems. Three reuse the diagnosis value set ids ending .863, .263 and
        /// .1622, and 134439009 carries its own id ending .1557.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems => new[]
        {
            new CodingSystemCode
            {
                Code ="67682002",
                DisplayName = "Coronary artery atheroma (disorder)",
                CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.600.863"}
            },
            new CodingSystemCode
            {
                Code ="102932008",
                DisplayName = "Fear of hypertension (finding)",
                CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.600.263"}
            },
            new CodingSystemCode
            {
                Code ="134439009",
                DisplayName = "Family history: premature coronary heart disease (situation)",
                CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.600.1557"}
            },
            new CodingSystemCode
            {
                Code ="69532007",
                DisplayName = "Mural pregnancy (disorder)",
                CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.600.1622"}
            }
        };

        /// <summary>
        /// CPT-4 99201 and HCPCS G0101 share one value set id, the same id that CustomDataCodes
        /// gives SNOMED CT 108220007.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures => new[]
        {
            new CodingSystemCode
            {
                Code = "99201",
                DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are self limited or minor. Typically, 10 minutes are spent face-to-face with the patient and/or family.",
                CodingSystem = CodingSystem.Cpt4,
                ValueSetIds = new[]{"2.16.840.1.113883.3.600.1951" }
            },
            new CodingSystemCode
            {
                Code = "G0101",
                DisplayName = "CERVICAL OR VAGINAL CANCER SCREENING; PELVIC AND CLINICAL BREAST EXAMINATION",
                CodingSystem = CodingSystem.Hcpcs,
                ValueSetIds = new[]{"2.16.840.1.113883.3.600.1951" }
            }
        };

        /// <summary>
        /// Four LOINC lab results, each with its own value set id.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults => new[]
        {
            new CodingSystemCode
            {
                Code = "14646-4",
                DisplayName = "Cholesterol in HDL [Moles/volume] in Serum or Plasma",
                CodingSystem = CodingSystem.Loinc, ValueSetIds = new[]{"2.16.840.1.113883.3.600.875" }
            },
            new CodingSystemCode
            {
                Code = "12773-8",
                DisplayName = "Cholesterol in LDL [Units/volume] in Serum or Plasma by Electrophoresis",
                CodingSystem = CodingSystem.Loinc, ValueSetIds = new[]{"2.16.840.1.113883.3.600.872" }
            },
            new CodingSystemCode
            {
                Code = "14647-2",
                DisplayName = "Cholesterol [Moles/volume] in Serum or Plasma",
                CodingSystem = CodingSystem.Loinc, ValueSetIds = new[]{"2.16.840.1.113883.3.600.879" }
            },
            new CodingSystemCode
            {
                Code = "12951-0",
                DisplayName = "Triglyceride [Mass/volume] in Serum or Plasma by calculation",
                CodingSystem = CodingSystem.Loinc, ValueSetIds = new[]{"2.16.840.1.113883.3.600.883" }
            }
        };

        public override CodingSystemCode[] PatientMedication => new[]
        {
            new CodingSystemCode
            {
                Code = "1000001",
                DisplayName = "Amlodipine 5 MG / Hydrochlorothiazide 25 MG / Olmesartan medoxomil 40 MG Oral Tablet",
                CodingSystem = CodingSystem.RxNorm, ValueSetIds = new[]{"2.16.840.1.113883.3.600.1476" }
            }
        };
        
        /// <summary>
        /// The getter parses the same literal on each read, so every read yields an equal Guid.
        /// </summary>
        public override Guid MeasureId
        {
            get { return new Guid("40280381-3e93-d1af-013e-b277ee0a5a46"); }
        }
        
        /// <summary>
        /// Eight names, each written as last name, a space, a comma, then first name, and returned
        /// exactly as written.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new[]
                {
                    "Alvarez ,Colleen", "Fernandez ,Maria", "Mann ,Nora",
                    "Myers ,Billie", "Ortiz ,Ramon", "Phillips ,Suzanne",
                    "Sparks ,Loretta", "Watkins ,Miguel"
                };
            }
        }
        
        /// <summary>
        /// Measure number as a string, "61", the same number as in the class name.
        /// </summary>
        public override string MeasureMatId => "61";

        /// <summary>
        /// The codes checked by the test method, four SNOMED CT or LOINC entries with one value set
        /// id each.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes => new[]
        {
            new CodingSystemCode
            {
                Code = "108220007", DisplayName = "Evaluation AND/OR management - new patient (procedure)",
                CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.600.1951" }
            },
            new CodingSystemCode
            {
                Code = "65853-4",
                DisplayName = "General cardiovascular disease 10Y risk [#] Framingham.D\'Agostino",
                CodingSystem = CodingSystem.Loinc, ValueSetIds = new[]{ "2.16.840.1.113883.3.600.1561" }
            },
            new CodingSystemCode
            {
                Code = "413310006", DisplayName = "Refusal", CodingSystem = CodingSystem.SnomedCt,
                ValueSetIds = new[] { "2.16.840.1.113883.3.600.791" }
            },
            new CodingSystemCode
            {
                Code = "160603005", DisplayName = "Light cigarette smoker (1-9 cigs/day) (finding)",
                CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.600.2390" }
            },
        };
    }
}

/*
 * Sets up a second QRDA measure test on QRDAMeasureTester with the same layout: coded diagnoses,
 * problems, procedures, lab results and a medication, plus a measure Guid, NDC id, patient names
 * and measure number. AddCustomPatientData writes, for the inherited patientPersonId and
 * encounterId1, two FTS master procedures, two orders, a smoking social-history entry and a
 * family-history entry. RemoveCustomPatientData clears only the FTS master rows for that patient.
 * The test requires each code and value set id pair in CustomDataCodes to appear at least once in
 * qrdaDom, and all six of those codes are ones AddCustomPatientData writes.
 */
using System;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS64v2 : QRDAMeasureTester
    {
        /// <summary>
        /// Runs one XPath query per code and value set pair. The six single-id entries here give
        /// six queries. A missing pair fails with a message naming the code, the coding system's
        /// Identifier and the value set id.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // A null list passes with no assertions. CustomDataCodes here always returns a new
            // array, so the early return is not taken.
            if (CustomDataCodes == null)
                return;
            foreach (var custcode in CustomDataCodes)
            {
                // The unbraced inner loop runs only the Assert. The query needs code, codeSystem
                // and the literally prefixed sdtc:valueSet attribute to match on one descendant of
                // a section entry. For 305284002 it looks for codeSystem
                // CodingSystem.SnomedCt.Identifier and valueSet '2.16.840.1.113883.3.600.1.1579'.
                foreach (var stringValueSet in custcode.ValueSetIds)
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
        /// Eight diagnoses in four ICD-9/ICD-10 pairs that share value set ids: 093.0/A52.01,
        /// 401/I10, 630/A34 and V66.7/Z51.5.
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
                Code = "A52.01",
                DisplayName = "Diabetes mellitus due to underlying condition with diabetic cataract",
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
                Code = "630", DisplayName = "Hydatidiform mole",
                CodingSystem = CodingSystem.Icd9, ValueSetIds = new[] {"2.16.840.1.113883.3.600.1622"}
            },
            new CodingSystemCode
            {
                Code = "A34", DisplayName = "Obstetrical tetanus",
                CodingSystem = CodingSystem.Icd10, ValueSetIds = new[] {"2.16.840.1.113883.3.600.1622"}
            },
            new CodingSystemCode
            {
                Code = "V66.7", DisplayName = "Encounter for palliative care",
                CodingSystem = CodingSystem.Icd9, ValueSetIds = new[] {"2.16.840.1.113883.3.600.1.1579"}
            },
            new CodingSystemCode
            {
                Code = "Z51.5", DisplayName = "Encounter for palliative care",
                CodingSystem = CodingSystem.Icd10, ValueSetIds = new[] {"2.16.840.1.113883.3.600.1.1579"}
            }
        };

        /// <summary>
        /// Three SNOMED CT problems that reuse the diagnosis value set ids ending .863, .263 and
        /// .1622. Family history code 134439009 sits in CustomDataCodes here instead.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems => new[]
        {  
            new CodingSystemCode
            {
                Code = "10326007",
                DisplayName = "Coronary artery bypass with autogenous graft, three grafts (procedure)",
                CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.600.863"}
            },
            new CodingSystemCode
            {
                Code = "102932008",
                DisplayName = "Fear of hypertension (finding)",
                CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.600.263"}
            },
           
            new CodingSystemCode
            {
                Code ="102872000",
                DisplayName = "Pregnancy on oral contraceptive (finding)",
                CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.600.1622"}
            }
        };

       
        /// <summary>
        /// Six codes with one value set id each. The two smoking findings, 160603005 and 160604004,
        /// share the id ending .2390. Palliative code 305284002 shares the id ending .1.1579 with
        /// the V66.7 and Z51.5 diagnoses.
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
                Code = "160603005", DisplayName = "Light cigarette smoker (1-9 cigs/day) (finding)",
                CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.600.2390" }
            },
            new CodingSystemCode
            {
                Code = "134439009",
                DisplayName = "Family history: premature coronary heart disease (situation)",
                CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.600.1557" }
            },
            new CodingSystemCode
            {Code = "305284002", DisplayName = "Admission by palliative care physician (procedure)",
                CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.600.1.1579" }
            },
            new CodingSystemCode
            {
                Code = "160604004", DisplayName = "Moderate cigarette smoker (10-19 cigs/day) (finding)",
                CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.600.2390" }
            }
        };

        /// <summary>
        /// CPT-4 99201 and HCPCS G0101 share the value set id that CustomDataCodes gives 108220007.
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

        /// <summary>
        /// A single RxNorm medication.
        /// </summary>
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
        /// Each code written here also appears in CustomDataCodes. Adding or dropping a write
        /// without changing the matching entry there changes what the test covers.
        /// </summary>
        public override void AddCustomPatientData()
        {
            // 108220007 goes into the FTS master under the "SNOMED" label. The last call writes
            // 160604004 the same way.
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "108220007", "SNOMED");
            // An "MPROT" order with LOINC 65853-4. The palliative-care order below uses the same
            // call shape with different text, category and SNOMED code.
            DBHelpers.InsertOrder(agentInfo, patientPersonId, encounterId1,"General cardiovascular disease 10Y risk [#] Framingham.D'Agostino", "MPROT", "RiskAssessment","65853-4", "LOINC");
            //add xml response from the proc result for smoking supplemental question
            DBHelpers.AddSocialHistorySmokingInfoAndCessation(agentInfo, patientPersonId, "0001", encounterId1,
                "160603005", "Light cigarette smoker (1-9 cigs/day) (finding)",
                true);
            // This helper takes only the patient and the code, with no encounter or '0001' value.
            DBHelpers.AddFamilyHistory(agentInfo, patientPersonId, "134439009");
            //palliative care during encounter.
            DBHelpers.InsertOrder(agentInfo, patientPersonId, encounterId1,
                "Admission by palliative care physician (procedure)", "MPROT", "Palliative Care", "305284002", "SNOMED");
            //moderate cig smoker
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "160604004", "SNOMED");
        }

        /// <summary>
        /// No CQM exclusion is removed here, and AddCustomPatientData in this class adds none.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
        }

        /// <summary>
        /// Parses the same literal on each read, so every read yields an equal Guid.
        /// </summary>
        public override Guid MeasureId => new Guid("40280381-3e93-d1af-013e-b297a0a15bb5");

        /// <summary>
        /// One NDC id, returned as a fresh one-element array.
        /// </summary>
        public override string[] NdcId => new[] { "65597011630" };

        /// <summary>
        /// Eight upper-case names, each as last name, a space, a comma, then first name.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new[]
                {
                    "BLAKE ,FLOYD", "DUNCAN ,EUGENE", "FIGUEROA ,RANDY", "GONZALES ,MELISSA", "LAMB ,VIVIAN", "LUCAS ,BEATRICE",
                    "PATTON ,JOHNNIE", "WILLIAMS ,JILL"
                };
            }
        }

        /// <summary>
        /// Measure number "64", the same number as in the class name.
        /// </summary>
        public override string MeasureMatId => "64";
    }
}

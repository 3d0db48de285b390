/*
 * Supplies fixture data for measure 131 to QRDAMeasureTester and adds one extra procedure that the
 * shared data members do not include. AddCustomPatientData inserts that procedure through
 * DBHelpers for patientPersonId under encounterId1, and RemoveCustomPatientData clears by patient.
 * CustomDataCodes lists the same code, and Should_Contain_Appropriate_Codes_CustomData then
 * searches the QRDA document in qrdaDom for it. The code passed to AddProcToFtsMaster and the code
 * in CustomDataCodes must stay identical, or the test looks for a code that this class never
 * inserted.
 */
using System;
using System.CodeDom;
using System.Linq;
using GalraNo.Interfaces.Common;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS131v2 : QRDAMeasureTester
    {
        /// <summary>
        /// Inserts the procedure 410453006 for patientPersonId under encounterId1. It passes the
        /// literal "0001", the string "SNOMED" and two nulls as the other helper arguments, while
        /// CustomDataCodes states the same system as CodingSystem.SnomedCt.
        /// </summary>
        public override void AddCustomPatientData()
        {
            GalraNo.Interfaces.UnitTest.DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1,
                                                                   "410453006", "SNOMED", null, null);
        }
        /// <summary>
        /// The helper receives only agentInfo and patientPersonId, with no code or encounter, so
        /// the clearing is scoped by patient rather than by the single row added above.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            GalraNo.Interfaces.UnitTest.DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
        }


        /// <summary>
        /// For each custom code and each of its value-set OIDs, runs one XPath query and asserts at
        /// least one match. A code listed under two OIDs needs a separate matching element for each
        /// one, because one element carries a single sdtc:valueSet value.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // A null CustomDataCodes ends the test before any assertion, which NUnit reports as a
            // pass.
            if (CustomDataCodes == null)
            {
                return;
            }
            foreach (var codingSystemCode in CustomDataCodes)
            {
                foreach (var valueSetId in codingSystemCode.ValueSetIds)
                {
                    // The query matches any element at any depth below a section entry whose code,
                    // codeSystem and sdtc:valueSet attributes all equal the given values. name()
                    // compares the attribute's prefixed name as text, so no namespace manager is
                    // needed, but the output must use exactly the prefix sdtc. For the single
                    // custom code, this yields one query with code '410453006', the SNOMED CT
                    // identifier and its one OID.
                    var nodes =
                        qrdaDom.GetNodes(
                            string.Format(
                                "/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']",
                                codingSystemCode.Code, codingSystemCode.CodingSystem.Identifier, valueSetId));
                    // GreaterOrEqual with 1 lets the code appear in more than one entry. The
                    // message includes the code, system identifier and OID, so a failure names the
                    // exact combination that was not found.
                    Assert.GreaterOrEqual(nodes.Count, 1, string.Format(
                        "Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.",
                        codingSystemCode.Code, codingSystemCode.CodingSystem.Identifier, valueSetId));
                }
            }
        }
        

        /// <summary>
        /// Three diagnoses across ICD-10 and ICD-9. The first two share one value-set OID and the
        /// gestational code has a second, so two value sets are covered.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get 
            { 
                return new[]
                {
                    new CodingSystemCode
                    {
                        Code = "O24.02",
                        DisplayName = "Pre-existing diabetes mellitus, type 1, in childbirth",
                        CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.103.12.1001"}
                    },
                    new CodingSystemCode
                    {
                        Code = "250.62",
                        DisplayName = "Diabetes with neurological manifestations, type II or unspecified type, uncontrolled",
                        CodingSystem = CodingSystem.Icd9, ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.103.12.1001"}
                    },
                    new CodingSystemCode
                    {
                        Code = "O24.420",
                        DisplayName = "Gestational diabetes mellitus in childbirth, diet controlled",
                        CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.103.12.1010"}
                    }
                };
            }
        }

        /// <summary>
        /// Two SNOMED CT problems, one for each of the two value-set OIDs used by the diagnoses
        /// above.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            { 
                return new[]
                {
                    new CodingSystemCode
                    {
                        Code = "46635009",
                        DisplayName = "Diabetes with neurological manifestations, type II or unspecified type, uncontrolled",
                        CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.103.12.1001"}
                    },
                    new CodingSystemCode
                    {
                        Code = "11687002",
                        DisplayName = "Gestational diabetes mellitus (disorder)",
                        CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.103.12.1010"}
                    }
                };
            }
        }

        /// <summary>
        /// One HCPCS visit code and four CPT-4 codes, each tagged with a different value-set OID.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get 
            {
                return new[]
                {
                    new CodingSystemCode
                    {
                        Code = "G0439",
                        DisplayName = "ANNUAL WELLNESS VISIT, INCLUDES A PERSONALIZED PREVENTION PLAN OF SERVICE (PPS), SUBSEQUENT VISIT",
                        CodingSystem = CodingSystem.Hcpcs, ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1240"}
                    },
                    new CodingSystemCode
                    {
                        Code = "99345",
                        DisplayName =
                            @"Home visit for the evaluation and management of a new patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; and Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the patient is unstable or has developed a significant new problem requiring immediate physician attention. Typically, 75 minutes are spent face-to-face with the patient and/or family.",
                        CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1016"}
                    },
                    new CodingSystemCode
                    {
                        Code = "99395",
                        DisplayName =
                            @"Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; 18-39 years",
                        CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1025"}
                    },
                    new CodingSystemCode
                    {
                        Code = "99385",
                        DisplayName = @"Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; 18-39 years",
                        CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1023"}
                    },
                    new CodingSystemCode
                    {
                        Code = "99205",
                        DisplayName =
                            @"Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of moderate to high severity. Typically, 60 minutes are spent face-to-face with the patient and/or family.",
                        CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1001"}
                    }
                };
            }
        }

        /// <summary>
        /// Lists only the procedure that AddCustomPatientData inserts. Its code must match that
        /// call for the custom-data test to find it, and the single OID means the test makes
        /// exactly one query.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get {
                return new CodingSystemCode[]
                {
                    new CodingSystemCode{Code="410453006",CodingSystem = CodingSystem.SnomedCt,DisplayName = "Binocular indirect ophthalmoscopy (procedure)",ValueSetIds = new string[] {"2.16.840.1.113883.3.464.1003.115.12.1088"} }
                };
            }
        }

        /// <summary>
        /// Returns null rather than an empty array, so any reader of this override receives null
        /// and must handle it.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get 
            {
                return null;
            }
        }
        
        /// <summary>
        /// Builds a new Guid from the literal on each read, as in the other measure classes.
        /// </summary>
        public override Guid MeasureId
        {
            get
            {
                return new Guid("40280381-3d61-56a7-013e-62237d5d24e1");                
            }
        }

        /// <summary>
        /// Four display names in the same "LAST ,FIRST" form, with a space before the comma, as in
        /// the other measure classes.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new string[]
                {
                    "Bailey ,Jackie", 
                    "Dean ,Rebecca", 
                    "Dean ,June", 
                    "Strickland ,Tiffany"
                };
            }
        }
       
        /// <summary>
        /// MAT number as a literal matching the number in the class name.
        /// </summary>
        public override string MeasureMatId
        {
            get { return "131"; }
        }
    }
}

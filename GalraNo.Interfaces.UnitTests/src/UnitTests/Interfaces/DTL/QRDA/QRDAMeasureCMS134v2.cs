/*
 * Supplies the patient fixture and expected codes for the measure with MAT id 134 to the shared
 * QRDAMeasureTester, and checks the generated QRDA document for codes seeded directly into the
 * database. AddCustomPatientData writes extra coded rows for the test patient and encounterId1,
 * and RemoveCustomPatientData clears them again by patient. The NUnit test looks up each
 * CustomDataCodes entry in qrdaDom, which comes from the base class. Each remaining override pairs
 * a code with its coding system and one or more value-set ids. Every getter builds a new array or
 * value on each read, so changes made to a returned array are not seen by later reads.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    using System;
    using System.Linq;
    using Common;
    using GalraNo.Interfaces.DTL;
    using GalraNo.Interfaces.UnitTest;
    using GalraNo.Interfaces.UnitTest.Common;
    using NUnit.Framework;

    /// <summary>
    /// Only overrides base members and adds one test; agentInfo, patientPersonId, encounterId1 and
    /// qrdaDom are all declared outside this class.
    /// </summary>
    public class QRDAMeasureCMS134v2 : QRDAMeasureTester
    {
        /// <summary>
        /// Seeds four procedure rows, all against encounterId1 with the same "0001" argument. Two
        /// go through AddProcToFtsMaster tagged SNOMED, and two go through AddProToHistoriesMaster
        /// tagged code_surgical_management. Codes 385972005, 108241001 and 12976005 are the ones
        /// CustomDataCodes expects to find in the output. 233591003 is also seeded, but no
        /// CustomDataCodes entry lists it, so the test here does not look for it.
        /// </summary>
        public override void AddCustomPatientData()
        {
            DBHelpers.AddProcToFtsMaster(this.agentInfo, this.patientPersonId, "0001", encounterId1, "385972005", "SNOMED");
            DBHelpers.AddProcToFtsMaster(this.agentInfo, this.patientPersonId, "0001", encounterId1, "233591003", "SNOMED");
            DBHelpers.AddProToHistoriesMaster(this.agentInfo, this.patientPersonId, "0001", encounterId1, "108241001", "code_surgical_management");
            DBHelpers.AddProToHistoriesMaster(this.agentInfo, this.patientPersonId, "0001", encounterId1, "12976005", "code_surgical_management");
        }

        /// <summary>
        /// Undoes AddCustomPatientData by clearing the same two stores. Both calls take only the
        /// agent and patient id, so clearing is scoped by patient rather than by the individual
        /// codes added.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            DBHelpers.ClearFtsMaster(this.agentInfo, this.patientPersonId);
            DBHelpers.ClearHistoriesMaster(this.agentInfo, this.patientPersonId);
        }

        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            if (this.CustomDataCodes == null)
            { 
                return;
            }

            foreach (var codedItem in this.CustomDataCodes)
            {
                // An empty ValueSetIds array checks nothing for that code, and a null one makes
                // this loop throw NullReferenceException.
                foreach (var valueSetId in codedItem.ValueSetIds)
                {
                    // name() compares the qualified name as written in the document, so the
                    // attribute must carry the literal prefix sdtc; the same value under another
                    // prefix does not match. The // step lets the coded element sit at any depth
                    // under entry.
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", codedItem.Code, codedItem.CodingSystem.Identifier, valueSetId)).Count, 1, string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", codedItem.Code, codedItem.CodingSystem.Identifier, valueSetId));
                }
            }
        }

        /// <summary>
        /// A single NDC identifier, returned as a new one-element array on each read.
        /// </summary>
        public override string[] NdcId
        {
            get
            {
                return new string[] { "68180075802" };
            }
        }

        /// <summary>
        /// Problem codes, all SNOMED CT, each tied to exactly one value-set id.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new CodingSystemCode[] 
                {
                    new CodingSystemCode { Code = "23045005", DisplayName = "Insulin dependent diabetes mellitus type IA", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.103.12.1001" } },
                    new CodingSystemCode { Code = "127013003", DisplayName = "Diabetic renal disease (disorder)", CodingSystem = CodingSystem.SnomedCt , ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.109.12.1004" } },
                    new CodingSystemCode { Code = "11687002", DisplayName = "Gestational diabetes mellitus (disorder)", CodingSystem = CodingSystem.SnomedCt , ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.103.12.1010" } },
                    new CodingSystemCode { Code = "110996009", DisplayName = "Armanni-Ebstein kidney (disorder)", CodingSystem = CodingSystem.SnomedCt , ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.109.12.1018" } },
                    new CodingSystemCode { Code = "111438007", DisplayName = "Hypertension secondary to renal disease in obstetric context (disorder)", CodingSystem = CodingSystem.SnomedCt , ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.109.12.1017" } },
                    new CodingSystemCode { Code = "441773004", DisplayName = "Positive measurement finding (finding)", CodingSystem = CodingSystem.SnomedCt , ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.121.12.1016" } },
                    new CodingSystemCode { Code = "12178007", DisplayName = "Nephrogenous proteinuria (finding)", CodingSystem = CodingSystem.SnomedCt , ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1003" } },
                };
            }
        }

        /// <summary>
        /// Diagnoses mix ICD-10 and ICD-9 codes. Code 250.41 appears twice, with different display
        /// names and value-set ids, so one code is paired with two value sets. Several value sets,
        /// such as 2.16.840.1.113883.3.464.1003.109.12.1004 and
        /// 2.16.840.1.113883.3.464.1003.109.12.1017, are reached through both an ICD-9 and an
        /// ICD-10 code.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new CodingSystemCode[]
                {
                    new CodingSystemCode { Code = "O24.02", DisplayName = "Pre-existing diabetes mellitus, type 1, in childbirth", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.103.12.1001" } },
                    new CodingSystemCode { Code = "E10.22", DisplayName = "Type 1 diabetes mellitus with diabetic chronic kidney disease", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.109.12.1004" } },
                    new CodingSystemCode { Code = "250.41", DisplayName = "Diabetes with renal manifestations, type I [juvenile type], not stated as uncontrolled", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.109.12.1004" } },
                    new CodingSystemCode { Code = "O24.424", DisplayName = "Gestational diabetes mellitus in childbirth, insulin controlled", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.103.12.1010" } },
                    new CodingSystemCode { Code = "N00.0", DisplayName = "Acute nephritic syndrome with minor glomerular abnormality", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.109.12.1018" } },
                    new CodingSystemCode { Code = "581.81", DisplayName = "ephrotic syndrome in diseases classified elsewhere", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.109.12.1018" } },
                    new CodingSystemCode { Code = "403.00", DisplayName = "Hypertensive chronic kidney disease, malignant, with chronic kidney disease stage I through stage IV, or unspecified", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.109.12.1017" } },
                    new CodingSystemCode { Code = "I12.0", DisplayName = "Hypertensive chronic kidney disease with stage 5 chronic kidney disease or end stage renal disease", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.109.12.1017" } },
                    new CodingSystemCode { Code = "250.41", DisplayName = "DMI RENL NT ST UNCNTRLD", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.103.12.1001" } },
                    new CodingSystemCode { Code = "791.0", DisplayName = "Proteinuria", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1003" } },
                    new CodingSystemCode { Code = "R80.1", DisplayName = "Persistent proteinuria, unspecified", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1003" } }
                };
            }
        }

        /// <summary>
        /// Procedure codes mix HCPCS and CPT-4. 90920 (CPT-4) and G0257 (HCPCS) share one value-set
        /// id, so that value set is covered by codes from both systems.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new CodingSystemCode[]
                {
                    new CodingSystemCode { Code = "G0439", DisplayName = "ANNUAL WELLNESS VISIT, INCLUDES A PERSONALIZED PREVENTION PLAN OF SERVICE (PPS), SUBSEQUENT VISIT", CodingSystem = CodingSystem.Hcpcs, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1240" } },
                    new CodingSystemCode { Code = "90920", DisplayName = "End-stage renal disease (ESRD) related services per full month; for patients between twelve and nineteen years of age to include monitoring for the adequacy of nutrition, assessment of growth and development, and counseling of parents", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.109.12.1013" } },                    
                    new CodingSystemCode { Code = "G0257", DisplayName = "UNSCHEDULED OR EMERGENCY DIALYSIS TREATMENT FOR AN ESRD PATIENT IN A HOSPITAL OUTPATIENT DEPARTMENT THAT IS NOT CERTIFIED AS AN ESRD FACILITY", CodingSystem = CodingSystem.Hcpcs, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.109.12.1013" } },
                    new CodingSystemCode { Code = "90957", DisplayName = "End-stage renal disease (ESRD) related services monthly, for patients 12-19 years of age to include monitoring for the adequacy of nutrition, assessment of growth and development, and counseling of parents; with 4 or more face-to-face visits by a physician or other qualified health care professional per month", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.109.12.1014" } },
                    new CodingSystemCode { Code = "99345", DisplayName = "HOME VISIT, NEW PATIENT.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1016" } },
                    new CodingSystemCode { Code = "50300", DisplayName = "Donor nephrectomy (including cold preservation); from cadaver donor, unilateral or bilateral", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.109.12.1012" } },
                    new CodingSystemCode { Code = "99202", DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: An expanded problem focused history; An expanded problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low to moderate severity. Typically, 20 minutes are spent face-to-face with the patient and/or family", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1001" } },
                    new CodingSystemCode { Code = "99395", DisplayName = "PREV VISIT, EST, AGE 18-39", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1025" } },
                    new CodingSystemCode { Code = "99385", DisplayName = "Initial comprehensive preventive medicine evaluation and management, EST, AGE 18-39", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1023" } },
                    new CodingSystemCode { Code = "36145", DisplayName = "IIntroduction of needle or intracatheter; arteriovenous shunt created for dialysis (cannula, fistula, or graft)", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.109.12.1011" } },
                };
            }
        }

        /// <summary>
        /// One LOINC lab result code with a single value-set id.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get
            {
                return new CodingSystemCode[]
                {
                    new CodingSystemCode { Code = "1753-3", DisplayName = "Albumin [Presence] in Urine", CodingSystem = CodingSystem.Loinc, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.109.12.1019" } },
                };
            }
        }

        /// <summary>
        /// One RxNorm medication code with a single value-set id.
        /// </summary>
        public override CodingSystemCode[] PatientMedication
        {
            get
            {
                return new CodingSystemCode[]
                {
                    new CodingSystemCode { Code = "898342", DisplayName = "Amlodipine 10 MG / Benazepril hydrochloride 20 MG Oral Capsule", CodingSystem = CodingSystem.RxNorm, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1139" } }
                };
            }
        }

        /// <summary>
        /// Four patient name strings; each has a single comma, preceded by a space, separating two
        /// parts.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new string[] { "Sample ,Alice", "Example ,Betty", "Testcase ,Carol", "Demo ,Diana" };
            }
        }

        /// <summary>
        /// Codes the custom-data test looks for, each with one value-set id. Each one matches a
        /// code seeded in AddCustomPatientData: 385972005 through the FtsMaster call, and 108241001
        /// and 12976005 through the HistoriesMaster calls. Keep the two lists in step when changing
        /// either.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return new CodingSystemCode[] 
                {
                    new CodingSystemCode { Code = "385972005", DisplayName = "Dialysis care education (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.109.12.1016" } },
                    new CodingSystemCode { Code = "108241001", DisplayName = "Dialysis procedure (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.109.12.1013" } },
                    new CodingSystemCode { Code = "12976005", DisplayName = "Donor nephrectomy (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.109.12.1012" } }
                };
            }
        }

        /// <summary>
        /// Fixed measure identifier; a new Guid is parsed from the same literal on every read, so
        /// the value never changes.
        /// </summary>
        public override Guid MeasureId
        {
            get
            {
                return new Guid("40280381-3d61-56a7-013e-62abf5662fff");
            }
        }

        /// <summary>
        /// MAT id as a string, matching the 134 in the class name.
        /// </summary>
        public override string MeasureMatId
        {
            get
            {
                return "134";
            }
        }
    }
}

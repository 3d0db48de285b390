/*
 * Defines the fixed inputs for a second QRDA measure test, built like QRDAMeasureCMS144v2 but with
 * its own measure GUID and number, its own diagnosis, problem and procedure lists, and different
 * custom data. AddCustomPatientData writes one history row and three CQM exclusion rows through
 * UnitTest.DBHelpers, using the inherited agentInfo, patientPersonId and encounterId1.
 * RemoveCustomPatientData clears the history rows and the exclusions for that patient.
 * Should_Contain_Appropriate_Codes_CustomData searches the inherited qrdaDom for the
 * CustomDataCodes entry, whose code 175039001 is the same literal written by AddCustomPatientData.
 * NdcId and PatientMedication repeat the values of the other measure class, and AllergyIds keeps
 * its inherited implementation because it is not overridden.
 */
using GalraNo.Interfaces.Common;
using System;
using System.Linq;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    /// <summary>
    /// Members appear in a different order from QRDAMeasureCMS144v2, which changes nothing because
    /// each is a separate override.
    /// </summary>
    public class QRDAMeasureCMS145v2 : QRDAMeasureTester
    {
        public override void AddCustomPatientData()
        {
            // Writes code 175039001 under the field name "code_surgical_management"; this code
            // must stay equal to the CustomDataCodes entry so that the test looks for the value
            // that was stored.
            UnitTest.DBHelpers.AddProToHistoriesMaster(agentInfo, patientPersonId, "0001", encounterId1, "175039001", "code_surgical_management");
            // The three exclusion rows share the patient, "0001" and the encounter, and differ
            // only in the fifth argument (1, 10, 11); each passes 1 as its last argument.
            UnitTest.DBHelpers.AddCQMExclusion(agentInfo, patientPersonId, "0001", encounterId1, 1, 1);
            UnitTest.DBHelpers.AddCQMExclusion(agentInfo, patientPersonId, "0001", encounterId1, 10, 1);
            UnitTest.DBHelpers.AddCQMExclusion(agentInfo, patientPersonId, "0001", encounterId1, 11, 1);
        }

        /// <summary>
        /// Both helpers take only agentInfo and patientPersonId. One ClearHistoriesMaster call
        /// pairs with the single history add, and one RemoveCQMExclusion call pairs with the three
        /// exclusion adds. The calls run in the same order as the adds.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            UnitTest.DBHelpers.ClearHistoriesMaster(agentInfo, patientPersonId);
            UnitTest.DBHelpers.RemoveCQMExclusion(agentInfo, patientPersonId);
        }

        /// <summary>
        /// Same check as in QRDAMeasureCMS144v2. One entry with one id gives one query: an element
        /// below a section entry with code 175039001, SnomedCt's Identifier as codeSystem, and an
        /// sdtc:valueSet attribute equal to the id ending .371. The failure message names all three
        /// values.
        /// </summary>
        [NUnit.Framework.Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // Never true for this class's own override, but a subclass returning null would make
            // the test pass without asserting anything.
            if (CustomDataCodes == null)
                return;
            // The inner loop dereferences ValueSetIds, so each custom entry must set it; an empty
            // array yields no assertion for that code.
            foreach (var pair in CustomDataCodes)
                foreach (var id in pair.ValueSetIds)
                    NUnit.Framework.Assert.GreaterOrEqual(qrdaDom.GetNodes($"/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{pair.Code}' and @codeSystem='{pair.CodingSystem.Identifier}' and @*[name()='sdtc:valueSet']='{id}']").Count,
                        1,
                        $"Could not locate [Code='{pair.Code}',CodeSystem='{pair.CodingSystem.Identifier}', ValueSetId = '{id}'] in the agent's output.");
        }

        /// <summary>
        /// The same two digit strings as the other measure class, kept as strings so their leading
        /// zeros are kept.
        /// </summary>
        public override string[] NdcId
        {
            get
            {
                return new string[] { "00007414020", "00093729501" };
            }
        }

        /// <summary>
        /// Thirteen entries. Six value set ids each have one ICD-9 and one ICD-10 code, for example
        /// 411.1 and I20.0 under the id ending .369, while the id ending .367 has only 426.0.
        /// Compared with CMS144v2, .376 is absent, .369 is added, and .412 pairs 427.81 with I49.5
        /// instead of I49.8, so I49.8 occurs only once here.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new CodingSystemCode[] {
                    new CodingSystemCode() { Code = "427.89", DisplayName = "Other specified cardiac dysrhythmias", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.366" } },
                    new CodingSystemCode() { Code = "I49.8", DisplayName = "Other specified cardiac arrhythmias", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.366" } },
                    new CodingSystemCode() { Code = "493.00", DisplayName = "Extrinsic asthma, unspecified", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.362" } },
                    new CodingSystemCode() { Code = "J45.20", DisplayName = "Mild intermittent asthma, uncomplicated", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.362" } },
                    new CodingSystemCode() { Code = "426.0", DisplayName = "Atrioventricular block, complete", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.367" } },
                    new CodingSystemCode() { Code = "427.81", DisplayName = "Sinoatrial node dysfunction", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.412" } },
                    new CodingSystemCode() { Code = "I49.5", DisplayName = "Sick sinus syndrome", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.412" } },
                    new CodingSystemCode() { Code = "V45.01", DisplayName = "Cardiac pacemaker in situ", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.368" } },
                    new CodingSystemCode() { Code = "Z95.0", DisplayName = "Presence of cardiac pacemaker", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.368" } },
                    new CodingSystemCode() { Code = "411.1", DisplayName = "Intermediate coronary syndrome", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.369" } },
                    new CodingSystemCode() { Code = "I20.0", DisplayName = "Unstable angina", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.369" } },
                    new CodingSystemCode() { Code = "458.0", DisplayName = "Orthostatic hypotension", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.370" } },
                    new CodingSystemCode() { Code = "I95.0", DisplayName = "Idiopathic hypotension", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.370" } },                };
            }
        }

        /// <summary>
        /// Eleven SNOMED CT entries, each with one value set id. Seven ids are shared with
        /// ActivePatientDiagnoses. The id ending .371 is shared with CustomDataCodes instead, so
        /// 10326007 here and 175039001 there sit in the same value set. The ids ending .1178, .1090
        /// and .1193 appear only in this list.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new CodingSystemCode[] {
                    new CodingSystemCode() { Code = "10164001", DisplayName = "Parasystole (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.366" } },
                    new CodingSystemCode() { Code = "442025000", DisplayName = "Acute exacerbation of chronic asthmatic bronchitis (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.362" } },
                    new CodingSystemCode() { Code = "195042002", DisplayName = "Second degree atrioventricular block (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.367" } },
                    new CodingSystemCode() { Code = "251162005", DisplayName = "Atrio-ventricular-junctional (nodal) bradycardia (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.412" } },
                    new CodingSystemCode() { Code = "441509002", DisplayName = "Cardiac pacemaker in situ (finding)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.368" } },
                    new CodingSystemCode() { Code = "10326007", DisplayName = "Coronary artery bypass with autogenous graft, three grafts (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.371" } },
                    new CodingSystemCode() { Code = "10365005", DisplayName = "Right main coronary artery thrombosis (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.369" } },
                     new CodingSystemCode() { Code = "45007003",DisplayName = "Low blood pressure (disorder)",CodingSystem=CodingSystem.SnomedCt,ValueSetIds=new string[]{"2.16.840.1.113883.3.526.3.370"} },
                     new CodingSystemCode() { Code = "292419005", DisplayName = "Beta-adrenoceptor blocking drug adverse reaction (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.1178"}},
                    new CodingSystemCode() { Code = "981000124106", DisplayName = "Moderate left ventricular systolic dysfunction (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.1090"}},
                    new CodingSystemCode() { Code = "14106009", DisplayName = "Cardiac pacemaker, device (physical object)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.1193"}},
                };
            }
        }

        /// <summary>
        /// Five CPT-4 codes with the same value set ids as CMS144v2's procedures minus the one
        /// ending .1007, but with different codes, for example 99328 instead of 99324 under .1014.
        /// The long DisplayName texts play no part in the custom-data test, which matches only on
        /// code, code system and value set.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new CodingSystemCode[] {
                    new CodingSystemCode() { Code = "99328", DisplayName = "Domiciliary or rest home visit for the evaluation and management of a new patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; and Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the patient is unstable or has developed a significant new problem requiring immediate physician attention. Typically, 75 minutes are spent with the patient and/or family or caregiver.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1014" } },
                    new CodingSystemCode() { Code = "99345", DisplayName = "HOME VISIT, NEW PATIENT.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1016" } },
                    new CodingSystemCode() { Code = "99306", DisplayName = "Initial nursing facility care, per day, for the evaluation and management of a patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; and Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the problem(s) requiring admission are of high severity. Typically, 45 minutes are spent at the bedside and on the patient's facility floor or unit.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1012" } },
                    new CodingSystemCode() { Code = "99202", DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: An expanded problem focused history; An expanded problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low to moderate severity. Typically, 20 minutes are spent face-to-face with the patient and/or family", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1001" } },
                    new CodingSystemCode() { Code = "99245", DisplayName = "Office consultation for a new or established patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; and Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of moderate to high severity. Typically, 80 minutes are spent face-to-face with the patient and/or family.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1008" } },
                };
            }
        }

        /// <summary>
        /// Same LOINC code and value set id as CMS144v2, here with a DisplayName filled in.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get
            {
                return new CodingSystemCode[] {
                    new CodingSystemCode() { Code = "10230-1", DisplayName = "Left ventricular Ejection fraction", CodingSystem = CodingSystem.Loinc, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1134" } }
                };
            }
        }

        /// <summary>
        /// Same two RxNorm entries as CMS144v2, again with no ValueSetIds set.
        /// </summary>
        public override GalraNo.Interfaces.Common.CodingSystemCode[] PatientMedication
        {
            get
            {
                return new GalraNo.Interfaces.Common.CodingSystemCode[]
                {
                    new GalraNo.Interfaces.Common.CodingSystemCode() {Code = "200031", CodingSystem=GalraNo.Interfaces.Common.CodingSystem.RxNorm,DisplayName="carvedilol 6.25 MG Oral Tablet"},
                    new GalraNo.Interfaces.Common.CodingSystemCode() {Code = "200032", CodingSystem = GalraNo.Interfaces.Common.CodingSystem.RxNorm, DisplayName = "carvedilol 12.5 MG Oral Tablet" }
                };
            }
        }

        /// <summary>
        /// Null rather than an empty array, as in the other measure class.
        /// </summary>
        public override CodingSystemCode[] PatientAllergy
        {
            get
            {
                return null;
            }
        }

        /// <summary>
        /// One SNOMED CT entry, 175039001, under the value set id ending .371. It must match the
        /// code that AddCustomPatientData writes, and it needs a non-null ValueSetIds because the
        /// test loops over it.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return new CodingSystemCode[]
                {
                    new CodingSystemCode() { Code = "175039001", DisplayName = "Revision of bypass for three coronary arteries (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.371" } },
                };
            }
        }

        /// <summary>
        /// Parsed from a constant string on every read; the results compare equal each time because
        /// Guid compares by value.
        /// </summary>
        public override Guid MeasureId
        {
            get
            {
                return new Guid("40280381-3d61-56a7-013e-6b885a105724");
            }
        }

        /// <summary>
        /// Four names in the form surname, space, comma, given name, in mixed case, unlike the
        /// all-upper-case names in CMS144v2.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new string[] { "Armstrong ,Jose", "Brewer ,Darryl", "Mccoy ,Andy", "Padilla ,Stanley" };
            }
        }

        /// <summary>
        /// Returned as text, as in the other measure class, so any comparison against it is a
        /// string comparison.
        /// </summary>
        public override string MeasureMatId
        {
            get
            {
                return "145";
            }
        }
    }
}

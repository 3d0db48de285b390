/*
 * Configures the shared QRDA measure test for the measure whose MeasureMatId is "143". The
 * overridden properties supply the diagnoses, problems, procedures, patient names and measure Guid
 * the base tester works with. The two hooks write and delete extra rows through the static
 * DBHelpers methods. The one test declared here reads the generated document in qrdaDom and checks
 * that every custom code appears there with its code system and value set. QRDAMeasureTester
 * decides when the hooks run and when qrdaDom is filled; this class only supplies data and the
 * extra check.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    using System;
    using Common;
    using NUnit.Framework;
    using static UnitTest.DBHelpers;

    /// <summary>
    /// Only to be used to validate that CMS 143 QRDA is generated appropriately.
    /// </summary>
    public class QRDAMeasureCMS143v2 : QRDAMeasureTester
    {
        /// <summary>
        /// Seeds rows for the patient and first encounter held by the base class: one exclusion
        /// row, then two LOINC procedure rows. Only 71484-0 is also listed in CustomDataCodes.
        /// 71486-5 is seeded, but no test in this class looks for it.
        /// </summary>
        public override void AddCustomPatientData()
        {
            AddCQMExclusion(agentInfo, patientPersonId, "0001", encounterId1, 8, 1);
            AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "71484-0", "LOINC");
            AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "71486-5", "LOINC");
        }

        /// <summary>
        /// Both calls take only agentInfo and the patient id, not the codes added above, so they
        /// work per patient rather than per row.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            RemoveCQMExclusion(agentInfo, patientPersonId);
            ClearFtsMaster(agentInfo, patientPersonId);
        }

        /// <summary>
        /// Passes without checking anything when CustomDataCodes is null. Otherwise it builds an
        /// XPath for each code and each of its value set ids. The XPath looks below any entry of
        /// any section for one element whose code and codeSystem attributes match and whose
        /// attribute named sdtc:valueSet holds the id. It then asserts at least one match. For
        /// 407563006 that means code="407563006", the SnomedCt identifier and
        /// 2.16.840.1.113883.3.526.3.1007 all on one element.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            if (this.CustomDataCodes == null)
                return;

            foreach (CodingSystemCode code in this.CustomDataCodes)
            foreach (string vsId in code.ValueSetIds)
            {
                // name() compares the prefixed name, so the attribute matches only when the
                // document writes it with the prefix sdtc. The values are inserted between single
                // quotes as they stand, so none may contain a single quote.
                Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", code.Code, code.CodingSystem.Identifier, vsId)).Count, 1, string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.",code.Code, code.CodingSystem.Identifier, vsId));
            }
        }

        /// <summary>
        /// The ICD-10 and ICD-9 diagnoses carry the same value set id, so both coding systems map
        /// to one value set. Each read of these expression-bodied properties builds a new array.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses => new [] {
            new CodingSystemCode() { Code = "H40.11X1", DisplayName = "Primary open-angle glaucoma, mild stage", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.326" } }, 
            new CodingSystemCode() { Code = "365.12", DisplayName = "Low tension open-angle glaucoma", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.326" } } 
            };

        public override CodingSystemCode[] ActivePatientProblems => new [] { 
            new CodingSystemCode() { Code = "48705003", DisplayName = "Open angle with cupping of optic discs (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.326" } }
            };

        /// <summary>
        /// Five CPT codes, each paired with a different value set id.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures => new [] {
            new CodingSystemCode() { Code = "99324", DisplayName = "Domiciliary or rest home visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low severity. Typically, 20 minutes are spent with the patient and/or family or caregiver.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1014" } },
            new CodingSystemCode() { Code = "99304", DisplayName = "Initial nursing facility care, per day, for the evaluation and management of a patient, which requires these 3 key components: A detailed or comprehensive history; A detailed or comprehensive examination; and Medical decision making that is straightforward or of low complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the problem(s) requiring admission are of low severity. Typically, 25 minutes are spent at the bedside and on the patient's facility floor or unit.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1012" } }, 
            new CodingSystemCode() { Code = "99202", DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: An expanded problem focused history; An expanded problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low to moderate severity. Typically, 20 minutes are spent face-to-face with the patient and/or family", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1001" } },
            new CodingSystemCode() { Code = "92002", DisplayName = "Ophthalmological services: medical examination and evaluation with initiation of diagnostic and treatment program; intermediate, new patient", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1285" } },
            new CodingSystemCode() { Code = "99245", DisplayName = "Office consultation for a new or established patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; and Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of moderate to high severity. Typically, 80 minutes are spent face-to-face with the patient and/or family.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1008" } },
            };

        /// <summary>
        /// Codes the custom test must find. 71484-0 is seeded by AddCustomPatientData. 407563006 is
        /// passed to no helper in this class, so its check passes only when the generated output
        /// carries it from another source.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes => new [] {
            new CodingSystemCode() { Code = "407563006", DisplayName = "Treatment not tolerated.", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1007" }}, 
            new CodingSystemCode() { Code = "71484-0", DisplayName = "Cup-disc ratio [Ratio] Eye - left Ophthalmoscopy.", CodingSystem = CodingSystem.Loinc, ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1333" }}, 
            };

        /// <summary>
        /// Parsed from the string on each read.
        /// </summary>
        public override Guid MeasureId => new Guid("40280381-3d61-56a7-013e-425ad8e9179c");

        /// <summary>
        /// Four names, each written as surname, a space, a comma, then the given name.
        /// </summary>
        public override string[] PatientNames => new string[] { "Green ,Tom", "King ,Carl", "Rodriquez ,Darren", "Simmons ,Dan" };

        /// <summary>
        /// The measure number as a string, the same 143 that appears in the class name.
        /// </summary>
        public override string MeasureMatId => "143";
    }
}

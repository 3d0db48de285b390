/*
 * Provides fixture data and one extra test for a QRDA measure, built on QRDAMeasureTester.
 * AddCustomPatientData writes three SNOMED procedure rows through DBHelpers for the test patient
 * and its first encounter, and RemoveCustomPatientData clears FtsMaster data for that patient.
 * Should_Contain_Appropriate_Codes_CustomData then checks that each code in CustomDataCodes
 * appears in qrdaDom with its value-set OID. The inserted codes and the expected codes must stay
 * in step: editing one list without the other makes the test fail or check codes that were never
 * added. The remaining overrides give the measure GUID, measure number, patient names and coded
 * diagnoses, problems and procedures, and return null for lab results.
 */
using System;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS123v2 : QRDAMeasureTester
    {
        public override void AddCustomPatientData()
        {
            // Uses the inherited agentInfo, patientPersonId and encounterId1. All three rows go to
            // the same encounter with the same "0001" argument. The coding system is passed as the
            // text "SNOMED" rather than as a CodingSystem value. These three codes are exactly the
            // ones CustomDataCodes expects.
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "401191002", "SNOMED");
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "134388005", "SNOMED");
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "91161007", "SNOMED");
        }

        public override void RemoveCustomPatientData()
        {
            // Takes only the agent and the patient, with no codes or encounter, so it does not
            // target the three inserted rows one by one.
            DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
        }

        /// <summary>
        /// NUnit test that searches the agent's output in qrdaDom for the codes inserted by
        /// AddCustomPatientData.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // A null CustomDataCodes makes the test return without any assertion, which NUnit
            // counts as a pass.
            if (CustomDataCodes == null)
                return;

            // Makes one assertion per code and value-set pair, so three codes with one OID each
            // run three XPath queries. For 91161007, the query looks under section entries for any
            // element with code='91161007', with codeSystem equal to
            // CodingSystem.SnomedCt.Identifier, and with an attribute named exactly sdtc:valueSet
            // equal to the OID ending 103.12.1015. name() compares the prefixed name, so output
            // that binds the same namespace to a different prefix would not match. The count only
            // has to be at least 1, so duplicate entries still pass.
            foreach (var ccd in CustomDataCodes)
                foreach (var valueSetId in ccd.ValueSetIds)
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", ccd.Code, ccd.CodingSystem.Identifier, valueSetId)).Count, 1, string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", ccd.Code, ccd.CodingSystem.Identifier, valueSetId));
        }

        #region Properties
        public override CodingSystemCode[] ActivePatientDiagnoses { get { return new[] { new CodingSystemCode{Code = "Q72.03", DisplayName = "Congenital complete absence of lower limb, bilateral", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{ "2.16.840.1.113883.3.67.1.101.1.140" } }, new CodingSystemCode{Code = "O24.02", DisplayName = "Pre-existing diabetes mellitus, type 1, in childbirth", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.103.12.1001" } }, new CodingSystemCode{Code = "896.3", DisplayName = "Traumatic amputation of foot (complete) (partial), bilateral, complicated", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[]{ "2.16.840.1.113883.3.67.1.101.1.140" } }, new CodingSystemCode{Code = "648.02", DisplayName = "Diabetes mellitus of mother, complicating pregnancy, childbirth, or the puerperium, delivered, with mention of postpartum complication", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.103.12.1001" } }, new CodingSystemCode{Code = "O24.420", DisplayName = "Gestational diabetes mellitus in childbirth, diet controlled", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.103.12.1010" } }, new CodingSystemCode{Code = "S98.012A", DisplayName = "Complete traumatic amp of left foot at ankle level, init", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{ "2.16.840.1.113883.3.67.1.101.11.718" } }, new CodingSystemCode{Code = "S98.011A", DisplayName = "Complete traumatic amputation of right foot at ankle level, initial encounter", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{ "2.16.840.1.113883.3.67.1.101.11.719" } }, }; } }
        public override CodingSystemCode[] ActivePatientProblems { get { return new[] { new CodingSystemCode{Code = "371191006", DisplayName = "Bilateral congenital absence of feet (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.67.1.101.1.140" } }, new CodingSystemCode{Code = "81531005", DisplayName = "Diabetes mellitus type 2 in obese (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.103.12.1001" } }, new CodingSystemCode{Code = "75022004", DisplayName = "Gestational diabetes mellitus, class A>1< (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.103.12.1010" } }, }; } }
        /// <summary>
        /// One HCPCS code and four CPT-4 codes, each under a different value-set OID.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures { get { return new[] { new CodingSystemCode{Code = "G0439", DisplayName = "ANNUAL WELLNESS VISIT; INCLUDES A PERSONALIZED PREVENTION PLAN OF SERVICE (PPS), INITIAL VISIT", CodingSystem = CodingSystem.Hcpcs, ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1240" } }, new CodingSystemCode{Code = "99345", DisplayName = "Home visit for the evaluation and management of a new patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; and Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the patient is unstable or has developed a significant new problem requiring immediate physician attention. Typically, 75 minutes are spent face-to-face with the patient and/or family", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1016" } }, new CodingSystemCode{Code = "99205", DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of moderate to high severity. Typically, 60 minutes are spent face-to-face with the patient and/or family.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1001" } }, new CodingSystemCode{Code = "99395", DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; 18-39 years", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1025" } }, new CodingSystemCode{Code = "99385", DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; 18-39 years", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1023" } }, }; } }
        /// <summary>
        /// Null rather than an empty array, so code that loops over this value without a null check
        /// would throw NullReferenceException.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults { get { return null; } }
        /// <summary>
        /// Display names are empty because only the code, coding system and value-set OID enter the
        /// XPath check. The three codes mirror the rows inserted in AddCustomPatientData, and each
        /// is paired with its own OID.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes { get { return new[] { new CodingSystemCode{Code = "91161007", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.103.12.1015" } }, new CodingSystemCode{Code = "134388005", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.103.12.1014" } }, new CodingSystemCode{Code = "401191002", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.103.12.1013" } }, }; } }
        #endregion
        
        /// <summary>
        /// Parsed from a fixed string on every read. The string must stay in a valid GUID format or
        /// the Guid constructor throws FormatException.
        /// </summary>
        public override Guid MeasureId { get { return new Guid("40280381-3d61-56a7-013e-5d11abe068eb"); } }
        /// <summary>
        /// Four names in the same surname, space, comma, given-name form, with no space after the
        /// comma.
        /// </summary>
        public override string[] PatientNames { get { return new[] { "Green ,Janet", "Gregory ,Mattie", "Hamilton ,Amy", "Little ,Felicia" }; } }
        /// <summary>
        /// The measure number is kept as a string, not an int.
        /// </summary>
        public override string MeasureMatId { get { return "123"; } }
    }
}

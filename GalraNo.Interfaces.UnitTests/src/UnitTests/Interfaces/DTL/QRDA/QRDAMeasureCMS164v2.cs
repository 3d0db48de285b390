/*
 * Configures the shared QRDA measure test for MeasureMatId "164". It supplies diagnoses, problems,
 * procedures, one medication with an NdcId entry, patient names and the measure Guid.
 * AddCustomPatientData writes two order rows and one histories row through DBHelpers. The test
 * declared here then searches qrdaDom for each code in CustomDataCodes, and all three of those are
 * the codes that hook seeds. RemoveCustomPatientData clears the histories rows for the patient.
 * The base tester controls when the hooks run and when qrdaDom holds the generated document.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    using System;
    using Common;
    using NUnit.Framework;
    using static UnitTest.DBHelpers;

    /// <summary>
    /// Only to be used to validate that CMS 164 QRDA is generated appropriately.
    /// </summary>
    public class QRDAMeasureCMS164v2 : QRDAMeasureTester
    {
        public override void AddCustomPatientData()
        {
            // Adds the SNOMED codes 232717009 and 414509005 as order data for the first encounter.
            // Both reappear in CustomDataCodes, so the custom test checks that order data reaches
            // the output.
            AddProcDataToOrder(agentInfo, patientPersonId, "0001", encounterId1, "232717009");
            AddProcDataToOrder(agentInfo, patientPersonId, "0001", encounterId1, "414509005");
            // Adds 119565001 as a history entry, with "code_surgical_management" passed as given.
            // The custom test later looks for this code with value set
            // 2.16.840.1.113883.3.464.1003.104.12.1002.
            AddProToHistoriesMaster(agentInfo, patientPersonId, "0001", encounterId1, "119565001", "code_surgical_management");
        }

        /// <summary>
        /// ClearHistoriesMaster takes only the agent and the patient id, with no code, so it works
        /// per patient.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            ClearHistoriesMaster(agentInfo, patientPersonId);
        }

        /// <summary>
        /// Skipped when CustomDataCodes is null. Otherwise each pair of code and value set id needs
        /// at least one matching element under a section entry. For 414509005 the XPath needs
        /// code="414509005", the SnomedCt identifier and sdtc:valueSet
        /// 2.16.840.1.113883.3.464.1003.104.12.1010 on one element.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            if (this.CustomDataCodes == null)
                return;

            foreach (CodingSystemCode code in this.CustomDataCodes)
            foreach (string vsId in code.ValueSetIds)
            {
                // The format values go between single quotes as they stand. The attribute must be
                // written with the sdtc prefix, because name() compares the prefixed name.
                Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", code.Code, code.CodingSystem.Identifier, vsId)).Count, 1, string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.",code.Code, code.CodingSystem.Identifier, vsId));
            }
        }

        /// <summary>
        /// Two pairs of ICD-10 and ICD-9 codes. The first pair shares value set ...104.12.1001 and
        /// the second pair shares ...104.12.1003; two of the SNOMED problems below use the same
        /// ids.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses => new [] {
            new CodingSystemCode() { Code = "I21.01", DisplayName = "ST elevation (STEMI) myocardial infarction involving left main coronary artery", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.104.12.1001" } },
            new CodingSystemCode() { Code = "410.01", DisplayName = "Acute myocardial infarction of anterolateral wall, initial episode of care", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.104.12.1001" } }, 
            new CodingSystemCode() { Code = "I25.5", DisplayName = "Ischemic cardiomyopathy", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.104.12.1003" } },
            new CodingSystemCode() { Code = "413.0", DisplayName = "Angina decubitus", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.104.12.1003" } },
            };

        /// <summary>
        /// Four SNOMED codes under four value set ids. The ids ...1002 and ...1010 also appear in
        /// the procedures and in CustomDataCodes.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems => new[] {
            new CodingSystemCode() { Code = "10273003", DisplayName = "Acute infarction of papillary muscle (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.104.12.1001" } }, 
            new CodingSystemCode() { Code = "119564002", DisplayName = "Internal mammary-coronary artery bypass graft (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.104.12.1002" } },
            new CodingSystemCode() { Code = "1055001", DisplayName = "Stenosis of precerebral artery (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.104.12.1003" } },
            new CodingSystemCode() { Code = "11101003", DisplayName = "Percutaneous transluminal coronary angioplasty (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.104.12.1010" } },
        };

        /// <summary>
        /// Eight HCPCS and CPT codes. 92920 and G0290 share value set ...104.12.1010, and each of
        /// the others carries a different id.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures => new[] {
            new CodingSystemCode() { Code = "G0438", DisplayName = "ANNUAL WELLNESS VISIT; INCLUDES A PERSONALIZED PREVENTION PLAN OF SERVICE (PPS), INITIAL VISIT.", CodingSystem = CodingSystem.Hcpcs, ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1240" } },
            new CodingSystemCode() { Code = "33510", DisplayName = "Coronary artery bypass, vein only; single coronary venous graft", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.104.12.1002" } },
            new CodingSystemCode() { Code = "99341", DisplayName = "Home visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low severity. Typically, 20 minutes are spent face-to-face with the patient and/or family.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1016" } },
            new CodingSystemCode() { Code = "99201", DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are self limited or minor. Typically, 10 minutes are spent face-to-face with the patient and/or family.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1001" } },
            new CodingSystemCode() { Code = "92920", DisplayName = "Percutaneous transluminal coronary angioplasty", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.104.12.1010" } },
            new CodingSystemCode() { Code = "G0290", DisplayName = "TRANSCATHETER PLACEMENT OF A DRUG ELUTING INTRACORONARY STENT(S), PERCUTANEOUS, WITH OR WITHOUT OTHER THERAPEUTIC INTERVENTION, ANY METHOD; SINGLE VESSEL", CodingSystem = CodingSystem.Hcpcs, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.104.12.1010" } },
            new CodingSystemCode() { Code = "99395", DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1025" } },
            new CodingSystemCode() { Code = "99385", DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1023" } },
            };

        /// <summary>
        /// Uses a full get body but, like the expression-bodied properties, builds a new array on
        /// each read. Its one RxNorm entry sets no ValueSetIds, unlike every other code in this
        /// class.
        /// </summary>
        public override CodingSystemCode[] PatientMedication
        {
            get
            {
                return new CodingSystemCode[]
                {
                    new CodingSystemCode(){ Code="212033", CodingSystem=CodingSystem.RxNorm, DisplayName="Aspirin 325 MG Oral Tablet"}
                };
            }
        }

        /// <summary>
        /// Parsed from the string on each read.
        /// </summary>
        public override Guid MeasureId => new Guid("40280381-3d61-56a7-013e-7bc5aec17282");

        public override string[] PatientNames => new string[] { "Hopkins ,Juan", "Mason ,Leo", "Nichols ,Neil", "Smith ,George" };
        
        /// <summary>
        /// A single-element array, built anew on each read.
        /// </summary>
        public override string[] NdcId => new[] { "00113041678" };

        public override string MeasureMatId => "164";

        /// <summary>
        /// 119565001 and 232717009 share a display name and value set ...1002. The test looks for
        /// each code separately, so both must appear with their own codes.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes => new [] {
            new CodingSystemCode() { Code = "119565001", DisplayName = "Coronary artery bypass graft, anastomosis of artery of thorax to coronary artery (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.104.12.1002" } }, 
            new CodingSystemCode() { Code = "232717009", DisplayName = "Coronary artery bypass graft, anastomosis of artery of thorax to coronary artery (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.104.12.1002" } }, 
            new CodingSystemCode() { Code = "414509005", DisplayName = "Insertion of drug coated stent (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.104.12.1010" } }, 
            };
    }
}

/*
 * Configures the shared QRDAMeasureTester for the measure with MAT id 142 and checks the generated
 * QRDA document for codes seeded by AddCustomPatientData. Seeding attaches one procedure to
 * encounterId1 and creates four more encounters, each receiving one coded row, plus a CQM
 * exclusion on the third new encounter. RemoveCustomPatientData clears the procedure rows and the
 * exclusion by patient. NdcId, PatientMedication and PatientLabResults return null instead of
 * arrays, while the other getters build fresh arrays on each read. The test walks CustomDataCodes
 * the same way QRDAMeasureCMS134v2 does, with one XPath count per code and value-set id.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    using System;
    using System.Linq;
    using Common;
    using GalraNo.Interfaces.DTL;
    using GalraNo.Interfaces.UnitTest;
    using NUnit.Framework;
    using GalraNo.Interfaces.UnitTest.Common;

    public class QRDAMeasureCMS142v2 : QRDAMeasureTester
    {
        protected Guid patientProcedureId;

        /// <summary>
        /// Returns without asserting when CustomDataCodes is null. Otherwise each code must appear
        /// under a section entry whose codeSystem equals CodingSystem.Identifier and whose
        /// sdtc:valueSet equals each of its value-set ids. Example: 193349004 is checked against
        /// 2.16.840.1.113883.3.526.3.1324 here, not against the 2.16.840.1.113883.3.526.3.327 id it
        /// carries in ActivePatientProblems, so the output must hold an element tagged with the
        /// custom value set.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            if (this.CustomDataCodes == null)
            {
                return;
            }

            foreach (var codedItem in this.CustomDataCodes)
            {
                foreach (var valueSetId in codedItem.ValueSetIds)
                {
                    // The sdtc:valueSet match uses name(), so it depends on that literal prefix in
                    // the document. The // step allows any nesting depth below entry.
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", codedItem.Code, codedItem.CodingSystem.Identifier, valueSetId)).Count, 1, string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", codedItem.Code, codedItem.CodingSystem.Identifier, valueSetId));
                }
            }
        }

        public override Guid MeasureId
        {
            get
            {
                return new Guid("40280381-3d61-56a7-013e-66b2ca294c47");
            }
        }

        /// <summary>
        /// No NDC identifiers for this measure; the getter returns null rather than an empty array.
        /// </summary>
        public override string[] NdcId
        {
            get
            {
                return null;
            }
        }

        /// <summary>
        /// Two diagnoses, one ICD-9 and one ICD-10, sharing value-set id
        /// 2.16.840.1.113883.3.526.3.327 with the SNOMED CT problem below.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new CodingSystemCode[]
                {
                    new CodingSystemCode { Code = "362.01", DisplayName = "Background diabetic retinopathy", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.327" } },
                    new CodingSystemCode { Code = "E08.311", DisplayName = "Diabetes mellitus due to underlying condition with unspecified diabetic retinopathy with macular edema", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.327" } }
                };
            }
        }

        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new CodingSystemCode[]
                {
                    new CodingSystemCode { Code = "193349004", DisplayName = "Preproliferative diabetic retinopathy (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.327" } }                    
                };
            }
        }

        /// <summary>
        /// Procedure codes, all CPT-4, each with its own value-set id.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new CodingSystemCode[] 
                {
                    new CodingSystemCode { Code = "99324", DisplayName = "Domiciliary or rest home visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low severity. Typically, 20 minutes are spent with the patient and/or family or caregiver", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1014" } },
                    new CodingSystemCode { Code = "99201", DisplayName = "Office or other outpatient visit", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1001" } },
                    new CodingSystemCode { Code = "99304", DisplayName = "Initial nursing facility care, per day", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1012" } },
                    new CodingSystemCode { Code = "92002", DisplayName = "Ophthalmological services: medical examination and evaluation", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1285" } },
                    new CodingSystemCode { Code = "99241", DisplayName = "Office consultation for a new or established patient, which requires these 3 key", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1008" } }
               };
            }
        }

        /// <summary>
        /// Returns null, not an empty array.
        /// </summary>
        public override CodingSystemCode[] PatientMedication
        {
            get
            {
                return null;
            }
        }

        /// <summary>
        /// Returns null, not an empty array.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get
            {
                return null;
            }
        }

        /// <summary>
        /// Codes the custom-data test expects; each matches one AddProcToFtsMaster call in
        /// AddCustomPatientData. 193350004 and 193387007 share value-set id
        /// 2.16.840.1.113883.3.526.3.1323.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return new CodingSystemCode[]
                {
                    new CodingSystemCode { Code = "193349004", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1324" } },
                    new CodingSystemCode { Code = "428341000124108", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1286" } },
                    new CodingSystemCode { Code = "193350004", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1323" } },
                    new CodingSystemCode { Code = "193387007", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1323" } },
                    new CodingSystemCode { Code = "32451-7", DisplayName = "", CodingSystem = CodingSystem.Loinc, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1251" } }
               };
            }
        }

        /// <summary>
        /// Four name strings, each split into two parts by a single comma preceded by a space.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new string[] { "SAMPLE ,EDWARD", "EXAMPLE ,FRANK", "TESTCASE ,GEORGE", "DEMO ,HENRY" };
            }
        }

        /// <summary>
        /// Order matters here. After the first row, each AddProcToFtsMaster call uses the
        /// otherEncId returned by the AddEncounter call just before it, so every seeded code lands
        /// on its own encounter. The first three new encounters share the 1/2/2007 timestamp and
        /// the last one gets 1/2/2008. The practice id comes from the agent's Practice_Id option
        /// and the provider from DBHelpers.ProviderId.
        /// </summary>
        public override void AddCustomPatientData()
        {
            DBHelpers.AddProcToFtsMaster(this.agentInfo, this.patientPersonId, "0001", this.encounterId1, "193349004", "SNOMED", "eyeRetinaExam_", "ma_os_find1");
            // otherEncId is reassigned after each new encounter; earlier ids are not kept.
            var otherEncId = DBHelpers.AddEncounter(this.agentInfo, this.patientPersonId, false, this.agentInfo.Options["Practice_Id"].GetString(), DateTime.Parse("1/2/2007 10:00:00 AM"), DBHelpers.ProviderId);
            DBHelpers.AddProcToFtsMaster(this.agentInfo, this.patientPersonId, "0001", otherEncId, "428341000124108", "SNOMED", "eyeRetinaExam_", "ma_os_find2");
            otherEncId = DBHelpers.AddEncounter(this.agentInfo, this.patientPersonId, false, this.agentInfo.Options["Practice_Id"].GetString(), DateTime.Parse("1/2/2007 10:00:00 AM"), DBHelpers.ProviderId);
            DBHelpers.AddProcToFtsMaster(this.agentInfo, this.patientPersonId, "0001", otherEncId, "193350004", "SNOMED", "eyeRetinaExam_", "ma_os_find3");
            otherEncId = DBHelpers.AddEncounter(this.agentInfo, this.patientPersonId, false, this.agentInfo.Options["Practice_Id"].GetString(), DateTime.Parse("1/2/2007 10:00:00 AM"), DBHelpers.ProviderId);
            DBHelpers.AddProcToFtsMaster(this.agentInfo, this.patientPersonId, "0001", otherEncId, "193387007", "SNOMED", "eyeRetinaExam_", "ma_od_find4");
            // Runs before otherEncId is reassigned, so the exclusion is tied to the encounter
            // holding 193387007, not the later LOINC one.
            DBHelpers.AddCQMExclusion(this.agentInfo, this.patientPersonId, "0001", otherEncId, 9, 1);
            otherEncId = DBHelpers.AddEncounter(this.agentInfo, this.patientPersonId, false, this.agentInfo.Options["Practice_Id"].GetString(), DateTime.Parse("1/2/2008 10:00:00 AM"), DBHelpers.ProviderId);
            // The LOINC row omits the two trailing string arguments that the SNOMED rows pass.
            DBHelpers.AddProcToFtsMaster(this.agentInfo, this.patientPersonId, "0001", otherEncId, "32451-7", "LOINC");
        }

        /// <summary>
        /// Both calls take only the agent and patient id. Clearing is therefore by patient and
        /// covers the rows from AddProcToFtsMaster and the exclusion from AddCQMExclusion.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            DBHelpers.ClearFtsMaster(this.agentInfo, this.patientPersonId);
            DBHelpers.RemoveCQMExclusion(this.agentInfo, this.patientPersonId);
        }

        /// <summary>
        /// MAT id as a string, matching the 142 in the class name.
        /// </summary>
        public override string MeasureMatId
        {
            get
            {
                return "142";
            }
        }
    }
}

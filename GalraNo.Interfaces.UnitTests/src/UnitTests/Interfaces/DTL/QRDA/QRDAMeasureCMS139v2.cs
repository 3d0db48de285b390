/*
 * Supplies the QRDA test harness with the data for measure 139 by overriding QRDAMeasureTester
 * members. It gives one SNOMED problem, eight procedure codes, one LOINC custom code, seven
 * expected patient names and the measure's Guid and numeric id, and leaves diagnoses and lab
 * results null. AddCustomPatientData writes three records for the inherited patientPersonId and
 * encounterId1 through DBHelpers: a CQM exclusion, clinical-trial data with the same SNOMED code
 * as the problem list, and a procedure row with the same LOINC code as CustomDataCodes. The
 * custom-data test then asserts that this LOINC code appears in the agent's QRDA output under its
 * value set.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Xml.XPath;
using GalraNo.Core;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.UnitTest.AgentTests;
using NUnit.Framework;
using Encounter = GalraNo.Interfaces.Common.Encounter;
using Provider = GalraNo.Interfaces.Common.Provider;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    /// <summary>
    /// cms139v2: Falls: Screening for Future Fall Risk
    /// https://ecqi.healthit.gov/ecqm/measures/cms139v2 
    /// </summary>
    [SuppressMessage("ReSharper", "InconsistentNaming")]
    public class QRDAMeasureCMS139v2 : QRDAMeasureTester
    {
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                // Returns null, so this measure supplies no ICD diagnosis codes.
                return null;
            }
        }

        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                // This SNOMED code is also passed to AddClinicalTrialInfo in AddCustomPatientData,
                // so the same code is seeded both as a problem and as clinical-trial data.
                return new [] {
                    new CodingSystemCode () {Code="160685001", DisplayName="Bed-ridden (finding)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.118.12.1009"}},
                };
            }
        }

        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                // One HCPCS code followed by seven CPT-4 codes, each under its own value set id.
                // 99345 and 99202 carry the same value set ids here as in the measure 136 class.
                return new [] {
                    new CodingSystemCode () {Code="G0439", DisplayName="ANNUAL WELLNESS VISIT, INCLUDES A PERSONALIZED PREVENTION PLAN OF SERVICE (PPS), SUBSEQUENT VISIT", CodingSystem = CodingSystem.Hcpcs, ValueSetIds = new []{"2.16.840.1.113883.3.526.3.1240"}},
                    new CodingSystemCode () {Code="99328", DisplayName="Domiciliary or rest home visit for the evaluation and management of a new patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; and Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the patient is unstable or has developed a significant new problem requiring immediate physician attention. Typically, 75 minutes are spent with the patient and/or family or caregiver.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.101.12.1014"}},
                    new CodingSystemCode () {Code="99345", DisplayName="HOME VISIT, NEW PATIENT.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.101.12.1016"}},
                    new CodingSystemCode () {Code="99306", DisplayName="Initial nursing facility care, per day, for the evaluation and management of a patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; and Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the problem(s) requiring admission are of high severity. Typically, 45 minutes are spent at the bedside and on the patient's facility floor or unit.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.101.12.1012"}},
                    new CodingSystemCode () {Code="99202", DisplayName="Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: An expanded problem focused history; An expanded problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low to moderate severity. Typically, 20 minutes are spent face-to-face with the patient and/or family", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.101.12.1001"}},
                    new CodingSystemCode () {Code="99395", DisplayName="PREV VISIT, EST, AGE 18-39", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.101.12.1025"}},
                    new CodingSystemCode () {Code="99404", DisplayName="Preventive medicine counseling and/or risk factor reduction intervention(s) provided to an individual (separate procedure); approximately 60 minutes", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.101.12.1026"}},
                    new CodingSystemCode () {Code="99385", DisplayName="Initial comprehensive preventive medicine evaluation and management, EST, AGE 18-39", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.101.12.1023"}},
                };
            }
        }

        /// <summary>
        /// For these lists made up of mixed code types,
        /// SNOMED
        /// RXNORM
        /// ICD-10
        /// ICD-9
        /// There is generally one for each code type
        /// But the valueset is the same for both.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get
            {
                // Returns null, so no lab result codes are supplied for this measure.
                return null;
            }
        }

        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return
                    new[]
                    {
                        new CodingSystemCode
                        {
                            // This is the only custom code. AddCustomPatientData writes the same
                            // LOINC code as a procedure row, and
                            // Should_Contain_Appropriate_Codes_CustomData asserts that it appears
                            // with this value set id. Changing the code in one place without the
                            // other breaks that assertion.
                            Code = "73830-2",
                            DisplayName = "Falls risk assessment",
                            CodingSystem = CodingSystem.Loinc,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.118.12.1028" }
                        },
                    };
            }
        }

        /// <summary>
        /// Numbers full names to match the subtests generated within the test DLLs.
        /// Just in case, we need to order these to match the assignments
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                // Seven names in alphabetical order by surname, using the same "surname ,given"
                // spacing as the measure 136 class.
                return new[]
                {
                    "Barrett ,Joyce",
                    "Ferguson ,Theodore",
                    "Holmes ,Joel",
                    "Mitchell ,Ronald",
                    "Parsons ,Christopher",
                    "Phillips ,Darryl",
                    "Reid ,Tracey",
                };
            }
        }

        /// <summary>
        /// Use to construct the folder location where to look for this measure
        /// </summary>
        public override Guid MeasureId
        {
            // Parsed from the literal on each read. It differs from the measure 136 Guid only in
            // its last group, so check that group when copying it.
            get { return new Guid("40280381-3d61-56a7-013e-62684f542b66"); }
        }

        public override string MeasureMatId
        {
            get { return "139"; }
        }

        /// <summary>
        /// Any custom data we'd like to enter into this.
        /// We included a lot of data with the denominator, but this will make finding it easier.
        /// </summary>
        public override void AddCustomPatientData()
        {
            // Add a CQM exclusion to the patient
            DBHelpers.AddCQMExclusion(agentInfo,
                patientPersonId,
                "0001",
                encounterId1,
                14,
                1);

            // Add Clinical Trial Participants to the patient, with the Bed-ridden SNOMED CODE
            DBHelpers.AddClinicalTrialInfo(agentInfo,
                patientPersonId,
                "0001",
                encounterId1,
                "160685001",
                "txt_snomed_code_bridden");

            // Falls risk assessment
            DBHelpers.AddProcToFtsMaster(agentInfo,
                patientPersonId,
                "0001",
                encounterId1,
                "73830-2",
                "LOINC");
        }

        /// <summary>
        /// Calls the removal helpers for the exclusion and the clinical-trial data, each keyed only
        /// by agent and patient.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            DBHelpers.RemoveCQMExclusion(agentInfo, patientPersonId);
            DBHelpers.RemoveClinicalTrialInfo(agentInfo, patientPersonId);
        }

        /// <summary>
        /// The same check as in the measure 136 class. Here CustomDataCodes is not null, so the
        /// loop runs and makes exactly one assertion, for 73830-2 under its single value set id.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // Not taken in this class, because CustomDataCodes returns a one-element array.
            if (CustomDataCodes == null)
            {
                return;
            }
            foreach (var c in this.CustomDataCodes)
            {
                foreach(var vsid in c.ValueSetIds)
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(
                        string.Format(
                            "/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']",
                            c.Code,
                            c.CodingSystem.Identifier,
                            vsid)).Count,
                        1,
                        string.Format(
                            "Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.",
                            c.Code,
                            c.CodingSystem.Identifier,
                            vsid));
            }
        }
    }
}

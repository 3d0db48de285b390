/*
 * Supplies the measure-specific fixture data for a QRDA measure test built on QRDAMeasureTester.
 * The overridden properties return diagnosis, problem, procedure and custom codes, each tagged
 * with the value set IDs it should be reported under, plus patient names and the measure
 * identifiers. AddCustomPatientData writes two SNOMED procedures into FtsMaster for the test
 * patient's first encounter, and RemoveCustomPatientData clears that table for the patient again.
 * The two codes inserted are the same two that CustomDataCodes lists, and
 * Should_Contain_Appropriate_Codes_CustomData looks for each of them in the formatted qrdaDom.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS82v2 : QRDAMeasureTester
    {
        /// <summary>
        /// Both rows use practice "0001", encounterId1 and the SNOMED code system, and pass null
        /// for the two trailing arguments. Each code here must stay in step with CustomDataCodes,
        /// or the custom-data test will look for a code that was never stored.
        /// </summary>
        public override void AddCustomPatientData()
        {
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "428231000124106", "SNOMED", null, null);
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "428221000124108", "SNOMED", null, null);
        }

        public override void RemoveCustomPatientData()
        {
            // Clears every FtsMaster row for patientPersonId, not just the two rows added above.
            DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
        }

        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // With no custom codes the test returns without asserting, so it passes.
            if (CustomDataCodes == null)
            {
                return;
            }

            foreach (var code in CustomDataCodes)
            {
                foreach (var valueSetId in code.ValueSetIds)
                {
                    // Makes one assertion per code and value set pair, so the two entries in
                    // CustomDataCodes give two assertions. The XPath matches any element under a
                    // section entry whose code, codeSystem and an attribute literally named
                    // sdtc:valueSet all match. Because name() compares the prefixed name, the
                    // output must use the sdtc prefix. Example: code 428231000124106 with the
                    // SnomedCt identifier and its one value set ID.
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", code.Code, code.CodingSystem.Identifier, valueSetId)).Count, 1, string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", code.Code, code.CodingSystem.Identifier, valueSetId));
                }
            }

        }

        /// <summary>
        /// Each of these properties builds a new array on every get, so a caller changing one
        /// result does not affect later reads.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get { return new[] { new CodingSystemCode { Code = "89.06", DisplayName = "onsultation, described as limited", CodingSystem = CodingSystem.Icd9ProcedureCode, ValueSetIds = new[] { "2.16.840.1.113883.3.1257.1.1652" } } }; }
        }

        public override CodingSystemCode[] ActivePatientProblems
        {
            get { return new[] { new CodingSystemCode { Code = "108311000", DisplayName = "Psychiatric procedure, interview AND/OR consultation (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.1257.1.1652" } } }; }
        }

        /// <summary>
        /// Two CPT-4 procedures, each under its own value set ID.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new[] {
                    new CodingSystemCode
                    {
                        Code = "99241",
                        DisplayName = "Office consultation for a new or established patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are self limited or minor. Typically, 15 minutes are spent face-to-face with the patient and/or family",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[] { "2.16.840.1.113883.3.1257.1.1652" }
                    },
                    new CodingSystemCode
                    {
                        Code = "99202",
                        DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: An expanded problem focused history; An expanded problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low to moderate severity. Typically, 20 minutes are spent face-to-face with the patient and/or family",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1001" }
                        
                    }
                };
            }
        }
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return new[] { 
                    new CodingSystemCode 
                    { 
                        Code = "428231000124106", 
                        DisplayName = "Maternal postpartum depression care (regime/therapy)", 
                        CodingSystem = CodingSystem.SnomedCt, 
                        ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.111.12.1013" } 
                    },
                    new CodingSystemCode 
                    { 
                        Code = "428221000124108", 
                        DisplayName = "Maternal postpartum depression screening (procedure)", 
                        CodingSystem = CodingSystem.SnomedCt, 
                        ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.111.12.1014" } 
                        
                    } 
                };
            }
        }


        /// <summary>
        /// Four names in "Last ,First" form, with a space before the comma.
        /// </summary>
        public override string[] PatientNames { get { return new[] { "Alvarado ,Dorothy", "Hogan ,Diane", "Miles ,Crystal", "Summers ,Peggy" }; } }
        public override Guid MeasureId { get { return new Guid("8a4d92b2-3927-d7ae-0139-366c49f93102"); } }
        public override string MeasureMatId { get { return "82"; } }
    }
}

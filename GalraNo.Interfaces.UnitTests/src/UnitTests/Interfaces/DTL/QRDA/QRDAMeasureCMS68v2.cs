/*
 * Configures the shared QRDA measure test for MeasureMatId "68". It supplies one problem, two
 * procedures, eleven patient names and the measure Guid, and no diagnoses. Its hook seeds two
 * SNOMED procedure rows and an exclusion row, and the remove hook clears both tables for the
 * patient. The test declared here checks that each custom code reaches the generated document in
 * qrdaDom.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    using System;
    using Common;
    using NUnit.Framework;
    using static UnitTest.DBHelpers;



    /// <summary>
    /// Only to be used to validate that CMS 68 QRDA is generated appropriately.
    /// </summary>
    public class QRDAMeasureCMS68v2 : QRDAMeasureTester
    {
        public override void AddCustomPatientData()
        {
            // The procedure rows go in before the exclusion row. Only 428191000124101 is also in
            // CustomDataCodes; 397745006 is seeded but never checked.
            AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "428191000124101", "SNOMED");
            AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "397745006", "SNOMED");
            AddCQMExclusion(agentInfo, patientPersonId, "0001", encounterId1, 6, 1);
        }

        /// <summary>
        /// Clears the tables in the order they were filled: fts rows first, then exclusions.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            ClearFtsMaster(agentInfo, patientPersonId);
            RemoveCQMExclusion(agentInfo, patientPersonId);
        }

        /// <summary>
        /// Skipped when CustomDataCodes is null. Otherwise each code must appear at least once with
        /// its code system and sdtc:valueSet, for example 428191000124101 with value set
        /// 2.16.840.1.113883.3.600.1.462.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            if (this.CustomDataCodes == null)
                return;

            foreach (CodingSystemCode code in this.CustomDataCodes)
            foreach (string vsId in code.ValueSetIds)
            {
                Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", code.Code, code.CodingSystem.Identifier, vsId)).Count, 1, string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.",code.Code, code.CodingSystem.Identifier, vsId));
            }
        }

        /// <summary>
        /// Returns null rather than an empty array, so no diagnoses are supplied for this measure.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses => null;

        public override CodingSystemCode[] ActivePatientProblems => new [] {
            new CodingSystemCode() { Code = "183932001", DisplayName = "Procedure contraindicated (situation)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.600.1.1502" } }
            };

        public override CodingSystemCode[] PatientProcedures => new [] {
            new CodingSystemCode() { Code = "90791", DisplayName = "Psychiatric diagnostic evaluation", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.600.1.1834" } }, 
            new CodingSystemCode() { Code = "G0439", DisplayName = "ANNUAL WELLNESS VISIT, INCLUDES A PERSONALIZED PREVENTION PLAN OF SERVICE (PPS), SUBSEQUENT VISIT", CodingSystem = CodingSystem.Hcpcs, ValueSetIds = new[]{ "2.16.840.1.113883.3.600.1.1834" } }, 
            };

        /// <summary>
        /// 407563006 is passed to no helper here, so its check depends on data from another source.
        /// It shares value set ...600.1.1502 with the problem above.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes => new [] {
            new CodingSystemCode() { Code = "428191000124101", DisplayName = "Documentation of current medications (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.600.1.462" } }, 
            new CodingSystemCode() { Code = "407563006", DisplayName = "Treatment not tolerated", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.600.1.1502" } }, 
            };

        public override Guid MeasureId => new Guid("40280381-3e93-d1af-013e-a36090b72cc8");

        public override string MeasureMatId => "68";

        /// <summary>
        /// Eleven names, more than the four listed in each of the other measure classes.
        /// </summary>
        public override string[] PatientNames => new string[] { "Cross ,Ricardo", "Daniels ,Phillip", "Gray ,Nora", "Guzman ,Alberto", "Leonard ,Debbie", "Mason ,Elizabeth", "Reynolds ,Harvey", "Santos ,Clarence", "Sparks ,Guy", "Vargas ,Tommy", "Vargas ,Wilma" };
    }
}

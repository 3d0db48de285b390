/*
 * Configures the shared QRDA measure test for MeasureMatId "77" with data only: two diagnoses, one
 * problem, three procedures, one LOINC lab result, patient names and the measure Guid. Both hooks
 * are empty, so no extra rows are written or removed. Unlike the other measure classes, it
 * declares no test of its own and imports neither NUnit nor DBHelpers.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    using System;
    using Common;

    /// <summary>
    /// Only to be used to validate that CMS 77 QRDA is generated appropriately.
    /// </summary>
    public class QRDAMeasureCMS77v2 : QRDAMeasureTester
    {
        /// <summary>
        /// Left empty, so this class seeds no rows of its own.
        /// </summary>
        public override void AddCustomPatientData()
        {
        }

        /// <summary>
        /// Empty to match: nothing was added, so there is nothing to remove.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
        }

        /// <summary>
        /// An ICD-9 code and an ICD-10 code sharing value set ...120.12.1003, the same id as the
        /// SNOMED problem below.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses => new [] {
            new CodingSystemCode() { Code = "V08", DisplayName = "Asymptomatic human immunodeficiency virus [HIV] infection status", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.120.12.1003" } }, 
            new CodingSystemCode() { Code = "B20", DisplayName = "Human immunodeficiency virus [HIV] disease", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.120.12.1003" } },
            };

        public override CodingSystemCode[] ActivePatientProblems => new [] {
            new CodingSystemCode() { Code = "62479008", DisplayName = "Acquired immune deficiency syndrome (AIDS) (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.120.12.1003" } }, 
            };

        /// <summary>
        /// All three procedure codes share value set ...101.12.1047.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures => new [] {
            new CodingSystemCode() { Code = "99386", DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; 40-64 years", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1047" } }, 
            new CodingSystemCode() { Code = "99385", DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1047" } }, 
            new CodingSystemCode() { Code = "99397", DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; 65 years and older", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1047" } }, 
            };

        /// <summary>
        /// Of the measure classes here, only this one overrides PatientLabResults. Its LOINC code
        /// carries value set ...120.12.1002.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults => new [] {
            new CodingSystemCode() { Code = "20447-9", DisplayName = "HIV 1 RNA [#/volume] (viral load) in Serum or Plasma by Probe and target amplification method", CodingSystem = CodingSystem.Loinc, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.120.12.1002" } }, 
            };

        public override string[] PatientNames => new string[] { "Edwards ,Elizabeth", "Flores ,Regina", "Kim ,Misty", "Olson ,Jackie" };

        /// <summary>
        /// Parsed from the string on each read.
        /// </summary>
        public override Guid MeasureId => new Guid("40280381-3d61-56a7-013e-8ab774d0398a");

        public override string MeasureMatId => "77";
    }
}

/*
 * Configures QRDAMeasureTester for measure "62" with two diagnosis codes, one SNOMED CT problem,
 * three CPT-4 procedures, one payer, a measure GUID and six patient names. The diagnoses, the
 * procedure codes with their value sets, and the payer match those of QRDAMeasureCMS52v2. The
 * problem code differs, and lab results, medications and NdcId are not overridden here. No custom
 * patient data is written or removed.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS62v2 : QRDAMeasureTester
    {
        protected Guid patientProcedureId;

        
        [Test()]
        public void Should_Contain_Appropriate_For_Measure_Codes()
        {
        }

        public override Guid MeasureId
        {
            get { return new Guid("40280381-3e93-d1af-013f-3f5c54b20354"); }
        }

        /// <summary>
        /// The ICD-9 and ICD-10 codes share one value set id, as in the CMS52v2 tester.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new[]
                {
new CodingSystemCode() {Code = "V08", DisplayName = "Asymptomatic human immunodeficiency virus [HIV] infection status", CodingSystem =  CodingSystem.Icd9,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.120.12.1003" }},
new CodingSystemCode() {Code = "B20", DisplayName = "Human immunodeficiency virus [HIV] disease", CodingSystem =  CodingSystem.Icd10,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.120.12.1003" }},
                }; 
            }
        }

        /// <summary>
        /// A different SNOMED CT code from the one in CMS52v2, but in the same value set as the
        /// diagnoses.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new[]
                {
new CodingSystemCode() {Code = "62479008", DisplayName = "Acquired immune deficiency syndrome (AIDS) (disorder)", CodingSystem =  CodingSystem.SnomedCt,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.120.12.1003" }}
                };            
            }
        }

        /// <summary>
        /// All three CPT-4 codes use the value set ending 1047. Here 99385 carries a different
        /// value set than in CMS163v2, so each tester must list its own sets.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new[]
                {
new CodingSystemCode() {Code = "99385", DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; 18-39 years", CodingSystem =  CodingSystem.Cpt4,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1047" }},
new CodingSystemCode() {Code = "99397", DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; 65 years and older", CodingSystem =  CodingSystem.Cpt4,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1047" }},
new CodingSystemCode() {Code = "99386", DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; 40-64 years", CodingSystem =  CodingSystem.Cpt4,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1047" }}
                };
            }
        }

        /// <summary>
        /// A single payer with Code "1" and no DisplayName.
        /// </summary>
        public override CodingSystemCode[] Payers
        {
            get
            {
                return new[]
                {
                    new CodingSystemCode() {Code = "1", CodingSystem =  CodingSystem.PayerSop,ValueSetIds = new string[]{ "2.16.840.1.114222.4.11.3591" }}                
                };
            }
        }

        /// <summary>
        /// Empty, so RemoveCustomPatientData below has nothing to undo.
        /// </summary>
        public override void AddCustomPatientData()
        {
        }

        public override void RemoveCustomPatientData()
        {
        }

        /// <summary>
        /// Six names, two more than each of the other testers, written as surname, space, comma,
        /// given name and returned exactly as written.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new[]
                {
                    "BRIGGS ,STELLA", 
                    "COLLINS ,WILLIAM",
                    "DIXON ,KELLY",
                    "GRANT ,PAULA",
                    "MORAN ,ANTHONY",
                    "SHARP ,LEAH"              };
            }
        }

        public override string MeasureMatId
        {
            get { return "62"; }
        }
    }
}

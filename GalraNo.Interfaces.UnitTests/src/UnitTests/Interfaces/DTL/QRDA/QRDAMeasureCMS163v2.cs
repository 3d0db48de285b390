/*
 * Supplies the fixed inputs that QRDAMeasureTester works with for measure "163". These are coded
 * diagnoses, problems, procedures and one lab result, plus a measure GUID and four patient names.
 * Each code entry names its coding system and the value set ids it belongs to. Every member
 * overrides the base class and builds its result anew on each read, and this measure writes and
 * removes no custom patient data.
 */
using System;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS163v2 : QRDAMeasureTester
    {
        /// <summary>
        /// Empty because this measure writes no extra patient data. If rows are ever added here,
        /// RemoveCustomPatientData must delete the same rows for the same patient.
        /// </summary>
        public override void AddCustomPatientData()
        {
        }

        public override void RemoveCustomPatientData()
        {
        }
    
        /// <summary>
        /// Value set ids belong to each entry, not to a coding system. The ICD-9 code and the first
        /// ICD-10 code share the set ending 1001, while the second ICD-10 code sits under the set
        /// ending 1010.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            // A new array and new CodingSystemCode objects are built on every read, so a caller
            // that edits the result does not change what the next read returns.
            get { return new[] {
new CodingSystemCode() {Code = "648.03", DisplayName = "Diabetes mellitus of mother, complicating pregnancy, childbirth, or the puerperium, antepartum condition or complication", CodingSystem =  CodingSystem.Icd9,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.103.12.1001" }},
new CodingSystemCode() {Code = "O24.02", DisplayName = "Pre-existing diabetes mellitus, type 2, in the puerperium", CodingSystem =  CodingSystem.Icd10,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.103.12.1001" }},
new CodingSystemCode() {Code = "O24.420", DisplayName = "Gestational diabetes mellitus in childbirth, insulin controlled", CodingSystem =  CodingSystem.Icd10,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.103.12.1010" }}
            }; }
        }
    
        /// <summary>
        /// Both SNOMED CT problems reuse the two value sets of the diagnoses above, one code in
        /// each.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get { return new[] {
new CodingSystemCode() {Code = "75682002", DisplayName = "Diabetes mellitus due to insulin receptor antibodies (disorder)", CodingSystem =  CodingSystem.SnomedCt,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.103.12.1001" }},
new CodingSystemCode() {Code = "11687002", DisplayName = "Gestational diabetes mellitus (disorder", CodingSystem =  CodingSystem.SnomedCt,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.103.12.1010" }}
            }; }
        }
    
        /// <summary>
        /// Five visit procedures from two coding systems: one HCPCS code and four CPT-4 codes, each
        /// under its own value set id. The sets are specific to this measure. For example, 99385 is
        /// in the set ending 1023 here but in the set ending 1047 in the CMS52v2 tester.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get { return new[] {
new CodingSystemCode() {Code = "G0439", DisplayName = "ANNUAL WELLNESS VISIT, INCLUDES A PERSONALIZED PREVENTION PLAN OF SERVICE (PPS), SUBSEQUENT VISIT", CodingSystem =  CodingSystem.Hcpcs,ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.1240" }},
new CodingSystemCode() {Code = "99345", DisplayName = "Home visit for the evaluation and management of a new patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; and Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the patient is unstable or has developed a significant new problem requiring immediate physician attention. Typically, 75 minutes are spent face-to-face with the patient and/or family.", CodingSystem =  CodingSystem.Cpt4,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1016" }},
new CodingSystemCode() {Code = "99205", DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of moderate to high severity. Typically, 60 minutes are spent face-to-face with the patient and/or family.", CodingSystem =  CodingSystem.Cpt4,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1001" }},
new CodingSystemCode() {Code = "99395", DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; 18-39 years", CodingSystem =  CodingSystem.Cpt4,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1025" }},
new CodingSystemCode() {Code = "99385", DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; 18-39 years", CodingSystem =  CodingSystem.Cpt4,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1023" }}
 }; }
        }
    
        /// <summary>
        /// Only one lab code, under a single value set.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get { return new[] {
new CodingSystemCode() {Code = "13457-7", DisplayName = "Cholesterol in LDL [Mass/volume] in Serum or Plasma", CodingSystem =  CodingSystem.Loinc,ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.1248" }}
            }; }
        }

        /// <summary>
        /// Parsed from its hyphenated 32-hex-digit string on every read. A malformed string would
        /// throw FormatException when the property is read, not when the tester is created.
        /// </summary>
        public override Guid MeasureId
        {
            get { return new Guid("40280381-3d61-56a7-013e-5d5b19bf6dfb"); }
        }

        /// <summary>
        /// Four names written as surname, space, comma, given name. The strings are returned
        /// verbatim, so that spacing is part of each value.
        /// </summary>
        public override string[] PatientNames
        {
            get { return new[] 
                { 
                    "Abbott ,Stacy",
                    "Garrett ,Cassandra",
                    "Herrera ,Joy",  
					"Robertson ,Ramona"
                }; }
        }

        /// <summary>
        /// Returned as the text "163", not as a number.
        /// </summary>
        public override string MeasureMatId
        {
            get { return "163"; }
        }
    }
}

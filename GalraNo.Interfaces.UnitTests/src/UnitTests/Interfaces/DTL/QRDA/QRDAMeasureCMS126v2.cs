/*
 * Provides fixture data for a QRDA measure test built on QRDAMeasureTester, with no custom
 * database rows: AddCustomPatientData and RemoveCustomPatientData are both empty. Alongside the
 * measure GUID, measure number, patient names and coded diagnoses, problems and procedures, it
 * overrides NdcId with two identifier strings. Diagnoses pair ICD-9 and ICD-10 codes under shared
 * value-set OIDs, and each diagnosis value set also has exactly one SNOMED CT problem.
 * PatientLabResults and CustomDataCodes are not overridden here, so their inherited definitions
 * apply.
 */
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using System;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS126v2 : QRDAMeasureTester
    {
        /// <summary>
        /// Empty: this measure inserts nothing of its own, which fits the absence of a
        /// CustomDataCodes override in this class.
        /// </summary>
        public override void AddCustomPatientData()
        {
        }

        /// <summary>
        /// Empty because AddCustomPatientData inserts nothing, so there is nothing to clear.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
        }
        #region Properties
        /// <summary>
        /// Two 11-digit identifiers held as strings, which keeps the leading zeros of the first
        /// one. Stored as a number, 00172640649 would become 172640649.
        /// </summary>
        public override string[] NdcId { get { return new[] { "00172640649", "51991037501" }; } }
        /// <summary>
        /// Nine diagnoses. The value sets with OIDs ending 102.12.1018, 1007, 1002 and 1004 each
        /// get one ICD-10 code and one ICD-9 code. The set ending 1023 has only the ICD-10 code
        /// J45.31, so the count is 4 × 2 + 1 = 9 entries. Each getter returns a new array on every
        /// read.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses { get { return new[] { new CodingSystemCode{Code = "J96.22", DisplayName = "Acute and chronic respiratory failure with hypercapnia", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.102.12.1018" } }, new CodingSystemCode{Code = "J44.0", DisplayName = "Chronic obstructive pulmonary disease with acute lower respiratory infection", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.102.12.1007" } }, new CodingSystemCode{Code = "E84.19", DisplayName = "Cystic fibrosis with other intestinal manifestations", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.102.12.1002" } }, new CodingSystemCode{Code = "J43.2", DisplayName = "Centrilobular emphysema", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.102.12.1004" } }, new CodingSystemCode{Code = "518.81", DisplayName = "Acute respiratory failure", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.102.12.1018" } }, new CodingSystemCode{Code = "493.20", DisplayName = "Chronic obstructive asthma, unspecified", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.102.12.1007" } }, new CodingSystemCode{Code = "277.01", DisplayName = "Cystic fibrosis with meconium ileus", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.102.12.1002" } }, new CodingSystemCode{Code = "518.2", DisplayName = "Compensatory emphysema", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.102.12.1004" } }, new CodingSystemCode{Code = "J45.31", DisplayName = "Mild persistent asthma with (acute) exacerbation", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.102.12.1023" } }, }; } }
        /// <summary>
        /// Five SNOMED CT problems, one for each of the five value sets used in
        /// ActivePatientDiagnoses. Adding a diagnosis value set without a matching problem here
        /// would break that one-to-one pairing.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems { get { return new[] { new CodingSystemCode{Code = "196001008", DisplayName = "Chronic obstructive pulmonary disease with acute lower respiratory infection (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.102.12.1007" } }, new CodingSystemCode{Code = "397767007", DisplayName = "Acute respiratory failure requiring reintubation (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.102.12.1018" } }, new CodingSystemCode{Code = "86092005", DisplayName = "Cystic fibrosis with meconium ileus (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.102.12.1002" } }, new CodingSystemCode{Code = "70756004", DisplayName = "Bronchial atresia with segmental pulmonary emphysema (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.102.12.1004" } }, new CodingSystemCode{Code = "426979002", DisplayName = "Mild persistent asthma (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.102.12.1023" } }, }; } }
        /// <summary>
        /// Six CPT-4 visit codes and no HCPCS entry, each under a different value-set OID (ending
        /// 101.12.1016, 1001, 1024, 1025, 1023 and 1022). Display names are free text and can be
        /// long.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures { get { return new[] { new CodingSystemCode{Code = "99344", DisplayName = "Home visit for the evaluation and management of a new patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; and Medical decision making of moderate complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of high severity. Typically, 60 minutes are spent face-to-face with the patient and/or family.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1016" } }, new CodingSystemCode{Code = "99205", DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of moderate to high severity. Typically, 60 minutes are spent face-to-face with the patient and/or family.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1001" } }, new CodingSystemCode{Code = "99394", DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; adolescent (age 12 through 17 years)", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1024" } }, new CodingSystemCode{Code = "99395", DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; 18-39 years", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1025" } }, new CodingSystemCode{Code = "99385", DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; 18-39 years", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1023" } }, new CodingSystemCode{Code = "99384", DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; adolescent (age 12 through 17 years)", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1022" } }, }; } }
        #endregion

        /// <summary>
        /// Parsed from a fixed string on every read, so every call returns an equal value. An
        /// invalid GUID format would throw FormatException.
        /// </summary>
        public override Guid MeasureId { get { return new Guid("40280381-3d61-56a7-013e-6649110743ce"); } }
        /// <summary>
        /// Six names in the surname, space, comma, given-name form used by the other measure
        /// classes.
        /// </summary>
        public override string[] PatientNames { get { return new[] { "Baldwin ,Thelma", "Buchanan ,Paula", "Conner ,Tara", "Gibson ,Ida", "Phelps ,Marsha", "Pratt ,Carla" }; } }
        /// <summary>
        /// The measure number is kept as a string, not an int.
        /// </summary>
        public override string MeasureMatId { get { return "126"; } }
    }
}

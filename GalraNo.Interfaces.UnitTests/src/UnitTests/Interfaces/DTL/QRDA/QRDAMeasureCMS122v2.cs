/*
 * Supplies fixed fixture data for one QRDA measure test by overriding members of
 * QRDAMeasureTester. The data is a measure GUID, a measure number string, patient names, and
 * arrays of coded diagnoses, problems, procedures and lab results. Each code carries its coding
 * system and one value-set OID, so a code and the set it belongs to always travel together. Adding
 * and removing custom patient data both do nothing, so this class contributes only the inherited
 * behaviour and the data listed here.
 */
using System;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS122v2 : QRDAMeasureTester
    {

        public override void AddCustomPatientData()
        {
            // We're good to go with all we need to verify this one
        }

        /// <summary>
        /// Empty to match AddCustomPatientData: nothing is inserted for this measure, so there is
        /// nothing to clear afterwards.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
        }

        #region Properties
         /// <summary>
         /// Each getter builds a new array on every read, so a change made to one returned array
         /// does not show up in the next read. The ICD-9 code 250.41 and the ICD-10 code O24.02
         /// share one value-set OID. Each diagnosis value set here also appears on a SNOMED CT
         /// entry in ActivePatientProblems.
         /// </summary>
         public override CodingSystemCode[] ActivePatientDiagnoses { get { return new[] { new CodingSystemCode{Code = "250.41", DisplayName = "DMI RENL NT ST UNCNTRLD", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.103.12.1001" } }, new CodingSystemCode{Code = "O24.02", DisplayName = "Pre-existing diabetes mellitus, type 1, in childbirth", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.103.12.1001" } }, new CodingSystemCode { Code = "O24.420", DisplayName = "Gestational diabetes mellitus in childbirth, diet controlled", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.103.12.1010" } }, }; } }
         /// <summary>
         /// Two SNOMED CT problems, one for each value-set OID used by the diagnoses above (ending
         /// 103.12.1001 and 103.12.1010).
         /// </summary>
         public override CodingSystemCode[] ActivePatientProblems { get { return new[] { new CodingSystemCode{Code = "23045005", DisplayName = "Insulin dependent diabetes mellitus type IA", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.103.12.1001" } }, new CodingSystemCode{Code = "75022004", DisplayName = "Gestational diabetes mellitus, class A>1< (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.103.12.1010" } }, }; } }
         /// <summary>
         /// One HCPCS code and five CPT-4 visit codes. 99202 and 99205 share the value-set OID
         /// ending 101.12.1001, while each of the others has its own. Display names are free text
         /// and can be long.
         /// </summary>
         public override CodingSystemCode[] PatientProcedures { get { return new[] { new CodingSystemCode{Code = "G0439", DisplayName = "ANNUAL WELLNESS VISIT, INCLUDES A PERSONALIZED PREVENTION PLAN OF SERVICE (PPS), SUBSEQUENT VISIT", CodingSystem = CodingSystem.Hcpcs, ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1240" } }, new CodingSystemCode{Code = "99202", DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: An expanded problem focused history; An expanded problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low to moderate severity. Typically, 20 minutes are spent face-to-face with the patient and/or family", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1001" } }, new CodingSystemCode{Code = "99345", DisplayName = "HOME VISIT, NEW PATIENT.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1016" } }, new CodingSystemCode{Code = "99205", DisplayName = "OFFICE/OUTPATIENT VISIT, NEW.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1001" } }, new CodingSystemCode{Code = "99395", DisplayName = "PREV VISIT, EST, AGE 18-39", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1025" } }, new CodingSystemCode{Code = "99385", DisplayName = "Initial comprehensive preventive medicine evaluation and management, EST, AGE 18-39", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1023" } }, }; } }
         /// <summary>
         /// A single LOINC lab result with one value-set OID.
         /// </summary>
         public override CodingSystemCode[] PatientLabResults { get { return new[] { new CodingSystemCode{Code = "17855-8", DisplayName = "Hemoglobin A1c/Hemoglobin.total in Blood by calculation", CodingSystem = CodingSystem.Loinc, ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.198.12.1013" } }, }; } }
         #endregion

        /// <summary>
        /// Parsed from a fixed string on every read, so every call returns an equal value. The
        /// string must stay in a valid GUID format or the Guid constructor throws FormatException.
        /// </summary>
        public override Guid MeasureId { get { return new Guid("40280381-3d61-56a7-013e-62240559256d"); } }
        /// <summary>
        /// Four names, each written as surname, a space, a comma, then the given name with no space
        /// after the comma.
        /// </summary>
        public override string[] PatientNames { get { return new[] { "Barrett ,Kathryn", "Harris ,Gina", "Morales ,Karen", "Reynolds ,Jennie" }; } }
        /// <summary>
        /// The measure number is kept as a string, not an int.
        /// </summary>
        public override string MeasureMatId { get { return "122"; } }
    }
}

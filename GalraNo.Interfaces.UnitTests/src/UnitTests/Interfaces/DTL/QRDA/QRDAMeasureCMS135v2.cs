/*
 * Supplies the fixed data for one QRDA measure test. It gives a measure Guid and MAT id, the
 * patient names, and arrays of coded items: diagnoses, problems, procedures, lab results,
 * medications, allergies, NDC and allergy ids, and custom codes. Each coded item pairs a code and
 * a coding system with the value set ids it belongs to. The class keeps no state of its own; it
 * reads agentInfo, patientPersonId and encounterId1, which it does not declare.
 * AddCustomPatientData writes one exclusion row through DBHelpers and RemoveCustomPatientData
 * deletes it, so the two must be changed together. Every array property builds a new array on each
 * get, so changing a returned array never affects the next read.
 */
using System;
using System.Linq;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    /// <summary>
    /// Declares no test methods of its own. Every member is an override that returns constants for
    /// this measure, apart from the two data methods, which call DBHelpers.
    /// </summary>
    public class QRDAMeasureCMS135v2 : QRDAMeasureTester
    {
        #region Overrides

        /// <summary>
        /// Writes one CQM exclusion for the test patient on encounterId1. The literal arguments are
        /// passed through unchanged. No entry of CustomDataCodes is passed to the helper, so
        /// editing that array does not change what this call stores.
        /// </summary>
        public override void AddCustomPatientData()
        {
            DBHelpers.AddCQMExclusion(agentInfo, patientPersonId,
                                        "0001", encounterId1, 3, 1); // MEDICAL REASONS
        }


        /// <summary>
        /// Removes the exclusion using only agentInfo and patientPersonId. Unlike the add, it gets
        /// no encounter id, so the delete is scoped to the patient rather than to encounterId1.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            DBHelpers.RemoveCQMExclusion(agentInfo, patientPersonId);
        }

        /// <summary>
        /// Holds NDC product ids for the medication. The only entry is labelled as the same capsule
        /// that PatientMedication lists under RxNorm 898342. The NDC and RxNorm forms therefore
        /// describe one drug, and changing one without the other would leave them describing
        /// different products.
        /// </summary>
        public override string[] NdcId
        {
            get
            {
                // The NDC is kept as an 11-digit string with no hyphens; because it is text rather
                // than a number, leading zeros in other NDCs would be kept.
                return new[]
                           {
                               // Amlodipine 10 MG / Benazepril hydrochloride 20 MG Oral Capsule 
                               "68180075802" 
                           };
            }
        }

        /// <summary>
        /// Holds ingredient-level allergy ids. The only entry is labelled Losartan Potassium, the
        /// same name PatientAllergy gives under RxNorm 203160, so the two lists pair up by
        /// substance.
        /// </summary>
        public override string[] AllergyIds
        {
            get
            {
                return new[]
                           {
                               // Losartan Potassium (ingredient)
                               "4992" 
                           };
            }
        }

        /// <summary>
        /// Holds four diagnoses, two in ICD-10 and two in ICD-9, spread over two value sets. I50.31
        /// and 428.23 share the set ending .376, and O28.4 and 648.83 share the set ending .378, so
        /// each of those sets has both an ICD-9 and an ICD-10 code.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new[]
                           {    
                               
                               // This code in contained in two active problems with two different values sets.
                               // - Chronic Right-sided Heart failure (disorder), 2.16.840.1.113883.3.526.3.376
                               // - Acute on Chronic systemic Heart Failure,      2.16.840.1.113883.3.526.3.376
                               new CodingSystemCode
                                   {
                                        // ValueSetIds is an array, so a code that belongs to more
                                        // than one value set can list each id here. This entry
                                        // lists one id, and the other three entries do the same.
                                        Code = "I50.31",
                                        DisplayName = "Chronic right-sided heart failure (disorder)",
                                        CodingSystem = CodingSystem.Icd10,
                                        ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.376" }
                                   },
                               // This code is from OBSOLETED value sets and/or codesystems not present in the agentInfo.
                               new CodingSystemCode
                                   {
                                        Code = "428.23",
                                        DisplayName = "Acute on chronic systolic heart failure",
                                        CodingSystem = CodingSystem.Icd9,
                                        ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.376" }
                                   },
                               // This code is from OBSOLETED value sets and/or codesystems not present in the agentInfo.
                               new CodingSystemCode
                                   {
                                       Code = "O28.4",
                                       DisplayName = "Abnormal radiological finding on antenatal screening of mother",
                                       CodingSystem = CodingSystem.Icd10,
                                       ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.378" }
                                   },
                               // This code is from OBSOLETED value sets and/or codesystems not present in the agentInfo.
                               new CodingSystemCode
                                   {
                                       Code = "648.83",
                                       DisplayName = "Abnormal glucose tolerance of mother, antepartum condition or complication",
                                       CodingSystem = CodingSystem.Icd9,
                                       ValueSetIds =  new[]{ "2.16.840.1.113883.3.526.3.378" }
                                   }
                               
                           }; 
            }
        }

        /// <summary>
        /// Holds six SNOMED CT problems, each under a different value set. The sets ending .376 and
        /// .378 also appear in ActivePatientDiagnoses, so each of those two sets gets codes from
        /// ICD-9, ICD-10 and SNOMED CT.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                // Each object initializer sets Code, DisplayName, CodingSystem and ValueSetIds.
                // The "E.g." note inside the first entry is only a comment and sets no field.
                return new[]
                           {                               
                                new CodingSystemCode
                                    {
                                        
                                        //E.g. id='1390023735687-0700-249', value=9, subject=39, codingSets=[53],
                                        Code = "439405005",
                                        DisplayName = "Allergy to angiotensin II receptor antagonist (disorder)",
                                        CodingSystem = CodingSystem.SnomedCt,
                                        ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1211" }
                                    },

                                
                                new CodingSystemCode
                                    {
                                        // This code is from OBSOLETED value sets and/or codesystems not present in the agentInfo.
                                        Code = "194767001",
                                        DisplayName = "Benign hypertensive heart disease with congestive cardiac failure (disorder)",
                                        CodingSystem = CodingSystem.SnomedCt,
                                        ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.376" }
                                    },
                                new CodingSystemCode
                                    {
                                        // This code is from OBSOLETED value sets and/or codesystems not present in the agentInfo.
                                        Code = "407564000",
                                        DisplayName = "Angiotensin converting enzyme inhibitor not tolerated (situation)",
                                        CodingSystem = CodingSystem.SnomedCt,
                                        ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1212" }
                                    },
                                new CodingSystemCode
                                    {
                                        Code = "981000124106",
                                        DisplayName = "Moderate left ventricular systolic dysfunction (disorder)",
                                        CodingSystem = CodingSystem.SnomedCt,
                                        ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1090" }
                                    },
                                new CodingSystemCode
                                    {
                                        // This code is from OBSOLETED value sets and/or codesystems not present in the agentInfo.
                                        Code = "237233002",
                                        DisplayName = "Concealed pregnancy (finding)",
                                        CodingSystem = CodingSystem.SnomedCt,
                                        ValueSetIds =  new[]{ "2.16.840.1.113883.3.526.3.378" }
                                    },
                                new CodingSystemCode
                                    {
                                        Code = "236429004",
                                        DisplayName = "Acute drug-induced renal failure (disorder)",
                                        CodingSystem = CodingSystem.SnomedCt,
                                        ValueSetIds =  new[]{ "2.16.840.1.113883.3.526.3.1151" }
                                    }
                           };
            }
        }

        /// <summary>
        /// Holds six CPT-4 visit and encounter codes, each under its own value set. The sets end in
        /// .1014, .1007, .1016, .1012, .1001 and .1008, so every listed set has exactly one
        /// procedure code.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new[]
                           {
                               new CodingSystemCode
                                   {
                                       // Inside a C# regular string, \' is just an apostrophe, so
                                       // the stored DisplayName text contains no backslashes.
                                       Code = "99328", 
                                       DisplayName = "Domiciliary or rest home visit for the evaluation and management of a new patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; and Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient\'s and/or family\'s needs. Usually, the patient is unstable or has developed a significant new problem requiring immediate physician attention. Typically, 75 minutes are spent with the patient and/or family or caregiver.", 
                                       CodingSystem = CodingSystem.Cpt4, 
                                       ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1014"}
                                   },
                               new CodingSystemCode
                                   {
                                       Code = "99238",
                                       DisplayName = "Hospital discharge day management; 30 minutes or less",
                                       CodingSystem = CodingSystem.Cpt4,
                                       ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1007" }
                                   },
                               // This code is in multiple ValueSets for this measure.  ValueSet '2.16.840.1.113883.3.464.1003.101.12.1015'
                               // ValueSet '2.16.840.1.113883.3.464.1003.101.12.1016' - the larger range '99241 - 99275' contains the '99315' code.
                               new CodingSystemCode
                                   {
                                       Code = "99345", 
                                       DisplayName = "Home visit for the evaluation and management of a new patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; and Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient\'s and/or family\'s needs. Usually, the patient is unstable or has developed a significant new problem requiring immediate physician attention. Typically, 75 minutes are spent face-to-face with the patient and/or family.", 
                                       CodingSystem = CodingSystem.Cpt4, 
                                       ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1016"}
                                   },
                               // This code is in multiple ValueSets for this measure.  ValueSet '2.16.840.1.113883.3.464.1003.101.12.1012'
                               // ValueSet '2.16.840.1.113883.3.464.1003.101.12.1015'
                               new CodingSystemCode
                                   {
                                       Code = "99306", 
                                       DisplayName = "Initial nursing facility care, per day, for the evaluation and management of a patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; and Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient\'s and/or family\'s needs. Usually, the problem(s) requiring admission are of high severity. Typically, 45 minutes are spent at the bedside and on the patient\'s facility floor or unit.", 
                                       CodingSystem = CodingSystem.Cpt4, 
                                       ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1012"}
                                   },
                               new CodingSystemCode
                                   {
                                       //E.g. id='1390023736265-0700-201', value=9, subject=29, codingSets=[52],
                                       Code = "99205", 
                                       DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient\'s and/or family\'s needs. Usually, the presenting problem(s) are of moderate to high severity. Typically, 60 minutes are spent face-to-face with the patient and/or family.", 
                                       CodingSystem = CodingSystem.Cpt4, 
                                       ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1001"}
                                   },

                              new CodingSystemCode
                                   {
                                       Code = "99245",
                                       DisplayName = "Office consultation for a new or established patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; and Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient\'s and/or family\'s needs. Usually, the presenting problem(s) are of moderate to high severity. Typically, 80 minutes are spent face-to-face with the patient and/or family.",
                                       CodingSystem = CodingSystem.Cpt4,
                                       ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1008" }
                                   }
                           };
            }
        }

        /// <summary>
        /// Holds a single LOINC result code with its display name and value set (ending .1134). No
        /// result value is given; only the coded concept is listed.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get
            {
                return new[]
                           {
                               new CodingSystemCode
                                   {
                                       // LOINC codes keep their hyphenated check digit as part of
                                       // the string, so "10230-1" must stay text.
                                       Code = "10230-1",
                                       DisplayName = "Left ventricular Ejection fraction",
                                       CodingSystem = CodingSystem.Loinc,
                                       ValueSetIds =new[]{ "2.16.840.1.113883.3.526.3.1134" }
                                   }
                           };
            }
        }

        /// <summary>
        /// Holds one RxNorm medication under the value set ending .1139. Its DisplayName matches
        /// word for word the note on the NdcId entry.
        /// </summary>
        public override CodingSystemCode[] PatientMedication
        {
            get
            {
                return new[]
                           {
                               new CodingSystemCode
                                   {
                                       // An RxNorm code is a plain numeric string;
                                       // CodingSystem.RxNorm is what separates it from the SNOMED
                                       // CT and CPT-4 codes elsewhere in this class.
                                       Code = "898342",
                                       DisplayName = "Amlodipine 10 MG / Benazepril hydrochloride 20 MG Oral Capsule",
                                       CodingSystem = CodingSystem.RxNorm,
                                       ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1139" }
                                   }   
                           };
            }
        }

        /// <summary>
        /// Holds one RxNorm allergen under the value set ending .1489. It matches by name the
        /// ingredient listed in AllergyIds.
        /// </summary>
        public override CodingSystemCode[] PatientAllergy
        {
            get
            {
                return new[]
                           {
                               new CodingSystemCode
                                   {
                                       // This is a different RxNorm id from the "4992" in
                                       // AllergyIds, even though both carry the Losartan Potassium
                                       // name.
                                       Code = "203160",
                                       DisplayName = "Losartan Potassium",
                                       CodingSystem = CodingSystem.RxNorm,
                                       ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1489" }
                                   }   
                           };
            }
        }

        /// <summary>
        /// Holds one SNOMED CT code, 407563006, under the value set ending .1254. Nothing in this
        /// class reads the array, and AddCustomPatientData passes no code, so this entry is
        /// declared data only.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return new[]
                           {
                               new CodingSystemCode
                                   {
                                       // 'Not Order Reason' for prescription/order proves there IS
                                       // an issue with the scripts.
                                       Code = "407563006",
                                       DisplayName = "Treatment not tolerated.",
                                       CodingSystem = CodingSystem.SnomedCt,
                                       ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1254" }
                                   }
                           };
            }
        }

        /// <summary>
        /// Fixed measure identity. new Guid(string) parses the literal on every get and would throw
        /// FormatException for a badly formed literal. It pairs with MeasureMatId "135" below.
        /// </summary>
        public override Guid MeasureId
        {
            get { return new Guid("40280381-3d61-56a7-013e-62367b892985"); }
        }

        /// <summary>
        /// Holds four names in "Last ,First" form, with the space before the comma kept exactly as
        /// written in each literal.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                // A new array on each get, like the code arrays, so changing one result leaves the
                // next read untouched.
                return new[] { "Ellis ,Claude", "Flowers ,Russell", "Robinson ,Alfred", "Williamson ,Armando" };
            }
        }


        /// <summary>
        /// The measure number is returned as a string, not an int, and matches the CMS135 in the
        /// class name.
        /// </summary>
        public override string MeasureMatId
        {
            get { return "135"; }
        }

        #endregion
    }
}

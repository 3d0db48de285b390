/*
 * Supplies the fixed test data for one measure to the QRDAMeasureTester base class: coded
 * diagnoses, problems, procedures and lab results, each tagged with the value set ids it belongs
 * to, plus a Guid, a short string id and a list of patient names. Every member is an override
 * whose getter builds a fresh array, so no state is shared between calls and no call order is
 * required. The two custom-data hooks are empty. Unlike the sibling measure classes here, this one
 * declares no test method and does not override CustomDataCodes.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    using System;

    using GalraNo.Interfaces.Common;

    /// <summary>
    /// Holds no fields and no logic of its own; all behaviour beyond the returned data is inherited
    /// from QRDAMeasureTester.
    /// </summary>
    public class QRDAMeasureCMS166v2 : QRDAMeasureTester
    {
        /// <summary>
        /// Empty body, so this class writes no extra rows for the test patient. The sibling classes
        /// pair each insert here with a clear in RemoveCustomPatientData, and any helper call added
        /// here needs the same pairing.
        /// </summary>
        public override void AddCustomPatientData()
        {
        }

        /// <summary>
        /// Empty to match AddCustomPatientData: nothing was inserted, so nothing needs clearing.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
        }

        /// <summary>
        /// Ten ICD codes in five ICD-9/ICD-10 pairs. Both codes in a pair carry the same single
        /// value set id, and that id also tags one SNOMED CT entry in ActivePatientProblems, so
        /// each value set used here has a code in all three coding systems.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                // A new array and new CodingSystemCode objects are built on every get, so a caller
                // that edits the returned data cannot change what the next caller sees.
                return
                    new[]
                        {
                            new CodingSystemCode
                                {
                                    // In each pair the ICD-9 code comes first in its dotted form,
                                    // and the ICD-10 code follows with the same value set id. When
                                    // editing, keep both ids in a pair identical so the pattern
                                    // holds.
                                    Code = "141.0",
                                    DisplayName = "Malignant neoplasm of base of tongue",
                                    CodingSystem = CodingSystem.Icd9,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.108.12.1011" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "C00.0",
                                    DisplayName = "Malignant neoplasm of external upper lip",
                                    CodingSystem = CodingSystem.Icd10,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.108.12.1011" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "304.00",
                                    DisplayName = "Opioid type dependence, unspecified",
                                    CodingSystem = CodingSystem.Icd9,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.106.12.1003" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "F11.10",
                                    DisplayName = "Opioid abuse, uncomplicated",
                                    CodingSystem = CodingSystem.Icd10,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.106.12.1003" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "721.3",
                                    DisplayName = "Lumbosacral spondylosis without myelopathy",
                                    CodingSystem = CodingSystem.Icd9,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.113.12.1001" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "M43.27",
                                    DisplayName = "Fusion of spine, lumbosacral region",
                                    CodingSystem = CodingSystem.Icd10,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.113.12.1001" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "344.60",
                                    DisplayName = "Cauda equina syndrome without mention of neurogenic bladder",
                                    CodingSystem = CodingSystem.Icd9,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.114.12.1012" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "M54.10",
                                    DisplayName = "Radiculopathy, site unspecified",
                                    CodingSystem = CodingSystem.Icd10,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.114.12.1012" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "800.01",
                                    DisplayName = "Closed fracture of vault of skull without mention of intracranial injury, with no loss of consciousness",
                                    CodingSystem = CodingSystem.Icd9,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.113.12.1036" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "S02.0XXA",
                                    DisplayName = "Fracture of vault of skull, initial encounter for closed fracture",
                                    CodingSystem = CodingSystem.Icd10,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.113.12.1036" }
                                }
                        };
            }
        }

        /// <summary>
        /// One SNOMED CT code per value set, in the same order as the pairs in
        /// ActivePatientDiagnoses: five entries for five value sets.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return
                    new[]
                        {
                            new CodingSystemCode
                                {
                                    // Shares its value set id with the first ICD-9/ICD-10 pair
                                    // above. The only link between the two arrays is these
                                    // matching id strings.
                                    Code = "109267002",
                                    DisplayName = "Overlapping malignant melanoma of skin (disorder)",
                                    CodingSystem = CodingSystem.SnomedCt,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.108.12.1011" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "191819002",
                                    DisplayName = "Continuous opioid dependence (disorder)",
                                    CodingSystem = CodingSystem.SnomedCt,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.106.12.1003" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "161894002",
                                    DisplayName = "Complaining of low back pain (finding)",
                                    CodingSystem = CodingSystem.SnomedCt,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.113.12.1001" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "112102006",
                                    DisplayName = "Atypical neuralgia (disorder)",
                                    CodingSystem = CodingSystem.SnomedCt,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.114.12.1012" }
                                },
                            new CodingSystemCode
                                {   
                                    Code = "10061007",
                                    DisplayName = "Brain stem contusion without open intracranial wound AND with prolonged loss of consciousness (more than 24 hours) AND return to pre-existing conscious level (disorder)",
                                    CodingSystem = CodingSystem.SnomedCt,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.113.12.1036" }
                                }
                        };
            }
        }

        /// <summary>
        /// Two CPT-4 visit codes, each under its own value set id, unlike the condition arrays,
        /// where ids repeat across entries.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return
                    new[]
                        {
                            new CodingSystemCode
                                {
                                    // DisplayName is free text and can be very long, as the next
                                    // entry shows. The custom-data tests in the sibling classes
                                    // read only Code, CodingSystem and ValueSetIds when they
                                    // search the output.
                                    Code = "99281",
                                    DisplayName = "Emergency department visit for the evaluation and management of a patient",
                                    CodingSystem = CodingSystem.Cpt4,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.101.12.1010" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "99202",
                                    DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: An expanded problem focused history; An expanded problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low to moderate severity. Typically, 20 minutes are spent face-to-face with the patient and/or family",
                                    CodingSystem = CodingSystem.Cpt4,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.101.12.1001" }
                                }
                        };
            }
        }

        /// <summary>
        /// Three LOINC codes, each with a distinct value set id, so the array covers three value
        /// sets with one code apiece.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get
            {
                return new[]
                    {
                        new CodingSystemCode
                            {
                                // Non-null here, whereas QRDAMeasureCMS167v2 and
                                // QRDAMeasureCMS177v2 return null for this member.
                                Code = "24963-1",
                                DisplayName = "Spine Lumbar CT",
                                CodingSystem = CodingSystem.Loinc,
                                ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.113.12.1035" }
                            },
                        new CodingSystemCode
                            {
                                Code = "24967-2",
                                DisplayName = "Spine Lumbar MRI W and WO contrast IV",
                                CodingSystem = CodingSystem.Loinc,
                                ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.113.12.1034" }
                            },
                        new CodingSystemCode
                            {
                                Code = "24665-2",
                                DisplayName = "Sacrum and Coccyx X-ray",
                                CodingSystem = CodingSystem.Loinc,
                                ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.113.12.1033" }
                            }
                    };
            }
        }

        /// <summary>
        /// Fixed per class. Each sibling returns a different Guid constant, and this getter builds
        /// the same value on every call.
        /// </summary>
        public override Guid MeasureId
        {
            get
            {
                // Guid(string) parses the hyphenated hex form. A malformed literal would throw
                // FormatException at the first read, not at compile time.
                return new Guid("40280381-3d61-56a7-013e-62790fe42ca1");
            }
        }

        /// <summary>
        /// Six entries, each made of two parts joined by a space and a comma (' ,'), the same shape
        /// the other measure classes use.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                // A plain string array; nothing in this class splits or parses the names.
                return new[]
                    {
                        "Alder ,Maren",
                        "Birchley ,Tova",
                        "Cedarholm ,Jonah",
                        "Dunmore ,Lise",
                        "Elmwood ,Vera",
                        "Fairley ,Osric"
                    };
            }
        }

        /// <summary>
        /// A string, not a number, whose digits match the number in the class name. It is returned
        /// unchanged on every call.
        /// </summary>
        public override string MeasureMatId
        {
            get { return "166"; }
        }
    }
}

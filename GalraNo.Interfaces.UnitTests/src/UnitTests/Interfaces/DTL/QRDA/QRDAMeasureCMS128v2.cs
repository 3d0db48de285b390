/*
 * Declares the fixture data for measure 128 as overrides on QRDAMeasureTester: the measure's Guid
 * and MAT number, one NDC identifier, coded diagnoses, problems, a medication and procedures each
 * tagged with value-set OIDs, and a list of patient display names. Every getter builds a new array
 * on each call, so changing one result does not change what the next call returns. The custom-data
 * hooks have empty bodies, so this class writes and clears no extra patient data of its own.
 */
using System;
using System.CodeDom;
using GalraNo.Interfaces.Common;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS128v2 : QRDAMeasureTester
    {
        protected Guid patientProcedureId;

        [Test]
        public void Should_Contain_Appropriate_For_Measure_Codes()
        {
        }

        /// <summary>
        /// Builds a new Guid from the literal on every read. The Guid constructor accepts this
        /// hyphenated 32-hex-digit form and throws FormatException if the literal is malformed,
        /// which would fail every test that reads it.
        /// </summary>
        public override Guid MeasureId
        {
            get
            {
                return new Guid("40280381-3d61-56a7-013e-7af612436402");
            }
        }

        /// <summary>
        /// The NDC identifier is kept as a string so the leading zeros of the 11-digit form
        /// survive; a numeric type would drop them and change the value.
        /// </summary>
        public override string[] NdcId
        {
            get
            {
                return new string[]
                    {
                        "00378104901"
                    };
            }
        }


        /// <summary>
        /// Two diagnoses, one ICD-9 and one ICD-10, share one value-set OID, so the same value set
        /// is covered under both coding systems.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new[]
                {
                    new CodingSystemCode
                        {
                            // ValueSetIds is an array, so one code can belong to several value
                            // sets; every code in this class lists exactly one.
                            Code = "296.20",
                            DisplayName = "Major depressive affective disorder, single episode, unspecified",
                            CodingSystem = CodingSystem.Icd9,
                            ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.105.12.1007"}
                        },
                        new CodingSystemCode
                        {
                            Code = "F33.9",
                            DisplayName = "Major depressive disorder, recurrent, unspecified",
                            CodingSystem = CodingSystem.Icd10,
                            ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.105.12.1007"}
                        }
                };
            }
        }

        /// <summary>
        /// One RxNorm medication. The explicitly typed array creation builds the same
        /// CodingSystemCode[] as the implicitly typed new[] used in the other members.
        /// </summary>
        public override CodingSystemCode[] PatientMedication
        {
            get
            {
                return new CodingSystemCode[]
                {
                    new CodingSystemCode
                    {
                        Code = "1000048",
                        DisplayName = "Doxepin Hydrochloride 10 MG Oral Capsule",
                        CodingSystem = CodingSystem.RxNorm,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.196.12.1213"}
                    }
                };
            }
        }

        /// <summary>
        /// One SNOMED CT problem with the same value-set OID as both diagnoses above, so that value
        /// set is covered under three coding systems.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new[]
                {
                    new CodingSystemCode
                        {
                            Code = "14183003",
                            DisplayName = "Chronic major depressive disorder, single episode (disorder)",
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.105.12.1007"}
                        }
                };
            }
        }

        /// <summary>
        /// Six CPT-4 procedures, each tagged with a different value-set OID, so each value set here
        /// is covered by exactly one code and removing an entry drops its value set from the
        /// fixture.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new[]
                {
                    new CodingSystemCode
                    {
                        // The long descriptions use verbatim (@) strings; they contain no quotes
                        // or backslashes, so the @ prefix does not change their value.
                        Code = "99341",
                        DisplayName = @"Home visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low severity. Typically, 20 minutes are spent face-to-face with the patient and/or family",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1016"}
                    },
                    new CodingSystemCode
                    {
                        Code = "99201",
                        DisplayName = @"Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are self limited or minor. Typically, 10 minutes are spent face-to-face with the patient and/or family.",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1001"}
                    },
                    new CodingSystemCode
                    {
                        Code = "99385",
                        DisplayName = @"Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; 18-39 years",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1023"}
                    },
                    new CodingSystemCode
                    {
                        Code = "99395",
                        DisplayName = @"Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; 18-39 years",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1025"}
                    },
                    new CodingSystemCode
                    {
                        Code = "90791",
                        DisplayName = "Psychiatric diagnostic evaluation",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1492"}
                    },
                    new CodingSystemCode
                    {
                        Code = "90832",
                        DisplayName = "Psychotherapy, 30 minutes with patient and/or family member",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1496"}
                    }
                };
            }
        }

        /// <summary>
        /// Empty override: no rows are added for this measure, so RemoveCustomPatientData has
        /// nothing to undo and is empty too.
        /// </summary>
        public override void AddCustomPatientData()
        {
        }

        public override void RemoveCustomPatientData()
        {
        }

        /// <summary>
        /// Four names in "LAST ,FIRST" form. The space before the comma is part of each string, so
        /// any exact comparison must keep it.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new string[]
                    {
                        "GARDNER ,MATHEW",
                        "HUGHES ,RODNEY",
                        "RILEY ,JOE",
                        "WEST ,ALVIN"
                    };
            }
        }

      
        /// <summary>
        /// The MAT number is returned as a literal that matches the number in the class name. It is
        /// not derived from the name, so renaming the class does not change it.
        /// </summary>
        public override string MeasureMatId
        {
            get { return "128"; }
        }
    }
}

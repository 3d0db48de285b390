/*
 * Describes one quality measure to the QRDAMeasureTester base class by overriding its members. It
 * supplies a measure GUID, a numeric measure string, visit procedure codes, medication codes with
 * the value set IDs each one is filed under, two NDC strings and six patient names. No custom
 * patient data is written or removed, and the diagnosis and problem sections return null. Every
 * array property builds a new array on each read, so a caller that changes a returned array does
 * not affect later reads. No test method is declared here, so the checks that consume these values
 * run elsewhere.
 */
using System;
using GalraNo.Interfaces.Common;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS156v2 : QRDAMeasureTester
    {
        /// <summary>
        /// Parsed from the fixed string on every read. The Guid constructor throws FormatException
        /// if that text is ever edited into something that is not a valid GUID, so a bad edit fails
        /// every read of this property.
        /// </summary>
        public override Guid MeasureId
        {
            get { return new Guid("40280381-3d61-56a7-013e-65c9c3043e54"); }
        }

        public override void AddCustomPatientData()
        {
            // This measure does not use custom data
        }

        public override void RemoveCustomPatientData()
        {
            // This measure does not use custom data
        }

        /// <summary>
        /// Returns null, not an empty array. The custom-data tests in this folder check such
        /// members for null before enumerating them.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                // This measure does not have codes for this section
                return null;
            }
        }

        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                // This measure does not have codes for this section
                return null;
            }
        }

        /// <summary>
        /// Five entries: four CPT-4 and one HCPCS. ValueSetIds is an array, so a code may carry
        /// several value set IDs, but every entry here carries exactly one.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new[]
                    {
                        new CodingSystemCode
                        {
                            Code = "G0439",
                            DisplayName =
                                "ANNUAL WELLNESS VISIT, INCLUDES A PERSONALIZED PREVENTION PLAN OF SERVICE (PPS), SUBSEQUENT VISIT",
                            CodingSystem = CodingSystem.Hcpcs,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1240" }
                        },
                        new CodingSystemCode
                        {
                            Code = "99341",
                            DisplayName =
                                @"Home visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low severity. Typically, 20 minutes are spent face-to-face with the patient and/or family.",
                            CodingSystem = CodingSystem.Cpt4,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1016" }
                        },
                        new CodingSystemCode
                        {
                            Code = "99201",
                            DisplayName =
                                @"Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are self limited or minor. Typically, 10 minutes are spent face-to-face with the patient and/or family.",
                            CodingSystem = CodingSystem.Cpt4,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1001" }
                        },
                        new CodingSystemCode
                        {
                            Code = "99395",
                            DisplayName = @"PREV VISIT, EST, AGE 18-39",
                            CodingSystem = CodingSystem.Cpt4,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1025" }
                        },
                        new CodingSystemCode
                        {
                            Code = "99385",
                            DisplayName = @"Initial comprehensive preventive medicine evaluation and management, EST, AGE 18-39",
                            CodingSystem = CodingSystem.Cpt4,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1023" }
                        },
                    };
            }
        }

        /// <summary>
        /// Two RxNorm entries, each in its own value set. Code holds the RxNorm identifier as a
        /// string.
        /// </summary>
        public override CodingSystemCode[] PatientMedication
        {
            get
            {
                return new[]
                    {
                        new CodingSystemCode
                        {
                            Code = "1010696",
                            DisplayName =
                                @"Carbinoxamine maleate 1 MG/ML / Dextromethorphan Hydrobromide 4 MG/ML / Pseudoephedrine Hydrochloride 15 MG/ML Oral Solution",
                            CodingSystem = CodingSystem.RxNorm,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.196.12.1253" }
                        },
                        new CodingSystemCode
                        {
                            Code = "854876",
                            DisplayName = @"Zolpidem tartrate 5 MG Sublingual Tablet",
                            CodingSystem = CodingSystem.RxNorm,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.196.12.1254" }
                        }
                    };
            }
        }

        /// <summary>
        /// Kept as strings rather than numbers so the leading zeros of the second entry survive.
        /// The array has two entries, as PatientMedication does, but nothing here links the two
        /// arrays by position.
        /// </summary>
        public override string[] NdcId
        {
            get
            {
                return new[] { "15310011004", "00054008625" };
            }
        }

        /// <summary>
        /// Six entries, each written as surname, a space, a comma, then the given name with no
        /// space after the comma. That exact spacing is part of each string.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new[]
                           {
                               "Buchanan ,Cecil",
                               "Fields ,Jay",
                               "Guerrero ,Gordon",
                               "Lopez ,Sam",
                               "Silva ,Lillian",
                               "Stevenson ,Javier"
                           };
            }
        }

        /// <summary>
        /// The number from the class name, returned as a string rather than an int.
        /// </summary>
        public override string MeasureMatId
        {
            get { return "156"; }
        }
    }
}

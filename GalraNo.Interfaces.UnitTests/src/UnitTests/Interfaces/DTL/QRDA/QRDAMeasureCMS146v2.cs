/*
 * Supplies fixture data for measure 146 to QRDAMeasureTester: the measure Guid and MAT number,
 * four NDC identifiers, pharyngitis and tonsillitis problems and diagnoses, one resolved
 * diagnosis, visit procedures, an antibiotic, and a throat-culture lab result. Its custom-data
 * hooks have empty bodies, so it writes and clears no extra rows of its own. PatientLabOrder is
 * declared without override, unlike the other data members, so it is an ordinary property of this
 * class and replaces nothing in the base.
 */
using System;
using System.CodeDom;
using GalraNo.Interfaces.Common;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS146v2: QRDAMeasureTester
    {
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            var codes = CustomDataCodes;
        }

        /// <summary>
        /// Empty override: no extra rows are added for this measure.
        /// </summary>
        public override void AddCustomPatientData()
        {
        }

        /// <summary>
        /// Empty because AddCustomPatientData adds nothing to remove.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
        }

        /// <summary>
        /// Builds a new Guid from the literal on every read.
        /// </summary>
        public override Guid MeasureId
        {
            get
            {
                return new Guid("40280381-3d61-56a7-013e-5d1ef9b76a48");
            }
        }

        /// <summary>
        /// Four NDC identifiers as strings; new[] infers string[] from the literals, and the string
        /// type keeps their leading zeros.
        /// </summary>
        public override string[] NdcId
        {
            get
            {
                return new[]
                    {
                        "00074622713", "00074632613", "55045127005", "55045127009" 
                    };
            }
        }

        /// <summary>
        /// Two SNOMED CT problems, one per value-set OID; the same two OIDs tag the ICD codes in
        /// ActivePatientDiagnoses.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new[]
                {
                    new CodingSystemCode
                        {
                            Code = "195658003",
                            DisplayName = "Acute bacterial pharyngitis (disorder)",
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.102.12.1011"}
                        },
                        new CodingSystemCode
                        {
                            Code = "195671000",
                            DisplayName = "Acute bacterial tonsillitis (disorder)",
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.102.12.1012"}
                        }
                };
            }
        }

        /// <summary>
        /// An ICD-9 and ICD-10 pair for each of the two value sets: 462 and J02.9 share the first
        /// OID, and 463 and J03.90 share the second.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new[]
                {
                    new CodingSystemCode
                        {
                            Code = "462",
                            DisplayName = "Acute pharyngitis",
                            CodingSystem = CodingSystem.Icd9,
                            ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.102.12.1011"}
                        },
                        new CodingSystemCode
                        {
                            Code = "463",
                            DisplayName = "Acute tonsillitis",
                            CodingSystem = CodingSystem.Icd9,
                            ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.102.12.1012"}
                        },
                        new CodingSystemCode
                        {
                            Code = "J02.9",
                            DisplayName = "Acute Pharyngitis",
                            CodingSystem = CodingSystem.Icd10,
                            ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.102.12.1011"}
                        },
                        new CodingSystemCode
                        {
                            Code = "J03.90",
                            DisplayName = "Acute tonsillitis, unspecified",
                            CodingSystem = CodingSystem.Icd10,
                            ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.102.12.1012"}
                        }
                };
            }
        }

        /// <summary>
        /// A single ICD-9 code reported as resolved rather than active. It has the same value-set
        /// OID as the pharyngitis diagnoses, so that value set is covered by both active and
        /// resolved entries.
        /// </summary>
        public override CodingSystemCode[] ResolvedPatientDiagnoses
        {
            get
            {
                return new[]
                {
                     new CodingSystemCode
                        {
                            Code = "034.0",
                            DisplayName = "Streptococcal sore throat",
                            CodingSystem = CodingSystem.Icd9,
                            ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.102.12.1011"}
                        }
                };
            }
        }

        /// <summary>
        /// Three CPT-4 visit codes, all tagged with the same value-set OID, so that one value set
        /// is covered three times.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new[]
                {
                    new CodingSystemCode
                    {
                        Code = "99201",
                        DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1061"}
                    },
                    new CodingSystemCode
                    {
                        Code = "99202",
                        DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: An expanded problem focused history; An expanded problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low to moderate severity. Typically, 20 minutes are spent face-to-face with the patient and/or family",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1061"}
                    },
                    new CodingSystemCode
                    {
                        Code = "99281",
                        DisplayName = "Emergency department visit for the evaluation and management of a patient ",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1061"}
                    }
                };
            }
        }

        /// <summary>
        /// Declared without override, so it replaces no base member and only code that uses this
        /// class type directly can read it. It has the same LOINC code and OID as
        /// PatientLabResults.
        /// </summary>
        public CodingSystemCode[] PatientLabOrder
        {
            get 
            {
                return new[]
                {
                    new CodingSystemCode
                    {
                        Code = "11268-0",
                        DisplayName = "Streptococcus pyogenes [Presence] in Throat by Organism specific culture",
                        CodingSystem = CodingSystem.Loinc,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.198.12.1012"}
                    }
                };
            }
        }

        /// <summary>
        /// One RxNorm antibiotic tagged with a single value-set OID.
        /// </summary>
        public override CodingSystemCode[] PatientMedication
        {
            get
            {
                return new[]
                {
                    new CodingSystemCode
                    {
                        Code = "197650",
                        DisplayName = "Erythromycin 500 MG Oral Tablet",
                        CodingSystem = CodingSystem.RxNorm,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.196.12.1001"}
                    }
                };
            }
        }

        /// <summary>
        /// Same LOINC code and value set as PatientLabOrder; the two getters build separate arrays
        /// on each call.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get 
            {
                return new[]
                {
                    new CodingSystemCode
                    {
                        Code = "11268-0",
                        DisplayName = "Streptococcus pyogenes [Presence] in Throat by Organism specific culture",
                        CodingSystem = CodingSystem.Loinc,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.198.12.1012"}
                    }
                };
            }
        }

        /// <summary>
        /// Six display names in "LAST ,FIRST" form; each string is used exactly as written, spaces
        /// included.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new string[]
                    {
                        "COLEMAN ,JENNIFER", 
                        "ESTRADA ,CLAIRE", 
                        "HALL ,NINA",
                        "MOODY ,THELMA ", 
                        "PENA ,SHEILA",
                        "PIERCE ,EVELYN"
                    };
            }
        }

      
        /// <summary>
        /// MAT number as a literal matching the number in the class name.
        /// </summary>
        public override string MeasureMatId
        {
            get { return "146"; }
        }
    }
}

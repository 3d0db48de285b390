/*
 * Supplies the fixed data for a third QRDA measure through overrides only. It gives a fixed Guid
 * and MAT id, seven patient names, two ICD diagnoses and one SNOMED CT problem that share a single
 * value set, and six visit procedures. AddCustomPatientData and RemoveCustomPatientData are empty,
 * so no extra database rows are written or cleared. Members it does not override, such as
 * CustomDataCodes, PatientLabResults and PatientMedication, keep whatever QRDAMeasureTester
 * provides.
 */
using System;

using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    /// <summary>
    /// Declares no tests of its own; each member returns constant data or does nothing.
    /// </summary>
    public class QRDAMeasureCMS75v2 : QRDAMeasureTester
    {
        #region Overrides

        /// <summary>
        /// Fixed measure Guid, parsed on each get. It pairs with MeasureMatId "75".
        /// </summary>
        public override Guid MeasureId
        {
            get { return new Guid("40280381-3d61-56a7-013e-8f2f5ad054e2"); }
        }

        /// <summary>
        /// Writes nothing, so this measure adds no rows beyond those its base sets up.
        /// </summary>
        public override void AddCustomPatientData()
        {
        }

        /// <summary>
        /// Empty to match the add above; if AddCustomPatientData ever writes data, the matching
        /// removal belongs here.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
        }

        /// <summary>
        /// Holds two diagnoses for the same condition in two systems, ICD-9 521.02 and ICD-10
        /// K02.52. Both sit under the value set ending 125.12.1004.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new[]
                {
                    new CodingSystemCode
                        {
                            // The ICD-9 code keeps its decimal point inside the string, as do the
                            // ICD codes in QRDAMeasureCMS135v2.
                            Code = "521.02",
                            DisplayName = "Dental caries extending into dentine",
                            CodingSystem = CodingSystem.Icd9,
                            ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.125.12.1004"}
                        },
                    new CodingSystemCode
                        {
                            Code = "K02.52",
                            DisplayName = "Dental caries on pit and fissure surface penetrating into dentin",
                            CodingSystem = CodingSystem.Icd10,
                            ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.125.12.1004"}
                        }
                };
            }
        }

        /// <summary>
        /// Holds one SNOMED CT problem in the same set ending 125.12.1004, so that set is covered
        /// by three code systems.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new[]
                {
                    new CodingSystemCode
                        { 
                            // A single entry; adding another code to this set only means appending
                            // an object with the same ValueSetIds.
                            Code = "95254009",
                            DisplayName = "Secondary dental caries (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new[] {"2.16.840.1.113883.3.464.1003.125.12.1004"}
                        }
                };
            }
        }

        /// <summary>
        /// Holds six procedures: five CPT-4 visit codes and one CDT dental code, each under its own
        /// value set. The code and value set id pairs are the same as those QRDAMeasureCMS74v2
        /// lists for 99201, 99391, 99395, 99385, 99381 and D0120.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures 
        {
            get
            {
                return new[]
                           {
                                 // The professional service of taking a patient’s history (chief complaint, 
                                 // extent of history of present illness, family history, and other elements 
                                 // as required)1 is distinguished from the evaluation and management service 
                                 // by the fact that the service may be rendered by clinical staff for teaching 
                                 // purposes or for other special purposes. The level of history (comprehensive, 
                                 // detailed, problem focused) is based on the extent of history of the present 
                                 // illness, as well as the amount of information required about related systems 
                                 // and other pertinent history.1
                                 new CodingSystemCode
                                     {
                                         // Inside a C# regular string, \' is a plain apostrophe,
                                         // so the stored descriptor contains no backslashes.
                                         Code = "99201", 
                                         DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other providers or agencies are provided consistent with the nature of the problem(s) and the patient\'s and/or family\'s needs. Usually, the presenting problem(s) are self limited or minor. Physicians typically spend 10 minutes face-to-face with the patient and/or family.", 
                                         CodingSystem = CodingSystem.Cpt4, 
                                         ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1001"}
                                     },

                                 // This code is from older value sets, that is not present in the agentInfo
                                 new CodingSystemCode
                                     {
                                         Code = "99391", 
                                         DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; infant (age younger than 1 year)", 
                                         CodingSystem = CodingSystem.Cpt4, 
                                         ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1024"}
                                     },

                                 new CodingSystemCode
                                     {
                                         Code = "99395",
                                         DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; 18-39 years",
                                         CodingSystem = CodingSystem.Cpt4,
                                         ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1025" }
                                     },

                                 // This code is from older value sets, that is not present in the agentInfo
                                 new CodingSystemCode
                                     {
                                         Code = "99385", 
                                         DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; 18-39 years", 
                                         CodingSystem = CodingSystem.Cpt4, 
                                         ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1023"}
                                     },

                                 // This code is from older value sets, that is not present in the agentInfo
                                 new CodingSystemCode
                                     {
                                         Code = "99381",
                                         DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; adolescent (age 12 through 17 years)",
                                         CodingSystem = CodingSystem.Cpt4,
                                         ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1022" }
                                     },

                                 new CodingSystemCode
                                     {
                                         Code = "D0120",
                                         DisplayName = "periodic oral evaluation - established patient",
                                         CodingSystem = CodingSystem.Cdt,
                                         ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.125.12.1003" }
                                     } 
                           };
            }
        }

        /// <summary>
        /// Holds seven names in "Last ,First" form, kept exactly as each literal is written.
        /// </summary>
        public override string[] PatientNames
        {
            get { return new[] { "Berry ,Sidney","Caldwell ,Joe","Dawson ,Alfred","Duncan ,Sherri","Schmidt ,Heidi",
                        "Smith ,Ramona","Williamson ,Edna" }; }
        }

        /// <summary>
        /// The measure number is returned as text and matches the CMS75 in the class name.
        /// </summary>
        public override string MeasureMatId
        {
            get { return "75"; }
        }

        #endregion
    }
}

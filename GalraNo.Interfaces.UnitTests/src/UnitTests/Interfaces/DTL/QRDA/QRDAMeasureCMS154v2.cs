/*
 * Sets up one QRDA measure case through property overrides: a measure Guid, one NDC id, problem,
 * diagnosis, procedure and medication code tables, and patient names. Lab results are null.
 * AddCustomPatientData and RemoveCustomPatientData do nothing, and CustomDataCodes is not
 * overridden here. The custom-data test method has an empty body, so for this measure it makes no
 * check on qrdaDom. As in the other measure classes, every getter builds a new array on each read.
 */
using System;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
// ReSharper disable CheckNamespace
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
// ReSharper restore CheckNamespace
{
    public class QRDAMeasureCMS154v2 : QRDAMeasureTester
    {
        /// <summary>
        /// Has no assertions, so NUnit counts it as passed whatever the generated document
        /// contains.
        /// </summary>
        [NUnit.Framework.Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
        }

        /// <summary>
        /// Writes no extra rows, so only the data from the property tables applies to this measure.
        /// </summary>
        public override void AddCustomPatientData()
        {
        }

        /// <summary>
        /// Has nothing to undo because AddCustomPatientData adds nothing.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
        }

        /// <summary>
        /// The literal is parsed by new Guid on each read; a malformed literal would throw
        /// FormatException.
        /// </summary>
        public override Guid MeasureId
        {
            get
            {
                return new Guid("40280381-3d61-56a7-013e-5cc8aa6d6290");
            }
        }

        /// <summary>
        /// A single-element array holding one NDC string.
        /// </summary>
        public override string[] NdcId
        {
            get
            {
                return new[] { "00074622713" };
            }
        }

        /// <summary>
        /// Two SNOMED CT problems. Each one's value-set id is shared with the ICD diagnoses below.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new System.Collections.Generic.List<CodingSystemCode>
                {
                    new CodingSystemCode { Code = "6136003", DisplayName = "Epizootic lymphadenitis (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds =  new[] {"2.16.840.1.113883.3.464.1003.102.12.1017"} },
                    new CodingSystemCode { Code = "195708003", DisplayName = "Recurrent upper respiratory tract infection (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds =  new[] {"2.16.840.1.113883.3.464.1003.102.12.1022"} }                   
                }.ToArray();
            }
        }

        /// <summary>
        /// Two ICD-9 and ICD-10 pairs; each pair shares one value-set id with a problem above.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new System.Collections.Generic.List<CodingSystemCode>
                {
                    new CodingSystemCode { Code = "001.0", DisplayName = "Cholera due to vibrio cholerae", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.102.12.1017" } },
                    new CodingSystemCode { Code = "A00.0", DisplayName = "Cholera due to Vibrio cholerae 01, biovar cholerae", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.102.12.1017" } },
                    new CodingSystemCode { Code = "460", DisplayName = "Acute nasopharyngitis [common cold]", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.102.12.1022" } },
                    new CodingSystemCode { Code = "J00", DisplayName = "Acute nasopharyngitis [common cold]", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.102.12.1022" } }
                }.ToArray();
            }
        }

        /// <summary>
        /// Five CPT-4 procedures, each with its own value-set id.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new System.Collections.Generic.List<CodingSystemCode>
                {
                    new CodingSystemCode { Code = "99281", DisplayName = "Emergency department visit for the evaluation and management of a patient", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1010" } },
                    new CodingSystemCode { Code = "99218", DisplayName = "Initial observation care, per day, for the evaluation and management of a patient", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1002" } },
                    new CodingSystemCode { Code = "99201", DisplayName = "Home visit for the evaluation and management of a new patient", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1001" } },
                    new CodingSystemCode { Code = "99391", DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1024" } },
                    new CodingSystemCode { Code = "99381", DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual ", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1022" } }
                }.ToArray();
            }
        }

        /// <summary>
        /// Returns null, so readers of this property must handle a missing table.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get
            {
                return null;
            }
        }

        /// <summary>
        /// One RxNorm medication that, unlike the medications in other measures, carries a
        /// value-set id.
        /// </summary>
        public override CodingSystemCode[] PatientMedication
        {
            get
            {
                return new System.Collections.Generic.List<CodingSystemCode>
                {
                    new CodingSystemCode { Code = "197650", DisplayName = "Erythromycin 500 MG Oral Tablet", CodingSystem = CodingSystem.RxNorm, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.196.12.1001" } }
                }.ToArray();
            }
        }

        /// <summary>
        /// Five names, each two words joined by a space and a comma.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new[]
                {
                    "ALEXANDER ,MICHELLE",
                    "COPELAND ,BRENDA",
                    "ESTRADA ,DELORES",
                    "HALL ,PATSY",
                    "ORTIZ ,GWENDOLYN"
                };
            }
        }

        /// <summary>
        /// A plain string, separate from MeasureId.
        /// </summary>
        public override string MeasureMatId
        {
            get
            {
                return "154";
            }
        }
    }
}

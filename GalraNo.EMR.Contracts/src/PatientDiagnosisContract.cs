/*
 * Holds one diagnosis row for an encounter. DataObjectReflectionHelper.LoadObjects fills it from
 * the columns named in each Column attribute.
 */
using GalraNo.Data;
using System;

namespace GalraNo.EMR.Contracts
{
    public class PatientDiagnosisContract
    {
        public PatientDiagnosisContract()
        {
        }

        [Column("enterprise_id")]
        public string EnterpriseId
        {
            get;
            set;
        }

        [Column("practice_id")]
        public string PracticeId
        {
            get;
            set;
        }

        [Column("enc_id")]
        public Guid EncounterId
        {
            get;
            set;
        }



        /// <summary>
        /// The string code columns are read through GetString. DiagnosisCodeLibId is a Guid and
        /// falls through to the raw value and Convert.ChangeType, because LoadObjects has no
        /// special case for it.
        /// </summary>
        [Column("icd9cm_code_id")]
        public string Icd9cmCodeId
        {
            get;
            set;
        }

        [Column("diagnosis_code_lib_id")]
        public Guid DiagnosisCodeLibId
        {
            get;
            set;
        }

        [Column("diagnosis_code_id")]
        public string DiagnosisCodeId
        {
            get;
            set;
        }

        [Column("description")]
        public string Description
        {
            get;
            set;
        }       
    }
}

/*
 * Holds one medication row for an encounter, filled by DataObjectReflectionHelper.LoadObjects from
 * each Column attribute.
 */
using GalraNo.Data;
using System;


namespace GalraNo.EMR.Contracts
{
    public class PatientMedicationContract
    {
        public PatientMedicationContract()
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
        /// Both text columns are strings and are read with GetString. An empty column sets the
        /// property to null.
        /// </summary>
        [Column("sig_desc")]
        public string SigDesc
        {
            get;
            set;
        }

        [Column("medication_name")]
        public string MedicationName
        {
            get;
            set;
        }
    }
}

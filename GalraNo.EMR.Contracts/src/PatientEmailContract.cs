/*
 * Holds one patient email row for an encounter, filled by DataObjectReflectionHelper.LoadObjects
 * from each Column attribute.
 */
using GalraNo.Data;
using System;


namespace GalraNo.EMR.Contracts
{
    public class PatientEmailContract
    {
        public PatientEmailContract()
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
        /// Not nullable, so a non-empty email_id column goes through the raw value path in
        /// LoadObjects.
        /// </summary>
        [Column("email_id")]
        public Guid EmailId
        {
            get;
            set;
        }

        [Column("email_desc")]
        public string EmailDesc
        {
            get;
            set;
        }
    }
}

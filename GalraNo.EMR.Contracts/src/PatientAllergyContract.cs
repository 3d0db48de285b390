/*
 * Holds the enterprise, practice and encounter columns of one row.
 * DataObjectReflectionHelper.LoadObjects fills each property from the column named in its Column
 * attribute.
 */
using GalraNo.Data;
using System;


namespace GalraNo.EMR.Contracts
{
    public class PatientAllergyContract
    {
        public PatientAllergyContract()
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
    }
}

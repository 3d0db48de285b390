/*
 * Holds only the enterprise, practice and encounter columns of one procedure row.
 * DataObjectReflectionHelper.LoadObjects fills it from each Column attribute.
 */
using GalraNo.Data;
using System;


namespace GalraNo.EMR.Contracts
{
    public class PatientProcedureContract
    {
        public PatientProcedureContract()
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

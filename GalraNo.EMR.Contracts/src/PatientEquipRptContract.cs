/*
 * Holds the enterprise, practice, encounter, row ID and delete-flag columns of one row, filled by
 * DataObjectReflectionHelper.LoadObjects.
 */
using GalraNo.Data;
using System;

namespace GalraNo.EMR.Contracts
{
    public class PatientEquipRptContract
    {
        public PatientEquipRptContract()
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
        /// Maps the uniq_id column. Being a non-nullable Guid, it has no special-case conversion in
        /// LoadObjects.
        /// </summary>
        [Column("uniq_id")]
        public Guid UniqueId
        {
            get;
            set;
        }

        [Column("delete_ind")]
        public bool DeleteIndicator
        {
            get;
            set;
        }        
    }
}

/*
 * Holds the enterprise, practice, encounter and delete-flag columns of one row, filled by
 * DataObjectReflectionHelper.LoadObjects.
 */
using GalraNo.Data;
using System;

namespace GalraNo.EMR.Contracts
{
    public class ImmNorContract
    {
        public ImmNorContract()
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
        /// LoadObjects has a special case for bool properties, so this column is read with
        /// GetBooleanSafe and not from the raw value.
        /// </summary>
        [Column("delete_ind")]
        public bool DeleteIndicator
        {
            get;
            set;
        }
    }
}

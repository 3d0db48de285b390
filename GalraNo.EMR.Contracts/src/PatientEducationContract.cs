/*
 * Holds one patient education document row for an encounter.
 * DataObjectReflectionHelper.LoadObjects fills each property from the column named in its Column
 * attribute.
 */
using GalraNo.Data;
using System;


namespace GalraNo.EMR.Contracts
{
    public class PatientEducationContract
    {
        public PatientEducationContract()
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

        [Column("document_id")]
        public Guid DocumentId
        {
            get;
            set;
        }

        [Column("document_desc")]
        public string DocumentDesc
        {
            get;
            set;
        }

        /// <summary>
        /// A string property, so LoadObjects reads it with GetString.
        /// </summary>
        [Column("app_created_by")]
        public string AppCreatedBy
        {
            get;
            set;
        }

        /// <summary>
        /// Filled through GetServerDateTime. Its zone value comes from the separate service_date_tz
        /// int column.
        /// </summary>
        [Column("service_date")]
        public ServerDateTime ServiceDate
        {
            get;
            set;
        }

        [Column("service_date_tz")]
        public int ServiceDateTimeZone
        {
            get;
            set;
        }
    }
}

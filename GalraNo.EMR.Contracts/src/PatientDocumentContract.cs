/*
 * Holds one patient document row, loaded by DataObjectReflectionHelper.LoadObjects. Each property
 * takes the column named in its Column attribute, and the property order also fixes the column
 * order in GetSelectColumns output.
 */
using GalraNo.Data;
using System;


namespace GalraNo.EMR.Contracts
{
    public class PatientDocumentContract
    {
        public PatientDocumentContract()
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

        [Column("person_id")]
        public Guid PersonId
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

        [Column("app_created_by")]
        public string AppCreatedBy
        {
            get;
            set;
        }

        [Column("signoff_status")]
        public string SignoffStatus
        {
            get;
            set;
        }

        /// <summary>
        /// Filled through GetServerDateTime. The service_date_tz column is loaded separately into
        /// ServiceDateTimeZone as an int.
        /// </summary>
        [Column("service_date")]
        public ServerDateTime ServiceDate
        {
            get;
            set;
        }

        /// <summary>
        /// For an empty column, LoadObjects passes null to SetValue here, just as it does for every
        /// property.
        /// </summary>
        [Column("service_date_tz")]
        public int ServiceDateTimeZone
        {
            get;
            set;
        }
    }
}

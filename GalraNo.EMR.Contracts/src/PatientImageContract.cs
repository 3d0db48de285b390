/*
 * Holds one patient image row for an encounter. DataObjectReflectionHelper.LoadObjects fills each
 * property from the column named in its Column attribute.
 */
using GalraNo.Data;
using System;


namespace GalraNo.EMR.Contracts
{
    public class PatientImageContract
    {
        public PatientImageContract()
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
        /// File and description columns are strings, so LoadObjects reads them with GetString.
        /// </summary>
        [Column("orig_image_file")]
        public string OrigImageFile
        {
            get;
            set;
        }

        [Column("image_desc")]
        public string ImageDesc
        {
            get;
            set;
        }

	[Column("image_id")]
        public Guid ImageId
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
        /// Filled through GetServerDateTime. The matching service_date_tz column is read into the
        /// int property below.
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

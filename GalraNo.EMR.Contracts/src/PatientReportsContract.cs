/*
 * Holds one report row for an encounter, filled by DataObjectReflectionHelper.LoadObjects from
 * each Column attribute.
 */
using GalraNo.Data;
using System;


namespace GalraNo.EMR.Contracts
{
    public class PatientReportsContract
    {
        public PatientReportsContract()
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

        [Column("report_id")]
        public Guid ReportId
        {
            get;
            set;
        }

        [Column("report_desc")]
        public string ReportDesc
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
        /// The sign-off status is kept as a string and read through GetString.
        /// </summary>
        [Column("signoff_status")]
        public string SignoffStatus
        {
            get;
            set;
        }
    }
}

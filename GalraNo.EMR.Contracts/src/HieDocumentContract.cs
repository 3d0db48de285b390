/*
 * Holds one row of document data for the HIE table. DataObjectReflectionHelper.LoadObjects fills
 * each property from the column named in its Column attribute, and GetSelectColumns builds its
 * select list from the same names.
 */
using System;
using GalraNo.Data;

namespace GalraNo.EMR.Contracts
{
    public class HieDocumentContract
    {
        public HieDocumentContract()
        {
        }

        /// <summary>
        /// GetColumns lists column names in property declaration order, and LoadObjects pairs the
        /// i-th property with the i-th name, so each property here needs its own Column attribute.
        /// </summary>
        [Column("document_id")]
        public Guid DocumentId
        {
            get;
            set;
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

        [Column("format")]
        public string Format
        {
            get;
            set;
        }

        [Column("description")]
        public string Description
        {
            get;
            set;
        }

        [Column("status")]
        public string Status
        {
            get;
            set;
        }

        /// <summary>
        /// LoadObjects fills ServerDateTime properties through GetServerDateTime. The
        /// create_timestamp_tz column is loaded separately as an int.
        /// </summary>
        [Column("create_timestamp")]
        public ServerDateTime CreateTimestamp
        {
            get;
            set;
        }

        [Column("create_timestamp_tz")]
        public int CreateTimestampTimeZone
        {
            get;
            set;
        }

        [Column("hie_status")]
        public string HieStatus
        {
            get;
            set;
        }
    }
}

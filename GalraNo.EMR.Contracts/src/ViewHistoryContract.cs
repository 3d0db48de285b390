/*
 * Holds one view history row, linking a person, a category and a viewed object.
 * DataObjectReflectionHelper.LoadObjects fills each property from the column named in its Column
 * attribute.
 */
using GalraNo.Data;
using System;


namespace GalraNo.EMR.Contracts
{
    public class ViewHistoryContract
    {
        public ViewHistoryContract()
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

        [Column("view_history_id")]
        public Guid ViewHistoryId
        {
            get;
            set;
        }

        /// <summary>
        /// Nullable here, unlike the Guid EncounterId in most contracts, so an empty enc_id column
        /// leaves it null.
        /// </summary>
        [Column("enc_id")]
        public Guid? EncounterId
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

        [Column("cat_id")]
        public Guid CatId
        {
            get;
            set;
        }

        [Column("object_type")]
        public string ObjectType
        {
            get;
            set;
        }

        /// <summary>
        /// The object ID is mapped as a string, not a Guid, and is read with GetString.
        /// </summary>
        [Column("object_id")]
        public string ObjectId
        {
            get;
            set;
        }

        [Column("object_desc")]
        public string ObjectDesc
        {
            get; 
            set; 
        }

        /// <summary>
        /// Filled through GetServerDateTime. The enc_timestamp_tz column is loaded separately as an
        /// int.
        /// </summary>
        [Column("enc_timestamp")]
        public ServerDateTime EncounterTimestamp
        {
            get;
            set;
        }

        [Column("enc_timestamp_tz")]
        public int EncounterTimestampTimeZone
        {
            get;
            set;
        }   
    }
}

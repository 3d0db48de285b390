/*
 * Records a routing preference linking a message category and sub-category to a practice, a
 * provider, a person and a location, with an account id carried alongside. Column attributes name
 * the columns, DataMember exposes each property to the serializer, and ExtensionData keeps unknown
 * elements.
 */
using System;
using System.Runtime.Serialization;

using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.RoutingRule
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class RoutingPreference : IExtensibleDataObject
    {
        private ExtensionDataObject _extensionData;
        public ExtensionDataObject ExtensionData
        {
            get { return _extensionData; }
            set { _extensionData = value; }
        }

        /// <summary>
        /// Property names differ from their columns: MessageCategory is the int msg_category_id,
        /// while CategoryId is the Guid from msg_sub_category_id.
        /// </summary>
        [Column("msg_category_id")]
        [DataMember]
        public int MessageCategory { get; set; }
        [Column("msg_sub_category_id")]
        [DataMember]
        public Guid CategoryId { get; set; }
        [Column("nx_practice_id")]
        [DataMember]
        public Guid PracticeId { get; set; }
        /// <summary>
        /// ProviderId pairs with online_identity_id, and PersonId below pairs with pin_guid.
        /// </summary>
        [Column("online_identity_id")]
        [DataMember]
        public Guid ProviderId { get; set; }
        [Column("pin_guid")]
        [DataMember]
        public Guid PersonId { get; set; }
        [Column("location_id")]
        [DataMember]
        public Guid LocationId { get; set; }
        /// <summary>
        /// AccountId has no Column attribute, so no column is named for it; it only travels as a
        /// data member.
        /// </summary>
        [DataMember]
        public Guid AccountId { get; set; }
    }
}

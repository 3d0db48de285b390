/*
 * Data-contract models for referral recipients. HieReferralRecipientInfo groups an inbound and an
 * outbound recipient list, and the two recipient types share email, recipient type, provider names
 * and a Guid Id. They differ only in Practice versus ExternalPractice.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.ComponentModel.DataAnnotations;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    /// <summary>
    /// Members without [DataMember] are left out of data contract serialization. Every property of
    /// this class carries [DataMember].
    /// </summary>
    [DataContract]
    public class InboundReferralRecipientInfo
    {
        [DataMember]
        public String EmailAddress { get; set; }
        [DataMember]
        public HieRecipientType Type { get; set; }
        [DataMember]
        public String ProviderLastName
        {
            get; set;
        }
        [DataMember]
        public String ProviderFirstName
        {
            get; set;
        }
        [DataMember]
        public String Practice { get; set; }
        /// <summary>
        /// A Guid cannot be null, so an Id that is never set is serialized as Guid.Empty.
        /// </summary>
        [DataMember]
        public Guid Id { get; set; }
    }

    /// <summary>
    /// Every property carries [DataMember], so all are kept when serialized as a data contract.
    /// </summary>
    [DataContract]
    public class OutboundReferralRecipientInfo
    {
        [DataMember]
        public String EmailAddress { get; set; }
        [DataMember]
        public HieRecipientType Type { get; set; }
        [DataMember]
        public String ProviderLastName
        {
            get;
            set;
        }
        [DataMember]
        public String ProviderFirstName
        {
            get;
            set;
        }
        /// <summary>
        /// Named ExternalPractice where the inbound type has Practice, so the two recipient types
        /// serialize this field under different member names.
        /// </summary>
        [DataMember]
        public String ExternalPractice
        {
            get;
            set;
        }
        [DataMember]
        public Guid Id { get; set; }
    }

    [DataContract]
    public class HieReferralRecipientInfo
    {
        /// <summary>
        /// Neither list has an initializer, so each stays null until assigned and readers must
        /// allow for that; the Display name is the label MVC views show.
        /// </summary>
        [DataMember]
        [Display(Name = "Inbound Recipients")]
        public List<InboundReferralRecipientInfo> InboundReferralRecipients { get; set; }

        [DataMember]
        [Display(Name = "Outbound Recipients")]
        public List<OutboundReferralRecipientInfo> OutboundReferralRecipients { get; set; }
    }
}

using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.ComponentModel.DataAnnotations;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    /// <summary>
    /// Members without [DataMember] are left out of data contract serialization. Here that is every
    /// property of this class.
    /// </summary>
    [DataContract]
    public class InboundReferralRecipientInfo
    {
        public String EmailAddress { get; set; }
        public HieRecipientType Type { get; set; }
        public String ProviderLastName
        {
            get; set;
        }
        public String ProviderFirstName
        {
            get; set;
        }
        public String Practice { get; set; }
        public Guid Id { get; set; }
    }

    /// <summary>
    /// Only EmailAddress carries [DataMember]. Type, the provider names, ExternalPractice and Id
    /// are left out when serialized as a data contract.
    /// </summary>
    [DataContract]
    public class OutboundReferralRecipientInfo
    {
        [DataMember]
        public String EmailAddress { get; set; }
        public HieRecipientType Type { get; set; }
        public String ProviderLastName
        {
            get;
            set;
        }
        public String ProviderFirstName
        {
            get;
            set;
        }
        public String ExternalPractice
        {
            get;
            set;
        }
        public Guid Id { get; set; }
    }

    /// <summary>
    /// Groups both recipient directions. Either list can be null unless the code that fills it sets
    /// it.
    /// </summary>
    [DataContract]
    public class HieReferralRecipientInfo
    {
        [DataMember]
        [Display(Name = "Inbound Recipients")]
        public List<InboundReferralRecipientInfo> InboundReferralRecipients { get; set; }

        [DataMember]
        [Display(Name = "Outbound Recipients")]
        public List<OutboundReferralRecipientInfo> OutboundReferralRecipients { get; set; }
    }
}

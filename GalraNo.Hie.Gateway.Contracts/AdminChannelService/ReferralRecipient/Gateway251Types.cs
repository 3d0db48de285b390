using GalraNo.Hie.Gateway.Contracts;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.AdminChannelService.ReferralRecipient
{
    public class CrudReferralRecipientRequest
    {
        public UserContextDto UserContext { get; set; }
        public Guid CrudId { get; set; }
    }

    public class InboundReferralRecipientInfoDto
    {
        public string ExternalPractice { get; set; }
        public string Practice { get; set; }
        public string ProviderLastName { get; set; }
        public string ProviderFirstName { get; set; }
        public HieRecipientTypeDto RecipientType { get; set; }
        public string EmailAddress { get; set; }
        public Guid HieRecipientId { get; set; }
    }

    public class ProviderMasterDto
    {
        public string DeleteIndicator { get; set; }
        public int ModifiedBy { get; set; }
        public int CreatedBy { get; set; }
        public string Npi { get; set; }
        public string Phone { get; set; }
        public string Address2 { get; set; }
        public string Address1 { get; set; }
        public Guid ProviderId { get; set; }
        public string LastName { get; set; }
        public string MiddleName { get; set; }
        public string FirstName { get; set; }
    }

    public class ProviderMasterResposne
    {
        public int Total { get; set; }
        public List<ProviderMasterDto> Providers { get; set; }
    }

}

namespace GalraNo.Hie.Gateway.Contracts.AdminChannelService.ReferralRecipient
{
    public class OutboundReferralRecipientInfoDto
    {
        public string ExternalPractice { get; set; }
        public string Practice { get; set; }
        public string ProviderLastName { get; set; }
        public string ProviderFirstName { get; set; }
        public GalraNo.Hie.Gateway.Contracts.AdminChannelService.ReferralRecipient.HieRecipientTypeDto RecipientType { get; set; }
        public string EmailAddress { get; set; }
        public Guid HieRecipientId { get; set; }
    }
}

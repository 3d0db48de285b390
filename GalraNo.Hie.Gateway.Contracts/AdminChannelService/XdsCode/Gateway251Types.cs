using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.AdminChannelService.XdsCode
{
    public class AffinityDomainCodeDto
    {
        public DateTime ModifyTimestamp { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public int ModifiedBy { get; set; }
        public int CreatedBy { get; set; }
        public int ExternalSystemId { get; set; }
        public string CodeType { get; set; }
        public string CodeScheme { get; set; }
        public string DisplayName { get; set; }
        public string Code { get; set; }
        public Guid CodeId { get; set; }
    }

    public class AffinityDomainCodeRequest
    {
        public List<string> CodeTypeFilter { get; set; }
        public AffinityDomainCodeDto AffinityDomainCode { get; set; }
    }

    public class LoadAffinityDomainCodesRequest
    {
        public List<AffinityDomainCodeDto> AffinityDomainCodes { get; set; }
    }

}

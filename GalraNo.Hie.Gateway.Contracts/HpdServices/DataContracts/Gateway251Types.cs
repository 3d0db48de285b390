using GalraNo.Hie.Gateway.Contracts;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts
{
    public class Address
    {
        public string Country { get; set; }
        public string StreetNumber { get; set; }
        public string PostalCode { get; set; }
        public string State { get; set; }
        public string City { get; set; }
        public string StreetName { get; set; }
    }

    public class GetOrganizationByDnRequest
    {
        public string DistinguishedName { get; set; }
    }

    public class GetProviderByDnRequest
    {
        public bool IncludeRelatedOrganizations { get; set; }
        public bool IncludeElectronicServices { get; set; }
        public string DistinguishedName { get; set; }
    }

    public class GetProviderByServiceAddressRequest
    {
        public string ServiceAddress { get; set; }
    }

    public class HpdElectronicServiceInfo
    {
    }

    public class HpdEntity
    {
        public string DistinguishedName { get; set; }
    }

    public class HpdGetEntityResponse : MessageResponse<ServiceStatus, HpdEntity>
    {
        public HpdGetEntityResponse()
        {
        }
        public HpdGetEntityResponse(ServiceStatus status)
            : base(status, default(HpdEntity))
        {
        }
        public HpdGetEntityResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
        public HpdGetEntityResponse(ServiceStatus status, HpdEntity value)
            : base(status, value)
        {
        }
        public HpdGetEntityResponse(ServiceStatus status, HpdEntity value, string message)
            : base(status, value, message)
        {
        }
    }

    public enum HpdIntegrationProfile
    {
        DirectProjectSMTP,
        DirectProjectXdr,
        Undefined
    }

    public class HpdOrganization
    {
    }

    public class HpdProvider
    {
    }

    public class HpdSearchResponse : MessageResponse<ServiceStatus, IList<HpdEntity>>
    {
        public HpdSearchResponse()
        {
        }
        public HpdSearchResponse(ServiceStatus status)
            : base(status, default(IList<HpdEntity>))
        {
        }
        public HpdSearchResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
        public HpdSearchResponse(ServiceStatus status, IList<HpdEntity> value)
            : base(status, value)
        {
        }
        public HpdSearchResponse(ServiceStatus status, IList<HpdEntity> value, string message)
            : base(status, value, message)
        {
        }
    }

    public class SearchForOrganizationRequest
    {
        public string Speciality { get; set; }
        public Gateway.Contracts.HpdServices.DataContracts.Address Address { get; set; }
        public string Name { get; set; }
    }

    public class SearchForProviderRequest
    {
        public string Speciality { get; set; }
        public Gateway.Contracts.HpdServices.DataContracts.Address Address { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
    }

}

using GalraNo.Hie.Gateway.Contracts;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts
{
    public class Address
    {
        public string ZipCode { get; set; }
        public string AddressLine { get; set; }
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
        public string[] ContentProfiles { get; set; }
        public HpdIntegrationProfile IntegrationProfile { get; set; }
        public string ServiceAddress { get; set; }
        public string ServiceId { get; set; }
    }

    public class HpdEntity
    {
        /// <summary>The entry as the kind of entry it is (a provider or an organization).</summary>
        public T As<T>() where T : HpdEntity
        {
            return (T)this;
        }

        public string Speciality { get; set; }
        public Address Address { get; set; }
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

    public class HpdOrganization : HpdEntity
    {
        public string Name { get; set; }
    }

    public class HpdProvider : HpdEntity
    {
        public List<HpdRelatedEntity<HpdOrganization>> RelatedOrganizations { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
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

    /// <summary>An entry related to a provider, with the electronic services the relationship offers.</summary>
    public class HpdRelatedEntity<T> where T : HpdEntity
    {
        public T HpdEntity { get; set; }
        public IList<HpdElectronicServiceInfo> ServiceInfo { get; set; }
    }
}

using GalraNo.Hie.Gateway.Contracts;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.AdminChannelService.DataContracts
{
    public class AdvancedAuditRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public string Message { get; set; }
    }

    public class EnterprisePrefRequest
    {
        public string PracticeId { get; set; }
    }

    public class EnterprisePrefResponse : MessageResponse<ServiceStatus>
    {
        public bool EnterpriseChartInd { get; set; }
        public string EnterpriseId { get; set; }
        public EnterprisePrefResponse()
        {
        }
        public EnterprisePrefResponse(ServiceStatus status)
            : base(status)
        {
        }
        public EnterprisePrefResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
    }

    public class GetCertificateResponse : MessageResponse<ServiceStatus>
    {
        public string CertificateThumbPrint { get; set; }
        public GetCertificateResponse()
        {
        }
        public GetCertificateResponse(ServiceStatus status)
            : base(status)
        {
        }
        public GetCertificateResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }
        public string CertificateName { get; set; }
    }

    public class UserPermissionRequest : IUserContextEnforceable
    {
        public UserContextDto UserContext { get; set; }
        public int PermissionPosition { get; set; }
    }

}

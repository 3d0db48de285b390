/*
 * Response to an electronic-service lookup: a status plus a list of HpdElectronicServiceInfo, with
 * every constructor passing straight to MessageResponse. HpdService builds one with only a Success
 * status as a placeholder when it does not ask for electronic services.
 */
using System.Collections.Generic;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts;

namespace GalraNo.Hie.Gateway.HpdServices
{
    public class HpdGetElectronicServicesResponse : MessageResponse<ServiceStatus, IList<HpdElectronicServiceInfo>>
    {
        public HpdGetElectronicServicesResponse(ServiceStatus status)
            : base(status)
        {
        }

        public HpdGetElectronicServicesResponse(ServiceStatus status, IList<HpdElectronicServiceInfo> value)
            : base(status, value)
        {
        }

        public HpdGetElectronicServicesResponse(ServiceStatus status, IList<HpdElectronicServiceInfo> value, string message) : 
            base(status, value, message)
        {
        }
    }
}

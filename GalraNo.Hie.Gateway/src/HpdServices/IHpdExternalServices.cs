/*
 * Declares one generic call that maps a request, runs the query and returns a response; both type
 * parameters must be reference types.
 */
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;
using GalraNo.Hie.Gateway.HpdServices.Mappers;
using AddressType=GalraNo.Hie.Gateway.HpdServices.Mappers.AddressType;

namespace GalraNo.Hie.Gateway.HpdServices
{
    public interface IHpdExternalServices
    {
        TResponse MapAndQuery<TResponse, TRequest>(TRequest request)
            where TRequest : class
            where TResponse : class;
    }
}

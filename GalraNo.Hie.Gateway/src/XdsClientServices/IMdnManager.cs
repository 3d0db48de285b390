/*
 * Declares a wrapper that invokes a request through a delegate on a request channel. It is given
 * MDN settings, the user context, the recipient and a referral id, and it returns the delegate's
 * response type.
 */
using System;
using System.ServiceModel.Channels;
using GalraNo.Core.Logging;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Contracts.Configuration.Xds;

namespace GalraNo.Hie.Gateway.XdsClientServices
{
    public interface IMdnManager<TRequest,TResponse>
        where TRequest : class
        where TResponse : class
    {
        TResponse Invoke(IRequestChannel channel, TRequest request, Func<TRequest,TResponse> action, ICoreLogger logger, Contracts.Configuration.Xds.Mdn mdnConfig, UserContextBo userContext, string msgTo, Guid referralId);
    }
}

/*
 * Runs a request delegate and, when certificate verification is turned on and details are
 * configured inside a WCF operation, attaches a RemoteCertificateDetailsContainer to the operation
 * context for the call's duration. The finally block removes every such container afterwards, even
 * when the delegate throws.
 */
namespace GalraNo.Hie.Gateway
{
    using System;
    using System.Linq;
    using System.ServiceModel;

    using GalraNo.Core.Logging;
    using GalraNo.Hie.Configuration.ConfigSections;

    public class Communicator : ICommunicator
    {
        public dynamic Communicate(SecurityElement security, Func<dynamic, dynamic> execute, ICoreLogger logger, dynamic request)
        {
            if (OperationContext.Current != null && security != null && security.VerifyRemoteCertificate && security.RemoteCertificateDetails != null)
            {
                // Clearing first keeps just one container in place, even if an earlier call left
                // one behind.
                CleanOpContext();

                OperationContext.Current.Extensions.Add(new RemoteCertificateDetailsContainer(security.RemoteCertificateDetails, logger));
            }
            try
            {
                return execute(request);
            }
            finally
            {
                CleanOpContext();
            }
        }

        private static void CleanOpContext()
        {
            if (OperationContext.Current != null)
            {
                // ToList copies the matches before removal, because removing from Extensions while
                // enumerating it would break the enumeration.
                OperationContext.Current.Extensions.OfType<RemoteCertificateDetailsContainer>()
                    .ToList()
                    .ForEach(rcc => OperationContext.Current.Extensions.Remove(rcc));
            }
        }
    }
}

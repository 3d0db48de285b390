/*
 * Carries the remote certificate details on the WCF OperationContext as an extension, so later
 * code in the same operation can read them; attaching and detaching only log an info message.
 */
using System.ServiceModel;
using GalraNo.Core.Logging;
using GalraNo.Hie.Configuration.ConfigSections;

namespace GalraNo.Hie.Gateway
{
    public class RemoteCertificateDetailsContainer : IExtension<OperationContext>
    {
        private readonly ICoreLogger rhioLogger;
        /// <summary>
        /// Settable after construction, and the constructor does not check it for null.
        /// </summary>
        public RemoteCertificateDetails RemoteCertificateDetails { get; set; }
        public RemoteCertificateDetailsContainer(RemoteCertificateDetails remoteCertificateDetails, ICoreLogger rhioLogger)
        {
            this.rhioLogger = rhioLogger;
            RemoteCertificateDetails = remoteCertificateDetails;
        }

        public void Attach(OperationContext owner)
        {
            rhioLogger.Info("Remote Certificate attached for validation.");
        }

        public void Detach(OperationContext owner)
        {
            rhioLogger.Info("Remote Certificate detached.");
        }
    }
}

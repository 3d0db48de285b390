/*
 * Chooses the message transport: when compression is enabled a CompressionTransportLayer is built,
 * otherwise a GaldaRelTransportLayer, and both receive the same arguments. Settings come either as
 * separate values or from a communications config object.
 */
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.Transport {
    /// <summary>
    /// Summary description for TransportLayerFactory.
    /// </summary>
    public class TransportLayerFactory {
        public static IMessageTransport Create(bool compressionEnabled, string serverAddress, string sslCertName, enumCertificateTypes certLocation, 
            string tcpipPortNumber, string serviceOverrideName, string proxyServerAddress, 
            string AttachmentDir, string ServerProfile, string logFileName) {
            if (compressionEnabled) {
                return new CompressionTransportLayer(
                    serverAddress, sslCertName, certLocation, tcpipPortNumber, serviceOverrideName, proxyServerAddress, AttachmentDir, ServerProfile, logFileName);
            }
            return new GaldaRelTransportLayer(
                serverAddress, sslCertName, certLocation, tcpipPortNumber, serviceOverrideName, proxyServerAddress, AttachmentDir, ServerProfile, logFileName);
        }

        /// <summary>
        /// Reads only CompressionEnabled here; the rest of the config is passed through to
        /// whichever transport is built.
        /// </summary>
        public static IMessageTransport Create (iClientCommunicationsConfig cnfg, string AttachmentDir, string ServerProfile, string logFileName) {
            if (cnfg.CompressionEnabled) {
                return new CompressionTransportLayer(cnfg, AttachmentDir, ServerProfile, logFileName);
            }
            return new GaldaRelTransportLayer(cnfg, AttachmentDir, ServerProfile, logFileName);
        }

        public static IMessageTransport Create(iClientCommunicationsConfig config, string serverProfile, string logFileName) {
            // Passes an empty attachment directory and otherwise behaves like the four-argument
            // overload.
            return Create(config, string.Empty, serverProfile, logFileName);
        }
    }
}

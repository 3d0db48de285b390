/*
 * Carries the outcome of a provide-and-register call: the message id, the registry response, and
 * an MDN success flag with its sequence id.
 */
namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class ProvideAndRegisterResponseBo
    {
        public string MessageId { get; set; }
        public RegistryResponseBo RegistryResponse;
        public bool MdnSuccess { get; set; }
        public string MdnSequenceId { get; set; }

    }
}

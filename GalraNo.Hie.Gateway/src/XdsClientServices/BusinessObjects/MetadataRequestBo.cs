/*
 * Carries raw metadata bytes, the format they are in, and the requesting user's context.
 */
using GalraNo.Hie.Gateway.BusinessObjects;

namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects
{
    public class MetadataRequestBo
    {
        public UserContextBo UserContext { get; set; }
        public byte[] Content { get; set; }
        public ContentFormat ContentFormat { get; set; }
    }
}

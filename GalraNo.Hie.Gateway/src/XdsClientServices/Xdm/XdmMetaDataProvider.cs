/*
 * Converts between a submission set business object and its serialized XDM metadata form, using
 * the mapper registry in both directions. Build maps the set to a provide-and-register request,
 * keeps only its SubmitObjectsRequest serialized as UTF-8, and adds the document ids in request
 * order. GetSubmissionSetBo reverses the metadata path: it decodes the bytes as UTF-8,
 * deserializes a SubmitObjectsRequest and maps that back to a SubmissionSetBo.
 */
using System.Linq;
using GalraNo.Core.Extensions;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Gateway.XdsClientServices.Xdm
{
    public class XdmMetaDataProvider : IXdmMetaDataProvider
    {
        private readonly IMapperRegistry mapperRegistry;

        public XdmMetaDataProvider(IMapperRegistry mapperRegistry)
        {
            this.mapperRegistry = mapperRegistry;
        }

        public XdmMetaData Build(SubmissionSetBo submissionSetBo)
        {
            ProvideAndRegisterDocumentSetRequestType metadata = mapperRegistry.Map<
                    DocumentRepository_ProvideAndRegisterDocumentSetbRequest>(submissionSetBo)
                .ProvideAndRegisterDocumentSetRequest;
            return new XdmMetaData
                       {
                           SerializedMetadata = metadata.SubmitObjectsRequest.SerializeToUtf8(),
                           SerializedServiceObjectId = metadata.Document.Select(d => d.id).ToArray()
                       };
        }

        public SubmissionSetBo GetSubmissionSetBo(byte[] metadata)
        {
            string utfMetadata = metadata.ToUtf8String();

            SubmitObjectsRequest request = utfMetadata.Deserialize<SubmitObjectsRequest>();

            return mapperRegistry.Map<SubmissionSetBo>(request);
        }

    }
}

/*
 * Builds the ebXML extrinsic object that stands for a document entry. Map stores the document in a
 * field, and CreateDocumentEntryExtrinsicObject then reads it. That method makes new identifier
 * and classification mappers for each call, keyed on the document's ExtrinsicObjectId, while
 * reusing one slot mapper for the life of the instance. Status and version info are set only when
 * the document supplies them, and the object type UUID depends on whether the document is
 * on-demand.
 */
using System;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;


namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public class XdsDocumentEntryExtrinsicObjectMapper :
        IMapper<DocumentBo, ExtrinsicObjectType>
    {
        private const string DocumentEntryObjectTypeUuid = "urn:uuid:7edca82f-054d-47f2-a032-9b2a5b5186c1";

        /// <summary>
        /// Holds the document for the current Map call so the private helpers can read it without
        /// parameters.
        /// </summary>
        private DocumentBo documentBo;
        private readonly DocumentEntryToSlotMapper documentEntryToSlotMapper;

        public XdsDocumentEntryExtrinsicObjectMapper()
        {
            documentEntryToSlotMapper = new DocumentEntryToSlotMapper();
        }

        public ExtrinsicObjectType Map(DocumentBo documentBo)
        {
            if (documentBo == null)
            {
                throw new ArgumentNullException("document", "A Document business object was expected.");
            }
            // Must be assigned before CreateDocumentEntryExtrinsicObject and GetObjectType run,
            // since both read the field.
            this.documentBo = documentBo;

            return CreateDocumentEntryExtrinsicObject();
        }

        private ExtrinsicObjectType CreateDocumentEntryExtrinsicObject()
        {
            var objectId = documentBo.ExtrinsicObjectId;
            // These two mappers take the object id in their constructors, so they are built per
            // call. The identifier mapper throws ArgumentNullException when ExtrinsicObjectId is
            // null or empty.
            var externalIdentifierMapper = new DocumentToExternalIdentifierMapper(objectId);
            var xdsClassificationMapper = new DocumentToXdsClassificationMapper(objectId);

            var documentEntry = new ExtrinsicObjectType
                                    {
                                        id = objectId,
                                        objectType = GetObjectType(),
                                        mimeType = documentBo.MimeType ?? "text/xml",
                                        Name = XdsHelpers.CreateInternationalString(documentBo.Name),
                                        lid = documentBo.LogicalId,
                                        Slot = documentEntryToSlotMapper.Map(documentBo),
                                        Classification = xdsClassificationMapper.Map(documentBo),
                                        ExternalIdentifier = externalIdentifierMapper.Map(documentBo)
                                    };

            // GetStatus accepts only "Approved" or "Deprecated" and throws ArgumentException for
            // anything else. The check here only keeps null and empty strings from reaching it.
            if (!string.IsNullOrEmpty(documentBo.Status))
            {
                documentEntry.status = documentBo.Status.GetStatus();
            }

            if (!documentBo.Version.IsNullOrEmpty())
            {
                documentEntry.VersionInfo = XdsHelpers.CreateVersionInfo(documentBo.Version);
            }

            return documentEntry;
        }

        private string GetObjectType()
        {
            // On-demand documents get their own object type UUID; all others get
            // DocumentEntryObjectTypeUuid.
            return documentBo.IsOnDemand ? "urn:uuid:34268e47-fdf5-41a6-ba33-82133c465248" : DocumentEntryObjectTypeUuid;
        }
    }
}

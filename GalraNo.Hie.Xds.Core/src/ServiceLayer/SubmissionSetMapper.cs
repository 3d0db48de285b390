namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    using System;
    using System.Linq;
    using GalraNo.Hie.Core;
    using GalraNo.Hie.Core.BusinessObjects;
    using GalraNo.Hie.Core.Extensions;
    using ExternalServiceTypes.EbXml;
    using ExternalServiceTypes;
    using BusinessLayer;

    /// <summary>
    /// Converts a provide and register request object into a 
    /// submission set business object, and vice versa.
    /// </summary>
    public class SubmissionSetMapper : IMapper<ProvideAndRegisterDocumentSetRequestType, SubmissionSetBo>,
                                       IMapper<DocumentRegistry_RegisterDocumentSetbRequest, SubmissionSetBo>
    {
        /// <summary>
        /// Fields hold the current request between calls, so an instance is not meant for
        /// concurrent mapping.
        /// </summary>
        private ProvideAndRegisterDocumentSetRequestType request;
        private SubmitObjectsRequest submitObjectsRequest;

        private readonly SubmitObjectsRequestToSubmissionSetMapper submissionSetFromRequestMapper;

        /// <summary>
        /// Default constructor.
        /// </summary>
        public SubmissionSetMapper()
        {
            submissionSetFromRequestMapper = new SubmitObjectsRequestToSubmissionSetMapper();
        }

        /// <summary>
        /// Converts a <see cref="ProvideAndRegisterDocumentSetRequestType"/> into a
        /// <see cref="SubmissionSetBo"/> instance.
        /// </summary>
        /// <param name="source">
        /// The instance of <see cref="ProvideAndRegisterDocumentSetRequestType"/> that is the source
        /// element to convert from. A value of <see langword="null" /> will result in an 
        /// <see cref="ArgumentNullException"/> being thrown.</param>
        /// <returns>
        /// A <see cref="SubmissionSetBo"/> that is a business oriented representation of the 
        /// request element.
        /// </returns>
        public SubmissionSetBo Map(ProvideAndRegisterDocumentSetRequestType source)
        {
            if (source == null)
            {
                throw new ArgumentNullException("source", "A ProvideAndRegisterDocumentSetRequestType object is required to create business objects.");
            }

            request = source;
            submitObjectsRequest = source.SubmitObjectsRequest;

            // Business objects are built from the metadata first; content is attached afterwards
            // because the payload travels separately from its entry.
            SubmissionSetBo submissionSetBo = submissionSetFromRequestMapper.Map(submitObjectsRequest);
            AssociateDocumentPayloadsWithDocumentBusinessObjects(submissionSetBo);

            return submissionSetBo;
        }

        /// <summary>
        /// Maps a <paramref name="source" /> request
        /// to a <see cref="SubmissionSetBo"/> business object.
        /// </summary>
        /// <param name="source">
        /// The <see cref="DocumentRegistry_RegisterDocumentSetbRequest"/>
        /// instance to map from.
        /// </param>
        /// <returns>
        /// The created <see cref="SubmissionSetBo"/> business object 
        /// having mapped from the <paramref name="source" /> request.
        /// </returns>
        public SubmissionSetBo Map(DocumentRegistry_RegisterDocumentSetbRequest source)
        {
            if (source == null)
            {
                throw new ArgumentNullException("source", "A source object was expected.");
            }
            return submissionSetFromRequestMapper.Map(source.SubmitObjectsRequest);
        }

        private void AssociateDocumentPayloadsWithDocumentBusinessObjects(SubmissionSetBo submissionSetBo)
        {
            foreach (var documentContent in request.Document)
            {
                // Each payload is matched to its entry by id; the entry is then looked up by
                // unique id, or by entry id when the unique id is empty.
                var documentEntry = submitObjectsRequest.RegistryObjectList
                    .Find(t => t.id == documentContent.id) as ExtrinsicObjectType;

                var uniqueId = GetDocumentUniqueId(documentEntry);
                // First throws when no business object matches, so a payload without a matching
                // entry fails the whole mapping.
                var documentBo = !uniqueId.IsNullOrEmpty()
                    ? submissionSetBo.DocumentBos.First(document => document.UniqueId == uniqueId)
                    : submissionSetBo.DocumentBos.First(document => documentEntry != null &&
                                                                    document.ExtrinsicObjectId ==
                                                                    ((IdentifiableType)documentEntry).id);

                // The payload id overwrites the entry id so the business object keeps the id that
                // links it to its content.
                documentBo.ExtrinsicObjectId = documentContent.id;
                documentBo.Content = documentContent.Value;
            }
        }

        private string GetDocumentUniqueId(ExtrinsicObjectType extrinsicObject)
        {
            // The unique id is the external identifier carrying this scheme.
            const string uniqueIdClassificationScheme = "urn:uuid:2e82c1f6-a085-4c72-9da3-8640a32e42ab";

            return extrinsicObject.ExternalIdentifier.GetExternalIdentifierValue(uniqueIdClassificationScheme);
        }
    }
}

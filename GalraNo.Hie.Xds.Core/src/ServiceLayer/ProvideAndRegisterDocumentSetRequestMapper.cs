/*
 * Builds a repository provide-and-register request from a submission set. The submit-objects part
 * comes from SubmitObjectsRequestMapper. Each document business object's content is then attached
 * as a document element. That element's id is the id of the document entry in the mapped registry
 * object list whose unique-id external identifier equals the document's UniqueId. The
 * submit-objects mapping therefore has to be done first, because the document ids are read from
 * its output.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public class ProvideAndRegisterDocumentSetRequestMapper : IMapper<SubmissionSetBo, DocumentRepository_ProvideAndRegisterDocumentSetbRequest>
    {
        /// <summary>
        /// Object type that marks an extrinsic object as a document entry; extrinsic objects with
        /// any other object type are ignored when matching content to metadata.
        /// </summary>
        private const string DOCUMENT_ENTRY_OBJECT_TYPE_ID = "urn:uuid:7edca82f-054d-47f2-a032-9b2a5b5186c1";
        private readonly SubmitObjectsRequestMapper submitObjectsRequestMapper = new SubmitObjectsRequestMapper();

        public DocumentRepository_ProvideAndRegisterDocumentSetbRequest Map(SubmissionSetBo submissionSetBo)
        {
            if (submissionSetBo == null)
                throw new ArgumentNullException("submissionSetBo");

            // SubmitObjectsRequest is filled here, before the loop, because the loop reads
            // document entry ids back out of its RegistryObjectList.
            var documentRepositoryRequest = new DocumentRepository_ProvideAndRegisterDocumentSetbRequest(
                new ProvideAndRegisterDocumentSetRequestType())
                                        {
                                            ProvideAndRegisterDocumentSetRequest =
                                                {
                                                    SubmitObjectsRequest =
                                                        submitObjectsRequestMapper.Map(submissionSetBo)
                                                }
                                        };

            var document = new List<ProvideAndRegisterDocumentSetRequestTypeDocument>();
            // Identification scheme whose external identifier value is compared with each
            // document's UniqueId; GetDocumentUniqueId uses the same scheme value.
            const string identificationScheme = "urn:uuid:2e82c1f6-a085-4c72-9da3-8640a32e42ab";

            foreach (var docBo in submissionSetBo.DocumentBos)
            {
                // The list does not change inside the loop, so filtering it again on each pass
                // gives the same document entries every time.
                var identifiableTypes = documentRepositoryRequest.ProvideAndRegisterDocumentSetRequest.SubmitObjectsRequest.RegistryObjectList;
                var extrinsicObjects = GetExtrinsicObjects(identifiableTypes);
                var documentEntries = extrinsicObjects.Cast<ExtrinsicObjectType>().Where(idType => idType.objectType == DOCUMENT_ENTRY_OBJECT_TYPE_ID).ToList();
                // SingleOrDefault throws InvalidOperationException when two document-entry
                // identifiers carry the same UniqueId. It yields null when none matches, and the
                // initializer below then throws NullReferenceException reading registryObject.
                var externalIdentifer = documentEntries.SelectMany(t => t.ExternalIdentifier).Where(a => a.identificationScheme == identificationScheme && a.value == docBo.UniqueId).SingleOrDefault();
                var documentType = new ProvideAndRegisterDocumentSetRequestTypeDocument
                                              {
                                                  id = externalIdentifer.registryObject,
                                                  Value = docBo.Content
                                              };
                document.Add(documentType);
            }

            // Documents keep the order of submissionSetBo.DocumentBos; an empty set gives an empty
            // array.
            documentRepositoryRequest.ProvideAndRegisterDocumentSetRequest.Document = document.ToArray();
            return documentRepositoryRequest;
        }

        /// <summary>
        /// Returns a lazy sequence of the elements that are ExtrinsicObjectType; the Select is an
        /// identity projection, and null elements are dropped by OfType.
        /// </summary>
        private IEnumerable<ExtrinsicObjectType> GetExtrinsicObjects(IdentifiableType[] identifiableTypes)
        {
            var extrinsicObjectTypes =
                identifiableTypes.OfType<ExtrinsicObjectType>().Select(identifiableType => identifiableType);

            return extrinsicObjectTypes;
        }

        /// <summary>
        /// Reads the external identifier value filed under the same unique-id scheme that Map
        /// matches on.
        /// </summary>
        private string GetDocumentUniqueId(ExtrinsicObjectType extrinsicObject)
        {
            const string xdsDocumentEntryUniqueId = "urn:uuid:2e82c1f6-a085-4c72-9da3-8640a32e42ab";
            return extrinsicObject.ExternalIdentifier.GetExternalIdentifierValue(xdsDocumentEntryUniqueId);
        }
    }
}

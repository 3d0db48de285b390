/*
 * Turns an ad hoc query response into a business-level list of available documents. Map first
 * passes the response through RegistryResponseBoMapper. A Failure status yields a result carrying
 * the first registry error's codeContext; otherwise the registry object list is scanned. Extrinsic
 * objects of two object types are mapped with DocumentMapper, and associations whose source is one
 * of those entries set an addendum, replacement, transformation or snapshot target on that
 * document. The response is held in a field during Map and read by the helpers, so one instance
 * should not serve overlapping calls.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public class QueryForAvailableDocumentsResponseMapper :
         IMapper<AdhocQueryResponse, QueryForAvailableDocumentsResponseBo>
    {
        /// <summary>
        /// Only registry objects whose objectType equals this value are treated as associations to
        /// apply.
        /// </summary>
        private const string AssociationObjectTypeId = "urn:oasis:names:tc:ebxml-regrep:ObjectType:RegistryObject:Association";
        /// <summary>
        /// Set at the start of each Map call and read by FindAllDocumentEntries and
        /// FindAllAssociations.
        /// </summary>
        private AdhocQueryResponse adhocQueryResponse;
        private readonly DocumentMapper documentEntryMapper = new DocumentMapper();
        private readonly RegistryResponseBoMapper _registryResponseBoMapper = new RegistryResponseBoMapper();

        public QueryForAvailableDocumentsResponseBo Map(AdhocQueryResponse findDocumentsQueryResponse)
        {
            if (findDocumentsQueryResponse == null)
                throw new ArgumentNullException("findDocumentsQueryResponse", "A findDocumentsQueryResponse service object was expected.");

            adhocQueryResponse = findDocumentsQueryResponse;

            // The base mapper throws on a slot list or an unrecognized status, so those cases
            // surface here as exceptions rather than failure results.
            var registryResponseBo = _registryResponseBoMapper.Map(adhocQueryResponse);
            // PartialSuccess is handled like Success, so documents are still mapped and
            // WasSuccessful is true.
            if (registryResponseBo.Status == ResponseStatus.Failure)
                return CreateFailureResponse(registryResponseBo);

            return CreateSuccessResponse();
        }

        private QueryForAvailableDocumentsResponseBo CreateSuccessResponse()
        {
            return new QueryForAvailableDocumentsResponseBo
                       {
                           DocumentBos = CreateDocumentCollection(), 
                           WasSuccessful = true
                       };
        }

        private List<DocumentBo> CreateDocumentCollection()
        {
            var documentEntries = FindAllDocumentEntries();
            var associations = FindAllAssociations();

            // Entries are mapped one by one and keep the order they have in RegistryObjectList.
            var documentBos = documentEntries
                .Select(documentEntry => documentEntryMapper.Map(documentEntry))
                .ToList();

            // Associations are applied only after every entry is mapped, so a source is found
            // wherever it sits in the list.
            AssociateDocumentsAssociation(documentBos, associations);
            return documentBos;
        }

        private ExtrinsicObjectType[] FindAllDocumentEntries()
        {
            var extrinsicObjects = 
                FindAllIdentifiableTypes<ExtrinsicObjectType>(
                    adhocQueryResponse.RegistryObjectList);

            // Two object types are accepted; any other extrinsic object in the response is left
            // out of the result.
            var documentEntries = Array.FindAll(extrinsicObjects, 
                eo => eo.objectType == "urn:uuid:7edca82f-054d-47f2-a032-9b2a5b5186c1" //DocumentEntry
                || eo.objectType == "urn:uuid:34268e47-fdf5-41a6-ba33-82133c465248");
            
            return documentEntries;
        }

        /// <summary>
        /// Keeps the elements that are of type T and casts them; null elements fail the is test and
        /// are dropped, while a null array makes Array.FindAll throw ArgumentNullException.
        /// </summary>
        private static T[] FindAllIdentifiableTypes<T>(IdentifiableType[] identifiableTypes) where T : class
        {
            var baseTypes = Array.FindAll(identifiableTypes, x => x is T);
            return Array.ConvertAll(baseTypes, objectAsBaseType => objectAsBaseType as T);
        }

        private QueryForAvailableDocumentsResponseBo CreateFailureResponse(RegistryResponseBo responseBo)
        {
            return new QueryForAvailableDocumentsResponseBo
                       {
                           ErrorMessage = responseBo.RegistryErrorBoCollection[0].CodeContext,
                           WasSuccessful = false
                       };            
        }

        private AssociationType1[] FindAllAssociations()
        {
            var associations =
                FindAllIdentifiableTypes<AssociationType1>(
                    adhocQueryResponse.RegistryObjectList);

            var assoc = 
                Array.FindAll(associations, 
                   a => a.objectType == AssociationObjectTypeId);
            return assoc;
        }

        private static void AssociateDocumentsAssociation(
            List<DocumentBo> documentBos,
            AssociationType1[] associations)
        {
            foreach (var association in associations)
            {
                // A document is found by comparing its ExtrinsicObjectId with the association's
                // sourceObject. Associations whose source is not a mapped entry are skipped, and
                // if two documents share an id, the first one wins.
                var documentBo =
                    documentBos.Where(d => d.ExtrinsicObjectId.Equals(association.sourceObject)).FirstOrDefault();

                if (documentBo != null)
                {
                    // Runs before the type switch, so a self-association throws even when its type
                    // would be unsupported.
                    ValidateAssociation(documentBo, association);
                    // Each type sets one property to the target id. For example, an APND
                    // association from entry D1 to D0 sets D1.AddendumTo to D0, and a later APND
                    // from D1 would overwrite it.
                    switch (association.associationType)
                    {
                        case "urn:ihe:iti:2007:AssociationType:APND":
                            documentBo.AddendumTo = association.targetObject;
                            break;

                        case "urn:ihe:iti:2007:AssociationType:RPLC":
                            documentBo.ReplacementOf = association.targetObject;
                            break;

                        case "urn:ihe:iti:2007:AssociationType:XFRM":
                            documentBo.TransformationOf = association.targetObject;
                            break;

                        case "urn:ihe:iti:2007:AssociationType:XFRM_RPLC":
                            documentBo.ReplaceTransformationOf = association.targetObject;
                            break;

                        case "urn:ihe:iti:2010:AssociationType:IsSnapshotOf":
                            documentBo.SnapShotOf = association.targetObject;
                            break;

                        default:
                            // Any other association type on a matched document aborts the whole
                            // mapping.
                            throw new Exception(string.Format("Association Type : {0} is not supported.", association.associationType));
                    }

                }
            }

        }

        /// <summary>
        /// Throws when the target is the document's own ExtrinsicObjectId; the message names the
        /// document by UniqueId.
        /// </summary>
        private static void ValidateAssociation(DocumentBo documentBo, AssociationType1 association)
        {
            if (documentBo.ExtrinsicObjectId.Equals(association.targetObject))
            {
                throw new Exception(string.Format("Document ('{0}') is associated to itself.",
                                                  documentBo.UniqueId));
            }
        }
    }
}

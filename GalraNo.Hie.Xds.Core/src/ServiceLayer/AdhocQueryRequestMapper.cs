/*
 * Builds ebXML AdhocQueryRequest messages from four kinds of query request objects, with one Map
 * overload per kind. Each overload rejects null, stores the request in the shared queryRequestBo
 * field, and then assembles the result. The result holds a response option derived from that field
 * and an AdhocQueryType carrying a fixed query id and the slots from one of three slot mappers
 * created in the constructor. Three overloads build the query through CreateGetAdhocQuery, which
 * can also set the home community; the FindDocuments overload builds it inline and never sets
 * home.
 */
using System;
using System.Diagnostics.CodeAnalysis;

using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core.ServiceLayer {
    /// <summary>
    /// Maps to an AdhocQueryRequest
    /// </summary>
    public class AdhocQueryRequestMapper : IMapper<FindDocumentsQueryRequestBo, AdhocQueryRequest>,
                                           IMapper<GetDocumentsQueryRequestBo, AdhocQueryRequest>,
                                           IMapper<GetDocumentsAndAssociationsQueryRequestBo, AdhocQueryRequest>,
                                           IMapper<GetRelatedDocumentsQueryRequestBo, AdhocQueryRequest> {
        private readonly FindDocumentsToQueryRequestMapper findDocumentsToQueryRequestMapper;
        private readonly GetDocumentsQueryRequestMapper getDocumentsQueryRequestMapper;
        private readonly GetRelatedDocumentsQueryRequestMapper getRelatedDocumentsQueryRequestMapper;
        /// <summary>
        /// Holds the request of the Map call in progress so that CreateResponseOption can read its
        /// return type; every Map call overwrites it, and all calls on this instance share it.
        /// </summary>
        private BaseQueryRequestBo queryRequestBo;

        /// <summary>
        /// Each mapper instance owns its own three slot mappers; the get-documents mapper serves
        /// both the plain request and the with-associations request.
        /// </summary>
        public AdhocQueryRequestMapper() {
            findDocumentsToQueryRequestMapper = new FindDocumentsToQueryRequestMapper();
            getDocumentsQueryRequestMapper = new GetDocumentsQueryRequestMapper();
            getRelatedDocumentsQueryRequestMapper = new GetRelatedDocumentsQueryRequestMapper();
        }

        public AdhocQueryRequest Map(FindDocumentsQueryRequestBo findDocumentsQueryRequestBo) {
            if (findDocumentsQueryRequestBo == null)
                throw new ArgumentNullException("findDocumentsQueryRequestBo");
            // This must be assigned before the object initializer below runs CreateResponseOption,
            // which reads the field; the null check comes first, so a rejected null argument
            // leaves the previous request in place.
            queryRequestBo = findDocumentsQueryRequestBo;

            // The query is built inline here rather than through CreateGetAdhocQuery, so its home
            // attribute is never set on this path.
            return new AdhocQueryRequest {
                                ResponseOption = CreateResponseOption(),
                                AdhocQuery = new AdhocQueryType {
                                                         id = "urn:uuid:14d4debf-8f97-4251-9a74-a90016b0af0d",
                                                         Slot = findDocumentsToQueryRequestMapper.Map(findDocumentsQueryRequestBo)
                                                     }
                            };
        }

        /// <summary>
        /// Reuses the get-documents slot mapper and differs from the GetDocumentsQueryRequestBo
        /// overload only in the query id it passes to CreateGetAdhocQuery.
        /// </summary>
        public AdhocQueryRequest Map(GetDocumentsAndAssociationsQueryRequestBo getDocumentsAndAssociationsQueryRequestBo) {
            if (getDocumentsAndAssociationsQueryRequestBo == null)
                throw new ArgumentNullException("getDocumentsAndAssociationsQueryRequestBo");
            queryRequestBo = getDocumentsAndAssociationsQueryRequestBo;

            return new AdhocQueryRequest {
                                ResponseOption = CreateResponseOption(),
                                AdhocQuery = CreateGetAdhocQuery("urn:uuid:bab9529a-4a10-40b3-a01f-f68a615d247a",
                                                                        getDocumentsAndAssociationsQueryRequestBo.HomeCommunityId,
                                                                        getDocumentsQueryRequestMapper.Map(getDocumentsAndAssociationsQueryRequestBo))
                            };
        }

        public AdhocQueryRequest Map(GetDocumentsQueryRequestBo getDocumentsQueryRequestBo) {
            if (getDocumentsQueryRequestBo == null)
                throw new ArgumentNullException("getDocumentsQueryRequestBo");
            queryRequestBo = getDocumentsQueryRequestBo;

            return new AdhocQueryRequest {
                                ResponseOption = CreateResponseOption(),
                                AdhocQuery = CreateGetAdhocQuery("urn:uuid:5c4f972b-d56b-40ac-a5fc-c8ca9b40b9d4",
                                                                        getDocumentsQueryRequestBo.HomeCommunityId,
                                                                        getDocumentsQueryRequestMapper.Map(getDocumentsQueryRequestBo))
                            };
        }

        public AdhocQueryRequest Map(GetRelatedDocumentsQueryRequestBo getRelatedDocumentsQueryRequestBo) {
            if (getRelatedDocumentsQueryRequestBo == null)
                throw new ArgumentNullException("getRelatedDocumentsQueryRequestBo");
            queryRequestBo = getRelatedDocumentsQueryRequestBo;

            return new AdhocQueryRequest {
                                ResponseOption = CreateResponseOption(),
                                AdhocQuery = CreateGetAdhocQuery("urn:uuid:d90e5407-b356-4d91-a89f-873917b4b0e6",
                                                                        getRelatedDocumentsQueryRequestBo.HomeCommunityId,
                                                                        getRelatedDocumentsQueryRequestMapper.Map(getRelatedDocumentsQueryRequestBo))
                            };
        }

        [SuppressMessage("Microsoft.Reliability", "CA2000:DisposeObjectsBeforeLosingScope")]
        private AdhocQueryType CreateGetAdhocQuery(string queryId, string homeCommunityId, SlotType1[] slots) {
            AdhocQueryType adhocQuery;

            adhocQuery = new AdhocQueryType {
                                                        id = queryId,
                                                        Slot = slots
                                                    };
            // Null and an empty string both leave home unset, so the query then carries no home
            // community attribute.
            if (!string.IsNullOrEmpty(homeCommunityId)) {
                adhocQuery.home = homeCommunityId;
            }
            return adhocQuery;
        }

        /// <summary>
        /// returnComposedObjects is always true; the return type is read from queryRequestBo, which
        /// the calling Map overload has just assigned.
        /// </summary>
        private ResponseOptionType CreateResponseOption() {
            return new ResponseOptionType {
                                    returnComposedObjects = true,
                                    returnType = GetQueryReturnType(queryRequestBo.QueryResponseReturnType)
                                };
        }

        /// <summary>
        /// Only ObjectRef maps to ObjectRef; any other value falls through to LeafClass, so a
        /// request asking for leaf classes, or any enum value without its own case, yields
        /// LeafClass.
        /// </summary>
        private static ResponseOptionTypeReturnType GetQueryReturnType(QueryResponseReturnType queryResponseReturnType) {
            return queryResponseReturnType == QueryResponseReturnType.ObjectRef
                            ? ResponseOptionTypeReturnType.ObjectRef
                            : ResponseOptionTypeReturnType.LeafClass;
        }
    }
}

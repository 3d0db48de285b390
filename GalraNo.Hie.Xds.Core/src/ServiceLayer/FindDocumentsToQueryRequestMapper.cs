/*
 * Turns a find-documents query request into stored-query slots. CreateParameters lays out the
 * request's fields as XdsParameter entries in a fixed order, with each time bound first converted
 * by ToUtcHl7DtmString. Map passes each entry through StoredQueryParameterMapper and keeps only
 * the non-null results. A parameter for which the mapper returns null therefore produces no slot,
 * and the surviving slots keep the order of CreateParameters.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    /// <summary>
    /// Maps the <see cref="FindDocumentsQueryRequestBo" /> to the <see cref="SlotType1"/>[].
    /// </summary>
    public class FindDocumentsToQueryRequestMapper : IMapper<FindDocumentsQueryRequestBo, SlotType1[]>
    {
        /// <summary>
        /// A single mapper instance is reused for every parameter and every call.
        /// </summary>
        private readonly StoredQueryParameterMapper parameterMapper = new StoredQueryParameterMapper();

        /// <summary>
        /// Creates the parameters.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns></returns>
        public List<XdsParameter> CreateParameters(FindDocumentsQueryRequestBo request)
        {
            // This does not check for a null request, so calling it directly with null throws a
            // NullReferenceException on the first property access. Every field gets an entry
            // whether it is set or not. Deciding what an unset value turns into is left to
            // StoredQueryParameterMapper. The XdsParameter constructor overload is chosen by each
            // field's type, which sets whether the entry is a multiple-value set.
            return new List<XdsParameter>
                   {
                       new XdsParameter(XdsDocumentEntryParameterName.PatientId, request.DocumentEntryPatientId),
                       new XdsParameter(XdsDocumentEntryParameterName.Status, request.DocumentEntryStatus),
                       new XdsParameter(XdsDocumentEntryParameterName.ClassCode, request.DocumentEntryClassCodes),
                       new XdsParameter(XdsDocumentEntryParameterName.ConfidentialityCode, request.DocumentEntryConfidentialityCode),
                       new XdsParameter(XdsDocumentEntryParameterName.CreationTimeFrom, request.DocumentEntryCreationTimeFrom.ToUtcHl7DtmString()),
                       new XdsParameter(XdsDocumentEntryParameterName.CreationTimeTo, request.DocumentEntryCreationTimeTo.ToUtcHl7DtmString()),
                       new XdsParameter(XdsDocumentEntryParameterName.ServiceStartTimeFrom, request.DocumentEntryServiceStartTimeFrom.ToUtcHl7DtmString()),
                       new XdsParameter(XdsDocumentEntryParameterName.ServiceStartTimeTo, request.DocumentEntryServiceStartTimeTo.ToUtcHl7DtmString()),
                       new XdsParameter(XdsDocumentEntryParameterName.ServiceStopTimeFrom, request.DocumentEntryServiceStopTimeFrom.ToUtcHl7DtmString()),
                       new XdsParameter(XdsDocumentEntryParameterName.ServiceStopTimeTo, request.DocumentEntryServiceStopTimeTo.ToUtcHl7DtmString()),
                       new XdsParameter(XdsDocumentEntryParameterName.FormatCode, request.DocumentEntryFormatCode),
                       new XdsParameter(XdsDocumentEntryParameterName.Type, request.DocumentEntryTypes)
                   };
        }

        /// <summary>
        /// Transforms the specified find documents query request into an array of slots.
        /// </summary>
        /// <param name="findDocumentsQueryRequestBo">The request.</param>
        /// <returns>An array of slots for each populated parameter.</returns>
        public SlotType1[] Map(FindDocumentsQueryRequestBo findDocumentsQueryRequestBo)
        {
            // This check must run before CreateParameters, which reads the request's properties
            // without guarding against null.
            if (findDocumentsQueryRequestBo == null)
            {
                throw new ArgumentNullException("findDocumentsQueryRequestBo");
            }

            // Build the parameters collection
            var parameters = CreateParameters(findDocumentsQueryRequestBo);

            // Convert each of the parameters to their slots and return the matched arrays.
            return parameters
                .Select(p => parameterMapper.Map(p))
                .Where(p => p != null).ToArray();
        }
    }
}

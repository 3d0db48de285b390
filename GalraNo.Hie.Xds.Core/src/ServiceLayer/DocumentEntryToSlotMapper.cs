/*
 * Builds the ebXML slots for a document entry from a DocumentBo: times, source patient fields,
 * language, hash, size and repository id, plus Uri when it is set. Slots for unset values are
 * dropped before the array is returned, and the slot order follows the list below with Uri last.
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
    /// Maps the DocumentEntry to a SlotType1 array
    /// </summary>
    public class DocumentEntryToSlotMapper : IMapper<DocumentBo, SlotType1[]>
    {
        private readonly XdsSlotBuilder xdsSlotBuilder = new XdsSlotBuilder();

        /// <summary>
        /// Maps the specified document bo.
        /// </summary>
        /// <param name="documentBo">The document bo.</param>
        /// <returns></returns>
        public SlotType1[] Map(DocumentBo documentBo)
        {
            // The null check has to come first, because the slot list dereferences documentBo.
            if (documentBo == null)
            {
                throw new ArgumentNullException("documentBo");
            }

            // Start with CreationTime
            var slots = new List<SlotType1>(){
                                                 xdsSlotBuilder.Build(XdsSlotName.CreationTime,false, documentBo.CreationTime),
                                                 xdsSlotBuilder.Build(XdsSlotName.ServiceStartTime, false, documentBo.ServiceStartTime),
                                                 xdsSlotBuilder.Build(XdsSlotName.ServiceStopTime, false, documentBo.ServiceStopTime),
                                                 xdsSlotBuilder.Build(XdsSlotName.SourcePatientId, documentBo.SourcePatientId),
                                                 xdsSlotBuilder.Build(XdsSlotName.LanguageCode, documentBo.LanguageCode),
                                                 xdsSlotBuilder.Build(XdsSlotName.Hash, false, documentBo.Hash),
                                                 xdsSlotBuilder.Build(XdsSlotName.Size, false, documentBo.Size),
                                                 xdsSlotBuilder.Build(XdsSlotName.SourcePatientInfo, false, documentBo.SourcePatientInformation),
                                                 xdsSlotBuilder.Build(XdsSlotName.RepositoryUniqueId, false, documentBo.RepositoryOid)
                                             };

            AddUriSlotIfValueProvided(slots, documentBo);
            // Build with exportNulls false returns null when every value is null or empty. For
            // example, a null Hash becomes [null], which is filtered to an empty array, so no slot
            // is made, and that entry is removed here. SourcePatientId and LanguageCode use the
            // overload that keeps empty values, so their slots stay even when unset, holding an
            // empty string.
            slots.RemoveAll(slot => slot == null);

            return slots.ToArray();
        }

        /// <summary>
        /// Appends a Uri slot only when the Uri is non-empty, so nothing is added for a missing Uri
        /// and nothing needs removing later.
        /// </summary>
        private void AddUriSlotIfValueProvided(ICollection<SlotType1> slots, DocumentBo documentBo)
        {
            // Only add the Uri if it is included
            if (documentBo.Uri.IsNullOrEmpty()) { return; }
            slots.Add(xdsSlotBuilder.Build(XdsSlotName.Uri, documentBo.Uri));
        }
    }
}

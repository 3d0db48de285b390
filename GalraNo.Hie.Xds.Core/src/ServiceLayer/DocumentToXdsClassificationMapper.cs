/*
 * Builds the ebXML classifications for a document entry from a DocumentBo, the opposite direction
 * to DocumentMapper. Both constructors reject an empty registry object id and set up the slot
 * mappers. Map stores the document in a field, then emits author classifications, six code
 * classifications and one classification per event code. Every classification points at the
 * registry object id.
 */
using System;
using System.Collections.Generic;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public class DocumentToXdsClassificationMapper : IMapper<DocumentBo, ClassificationType[]>
    {
        private DocumentBo documentBo;
        private AuthorToSlotMapper authorToSlotMapper;
        private CodeBoToSlotMapper codeBoToSlotMapper;
        /// <summary>
        /// Written as classifiedObject into every produced classification.
        /// </summary>
        private string registryObjectId;

        public DocumentToXdsClassificationMapper(string registryObjectId, int docCount)
        {

            // A null or empty id is rejected because every classification refers to it.
            if (string.IsNullOrEmpty(registryObjectId))
            {
                throw new ArgumentNullException("registryObjectId");
            }

            InitializeMappersAndRegObjId(registryObjectId);
        }

        public DocumentToXdsClassificationMapper(string registryObjectId)
        {
            if (string.IsNullOrEmpty(registryObjectId))
            {
                throw new ArgumentNullException("registryObjectId");
            }

            InitializeMappersAndRegObjId(registryObjectId);
        }

        /// <summary>
        /// Shared by both constructors so they set up identical state.
        /// </summary>
        private void InitializeMappersAndRegObjId(string regObjectId)
        {
            registryObjectId = regObjectId;
            authorToSlotMapper = new AuthorToSlotMapper();
            codeBoToSlotMapper = new CodeBoToSlotMapper();
        }

        public ClassificationType[] Map(DocumentBo documentBo)
        {
            if (documentBo == null)
            {
                throw new ArgumentNullException("document", "A Document business object was expected.");
            }

            // Stored so the author helper can read Authors without a parameter; a later Map call
            // on the same instance replaces it.
            this.documentBo = documentBo;

            var classifications = new List<ClassificationType>();

            // Author classifications are added only when the list is non-null and non-empty.
            if (!documentBo.Authors.IsNullOrEmpty())
            {
                classifications.AddRange(CreateExtrinsicObjectAuthorClassifications());
            }

            // These six are always emitted, even for null codes, because the helper substitutes
            // XdsCodeBo.Empty. With two authors and three event codes, Map returns 2 + 6 + 3 = 11
            // classifications.
            classifications.Add(CreateExtrinsicObjectCodeClassification(documentBo.TypeCodeBo, XdsClassification.DocumentEntryTypeCode));
            classifications.Add(CreateExtrinsicObjectCodeClassification(documentBo.ClassCode, XdsClassification.DocumentEntryClassCode));
            classifications.Add(CreateExtrinsicObjectCodeClassification(documentBo.ConfidentialityCode, XdsClassification.DocumentEntryConfidentialityCode));
            classifications.Add(CreateExtrinsicObjectCodeClassification(documentBo.FormatCode, XdsClassification.DocumentEntryFormatCode));
            classifications.Add(CreateExtrinsicObjectCodeClassification(documentBo.HealthcareFacilityCode, XdsClassification.DocumentEntryHealthcareFacilityCode));
            classifications.Add(CreateExtrinsicObjectCodeClassification(documentBo.PracticeSettingCode, XdsClassification.DocumentEntryPracticeSettingsCode));

            // A null event code list adds nothing.
            if (documentBo.EventCodeList != null)
            {
                foreach (XdsCodeBo eventCode in documentBo.EventCodeList)
                {
                    classifications.Add(CreateExtrinsicObjectCodeClassification(eventCode, XdsClassification.DocumentEntryEventCodeListCode));
                }
            }

            return classifications.ToArray();
        }

        private ClassificationType[] CreateExtrinsicObjectAuthorClassifications()
        {
            var classifications = new List<ClassificationType>();

            foreach (AuthorBo authorBo in documentBo.Authors)
            {
                // A null entry becomes AuthorBo.Empty, so each list entry still yields exactly one
                // classification.
                AuthorBo author = authorBo ?? AuthorBo.Empty;
                ClassificationType classification = CreateExtrinsicObjectClassification(XdsClassification.DocumentEntryAuthor.GetSchemeId());

                classification.Slot = authorToSlotMapper.Map(author);
                classifications.Add(classification);
            }

            return classifications.ToArray();
        }

        private ClassificationType CreateExtrinsicObjectCodeClassification(XdsCodeBo codeBo, XdsClassification xdsClassification)
        {
            // A null code becomes XdsCodeBo.Empty, and a null Code becomes an empty
            // nodeRepresentation.
            XdsCodeBo code = codeBo ?? XdsCodeBo.Empty;

            ClassificationType classification =
              CreateExtrinsicObjectClassification(xdsClassification.GetSchemeId());

            classification.Slot = codeBoToSlotMapper.Map(code);
            classification.nodeRepresentation = code.Code ?? string.Empty;
            classification.Name = XdsHelpers.CreateInternationalString(code.DisplayName);

            return classification;
        }

        private ClassificationType CreateExtrinsicObjectClassification(string scheme)
        {
            // Each call makes a fresh GUID-based id, so mapping the same document twice gives
            // different ids; nodeRepresentation starts empty and code classifications overwrite
            // it.
            ClassificationType classification = new ClassificationType
            {
                id = "urn:uuid:{0}".FormatStr(Guid.NewGuid()),
                classificationScheme = scheme,
                classifiedObject = registryObjectId,
                nodeRepresentation = string.Empty
            };

            return classification;
        }
    }
}

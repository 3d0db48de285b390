/*
 * Builds the ebXML external identifiers for a document entry, each pointing back to the registry
 * object id fixed at construction. A unique-id identifier is always produced; a patient-id
 * identifier is added only when the document has a non-empty patient. Map stores the document and
 * a fresh list in fields, then the two Create methods read those fields and append to the list in
 * that order. The resulting array therefore holds one or two identifiers, unique id first.
 */
using System;
using System.Collections.Generic;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public class DocumentToExternalIdentifierMapper :
        IMapper<DocumentBo, ExternalIdentifierType[]>
    {
        /// <summary>
        /// Set by Map before the Create methods run; they read it rather than taking it as a
        /// parameter.
        /// </summary>
        private DocumentBo documentBo;
        /// <summary>
        /// The registry object id written into every identifier's registryObject, linking it to its
        /// extrinsic object.
        /// </summary>
        private string documentId;
        private List<ExternalIdentifierType> externalIdentifiers;

        public DocumentToExternalIdentifierMapper(string registryObjectId)
        {
            // Rejects both null and empty ids, so every identifier built later references a
            // non-empty object id.
            if (string.IsNullOrEmpty(registryObjectId))
            {
                throw new ArgumentNullException("registryObjectId");
            }
            AssignRegObjId(registryObjectId);
        }

        private void AssignRegObjId(string registryObjectId)
        {
            documentId = registryObjectId;
        }

        public ExternalIdentifierType[] Map(DocumentBo document)
        {
            if (document == null)
            {
                throw new ArgumentNullException("document", "A document business object was expected.");
            }

            documentBo = document;
            // A new list on each call keeps identifiers from an earlier Map out of this result.
            externalIdentifiers = new List<ExternalIdentifierType>();

            CreateExtrinsicObjectUniqueIdExternalIdentifier();
            CreateExtrinsicObjectPatientIdExternalIdentifier();

            return externalIdentifiers.ToArray();
        }

        private void CreateExtrinsicObjectPatientIdExternalIdentifier()
        {
            // A missing or empty patient skips this identifier, leaving only the unique-id
            // identifier in the result.
            if (documentBo.Patient == null || documentBo.Patient.IsEmpty)
            {
                return;
            }

            var externalIdentifier = CreateExtrinsicObjectExternalIdentifier(
                "urn:uuid:58a6f841-87b3-4a3e-92fd-a8ffeff98427",
                documentBo.Patient.ToHl7String());
            // The display name is set after creation because the shared factory below fills only
            // id, scheme, value and registry object.
            externalIdentifier.Name = XdsHelpers.CreateInternationalString("XDSDocumentEntry.patientId");

            externalIdentifiers.Add(externalIdentifier);
        }

        private void CreateExtrinsicObjectUniqueIdExternalIdentifier()
        {
            // Added even when UniqueId is null; the factory then stores an empty string as the
            // value.
            var externalIdentifier = CreateExtrinsicObjectExternalIdentifier(
                "urn:uuid:2e82c1f6-a085-4c72-9da3-8640a32e42ab",
                documentBo.UniqueId);
            externalIdentifier.Name = XdsHelpers.CreateInternationalString("XDSDocumentEntry.uniqueId");

            externalIdentifiers.Add(externalIdentifier);
        }

        private ExternalIdentifierType CreateExtrinsicObjectExternalIdentifier(string scheme, string value)
        {
            // Each call mints a new random urn:uuid id, so mapping the same document twice gives
            // different identifier ids. A null value is stored as an empty string.
            var externalIdentifier = new ExternalIdentifierType
                                         {
                                             id = "urn:uuid:{0}".FormatStr(Guid.NewGuid()),
                                             identificationScheme = scheme,
                                             value = value ?? string.Empty,
                                             registryObject = documentId
                                         };
            return externalIdentifier;
        }
    }
}

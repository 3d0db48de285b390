/*
 * Builds the ebXML external identifiers for a submission set: its unique ID, then its patient ID
 * when one is present, then its source ID. Map stores the business object and a fresh list in
 * fields, and each Create method reads that object and appends to that list. The three calls must
 * therefore follow Map's reset, and the result holds two or three entries in that order.
 * CreateSubmissionSetExternalIdentifier supplies the shared parts: a new random urn:uuid id, the
 * scheme, the value and a link back to the submission set.
 */
namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using GalraNo.Hie.Core;
    using ExternalServiceTypes.EbXml;
    using BusinessLayer;

    /// <summary>
    /// Maps a submission set business object into an external identifier array.
    /// </summary>
    public class SubmissionSetToExternalIdentifierMapper : IMapper<SubmissionSetBo, ExternalIdentifierType[]>
    {
        private SubmissionSetBo submissionSetBo;
        private List<ExternalIdentifierType> externalIdentifiers;

        /// <summary>
        /// Converts a <see cref="SubmissionSetBo" /> business object into a <see cref="ExternalIdentifierType" /> element.
        /// </summary>
        /// <param name="submissionSet">
        /// The <see cref="SubmissionSetBo" /> to convert from. A value of <see langword="null" /> 
        /// will result in an <see cref="ArgumentNullException" /> being thrown.
        /// </param>
        /// <returns>
        /// An XML created from the provided submission set.
        /// </returns>
        public ExternalIdentifierType[] Map(SubmissionSetBo submissionSet)
        {
            if (submissionSet == null)
            {
                throw new ArgumentNullException("submissionSet", "A submission set business object was expected.");
            }

            submissionSetBo = submissionSet;
            // A new list per call keeps identifiers from an earlier Map call out of this result.
            externalIdentifiers = new List<ExternalIdentifierType>();

            CreateSubmissionSetUniqueIdExternalIdentifier();
            CreateSubmissionSetPatientIdExternalIdentifier();
            CreateSubmissionSetSourceIdExternalIdentifier();
            
            return externalIdentifiers.ToArray();
        }
        
        private void CreateSubmissionSetUniqueIdExternalIdentifier()
        {
            // The scheme UUID marks which kind of identifier this is, and Name carries the
            // matching XDSSubmissionSet label.
            var externalIdentifier = CreateSubmissionSetExternalIdentifier("urn:uuid:96fdda7c-d067-4183-912e-bf5ee74998a8", submissionSetBo.UniqueId);
            externalIdentifier.Name = XdsHelpers.CreateInternationalString("XDSSubmissionSet.uniqueId");
            externalIdentifiers.Add(externalIdentifier);
        }

        private void CreateSubmissionSetSourceIdExternalIdentifier()
        {
             var externalIdentifier = CreateSubmissionSetExternalIdentifier("urn:uuid:554ac39e-e3fe-47fe-b233-965d2a147832", submissionSetBo.Source.Oid);
             externalIdentifier.Name = XdsHelpers.CreateInternationalString("XDSSubmissionSet.sourceId");
             externalIdentifiers.Add(externalIdentifier);
        }

        private void CreateSubmissionSetPatientIdExternalIdentifier()
        {
            // A null or empty patient produces no patient identifier, so the array then holds only
            // the unique ID and the source ID.
            if (submissionSetBo.Patient == null || submissionSetBo.Patient.IsEmpty)
            {
                return;
            }

            var externalIdentifier = CreateSubmissionSetExternalIdentifier("urn:uuid:6b5aea1a-874d-4603-a4bc-96a0a7b38446", submissionSetBo.Patient.ToHl7String());
            externalIdentifier.Name = XdsHelpers.CreateInternationalString("XDSSubmissionSet.patientId");
            externalIdentifiers.Add(externalIdentifier);
        }
        private ExternalIdentifierType CreateSubmissionSetExternalIdentifier(string scheme, string value)
        {
            // registryObject ties the identifier to the submission set's own id, and a null value
            // becomes an empty string, so the value written out is never null.
            var externalIdentifier = new ExternalIdentifierType
            {
                id = string.Format("urn:uuid:{0}", Guid.NewGuid()),
                identificationScheme = scheme,
                value = value ?? string.Empty,
                registryObject = submissionSetBo.SubmissionSetId
            };

            return externalIdentifier;
        }
    }
}

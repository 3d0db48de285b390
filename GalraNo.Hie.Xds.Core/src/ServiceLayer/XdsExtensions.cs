/*
 * Maps the library's enums for slot names, query parameter names, external identifier schemes and
 * classification schemes to the literal names and URNs used in ebXML registry messages. It also
 * maps two status words to ebXML status URNs. The Find, FindAll and GetValueList overloads let
 * callers search slot, external identifier and classification arrays by enum: each resolves the
 * enum through the matching GetSlotName or GetSchemeId, then forwards to a string-keyed extension
 * of the same name. How matching works and what comes back when nothing matches are decided by
 * those string-keyed overloads. Every mapping switch throws ArgumentException for a value without
 * a case, so a new enum member cannot be used until a case is added here.
 */
using System;
using System.Collections.Generic;
using GalraNo.Hie.ExternalServiceTypes.EbXml;


namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public static class XdsExtensions
    {
        // Slot

        public static SlotType1 Find(this SlotType1[] slots, XdsSlotName slotType)
        {
            // The slot name is resolved before the array is touched, so an unsupported XdsSlotName
            // throws ArgumentException even on an empty array.
            return slots.Find(GetSlotName(slotType));
        }

        public static SlotType1 Find(this SlotType1[] slots, XdsDocumentEntryParameterName parameterName)
        {
            return slots.Find(GetSlotName(parameterName));
        }

        /// <summary>
        /// The index is passed through unchanged and defaults to 0 for both the slot-name and
        /// document-entry parameter overloads.
        /// </summary>
        public static string GetValueListValue(this SlotType1[] slots, XdsSlotName slotType, uint valueListValueIndex = 0)
        {
            return slots.GetValueListValue(GetSlotName(slotType), valueListValueIndex);
        }

        public static string GetValueListValue(this SlotType1[] slots, XdsDocumentEntryParameterName parameterName, uint valueListValueIndex = 0)
        {
            return slots.GetValueListValue(GetSlotName(parameterName), valueListValueIndex);
        }

        public static List<string> GetValueListValues(this SlotType1[] slots, XdsDocumentEntryParameterName parameterName)
        {
            return slots.GetValueListValues(GetSlotName(parameterName));
        }

        /// <summary>
        /// Returns the exact slot name used on the wire. The mix of casing is kept verbatim: most
        /// names are camelCase, but SubmissionSetStatus, URI, PreviousVersion, OriginalStatus and
        /// NewStatus are capitalised differently.
        /// </summary>
        public static string GetSlotName(this XdsSlotName slotName)
        {
            switch (slotName)
            {
                case XdsSlotName.AuthorPerson: return "authorPerson";
                case XdsSlotName.AuthorInstitution: return "authorInstitution";
                case XdsSlotName.AuthorRole: return "authorRole";
                case XdsSlotName.AuthorSpecialty: return "authorSpecialty";

                case XdsSlotName.CreationTime: return "creationTime";
                case XdsSlotName.SubmissionTime: return "submissionTime";
                case XdsSlotName.Hash: return "hash";
                case XdsSlotName.Size: return "size";
                case XdsSlotName.SourcePatientInfo: return "sourcePatientInfo";
                case XdsSlotName.SourcePatientId: return "sourcePatientId";
                case XdsSlotName.ServiceStartTime: return "serviceStartTime";
                case XdsSlotName.ServiceStopTime: return "serviceStopTime";
                case XdsSlotName.CodingScheme: return "codingScheme";
                case XdsSlotName.LanguageCode: return "languageCode";
                case XdsSlotName.RepositoryUniqueId: return "repositoryUniqueId";
                case XdsSlotName.SubmissionSetStatus: return "SubmissionSetStatus";
                case XdsSlotName.Uri: return "URI";
                case XdsSlotName.PreviousVersion: return "PreviousVersion";
                case XdsSlotName.OriginalStatus: return "OriginalStatus";
                case XdsSlotName.NewStatus: return "NewStatus";
                case XdsSlotName.LastUpdateTime: return "lastUpdateTime";
                case XdsSlotName.AuthorTelecommunication: return "authorTelecommunication";
                // The enum says SubmissionSetIntendedRecipient, but the slot name is the plain
                // "intendedRecipient".
                case XdsSlotName.SubmissionSetIntendedRecipient: return "intendedRecipient";
                default: throw new ArgumentException(string.Format("The Xds Slot Name {0} is not supported.", slotName));
            }
        }

        /// <summary>
        /// Returns stored-query parameter names, all beginning with "$". Most follow
        /// "$XDSDocumentEntry" plus the member name, with these exceptions: DocumentUniqueId
        /// becomes "$XDSDocumentEntryUniqueId", DocumentUuid becomes "...EntryUUID", EventCode
        /// becomes "...EventCodeList", and HomeCommunityId, AssociationType, MetadataLevel and Uuid
        /// use short unprefixed names.
        /// </summary>
        public static string GetSlotName(this XdsDocumentEntryParameterName parameterName)
        {
            switch (parameterName)
            {
                case XdsDocumentEntryParameterName.PatientId: return "$XDSDocumentEntryPatientId";
                case XdsDocumentEntryParameterName.Status: return "$XDSDocumentEntryStatus";
                case XdsDocumentEntryParameterName.ConfidentialityCode: return "$XDSDocumentEntryConfidentialityCode";
                case XdsDocumentEntryParameterName.DocumentUniqueId: return "$XDSDocumentEntryUniqueId";
                case XdsDocumentEntryParameterName.DocumentUuid: return "$XDSDocumentEntryEntryUUID";
                case XdsDocumentEntryParameterName.HomeCommunityId: return "$homeCommunityId";
                case XdsDocumentEntryParameterName.ClassCode: return "$XDSDocumentEntryClassCode";
                case XdsDocumentEntryParameterName.CreationTimeFrom: return "$XDSDocumentEntryCreationTimeFrom";
                case XdsDocumentEntryParameterName.CreationTimeTo: return "$XDSDocumentEntryCreationTimeTo";
                case XdsDocumentEntryParameterName.ServiceStartTimeFrom: return "$XDSDocumentEntryServiceStartTimeFrom";
                case XdsDocumentEntryParameterName.ServiceStartTimeTo: return "$XDSDocumentEntryServiceStartTimeTo";
                case XdsDocumentEntryParameterName.ServiceStopTimeFrom: return "$XDSDocumentEntryServiceStopTimeFrom";
                case XdsDocumentEntryParameterName.ServiceStopTimeTo: return "$XDSDocumentEntryServiceStopTimeTo";
                case XdsDocumentEntryParameterName.FormatCode: return "$XDSDocumentEntryFormatCode";
                case XdsDocumentEntryParameterName.Type: return "$XDSDocumentEntryType";
                // Singular enum member, plural parameter name "$AssociationTypes".
                case XdsDocumentEntryParameterName.AssociationType: return "$AssociationTypes";
                case XdsDocumentEntryParameterName.MetadataLevel: return "$MetadataLevel";
                case XdsDocumentEntryParameterName.Uuid: return "$uuid";
                case XdsDocumentEntryParameterName.PracticeSettingCode: return "$XDSDocumentEntryPracticeSettingCode";
                case XdsDocumentEntryParameterName.HealthcareFacilityTypeCode: return "$XDSDocumentEntryHealthcareFacilityTypeCode";
                case XdsDocumentEntryParameterName.EventCode: return "$XDSDocumentEntryEventCodeList";
                case XdsDocumentEntryParameterName.AuthorPerson: return "$XDSDocumentEntryAuthorPerson";
                default: throw new ArgumentException(string.Format("The Xds Parameter Name {0} is not supported.", parameterName));
            }
        }


        // Slot

        public static SlotType1 Find(this SlotType1[] slots, XdsSubmissionSetParameterName parameterName)
        {
            return slots.Find(GetSlotName(parameterName));
        }

        /// <summary>
        /// Unlike the document-entry overloads, this index has no default, so callers must pass it
        /// explicitly; the same holds for the generic and folder overloads below.
        /// </summary>
        public static string GetValueListValue(this SlotType1[] slots, XdsSubmissionSetParameterName parameterName, uint valueListValueIndex)
        {
            return slots.GetValueListValue(GetSlotName(parameterName), valueListValueIndex);
        }

        public static List<string> GetValueListValues(this SlotType1[] slots, XdsSubmissionSetParameterName parameterName)
        {
            return slots.GetValueListValues(GetSlotName(parameterName));
        }

        /// <summary>
        /// Submission-set parameter names follow "$XDSSubmissionSet" plus the member name, except
        /// Uuid, which maps to "$XDSSubmissionSetEntryUUID".
        /// </summary>
        public static string GetSlotName(this XdsSubmissionSetParameterName parameterName)
        {
            switch (parameterName)
            {
                case XdsSubmissionSetParameterName.PatientId: return "$XDSSubmissionSetPatientId";
                case XdsSubmissionSetParameterName.SourceId: return "$XDSSubmissionSetSourceId";
                case XdsSubmissionSetParameterName.SubmissionTimeFrom: return "$XDSSubmissionSetSubmissionTimeFrom";
                case XdsSubmissionSetParameterName.SubmissionTimeTo: return "$XDSSubmissionSetSubmissionTimeTo";
                case XdsSubmissionSetParameterName.AuthorPerson: return "$XDSSubmissionSetAuthorPerson";
                case XdsSubmissionSetParameterName.ContentType: return "$XDSSubmissionSetContentType";
                case XdsSubmissionSetParameterName.Status: return "$XDSSubmissionSetStatus";
                case XdsSubmissionSetParameterName.Uuid: return "$XDSSubmissionSetEntryUUID";
                case XdsSubmissionSetParameterName.UniqueId: return "$XDSSubmissionSetUniqueId";
                default: throw new ArgumentException(string.Format("The Xds Parameter Name {0} is not supported.", parameterName));
            }
        }

        // Slot

        public static SlotType1 Find(this SlotType1[] slots, XdsGenericParameterName parameterName)
        {
            return slots.Find(GetSlotName(parameterName));
        }

        public static string GetValueListValue(this SlotType1[] slots, XdsGenericParameterName parameterName, uint valueListValueIndex)
        {
            return slots.GetValueListValue(GetSlotName(parameterName), valueListValueIndex);
        }

        public static List<string> GetValueListValues(this SlotType1[] slots, XdsGenericParameterName parameterName)
        {
            return slots.GetValueListValues(GetSlotName(parameterName));
        }

        /// <summary>
        /// Only PatientId has a case, so every other XdsGenericParameterName value throws
        /// ArgumentException.
        /// </summary>
        public static string GetSlotName(this XdsGenericParameterName parameterName)
        {
            switch (parameterName)
            {
                case XdsGenericParameterName.PatientId: return "$patientId";
                default: throw new ArgumentException(string.Format("The Xds Parameter Name {0} is not supported.", parameterName));
            }
        }

        // Slot

        public static SlotType1 Find(this SlotType1[] slots, XdsFolderParameterName parameterName)
        {
            return slots.Find(GetSlotName(parameterName));
        }

        public static string GetValueListValue(this SlotType1[] slots, XdsFolderParameterName parameterName, uint valueListValueIndex)
        {
            return slots.GetValueListValue(GetSlotName(parameterName), valueListValueIndex);
        }

        public static List<string> GetValueListValues(this SlotType1[] slots, XdsFolderParameterName parameterName)
        {
            return slots.GetValueListValues(GetSlotName(parameterName));
        }

        /// <summary>
        /// Folder parameter names use the "$XDSFolder" prefix. Uuid maps to "EntryUUID", and
        /// LastUpdateFrom and LastUpdateTo gain "Time" in the name, as in
        /// "$XDSFolderLastUpdateTimeFrom".
        /// </summary>
        public static string GetSlotName(this XdsFolderParameterName parameterName)
        {
            switch (parameterName)
            {
                case XdsFolderParameterName.Status: return "$XDSFolderStatus";
                case XdsFolderParameterName.UniqueId: return "$XDSFolderUniqueId";
                case XdsFolderParameterName.Uuid: return "$XDSFolderEntryUUID";
                case XdsFolderParameterName.PatientId: return "$XDSFolderPatientId";
                case XdsFolderParameterName.CodeList: return "$XDSFolderCodeList";
                case XdsFolderParameterName.LastUpdateFrom: return "$XDSFolderLastUpdateTimeFrom";
                case XdsFolderParameterName.LastUpdateTo: return "$XDSFolderLastUpdateTimeTo";
                default: throw new ArgumentException(string.Format("The Xds Parameter Name {0} is not supported.", parameterName));
            }
        }

        // External Identifier

        public static ExternalIdentifierType Find(this ExternalIdentifierType[] externalIdentifiers, XdsExternalIdentifierScheme identificationScheme)
        {
            // Returns a single identifier, found by the scheme URN that GetSchemeId gives for the
            // enum value.
            return externalIdentifiers.Find(GetSchemeId(identificationScheme));
        }

        public static ExternalIdentifierType FindAll(this ExternalIdentifierType[] externalIdentifiers, XdsExternalIdentifierScheme identificationScheme)
        {
            return externalIdentifiers.Find(GetSchemeId(identificationScheme));
        }

        public static string GetExternalIdentifierValue(this ExternalIdentifierType[] externalIdentifiers, XdsExternalIdentifierScheme identificationScheme)
        {
            // Resolves the scheme URN first; reading the identifier's value is left to the
            // string-keyed overload.
            return externalIdentifiers.GetExternalIdentifierValue(GetSchemeId(identificationScheme));
        }

        /// <summary>
        /// The two DocumentEntry URNs are the same literals DocumentToExternalIdentifierMapper
        /// writes, so identifiers it creates can be found by DocumentEntryPatientId and
        /// DocumentEntryUniqueId.
        /// </summary>
        public static string GetSchemeId(this XdsExternalIdentifierScheme identificationScheme)
        {
            switch (identificationScheme)
            {
                case XdsExternalIdentifierScheme.SubmissionSetPatientId: return "urn:uuid:6b5aea1a-874d-4603-a4bc-96a0a7b38446";
                case XdsExternalIdentifierScheme.SubmissionSetSourceId: return "urn:uuid:554ac39e-e3fe-47fe-b233-965d2a147832";
                case XdsExternalIdentifierScheme.SubmissionSetUniqueId: return "urn:uuid:96fdda7c-d067-4183-912e-bf5ee74998a8";
                case XdsExternalIdentifierScheme.DocumentEntryPatientId: return "urn:uuid:58a6f841-87b3-4a3e-92fd-a8ffeff98427";
                case XdsExternalIdentifierScheme.DocumentEntryUniqueId: return "urn:uuid:2e82c1f6-a085-4c72-9da3-8640a32e42ab";
                default: throw new ArgumentException(string.Format("The Xds External Identifier Scheme {0} is not supported.", identificationScheme));
            }
        }

        public static ClassificationType Find(this ClassificationType[] classifications, XdsClassification xdsClassification)
        {
            // Gives one classification for the scheme; use FindAll when a scheme can occur more
            // than once, as authors may.
            return classifications.Find(GetSchemeId(xdsClassification));
        }

        public static ClassificationType[] FindAll(this ClassificationType[] classifications, XdsClassification xdsClassification)
        {
            // Returns an array from the string-keyed FindAll, unlike Find's single result.
            return classifications.FindAll(GetSchemeId(xdsClassification));
        }

        /// <summary>
        /// Maps each classification kind to its classification scheme URN; only the ten listed
        /// kinds are accepted.
        /// </summary>
        public static string GetSchemeId(this XdsClassification xdsClassification)
        {
            switch (xdsClassification)
            {
                case XdsClassification.SubmissionSetAuthor: return "urn:uuid:a7058bb9-b4e4-4307-ba5b-e3f0ab85e12d";
                case XdsClassification.SubmissionSetContentTypeCode: return "urn:uuid:aa543740-bdda-424e-8c96-df4873be8500";
                case XdsClassification.DocumentEntryAuthor: return "urn:uuid:93606bcf-9494-43ec-9b4e-a7748d1a838d";
                case XdsClassification.DocumentEntryClassCode: return "urn:uuid:41a5887f-8865-4c09-adf7-e362475b143a";
                case XdsClassification.DocumentEntryConfidentialityCode: return "urn:uuid:f4f85eac-e6cb-4883-b524-f2705394840f";
                case XdsClassification.DocumentEntryFormatCode: return "urn:uuid:a09d5840-386c-46f2-b5ad-9c3699a4309d";
                case XdsClassification.DocumentEntryHealthcareFacilityCode: return "urn:uuid:f33fb8ac-18af-42cc-ae0e-ed0b0bdb91e1";
                case XdsClassification.DocumentEntryPracticeSettingsCode: return "urn:uuid:cccf5598-8b07-4b77-a05e-ae952c785ead";
                case XdsClassification.DocumentEntryTypeCode: return "urn:uuid:f0306f51-975f-434e-a61c-c59651d33983";
                case XdsClassification.DocumentEntryEventCodeListCode: return "urn:uuid:2c6b8cb7-8b2a-4051-b291-b1ae6a575ef4";
                default: throw new ArgumentException(string.Format("The Xds Classification Scheme {0} is not supported.", xdsClassification));
            }
        }

        /// <summary>
        /// Turns a short status word into its ebXML status URN. The string switch matches exact
        /// case, so "approved" throws ArgumentException, and a null input falls to the default case
        /// and throws as well.
        /// </summary>
        public static string GetStatus(this string xdsStatus)
        {
            switch (xdsStatus)
            {
                case "Approved": return "urn:oasis:names:tc:ebxml-regrep:StatusType:Approved";
                case "Deprecated": return "urn:oasis:names:tc:ebxml-regrep:StatusType:Deprecated";
                default: throw new ArgumentException(string.Format("The Xds Status {0} is not supported.", xdsStatus));
            }
        }
    }
}

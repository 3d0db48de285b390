/*
 * Converts an ebXML ExtrinsicObject describing a document entry into a DocumentBo. Map checks the
 * input and stores it in a field. GetDocument then fills each DocumentBo property through a
 * private getter that reads that field, so the field is state that every getter depends on. Coded
 * values come from classifications matched by scheme UUID and are turned into XdsCodeBo by
 * GetCodeType. Plain values come from named slots, external identifiers or attributes. Missing
 * classifications or identifiers give empty codes, empty strings or empty lists rather than null.
 */
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public class DocumentMapper : IMapper<ExtrinsicObjectType, DocumentBo>
    {
        /// <summary>
        /// Holds the object being mapped for the getters to read, so one instance maps one object
        /// at a time; a second Map call on the same instance replaces what every getter sees.
        /// </summary>
        private ExtrinsicObjectType extrinsicObject;
        /// <summary>
        /// Both helper mappers are created once per DocumentMapper and reused on every Map call.
        /// </summary>
        private readonly PatientIdToDomainPatientIdMapper patientIdMapper = new PatientIdToDomainPatientIdMapper();
        private readonly InternationalStringToStringMapper internationalStringMapper = new InternationalStringToStringMapper();

        public DocumentBo Map(ExtrinsicObjectType extrinsicObject)
        {
            if (extrinsicObject == null)
            {
                throw new ArgumentNullException("extrinsicObject", "An EbXml ExtrinsicObject representing a DocumentEntry was expected.");
            }

            // Must be assigned before GetDocument runs, because each getter reads this field
            // instead of taking a parameter.
            this.extrinsicObject = extrinsicObject;

            return GetDocument();
        }

        private DocumentBo GetDocument()
        {
            // Several values get fallbacks here: MimeType becomes text/xml when absent, LogicalId
            // falls back to the object id, and Version is null unless VersionInfo carries a
            // non-empty versionName, so a versionName of "" gives null rather than an empty
            // string.
            var document = new DocumentBo
            {
                Authors = GetAuthors(),
                ClassCode = GetClassCode(),
                TypeCodeBo = GetTypeCode(),
                ConfidentialityCode = GetConfidentialityCode(),
                CreationTime = GetCreateTime(),
                FormatCode = GetFormatCode(),
                Hash = GetHash(),
                HealthcareFacilityCode = GetHealthcareFacilityCode(),
                HomeCommunityId = GetHomeCommunityId(),
                LanguageCode = GetLanguageCode(),
                Name = GetName(),
                Patient = GetPatientId(),
                PracticeSettingCode = GetPracticeSettingCode(),
                ServiceStartTime = GetServiceStartTime(),
                ServiceStopTime = GetServiceStopTime(),
                Size = GetSize(),
                SourcePatientId = GetSourcePatientId(),
                SourcePatientInformation = GetSourcePatientInformation(),
                RepositoryOid = GetRepositoryOid(),
                UniqueId = GetUniqueId(),
                Uri = GetUri(),
                ExtrinsicObjectId = extrinsicObject.id,
                Status = extrinsicObject.status,
                IsOnDemand = IsOnDemand(),
                MimeType = extrinsicObject.mimeType ?? "text/xml",
                LogicalId = extrinsicObject.lid ?? extrinsicObject.id,
                Version = extrinsicObject.VersionInfo != null && !extrinsicObject.VersionInfo.versionName.IsNullOrEmpty() ? extrinsicObject.VersionInfo.versionName : null,
                EventCodeList = GetEventCodeList()
            };
            return document;
        }

        private bool IsOnDemand()
        {
            // String Equals is an ordinal, case-sensitive comparison against one fixed type UUID;
            // any other objectType gives false.
            return extrinsicObject.objectType.Equals("urn:uuid:34268e47-fdf5-41a6-ba33-82133c465248");
        }

        private List<AuthorBo> GetAuthors()
        {
            List<AuthorBo> authors = new List<AuthorBo>();

            // Array.FindAll throws on a null array, so a missing Classification array returns the
            // empty list before the lookup.
            if (extrinsicObject.Classification == null)
            {
                return authors;
            }

            // Every classification with this scheme is treated as one author.
            ClassificationType[] authorClassifications = extrinsicObject.Classification.FindAll("urn:uuid:93606bcf-9494-43ec-9b4e-a7748d1a838d");

            if (authorClassifications.IsNullOrEmpty())
            {
                return authors;
            }

            // Each matching classification becomes one AuthorBo built only from its own slots,
            // kept in array order; two matches give two authors.
            authors.AddRange(authorClassifications
                .Select(authorClassification => authorClassification.Slot)
                .Select(slots => new AuthorBo
                {
                    Person = slots.GetValueListValue(XdsSlotName.AuthorPerson),
                    Institution = slots.GetValueListValue(XdsSlotName.AuthorInstitution),
                    Role = slots.GetValueListValue(XdsSlotName.AuthorRole),
                    Specialty = slots.GetValueListValue(XdsSlotName.AuthorSpecialty)
                }));

            return authors;
        }

        private List<XdsCodeBo> GetEventCodeList()
        {
            List<XdsCodeBo> eventCodeList = new List<XdsCodeBo>();

            if (extrinsicObject.Classification == null)
            {
                return eventCodeList;
            }

            // All matches are kept, so an entry with three classifications under this scheme gives
            // three XdsCodeBo, each converted by GetCodeType.
            ClassificationType[] eventCodeClassifications = extrinsicObject.Classification.
                                                           FindAll("urn:uuid:2c6b8cb7-8b2a-4051-b291-b1ae6a575ef4");

            if (eventCodeClassifications.IsNullOrEmpty())
            {
                return eventCodeList;
            }

            eventCodeList.AddRange(eventCodeClassifications.Select(GetCodeType));

            return eventCodeList;
        }

        private XdsCodeBo GetClassCode()
        {
            // With no classifications an empty XdsCodeBo is returned. With classifications but no
            // match, Find returns null and GetCodeType also returns an empty XdsCodeBo, so this
            // never yields null.
            if (extrinsicObject.Classification == null)
            {
                return new XdsCodeBo();
            }

            ClassificationType classCode = extrinsicObject.Classification.
                Find("urn:uuid:41a5887f-8865-4c09-adf7-e362475b143a");

            return GetCodeType(classCode);
        }

        private XdsCodeBo GetTypeCode()
        {
            if (extrinsicObject.Classification == null)
            {
                return new XdsCodeBo();
            }

            // Same pattern as GetClassCode with a different scheme UUID; only the first matching
            // classification is used.
            ClassificationType typeCode = extrinsicObject.Classification.
                Find("urn:uuid:f0306f51-975f-434e-a61c-c59651d33983");

            return GetCodeType(typeCode);
        }

        private XdsCodeBo GetConfidentialityCode()
        {
            if (extrinsicObject.Classification == null)
            {
                return new XdsCodeBo();
            }

            // Same pattern as GetClassCode; Array.Find returns the first classification with this
            // scheme and ignores later ones.
            ClassificationType confidentialityCode = extrinsicObject.Classification.
                                                      Find("urn:uuid:f4f85eac-e6cb-4883-b524-f2705394840f");

            return GetCodeType(confidentialityCode);
        }

        private string GetCreateTime()
        {
            return extrinsicObject.Slot.GetValueListValue(XdsSlotName.CreationTime);
        }

        private XdsCodeBo GetFormatCode()
        {
            if (extrinsicObject.Classification == null)
            {
                return new XdsCodeBo();
            }

            // Same pattern as GetClassCode with its own scheme UUID.
            ClassificationType formatCode = extrinsicObject.Classification.
                Find("urn:uuid:a09d5840-386c-46f2-b5ad-9c3699a4309d");

            return GetCodeType(formatCode);
        }

        private string GetHash()
        {
            return extrinsicObject.Slot.GetValueListValue(XdsSlotName.Hash);
        }

        private string GetUri()
        {
            return extrinsicObject.Slot.GetValueListValue(XdsSlotName.Uri);
        }

        private XdsCodeBo GetHealthcareFacilityCode()
        {
            if (extrinsicObject.Classification == null)
            {
                return new XdsCodeBo();
            }

            // Same pattern as GetClassCode with its own scheme UUID.
            ClassificationType healthcareFacilityCode = extrinsicObject.Classification.
                Find("urn:uuid:f33fb8ac-18af-42cc-ae0e-ed0b0bdb91e1");

            return GetCodeType(healthcareFacilityCode);
        }

        private string GetLanguageCode()
        {
            return extrinsicObject.Slot.GetValueListValue(XdsSlotName.LanguageCode);
        }

        private string GetName()
        {
            // Uses the same string mapper that GetCodeType uses for code display names.
            return internationalStringMapper.Map(extrinsicObject.Name);
        }

        private DomainPatientIdBo GetPatientId()
        {
            // An absent identifier array or identifier comes back as an empty string, which the
            // next check catches.
            string patientId = extrinsicObject.ExternalIdentifier.GetExternalIdentifierValue("urn:uuid:58a6f841-87b3-4a3e-92fd-a8ffeff98427");

            // An empty id gives a DomainPatientIdBo with an empty id and an empty assigning
            // authority, and patientIdMapper is not called.
            if (patientId.IsNullOrEmpty())
            {
                return new DomainPatientIdBo(String.Empty, new AssigningAuthorityBo(String.Empty));
            }

            return patientIdMapper.Map(patientId);
        }

        private XdsCodeBo GetPracticeSettingCode()
        {
            if (extrinsicObject.Classification == null)
            {
                return new XdsCodeBo();
            }

            // Same pattern as GetClassCode with its own scheme UUID.
            ClassificationType practiceSettingCode = extrinsicObject.Classification.
                Find("urn:uuid:cccf5598-8b07-4b77-a05e-ae952c785ead");

            return GetCodeType(practiceSettingCode);
        }

        private string GetServiceStartTime()
        {
            return extrinsicObject.Slot.GetValueListValue(XdsSlotName.ServiceStartTime);
        }

        private string GetServiceStopTime()
        {
            return extrinsicObject.Slot.GetValueListValue(XdsSlotName.ServiceStopTime);
        }

        private string GetSize()
        {
            return extrinsicObject.Slot.GetValueListValue(XdsSlotName.Size);
        }

        private string GetSourcePatientId()
        {
            return extrinsicObject.Slot.GetValueListValue(XdsSlotName.SourcePatientId);
        }

        private string[] GetSourcePatientInformation()
        {
            // Find returns null both when the Slot array is null and when no slot has this name.
            SlotType1 sourcePatientInformationSlot = extrinsicObject.Slot.Find(XdsSlotName.SourcePatientInfo);

            // The result always has five entries, so callers can index 0 to 4 without bounds
            // checks; unfilled entries stay null.
            var sourcePatientInformation = new string[5];

            if (sourcePatientInformationSlot == null)
            {
                return sourcePatientInformation;
            }

            string[] sourcePatientInformationValues = sourcePatientInformationSlot.ValueList.Value;

            // Copies at most five values: with three values, entries 3 and 4 stay null; with seven
            // values, the last two are dropped.
            for (var i = 0; i < sourcePatientInformationValues.Length && i < sourcePatientInformation.Length; i++)
            {
                sourcePatientInformation[i] = sourcePatientInformationValues[i];
            }

            return sourcePatientInformation;
        }

        private string GetRepositoryOid()
        {
            SlotType1 repositoryUniqueIdSlot = extrinsicObject.Slot.Find(XdsSlotName.RepositoryUniqueId);

            if (repositoryUniqueIdSlot == null)
            {
                return string.Empty;
            }

            // Only the first value is taken; a slot with an empty value list also yields an empty
            // string.
            return repositoryUniqueIdSlot.GetValueListValue(0);
        }

        private string GetUniqueId()
        {
            // Returns an empty string when the identifier array or the identifier with this scheme
            // is absent.
            return extrinsicObject.ExternalIdentifier.GetExternalIdentifierValue("urn:uuid:2e82c1f6-a085-4c72-9da3-8640a32e42ab");
        }

        private XdsCodeBo GetCodeType(ClassificationType classification)
        {
            // Lets callers pass Find's result directly: no match becomes an empty code.
            if (classification == null)
            {
                return new XdsCodeBo();
            }

            // The coding scheme is read from the classification's own slots, using the first value
            // of that slot.
            SlotType1 codingScheme = classification.Slot.Find(XdsSlotName.CodingScheme);

            // Code is copied from nodeRepresentation and DisplayName is mapped from the
            // classification's Name.
            var code = new XdsCodeBo
            {
                Code = classification.nodeRepresentation,
                CodingScheme = codingScheme.GetValueListValue(0),
                DisplayName = internationalStringMapper.Map(classification.Name)
            };

            return code;
        }

        private string GetHomeCommunityId()
        {
            // Passed through unchanged, so a missing home attribute stays null.
            return extrinsicObject.home;
        }
    }
}

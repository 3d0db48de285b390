/*
 * Answers an XDS registry stored query by registering one on-demand document for the requested
 * patient and returning it as the only result. ProcessStoredQuery drives the flow: it accepts one
 * query id, reads the patient id from the query slots, and resolves the person, practice and
 * external system through the DAO. It then picks the matching RHIO from configuration, checks that
 * configuration and the patient's consent, and asks the content generation service to register the
 * document. The registration result becomes a DocumentBo that is mapped to the wire response. The
 * two remote services are created lazily from the factory, and an audit record is written whenever
 * a RHIO with auditing enabled was found.
 */
namespace GalraNo.Hie.Gateway.XdsRegistry.BL
{
    using System;
    using System.Collections.Generic;
    using System.Globalization;
    using System.Linq;

    using AutoMapper;

    using GalraNo.Core.Cryptography;
    using GalraNo.Hie.Core;
    using GalraNo.Hie.Core.BusinessObjects;
    using GalraNo.Hie.Core.Extensions;
    using GalraNo.Hie.Gateway.Contracts;
    using GalraNo.Hie.Gateway.Contracts.Configuration;
    using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
    using GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts;
    using GalraNo.Hie.Gateway.XdsRegistry.Dao;
    using GalraNo.Hie.ExternalServiceTypes;
    using GalraNo.Hie.ExternalServiceTypes.EbXml;
    using GalraNo.Hie.Xds.Core.BusinessLayer;
    using GalraNo.Hie.Xds.Core.BusinessLayer.Exceptions;
    using GalraNo.Hie.Xds.Core.ServiceLayer;

    using Rhio = GalraNo.Hie.Gateway.Contracts.Configuration.Rhio;

    public class XdsRegistryBusinessLogic : IXdsRegistryBusinessLogic
    {
        private readonly IHieConfiguration hieConfiguration;
        private readonly IServiceFactory serviceFactory;
        private readonly IMapperRegistry mapper;
        private readonly IXdsRegistryDao xdsRegistryDao;

        /// <summary>
        /// Backing fields for the lazy properties below; they stay null until first use.
        /// </summary>
        private IContentGenerationService contentGenerationService;
        private IGalraNoService galraNoService;

        public XdsRegistryBusinessLogic(IXdsRegistryDao xdsRegistryDao, IHieConfiguration hieConfiguration, IServiceFactory serviceFactory, IMapperRegistry mapper)
        {
            this.xdsRegistryDao = xdsRegistryDao;
            this.hieConfiguration = hieConfiguration;
            this.serviceFactory = serviceFactory;
            this.mapper = mapper;
        }

        /// <summary>
        /// Creates the content generation service on first access and reuses it for the rest of
        /// this instance's life.
        /// </summary>
        private IContentGenerationService ContentGenerationService
        {
            get
            {
                return this.contentGenerationService ?? (this.contentGenerationService = this.serviceFactory.CreateContentGenerationService());
            }
        }

        private IGalraNoService GalraNoService
        {
            get
            {
                return this.galraNoService ?? (this.galraNoService = this.serviceFactory.CreateGalraNoService());
            }
        }

        /// <summary>
        /// Every failure is thrown rather than returned as an error response, so the caller must
        /// convert exceptions. success stays false unless mapping completes, so a query that fails
        /// after the RHIO is resolved is still audited as unsuccessful.
        /// </summary>
        public DocumentRegistry_RegistryStoredQueryResponse ProcessStoredQuery(AdhocQueryRequest request)
        {
            bool success = false;

            Rhio rhio = null;
            string assigningAuthorityOid = null;
            try
            {
                // Any AdhocQuery id other than this fixed value is rejected before any lookup, so
                // no RHIO is known yet and nothing is audited.
                if (request.AdhocQuery.id != "urn:uuid:14d4debf-8f97-4251-9a74-a90016b0af0d")
                {
                    throw new InvalidOperationException(string.Format("Only FindDocuments query is supported. Expected AdhocQuery id '{0}' but actual value passed was '{1}'.", "urn:uuid:14d4debf-8f97-4251-9a74-a90016b0af0d", request.AdhocQuery.id));
                }

                string patientId = GetPatientId(request);

                string practiceId;
                // Also enforces the three-segment patient id format, so a malformed id fails here
                // before the assigning authority is read.
                var personId = this.GetPersonId(patientId, out practiceId);

                assigningAuthorityOid = GetAssigningAuthorityOid(patientId);

                // The external system is keyed by both the assigning authority from the request
                // and the practice the DAO returned for the patient.
                var externalSystemId = this.xdsRegistryDao.GetExternalSystemId(assigningAuthorityOid, practiceId);

                rhio = this.hieConfiguration.Rhios.FirstOrDefault(r => r != null && r.ExternalSystemId == externalSystemId);

                // Must run before the document is built: GetDocumentBo reads rhio.Xds.OnDemand,
                // which this check makes sure is present.
                VerifyConfiguration(rhio, externalSystemId);

                // Consent is checked only for the single practice found for the patient; missing
                // consent throws before anything is registered.
                ValidateConsent(personId, externalSystemId.Value.ToString(CultureInfo.InvariantCulture), new[] { practiceId });

                var registration = this.ContentGenerationService.RegisterOnDemandDocument(CreateRegisternRegisterOnDemandRequest(personId, externalSystemId, practiceId));
                // A non-success status reports the service's own message when it has one,
                // otherwise a generic message.
                if (registration.Status != ServiceStatus.Success)
                {
                    if (!registration.Message.IsNullOrEmpty())
                    {
                        throw new Exception(registration.Message);
                    }

                    throw new Exception("Unable to register on-demand document");
                }

                if (registration.Value == null)
                {
                    throw new Exception("Unable to register on-demand document");
                }

                // The response always carries exactly one document entry, the newly registered
                // on-demand one.
                var findDocumentsQueryResponseBo = new FindDocumentsQueryResponseBo { DocumentBos = new List<DocumentBo> { GetDocumentBo(registration, rhio) } };
                var response = this.mapper.Map<DocumentRegistry_RegistryStoredQueryResponse>(findDocumentsQueryResponseBo);
                // Set only after mapping succeeded; it reflects the business object's status and
                // is what the finally block hands to the audit.
                success = findDocumentsQueryResponseBo.QueryResponseStatus == ResponseStatus.Success;

                return response;
            }
            finally
            {
                // Runs on both the return and the exception path, but only once a RHIO was found;
                // failures before the RHIO lookup are not audited.
                if (rhio != null && rhio.Audit != null && rhio.Audit.Enabled)
                {
                    var queryAudit = new XdsRegistryAuditProvider(rhio, this.hieConfiguration.InboundService, assigningAuthorityOid);
                    queryAudit.AuditStoredQuery(request, success);
                }
            }
        }

        /// <summary>
        /// Copies the registration result field by field into a DocumentBo flagged as on-demand,
        /// with a single author and the repository OID taken from the RHIO's on-demand settings. It
        /// requires a non-null Value and at least one SourcePatientInfo entry, because the first
        /// entry becomes SourcePatientId. A missing StartTime falls back to the current UTC time in
        /// the yyyyMMddHHmmss pattern, and a missing language code becomes an empty string.
        /// </summary>
        private DocumentBo GetDocumentBo(RegisterOnDemandResponse ondemandRegistration, Rhio rhio)
        {
            return new DocumentBo
                   {
                       Authors = new List<AuthorBo>
                                    {
                                        new AuthorBo
                                            {
                                                Institution = ondemandRegistration.Value.AuthorInstitution,
                                                Person = ondemandRegistration.Value.AuthorPerson,
                                                Role = ondemandRegistration.Value.AuthorRole,
                                                Specialty = ondemandRegistration.Value.AuthorSpecialty
                                            }
                                    },
                       ClassCode = GetCodeBo(ondemandRegistration.Value.ClassCode, CodeTypeEnum.ClassCode),
                       ConfidentialityCode = GetCodeBo(ondemandRegistration.Value.ConfidentialityCode, CodeTypeEnum.ConfidentialityCode),
                       UniqueId = ondemandRegistration.Value.DocumentOid,
                       ExtrinsicObjectId = ondemandRegistration.Value.DocumentUuid,
                       FormatCode = GetCodeBo(ondemandRegistration.Value.FormatCode, CodeTypeEnum.FormatCode),
                       HealthcareFacilityCode = GetCodeBo(ondemandRegistration.Value.HealthcareFacilityCode, CodeTypeEnum.HealthCareFacilityTypeCode),
                       Patient = this.GetPatientId(ondemandRegistration.Value.PatientId),
                       PracticeSettingCode = GetCodeBo(ondemandRegistration.Value.PracticeSettingCode, CodeTypeEnum.PracticeSettingCode),
                       SourcePatientInformation = ondemandRegistration.Value.SourcePatientInfo,
                       Source = new DocumentSourceBo
                                {
                                    Active = true,
                                    Oid = ondemandRegistration.Value.SourceOid
                                },
                       ServiceStartTime = (ondemandRegistration.Value.StartTime.HasValue ? ondemandRegistration.Value.StartTime.Value : DateTime.UtcNow).ToString("yyyyMMddHHmmss"),
                       TypeCodeBo = GetCodeBo(ondemandRegistration.Value.TypeCode, CodeTypeEnum.TypeCode),
                       IsOnDemand = true,
                       Name = ondemandRegistration.Value.Title,
                       SourcePatientId = ondemandRegistration.Value.SourcePatientInfo[0],
                       LanguageCode = ondemandRegistration.Value.LanguageCode == null ? String.Empty : ondemandRegistration.Value.LanguageCode.Code,
                       RepositoryOid = rhio.Xds.OnDemand.RepositoryOid,
                   };
        }

        /// <summary>
        /// The app identifier is the current UTC time as an invariant-culture string, encrypted
        /// with NGRijndael under a fixed key. externalSystemId must have a value, or reading .Value
        /// throws.
        /// </summary>
        private static RegisterOnDemandRequest CreateRegisternRegisterOnDemandRequest(Guid personId, int? externalSystemId, string practiceId)
        {
            return new RegisterOnDemandRequest
            {
                PersonId = personId,
                UserContext = new UserContextDto
                {
                    AppIdentifier = NGRijndael.Encrypt(DateTime.Now.ToUniversalTime().ToString(CultureInfo.InvariantCulture), "<app-identifier-key>"),
                    ExternalSystemId = externalSystemId.Value.ToString(CultureInfo.InvariantCulture),
                    PracticeId = practiceId,
                }
            };
        }

        /// <summary>
        /// Checks the settings the rest of the flow depends on, in order, and throws naming the
        /// external system at the first one missing: the RHIO itself, its content generation
        /// settings, the on-demand registration export agent name, and the XDS on-demand section.
        /// </summary>
        private static void VerifyConfiguration(Rhio rhio, int? externalSystemId)
        {
            if (rhio == null)
            {
                throw new Exception(string.Format("Unable to locate RHIO configured for external system '{0}'.", externalSystemId));
            }

            var contentGen = rhio.Content;
            if (contentGen == null)
            {
                throw new Exception(string.Format("Unable to locate Content Generation configured for external system '{0}'.", externalSystemId));
            }

            if (contentGen.HIEOnDemandRegistrationExportAgentName.IsNullOrEmpty())
            {
                throw new Exception(string.Format("Unable to locate HIE On-Demand Registration Export Agent Name configured for external system '{0}'.", externalSystemId));
            }

            if ((rhio.Xds == null) || (rhio.Xds.OnDemand == null))
            {
                throw new Exception(string.Format("Unable to locate XDS On-Demand Registration for the RHIO configured for the external system '{0}'.", externalSystemId));
            }
        }

        /// <summary>
        /// Asks the GalraNo service whether the person has HIE consent for any of the given
        /// practices, sending the same encrypted-timestamp app identifier. A non-success status
        /// throws with the service message, and a successful call that reports no consent throws
        /// too, so returning normally means consent exists.
        /// </summary>
        private void ValidateConsent(Guid personId, string externalSystemId, IEnumerable<string> practices)
        {
            var galraNoService = this.GalraNoService;
            var consentRequest = new PatientConsentedForAnyPracticeRequest
            {
                ConsentType = HieConsentType.HIECONSENT,
                PersonId = personId,
                Practices = practices.ToList(),
                UserContext = new UserContextDto
                {
                    AppIdentifier = NGRijndael.Encrypt(DateTime.Now.ToUniversalTime().ToString(CultureInfo.InvariantCulture), "<app-identifier-key>"),
                    ExternalSystemId = externalSystemId
                }
            };

            var consentResult = galraNoService.PatientConsentedForAnyPractice(consentRequest);
            if (consentResult.Status != ServiceStatus.Success)
            {
                throw new Exception(consentResult.Message);
            }

            if (!consentResult.HasConsent)
            {
                throw new Exception("Patient has no recorded consent to share this information");
            }
        }

        /// <summary>
        /// Maps through AutoMapper's static Mapper rather than the injected registry, then stamps
        /// the code type chosen by the caller.
        /// </summary>
        private static XdsCodeBo GetCodeBo(CodeDto codeDto, CodeTypeEnum codeType)
        {
            var codeBo = Mapper.Map<CodeDto, XdsCodeBo>(codeDto);
            codeBo.Type = codeType;

            return codeBo;
        }

        /// <summary>
        /// Parses the patient id in the registration result without the three-segment check applied
        /// to the request. For '123^^^&amp;1.2.3&amp;ISO' the patient id is '123' with trailing '^'
        /// removed, and the result of SecondOrDefault, here '1.2.3', goes to the assigning
        /// authority.
        /// </summary>
        private DomainPatientIdBo GetPatientId(string patietnId)
        {
            var idSegments = patietnId.Split(new[] { '&' });
            return new DomainPatientIdBo
            {
                PatientId = idSegments.FirstOrDefault().TrimEnd(new[] { '^' }),
                AssigningAuthority = new AssigningAuthorityBo(idSegments.SecondOrDefault()),
            };
        }

        /// <summary>
        /// The first segment with trailing '^' trimmed is the local patient id, so
        /// '123^^^&amp;1.2.3&amp;ISO' looks up '123'. The DAO supplies the practice as an out
        /// value, and an empty first segment or an unknown person both throw the same message.
        /// </summary>
        private Guid GetPersonId(string patientIdWithAssigningAuthority, out string practiceId)
        {
            var segments = GetPidSegnments(patientIdWithAssigningAuthority);

            var patientId = segments.FirstOrDefault();
            if (patientId.IsNullOrEmpty())
            {
                throw new Exception("Unknown patient Identifier in request");
            }
            patientId = patientId.TrimEnd(new[] { '^' });

            var personId = this.xdsRegistryDao.GetPersonId(patientId, out practiceId);
            if (personId.HasValue)
            {
                return personId.Value;
            }

            throw new Exception("Unknown patient Identifier in request");
        }

        /// <summary>
        /// Returns the middle segment, for example '1.2.3' from '123^^^&amp;1.2.3&amp;ISO'.
        /// </summary>
        private static string GetAssigningAuthorityOid(string patientId)
        {
            var pidSegments = GetPidSegnments(patientId);
            return pidSegments.SecondOrDefault();
        }

        /// <summary>
        /// Requires exactly three '&amp;'-separated segments; two or four segments throw even when
        /// the patient and authority parts are present.
        /// </summary>
        private static IEnumerable<string> GetPidSegnments(string patientId)
        {
            var segments = patientId.Split(new[] { '&' });
            if (segments.Length != 3)
            {
                throw new Exception(string.Format("Incorrect patient id format. Unable to parse patient Id '{0}'.", patientId));
            }

            return segments;
        }

        /// <summary>
        /// Reads the patient id from the query slots and strips its surrounding quotes; a missing
        /// or empty value raises the XDS missing-parameter exception.
        /// </summary>
        private static string GetPatientId(AdhocQueryRequest request)
        {
            var patientId = request.AdhocQuery.Slot.GetValueListValue(XdsDocumentEntryParameterName.PatientId);
            if (patientId.IsNullOrEmpty())
            {
                throw new XdsStoredQueryMissingParamException("Parameter '{0}' is required".FormatStr("$XDSDocumentEntryPatientId"));
            }

            return patientId.RemoveQuotes();
        }
    }
}

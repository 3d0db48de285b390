/*
 * Builds XDS document metadata from a clinical document's content, then rewrites parts of it using
 * provider lookups. GetMetadata picks a parser by content format, loads the content, copies each
 * extracted value into a MetadataResponseBo, and then applies overwrites to that same object. The
 * overwrites run in a fixed order: author Direct addresses, then intended recipient Direct
 * addresses, then author role and specialty. Authors are read as HL7 XCN strings split on '^',
 * with the assigning authority in the ninth component split on '&'. A missing author id, a missing
 * assigning authority, or a recipient that can't be resolved throws, and the whole call fails.
 */
using System;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Configuration;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects;
using GalraNo.Interfaces.Common;
using GalraNo.Core.Extensions;
using GalraNo.Core.Logging;
using GalraNo.Hie.Xds.Core.BusinessLayer;


namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic
{
    /// <summary>
    /// Holds an injected parser factory and service provider; the configuration resolver is passed
    /// to the base constructor.
    /// </summary>
    public class XdsGetMetadataBusinessLogic : HieGatewayEnvDescriptor, IXdsGetMetadataBusinessLogic
    {
        /// <summary>
        /// The three constants below are the only Role and Specialty values SetAuthorDetails writes
        /// onto an author.
        /// </summary>
        private const string RoleEhrUser = "EHR user";
        private const string RolePcp = "PCP";
        private const string SpecialtyFamilyPractice = "Family Practice";
        /// <summary>
        /// Internal classification produced from IsProvider and consumed by SetAuthorDetails.
        /// </summary>
        private enum Role { User, Provider }

        private readonly IXdsContentParserFactory xdsContentFactory;
        private readonly IGalraNoServiceProvider galraNoServiceProvider;

        public XdsGetMetadataBusinessLogic(IXdsContentParserFactory xdsContentFactory,
            IGalraNoServiceProvider galranoServiceProvider, IRhioConfigurationResolver configurationResolver)
            : base(configurationResolver)
        {

            // Checking both dependencies here lets the other methods use the fields without null
            // checks.
            if (xdsContentFactory == null)
            {
                throw new ArgumentNullException("xdsContentFactory");
            }

            if (galranoServiceProvider == null)
            {
                throw new ArgumentNullException("galranoServiceProvider");
            }

            this.xdsContentFactory = xdsContentFactory;
            this.galraNoServiceProvider = galranoServiceProvider;
        }
        /// <summary>
        /// This method extracts the document metadata in an XDS compatible DTO.
        /// </summary>
        /// <returns> MetadataResponseBo </returns>
        /// <exception cref="Exception"> Error parsing request. </exception>
        public MetadataResponseBo GetMetadata(MetadataRequestBo requestBo, UserContextBo contextBo)
        {

            // requestBo is dereferenced with no null check, so a null request throws here.
            RhioLogger.Info(string.Format("Inside GetMetadata. Getting Metadata for {0}", requestBo.ContentFormat));


            // The factory chooses the parser from ContentFormat, and the content is loaded before
            // any getter below is called.
            var parserInstance = this.xdsContentFactory.GetParser(requestBo.ContentFormat);
            parserInstance.LoadContent(requestBo.Content);

            var sourcePatientInfo = parserInstance.GetSourcePatientInfoObject();

            // Each field is copied straight from the parser. Authors and IntendedRecipients are
            // then changed in place by ApplyOverwrites.
            var metadataResponseBo =
                new MetadataResponseBo
                {
                    Authors = parserInstance.GetAuthors(),
                    ClassCode = parserInstance.GetClassCode(),
                    CreationDateTime = parserInstance.GetCreationTime(),
                    Description = parserInstance.GetDocumentTitle(),
                    DocumentId = parserInstance.GetDocumentId(),
                    SourceId = parserInstance.GetDocumentSourceOid(),
                    EventCodeList = parserInstance.GetEventCodeList(),
                    FormatCode = parserInstance.GetFormatCode(),
                    HealthcareFacilityCode = parserInstance.GetHealthCareFacilityCode(),
                    Patient = sourcePatientInfo,
                    PracticeSettingCode = parserInstance.GetPracticeSettingsCode(),
                    ServiceStartDate = parserInstance.GetServiceStartTime(),
                    ServiceStopDate = parserInstance.GetServiceStopTime(),
                    Code = parserInstance.GetTypeCode(),
                    LanguageCode = parserInstance.GetLanguageCode(),
                    MimeType = parserInstance.GetMimeType(),
                    LocalPatientId = parserInstance.GetLocalPatientId(),
                    ContentCode = parserInstance.GetContentType(),
                    IntendedRecipients = parserInstance.GetIntendedRecipients()
                };

            // Overwrites mutate the response before it is returned. Any exception they raise
            // propagates, and no response is returned.
            ApplyOverwrites(metadataResponseBo, contextBo);
            return metadataResponseBo;
        }

        /// <summary>
        /// Applies various CCDA to metadata overwrites
        /// </summary>
        private void ApplyOverwrites(MetadataResponseBo metadataResponseBo, UserContextBo contextBo)
        {
            // Direct addresses are resolved before roles are set. Each step re-reads the same
            // Authors or IntendedRecipients collection.
            SetDirectAddressForAuthor(metadataResponseBo, contextBo);
            SetDirectAddressForIntendedRecipients(metadataResponseBo, contextBo);
            SetAuthorsRole(metadataResponseBo);
        }

        /// <summary>
        /// Sets the direct address for authors if the the author is a known 'inbound' provider
        /// </summary>
        private void SetDirectAddressForAuthor(MetadataResponseBo metadataResponseBo, UserContextBo contextBo)
        {

            // Each author's provider id comes from an NPI lookup when the authority is NPI, or
            // from the id itself when it is a GUID. Other authors are skipped and keep their
            // parsed email.
            foreach (AuthorBo authorBo in metadataResponseBo.Authors)
            {
                DomainPatientId author = ParseAuthor(authorBo.Person);
                // A single author without an id fails the entire metadata request.
                if (author.Id.IsNullOrEmpty())
                {
                    throw new Exception("A document author was found with no id. Author='{0}'.".FormatString(authorBo.Person));
                }

                if (author.AssigningAuthority == null || author.AssigningAuthority.Id.IsNullOrEmpty())
                {
                    throw new Exception("The author id assigning authority is required'. Author='{0}'".FormatString(authorBo.Person));
                }

                Guid providerId;
                // NPI is tested first, so an NPI-assigned id always goes through the lookup, even
                // if it looks like a GUID.
                if (author.AssigningAuthority.Id == CodingSystem.Npi.Identifier)
                {
                    providerId = galraNoServiceProvider.GetProviderIdForNpi(author.Id, contextBo);
                }
                else if (author.Id.IsGuid())
                {
                    providerId = new Guid(author.Id);
                }
                else
                {
                    // Skipping is not an error; this author's email address stays as parsed.
                    Logger.Info("Author with id = '{0}' is not a provider and thus has no Direct address".FormatString(author.Id));
                    continue;
                }
                // An empty result means the provider has no stored inbound Direct address.
                string emailAddress = galraNoServiceProvider.GetInboundProviderDirectEmail(providerId, contextBo);

                if (emailAddress.IsNullOrEmpty())
                {
                    //  The author is not a known inbound provider. 
                    //  Don't overwrite the email address.
                    Logger.Info("Document author with providerId = '{0}' does not have a Direct address.".FormatString(providerId));
                }
                else
                {
                    //  The author is a known inbound provider. 
                    //  Overwrite the email address with the direct address we stored.
                    Logger.Trace("Document author with providerId = '{0}' is an inbound provider and has Direct address='{1}'.".FormatString(providerId, emailAddress));

                    authorBo.EmailAddress = emailAddress;
                    // Marks that the email now comes from the stored Direct address rather than
                    // from the document.
                    authorBo.EmailAddressSourceDirect = true;
                }
            }
        }

        /// <summary>
        /// Sets the direct address for intended recipient providers if the the recipient is a known 'outbound' provider and if the associated organization has the same system.
        /// </summary>
        private void SetDirectAddressForIntendedRecipients(MetadataResponseBo metadataResponseBo, UserContextBo userContextBo)
        {
          // Each recipient takes one of three paths. A Direct-domain IdNumber is used as the
          // address, a non-empty IdNumber goes through a provider lookup, and an OrganizationId
          // alone goes through an organization lookup.
          foreach(var intendedRecipient in metadataResponseBo.IntendedRecipients)
          {
            // The assigning authority is required before any branch, even for recipients that
            // resolve only by organization.
            if (intendedRecipient.IdDomain.Oid.IsNullOrEmpty())
            {
              throw new Exception("The intended recipient id assigning authority is required'. Recipient id='{0}'".FormatString(intendedRecipient.IdNumber));
            }

            // See if the intended recipient is a DirectAddress directly, if so set it.
            if (intendedRecipient.IdDomain.Oid == CodingSystem.Direct.Identifier)
            {
              Logger.Trace("Intended recipient has direct address='{0}'".FormatString(intendedRecipient.IdNumber));
              intendedRecipient.EmailAddress = intendedRecipient.IdNumber;
              // Skips the lookups below, since the id itself is the address.
              continue;
            }

            // Otherwise see if it's a known person.
            if (!intendedRecipient.IdNumber.IsNullOrEmpty())
            {
              Logger.Trace("The intended recipient is a provider.");

              Guid providerId;
              // Unlike authors, a recipient id that is not a GUID is treated as an NPI under any
              // non-Direct domain.
              if (intendedRecipient.IdNumber.IsGuid())
              {
                providerId = new Guid(intendedRecipient.IdNumber);
              }
              else
              {
                providerId = galraNoServiceProvider.GetProviderIdForNpi(intendedRecipient.IdNumber, userContextBo);
                Logger.Trace("Intended recipient with npi = '{0}' has providerId='{1}'.".FormatString(intendedRecipient.IdNumber, providerId));
              }

              // The provider path also needs the organization, because the outbound lookup is
              // keyed by both provider and organization.
              if (intendedRecipient.OrganizationId.IsNullOrEmpty())
              {
                throw new InvalidOperationException("There was no external practice ID (Organization ID) associated with this intended recipient (CDA ID Number = {0})".FormatString(intendedRecipient.IdNumber));
              }

              intendedRecipient.EmailAddress = galraNoServiceProvider.GetOutboundRecipientEmailForProvider(providerId, intendedRecipient.OrganizationId, userContextBo);
              Logger.Trace("Intended recipient with providerId = '{0}' has direct address='{1}'.".FormatString(providerId, intendedRecipient.EmailAddress));
            }
            // Otherwise see if the intended recipient is an organization.
            else if (!intendedRecipient.OrganizationId.IsNullOrEmpty())
            {
              Logger.Trace("The intended recipient is an organization.");

              // Reached only when IdNumber is empty, so the address comes from the external
              // practice alone.
              intendedRecipient.EmailAddress = galraNoServiceProvider.GetOutboundRecipientEmailForExternalPractice(intendedRecipient.OrganizationId, userContextBo);
              Logger.Trace("Intended recipient with externalPracticeId = '{0}' has direct address='{1}'".FormatString(intendedRecipient.OrganizationId, intendedRecipient.EmailAddress));
              // After this, IdNumber holds the organization id instead of staying empty.
              intendedRecipient.IdNumber = intendedRecipient.OrganizationId;
            }
            else
            {
              // Raised when both IdNumber and OrganizationId are empty.
              throw new InvalidOperationException("No direct email address could be determined from parsing the CDA.");
            }

            // A recipient without a direct address gets an empty one.
            intendedRecipient.EmailAddress = intendedRecipient.EmailAddress ?? "";
          }
        }


        /// <summary>
        /// Determine if doc author is an ehr user or a provider
        /// </summary>
        private void SetAuthorsRole(MetadataResponseBo metadataResponseBo)
        {

            // Authors are parsed again from Person. Here a missing id is only logged, and the
            // author is classified anyway.
            foreach (AuthorBo authorBo in metadataResponseBo.Authors)
            {
                DomainPatientId author = ParseAuthor(authorBo.Person);
                if (string.IsNullOrEmpty(author.Id))
                {
                    Logger.Info("A document author was found with no author id. Author='{0}'.".FormatString(authorBo.Person));
                }
                // Providers get "PCP" and "Family Practice"; all others get "EHR user" with an
                // empty specialty.
                SetAuthorDetails(authorBo, IsProvider(author) ? Role.Provider : Role.User);
            }
        }

        /// <summary>
        /// Is author a ehr user or a provider?
        /// </summary>
        private static bool IsProvider(DomainPatientId author)
        {
            // ParseAuthor never returns null, but AssigningAuthority stays null when the XCN
            // string has fewer than nine components, which yields User.
            if (author == null || author.Id == null || author.AssigningAuthority == null)
            {
                return false;
            }

            // The NPI authority alone makes the author a provider, whatever the id format.
            if (author.AssigningAuthority.Id == CodingSystem.Npi.Identifier)
            {
                return true;
            }

            // Treat Guids both as ehr users and providers
            if (author.Id.IsGuid())
            {
                // A GUID id makes the author a provider under any assigning authority.
                return true;
            }

            return false;
        }

        /// <summary>
        /// Sets Role and Specialty on author object
        /// </summary>
        private static void SetAuthorDetails(AuthorBo author, Role role)
        {
            switch (role)
            {
                case Role.User:
                    author.Role = RoleEhrUser;
                    author.Specialty = string.Empty;
                    break;
                case Role.Provider:
                    author.Role = RolePcp;
                    author.Specialty = SpecialtyFamilyPractice;
                    break;
                default:
                    // Covers Role values outside the two named members, such as an integer cast to
                    // Role.
                    throw new Exception("Author role not supported (role='{0}')".FormatString(role.ToString()));
            }
        }

        /// <summary>
        /// convert from HL7 encoded XCN field to id/AssigningAuthority components
        /// </summary>
        private static DomainPatientId ParseAuthor(string hl7Author)
        {
            var author = new DomainPatientId();
            // Split always returns at least one element, so Id is always set; a null hl7Author
            // throws here.
            string[] xcnComponents = hl7Author.Split('^');

            if (xcnComponents.Length > 0)
            {
                author.Id = xcnComponents[0];
            }
            // Index 8 is the ninth XCN component. For example, "abc^Smith^John^^^^^^Org&1.2.3&ISO"
            // splits into nine parts, giving Id "abc" and authority "Org&1.2.3&ISO".
            if (xcnComponents.Length > 8)
            {
                author.AssigningAuthority = ParseAssigningAuthority(xcnComponents[8]);
            }

            return author;
        }

        /// <summary>
        /// convert from HL7 encoded authority field to id/AssigningAuthority components
        /// </summary>
        private static AssigningAuthority ParseAssigningAuthority(string hl7XcnString)
        {
            var assigningAuthority = new AssigningAuthority();
            // An empty authority yields an object with Id unset. SetDirectAddressForAuthor then
            // throws, and IsProvider falls through to the GUID check.
            if (string.IsNullOrEmpty(hl7XcnString))
            {
                return assigningAuthority;
            }

            // Subcomponents map to Name, Id and IdType in order, so "Org&1.2.3&ISO" gives Name
            // "Org", Id "1.2.3" and IdType "ISO". Fewer parts leave the later properties unset.
            var authorityComponents = hl7XcnString.Split('&');
            if (authorityComponents.Length > 0)
            {
                assigningAuthority.Name = authorityComponents[0];
            }
            if (authorityComponents.Length > 1)
            {
                assigningAuthority.Id = authorityComponents[1];
            }
            if (authorityComponents.Length > 2)
            {
                assigningAuthority.IdType = authorityComponents[2];
            }

            return assigningAuthority;
        }


    }
}

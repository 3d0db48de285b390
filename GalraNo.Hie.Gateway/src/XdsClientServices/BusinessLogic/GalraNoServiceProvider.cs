/*
 * Adapts gateway business objects into GalraNo service requests and turns the service responses
 * back into simple results. Each public method maps the caller's UserContextBo into a contract DTO
 * that carries a freshly encrypted AppIdentifier. It then builds one request and sends it through
 * a service instance that is created on first use and reused after that. Failure handling differs
 * by method: the lookups log an error and return Guid.Empty or null, and the status setters return
 * a ResponseBo with the service's success flag and message. The template referral setters only
 * log, and ValidateConsent throws.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using AutoMapper;

using GalraNo.Core.Cryptography;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Core.Extensions;
using Contracts = GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Configuration;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.Extensions;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic
{
  /// <summary>
  /// The only state that changes after construction is the cached service in galraNoService; every
  /// other value is passed in per call.
  /// </summary>
  public class GalraNoServiceProvider : IGalraNoServiceProvider
  {
    /// <summary>
    /// Supplies the service client; it is called once, on the first read of GalraNoService.
    /// </summary>
    private readonly IServiceFactory serviceFactory;
    /// <summary>
    /// Supplies RhioLogger, which takes the trace line written on entry and the error line written
    /// when the service fails.
    /// </summary>
    private readonly IRhioConfigurationResolver configurationResolver;
    /// <summary>
    /// Null until the GalraNoService property is first read.
    /// </summary>
    private IGalraNoService galraNoService;

    /// <summary>
    /// Called once per outgoing request, so every request carries a newly computed AppIdentifier
    /// rather than a shared one.
    /// </summary>
    private Contracts.UserContextDto GetUserContextDto(UserContextBo userContextBo)
    {
      // Uses AutoMapper's static Mapper, so the UserContextBo to UserContextDto map must be
      // configured before any request is built.
      var userContextDto = Mapper.Map<UserContextBo, Contracts.UserContextDto>(userContextBo);
      // The current time is converted to UTC and formatted with the invariant culture, so the text
      // does not depend on the server's locale. It is then encrypted with NGRijndael under a fixed
      // key and overwrites whatever AppIdentifier the mapping produced.
      userContextDto.AppIdentifier = NGRijndael.Encrypt(DateTime.Now.ToUniversalTime().ToString(CultureInfo.InvariantCulture), "APP_IDENTIFIER_KEY_PLACEHOLDER");
      return userContextDto;
    }

    private IGalraNoService GalraNoService
    {
      // The null-coalescing assignment creates the service on the first read and returns the same
      // instance on every later read.
      get { return galraNoService ?? (galraNoService = serviceFactory.CreateGalraNoService()); }
    }

    public GalraNoServiceProvider(IServiceFactory serviceFactory, IRhioConfigurationResolver configurationResolver)
    {
      this.serviceFactory = serviceFactory;
      this.configurationResolver = configurationResolver;
    }

    /// <summary>
    /// Returns the provider id for an NPI, or Guid.Empty when the service reports any status other
    /// than Success, so callers must treat Guid.Empty as failure.
    /// </summary>
    public Guid GetProviderIdForNpi(string npi, UserContextBo userContextBo)
    {
      configurationResolver.RhioLogger.Trace(String.Format("Called GetProviderIdForNpi() for npi='{0}'", npi));

      var request = new GetProviderIdForNpiRequest
      {
        UserContext = GetUserContextDto(userContextBo),
        Npi = npi
      };

      var response = GalraNoService.GetProviderIdForNpi(request);
      if (response.Status == Contracts.ServiceStatus.Success)
      {
        return response.ProviderId;
      }

      var message = "GalraNoService failed to execute GetProviderIdForNpi() with {0}".FormatStr(response.Message);
      configurationResolver.RhioLogger.Error(message);
      // The failure is logged with the service's message and no exception is raised.
      return Guid.Empty;
    }

    /// <summary>
    /// Follows the same pattern as GetProviderIdForNpi, keyed by a numeric user id instead of an
    /// NPI.
    /// </summary>
    public Guid GetProviderIdForUser(int userId, UserContextBo userContextBo)
    {
      configurationResolver.RhioLogger.Trace(String.Format("Called GetProviderIdForUser() for userId='{0}'", userId));

      var request = new GetProviderIdForUserRequest
      {
        UserContext = GetUserContextDto(userContextBo),
        UserId = userId
      };

      var response = GalraNoService.GetProviderIdForUser(request);
      if (response.Status == Contracts.ServiceStatus.Success)
      {
        return response.ProviderId;
      }

      var message = "GalraNoService failed to execute GetProviderIdForUser() with {0}".FormatStr(response.Message);
      configurationResolver.RhioLogger.Error(message);
      return Guid.Empty;
    }

    /// <summary>
    /// Looks up the direct address for an inbound provider and returns null, after logging, on any
    /// non-Success status.
    /// </summary>
    public string GetInboundProviderDirectEmail(Guid providerId, UserContextBo userContextBo)
    {
      configurationResolver.RhioLogger.Trace(String.Format("Called GetInboundProviderDirectEmail() for userId='{0}'", providerId));

      var request = new GetDirectAddressForInboundProviderRequest
      {
        UserContext = GetUserContextDto(userContextBo),
        ProviderId = providerId
      };

      var response = GalraNoService.GetDirectAddressForInboundProvider(request);
      if (response.Status == Contracts.ServiceStatus.Success)
      {
        return response.DirectAddress;
      }

      var message = "GalraNoService failed to execute GetInboundProviderDirectEmail() with {0}".FormatStr(response.Message);
      configurationResolver.RhioLogger.Error(message);
      return null;
    }

    /// <summary>
    /// The outbound lookup sends both the provider id and the external practice id; a null result
    /// means the service did not succeed.
    /// </summary>
    public string GetOutboundRecipientEmailForProvider(Guid providerId, string externalPracticeId, UserContextBo userContextBo)
    {
      configurationResolver.RhioLogger.Trace(String.Format("Called GetOutboundRecipientEmailForProvider() for providerId='{0}'", providerId));

      var request = new GetDirectAddressForOutboundProviderRequest
      {
        UserContext = GetUserContextDto(userContextBo),
        ProviderId = providerId,
        ExternalPracticeId = externalPracticeId,
      };

      var response = GalraNoService.GetDirectAddressForOutboundProvider(request);
      if (response.Status == Contracts.ServiceStatus.Success)
      {
        return response.DirectAddress;
      }

      var message = "GalraNoService failed to execute GetOutboundRecipientEmailForProvider() with {0}".FormatStr(response.Message);
      configurationResolver.RhioLogger.Error(message);
      return null;
    }

    /// <summary>
    /// Practice-level variant of the outbound lookup, with no provider id in the request.
    /// </summary>
    public string GetOutboundRecipientEmailForExternalPractice(string externalPracticeId, UserContextBo userContextBo)
    {
      configurationResolver.RhioLogger.Trace(String.Format("Called GetOutboundRecipientEmailForExternalPractice() for externalPracticeId='{0}'", externalPracticeId));

      var request = new GetDirectAddressForOutboundExternalPracticeRequest
      {
        UserContext = GetUserContextDto(userContextBo),
        ExternalPracticeId = externalPracticeId,
      };

      var response = GalraNoService.GetDirectAddressForOutboundExternalPractice(request);
      if (response.Status == Contracts.ServiceStatus.Success)
      {
        return response.DirectAddress;
      }

      var message = "GalraNoService failed to execute GetOutboundRecipientEmailForExternalPractice() with {0}".FormatStr(response.Message);
      configurationResolver.RhioLogger.Error(message);
      return null;
    }

    /// <summary>
    /// Builds the full store request, sends it and wraps the outcome. On Success it returns
    /// ResponseBo(true); otherwise it logs and returns a failed ResponseBo whose message names the
    /// document UniqueId and the service's message.
    /// </summary>
    public ResponseBo StoreHieDocument(DocumentBo documentBo, int externalSystemId, HieDocumentSource xdsSourceType, string submissionSetUniqueId, string submissionSetUuid, UserContextBo userContextBo, bool isInternal = false, string externalMsg = "")
    {
      configurationResolver.RhioLogger.Trace("Called StoreHieDocument()");

      var request = CreateStoreHieDocumentRequest(documentBo, externalSystemId, xdsSourceType, submissionSetUniqueId, submissionSetUuid, isInternal, userContextBo, externalMsg);

      var response = GalraNoService.StoreHieDocument(request);
      if (response.Status != Contracts.ServiceStatus.Success)
      {
        var message = "XdsService failed to store document (id='{0}') using GalraNoServices. Response: {1}".FormatStr(documentBo.UniqueId, response.Message);
        configurationResolver.RhioLogger.Error(message);
        return new ResponseBo(false, message);
      }

      return new ResponseBo(true);
    }

    /// <summary>
    /// Identifies the delivery by package id; the string overload below identifies it by MDN
    /// transaction id, and both hand off to the private SetDeliveryStatus.
    /// </summary>
    public ResponseBo SetDeliveryStatus(Guid packageId, MdnStatus mdnStatus, UserContextBo userContextBo, string coments)
    {
      var request = new SetDeliveryHieDocumentStatusRequest
      {
        UserContext = GetUserContextDto(userContextBo),
        MdnStatus = mdnStatus,
        PackageId = packageId
      };

      // Comments are assigned only when non-empty, so a null or empty value leaves the request
      // property at its default.
      if (!coments.IsNullOrEmpty()) 
        request.Comments = coments;

      return SetDeliveryStatus(request);
    }

    public ResponseBo SetDeliveryStatus(string mdnTransactionId, MdnStatus mdnStatus, UserContextBo userContextBo, string coments)
    {
      var request = new SetDeliveryHieDocumentStatusRequest
      {
        UserContext = GetUserContextDto(userContextBo),
        MdnStatus = mdnStatus,
        TransactionId = mdnTransactionId
      };

      if (!coments.IsNullOrEmpty()) 
        request.Comments = coments;

      return SetDeliveryStatus(request);
    }

    /// <summary>
    /// Unlike the lookups this method does not log, and it copies the success flag and
    /// MessagePackageId whatever the status, so callers must check the flag before using the id.
    /// </summary>
    public CreateMessageContentForSubmissionSetResponseBo CreateAndPackageMessageContentForSubmissionSet(string submissionSetId, string mdnSequenceId, Guid templateReferralId, UserContextBo userContext)
    {
      var request = new CreateMessageContentForSubmissionSetRequest
      {
        SubmissionSetId = submissionSetId,
        MDNSequenceId = mdnSequenceId,
        TemplateReferralId = templateReferralId,
        UserContext = GetUserContextDto(userContext)
      };

      var response = GalraNoService.CreateAndPackageMessageContentForSubmissionSet(request);

      var responseBo = new CreateMessageContentForSubmissionSetResponseBo(response.Status == Contracts.ServiceStatus.Success)
      {
        MessagePackageId = response.MessagePackageId
      };

      // The message is copied only when non-empty; otherwise the ResponseBo keeps its own default.
      if (!response.Message.IsNullOrEmpty())
        responseBo.Message = response.Message;

      return responseBo;
    }

    /// <summary>
    /// Shared by both public SetDeliveryStatus overloads; it calls SetDeliveryHieSubSetStatus and
    /// reports success only for Status Success, without logging.
    /// </summary>
    private ResponseBo SetDeliveryStatus(SetDeliveryHieDocumentStatusRequest request)
    {
      var response = GalraNoService.SetDeliveryHieSubSetStatus(request);
      var responseBo = new ResponseBo(response.Status == Contracts.ServiceStatus.Success);

      if (!response.Message.IsNullOrEmpty())
        responseBo.Message = response.Message;

      return responseBo;
    }

    /// <summary>
    /// Apart from mapping the user context, every request field is copied directly from documentBo
    /// or from the arguments.
    /// </summary>
    private StoreHieDocumentRequest CreateStoreHieDocumentRequest(DocumentBo documentBo, int externalSystemId, HieDocumentSource xdsSourceType, string submissionSetUniqueId, string submissionSetUuid, bool isInternal, UserContextBo userContextBo, string externalMsg = "")
    {
      // Mapped once and reused, so that UserContext and PersonId in the request come from the same
      // DTO.
      var userContext = GetUserContextDto(userContextBo);

      var request = new StoreHieDocumentRequest
                                {
                                  AuthorName = GetAuthors(documentBo.Authors),
                                  Content = documentBo.Content,
                                  CreationDate = documentBo.CreationTime.ToHl7DtmDateTimeOrDefault(),
                                  DocumentUniqueId = documentBo.UniqueId,
                                  FormatCode = documentBo.FormatCode.Code,
                                  SourceId = documentBo.Source.Oid,
                                  Source = xdsSourceType,
                                  Title = documentBo.Name,
                                  TypeCode = documentBo.TypeCodeBo.Code,
                                  UserContext = userContext,
                                  ExternalSystemId = externalSystemId,
                                  PersonId = userContext.PersonId,
                                  AddendumTo = documentBo.AddendumTo,
                                  ReplacementOf = documentBo.ReplacementOf,
                                  DocumentUuid = documentBo.ExtrinsicObjectId,
                                  SubmissionSetUniqueId = submissionSetUniqueId,                                  
                                  SubmissionSetUuid = submissionSetUuid,
                                  SnapShotOf = documentBo.SnapShotOf,
                                  IsInternal = isInternal,
                                  ExternalMsg = externalMsg
                                };

      return request;
    }

    /// <summary>
    /// Each author is represented by its email address when present, otherwise by a name taken from
    /// its Person string. The entries are joined with "; " and the ends are trimmed, and an author
    /// with neither contributes an empty entry.
    /// </summary>
    private static string GetAuthors(IEnumerable<AuthorBo> authors)
    {
      var authorIds = authors.Select(author => author.EmailAddress.IsNullOrEmpty() ? GetPersonName(author.Person) : author.EmailAddress);
      return authorIds.ToSeperatedString("; ").Trim();
    }

    /// <summary>
    /// Expects a caret-delimited value: "id^Family^Given" splits into three parts and gives
    /// "Family, Given". Parts beyond the third are ignored, and fewer than three parts give an
    /// empty string.
    /// </summary>
    private static string GetPersonName(string person)
    {
      var matches = person.Split('^');
      if (matches.Length < 3)
        return "";
      return String.Format("{0}, {1}", matches[1], matches[2]);
    }

    /// <summary>
    /// Logs an error only when Status equals Failure; nothing is returned or thrown, so callers
    /// cannot tell whether the cross-reference was stored.
    /// </summary>
    public void SetTemplateReferralCrossReferenceId(int externalSystemId, Guid orderId, string externalId, string messageId, UserContextBo userContextBo)
    {
      configurationResolver.RhioLogger.Trace(String.Format("Called SetTemplateReferralCrossReferenceId() for orderId='{0}', externalId='{1}', messageId='{2}'", orderId, externalId, messageId));

      var request = new SetTemplateReferralCrossReferenceIdRequest
      {
        UserContext = GetUserContextDto(userContextBo),
        OrderId = orderId,
        ExternalSystemId = externalSystemId,
        ExternalId = externalId,
        MessageId = messageId
      };

      var response = GalraNoService.SetTemplateReferralCrossReferenceId(request);
      if (response.Status == Contracts.ServiceStatus.Failure)
      {
        var message = "GalraNoService failed to execute SetTemplateReferralCrossReferenceId() with {0}".FormatStr(response.Message);
        configurationResolver.RhioLogger.Error(message);
      }
    }

    /// <summary>
    /// Reports the same way as SetTemplateReferralCrossReferenceId: a Failure status is logged and
    /// otherwise ignored.
    /// </summary>
    public void SetTemplateReferralStatus(Guid orderId, MdnStatus mdnStatus, UserContextBo userContextBo)
    {
      configurationResolver.RhioLogger.Trace(String.Format("Called SetTemplateReferralStatus() for orderId: '{0}', mdnStatus: {1}", orderId, mdnStatus));

      var request = new SetTemplateReferralStatusRequest
      {
        UserContext = GetUserContextDto(userContextBo),
        OrderId = orderId,
        MDNStatus = mdnStatus
      };

      var response = GalraNoService.SetTemplateReferralStatus(request);
      if (response.Status == Contracts.ServiceStatus.Failure)
      {
        var message = "GalraNoService failed to execute SetTemplateReferralStatus() with {0}".FormatStr(response.Message);
        configurationResolver.RhioLogger.Error(message);
      }
    }

    /// <summary>
    /// Returns normally only when the service succeeds and reports consent for at least one of the
    /// given practices. A non-Success status throws with the service's message, and missing consent
    /// throws a fixed message.
    /// </summary>
    public void ValidateConsent(Guid personId, string externalSystemId, IEnumerable<string> practices, HieConsentType hieConsentType)
    {
      // No UserContextBo is passed in, so the method builds its own minimal context that holds
      // only the AppIdentifier and the external system id.
      var response = GalraNoService.PatientConsentedForAnyPractice(new PatientConsentedForAnyPracticeRequest
      {
        ConsentType = hieConsentType, 
        PersonId = personId,
        Practices = practices.ToList(),
        UserContext = new Contracts.UserContextDto
        {
          AppIdentifier = NGRijndael.Encrypt(DateTime.Now.ToUniversalTime().ToString(CultureInfo.InvariantCulture), "APP_IDENTIFIER_KEY_PLACEHOLDER"),
          ExternalSystemId = externalSystemId
        },
      });

      if (response.Status != Contracts.ServiceStatus.Success)
      {
        throw new Exception(response.Message);
      }

      if (!response.HasConsent)
      {
        throw new Exception("Patient has no recorded consent to share this information");
      }
    }
  }
}

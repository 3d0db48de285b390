using System;
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml.Serialization;

namespace GalraNo.Shared.Authentication.VIP
{
  /// <summary>
  /// SOAP client of the VIP token service (management and validation endpoints). The caller sets
  /// Url before each call; every operation sends one request element and reads one response element.
  /// </summary>
  [WebServiceBinding(Name = "vipSoapInterfaceBinding", Namespace = vipSoapInterfaceService.Ns)]
  [XmlInclude(typeof(RequestAbstractType))]
  [XmlInclude(typeof(ResponseAbstractType))]
  public class vipSoapInterfaceService : SoapHttpClientProtocol
  {
    public const string Ns = "urn:vip:token-service";

    [SoapDocumentMethod(Ns + "#Validate", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Bare)]
    [return: XmlElement("ValidateResponse", Namespace = Ns)]
    public ValidateResponseType Validate([XmlElement("Validate", Namespace = Ns)] ValidateType request)
    {
      return (ValidateResponseType)Invoke("Validate", new object[] { request })[0];
    }

    [SoapDocumentMethod(Ns + "#ValidateMultiple", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Bare)]
    [return: XmlElement("ValidateMultipleResponse", Namespace = Ns)]
    public ValidateMultipleResponseType ValidateMultiple([XmlElement("ValidateMultiple", Namespace = Ns)] ValidateMultipleType request)
    {
      return (ValidateMultipleResponseType)Invoke("ValidateMultiple", new object[] { request })[0];
    }

    [SoapDocumentMethod(Ns + "#ActivateToken", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Bare)]
    [return: XmlElement("ActivateTokenResponse", Namespace = Ns)]
    public ActivateTokenResponseType ActivateToken([XmlElement("ActivateToken", Namespace = Ns)] ActivateTokenType request)
    {
      return (ActivateTokenResponseType)Invoke("ActivateToken", new object[] { request })[0];
    }

    [SoapDocumentMethod(Ns + "#Synchronize", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Bare)]
    [return: XmlElement("SynchronizeResponse", Namespace = Ns)]
    public SynchronizeResponseType Synchronize([XmlElement("Synchronize", Namespace = Ns)] SynchronizeType request)
    {
      return (SynchronizeResponseType)Invoke("Synchronize", new object[] { request })[0];
    }

    [SoapDocumentMethod(Ns + "#UnlockToken", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Bare)]
    [return: XmlElement("UnlockTokenResponse", Namespace = Ns)]
    public UnlockTokenResponseType UnlockToken([XmlElement("UnlockToken", Namespace = Ns)] UnlockTokenType request)
    {
      return (UnlockTokenResponseType)Invoke("UnlockToken", new object[] { request })[0];
    }

    [SoapDocumentMethod(Ns + "#DeactivateToken", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Bare)]
    [return: XmlElement("DeactivateTokenResponse", Namespace = Ns)]
    public DeactivateTokenResponseType DeactivateToken([XmlElement("DeactivateToken", Namespace = Ns)] DeactivateTokenType request)
    {
      return (DeactivateTokenResponseType)Invoke("DeactivateToken", new object[] { request })[0];
    }

    [SoapDocumentMethod(Ns + "#GetTokenInformation", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Bare)]
    [return: XmlElement("GetTokenInformationResponse", Namespace = Ns)]
    public GetTokenInformationResponseType GetTokenInformation([XmlElement("GetTokenInformation", Namespace = Ns)] GetTokenInformationType request)
    {
      return (GetTokenInformationResponseType)Invoke("GetTokenInformation", new object[] { request })[0];
    }

    [SoapDocumentMethod(Ns + "#GetServerTime", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Bare)]
    [return: XmlElement("GetServerTimeResponse", Namespace = Ns)]
    public GetServerTimeResponseType GetServerTime([XmlElement("GetServerTime", Namespace = Ns)] GetServerTimeType request)
    {
      return (GetServerTimeResponseType)Invoke("GetServerTime", new object[] { request })[0];
    }
  }

  [XmlType(Namespace = vipSoapInterfaceService.Ns)]
  public class RequestAbstractType
  {
    [XmlAttribute] public string Version { get; set; }
    [XmlAttribute] public string Id { get; set; }
  }

  [XmlType(Namespace = vipSoapInterfaceService.Ns)]
  public class TokenIdType
  {
    [XmlText] public string Value { get; set; }
  }

  [XmlType(Namespace = vipSoapInterfaceService.Ns)]
  public class ValidateType : RequestAbstractType
  {
    public TokenIdType TokenId { get; set; }
    public string OTP { get; set; }
  }

  [XmlType(Namespace = vipSoapInterfaceService.Ns)]
  public class ValidateMultipleType : RequestAbstractType
  {
    [XmlElement("TokenId")] public TokenIdType[] TokenIds { get; set; }
    public string OTP { get; set; }
  }

  [XmlType(Namespace = vipSoapInterfaceService.Ns)]
  public class ActivateTokenType : RequestAbstractType
  {
    public TokenIdType TokenId { get; set; }
    public string OTP1 { get; set; }
    public string OTP2 { get; set; }
  }

  [XmlType(Namespace = vipSoapInterfaceService.Ns)]
  public class SynchronizeType : RequestAbstractType
  {
    public TokenIdType TokenId { get; set; }
    public string OTP1 { get; set; }
    public string OTP2 { get; set; }
  }

  [XmlType(Namespace = vipSoapInterfaceService.Ns)]
  public class UnlockTokenType : RequestAbstractType
  {
    public TokenIdType TokenId { get; set; }
  }

  [XmlType(Namespace = vipSoapInterfaceService.Ns)]
  public class DeactivateTokenType : RequestAbstractType
  {
    public TokenIdType TokenId { get; set; }
  }

  [XmlType(Namespace = vipSoapInterfaceService.Ns)]
  public class GetTokenInformationType : RequestAbstractType
  {
    public TokenIdType TokenId { get; set; }
  }

  [XmlType(Namespace = vipSoapInterfaceService.Ns)]
  public class GetServerTimeType : RequestAbstractType
  {
  }

  /// <summary>
  /// ReasonCode is hex on the wire; its first byte is zero on success.
  /// </summary>
  [XmlType(Namespace = vipSoapInterfaceService.Ns)]
  public class StatusType
  {
    [XmlElement(DataType = "hexBinary")] public byte[] ReasonCode { get; set; }
    public string StatusMessage { get; set; }
  }

  [XmlType(Namespace = vipSoapInterfaceService.Ns)]
  public class ResponseAbstractType
  {
    [XmlAttribute] public string Version { get; set; }
    [XmlAttribute] public string RequestId { get; set; }
    public StatusType Status { get; set; }
  }

  [XmlType(Namespace = vipSoapInterfaceService.Ns)] public class ValidateResponseType : ResponseAbstractType { }
  [XmlType(Namespace = vipSoapInterfaceService.Ns)] public class ValidateMultipleResponseType : ResponseAbstractType { }
  [XmlType(Namespace = vipSoapInterfaceService.Ns)] public class ActivateTokenResponseType : ResponseAbstractType { }
  [XmlType(Namespace = vipSoapInterfaceService.Ns)] public class SynchronizeResponseType : ResponseAbstractType { }
  [XmlType(Namespace = vipSoapInterfaceService.Ns)] public class UnlockTokenResponseType : ResponseAbstractType { }
  [XmlType(Namespace = vipSoapInterfaceService.Ns)] public class DeactivateTokenResponseType : ResponseAbstractType { }

  [XmlType(Namespace = vipSoapInterfaceService.Ns)]
  public enum TokenStatusType
  {
    NEW,
    ENABLED,
    DISABLED,
    LOCKED
  }

  [XmlType(Namespace = vipSoapInterfaceService.Ns)]
  public class TokenInformationType
  {
    public TokenIdType TokenId { get; set; }
    public TokenStatusType TokenStatus { get; set; }
    public DateTime LastUpdate { get; set; }
  }

  [XmlType(Namespace = vipSoapInterfaceService.Ns)]
  public class GetTokenInformationResponseType : ResponseAbstractType
  {
    public TokenInformationType TokenInformation { get; set; }
  }

  [XmlType(Namespace = vipSoapInterfaceService.Ns)]
  public class GetServerTimeResponseType : ResponseAbstractType
  {
    public DateTime Timestamp { get; set; }
  }
}

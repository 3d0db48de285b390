using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.ServiceModel;
using System.Xml.Serialization;

// The DSML v2 messages (OASIS DSMLv2 core schema) the HPD provider information directory
// (IHE ITI-58) takes and returns, in the element and attribute names of that schema.
namespace GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory
{
    public static class DsmlNamespaces
    {
        public const string Core = "urn:oasis:names:tc:DSML:2:0:core";
        public const string Hpd = "urn:ihe:iti:hpd:2010";
    }

    [XmlType(Namespace = DsmlNamespaces.Core)]
    public class AttributeDescription
    {
        [XmlAttribute]
        public string name { get; set; }
    }

    [XmlType(Namespace = DsmlNamespaces.Core)]
    public class AttributeDescriptions
    {
        [XmlElement("attribute")]
        public AttributeDescription[] attribute { get; set; }
    }

    /// <summary>The base of every request and response in a batch.</summary>
    [XmlType(Namespace = DsmlNamespaces.Core)]
    [XmlInclude(typeof(SearchRequest))]
    [XmlInclude(typeof(LDAPResult))]
    public abstract class DsmlMessage
    {
        [XmlAttribute]
        public string requestID { get; set; }
    }

    [XmlType(Namespace = DsmlNamespaces.Core)]
    [XmlRoot("batchRequest", Namespace = DsmlNamespaces.Core)]
    public class BatchRequest
    {
        [XmlElement("searchRequest", typeof(SearchRequest))]
        public DsmlMessage[] Items { get; set; }

        [XmlAttribute]
        public string requestID { get; set; }
    }

    [XmlType(Namespace = DsmlNamespaces.Core)]
    [XmlRoot("batchResponse", Namespace = DsmlNamespaces.Core)]
    public class BatchResponse
    {
        [XmlElement("searchResponse", typeof(SearchResponse))]
        [XmlElement("errorResponse", typeof(ErrorResponse))]
        public object[] Items { get; set; }

        [XmlAttribute]
        public string requestID { get; set; }
    }

    [XmlType(Namespace = DsmlNamespaces.Core)]
    public class ErrorResponse
    {
        public string message { get; set; }

        [XmlAttribute]
        public string type { get; set; }
    }

    [XmlType(Namespace = DsmlNamespaces.Core)]
    public class DsmlAttr
    {
        [XmlAttribute]
        public string name { get; set; }

        [XmlElement("value")]
        public string[] value { get; set; }
    }

    /// <summary>The kinds of filter a Filter or FilterSet item is.</summary>
    [XmlType(Namespace = DsmlNamespaces.Core, IncludeInSchema = false)]
    public enum ItemChoiceType
    {
        and,
        approxMatch,
        equalityMatch,
        extensibleMatch,
        greaterOrEqual,
        lessOrEqual,
        not,
        or,
        present,
        substrings
    }

    [XmlType(Namespace = DsmlNamespaces.Core, IncludeInSchema = false)]
    public enum ItemsChoiceType1
    {
        and,
        approxMatch,
        equalityMatch,
        extensibleMatch,
        greaterOrEqual,
        lessOrEqual,
        not,
        or,
        present,
        substrings
    }

    [XmlType(Namespace = DsmlNamespaces.Core)]
    public class AttributeValueAssertion
    {
        public string value { get; set; }

        [XmlAttribute]
        public string name { get; set; }
    }

    [XmlType(Namespace = DsmlNamespaces.Core)]
    public class SubstringFilter
    {
        public string initial { get; set; }

        [XmlElement("any")]
        public string[] any { get; set; }

        public string final { get; set; }

        [XmlAttribute]
        public string name { get; set; }
    }

    [XmlType(Namespace = DsmlNamespaces.Core)]
    public class Filter
    {
        [XmlElement("and", typeof(FilterSet))]
        [XmlElement("or", typeof(FilterSet))]
        [XmlElement("equalityMatch", typeof(AttributeValueAssertion))]
        [XmlElement("approxMatch", typeof(AttributeValueAssertion))]
        [XmlElement("greaterOrEqual", typeof(AttributeValueAssertion))]
        [XmlElement("lessOrEqual", typeof(AttributeValueAssertion))]
        [XmlElement("substrings", typeof(SubstringFilter))]
        [XmlElement("present", typeof(AttributeDescription))]
        [XmlElement("not", typeof(Filter))]
        [XmlChoiceIdentifier("ItemElementName")]
        public object Item { get; set; }

        [XmlIgnore]
        public ItemChoiceType ItemElementName { get; set; }
    }

    [XmlType(Namespace = DsmlNamespaces.Core)]
    public class FilterSet
    {
        [XmlElement("and", typeof(FilterSet))]
        [XmlElement("or", typeof(FilterSet))]
        [XmlElement("equalityMatch", typeof(AttributeValueAssertion))]
        [XmlElement("approxMatch", typeof(AttributeValueAssertion))]
        [XmlElement("greaterOrEqual", typeof(AttributeValueAssertion))]
        [XmlElement("lessOrEqual", typeof(AttributeValueAssertion))]
        [XmlElement("substrings", typeof(SubstringFilter))]
        [XmlElement("present", typeof(AttributeDescription))]
        [XmlElement("not", typeof(Filter))]
        [XmlChoiceIdentifier("ItemsElementName")]
        public object[] Items { get; set; }

        [XmlIgnore]
        public ItemsChoiceType1[] ItemsElementName { get; set; }
    }

    [XmlType(Namespace = DsmlNamespaces.Core)]
    public enum SearchRequestScope
    {
        baseObject,
        singleLevel,
        wholeSubtree
    }

    [XmlType(Namespace = DsmlNamespaces.Core)]
    public enum SearchRequestDerefAliases
    {
        neverDerefAliases,
        derefInSearching,
        derefFindingBaseObj,
        derefAlways
    }

    [XmlType(Namespace = DsmlNamespaces.Core)]
    public class SearchRequest : DsmlMessage
    {
        public Filter filter { get; set; }

        public AttributeDescriptions attributes { get; set; }

        [XmlAttribute]
        public string dn { get; set; }

        [XmlAttribute]
        public SearchRequestScope scope { get; set; }

        [XmlAttribute]
        public SearchRequestDerefAliases derefAliases { get; set; }

        [XmlAttribute]
        public int sizeLimit { get; set; }
    }

    [XmlType(Namespace = DsmlNamespaces.Core)]
    public class SearchResultEntry
    {
        [XmlElement("attr")]
        public DsmlAttr[] attr { get; set; }

        [XmlAttribute]
        public string dn { get; set; }
    }

    [XmlType(Namespace = DsmlNamespaces.Core)]
    public class SearchResponse
    {
        [XmlElement("searchResultEntry")]
        public SearchResultEntry[] searchResultEntry { get; set; }

        public LDAPResult searchResultDone { get; set; }
    }

    /// <summary>The LDAP result codes (RFC 4511), named as DSML v2 names them.</summary>
    [XmlType(Namespace = DsmlNamespaces.Core)]
    public enum ResultCodeValue
    {
        success = 0,
        operationsError = 1,
        protocolError = 2,
        timeLimitExceeded = 3,
        sizeLimitExceeded = 4,
        compareFalse = 5,
        compareTrue = 6,
        authMethodNotSupported = 7,
        strongAuthRequired = 8,
        referral = 10,
        adminLimitExceeded = 11,
        unavailableCriticalExtension = 12,
        confidentialityRequired = 13,
        saslBindInProgress = 14,
        noSuchAttribute = 16,
        undefinedAttributeType = 17,
        inappropriateMatching = 18,
        constraintViolation = 19,
        attributeOrValueExists = 20,
        invalidAttributeSyntax = 21,
        noSuchObject = 32,
        aliasProblem = 33,
        invalidDNSyntax = 34,
        aliasDereferencingProblem = 36,
        inappropriateAuthentication = 48,
        invalidCredentials = 49,
        insufficientAccessRights = 50,
        busy = 51,
        unavailable = 52,
        unwillingToPerform = 53,
        loopDetect = 54,
        namingViolation = 64,
        objectClassViolation = 65,
        notAllowedOnNonLeaf = 66,
        notAllowedOnRDN = 67,
        entryAlreadyExists = 68,
        objectClassModsProhibited = 69,
        affectMultipleDSAs = 71,
        other = 80
    }

    [XmlType(Namespace = DsmlNamespaces.Core)]
    public class ResultCode
    {
        [XmlAttribute]
        public ResultCodeValue code { get; set; }

        [XmlAttribute]
        public string descr { get; set; }
    }

    [XmlType(Namespace = DsmlNamespaces.Core)]
    public class LDAPResult : DsmlMessage
    {
        public ResultCode resultCode { get; set; }

        public string errorMessage { get; set; }

        [XmlAttribute]
        public string matchedDN { get; set; }
    }

    /// <summary>The ITI-58 request: one DSML batch request.</summary>
    [MessageContract(IsWrapped = false)]
    public class ProviderInformationQueryRequest
    {
        [MessageBodyMember(Name = "batchRequest", Namespace = DsmlNamespaces.Core, Order = 0)]
        public BatchRequest batchRequest;

        public ProviderInformationQueryRequest()
        {
        }

        public ProviderInformationQueryRequest(BatchRequest batchRequest)
        {
            this.batchRequest = batchRequest;
        }
    }

    /// <summary>The ITI-58 response: one DSML batch response.</summary>
    [MessageContract(IsWrapped = false)]
    public class ProviderInformationQueryResponse
    {
        [MessageBodyMember(Name = "batchResponse", Namespace = DsmlNamespaces.Core, Order = 0)]
        public BatchResponse batchResponse { get; set; }
    }

    /// <summary>The provider information directory (IHE ITI-58 Provider Information Query).</summary>
    [ServiceContract(Namespace = DsmlNamespaces.Hpd, Name = "ProviderInformationDirectory_PortType")]
    [XmlSerializerFormat]
    public interface ProviderInformationDirectory_PortType
    {
        [OperationContract(Action = "urn:ihe:iti:2010:ProviderInformationQuery", ReplyAction = "urn:ihe:iti:2010:ProviderInformationQueryResponse")]
        ProviderInformationQueryResponse ProviderInformationQueryRequest(ProviderInformationQueryRequest request);
    }
}

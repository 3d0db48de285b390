using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory
{
    public class AttributeDescriptions
    {
    }

    public class BatchRequest
    {
    }

    public class DsmlAttr
    {
        public string[] value { get; set; }
    }

    public class Filter
    {
    }

    public class ProviderInformationQueryRequest
    {
    }

    public class ProviderInformationQueryResponse
    {
    }

    public class SearchRequest
    {
        public int sizeLimit { get; set; }
    }

    public class SearchResponse
    {
    }

    public class SearchResultEntry
    {
        public string dn { get; set; }
    }

}

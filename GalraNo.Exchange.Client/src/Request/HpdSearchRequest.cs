/*
 * Request types for the directory search: the wrapper adds the caller's context inherited from
 * ExchangeRequest, and the search fields keep their lower-camel names as written.
 */
using Newtonsoft.Json;

namespace GalraNo.Exchange.Client.Request
{
    public class HpdSearchRequestWrapper : ExchangeRequest
    {
        public HpdSearchRequest HPDSearchRequest { get; set; }
    }

    public class HpdSearchRequest
    {
        public string searchScope { get; set; }
        public DirectoryId[] directoryIds { get; set; }
        public int resultSizeLimit { get; set; }
        public string nameSearchMode { get; set; }
        public string nameSearchText { get; set; }
        public string lastName { get; set; }
        public string firstName { get; set; }
        public string specializationText { get; set; }
        public string postalCodeText { get; set; }
        public string stateOrProvinceName { get; set; }
        public string addressSearchText { get; set; }
    }

    public class DirectoryId
    {
        /// <summary>
        /// When Json.NET serializes this type, the value is written under the key "string" instead
        /// of Str.
        /// </summary>
        [JsonProperty(PropertyName = "string")]
        public string Str { get; set; }
    }
}

using Newtonsoft.Json;
using RestSharp.Serializers;

namespace GalraNo.Hie.Gateway.Contracts.Serializers
{
    /// <summary>Writes RestSharp request bodies with Json.NET.</summary>
    public class RestSharpJsonSerializer : ISerializer
    {
        public RestSharpJsonSerializer()
        {
            ContentType = "application/json";
        }

        public string RootElement { get; set; }

        public string Namespace { get; set; }

        public string DateFormat { get; set; }

        public string ContentType { get; set; }

        public string Serialize(object obj)
        {
            return JsonConvert.SerializeObject(obj);
        }
    }
}

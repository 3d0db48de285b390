using Newtonsoft.Json;
using RestSharp.Serializers;

namespace GalraNo.Exchange.Client
{
    /// <summary>
    /// Lets RestSharp write a request body with Json.NET, so the body honours the
    /// [JsonProperty] names on the request classes.
    /// </summary>
    public class JsonNetSerializerAdapter : ISerializer
    {
        public JsonNetSerializerAdapter()
        {
            ContentType = "application/json";
        }

        public string ContentType { get; set; }

        public string Serialize(object obj)
        {
            return JsonConvert.SerializeObject(obj);
        }
    }
}

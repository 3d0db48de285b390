/*
 * Payload that ExchangeURL returns from inside the envelope, holding the generated url.
 */
namespace GalraNo.Exchange.Client.Response
{
    public class ExchangeUrlResponse
    {
        public string url { get; set; }
    }
}

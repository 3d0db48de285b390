/*
 * Base class for requests that carry the caller's identifying context.
 */
namespace GalraNo.Exchange.Client.Request
{
    public class ExchangeRequest
    {
        public RequestContext Context { get; set; }
    }
}

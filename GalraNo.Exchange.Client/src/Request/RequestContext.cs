/*
 * Identifies the calling user, practice and enterprise, and is attached to requests through
 * ExchangeRequest.Context.
 */
namespace GalraNo.Exchange.Client.Request
{
    public class RequestContext
    {
        public string UserId { get; set; }
        public string PracticeId { get; set; }
        public string EnterpriseOid { get; set; }
    }
}

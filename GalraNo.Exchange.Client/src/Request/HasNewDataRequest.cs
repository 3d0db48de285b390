/*
 * Body for the new-data check, with the same fields as ExchangeUrlRequest plus the inherited
 * context.
 */
namespace GalraNo.Exchange.Client.Request
{
    public class HasNewDataRequest : ExchangeRequest
    {
        public string PersonId { get; set; }
        public string MedRecNbr { get; set; }
        public string StartDate { get; set; }
        public bool ExcludeLocalActivity { get; set; }
    }
}

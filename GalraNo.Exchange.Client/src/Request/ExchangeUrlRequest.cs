/*
 * Body posted for URL generation, with the same fields as HasNewDataRequest and StartDate sent as
 * a string.
 */
namespace GalraNo.Exchange.Client.Request
{
    public class ExchangeUrlRequest : ExchangeRequest
    {
        public string PersonId { get; set; }
        public string MedRecNbr { get; set; }
        public string StartDate { get; set; }
        public bool ExcludeLocalActivity { get; set; }
    }
}

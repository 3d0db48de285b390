using System;

namespace GalraNo.Exchange.Client.Request
{
    /// <summary>
    /// Pairs one exchange address with one link request.
    /// </summary>
    public class ExchangeUrlRequestArgs
    {
        /// <summary>
        /// Address, in the form http://host:port, of the exchange being queried
        /// </summary>
        public Uri Address { get; set; }

        /// <summary>
        /// PHI Exchange request
        /// </summary>
        public ExchangeUrlRequest Request { get; set; }
    }
}

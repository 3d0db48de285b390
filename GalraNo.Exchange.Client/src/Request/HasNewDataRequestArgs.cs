using System;

namespace GalraNo.Exchange.Client.Request
{
    /// <summary>
    /// Pairs one exchange address with one new data request.
    /// </summary>
    public class HasNewDataRequestArgs
    {
        /// <summary>
        /// Address, in the form http://host:port, of the exchange being queried
        /// </summary>
        public Uri Address { get; set; }

        /// <summary>
        /// PHI Exchange request
        /// </summary>
        public HasNewDataRequest Request { get; set; }
    }
}

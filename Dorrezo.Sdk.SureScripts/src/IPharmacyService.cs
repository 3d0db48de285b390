using Dorrezo.Sdk.SureScripts.Data;
using System;

namespace Dorrezo.Sdk.SureScripts
{
    /// <summary>
    /// Service Interface for SureScripts Pharmacy Services
    /// </summary>
    public interface IPharmacyService
    {
        /// <summary>
        /// Send refill request to SureScripts network.  
        /// </summary>
        /// <param name="refillReq">A refill request message, received as a prescription.</param>
        /// <returns>SureScripts Receipt. The TransportDetail information will
        /// identify the prescription Pharmacy as the sender and outbound flag will be
        /// true (where all is working as we would hope)</returns>
        Receipt SendRefillRequest(RefillRequest refillReq);

        /// <summary>
        /// The event is raised when a new prescription arrives at the Pharmacy site.
        /// Pending receipt is sent back to Mhr
        /// </summary>
        event EventHandler<PrescriptionEventArgs> IncomingPrescription;

        /// <summary>
        /// The event is raised when a new receipt arrives at the Pharmacy site.
        /// </summary>
        event EventHandler<ReceiptEventArgs> IncomingReceipt;

        /// <summary>
        /// The event is raised when a new refill reponse arrives at the Pharmacy site
        /// Pending receipt is sent back to HQ
        /// </summary>
        event EventHandler<RefillResponseEventArgs> IncomingRefillResponse;
    }
}

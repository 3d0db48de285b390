namespace Dorrezo.Sdk.SureScripts
{
	using System;
	using Dorrezo.Sdk.SureScripts.Data;

	/// <summary>
	/// Service Interface for SureScripts Prescriber Services
	/// </summary>
	public interface IPrescriberService
	{
		/// <summary>
		/// Send a new or changed prescription (any prescription that is not a refill response - that's another method)
		/// </summary>
		/// <param name="prescription">The prescription and all required information</param>
		/// <returns>A receipt for the sending operation</returns>
		Receipt SendPrescription(Prescription prescription);

		/// <summary>
		/// Send a refill response message
		/// </summary>
		/// <param name="refillResponse">The refill response data</param>
		/// <returns>The SureScripts Receipt for sending this refill message</returns>
		Receipt SendRefillResponse(RefillResponse refillResponse);

		/// <summary>
		/// The event is raised when a new refill request arrives at the Prescriber site.
		/// </summary>
		event EventHandler<RefillRequestEventArgs>  IncomingRefillRequest;

		/// <summary>
		/// Handler for incoming SureScripts receipts. SureScripts Pending receipts are repackaged as
		/// discreet refill requests, refill request replies <b>or</b> prescriptions.
		/// </summary>
		event EventHandler<ReceiptEventArgs>  IncomingReceipt;
	}
}

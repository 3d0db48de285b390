using Dorrezo.Sdk.Common;

namespace Dorrezo.Sdk.SureScripts.Data.Internal
{
	/// <summary>
	/// Internal interface for data construction
	/// </summary>
	public interface ITransportDetailInitialize
	{
		/// <summary>
		/// The entity to whom this message is addressed
		/// </summary>
		string To { get; set; }

		/// <summary>
		/// The entity from whom this message is sent
		/// </summary>
		string From { get; set; }

		/// <summary>
		/// The unique transport id for this message
		/// </summary>
		string MessageId { get; set; }

		/// <summary>
		/// A link to between certain messages for messages types such as receipts and refills
		/// </summary>
		string RelatesToMessageId { get; set; }

		/// <summary>
		/// The time when the message was sent by SureScripts
		/// </summary>
		PartialDateTime SentTime { get; set; }
	}
}

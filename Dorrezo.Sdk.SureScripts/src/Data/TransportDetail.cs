using System;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.SureScripts.Data
{
	/// <summary>
	///       A TransportDetail is used by Clients and Connectors as a means for the participants to inform each other
	///       of TransportRelated metadata, and also as a means of tracking the state of a particular message transaction
	///       at different stages of processing by each party involved in a transaction.
	/// </summary>
	[Serializable()]
	public sealed class TransportDetail
	{
		/// <summary>
		/// The parameterless form leaves every field null, and because the properties have no
		/// setters, it stays empty.
		/// </summary>
		public TransportDetail()
		{
		}
		
		/// <summary>
		/// Connector initialize constructor.
		/// </summary>
		public TransportDetail(Dorrezo.Sdk.SureScripts.Data.Internal.ITransportDetailInitialize initialize)
		{
			// This is the only way to fill the fields, which makes the transport detail read-only
			// once the connector has built it. A null initialize throws here.
			_To = initialize.To;
			_From = initialize.From;
			_MessageId = initialize.MessageId;
			_RelatesToMessageId = initialize.RelatesToMessageId;
			_SentTime = initialize.SentTime;
		}
		
		private string _To;

        /// <summary>
        /// The intended recipient of the query.
        /// </summary>
		public string To
		{
			get
			{
				return _To;
			}
		}
		
		private string _From;

        /// <summary>
        /// The originator of the query.
        /// </summary>
		public string From
		{
			get
			{
				return _From;
			}
		}
		
		private string _MessageId;

		public string MessageId
		{
			get
			{
				return _MessageId;
			}
		}
		
		private string _RelatesToMessageId;

        /// <summary>
        /// The message to which this message is related
        /// </summary>
		public string RelatesToMessageId
		{
			get
			{
				return _RelatesToMessageId;
			}
		}
		
		private PartialDateTime _SentTime;

		public PartialDateTime SentTime
		{
			get
			{
				return _SentTime;
			}
		}
	}
}

using System;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Data.Internal;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.SureScripts.Data
{
	/// <summary>
	/// Mesasge base data type
	/// </summary>
	[Serializable()]
	public abstract class Message
	{
		/// <summary>
		/// The base type for messages; the transport detail starts null and must be assigned by the
		/// caller or the connector.
		/// </summary>
		public Message()
		{
		}

		private TransportDetail _TransportDetail;

        /// <summary>
        /// Additional message transport info used by the connector to transport the message and 
        /// update the recipient of incremental state of the message transaction.
        /// </summary>
		public TransportDetail TransportDetail
		{
			get
			{
				return _TransportDetail;
			}
			set
			{
				_TransportDetail = value;
			}
		}
	}
}

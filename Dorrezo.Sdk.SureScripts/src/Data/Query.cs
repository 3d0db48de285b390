using System;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Data.Internal;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.SureScripts.Data
{
	/// <summary>
	/// Query message base data type
	/// </summary>
	[Serializable()]
	public abstract class Query
	{
		/// <summary>
		/// Query and Message each carry their own TransportDetail, so the same transport metadata
		/// is held by both request kinds.
		/// </summary>
		public Query()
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

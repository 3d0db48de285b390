/*
 * Event data carrying one Receipt. Receipt is settable, starts null and is stored without checks,
 * so handlers must allow for null.
 */
using System;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.SureScripts.Data
{
	/// <summary>
	/// Process message event args
	/// </summary>
	[Serializable()]
	public sealed class ReceiptEventArgs : EventArgs
	{
		public ReceiptEventArgs()
		{
		}
		
		private Receipt _Receipt;

		public Receipt Receipt
		{
			get
			{
				return _Receipt;
			}
			set
			{
				_Receipt = value;
			}
		}
	}
}

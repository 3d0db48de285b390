/*
 * Event data carrying a RefillRequest and a ReturnReceipt. Both are settable and start null, so a
 * handler can store a Receipt in ReturnReceipt on the same args object.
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
	public sealed class RefillRequestEventArgs : EventArgs
	{
		public RefillRequestEventArgs()
		{
		}

		private RefillRequest _RefillRequest;

		public RefillRequest RefillRequest
		{
			get
			{
				return _RefillRequest;
			}
			set
			{
				_RefillRequest = value;
			}
		}

		private Receipt _ReturnReceipt;

		public Receipt ReturnReceipt
		{
			get
			{
				return _ReturnReceipt;
			}
			set
			{
				_ReturnReceipt = value;
			}
		}
	}
}

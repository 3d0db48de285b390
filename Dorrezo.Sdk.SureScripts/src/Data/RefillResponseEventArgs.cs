using System;

namespace Dorrezo.Sdk.SureScripts.Data
{
	/// <summary>
	/// The event object for the incoming refill response event raised by the repository.
	/// </summary>
	[Serializable()]
	public sealed class RefillResponseEventArgs : EventArgs
	{
		/// <summary>
		/// Both fields start null; the repository that raises the event fills them in before
		/// handlers see them.
		/// </summary>
		private RefillResponse      _RefillResponse;
        private Receipt _ReturnReceipt;

        /// <summary>
		/// Initializes a new instance of the RefillResponseEventArgs class
		/// </summary>
		public RefillResponseEventArgs()	
		{
			// empty
		}

		/// <summary>
		/// Gets and sets the refill response
		/// </summary>
		public RefillResponse RefillResponse
		{
			get { return _RefillResponse; }
			set { _RefillResponse = value; }
		}


		/// <summary>
		/// Gets and sets the return receipt, this should be sent back to the source end point.
		/// </summary>
        public Receipt ReturnReceipt
		{
            // Null until set; when present it is the receipt handlers send back to the source end
            // point.
            get { return _ReturnReceipt; }
            set { _ReturnReceipt = value; }
		}
	}
}

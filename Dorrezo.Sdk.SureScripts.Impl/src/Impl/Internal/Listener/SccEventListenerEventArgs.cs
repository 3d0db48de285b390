using System;


namespace Dorrezo.Sdk.SureScripts.Impl.Internal.Listener
{
    /// <summary>
    /// Event listener event argument class
    /// </summary>
    internal class SccEventListenerEventArgs : EventArgs
    {
        #region Fields

        /// <summary>
        /// Set once by the constructor and exposed read-only, so each handler sees the same
        /// received message.
        /// </summary>
        private object _Message;
        private bool _Handled;
        private Dorrezo.Sdk.SureScripts.Data.Receipt _ReturnedReceipt;

        #endregion

        #region Properties

        /// <summary>
        /// Message received
        /// </summary>
        public object Message
        {
            get { return _Message; }
        }


        /// <summary>
        /// True, if registered service handled the notification.
        /// </summary>
        public bool Handled
        {
            get { return _Handled; }
            set { _Handled = value; }
        }

        #endregion

        #region Constructors

        /// <summary>
        /// The message is stored as given; a null message is accepted.
        /// </summary>
        public SccEventListenerEventArgs(object message)
        {
            _Message = message;
        }

		#endregion

		/// <summary>
		/// Receipt to return
		/// </summary>
		public Data.Receipt ReturnedReceipt
		{
			// Receipt a handler may supply in reply to the notification; it stays null until a
			// handler sets it.
			get
			{
				return this._ReturnedReceipt;
			}
			set
			{
				this._ReturnedReceipt = value;
			}
		}
    }
}

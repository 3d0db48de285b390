using System;

namespace Dravonix.Symphonia3
{
	/// <summary>
	/// Event arguments associated with MessageFactory events
	/// </summary>
	public sealed class FactoryEventArgs : EventArgs
	{
		#region Constructors

		/// <summary>
		/// Constructor for ParseStarted events
		/// </summary>
		/// <param name="factory"><see cref="MessageFactory"/> object associated with these event arguments</param>
		internal FactoryEventArgs(MessageFactory factory)
		{
			// Only factory is set; Message, OriginalMessage and Error stay null.
			this.factory = factory;
		}

		/// <summary>
		/// Constructor for ParseSucceeded events
		/// </summary>
		/// <param name="factory"><see cref="MessageFactory"/> object associated with these event arguments</param>
		/// <param name="msg">Parsed <see cref="Doc">S3 document</see> associated with this event</param>
		internal  FactoryEventArgs(MessageFactory factory, Dravonix.Symphonia3.IMessageElement msg) 
		{
			// OriginalMessage and Error stay null for this kind of event.
			this.factory = factory;
			this.message	= msg;
		}

		/// <summary>
		/// Constructor for ParseFailed events
		/// </summary>
		/// <param name="factory"><see cref="MessageFactory"/> object associated with these event arguments</param>
		/// <param name="objMessage">(Possibly partially parsed) X12 document</param>
		/// <param name="ex">Parsing exception associated with the failed parse attempt</param>
		internal FactoryEventArgs(MessageFactory factory, object objMessage, ParseFailedException ex) 
		{
			// Message stays null for failure events; objMessage may be only partly parsed.
			this.factory		= factory;
			this.objMessage		= objMessage;
			this.ex				= ex;
		}

		#endregion

		#region Data


		/// <summary>
		/// The MessageFactory object that generated these event arguments
		/// </summary>
		public MessageFactory Factory
		{
			get { return factory; }
		}

		/// <summary>
		/// For ParseSucceeded events, this property contains the parsed document
		/// </summary>
		public IMessageElement Message
		{
			get { return message; }
		}

		/// <summary>
		/// For ParseFailed events, this is the partially parsed document in which the error occurred.
		/// </summary>
		public object OriginalMessage
		{
			get { return objMessage; }
		}

		/// <summary>
		/// For ParseFailed events, this is the exception object associated with the failed parse attempt
		/// </summary>
		public ParseFailedException Error
		{
			get { return ex; }
		}

		#endregion
		#region Data

		private MessageFactory factory;
		private IMessageElement message;
		private object objMessage;
		private ParseFailedException ex;

		#endregion
	}

}

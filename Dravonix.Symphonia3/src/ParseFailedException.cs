namespace Dravonix.Symphonia3 {
	using System;
	using System.Runtime.Serialization;

	/// <summary>This exception is thrown on a parse failure</summary>
	[Serializable]
	public sealed class ParseFailedException : ApplicationException, ISerializable {
		/// <summary>The factory instance that the exception occurred in - if user only gets the exception and not the factory, they might still want to finish parsing</summary>
		private MessageFactory factory;

		/// <summary>The message that failed - maybe we could salvage it some how if we really need to</summary>
		private object message;

		/// <summary>Sometimes useful for debugging, gives access to factory that threw this exception</summary>
		public MessageFactory Factory {
			get {
				return factory;
			}
		}

		/// <summary>Sometimes useful for debugging, sets the factory object that throws this exception</summary>
		internal void SetFactory( MessageFactory factory ) {
			this.factory = factory;
		}
		
		/// <summary>The message that failed</summary>
		public object FailedMessage {
			get {
				return message;
			}
		}
		
		/// <summary>The message that failed</summary>
		internal void SetMessage( object message ) {
			this.message = message;
		}
		
		/// <summary>Constructor</summary>
		internal ParseFailedException() {
		}
		
		/// <summary>Constructor</summary>
		internal ParseFailedException( string description ) : base( description ) {
		}
		
		/// <summary>Constructor</summary>
		internal ParseFailedException( string description, System.Exception innerException ) : base( description, innerException ) {
		}

		/// <summary>Constructor</summary>
		internal ParseFailedException( string description, System.Exception innerException, MessageFactory factory, object message ) : base( description, innerException ) {
			// Storing the factory lets a catcher keep parsing with it even when holding only the
			// exception.
			this.factory = factory;
			this.message = message;
		}
		
		/// <summary>Serialization constructor</summary>
		private ParseFailedException( System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context ) : base( info, context ) {
			// Key names here must match those written in GetObjectData or deserialization fails to
			// find the values.
			factory = (MessageFactory) info.GetValue( "MessageFactory", typeof( MessageFactory ) );
			message = info.GetValue( "FailedMessage", typeof( object ) );
		}
		
		/// <summary>Add exception fields to serialization data</summary>
		[System.Security.Permissions.SecurityPermission( System.Security.Permissions.SecurityAction.Demand, SerializationFormatter = true )]
		public override void GetObjectData( SerializationInfo info, StreamingContext context ) {
			base.GetObjectData( info, context );
			// The factory and message are serialized with the exception, so both must be
			// serializable for the exception to cross a serialization boundary.
			info.AddValue( "MessageFactory", factory );
			info.AddValue( "FailedMessage", message );
		}
	} // class ParseFailedException
} // namespace Dravonix.Symphonia3

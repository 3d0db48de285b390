namespace Dravonix.Symphonia3.Static {
	using System.IO;
	using System.Runtime.CompilerServices;

	using Dravonix.Symphonia3;
	using Dravonix.Symphonia3.MetaElements;

	/// <summary>Base class for input string parsers</summary>
	public abstract class InputParserBase {
		/// <summary>The message factory that actually performs the parse</summary>
		protected MessageFactory factory;
		
		/// <summary>Constructor</summary>
		protected InputParserBase() {
			// The factory is created and its three events are hooked once per parser, so every
			// parse on this instance raises events through this object.
			factory = new MessageFactory();
			factory.ParseComplete += new MessageFactory.MessageFactoryEventHandler( factory_ParseComplete );
			factory.CreatedMessage += new MessageFactory.MessageFactoryEventHandler( factory_CreatedMessage );
			factory.ParseFailed += new MessageFactory.MessageFactoryEventHandler( factory_ParseFailed );
		}
		
		/// <summary>Method body has to wrap the message in a strongly-typed class</summary>
		protected abstract IMessage WrapMessage( IMessageElement msg );

		/// <summary>Method body has to wrap the message in a strongly-typed class</summary>
		public delegate IMessage CreateWrapperMessage( IMessageElement msg );

		/// <summary>Parse an input message</summary>
		public IMessage Parse( string msg ) {
			// Every parse and create result goes through WrapMessage, so a subclass decides the
			// strongly-typed wrapper returned for each overload.
			return WrapMessage( factory.Parse( msg ) );
		}

		/// <summary>Parse an input message</summary>
		public IMessage Parse( string msg, MessageFactory.ParserCallback parserCallback ) {
			return WrapMessage( factory.Parse( msg, parserCallback ) );
		}

		/// <summary>Parse an input message</summary>
		public IMessage Parse( TextReader stream ) {
			return WrapMessage( factory.Parse( stream ) );
		}

		/// <summary>Parse an input message</summary>
		public IMessage Parse( TextReader stream, MessageFactory.ParserCallback parserCallback ) {
			return WrapMessage( factory.Parse( stream, parserCallback ) );
		}

		/// <summary>Parse an input message</summary>
		public IMessage Parse( Stream stream ) {
			return WrapMessage( factory.Parse( stream ) );
		}

		/// <summary>Parse an input message</summary>
		public IMessage Parse( Stream stream, MessageFactory.ParserCallback parserCallback ) {
			return WrapMessage( factory.Parse( stream, parserCallback ) );
		}

		/// <summary>Create a blank, empty output message using the syntax rules from the XML meta data</summary>
		public IMessage CreateMessage( string msg ) {
			return WrapMessage( factory.CreateMessage( msg ) );
		}

		/// <summary>An object you can use to inspect the XML meta data that defines this parser.</summary>
		public IMetaViewer MetaViewer {
			get {
				return factory.MetaViewer;
			}
		}

		/// <summary>Set a parser option</summary>
		public void SetOption( string name, object value ) {
			factory.SetOption( name, value );
		}

		/// <summary>Get a parser option</summary>
		public object GetOption( string name ) {
			return factory.GetOption( name );
		}

		/// <summary>Get a parser attribute</summary>
		public string GetUserData( string key ) {
			return factory.GetUserData( key );
		}

		/// <summary>The ParseComplete event is fired after a message is parsed</summary>
		public event MessageFactory.MessageFactoryEventHandler ParseComplete {
			// Synchronized accessors lock on this instance, so adding and removing handlers from
			// several threads does not lose subscriptions.
			[MethodImpl( MethodImplOptions.Synchronized )]
			add { this.parseComplete += value; }
			[MethodImpl( MethodImplOptions.Synchronized )]
			remove { this.parseComplete -= value; }
		}

		/// <summary>The CreatedMessage event is fired after a message is created from XML meta data rather than parsed</summary>
		public event MessageFactory.MessageFactoryEventHandler CreatedMessage {
			[MethodImpl( MethodImplOptions.Synchronized )]
			add { this.createdMessage += value; }
			[MethodImpl( MethodImplOptions.Synchronized )]
			remove { this.createdMessage -= value; }
		}

		/// <summary>The ParseFailed event is fired after a message fails to parse and no exception handler catches it</summary>
		public event MessageFactory.MessageFactoryEventHandler ParseFailed {
			[MethodImpl( MethodImplOptions.Synchronized )]
			add { this.parseFailed += value; }
			[MethodImpl( MethodImplOptions.Synchronized )]
			remove { this.parseFailed -= value; }
		}
		
		/// <summary>Re-fire events to this class</summary>
		private void factory_ParseComplete( object sender, FactoryEventArgs e ) {
			OnParseComplete( e );
		}
		
		/// <summary>Re-fire events to this class</summary>
		private void factory_CreatedMessage( object sender, FactoryEventArgs e ) {
			OnCreatedMessage( e );
		}
		
		/// <summary>Re-fire events to this class</summary>
		private void factory_ParseFailed( object sender, FactoryEventArgs e ) {
			OnParseFailed( e );
		}
		
		/// <summary>Fire the factory events</summary>
		private void OnParseComplete( FactoryEventArgs e ) {
			// With no subscribers the delegate field is null, so the check avoids a
			// NullReferenceException; the field is read twice, so a handler removed on another
			// thread between the reads could still race.
			if( parseComplete != null ) {
				parseComplete( this, e );
			}
		}
		
		/// <summary>Fire the factory events</summary>
		private void OnCreatedMessage( FactoryEventArgs e ) {
			if( createdMessage != null ) {
				createdMessage( this, e );
			}
		}
		
		/// <summary>Fire the factory events</summary>
		private void OnParseFailed( FactoryEventArgs e ) {
			if( parseFailed != null ) {
				parseFailed( this, e );
			}
		}
		/// <summary>
		/// Backing delegates for the custom event accessors above; they stay null until the first
		/// handler is added.
		/// </summary>
		private MessageFactory.MessageFactoryEventHandler parseComplete;
		private MessageFactory.MessageFactoryEventHandler createdMessage;
		private MessageFactory.MessageFactoryEventHandler parseFailed;
	}
} // namespace Dravonix.Symphonia3.Static

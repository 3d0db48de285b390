/*
 * Public entry point that checks the license when constructed, loads a message definition into a
 * MessageWarehouseDefn, then creates empty messages by name or parses flat wire text into message
 * elements. Creating, parsing and reading user data all require a loaded definition and throw
 * InvalidOperationException without one, while options pass straight through. Parse failures from
 * every input kind end up as a ParseFailedException carrying the factory and the input, which is
 * reported to ParseFailed subscribers before being thrown. Successful loads, creations and parses
 * each raise their own event. Handlers live in private delegate fields whose add and remove
 * accessors lock on the factory.
 */
using System;
using System.IO;
using System.Reflection;
using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.Parser;
using Dravonix.Symphonia3.MetaElements;
using Dravonix.Symphonia3.MessageComponents;
using Dravonix.Symphonia3.License;

namespace Dravonix.Symphonia3
{
	public sealed class MessageFactory : MarshalByRefObject
	{
		private const int g_nSymMajorVer	= 3;
		private const int g_nSymMinorVer		= 8;
		private const int g_nMapperMajorVer	= 3;
		private const int g_nMapperMinorVer	= 8;

		private MessageWarehouseDefn		m_warehouse;

		public IMetaViewer	MetaViewer { get { return m_warehouse.MetaViewer; } }

		public bool IsDefinitionLoaded { get { return m_warehouse.IsDefinitionLoaded; } }

		/// <summary>
		/// The license check uses the major and minor version of the assembly that holds this
		/// class. Any failure other than InvalidKeyException is wrapped in one, so callers see a
		/// single exception type. The warehouse is created only after the check passes.
		/// </summary>
		public MessageFactory() {
			try {
                System.Reflection.Assembly	assembly	= this.GetType().Assembly;
                AssemblyName				assemblyName = assembly.GetName();
                ThiefProof.CheckSymphoniaLicense(	assemblyName.Version.Major, 
                                                    assemblyName.Version.Minor);
			}
			catch (InvalidKeyException	e) {
				throw e;
			}
			catch (Exception e) {
				throw new InvalidKeyException("An unknown error occurred while checking the Symphonia license", e);
			}

			m_warehouse = new MessageWarehouseDefn();
		}


		/// <summary>
		/// LoadComplete is raised only after the warehouse load returns; if it throws, no event is
		/// raised.
		/// </summary>
		public void		LoadDefinition(string filename) {
			m_warehouse.Load(filename);
			OnLoadComplete();
		}

		public void		LoadDefinition(FileInfo file) {
			m_warehouse.Load(file);
			OnLoadComplete();
		}

		public void		LoadDefinition(Stream stream) {
			m_warehouse.Load(stream);
			OnLoadComplete();
		}

		/// <summary>
		/// Accepts either a bare message name, searched across all message sets, or a set name and
		/// message name joined by '/' or '.'. The split is made at the earliest of the two
		/// characters: for "A.B/C", msgPos is 3 and setPos is 1, so pos is 1, giving set "A" and
		/// message "B/C". All comparisons ignore case.
		/// </summary>
		public IMessageElement		CreateMessage(string messageType) {
			if (messageType == null)
				throw new ArgumentNullException("messageType", "messageType is null");

            MessageImpl message = null;
            if (m_warehouse.IsDefinitionLoaded) {

				int msgPos			= messageType.IndexOf('/');
				int setPos			= messageType.IndexOf('.');
				int pos				= -1;

				if (msgPos == -1 ) {
					pos = setPos;
				}
				else if ( setPos == -1 ) {
					pos = msgPos;
				}
				else {
					pos = Math.Min(msgPos, setPos);
				}

                if ( pos == -1 ) {
                    // The break leaves only the inner loop; the message == null condition is what
                    // stops the outer loop once a match is found.
                    for (int j = 0; j < m_warehouse.messageSets.Length && message == null; j++) {
                        for (int i = 0; i < m_warehouse.messageSets[j].messages.Length && message == null; i++) {
                            if (m_warehouse.messageSets[j].messages[i].name.ToUpper().Equals(messageType.ToUpper())) {                            
                                message = new MessageImpl(m_warehouse.messageSets[j].messages[i]);				
                                break;
                            }
                        }
                    }
                }
                else {
                    string setName = messageType.Substring(0, pos).ToUpper();
                    string msgName = messageType.Substring(pos + 1).ToUpper();

                    int setIdx = 0;
                    for ( ; setIdx < m_warehouse.messageSets.Length; setIdx++ ) {
                        if ( m_warehouse.messageSets[setIdx].name.ToUpper().Equals(setName) ) {
                            break;
                        }
                    }

                    // An unknown set name throws here. An unknown message name falls through to
                    // the ArgumentException below.
                    if ( setIdx == m_warehouse.messageSets.Length )
                        throw new ArgumentException("The messageset " + setName + 
                            " could not be found in the loaded message definition");

                    for (int i = 0; i < m_warehouse.messageSets[setIdx].messages.Length && message == null; i++) {
                        if (m_warehouse.messageSets[setIdx].messages[i].name.ToUpper().Equals(msgName)) {                
                            message = new MessageImpl(m_warehouse.messageSets[setIdx].messages[i]);				
                            break;
                        }
                    }
                }
            }
            else {
                throw new InvalidOperationException("There is no message definition loaded");
            }

			if (message != null) {
				// The message is marked as created before CreatedMessage handlers run, so they
				// already see it marked.
				message.SetWasCreated();
				OnCreatedMessage(message);
				return message;
			}
			else {
				throw new ArgumentException("The specified message " + messageType + " could not be found in the loaded message definition",
					"messageType");
			}
		}


		public delegate bool			ParserCallback(IMessageElement message);

		public IMessageElement		Parse(string flatwire) {
			return Parse(flatwire, null);
		

		}
		/// <summary>
		/// A null or empty string is rejected before the definition check.
		/// </summary>
		public IMessageElement		Parse(string flatwire, ParserCallback parserCallback)
		{
			if (flatwire == null)
				throw new ArgumentNullException("flatwire", "flatwire is null");

			if( flatwire.Length == 0 )
				throw new ArgumentException("Flatwire string is empty", "flatwire");

			if (!m_warehouse.IsDefinitionLoaded)
				throw new InvalidOperationException("There is no message definition loaded.");

			IParserStream parserStream;
			IMessageElement message;

			try
			{
				parserStream = new StringParserStream(flatwire);

				// A null result from the warehouse counts as a failure and goes through the same
				// failure path as a thrown parse error.
				message = m_warehouse.Parse(parserStream, parserCallback);

				if (message == null) {
					throw new ParseFailedException("Failed to parse message");
				}

				OnParseComplete(message);
				return message;
			}
			catch (ParseFailedException e)
			{
				// An existing ParseFailedException gets the factory and raw text attached, then is
				// rethrown. Any other exception is wrapped with the same data in the block below.
				e.SetFactory(this);
				e.SetMessage(flatwire);
				OnParseFailed(flatwire, e);
				throw e;
			}
			catch (Exception e)
			{
				ParseFailedException	parseFailedException
					= new ParseFailedException("Failed to parse message", e, this, flatwire);
				OnParseFailed(flatwire, parseFailedException);
				throw parseFailedException;
			}
		}

        public IMessageElement      Parse(System.IO.TextReader flatwire) {
            return Parse(flatwire, null);
        }
        /// <summary>
        /// The reader is drained in 61,440-char (60 × 1024) chunks. Once the buffer holds more than
        /// 25 × 1024 × 1024 = 26,214,400 chars, buffering stops and the parser gets the buffered
        /// prefix together with the reader. Smaller inputs are parsed from one string.
        /// </summary>
        public IMessageElement      Parse(System.IO.TextReader flatwire, ParserCallback parserCallback) {
            if ( flatwire == null )
                throw new ArgumentNullException("flatwire", "The flatwire stream to parse is null");

            if (!m_warehouse.IsDefinitionLoaded)
                throw new InvalidOperationException("There is no message definition loaded.");

            try {
                System.Text.StringBuilder   buffer      = new System.Text.StringBuilder();
                char[]                      tempBuffer  = new char[61440]; // 60 Kb temporary buffer
                int                         charsRead   = flatwire.Read(tempBuffer, 0, tempBuffer.Length);

                // read up to 25 Mb of data into a StringBuffer.
                bool    useReader   = false;
                while ( charsRead != 0 ) {
                    buffer.Append(tempBuffer, 0, charsRead);
                    charsRead = flatwire.Read(tempBuffer, 0, tempBuffer.Length);

                    if ( buffer.Length > 25 * 1024 * 1024) {
                        useReader = true;
                        break;
                    }
                }

                // get ride of the large temporary buffer
                tempBuffer = null;

                IParserStream               parserStream = null;

                if ( useReader ) {
                    // StreamParserStream receives both the reader and the text already buffered
                    // from it.
                    parserStream = new StreamParserStream(flatwire, buffer);
                }
                else {
                    parserStream = new StringParserStream(buffer.ToString());
                }

                // clear the buffer for some garbage collection love
                buffer = null;

                IMessageElement message = m_warehouse.Parse(parserStream, parserCallback);

                if (message == null) {
                    throw new ParseFailedException("Failed to parse message");
                }

                OnParseComplete(message);
                return message;
            }
            catch (ParseFailedException e) {
                e.SetFactory(this);
                // The TextReader itself, not its text, is attached to the exception and passed to
                // ParseFailed handlers.
                e.SetMessage(flatwire);
                OnParseFailed(flatwire, e);
                throw e;
            }
            catch (Exception e) {
                ParseFailedException	parseFailedException = new ParseFailedException("Failed to parse message",
                                                                                            e, this, flatwire);
                OnParseFailed(flatwire, parseFailedException);
                throw parseFailedException;
            }
        }

        /// <summary>
        /// Both Stream overloads wrap the stream in a StreamReader with its default encoding and
        /// delegate to the TextReader parse.
        /// </summary>
        public IMessageElement      Parse(Stream flatwire) {
            return Parse(new System.IO.StreamReader(flatwire), null);
        }

        public IMessageElement      Parse(Stream flatwire, ParserCallback parserCallback) {
            return Parse(new System.IO.StreamReader(flatwire), parserCallback);
        }


		/// <summary>
		/// Fails with InvalidOperationException when no definition is loaded; the key lookup itself
		/// is done by the warehouse.
		/// </summary>
		public string		GetUserData(string  key)
		{
			if (m_warehouse.IsDefinitionLoaded) 
				return m_warehouse.GetUserData(key);
			else
				throw new InvalidOperationException("There is no message definition loaded");
		}

		/// <summary>
		/// Options pass straight to the warehouse with no loaded-definition check.
		/// </summary>
		public void SetOption(string name, object value) {
			m_warehouse.SetOption(name, value);
		}
		public object GetOption(string name) {
			return m_warehouse.GetOption(name);
		}


		// Event System
		public delegate void	MessageFactoryEventHandler(object sender, FactoryEventArgs e);

		/// <summary>
		/// Each event's subscribers are combined into one of these delegates; null means no
		/// subscribers.
		/// </summary>
		private MessageFactoryEventHandler	parseCompleteHandler;
		private MessageFactoryEventHandler	createdMessageHandler;
		private MessageFactoryEventHandler	loadCompleteHandler;
		private MessageFactoryEventHandler	parseFailedHandler;

		public event	MessageFactoryEventHandler	ParseComplete
		{
			add
			{
                // Locking on the factory serializes changes to the delegate fields across threads.
                lock (this) {
                    parseCompleteHandler += value;
                }
			}
			remove
			{
                lock (this) {
                    parseCompleteHandler -= value;
                }
			}
		}

		private void	OnParseComplete(IMessageElement msg)
		{
			// define here to handle multithreading
			MessageFactoryEventHandler handler = parseCompleteHandler;
			// Checking and invoking the local copy means a concurrent remove cannot make the
			// delegate null between the check and the call.
			if (handler != null)
				handler(this, new FactoryEventArgs(this, msg));
		}

		public event	MessageFactoryEventHandler	CreatedMessage
		{
			add
			{
                lock( this ) {
                    createdMessageHandler += value;
                }
			}
			remove
			{
                lock (this) {
                    createdMessageHandler -= value;
                }
			}
		}

		private void	OnCreatedMessage(IMessageElement msg)
		{
			// define here to handle multithreading
			MessageFactoryEventHandler handler = createdMessageHandler;
			if (handler != null)
				handler(this, new FactoryEventArgs(this, msg));
		}

		public event	MessageFactoryEventHandler	LoadComplete
		{
			add
			{
                lock (this) {
                    loadCompleteHandler += value;
                }
			}
			remove
			{
                lock (this) {
                    loadCompleteHandler -= value;
                }
			}
		}

		private void	OnLoadComplete()
		{
			// define here to handle multithreading
			MessageFactoryEventHandler handler = loadCompleteHandler;
			if (handler != null)
				handler(this, new FactoryEventArgs(this));
		}

		public event	MessageFactoryEventHandler	ParseFailed
		{
			add
			{
                lock (this) {
                    parseFailedHandler += value;
                }
			}
			remove
			{
                lock (this) {
                    parseFailedHandler -= value;
                }
			}
		}

		/// <summary>
		/// objMessage is the raw string or the TextReader, depending on which Parse overload
		/// failed.
		/// </summary>
		private void	OnParseFailed(object objMessage, ParseFailedException e)
		{
			// define here to handle multithreading
			MessageFactoryEventHandler handler = parseFailedHandler;
			if (handler != null)
				handler(this, new FactoryEventArgs(this, objMessage, e));
		}
	}
}

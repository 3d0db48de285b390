namespace Dravonix.Symphonia3.Definition {
	using System;
	using System.IO;
	using System.Collections;
	using Dravonix.Symphonia3.MessageComponents;
	using Dravonix.Symphonia3.Parser;
	using Dravonix.Symphonia3.Serialization;
	using Dravonix.Symphonia3.MetaElements;
	using Dravonix.Symphonia3.MessageComponents.Generic;
	using Dravonix.Utils;
	
	internal sealed class MessageWarehouseDefn
	{
        #region Declarations;

        /// <summary>
        /// The version number of PCF files that can currently be loaded.
        /// </summary>
        private static readonly int s_pcfVersion = 883;

        /// <summary>
        /// The identifier for PCF files that are version 0.97 and beyond.
        /// </summary>
        private static readonly string s_sPcfFile = "PCFFILE";

        #endregion

        #region Fields

        internal MessageSetDefn[] messageSets;

		private bool m_bCacheOn;

        /// <summary>
        /// An instance of <see cref="Dravonix.Symphonia3.MetaElements.MetaViewerImpl"/> that will be created
        /// to expose this Message Warehouse Definition as a warehouse of message sets
        /// </summary>
        private MetaViewerImpl m_metaviewer;

        /// <summary>
        /// A map of primitive type ids to the <see cref="Dravonix.Symphonia3.Definition.PrimitiveType"/>
        /// </summary>
        internal Hashtable m_mapPrimitiveTypes;

        /// <summary>
        /// A map of array type ids to the <see cref="Dravonix.Symphonia3.Definition.ArrayType"/>
        /// </summary>
        internal Hashtable m_mapArrayTypes;

		/// <summary>
		/// Flags whether any messages in this warehouse have variable fields
		/// </summary>
		internal bool m_bHasVariableFields;

        private bool m_bCreateGenericMessages = false;

        /// <summary>
        /// If true, no generic segments are produced for data that matches no segment definition.
        /// </summary>
        private bool ignoreGenericSegments = false;

        /// <summary>
        /// Flags when parsing.
        /// </summary>
        private MessageFactoryFlags m_flags = MessageFactoryFlags.None;
		
		private string[] m_userDataKeys = null;
		private Hashtable mapUserData = null;

        /// <summary>
        /// When true, field length restrictions will be truncated instead of causing validation errors when too long
        /// </summary>
        private bool truncateFieldsToMaxLength = false;

        /// <summary>
		/// ON : In Symphonia 3.7, messages will not be regenerated if they are considered unchanged.
        /// To detect changes, MirroredMessageElement's UserModified flag is used and clients must
        /// recalculate the flag after every modification.  The clients must ensure that the flag is set to false right after
        /// the message is parsed.   
        /// OFF : Default. Mirrored message segments are always regenerated (warehouse behavior prior to Symphonia 3.7)
        /// </summary>
		private bool minimizeChanges = false;

		/// <summary>
		/// Value of the force count update option.
		/// </summary>
		private bool forceCountUpdate = false;

		/// <summary>
		/// A map of option URIs (without query) to their get and set handlers.
		/// </summary>
		private Hashtable m_optionHandlers;

		/// <summary>
		/// Value of the option that replaces CRLF with the segment separator.
		/// </summary>
		private bool replaceCRLFWithSegmentSeparator;

        #endregion

        #region Constructor(s)
		/// <summary>
		/// CONSTRUCTOR
		/// </summary>
		internal MessageWarehouseDefn()
		{
			messageSets = null;
            m_bCacheOn = false;
            m_bCreateGenericMessages = false;
			m_mapPrimitiveTypes = null;
			m_mapArrayTypes = null;
			m_userDataKeys = null;
			mapUserData = null;
			m_bHasVariableFields = false;
            m_flags = MessageFactoryFlags.None;
			m_optionHandlers = new Hashtable();
			// Keys are option URIs with any query removed. The validationErrorSeverity key keeps
			// its trailing '?' because UriWithoutQuery keeps it. The three flag options share one
			// handler, which reads the flag name from the last path segment.
			m_optionHandlers["http://www.symphonia3.com/edi/cacheSegmentCount"] =         new OptionHandlers(new GetOptionHandler(GetCacheSegmentCount), new SetOptionHandler(SetCacheSegmentCount));
			m_optionHandlers["http://www.symphonia3.com/edi/replaceCRLFWithSegmentSeparator"] = new OptionHandlers(new GetOptionHandler(GetReplaceCrlfWithSegmentSeparator), new SetOptionHandler(SetReplaceCrlfWithSegmentSeparator));
			m_optionHandlers["http://www.symphonia3.com/edi/validationErrorSeverity?"] = new OptionHandlers(new GetOptionHandler(GetValidationErrorSeverity), new SetOptionHandler(SetValidationErrorSeverity));
			m_optionHandlers["http://www.symphonia3.com/edi/cacheValidationErrors"] = new OptionHandlers(new GetOptionHandler(GetCacheValidationErrorsOption), new SetOptionHandler(SetCacheValidationErrorsOption));
            m_optionHandlers["http://www.symphonia3.com/edi/createGenericMessages"] = new OptionHandlers(new GetOptionHandler(GetCreateGenericMessages), new SetOptionHandler(SetCreateGenericMessages));
            m_optionHandlers["http://www.symphonia3.com/edi/truncateFieldsToMaxLength"] = new OptionHandlers(new GetOptionHandler(GetTruncateFieldsToMaxLength), new SetOptionHandler(SetTruncateFieldsToMaxLength));
			m_optionHandlers["http://www.symphonia3.com/edi/minimizeChanges"] = new OptionHandlers(new GetOptionHandler(GetMinimizeChanges), new SetOptionHandler(SetMinimizeChanges));
			m_optionHandlers["http://www.symphonia3.com/edi/forceCountUpdate"] = new OptionHandlers(new GetOptionHandler(GetForceCountUpdate), new SetOptionHandler(SetForceCountUpdate));
			m_optionHandlers["http://www.symphonia3.com/edi/ignoreGenericSegments"] = new OptionHandlers(new GetOptionHandler(GetIgnoreGenericSegments), new SetOptionHandler(SetIgnoreGenericSegments));

			OptionHandlers flagHandler = new OptionHandlers(new GetOptionHandler(GetFlagOption), new SetOptionHandler(SetFlagOption));
			m_optionHandlers["http://www.symphonia3.com/edi/outputDefaultValuesForOptionalFields"] = flagHandler;
			m_optionHandlers["http://www.symphonia3.com/edi/syntaxRulesSetRequiredFlagOnOutput"] = flagHandler;
			m_optionHandlers["http://www.symphonia3.com/edi/ignoreDefaultValuesCountingFieldsValidationEquationsOnOutput"] = flagHandler;

		}

        #endregion

        #region Properties
		/// <summary>
		/// the number of segments to cache in serialization and deserialization,
		/// final access for per-message configurable caching, values of 0 will use the default
		/// </summary>
		internal int CacheSegmentSize { get { return cacheSegmentSize; } }
		private int cacheSegmentSize = SegmentSerializer.DEFAULT_CACHE_SEGMENT_COUNT;

		/// <summary>
		/// Is field truncation enabled.
		/// </summary>
        internal bool TruncateFieldsToMaxLength { get { return truncateFieldsToMaxLength; } }

		/// <summary>
		/// If false, mirrored message elements may be regenerated even if they are marked as unmodified.
		/// </summary>
        internal bool MinimizeChanges { get { return minimizeChanges; } }

		/// <summary>
		/// Value of the force count update option.
		/// </summary>
        internal bool ForceCountUpdate { get { return forceCountUpdate; } }

        internal bool ReplaceCRLFWithSegmentSeparator { get { return replaceCRLFWithSegmentSeparator; } }

		/// <summary>
		/// Gets an implementation of the <see cref="Dravonix.Symphonia3.MetaElements.IMetaViewer"/>
		/// that allows this Message Warehouse Definition to be exposed as a warehouse of message sets.
		/// </summary>
		internal IMetaViewer MetaViewer { get {
			// Created lazily under the instance lock so that only one viewer is ever built. Load
			// uses it as well, while already holding the same lock.
			lock(this) {
				if (m_metaviewer == null) {
					m_metaviewer = new MetaViewerImpl(this);
				}
				return m_metaviewer;
			}
		}}

        /// <summary>
        /// Gets a boolean value indicating whether or not this message warehouse is caching message 
        /// validation errors that occur while mirrored message segments are being mirrored and updated.
        /// The default value of this property is false.
        /// </summary>
        internal bool ValidationCachingEnabled { get { return m_bCacheOn; } set { m_bCacheOn = value; } }

        /// <summary>
        /// Gets a boolean value indicating if the message definition
        /// has been loaded for these warehouse.
        /// </summary>
        internal bool IsDefinitionLoaded { get { return (messageSets != null); } }

        /// <summary>
        /// Gets or Sets a boolean value indicating if this warehouse should create
        /// generic messages for message sets that can't be parsed. If true, the parser will output 
        /// generic messages for those message sets. If false, the parser will throw an exception
        /// if a message set can't be parsed.
        /// </summary>
        internal bool CreateGenericMessages 
        {
            get { return m_bCreateGenericMessages; }
            set { m_bCreateGenericMessages = value; }
        }

        /// <summary>
        /// Get or set the bit mask of any flags.
        /// </summary>
        internal MessageFactoryFlags Flags {
            get {
                lock(this) {
                    return m_flags;
                }
            }
            set {
                lock(this) {
                    m_flags = value;
                }
            }
        }

        /// <summary>
        /// Gets a boolean indicating if optional fields that are marked with
        /// null values will be initialized with their specified default value
        /// in the absence of a specified value.
        /// </summary>
        internal bool OutputDefaultValuesForOptionalFields {
            get { return (m_flags & MessageFactoryFlags.OutputDefaultValuesForOptionalFields) != 0; }
        }

        /// <summary>
        /// Gets a boolean indicating if the syntax rules should have 
        /// altered the required flags.
        /// </summary>
        internal bool UseSyntaxRulesForSettingRequiredFlag {
            get { return (m_flags & MessageFactoryFlags.SyntaxRulesSetRequiredFlagOnOutput) != 0; }
        }

        /// <summary>
        /// Gets a boolean indicating if the default values should be ignored
        /// for counting fields and the or validation equations.
        /// </summary>
        internal bool IgnoringDefaultValuesCountFieldsValEqns {
            get { return (m_flags & MessageFactoryFlags.IgnoreDefaultValuesCountingFieldsValidationEquationsOnOutput) != 0; }
        }

        #endregion

        #region Methods

        #region Load Methods

        /// <summary>
        /// Loads this Message Warehouse Definition from the specified PCF definition stream.
        /// </summary>
        /// <param name="stream"></param>
        private void Load(DefinitionStream stream) {
            lock(this) {
                try {
                    // The version is checked against both ends of the supported range, 512 to 883.
                    // Each later block below reads a section only from the version that added it,
                    // so the order of reads must follow the file layout.
                    int version = stream.ReadInt();
                    if (version > s_pcfVersion) {
                        throw new InvalidFileException("The PCF is newer than this version of Symphonia");
                    }
                    if(version < 512) {
                        throw new InvalidFileException("Invalid version number in PCF");
                    }

                    if(version >= 866) {
                        string str = stream.ReadString();
                        if( !str.Equals(s_sPcfFile)) {
                            throw new InvalidFileException("Corrupt PCF: Header is invalid");
                        }
                    }

					if(version >= 853) {
						int iNumPrimitives = stream.ReadInt();
						if(iNumPrimitives>0) {
							m_mapPrimitiveTypes = new Hashtable();
							for(int i=0; i<iNumPrimitives; ++i) {
								PrimitiveType p = new PrimitiveType();
								p.Load(stream, version);
								m_mapPrimitiveTypes[p.ID] = p;
							}
						}
						
						int iNumArrays = stream.ReadInt();
						if(iNumArrays>0) {
							m_mapArrayTypes = new Hashtable();
							for(int i=0; i<iNumArrays; ++i) {
								ArrayType a = new ArrayType();
								a.Load(stream, this);
								m_mapArrayTypes[a.ID] = a;
							}
						}
					}

					if(version >= 854) {
						m_bHasVariableFields = stream.ReadBoolean();
					}

					if(version >= 855) {
						int iUserDataKeysNumber = stream.ReadSmallInt();
						if(iUserDataKeysNumber > 0) {
							m_userDataKeys = new string[iUserDataKeysNumber];
							for(int i=0; i<iUserDataKeysNumber; ++i) {
								m_userDataKeys[i] = stream.ReadWideString();
							}
						}

						int iNumUserData = stream.ReadSmallInt();
						if(iNumUserData > 0) {
							mapUserData = new Hashtable(iNumUserData);
							for(int i=0; i<iNumUserData; ++i) {
								int key = stream.ReadSmallInt();
								string val = stream.ReadWideString();
								mapUserData[key] = val;
							}
						}
					}

                    // Files older than 880 store no flags, so any flags set before Load are reset
                    // to None.
                    if (version >= 880) {
                        m_flags = (MessageFactoryFlags)stream.ReadInt();
                    } else {
                        m_flags = MessageFactoryFlags.None;
                    }

                    int nSets = stream.ReadInt();
                    ArrayList messageList = new ArrayList();
                    messageSets = new MessageSetDefn[nSets];
                    for(int set=0; set<messageSets.Length; ++set) {
                        messageSets[set] = new MessageSetDefn();
                        messageSets[set].Load(this, stream, version, messageList);
                    }

                    //
                    //  if there is more than one message set in the Schema, check which message segments correspond
                    //  to a message set and attach the MessageSetDefinition to their items. This is used later
                    //  for mapping message sets to message segments.
                    //
                    if(messageSets.Length > 1) {
                        for(int setIndex = 0; setIndex < messageSets.Length; ++setIndex) {
                            MessageSetDefn set = messageSets[setIndex];
                            for(int msgIndex = 0; msgIndex < set.messages.Length; ++msgIndex) {
                                MessageDefn msg = set.messages[msgIndex];
                                for(int seg=0; seg < msg.items.Length; ++seg){
                                    msg.items[seg].Update(this);
                                }
                            }
                        }
                    }

					//
					// create all of the FSMs
					// 
                    foreach (MessageDefn msg in messageList){
                        msg.GenerateFSM();
					}

					//
					// assign message defn IDs as ordinals to the message sets based on the ordering in
					// messageSets.
					//
					for (int i = 0; i < this.messageSets.Length; i++) {
						this.messageSets[i]._ID = i;
					}

					//
					// attach reference to each MVMessageSetImpl to the MessageSetDefn
					//
					for (int i = 0; i < this.messageSets.Length; i++) {
						this.messageSets[i].InitializeMetaViewer((MVMessageSetImpl) this.MetaViewer.MessageSets[i]);
					}
				}
                catch(InvalidFileException bad_pcf){
                    throw bad_pcf;
                }
				catch(Exception e){
                    throw new InvalidFileException("This is not a valid Parser Control File (PCF)", e);
				}
            }
        }

		/// <summary>
		/// Loads this MessageWarehouseDefn from the specified bin file.
		/// </summary>
		/// <param name="filename">Specifies the path of the bin file to be loaded.</param>
		internal void Load(string filename){
			DefinitionStream file = new DefinitionStream(filename);
			Load(file);
		}

		/// <summary>
		/// Loads this MessageWarehouseDefn from the specified file.
		/// </summary>
		/// <param name="f">Specifies the file to be loaded.</param>
		internal void Load(System.IO.FileInfo f){
			DefinitionStream file = new DefinitionStream(f);
			Load(file);
		}

		/// <summary>
		/// Loads this MessageWarehouseDefn from the specified stream.
		/// </summary>
		/// <param name="i">Specifies the stream from which the deifinition is to be read.</param>
		internal void Load(Stream i){
			DefinitionStream file = new DefinitionStream(i);
			Load(file);
		}

        #endregion

        #region Parse Methods

        /// <summary>
        /// Parses a <see cref="Dravonix.Symphonia3.MessageComponents.MessageImpl"/> or 
        /// <see cref="Dravonix.Symphonia3.MessageComponents.MessageSetImpl"/> from the flatwire stream using specified 
        /// message warehouse defn. 
        /// </summary>
        /// <param name="flatwire">Specifies a flatwire stream of data.</param>
        /// <param name="parserCallback">
        /// Specifies the execute method of a parserCallback delegate.  THis can be null.  It is passed on
        /// to the message set parser.
        /// </param>
        /// <returns>Returns a parsed message (<see cref="Dravonix.Symphonia3.MessageComponents.MessageImpl"/>) 
        /// or Specifies a message set (<see cref="Dravonix.Symphonia3.MessageComponents.MessageSetImpl"/>).
        /// </returns>
        internal IMessageElement Parse(IParserStream flatwire, MessageFactory.ParserCallback parserCallback) {
            // A definition must be loaded first: Load sets messageSets, and an empty set array can
            // parse nothing.
            if(messageSets == null || messageSets.Length == 0) {
                throw new ParseFailedException("There is no message definition loaded");
            }

			PrivateThreadData td = ParseInit(null);

			//	handles the case where we are parsing streams that are made up of multiple
            //	message sets concatenated together.
            if((messageSets[0].separators[0].Type & SeparatorDefn.SeparatorUsage.Initiator) != 0){
                flatwire.SkipOverString(messageSets[0].separators[0].Value);
            }

            ParseFailedException lastEx = null;
			ErrorPosition errorPosition = new ErrorPosition(new SegmentSequencesMap());
            // Each pass tries one message set from the same starting position. A set that fails is
            // added to parsedSets, and the loop ends once every set has been marked.
            do { 
                ParserPosition startPosition = flatwire.Position;
                int old_segcount = td.segcount;
                SaveSeparators saved = new SaveSeparators(this, td);
                QueueEntry entry;
                // Null segments are skipped over until one is found. The loop returns null at end
                // of input, or when a -1 set comes back with no wire. A dropped entry that owned
                // its separators also clears them from td.
                while(true){
                    entry = GetNextSegment(td, flatwire, null, null, null, true, errorPosition);
                    if( entry.segment == null){
                        if(entry.separatorOwner){
                            if(td.separators == entry.separators) {
                                td.separators = null;
                            }
                            entry.separators = null;
                        }
                        if(flatwire.IsEOF || ((entry.wire == null || entry.wire.Length == 0) && entry.messageSet == -1)) {
							return null;
						}
                    }
                    else {
                        break;
                    }
                }
                int set_index = entry.messageSet;

                //
                // Check to see if the selected set is the right choice.
                //
                int nFail = set_index;
                // An earlier set is preferred if the first FSM of its first message has a node
                // with the same segment name whose terminal is a message-set item pointing at this
                // segment's set.
                for(int setIndex = 0; setIndex < set_index; ++setIndex) {
                    if( (this.messageSets[setIndex].messages.Length > 0) &&
                        (this.messageSets[setIndex].messages[0].FSM.Count > 0) ) {
                        for(int nodeIndex = 0; nodeIndex < this.messageSets[setIndex].messages[0].FSM[0].nodes.Count; ++nodeIndex) {
                            FSMNode node = (FSMNode) this.messageSets[setIndex].messages[0].FSM[0].nodes[nodeIndex];
                            // is the name of the node the same as the name of the entry segment?
                            // if so, are the two segments part of the same set?
                            if( (entry.segment is SegmentImplBase) && 
                                (node.name.Equals(((SegmentImplBase)entry.segment).SegmentDefn.Name)) ){
                                FSMTerminal term = node.term;
                                if( (term.item.type == MessageItemType.MessageSet) && 
                                    (term.item.messageSet == ((SegmentImplBase)entry.segment).SegmentDefn.MessageSet) ){
                                    set_index = setIndex;
                                    break;
                                }
                            }
                         }
                    }
                }

                ArrayList queue = new ArrayList();
                queue.Add(entry);

                int paramType = 0;
                InternalElement parsed_message = null;
                try {
                    InternalElement result = new MessageSetImpl(this.messageSets[set_index]).ParseStream(td, queue, ref paramType, flatwire, parserCallback, errorPosition);

                    //	mark that message as unmodified. That way, a mirror over it can 
					//	use it as is. Any subsequest mirror on this message element will
					//	regenerate it. On the other hand, if it has already a valid existing mirror, 
					//	that mirror insures that it points to this exact message element.
					if (result != null) {
						result.UserModified = false;
					}

					parsed_message = result;
                }
                catch(ParseFailedException ex) {
                    if (lastEx == null) {
                        lastEx = ex;
                    }
                    // The set was already marked failed, so the state is rewound and all retries
                    // stop. The generic-message fallback still runs.
                    if (td.parsedSets[set_index] != null){
                        //
                        //      This set was already tried, remove all input errors found while parsing the 
                        //      message using this set and stop trying message sets.
                        //
                        foreach (QueueEntry q in queue){
                            if (q.segment != null){
                                td.inputErrors.RemoveErrors(q.segment);
                            }
                        }
                        queue.Clear();
                        flatwire.Position = startPosition;
                        td.segcount = old_segcount;
                        saved.Restore();
                        break;
                    }
                }

                //
                //  Release the queued segments and the input errors recorded against them.
                //
                for(int i = 0; i != queue.Count; i++){
                    QueueEntry q = (QueueEntry)queue[i];
                    if (q.segment != null){
                        td.inputErrors.RemoveErrors(q.segment);
                        if (parsed_message != null && parsed_message is MessageImpl){
                            ((MessageImpl)parsed_message).InputErrors.RemoveErrors(q.segment);
                        }
                        q.segment = null;
                        q.separators = null;
                    }
                }
                queue.Clear();

				// A parse that returned null is treated like a failure: the set is marked and the
				// input rewound.
				if(parsed_message != null){    
                    //
                    //  Success ! We found a message set that can be parsed from this flatwire data.
                    //
                    return parsed_message;
                }

                //
                // If we were not successful, flag the set so that it is not tried again and
                // rewind the input.
                //
                td.parsedSets[nFail] = nFail;
                flatwire.Position = startPosition;
                td.segcount = old_segcount;
                saved.Restore();
            } while (td.parsedSets.Count != messageSets.Length);

            // Once every set has failed, a generic message is tried from the current position when
            // that option is on. The failed-set marks are cleared first so GetNextSegment searches
            // all sets again.
            if(m_bCreateGenericMessages) {
                td.parsedSets.Clear();
                td.genericParsedSets.Clear();
                QueueEntry genericEntry = GetNextSegment(td, flatwire, null, null, null, false, errorPosition);
                if(genericEntry.segment != null){
                    GenericMessageImpl genericMessage = new GenericMessageImpl(this, td.separators);
                    genericMessage.AttachSegment(genericEntry.segment);
                    if(genericMessage.ParseStream(td, flatwire, errorPosition)){
                        genericMessage.UserModified = false;
                        return genericMessage;
                    }
                    else {
                        td.inputErrors.RemoveErrors(genericMessage);
                    }
                }
            }

            // The first ParseFailedException is rethrown in preference to later ones. If none was
            // caught, the result is null.
            if(lastEx != null) {
                throw lastEx;
            }
            return null;
        }

		internal PrivateThreadData ParseInit(SeparatorList messageSeparators) {
			PrivateThreadData td = new PrivateThreadData(this.cacheSegmentSize);
			td.overrideSeparators = messageSeparators;
			td.lastset = -1;
			td.lastHeaderSegPos = 0;
			td.separators = null;
			td.segcount = 0;
			td.sepstack = new Stack();
			td.setstack = new Stack();
			return td;
		}

		/// <summary>
		/// creates a PrivateThreadData instance that will use the supplied parent message as the
		/// outer message during RecoverFromErrors. This creates separator chains against that message
		/// and any parent messages of that message.
		/// </summary>
		/// <param name="parentMessage">the message that would be the outer message for the message that will
		/// be recovered from a validation error</param>
		/// <returns></returns>
		internal PrivateThreadData ParseInitWithParentMessage(MessageImpl parentMessage) {
			// Separators are pushed from the outermost MessageImpl ancestor down to parentMessage,
			// so the nearest message's separators end up on top of sepstack.
			PrivateThreadData td = ParseInit(null);

			//
			// the outer message, for example a parent message, a procedure that is used to recover
			// from validation errors will require a set of separators for the current context. So
			// we should walk up the hierarchy of parent messages.
			//
			if (parentMessage != null) {
				//
				// assemble a list of all of this message's parent messages, the hierarchy may
				// be as deep as:
				//
				//  <mirrored message for PNSET> -> 
				//	<mirrored message for PAXDET> -> 
				//	<mirrored message for LINE_QUOTE_1V1> ->
                //  <sequential message for PNR>
				//
				ArrayList chain = new ArrayList();
				chain.Add(parentMessage); 
				InternalElement i = parentMessage.parentElement;
				while (i != null) {
					if (i is MessageImpl) {
						chain.Add(i);
					}
					i = i.parentElement;
				}

				//
				// push the separators of the outermost message first, ending with the
				// separators of the parent message.
				//
				for (int i2 = chain.Count - 1; i2 >= 0; i2--) {
					td.sepstack.Push(((MessageImpl)chain[i2]).Separators);
				}
			}

			return td;
		}

		/// <summary>
        /// Attempts to get the next segment from the flatwire file. 
        /// Has the side effect of modifying td.separators to reflect the current separators found in the flatwire.
        /// </summary>
        /// <param name="td"></param>
		/// <param name="flatwire">Flatwire stream from which to open the next segment.</param>
		/// <param name="segments">
		/// If not null, this list of segments will be searched first to see if one can be 
		/// parsed from the flatwire.
		/// </param>
        /// <param name="positions">
        /// Positions for which the terminals in RecoveryFSM are searched, or null if not applicable.
        /// </param>
        /// <param name="RecoveryFSM">
        /// When not null (together with positions), the FSM terminals whose nodes supply segment definitions,
        /// ordered by their minimum distance, that are tried as a fallback.
        /// </param>
        /// <param name="bUseGenericSet"></param>
		/// <param name="errorPosition">Tracks the position used when reporting input errors.</param>
        /// <returns>The next segment in the message, or null if no segment could be opened at the current position in the flatwire file.</returns>
		internal QueueEntry GetNextSegment(
            PrivateThreadData td,
			IParserStream flatwire, ArrayList segments, IntList positions, 
			FSMTerminalList RecoveryFSM, bool bUseGenericSet, ErrorPosition errorPosition) 
        {
			SegmentDefn [] matches = null;
            int set_id = 0;
            QueueEntry result = new QueueEntry();
            result.segment = null;

			result.count = td.segcount++;

			//	An empty list of candidate segments with generic segments ignored ends the message.
			if (segments!= null && segments.Count == 0 && this.ignoreGenericSegments == true) {
				result.res.bMessageSeparator = true;
				return result;
			}


            //
            // If we are starting a new parse, then we need to find the first 
            // matching header segment.
            //
            if(td.lastset == -1) {
                //
                // Newly started parse
                // Search all message sets for the first header tag sequence
                //
				for(int i=0; i<messageSets.Length; i++){
                    MessageSetDefn set = messageSets[i];
                    if(set.numHeaderSegments > 0){
						//
						// Is a header tag sequence present ?
						//
						matches = set.tagmap.Find(flatwire);
						if (matches != null) {
							result.messageSet = i;
							GetSeparators(td, matches[0], result);
							result.pos = flatwire.Position;
							result.segment = SegmentImplBase.CreateSegment(td.serializer, null, set.messages[0].items[0].segment, td.separators, result.count);
							if (result.segment.ParseStream(flatwire, td.inputErrors, result.res, errorPosition)){
								return result; // No input errors occured, GO FOR IT !!!
							}
							flatwire.Position = result.pos;
							result.segment = null;
						}
                    }
                }
            }

			int set_idx;
			//
            // We know that we are in a specific set, so always search for that set first, then circle thru
			// the others.
			//
			set_id = td.lastset;
			// Check to see if we are "between" message sets - if so, just find the next
			// message set that can be parsed and check for the separator (They might be different
			// if we hit a header tag sequence, which implies a new message set should be started)
			for (set_idx = 0; set_idx < messageSets.Length; set_idx++) {
				// Rotates the search so it starts at the last set used and wraps round. With 3
				// sets and lastset 2, the order tried is 2, 0, 1. When no set has been used yet
				// (-1), the order is 0, 1, 2.
				set_id = (set_idx + (td.lastset == -1 ? 0 : td.lastset)) % messageSets.Length;
				ParserPosition marker = null;
				// When a set's first separator is an initiator, the initiator is skipped before
				// the tag lookup. The position is saved so it can be rewound whether or not the
				// tag matches, which keeps the input unconsumed for the later separator handling.
				if ((messageSets[set_id].separators[0].Type & SeparatorDefn.SeparatorUsage.Initiator) != 0) {
					//
					// Initiator must be present - if not, skip this set
					//
					marker = flatwire.Position;
					if (!flatwire.SkipOverString(messageSets[set_id].separators[0].Value)) {
						marker = null;
					}
				}
				// Sets already marked in parsedSets have failed in this Parse call, so they are
				// not offered again.
				if (td.parsedSets[set_id] == null) {
					matches = this.messageSets[set_id].tagmap.Find(flatwire);
					if (matches != null) {
						if (marker == null) {
							break;
						} else {
							flatwire.Position = marker;
							marker = null;
							break;
						}
					}
				}
				if (marker != null) {
					flatwire.Position = marker;
					marker = null;
				}
			}
			//
			// If we didn't find the right set, move on...
			//
			if (set_idx == messageSets.Length) {
				set_id = td.lastset;
			}

			// If we found the right set, recalculate the separator list for the given set id.
		    if(matches != null) {
				int origLastSet = td.lastset;
				for (set_idx = 0; set_idx < messageSets.Length; set_idx++) {
					// matches can only be null here on a later pass of this loop, after a segment
					// failed. The next set is then found with the same rotation that starts at the
					// original lastset.
					if (matches == null) {		// if we backtracked due to a failed segment, find the next
						set_id = (set_idx + (origLastSet == -1 ? 0 : origLastSet)) % messageSets.Length;
						if (td.parsedSets[set_id] == null) {
							matches = this.messageSets[set_id].tagmap.Find(flatwire);
						}
					} 
					if (matches != null) {
						result.messageSet = set_id;
						GetSeparators(td, matches[0], result);
						result.pos = flatwire.Position;
						MessageSetDefn set = this.messageSets[set_id];

						//
						// Check ALL tags at the beginning of segments that have no tags (like codecs that don't
						// have tags at all, or have a variable tag size...)
						//
						if (-1 == td.lastset) {
							for (int i = 0; i < set.numHeaderSegments; i++) {
								SegmentDefn defn = set.messages[0].items[i].segment;
								for (int j = 0; j < matches.Length; j++) {
									if (defn == matches[j]) {
										result.segment = 
											SegmentImplBase.CreateSegment(td.serializer,
												null, defn, td.separators, result.count);
										if (result.segment.ParseStream(flatwire, td.inputErrors, result.res, errorPosition)){
											return result; // No input errors occured, GO FOR IT !!!
										}
										flatwire.Position = result.pos;
										result.segment = null;
										break;
									}
								}
							}
						}

						string tag = matches[0].Tag;

                        // The candidate segments from the caller are preferred over the plain tag
                        // map. Definitions that have matched before (NumMatches != 0) are tried
                        // first and must parse with no input errors. A definition that has never
                        // matched is then accepted even if its parse reports errors.
                        if (segments != null) {
                            //
                            // First check and see if any of the segments in the supplied segments
                            // match the tag and has already been matched at least once
                            //
                            bool changedTables = false;
                            for (int i = 0; i < segments.Count; i++) {
                                SegmentDefn s = (SegmentDefn) segments[i];
                                if (s.Tag.Equals(tag) && s.NumMatches != 0) {
                                    //
                                    // Found a segment that matches the tag and has been at least matched once - 
                                    // use this segment
                                    //
                                    //
                                    // Is this segment from the same set that we got the tag from? 
                                    // If not, we should change the set
                                    //
                                    if (set != s.MessageSet) {
                                        result.messageSet = FindMessageSet(s.MessageSet);
                                        changedTables = true;
                                    } else {
                                        result.messageSet = set_id;
                                    }
                                    // Once changedTables is set it stays set for the rest of this
                                    // loop. Later candidates from the original set still get their
                                    // separators recalculated.
                                    if (changedTables) {
                                        GetSeparators(td, s, result);
                                    }
                                    result.segment = SegmentImplBase.CreateSegment(td.serializer, null, s, td.separators, result.count);
                                    if (result.segment.ParseStream(flatwire, td.inputErrors, result.res, errorPosition)){
                                        return result; // No input errors occured, GO FOR IT !!!
                                    }
                                    flatwire.Position = result.pos;
                                    result.segment = null;
                                }
                            }
                            //
                            // Look for an segment that matches the tag but has never matched and use that
                            //
                            for (int i = 0; i < segments.Count; i++) {
                                SegmentDefn s = (SegmentDefn) segments[i];
                                if (s.Tag.Equals(tag) && s.NumMatches == 0) {
                                    //
                                    // Found a segment that matches the tag
                                    //
                                    //
                                    // Is this segment from the same set that we got the tag from? 
                                    // If not, we should change the set
                                    //
                                    if (set != s.MessageSet) {
                                        result.messageSet = FindMessageSet(s.MessageSet);
                                        changedTables = true;
                                    } else {
                                        result.messageSet = set_id;
                                    }
                                    if (changedTables) {
                                        GetSeparators(td, s, result);
                                    }
                                    result.segment = SegmentImplBase.CreateSegment(td.serializer, null, s, td.separators, result.count);
                                    result.segment.ParseStream(flatwire, td.inputErrors, result.res, errorPosition);
                                    return result;
                                }
                            }

                            //
                            // Use the recovery map, if applicable, to discover segments.
                            //
                            if (positions != null && RecoveryFSM != null){
                                MultiMap map = FindRecoverySegments(positions, RecoveryFSM);
                                //
                                // First, try each segment that has been matched before
                                //
                                foreach (DictionaryEntry d in map){
                                    SegmentDefn s = (SegmentDefn) d.Value;
                                    if (s.Tag.Equals(tag) && s.NumMatches != 0){
                                        result.segment = SegmentImplBase.CreateSegment(td.serializer, null, s, td.separators, result.count);
                                        if (result.segment.ParseStream(flatwire, td.inputErrors, result.res, errorPosition)) {
                                            return result; // No input errors occured, GO FOR IT !!!
                                        }
                                        flatwire.Position = result.pos;
                                        result.segment = null;
                                    }
                                }
                                //
                                // Second, use the first segment that has not been matched before
                                //
                                foreach (DictionaryEntry d in map){
                                    SegmentDefn s = (SegmentDefn) d.Value;
                                    if (s.Tag.Equals(tag) && s.NumMatches == 0){
                                        result.segment = SegmentImplBase.CreateSegment(td.serializer, null, s, td.separators, result.count);
                                        result.segment.ParseStream(flatwire, td.inputErrors, result.res, errorPosition);
                                        return result;
                                    }
                                }
                            }

						}
						//
						// Use the regular tagmap to discover segments
						//
						for (int i = 0; i != matches.Length; i++) {
							if (matches[i].NumMatches != 0) {
								result.segment = SegmentImplBase.CreateSegment(td.serializer, null, matches[i], td.separators, result.count);
								if (result.segment.ParseStream(flatwire, td.inputErrors, result.res, errorPosition)){
									return result; // No input errors occured, GO FOR IT !!!
								}
								flatwire.Position = result.pos;
								result.segment = null;
							}
						}
						for (int i = 0; i != matches.Length; i++) {
							if (matches[i].NumMatches == 0) {
                                result.segment = SegmentImplBase.CreateSegment(td.serializer, null, matches[i], td.separators, result.count);
                                result.segment.ParseStream(flatwire, td.inputErrors, result.res, errorPosition);
								return result;
							}
						}
					}
				}

				//
                // If no segment could be opened the current separators should be updated to reflect the segment.
				//
				if (td.separators.IsDefined(SeparatorDefn.SeparatorType.Segment)) {
					result.wire = td.separators.GetToFirstSeparator(flatwire, 0, true, false, out result.res.separatorType, null);
					result.res.bParseFailed = true;
					if (result.res.separatorType == SeparatorDefn.SeparatorType.Segment) {
						result.res.bSegmentSeparator = true;
					} else if (SeparatorDefn.SeparatorType.Group == result.res.separatorType) {
                        result.res.bGroupSeparator = true;
					} else if (SeparatorDefn.SeparatorType.Message == result.res.separatorType) {
                        result.res.bMessageSeparator = true;
                    }

					// If a separator that is on the stack was expected but can't be skipped,
					// messageSet is set to -1. Parse reads a -1 set with empty wire as the end of
					// input.
					if (td.separators.OnStack(result.res.separatorType) && !flatwire.SkipOverString(td.separators.GetValue(result.res.separatorType))) {
						result.messageSet = -1;
					}

					// Each defined separator is skipped in the order segment, group, message. When
					// CRLF stands in for a separator, that separator is skipped together with a
					// following "\r\n".
					if (td.separators.IsDefined(SeparatorDefn.SeparatorType.Segment)) {
						if (td.separators.CrlfReplaceSeparator != SeparatorDefn.SeparatorType.Segment) {
							flatwire.SkipOverString(td.separators.GetValue(SeparatorDefn.SeparatorType.Segment));
						} else {
							flatwire.SkipLongString(td.separators.GetValue(SeparatorDefn.SeparatorType.Segment), "\r\n");
						}
					}
					if (td.separators.IsDefined(SeparatorDefn.SeparatorType.Group)) {
						if (td.separators.CrlfReplaceSeparator != SeparatorDefn.SeparatorType.Group) {
							flatwire.SkipOverString(td.separators.GetValue(SeparatorDefn.SeparatorType.Group));
						} else {
							flatwire.SkipLongString(td.separators.GetValue(SeparatorDefn.SeparatorType.Group), "\r\n");
						}
					}
					if (td.separators.IsDefined(SeparatorDefn.SeparatorType.Message)) {
						if (td.separators.CrlfReplaceSeparator != SeparatorDefn.SeparatorType.Message) {
							flatwire.SkipOverString(td.separators.GetValue(SeparatorDefn.SeparatorType.Message));
						} else {
							flatwire.SkipLongString(td.separators.GetValue(SeparatorDefn.SeparatorType.Message), "\r\n");
						}
					}
				} else {
					result.wire = flatwire.GetToEOF();
				}

                result.segment = null;
                return result; // !!! Nothing was found - do not move forward
            }


			//
			// Look for any tags that are empty - this means that there are undefined or variable length headers
			// in the input data.
			//
			ParserPosition startPos = flatwire.Position;
			result.pos = startPos;
			result.messageSet = set_id;
			int lastset = td.lastset;
			int lastheaderpos = td.lastHeaderSegPos;
			SeparatorList sepList = td.separators;
			// The stacks are cloned because GetSeparators pushes and pops them. Each restore
			// clones again, so the saved copy is never handed to td and stays unchanged.
			Stack tempstack = (Stack) td.sepstack.Clone();
			Stack settemp = (Stack) td.setstack.Clone();
			int i2;
			// At the start of a parse, only empty-tag definitions that are also header segments of
			// a set are tried, in header order.
			if (td.lastset == -1) {
				for (set_idx = 0; set_idx < messageSets.Length; set_idx++) {
					set_id = (set_idx + (td.lastset == -1 ? 0 : td.lastset)) % messageSets.Length;
					result.messageSet = set_id;
					matches = this.messageSets[set_id].tagmap.EmptyTags;
					if (matches != null) {
						for (int j = 0; j < messageSets[set_id].numHeaderSegments; j++) {
							SegmentDefn defn = this.messageSets[set_id].messages[0].items[j].segment;
							for (i2 = 0; i2 < matches.Length; i2++) {
								if (matches[i2] != null && matches[i2].ID == defn.ID) {
									GetSeparators(td, defn, result);
									result.segment = SegmentImplBase.CreateSegment(td.serializer,
										null, defn, td.separators, result.count);
									if (result.segment.ParseStream(flatwire, td.inputErrors, result.res, errorPosition)){
                                        return result; // No input errors occured, GO FOR IT !!!
                                    }
                                    flatwire.Position = startPos;
                                    result.segment = null;
									td.lastset = lastset;
									td.lastHeaderSegPos = lastheaderpos;
									td.separators = sepList;
									td.sepstack = (Stack) tempstack.Clone();
									td.setstack = (Stack) settemp.Clone();
								}
							}
						}
					}
				}
			}

            // Same two-pass order as the tagged path, but for candidates with an empty tag. A
            // prior match needs a clean parse; the first never-matched one is accepted.
            if(segments != null) {
                //
                // First check and see if any of the segments in the supplied segments
                // match the tag and has already been matched at least once
                //
                for(i2 = 0; i2 < segments.Count; i2++) {
                    SegmentDefn s = (SegmentDefn) segments[i2];
                    if(s.Tag.Length == 0 && s.NumMatches != 0) {
                        //
                        // Found a segment that matches the tag and has been at least matched once - 
                        // use this segment
                        //
                        //
                        // Is this segment from the same set that we got the tag from? 
                        // If not, we should change the set
                        //
                        if(messageSets[set_id] != s.MessageSet) {
                            result.messageSet = FindMessageSet(s.MessageSet);
                        }
                        else {
                            result.messageSet = set_id;
                        }
                        GetSeparators(td, s, result);
                        result.segment = SegmentImplBase.CreateSegment(td.serializer, null, s, td.separators, result.count);
                        if(result.segment.ParseStream(flatwire, td.inputErrors, result.res, errorPosition)) {
                            return result; // No input errors occured, GO FOR IT !!!
                        }
                        flatwire.Position = startPos;
                        result.segment = null;
                        td.lastset = lastset;
                        td.lastHeaderSegPos = lastheaderpos;
                        td.separators = sepList;
                        td.sepstack = (Stack) tempstack.Clone();
                        td.setstack = (Stack) settemp.Clone();
                    }
                }
                //
                // Look for an segment that matches the tag but has never matched and use that
                //
                for(i2 = 0; i2 < segments.Count; i2++) {
                    SegmentDefn s = (SegmentDefn) segments[i2];
                    if(s.Tag.Length == 0 && s.NumMatches == 0) {
                        //
                        // Found a segment that matches the tag
                        //
                        //
                        // Is this segment from the same set that we got the tag from? 
                        // If not, we should change the set
                        //
                        if(messageSets[set_id] != s.MessageSet) {
                            result.messageSet = FindMessageSet(s.MessageSet);
                        }
                        else {
                            result.messageSet = set_id;
                        }
                        GetSeparators(td, s, result);
                        result.segment = SegmentImplBase.CreateSegment(td.serializer, null, s, td.separators, result.count);
                        result.segment.ParseStream(flatwire, td.inputErrors, result.res, errorPosition);
                        return result;
                    }
                }

                //
                // Use the recovery map, if applicable, to discover segments.
                //
                if (positions != null && RecoveryFSM != null){
                    MultiMap map = FindRecoverySegments(positions, RecoveryFSM);
                    //
                    // First, try each segment that has been matched before
                    //
                    foreach (DictionaryEntry d in map){
                        SegmentDefn s = (SegmentDefn) d.Value;
                        if (s.Tag.Length == 0 && s.NumMatches != 0){
                            GetSeparators(td, s, result);
                            result.segment = SegmentImplBase.CreateSegment(td.serializer, null, s, td.separators, result.count);
                            if (result.segment.ParseStream(flatwire, td.inputErrors, result.res, errorPosition)){
                                return result; // No input errors occured, GO FOR IT !!!
                            }
                            flatwire.Position = startPos;
                            result.segment = null;
                            td.lastset = lastset;
                            td.lastHeaderSegPos = lastheaderpos;
                            td.separators = sepList;
                            td.sepstack = (Stack) tempstack.Clone();
                            td.setstack = (Stack) settemp.Clone();
                        }
                    }
                    //
                    // Second, use the first segment that has not been matched before
                    //
                    foreach (DictionaryEntry d in map){
                        SegmentDefn s = (SegmentDefn) d.Value;
                        if (s.Tag.Length == 0 && s.NumMatches == 0){
                            GetSeparators(td, s, result);
                            result.segment = SegmentImplBase.CreateSegment(td.serializer, null, s, td.separators, result.count);
                            result.segment.ParseStream(flatwire, td.inputErrors, result.res, errorPosition);
                            return result;
                        }
                    }
                }
            }

            for(i2 = 0; i2 < messageSets.Length; i2++) {
				set_id = (i2 + (td.lastset == -1 ? 0 : td.lastset)) % messageSets.Length;
                // Only sets not yet marked as failed are searched. An empty-tag definition has no
                // tag to find it by, so each set's empty tags are tried here at the current
                // position.
                if(td.parsedSets[set_id] == null) {
					//
					// Look for tags that were empty,... this can only happen once per set since they store
					// no tag to identify themselves...
					//
					matches = this.messageSets[set_id].tagmap.EmptyTags;
					if (matches != null) {
						result.messageSet = set_id;
						for (int j = 0; j != matches.Length; j++) {
							if (matches[j].NumMatches != 0) {
								GetSeparators(td, matches[j], result);
								result.segment = SegmentImplBase.CreateSegment(td.serializer, null, matches[j], td.separators, result.count);
								if (result.segment.ParseStream(flatwire, td.inputErrors, result.res, errorPosition)){
									return result; // No input errors occured, GO FOR IT !!!
								}
								flatwire.Position = startPos;
								result.segment = null;
								td.lastset = lastset;
								td.lastHeaderSegPos = lastheaderpos;
								td.separators = sepList;
								td.sepstack = (Stack) tempstack.Clone();
								td.setstack = (Stack) settemp.Clone();
							}
						}
						for (int j = 0; j != matches.Length; j++) {
							if (matches[j].NumMatches == 0) {
								result.messageSet = set_id;
								GetSeparators(td, matches[j], result);
								result.segment = SegmentImplBase.CreateSegment(td.serializer, null, matches[j], td.separators, result.count);
								result.segment.ParseStream(flatwire, td.inputErrors, result.res, errorPosition);
								return result;
							}
						}
					}
                }
            }

			// Nothing has set up separators yet. Default separators are built from the first
			// message set, and this entry takes ownership of them. lastHeaderSegPos becomes -1 so
			// that the next GetSeparators call moves it to 0.
			if (td.separators == null) {
                MessageSetDefn set;
                set = this.messageSets[0];
				td.separators = new SeparatorList(set, set.fixedWidth, null);
				td.separators.ParseInit(true, true, true);
				result.startsegment = true;
				result.separatorOwner = true;
				td.lastHeaderSegPos = -1;
				td.lastset = 0;
			}
			result.separators = td.separators;

			// This runs only for the very first segment of the parse. If no set defines any
			// messages, every segment name of the current set is marked processed in the
			// separators.
			if(1 == td.segcount) {
				for(set_idx=0; set_idx<messageSets.Length; ++set_idx){
                    if(this.messageSets[set_idx].messages.Length != 0){
                        break;
                    }
                }
                //
                // If no message set defines any messages, treat all segments of the current set as processed.
                //
                if(set_idx == messageSets.Length){
                    for(int seg=0; seg<this.messageSets[td.lastset].segments.Length; seg++){
                        td.separators.SetSegmentAsProcessed(this.messageSets[td.lastset].segments[seg].Name);
                    }
                }
			}
			//
            // Look for generic segments - could check tag to see whether it is a generic segment - i.e. tag doesn't
            // match any other tag in the message set. This assumes we are dealing with variable length tags.
            //
			string separator = td.separators.GetValue(SeparatorDefn.SeparatorType.Segment);
            if(!ignoreGenericSegments) {
                // A generic segment is made only when the input doesn't start with the segment
                // separator, which would mean an empty segment. When bUseGenericSet is true, each
                // set may produce a generic segment only once per parse, as tracked in
                // genericParsedSets.
                if(separator.Length != 0 && !flatwire.StartsWith(separator)) {
                    if(!bUseGenericSet || !td.genericParsedSets.Contains(result.messageSet)) {
                        //
                        // Mark this set as having produced a generic segment.
                        //
                        td.genericParsedSets[result.messageSet] = result.messageSet;
                        result.segment = new GenericSegmentImpl(this, null, 0, td.separators, result.count);
                        result.segment.ParseStream(flatwire, td.inputErrors, result.res, errorPosition);
                        result.startsegment = false;
                        return result;
                    }
                }
            }
			//
            // No segment could be opened - the current separators should be updated to reflect the first segment.
            //
			if (td.separators.IsDefined(SeparatorDefn.SeparatorType.Segment)) {
				result.wire = td.separators.GetToFirstSeparator(flatwire, 0, true, false, out result.res.separatorType, null);
				result.res.bParseFailed = true;
				if (result.res.separatorType == SeparatorDefn.SeparatorType.Segment) {
					result.res.bSegmentSeparator = true;
				} else if (SeparatorDefn.SeparatorType.Group == result.res.separatorType) {
                    result.res.bGroupSeparator = true;
				} else if (SeparatorDefn.SeparatorType.Message == result.res.separatorType) {
                    result.res.bMessageSeparator = true;
                }

				// Unlike the tagged path, this checks IsDefined rather than OnStack before marking
				// the end of the set with -1.
				if (td.separators.IsDefined(result.res.separatorType) && !flatwire.SkipOverString(td.separators.GetValue(result.res.separatorType))) {
					result.messageSet = -1;
				}

				if (td.separators.IsDefined(SeparatorDefn.SeparatorType.Segment)) {
					if (td.separators.CrlfReplaceSeparator != SeparatorDefn.SeparatorType.Segment) {
						flatwire.SkipOverString(td.separators.GetValue(SeparatorDefn.SeparatorType.Segment));
					} else {
						flatwire.SkipLongString(td.separators.GetValue(SeparatorDefn.SeparatorType.Segment), "\r\n");
					}
				}
				if (td.separators.IsDefined(SeparatorDefn.SeparatorType.Group)) {
					if (td.separators.CrlfReplaceSeparator != SeparatorDefn.SeparatorType.Group) {
						flatwire.SkipOverString(td.separators.GetValue(SeparatorDefn.SeparatorType.Group));
					} else {
						flatwire.SkipLongString(td.separators.GetValue(SeparatorDefn.SeparatorType.Group), "\r\n");
					}
				}
				if (td.separators.IsDefined(SeparatorDefn.SeparatorType.Message)) {
					if (td.separators.CrlfReplaceSeparator != SeparatorDefn.SeparatorType.Message) {
						flatwire.SkipOverString(td.separators.GetValue(SeparatorDefn.SeparatorType.Message));
					} else {
						flatwire.SkipLongString(td.separators.GetValue(SeparatorDefn.SeparatorType.Message), "\r\n");
					}
				}
			} else {
				result.wire = flatwire.GetToEOF();
			}

            result.segment = null;
            return result; // !!! Nothing was found - do not move forward
        }

		private MultiMap FindRecoverySegments(IntList positions, FSMTerminalList RecoveryFSM) {
			MultiMap map = new MultiMap();
			for(int i=0; i<positions.Count; ++i){
				foreach(FSMNode node in RecoveryFSM[i].nodes){
					if (node.term.item != null && node.term.item.segment != null) {
						map.Insert(node.minimum_distance, node.term.item.segment);
					}
				}
			}
			return map;
		}


		/// <summary>
		/// This sets td.separators for the segment about to be parsed, and pushes or pops the
		/// separator and set stacks when the message set changes. A header segment that can repeat
		/// at most once (maxtag 1) starts a new message with new separators. A segment from a set
		/// already on setstack pops back out to that set's context.
		/// </summary>
		private SeparatorList GetSeparators(
			PrivateThreadData td, SegmentDefn segdefn, QueueEntry entry) 
		{
            int set = entry.messageSet;
            MessageSetDefn messages = this.messageSets[set];
            entry.startsegment = false;
            entry.separatorOwner = false;
            int maxtag = 0;
            int i = 0;
            // Finds the segment's position i among the header segments of the set. If it is not a
            // header, i ends at numHeaderSegments. maxtag holds the maxRepeats of the last header
            // looked at.
            for (; i < messages.numHeaderSegments; i++) {
                string tag = messages.messages[0].items[i].segment.Name;
                maxtag = messages.messages[0].items[i].maxRepeats;

                if (segdefn.Name.Equals(tag)) {
                    break;
                }
            }
            // Override separators from ParseInit take priority over any switching based on the
            // input, and the stacks are left unchanged.
            if (td.overrideSeparators != null) {
                td.separators = td.overrideSeparators;
                td.lastset = set;
            } else if (set != td.lastset || ((i < messages.numHeaderSegments && maxtag == 1) || td.separators == null)) {
                //
                // New Message [Type | ID | Set | ...] 
                //
                if (i != messages.numHeaderSegments) {
                    //
                    // New Message Separator occurs in this section, push the existing separators into the stack.
                    //
                    if (set != td.lastset || td.separators == null) {
                        //
                        // The set, group, and segment separators will likely all be different for a message transition.
                        // push the old separator, create a new set, group, and segment separator, and declare
                        // this segment will introduce new separators.
                        //
                        if (td.separators != null) {
                            td.sepstack.Push(td.separators);
                            td.setstack.Push(td.lastset);
                        }
                        td.separators = new SeparatorList(messages, messages.fixedWidth, td.separators);
                        td.separators.ParseInit(true, true, true);
                        entry.startsegment = true;
                        entry.separatorOwner = true;
                    } else if (i <= td.lastHeaderSegPos) {
                        //
                        // Clone the separators, fix up their definitions with what we found, and push 
                        // the original onto the stack, since this segment is at a position in the message that arrived
                        // before the last header tag sequence was identified.
                        //
                        if(td.sepstack.Count != 0){
                            td.separators = new SeparatorList(messages, messages.fixedWidth, (SeparatorList) td.sepstack.Peek());
                        }
                        else {
                            td.separators = new SeparatorList(messages, messages.fixedWidth, null);
                        }
                        td.separators.ParseInit(true, true, true);
                        entry.startsegment = true;
                        entry.separatorOwner = true;
                    }
                    td.lastHeaderSegPos = -1;
                } else {
                    bool bFound = false;
                    object [] keys = td.setstack.ToArray();
                    foreach (int k in keys) {
                        if (k == set) {
                            bFound = true;
                            break;
                        }
                    }
                    if (bFound) {
                        int poppedSet = -1;
                        // Pops the stacks until the entry for the target set comes off. Each
                        // separator list that is left has ParseComplete called on it first.
                        while (poppedSet != set && 0 != td.setstack.Count) {
                            if(td.separators != null){
                                td.separators.ParseComplete();
                            }
                            td.separators = (SeparatorList) td.sepstack.Peek();
                            td.sepstack.Pop();
                            poppedSet = (int) td.setstack.Peek();
                            td.setstack.Pop();
                        }
                    } else {
                        if (td.separators != null) {
                            td.sepstack.Push(td.separators);
                            td.setstack.Push(td.lastset);
                        }
                        td.separators = new SeparatorList(messages, messages.fixedWidth, td.separators);
                        td.separators.ParseInit(true, true, true);
                        entry.startsegment = true;
                        entry.separatorOwner = true;
                    }
                }
                td.lastset = set;
            }
            // Advances lastHeaderSegPos to i and calls FinishSegment for each header skipped on
            // the way. For example, going from position 0 to 3 finishes headers 1 and 2. Positions
            // past numHeaderSegments would index past the header items, so a non-header i relies
            // on the loop bounds.
            td.lastHeaderSegPos++;
            while (td.lastHeaderSegPos < i) {
                td.separators.FinishSegment(messages.messages[0].items[td.lastHeaderSegPos].name);
                td.lastHeaderSegPos++;
            }
			entry.separators = td.separators;
			return td.separators;
		}

    	/// <summary>
		/// This method gets a PrimitiveType by its id, as read from the warehouse. The
		/// underlying member is only non-null if the pcf has been loaded in a version that
		/// supports primitive types, and if the particular pcf file had user defined primitive types.
		/// </summary>
		internal PrimitiveType GetPrimitiveType(int ID) {
			if (this.m_mapPrimitiveTypes == null) {
				return null;
			}
			return (PrimitiveType) this.m_mapPrimitiveTypes[ID];
		}

		/// <summary>
		/// This method gets a PrimitiveType by its type name, as read from the warehouse. The
		/// underlying member is only non-null if the pcf has been loaded in a version that
		/// supports primitive types, and if the particular pcf file had user defined primitive types.
		/// </summary>
		internal PrimitiveType GetPrimitiveType(string name) {
			if (this.m_mapPrimitiveTypes == null) {
				return null;
			}
			foreach (DictionaryEntry e in this.m_mapPrimitiveTypes) {
				PrimitiveType t = (PrimitiveType) e.Value;
				if (t.Name.Equals(name)) {
					return t;
				}
			}
			return null;
		}
		/// <summary>
		/// This method gets a ArrayType by its id, as read from the warehouse. The
		/// underlying member is only non-null if the pcf has been loaded in a version that
		/// supports primitive types, and if the particular pcf file had user defined primitive types.
		/// </summary>
		internal ArrayType GetArrayType(int ID) {
			if (this.m_mapArrayTypes == null) {
				return null;
			}
			return (ArrayType) this.m_mapArrayTypes[ID];
		}

		/// <summary>
		/// This method gets a ArrayType by its type name, as read from the warehouse. The
		/// underlying member is only non-null if the pcf has been loaded in a version that
		/// supports primitive types, and if the particular pcf file had user defined primitive types.
		/// </summary>
		internal ArrayType GetArrayType(string name) {
			if (this.m_mapArrayTypes == null) {
				return null;
			}
			foreach (DictionaryEntry e in this.m_mapArrayTypes) {
				ArrayType t = (ArrayType) e.Value;
				if (t.Name.Equals(name)) {
					return t;
				}
			}
			return null;
		}

		/// <summary>
		/// Returns the key's position in m_userDataKeys, or -1. The same index is the key used in
		/// mapUserData.
		/// </summary>
		internal int GetUserDataIndex(string key) {
			if (this.m_userDataKeys == null) {
				return -1;
			}
			for (int i=0; i<m_userDataKeys.Length; ++i) {
				string key2 = m_userDataKeys[i];
				if (key.Equals(key2)) {
					return i;
				}
			}
			return -1;
		}

		/// <summary>
		/// Throws rather than returning null when the key is unknown or has no value.
		/// </summary>
		internal string GetUserData(string key) {
			int index = this.GetUserDataIndex(key);
			if (index != -1) {
				if (this.mapUserData != null) {
					string val = (string) mapUserData[index];
					if (val != null) {
						return val;
					}

				}
			}
			throw new ArgumentException("No user data for the specified key '" + key + "' was found");
		}

		/// <summary>
		/// Compares by reference and returns -1 when the set isn't loaded.
		/// </summary>
		private int FindMessageSet (MessageSetDefn set)
		{
			for (int i = 0; i < this.messageSets.Length; i++) {
				if (this.messageSets[i] == set) {
					return i;
				}
			}
			return -1;
		}

		internal void SetOption(string name, object value) {
			if (name==null) {
				throw new ArgumentNullException("name", "name is null");
			}
			if (name.Length==0) {
				throw new ArgumentException("name is empty", "name");
			}
			string nameWithoutQuery = UriWithoutQuery(name);
			OptionHandlers oh = (OptionHandlers) this.m_optionHandlers[nameWithoutQuery];
			if (oh != null) {
				oh.setOption(name, value);				
			} else {
				throw new ArgumentException("The option '" + name + "' is not a valid EDI option.", "name");
			}
		}

		internal object GetOption(string name) {
			if (name==null)
				throw new ArgumentNullException("name", "name is null");
			if (name.Length==0)
				throw new ArgumentException("name is empty", "name");
			string nameWithoutQuery = UriWithoutQuery(name);
			OptionHandlers oh = (OptionHandlers) this.m_optionHandlers[nameWithoutQuery];
			if (oh != null) {
				return oh.getOption(name);
			} else {
				throw new ArgumentException("The option '" + name + "' is not a valid EDI option.", "name");
			}
		}

		private delegate object GetOptionHandler(string option);
		private delegate void SetOptionHandler(string option, object value);

		private class OptionHandlers {
			internal GetOptionHandler getOption;
			internal SetOptionHandler setOption;

			internal OptionHandlers(GetOptionHandler getOption, SetOptionHandler setOption) {
				this.getOption = getOption;
				this.setOption = setOption;
			}
		}
		private object GetCacheSegmentCount(string option) {
			return this.cacheSegmentSize;
		}

		/// <summary>
		/// null restores the default count. Only a positive int is accepted.
		/// </summary>
		private void SetCacheSegmentCount(string option, object value) {
			if (value == null) {
				this.cacheSegmentSize = SegmentSerializer.DEFAULT_CACHE_SEGMENT_COUNT;
			} else if (value is int) {
				int cached = (int)value;
				if (cached <=0) {
					throw new ArgumentException("Cache Segment Count can\'t be a negative or zero.", "value");
				} else {
					this.cacheSegmentSize = cached;
				}
			} else {
				throw new ArgumentException("The value of the Cache Segment Count option must be an int (System.Int32) or null.", "value");
			}
		}

        private object GetReplaceCrlfWithSegmentSeparator(string option) {
            return this.ReplaceCRLFWithSegmentSeparator;
        }

        private void SetReplaceCrlfWithSegmentSeparator(string option, object value) {
            if (value == null) {
                throw new ArgumentNullException("value", "The option CRLFReplacedWithSegmentSeparator doesn\'t accept null values. Only true or false.");
            } else if (value is bool) {
                this.replaceCRLFWithSegmentSeparator = (bool)value;
            } else {
                throw new ArgumentException("The value of the CRLFReplacedWithSegmentSeparator must be a bool (System.Boolean).", "value");
            }
        }

		/// <summary>
		/// With no MESSAGESET in the query, the set name is null, and FindMessageSet(null) returns
		/// the first set.
		/// </summary>
		private object GetValidationErrorSeverity(string option) {
			ErrorSettingUri eu = new ErrorSettingUri(option);
			return this.FindErrorSetting(eu.messageSet, eu.number).ErrorSeverity;
		}
		
		/// <summary>
		/// The query supplies ERROR (as a name or a number) and an optional MESSAGESET. With no
		/// MESSAGESET, the severity is set on every set. The value must be an ErrorSeverity, or the
		/// cast throws.
		/// </summary>
		private void SetValidationErrorSeverity(string option, object value) {
			if (this.messageSets == null)
				throw new ArgumentException("Couldn\'t find any Message Sets.");

			ErrorSettingUri eu = new ErrorSettingUri(option);
			if (eu.messageSet != null)
				this.FindErrorSetting(eu.messageSet, eu.number).ErrorSeverity = (ErrorSeverity)value;
			else {
				foreach (MessageSetDefn set in this.messageSets) {
					this.FindErrorSetting(set, eu.number).ErrorSeverity = (ErrorSeverity)value;
				}
			}
		}

		/// <summary>
		/// The flag name is the final path segment, matched case-insensitively against
		/// MessageFactoryFlags. For example, ".../outputDefaultValuesForOptionalFields" gives that
		/// flag's bit.
		/// </summary>
		private object GetFlagOption(string option) {
			string uri = UriWithoutQuery(option);
			int lastSlash = uri.LastIndexOf('/');
			if (lastSlash != -1 && lastSlash < uri.Length - 1) {
				string flag = uri.Substring(lastSlash + 1);
				try {
					MessageFactoryFlags bit = (MessageFactoryFlags) Enum.Parse(typeof(MessageFactoryFlags), flag, true);
					return (Flags & bit) != 0;
				} catch (ArgumentException) {
					throw new ArgumentException("The option '" + option + "' was not known", "option");
				}
			}
			throw new ArgumentException("The option '" + option + "' was not known", "option");
		}

		private void SetFlagOption(string option, object value) {
			string uri = UriWithoutQuery(option);
			int lastSlash = uri.LastIndexOf('/');
			if (lastSlash != -1 && lastSlash < uri.Length - 1) {
				string flag = uri.Substring(lastSlash + 1);
				MessageFactoryFlags bit;
				try {
					bit = (MessageFactoryFlags) Enum.Parse(typeof(MessageFactoryFlags), flag, true);
				} catch (ArgumentException e) {
					throw new ArgumentException("The option '" + option + "' was not known", "option", e);
				}
				// A null value clears the flag bit, in the same way false does.
				if (value == null) {
					this.Flags = (MessageFactoryFlags)((int)this.Flags & ~(int)bit);
				} else if (value is bool) {
					bool val = (bool)value;
					if (val)
						this.Flags |= bit;
					else
						this.Flags = (MessageFactoryFlags)((int)this.Flags & ~(int)bit);
				} else {
					throw new ArgumentException("The value of option '" + option + "' must be a System.Boolean.");
				}
			} else {
				throw new ArgumentException("The option '" + option + "' was not known", "option");
			}
		}

        private object GetCacheValidationErrorsOption(string option) {
            return this.ValidationCachingEnabled;
        }

        private void SetCacheValidationErrorsOption(string option, object value) {
            if (value == null) {
                this.ValidationCachingEnabled = false;
            } else if (value is bool) {
                this.ValidationCachingEnabled = (bool)value;
            } else {
                throw new ArgumentException("The value of option '" + option + "' must be a System.Boolean.");
            }
        }

		private object GetCreateGenericMessages(string option) {
			return this.CreateGenericMessages;
		}

		private void SetCreateGenericMessages(string option, object value) {
			if (value == null) {
				this.CreateGenericMessages = false;
			} else if (value is bool) {
				this.CreateGenericMessages = (bool)value;
			} else {
				throw new ArgumentException("The value of option '" + option + "' must be a System.Boolean.");
			}
		}

		private object GetTruncateFieldsToMaxLength(string option) {
			return this.TruncateFieldsToMaxLength;
		}

		private void SetTruncateFieldsToMaxLength(string option, object value) {
			if (value == null) {
				this.truncateFieldsToMaxLength = false;
			} else if (value is bool) {
				this.truncateFieldsToMaxLength = (bool)value;
			} else {
				throw new ArgumentException("The value of option '" + option + "' must be System.Boolean.");
			}
		}

        private object GetMinimizeChanges(string option) {
            return this.MinimizeChanges;
        }

        private void SetMinimizeChanges(string option, object value) {
            if (value == null) {
                this.minimizeChanges = false;
            }
            else if (value is bool) {
                this.minimizeChanges = (bool)value;
            }
            else {
                throw new ArgumentException("The value of option '" + option + "' must be System.Boolean.");
            }
        }

		private object GetForceCountUpdate(string option) {
			return this.ForceCountUpdate;
		}

		private void SetForceCountUpdate(string option, object value) {
			if (value == null) {
				this.forceCountUpdate = false;
			} else if (value is bool) {
				this.forceCountUpdate = (bool)value;
			} else {
				throw new ArgumentException("The value of option '" + option + "' must be System.Boolean.");
			}
		}
        private object GetIgnoreGenericSegments(string option) {
            return this.ignoreGenericSegments;
        }

        private void SetIgnoreGenericSegments(string option, object value) {
            if (value == null) {
                this.ignoreGenericSegments = false;
            }
            else if (value is bool) {
                this.ignoreGenericSegments = (bool)value;
            }
            else {
                throw new ArgumentException("The value of option '" + option + "' must be System.Boolean.");
            }
        }

		private ValidationErrorSettingDefn FindErrorSetting(string messageSetName, ErrorCode number) {
			return this.FindErrorSetting(this.FindMessageSet(messageSetName), number);
		}



		/// <summary>
		/// A null name matches the first set.
		/// </summary>
		private MessageSetDefn FindMessageSet(string messageSetName) {
			foreach (MessageSetDefn mset in this.messageSets) {
				if (messageSetName == null || messageSetName == mset.name) {
					return mset;
				}
			}
			throw new ArgumentException("Couldn\'t find Message Set " + messageSetName);
		}

		private ValidationErrorSettingDefn FindErrorSetting(MessageSetDefn messageSet, ErrorCode number) {
			for (int i = 0; i < messageSet.ErrorSettingCount; ++i) {
				ValidationErrorSettingDefn setting = messageSet.getErrorSetting(i);
				if (setting.ErrorNumber == number) {
					return setting;
				}
			}
			throw new ArgumentException("Couldn\'t find the error number " + number);
		}

		/// <summary>
		/// Keeps everything up to and including '?'. For example,
		/// "…/validationErrorSeverity?ERROR=5" becomes "…/validationErrorSeverity?". The lookup
		/// keys are built to match that form.
		/// </summary>
		private static string UriWithoutQuery(string uri) {
			int query = uri.IndexOf('?');

			if (-1 == query) {
				return uri;
			} else {
				query ++;
				return uri.Substring(0, query);
			}
		}

		private struct ErrorSettingUri {
			public readonly ErrorCode number;
			public readonly string messageSet;

			public ErrorSettingUri(string url) {
				try {
 					Uri ruri = new Uri(url);
 					System.Collections.Specialized.NameValueCollection q = splitQuery(ruri);
 					number = ErrorCodeFromNameOrNumber(q["ERROR"]);
					messageSet = q["MESSAGESET"];
				} catch (UriFormatException e) {
					throw new ArgumentException("Unable to parse engine option URI", "name", e);
				}
			}

			/// <summary>
			/// The text is tried first as an ErrorCode name, ignoring case, then as a decimal
			/// number. A missing ERROR (null) fails both tries.
			/// </summary>
			private static ErrorCode ErrorCodeFromNameOrNumber(string str) {
				try {
					return (ErrorCode)Enum.Parse(typeof(ErrorCode), str, true);
				} catch (ArgumentException) {
					// not a valid error code by name, let's see if it's a number
				}
				try {
					return (ErrorCode)Int32.Parse(str);
				} catch (FormatException) {
					// also, not a valid error code number
					// fall through to exception below
				}
				throw new ArgumentException("Unable to extract the error from \"" + str + "\".\"", "name");
			}


			/// <summary>
			/// Tests if this URL is a validationErrorSeverity URL.
			/// </summary>
			/// <param name="url">This is the URL to be tested.</param>
			/// 
			/// <returns>
			/// If and only if this URL is targeting the validation error severities, returns true.
			/// </returns>
			public static bool Matches(string url) {
				string withoutQuery = UriWithoutQuery(url);
				return withoutQuery == "http://www.symphonia3.com/edi/validationErrorSeverity?";
			}

			/// <summary>
			/// Splits "?a=1&amp;b" into a=1 and b="". Names and values are taken as written, with
			/// no unescaping.
			/// </summary>
			internal static System.Collections.Specialized.NameValueCollection splitQuery(Uri uri) {
				System.Collections.Specialized.NameValueCollection retVal = new System.Collections.Specialized.NameValueCollection(3);
				if (uri.Query.Length==0) {
					return retVal;
				}
				string query = uri.Query.Substring(1);
				string[] parameters = query.Split(new Char[] {'&'});
				foreach (string parameter in parameters) {
					int equal = parameter.IndexOf('=');
					string name;
					string val;
					if (-1==equal) {
						name = parameter;
						val = "";
					} else {
						name = parameter.Substring(0, equal);
						val = parameter.Substring(equal+1);
					}
					retVal.Add(name, val);
				}
				return retVal;
			}

		}
		
		/// <summary>
		/// Private per-thread data.
		/// </summary>
		internal sealed class PrivateThreadData
		{
			/// <summary>
			/// The index of the last message set used.
			/// </summary>
			internal int lastset;

			/// <summary>
			/// Holds the Position of the previous header Segment.
			/// </summary>
			internal int lastHeaderSegPos;

			/// <summary>
			/// Contains separator state information.
			/// </summary>
			internal SeparatorList separators;

			/// <summary>
			/// Separators that, when set, are used instead of the ones found in the input.
			/// </summary>
			internal SeparatorList overrideSeparators;

			/// <summary>
			/// Holds the Stack of separators.
			/// </summary>
			internal Stack sepstack;

			/// <summary>
			/// Holds the Stack of sets
			/// </summary>
			internal Stack setstack;

			/// <summary>
			/// Holds the current segment count.
			/// </summary>
			internal int segcount;

			/// <summary>
			/// Holds the input errors found during the parse.
			/// </summary>
			internal InputErrorCollection inputErrors;

			//	List to keep track of sets that can't be parsed
			internal IDictionary parsedSets;
			internal IDictionary genericParsedSets;

			/// <summary>
			/// Holds the permanent cached segments
			/// </summary>
			internal SegmentSerializer serializer;

			/// <summary>
			/// A fresh instance is created for each parse by ParseInit. That keeps failed-set
			/// marks, input errors and the segment cache apart between parses.
			/// </summary>
			internal PrivateThreadData(int cacheSegmentCount) {
                this.inputErrors  = new InputErrorCollection();
                this.parsedSets = new System.Collections.Specialized.ListDictionary();
				this.genericParsedSets = new System.Collections.Specialized.ListDictionary();
				this.serializer = new SegmentSerializer(cacheSegmentCount);
			}
		
		}
		
		/// <summary>
		/// Snapshots the separator state before a message-set attempt, so a failed attempt can be
		/// undone. The stack is cloned both on capture and on restore, so the snapshot can be
		/// restored more than once.
		/// </summary>
		private sealed class SaveSeparators {
            private MessageWarehouseDefn m_warehouse;
            private PrivateThreadData m_data;
            private SeparatorList m_separators;
			private SeparatorList m_overrideSeparators;
            private Stack m_sepstack;

            internal SaveSeparators(MessageWarehouseDefn warehouse, PrivateThreadData data) {
                m_warehouse = warehouse;
                m_data = data;
                m_separators = data.separators;
				m_overrideSeparators = data.overrideSeparators;
                m_sepstack = (Stack) data.sepstack.Clone();
            }

            internal void Restore() {
                m_data.separators = m_separators;
				m_data.overrideSeparators = m_overrideSeparators;
                m_data.sepstack = (Stack) m_sepstack.Clone();
            }
		}
        #endregion

        #endregion

		
	}
}

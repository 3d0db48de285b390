/*
 * Holds an ordered list of messages under one parent element and moves them to and from flat text.
 * Output writes a message initiator, each message (with a multiple-message separator between them)
 * and a terminator into a separator list's flatwire buffer. Input pulls segments from a stream
 * into a shared lookahead queue, reads the message-type field values to choose a message
 * definition, and falls back to a generic message when none parses. Counting, validation, path
 * lookup, path caching and input-error removal recurse into the held messages, and encoding and
 * validation share m_separators.
 */
using System;
using System.Collections;
using System.Text;
using Dravonix.Utils;
using Dravonix.Symphonia3.Parser;
using Dravonix.Symphonia3.Definition;
using static Dravonix.Symphonia3.Definition.SeparatorDefn;
using Dravonix.Symphonia3.MessageComponents.Generic;
namespace Dravonix.Symphonia3.MessageComponents {

	/// <summary>
	/// Represents an group of messages.
	/// </summary>
	internal sealed class MessageSetImpl: InternalElement {

		/// <summary>
		/// Stored only by SetMessage; the constructor does not keep its messageDefn argument, so a
		/// new or cloned set starts with null here.
		/// </summary>
		private MessageDefn messageDefn;

		/// <summary>
		/// Null when built through the MessageSetDefn-only constructor; InitMeta substitutes
		/// defaults for that case, while Name, DoValidate, AppendElement and the MessageSetDefn
		/// property read it directly.
		/// </summary>
		private MessageItemDefn messageItemDefn;

		/// <summary>
		/// Children are MessageImpl or GenericMessageImpl instances in list order; each new child
		/// is given the current Count as its index before it is added.
		/// </summary>
		private System.Collections.ArrayList messages;

		/// <summary>
		/// Cached full path text built on the first GetPath call and reset by ClearPath.
		/// </summary>
		private string m_sPath;
		private MetaData meta;

		/// <summary>
		/// Supplies the warehouse, msgmap, messageTypeFields and message list that ParseStream and
		/// AppendElement use.
		/// </summary>
		public MessageSetDefn messageSetDefn;
		
		/// <summary>
		/// Shared by GetEncodedValueInternal, which rebuilds its flatwire, and ValidateInternal,
		/// which brackets validation with ParseInit and ParseComplete.
		/// </summary>
		private SeparatorList m_separators;
		internal override SeparatorList Separators
		{
			get {
				return m_separators;
			}
			set {
				m_separators = value;
			}
		}


		#region Overrides

		public override void SetBinaryValue(byte[] binValue) {
			throw new System.InvalidOperationException("setValue(byte[]) can only be called on primitive binary fields");
		}
		/// <summary>
		/// GetEncodedValue and RawValue differ only in the bUseRawValues flag handed down to each
		/// message's ParseOutput.
		/// </summary>
		public override string GetEncodedValue() {
			return this.GetEncodedValueInternal(false);
		}
		internal override string RawValue {
			get {
				return this.GetEncodedValueInternal(true);
			}
		}

		public override string Name {
			get {
				return messageItemDefn.name;
			}
		}


		public override ElementNodeType NodeType {
			get {
				return ElementNodeType.MessageSet;
			}
		}


		/// <summary>
		/// A message set is never null; SetNull below ignores requests, so only emptiness varies.
		/// </summary>
		public override bool IsNull {
			get {
				return false;
			}
		}


		/// <summary>
		/// Emptiness depends only on the message count, and IsPresent is its negation, so a set
		/// with zero messages reports not present.
		/// </summary>
		public override bool IsEmpty {
			get {
				return (messages.Count == 0);
			}
		}

		public override bool IsPresent {
			get {
				return !this.IsEmpty;
			}
		}


		public override int Count {
			get {
				return messages.Count;
			}
		}


		/// <summary>
		/// Rebuilt on demand if meta is null; both constructors already call InitMeta, so the
		/// rebuild only covers a cleared field.
		/// </summary>
		public override IMetaData MetaData {
			get { 
				if (meta == null) {
					this.InitMeta();
				}
				return meta;
			}
		}


		/// <summary>
		/// Sums each message's own count, so messages with 3 and 4 segments give 7; the same
		/// pattern serves the group and message counts below.
		/// </summary>
		internal override int GetSegmentCount(bool bInput) {
			int nCount = 0;
			foreach (InternalElement msg in messages) {
				nCount += msg.GetSegmentCount(bInput);
			}
			return nCount;
		}


		internal override int GetGroupCount(bool bInput) {
			int nCount = 0;
			foreach (InternalElement msg in messages) {
				nCount += msg.GetGroupCount(bInput);
			}
			return nCount;
		}


		internal override int GetMessageCount(bool bInput) {
			int nCount = 0;
			foreach (InternalElement msg in messages) {
				nCount += msg.GetMessageCount(bInput);
			}
			return nCount;
		}



		public override byte[] GetBinaryValue() {
			throw new System.InvalidOperationException("getBinaryValue() can only be called on primitive binary fields");
		}

		public override int SegmentNumber {
			get {
				throw new System.InvalidOperationException("getSegmentNumber() can only be called on components within a segment");
			}
		}


		public override int SegmentNumberInMessage {
			get {
				throw new System.InvalidOperationException("getSegmentNumberInMessage() can only be called on components within a segment");
			}
		}


		/// <summary>
		/// Returns the item definition's m_ourMsgSet, not the messageSetDefn field set in the
		/// constructors.
		/// </summary>
		internal override MessageSetDefn MessageSetDefn {
			get {
				return messageItemDefn.m_ourMsgSet;
			}
		}

		#endregion Overrides

		/// <summary>Constructs a new <code>MessageSet</code> object.</summary>
		/// <param name="messageDefn">the message definition (not retained by this constructor)</param>
		/// <param name="messageItemDefn">the <code>MessageItemDefn</code> definition for this <code>MessageSet</code></param>
		/// <param name="separators">the separator list that defines the user-defined delimiters for the content held within this element</param>
		/// <param name="parentElement">the parent element that will hold this element</param>
		/// <param name="index">the index within its parent element that will contain this element</param>
		internal MessageSetImpl(MessageDefn messageDefn, MessageItemDefn messageItemDefn, SeparatorList separators, InternalElement parentElement, int index) : base(parentElement, index) {
			// The item definition and separators must be stored before InitMeta runs, because
			// InitMeta reads messageSetDefn and messageItemDefn.
			this.messageItemDefn = messageItemDefn;
			this.messageSetDefn  = messageItemDefn.messageSet;
			this.m_separators = separators;
			messages = new System.Collections.ArrayList();
			InitMeta();
		}


		/// <summary>
		/// A parentless set at index 0; with no item definition its metadata gets zero repeats and
		/// is neither required nor hidden.
		/// </summary>
		internal MessageSetImpl(MessageSetDefn messageSetDefn) : base(null, 0) {
			this.messageSetDefn = messageSetDefn;
			this.messageItemDefn = null;
			messages = new System.Collections.ArrayList();
			InitMeta();
		}


		/// <summary>
		/// A message set has no length limits and reports no children of its own; only the repeat
		/// bounds and flags come from the item definition.
		/// </summary>
		private void InitMeta() {
			meta = new MetaData();
			meta.SetType(MetaType.MessageSet);
			meta.SetName(messageSetDefn.name);
			meta.SetNumChildren(0);
			meta.SetMinLength(0);
			meta.SetMaxLength(0);
			meta.SetMinRepeat(messageItemDefn != null ? messageItemDefn.minRepeats : 0);
			meta.SetMaxRepeat(messageItemDefn != null ? messageItemDefn.maxRepeats : 0);
			meta.SetRequired(messageItemDefn != null ? messageItemDefn.required : false);
			meta.SetHidden(messageItemDefn != null ? messageItemDefn.hidden : false);
			meta.SetChoiceGroup(false);
			meta.SetDataType(DataType.Invalid);
			meta.SetMetaElement(messageSetDefn.m_pMetaViewer);
		}
		
		/// <summary>
		/// Only MessageImpl children receive the error collection; generic messages are just
		/// dropped by the Clear.
		/// </summary>
		internal void Disconnect(InputErrorCollection inputErrors) {
			foreach (InternalElement ie in messages) {
				if (ie is MessageImpl) {
					((MessageImpl) ie).Disconnect(inputErrors);
				}
			}
			messages.Clear();
		}

		/// <summary>
		/// Three messages produce initiator, msg1, separator, msg2, separator, msg3, terminator;
		/// zero messages produce just initiator and terminator. The method returns true in every
		/// case.
		/// </summary>
		internal override bool ParseOutput(SeparatorList separators, bool bUseRawValues, ref int nSegCount) {
			separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Initiator, SeparatorDefn.SeparatorType.Message);

			for (int i = 0; i < messages.Count; i++) {
				if (i != 0) {
					separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Multiple, SeparatorDefn.SeparatorType.Message);
				}

				InternalElement msg = (InternalElement) messages[i];
				SeparatorList msgSeps = msg.Separators;
				// A message that shares this list writes straight into it, so nothing needs
				// copying afterwards.
				if (object.ReferenceEquals(msgSeps, separators)) {
					msg.ParseOutput(separators, bUseRawValues, ref nSegCount);
					continue;
				}
				// A message with its own separator list writes into it, and that list is cleared
				// first so earlier output is not appended again.
				msgSeps.ClearFlatwire();
				msg.ParseOutput(msgSeps, bUseRawValues, ref nSegCount);

				// The message's own flatwire text is copied into the outer buffer at the current
				// position.
				separators.AppendData(msgSeps.Flatwire);
			}

			separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Terminator, SeparatorDefn.SeparatorType.Message);
			return true;
		}


		/// <summary>
		/// Completes any parse state unless a message parse is in progress, then clears the
		/// flatwire so each call starts from empty output; the segment counter starts at -1 and is
		/// passed by reference through every message.
		/// </summary>
		internal string GetEncodedValueInternal(bool bUseRawValues) {
			if (!m_separators.IsParsingMsg) {
				m_separators.ParseComplete();
			}

			m_separators.ClearFlatwire();

			int nSegCount = -1;
			ParseOutput(m_separators, bUseRawValues, ref nSegCount);
			return m_separators.Flatwire;
		}

		/// <summary>
		/// Null or empty input leaves the set emptied and returns the input unchanged; otherwise
		/// the nearest MessageImpl ancestor's message set marks earlier segments processed before
		/// parsing.
		/// </summary>
		public override string SetEncodedValue(string value_Renamed) {
			UserModified = true;
			SetEmpty();
			
			if (value_Renamed != null && value_Renamed.Length!=0) {
				MessageImpl msg = null;
				for (InternalElement ie = parentElement; ie != null; ie=ie.parentElement) {
					if (ie is MessageImpl) {
						msg = (MessageImpl) ie;
						break;
					}
				}
				if(msg != null) {
					this.SetPreceedingSegmentsAsProcessed(m_separators, msg.MessageDefn.messageSet, null);
				}
				InputErrorCollection inputErrors = new InputErrorCollection();

				// Returns the unconsumed remainder of the text.
				return this.DoSetEncodedValue(value_Renamed, inputErrors);
			}
			return value_Renamed;
		}


		/// <summary>
		/// Without a MessageImpl ancestor no messages are parsed. Otherwise ParseStream runs
		/// repeatedly with a fresh start index of 0 until it returns null, while seglist keeps the
		/// lookahead segments read between calls.
		/// </summary>
		internal override string DoSetEncodedValue(string value_Renamed, InputErrorCollection inputErrors) {
			SetEmpty();
			StringParserStream flatwire = new StringParserStream(value_Renamed);

			System.Collections.ArrayList seglist = new System.Collections.ArrayList();

			MessageImpl msg = null;
			for (InternalElement ie = parentElement; ie != null && msg==null; ie=ie.parentElement) {
				if (ie is MessageImpl) {
					msg = (MessageImpl) ie;
					break;
				}
			}
			if (msg != null) {
				MessageWarehouseDefn.PrivateThreadData td =	messageSetDefn.warehouse.ParseInitWithParentMessage(msg);

				InternalElement elem = null;
				do {
					int nIndex = 0;
					elem = ParseStream(td, seglist, ref nIndex, flatwire, null, new ErrorPosition());
				} while(elem != null);
			}
			// Segments still queued were read but not consumed, so the stream is moved back to the
			// first of them and the returned remainder includes them.
			if(seglist.Count > 0) {
				flatwire.Position = ((QueueEntry)seglist[0]).pos;
			}
			return flatwire.GetToEOF();
		}
		
		/// <summary>
		/// The first call needs a parent; with parent path "A" it yields "A/" plus Name and caches
		/// that whole string, and later calls append the cached text to the builder.
		/// </summary>
		internal override System.Text.StringBuilder GetPath(StringBuilder path) {
			if (m_sPath==null) {
				parentElement.GetPath(path);
				
				if (path.Length > 0)
					path.Append('/');
				path.Append(Name);
				
				m_sPath = path.ToString();
			} else {
				path.Append(m_sPath);
			}
			return path;
		}

		public override void SetNull() {
			// We can't be null actually, so just ignore this request
		}

		/// <summary>
		/// Same as RemoveAllElements, so emptying also marks the set user-modified.
		/// </summary>
		public override void SetEmpty() {
			RemoveAllElements();
		}

		/// <summary>
		/// Deep copy: each message is cloned with the new set as its parent, while separators,
		/// parent and index come from this set.
		/// </summary>
		public override object Clone() {
			MessageSetImpl msgSet = new MessageSetImpl(messageDefn, messageItemDefn, m_separators, parentElement, index);
			
			msgSet.messages = new System.Collections.ArrayList(messages.Count);
			foreach(InternalElement ie in messages){
				msgSet.messages.Add(ie.Clone(msgSet));
			}
			return msgSet;
		}

		/// <summary>
		/// Like Clone, but the copy is placed under the given parent and uses that parent's
		/// separator list.
		/// </summary>
		internal override InternalElement Clone(InternalElement parent) {
			MessageSetImpl msgSet = new MessageSetImpl(messageDefn, messageItemDefn, parent.Separators, parent, index);
			
			msgSet.messages = new System.Collections.ArrayList(messages.Count);
			foreach(InternalElement ie in messages){
				msgSet.messages.Add(ie.Clone(msgSet));
			}
			return msgSet;
		}

		/// <summary>
		/// Unmodified sets are validated as input data (bInput true); ParseInit must precede
		/// DoValidate and ParseComplete follows it.
		/// </summary>
		internal override System.Collections.ArrayList ValidateInternal(bool reportWarnings) {
			m_separators.ParseInit(true, this);
			System.Collections.ArrayList errs = new System.Collections.ArrayList();
			this.DoValidate(m_separators, errs, reportWarnings, new ErrorPosition(), !UserModified);
			m_separators.ParseComplete();
			return errs;
		}

		/// <summary>
		/// With minRepeats 1 and no messages a NotEnoughMessagesError is raised; a maxRepeats of 0
		/// means no upper bound. Error severity is always reported, Warning only when
		/// reportWarnings is set.
		/// </summary>
		internal override void DoValidate(SeparatorList separators, System.Collections.ArrayList errs, bool reportWarnings, ErrorPosition errorPosition, bool bInput) {
			if (messages.Count < messageItemDefn.minRepeats) {
				ErrorSeverity sev = separators.GetValidErrSettingErrType(ErrorCode.NotEnoughMessagesError);
				if (ErrorSeverity.Error == sev || (ErrorSeverity.Warning == sev && reportWarnings != false)) {
					errs.Add(new ValidationError(this.Path, "Not enough messages: " + messages.Count + " < " + messageItemDefn.minRepeats, ErrorCode.NotEnoughMessagesError, sev));
				}
			}

			if ((messages.Count > messageItemDefn.maxRepeats) && (messageItemDefn.maxRepeats != 0)) {
				ErrorSeverity sev = separators.GetValidErrSettingErrType(ErrorCode.TooManyMessagesError);
				if (ErrorSeverity.Error == sev || (ErrorSeverity.Warning == sev && reportWarnings != false)) {
						errs.Add(new ValidationError(this.Path, "Too many messages: " + messages.Count + " > " + messageItemDefn.maxRepeats, ErrorCode.TooManyMessagesError, sev));
				}
			}

			// Children are validated with null separators.
			foreach (InternalElement ie in messages) {
				ie.DoValidate(null, errs, reportWarnings, errorPosition, bInput);
			}

			#region Situational Rules

			// The situational rule is evaluated against the whole set after its messages have been
			// checked.
			if (messageItemDefn.m_situationalRule != null) {
				if(!messageItemDefn.m_situationalRule.evaluate(this)) {
					ErrorSeverity sev = separators.GetValidErrSettingErrType(ErrorCode.SituationalRuleError);
					if (ErrorSeverity.Error == sev || (ErrorSeverity.Warning == sev && reportWarnings != false)) {
						errs.Add(new ValidationError(this.Path, "Situational Rule Violated", ErrorCode.SituationalRuleError, sev));
					}
				}
			}

			#endregion Situational Rules
		}

		/// <summary>
		/// An index outside the list makes ArrayList throw ArgumentOutOfRangeException.
		/// </summary>
		public override IMessageElement GetElementAt(int index) {
			return (IMessageElement) messages[index];
		}

		/// <summary>
		/// An empty path returns this set. The parent token climbs one level, or two when the
		/// parent is a hidden segment group, and "[n]" selects message n.
		/// </summary>
		public override IMessageElement GetElementAt(string path) {
			if (path == null)
				throw new System.ArgumentNullException("path", "path is null");
			if (path.Length == 0)
				return this;

			String strIndex;
			string strRemainingPath="";
			
			if (parentElement != null && path.StartsWith(strParent)) {
				InternalElement pe;
				if (parentElement is SegmentGroupImpl && ((SegmentGroupImpl) parentElement).MessageItem.hidden) {
					pe = parentElement.parentElement;
				} else {
					pe = parentElement;
				}
				// Skips the parent token plus one separator character and resolves the rest from
				// the chosen ancestor.
				if (path.Length > strParent.Length + 1) {
					return pe.GetElementAt(path.Substring(strParent.Length+1));
				} else {
					return pe;
				}
			}

			if (path[0] != '[') 
				throw new System.ArgumentException("Index not found in path " + path + " as there it does not begin with a square bracket");
			
			String substr = path.Substring(1);
			int pos = substr.IndexOf("]");
			if (pos == -1) 
				throw new System.ArgumentException("Specified index " + substr + " is missing closing square bracket");
			
			// For "[2]/X" substr is "2]/X", giving index "2"; the first '.' or '/' is at 2, so the
			// remainder is "X".
			strIndex = substr.Substring(0, pos);

			// extract out next index, hopefully they specify it
			pos = StringUtils.FindFirstOf(substr, "./");
			if (pos != -1) {
				strRemainingPath = substr.Substring(pos+1);
			}

			try {
				int index = System.Int32.Parse(strIndex);
				if (strRemainingPath.Length==0)
					return GetElementAt(index);
				return GetElementAt(index).GetElementAt(strRemainingPath);
			} catch(System.FormatException e)  {
				throw new System.ArgumentException("Message index " + strIndex + " not a number", e);
			}
		}

		
		/// <summary>
		/// "[*]" collects every message; "[*]/rest" adds each message's own collection as a single
		/// entry, producing a list of lists, while "[n]/rest" returns message n's collection
		/// directly.
		/// </summary>
		public override System.Collections.IList GetElementCollection(string path) {
			if (path == null || path.Length == 0)
				throw new System.ArgumentException("Specified path is null or empty");

			if (path[0] != '[') 
				throw new System.ArgumentException("Index not found in path " + path + " as there it does not begin with a square bracket");

			String strIndex;
			string strRemainingPath = "";
			
			String substr = path.Substring(1);
			int pos = substr.IndexOf("]");
			if (pos == -1) 
				throw new System.ArgumentException("Specified index " + substr + " is missing closing square bracket");
			
			strIndex = substr.Substring(0, pos);

			// extract out next index, hopefully they specify it
			pos = StringUtils.FindFirstOf(substr, "./", pos+1);
			if (pos != -1) {
				strRemainingPath = substr.Substring(pos+1);
			}

			System.Collections.IList col = new ElementCollection();

			if (strIndex.Equals("*")) {
				for (int i=0; i<messages.Count; i++) {
					if (strRemainingPath.Length==0)
						col.Add(GetElementAt(i));
					else
						col.Add(GetElementAt(i).GetElementCollection(strRemainingPath));
				}
				return col;
			}
			try {
				int index = System.Int32.Parse(strIndex);
				if (strRemainingPath.Length==0) {
					col.Add(GetElementAt(index));
					return col;
				}
				return GetElementAt(index).GetElementCollection(strRemainingPath);
			} catch(System.FormatException e)  {
				throw new System.ArgumentException("Message index " + strIndex + " not a number", e);
			}
		}

		/// <summary>
		/// Messages after the removed one have moved position, so their cached paths are cleared.
		/// </summary>
		public override void RemoveElementAt(int index) {
			messages.RemoveAt(index);
			UserModified = true;

			for(int i = index; i < messages.Count; i++) {
				((InternalElement) messages[i]).ClearPath();
			}
		}

		public override void RemoveAllElements() {
			messages.Clear();
			UserModified = true;
		}

		/// <summary>
		/// Matches names exactly; the loop does not stop at a hit, so the last definition with that
		/// name is used. The new message shares this set's separators only when the set definition
		/// asks for parent separators.
		/// </summary>
		public override IMessageElement AppendElement(string messageType) {
			if (messageType == null)
				throw new System.ArgumentNullException("messageType", "messageType is null");


			MessageImpl message = null;
			for(int i=0; i<messageItemDefn.messageSet.messages.Length; ++i) {
				if(messageItemDefn.messageSet.messages[i].name.Equals(messageType))
					message = new MessageImpl(messageItemDefn.messageSet.messages[i], (messageSetDefn.useParentSeparators ? m_separators : null), this, messages.Count);
			}
			if(message == null)
				throw new System.ArgumentException("Message type " + messageType + " was not found in this messageset");
				
			message.SetWasCreated();
			messages.Add(message);
			UserModified = true;
			return message;
		}

		public override IMessageElement AppendElement() {
			throw new System.InvalidOperationException("appendElement() must specify a message type");
		}

		
		internal override bool AttachSegment(SegmentImplBase segment, int index, InputErrorCollection inputErrors) {
			throw new System.InvalidOperationException("Internal error");
		}


		internal override bool IsRequired(IntList list, int start) {
			throw new System.InvalidOperationException("Internal error");
		}


		/// <summary>
		/// Every child position repeats, since a set holds any number of messages.
		/// </summary>
		internal override bool IsChildRepeating(int child) {
			return true;
		}

		/// <summary>
		/// This overload parses nothing; parsing goes through the queue-based ParseStream below.
		/// </summary>
		internal override bool ParseStream(IParserStream stream, InputErrorCollection inputErrors, ParseResult res, ErrorPosition errorPosition) {
			return false;
		}
		

		/// <summary>
		/// Returns the parsed message, or null at end of input or when no candidate and no generic
		/// fallback succeeds. segiter indexes seglist and is restored after each failed candidate.
		/// </summary>
		internal InternalElement ParseStream(MessageWarehouseDefn.PrivateThreadData td, System.Collections.ArrayList seglist, ref int segiter, IParserStream flatwire, MessageFactory.ParserCallback parserCallback, ErrorPosition errorPosition) {
			
			bool hasExtractor = false;
			System.Collections.ArrayList segVals = new System.Collections.ArrayList(); 
			for (int i = 0; i<messageSetDefn.messageTypeFields.Length; i++) {
				string path = messageSetDefn.messageTypeFields[i].ItemPath;
				// An item path "HDR/TYPE" gives segment id "HDR" and element path "TYPE"; a path
				// without '/' is just a segment id, and the definition's field indexes locate the
				// value instead.
				int sep = path.IndexOf('/');
				string firstSegId = null;
				if(sep != -1) {
					firstSegId = path.Substring(0, sep );
					path = path.Substring(sep + 1);
				} else {
					firstSegId = path;
					path = "";
				}
				QueueEntry theEntry = null;
				int j = 0;
				for (; j < seglist.Count; j++) {
					QueueEntry qe = (QueueEntry) seglist[j];
					if (qe.segment != null && firstSegId.Equals(qe.segment.Name)) {
						theEntry = qe; 
						break;
					}
				}
				// Reads and queues entries until one has the wanted segment id, queueing entries
				// without a segment too; end of input, or an entry with a segment, empty wire and
				// messageSet -1, ends parsing with null.
				if(theEntry == null) {
					do {
						if(flatwire.IsEOF) {
							return null;
						}
						theEntry = messageSetDefn.warehouse.GetNextSegment(td, flatwire, null, null, null, false, errorPosition);
						if(theEntry.segment != null) {
							if(theEntry.wire== null || theEntry.wire.Length == 0) {
								if(theEntry.messageSet == - 1) {
									return null;
								} 
							}
						}
						seglist.Add(theEntry);
					} while(theEntry.segment== null || !firstSegId.Equals(theEntry.segment.Name));

					// The matching entry is the one just added, so j points at the last queue
					// slot.
					j = seglist.Count;
					j--;

				}
				
				QueueEntry qe2 = (QueueEntry) seglist[j];
				IMessageElement ie = null;
				if(path.Length == 0) {
					try {
						ie = qe2.segment;
						IntList fieldIndexes = messageSetDefn.messageTypeFields[i].FieldIndexes;		
						for (int k = 0 ; k < fieldIndexes.Count ; k ++ ) {
							ie = ie.GetElementAt ( fieldIndexes[k] ) ;
						}
					}
					catch(System.InvalidOperationException le) {
						throw new ParseFailedException("Error occurred retrieving the message type fields", le);
					}
				} else {
					try {
						ie = qe2.segment.GetElementAt(path);

					}
					catch(System.ArgumentException le) {
						throw new ParseFailedException("Error occurred retrieve the message type fields", le);
					}
				}
				// Primitive fields give their value and composites their encoded text; converting
				// to default separators lets keys compare equal whatever delimiters the input
				// used.
				string segval = (ie.NodeType == ElementNodeType.Primitive) ? ie.Value : ie.GetEncodedValue();
				segval = qe2.separators.ConvertActualToDefault(segval);
				segVals.Add(segval);
				hasExtractor = true;
			}
					


			
			// When segiter is past the queue it resets to 0; if the queue is empty, entries are
			// read until one holds a segment and segiter points at that entry.
			if(segiter >= seglist.Count) {
				segiter = 0;
				if(segiter >= seglist.Count) {
					QueueEntry qe;	
					do {
						if(flatwire.IsEOF) {
							return null;
						}
						qe = messageSetDefn.warehouse.GetNextSegment(td, flatwire, null, null, null, false, errorPosition);
						if(qe.segment == null && qe.wire.Length == 0 && qe.messageSet == -1) {
							return null;
						}
						seglist.Add(qe);			
					} while(qe.segment == null);
					if(seglist.Count > 0) {
						segiter = seglist.Count - 1;
					} else {
						segiter = 0;
					}
				}
			}





			// The concatenated key exists only with more than one type field; values "A" and "B"
			// give "AB".
			StringBuilder msgKeyBuilder = new StringBuilder();
			if (hasExtractor) {
				if (messageSetDefn.messageTypeFields.Length > 1) {
					for (int i = 0 ; i < segVals.Count ; i ++ ) {
						msgKeyBuilder.Append((string)segVals[i]);
					}
				} 
			} 
			if (((QueueEntry) seglist[segiter]).segment is SegmentImplBase) {
				MessageDefn[] defArray;
				if (hasExtractor) {
					// Definitions are looked up by the first value, then by the concatenated key.
					defArray = (MessageDefn[]) messageSetDefn.msgmap[(string)segVals[0]];
					if (defArray == null) { // might be a long form key
						defArray = (MessageDefn[]) messageSetDefn.msgmap[msgKeyBuilder.ToString()];
					}
				} else {
					defArray = messageSetDefn.messages;
				}
				if (defArray != null) {
					// Pass 0 tries definitions with match rules and no wild tag, pass 1 those with
					// neither, pass 2 those with a wild tag.
					for (int type = 0; type < 3; type ++ ) {
						// First check the tagged ones, then the matching ones and then the wild ones
						for (int j=0; j < defArray.Length; j++) {
							MessageDefn def = defArray[j];
							if ((type==0 && (def.matches.Length==0 || def.hasWildTag)) ||
								(type==1 && (def.matches.Length!=0 || def.hasWildTag)) ||
								(type==2 && !def.hasWildTag)) {
								continue;
							}
							if (hasExtractor==true) {
								ArrayList tagsList = defArray[j].tags;
								ArrayList keys;
								// One tag is compared with the single value or the concatenated
								// key; several tags are compared pairwise with the values.
								// Comparison ignores case, and wild tag positions match anything.
								if (tagsList.Count == 1) {
									keys = new ArrayList();
									keys.Add(segVals.Count == 1 ? segVals[0] : msgKeyBuilder.ToString());
								} else {
									keys = segVals;
								}
								bool bMatch = true;
								for (int k=0; bMatch && k<tagsList.Count; k++) {
									string tag = ((string) tagsList[k]).ToUpper();
									string key = ((string) keys[k]).ToUpper();
									bMatch = ((tag.Equals(key)) || def.isTagWild[k]);
								}
								if (!bMatch) {
									continue;
								}
							
						
							} else if (defArray[j].items.Length > 0 && 
												defArray[j].items[0].type == Dravonix.Symphonia3.MetaElements.MessageItemType.Segment && 
												((QueueEntry) seglist[segiter]).segment is SegmentImplBase &&
												defArray[j].items[0].required && 
												defArray[j].items[0].segment != ((SegmentImplBase) ((QueueEntry) seglist[segiter]).segment).SegmentDefn) {
								// Without type fields, a definition whose first item is a required
								// segment is skipped unless that segment definition is the current
								// segment's.
								continue;
							}
							QueueEntry qe = (QueueEntry) seglist[segiter];

							MessageImpl msg;
							// A segment that belongs to this message set is marked as not a start
							// segment, and the message is built with that entry's separators and
							// the thread's serializer.
							if (qe.segment is SegmentImplBase && ((SegmentImplBase) qe.segment).SegmentDefn.MessageSet == messageSetDefn) {
								qe.startsegment = false;
							
								msg = new MessageImpl(defArray[j], qe.separators, td.serializer);
							} else {
								msg = new MessageImpl(defArray[j]);
							}
							// Only a set with a parent links the message to itself and keeps it in
							// messages.
							if (parentElement != null) {
								msg.parentElement = this;
								msg.index = messages.Count;
							}

							// Saved so a failed candidate can rewind and the next one starts at
							// the same segment.
							int startsegiter = segiter;
							bool bMatchesMatch = true;
							for (int l = 0 ; l < msg.MessageDefn.matches.Length ; l ++ ) {
								// Only match rules that reach through the parent are checked
								// before parsing; they resolve through this set, and an
								// unresolvable path counts as no match.
								if (msg.MessageDefn.matches[l].FieldPath.Length != 0 && msg.MessageDefn.matches[l].FieldPath.StartsWith(InternalElement.strParent) && msg.MessageDefn.matches[l].Validator != null && msg.parentElement != null) {
									try {
										IMessageElement testie = msg.GetElementAt(msg.MessageDefn.matches[l].FieldPath);
										string seval = (testie.NodeType == ElementNodeType.Primitive) ? testie.Value : testie.GetEncodedValue();
										if (!msg.MessageDefn.matches[l].Validator.IsValid(seval)) { 
											bMatchesMatch = false;
											break;
										}
									}
									catch (System.ArgumentException) { // not matching this message
										bMatchesMatch  = false;
										break;  // break out of the loop
									}
								} 
							}
							if (bMatchesMatch) {
								bool breakout = msg.ParseStream(td, seglist, ref segiter, flatwire, parserCallback, errorPosition);
								if (breakout) {
									if (parentElement != null) {
										messages.Add(msg);
									}
									return msg;
								}
							}
							// A rejected candidate is disconnected and its input errors removed so
							// they do not leak into the result.
							msg.Disconnect(td.inputErrors);
							td.inputErrors.RemoveErrors(msg);
							segiter = startsegiter;
							
						}
					}
				}
			}

			// The generic fallback takes the current segment out of the queue; if its parse is
			// invalid, its errors are removed and null is returned.
			if (parentElement != null && messageSetDefn.warehouse.CreateGenericMessages) {
				GenericMessageImpl msg = new GenericMessageImpl(messageSetDefn.warehouse, td.separators, this, messages.Count);
				msg.AttachSegment(((QueueEntry) seglist[segiter]).segment);
				seglist.RemoveAt(segiter);
				bool bValid = msg.ParseStream(td, flatwire, errorPosition);
				if(bValid) {
					messages.Add(msg);
					return msg;
				} 
				td.inputErrors.RemoveErrors(msg);
			} 
			return null;
		}

		/// <summary>
		/// An empty spec counts at this level by type. A spec without '[' counts over all messages
		/// with the whole spec passed down; "[1]/SEG" gives id "1" and "SEG" for message 1, and a
		/// non-numeric id throws FormatException.
		/// </summary>
		internal override int GetSpecifiedElementCount(string spec, CountingTypes elemType, bool bInput) {
			if (spec.Length == 0) {
				switch(elemType) {
					case CountingTypes.Specific:
						return messages.Count;
					case CountingTypes.Segment:
						return this.GetSegmentCount(bInput);
					case CountingTypes.Group:
						return this.GetGroupCount(bInput);
					case CountingTypes.Message:
						return this.GetMessageCount(bInput);
					default:
						throw new System.ArgumentException("Internal error");
				}
			} else {
				string id, specWithoutId;
				specWithoutId = "";
				if (spec[0] != '[') {
					id = "*";
					specWithoutId = spec;
				} else {
					int pos = spec.IndexOf(']');
					if (pos == -1) 
						throw new System.ArgumentException("Specified index " + spec + " is missing closing square bracket");
					
					id = spec.Substring(1, pos - 1);

					pos = StringUtils.FindFirstOf(spec, "./");
					if (pos != -1) {
						specWithoutId = spec.Substring(pos+1);
					}
				}

				if(id.ToUpper().Equals("*")) {
					int eleCount = 0;
					foreach (InternalElement i in messages) {
						eleCount+=i.GetSpecifiedElementCount(specWithoutId, elemType, bInput);
					}

					return eleCount;
				}
				int msgIndex = System.Int32.Parse(id);
				return ((InternalElement) this.GetElementAt(msgIndex)).GetSpecifiedElementCount(specWithoutId, elemType, bInput);
			}			
		}
		
		
		/// <summary>
		/// Cached paths of this set and all nested messages are reset so the next GetPath rebuilds
		/// them.
		/// </summary>
		internal override void ClearPath() {
			m_sPath = null;
			foreach (InternalElement ie in messages) {
				ie.ClearPath();
			}
		}

		/// <summary>
		/// An index outside the list throws rather than returning false.
		/// </summary>
		internal override bool DoesElementCurrentlyExist(int nIndex) {
			return (messages[nIndex] != null);
		}

		/// <summary>
		/// The warehouse maps the key to an index into the set-level user data; an unknown key, a
		/// missing map or a null entry all raise ArgumentException.
		/// </summary>
		public override string GetUserData(string key) {
			int index = messageSetDefn.warehouse.GetUserDataIndex(key);
			if (index != -1 && messageSetDefn.mapUserData != null) {
				string userData = (string) messageSetDefn.mapUserData[index];
				if (userData != null) {
					return userData;
				}
			}
			throw new System.ArgumentException("No user data found for specified key '" + key + "'", "key");
		}

		internal override void SetMessage(MessageDefn messageDefn) {
			this.messageDefn = messageDefn;
		}

		/// <summary>
		/// This set's own errors are removed first, then each message removes its own recursively.
		/// </summary>
		internal override void RemoveInputErrors(InputErrorCollection inputErrors) {
			inputErrors.RemoveErrors(this);
			foreach(InternalElement ie in messages) {
				ie.RemoveInputErrors(inputErrors);
			}
		}
	}
}

using System;
using System.IO;
using System.Text;
using System.Collections;
using System.Collections.Generic;
using Dravonix.Symphonia3.Parser;
using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.MetaElements;
using Dravonix.Symphonia3.Serialization;
using Dravonix.Utils;

namespace Dravonix.Symphonia3.MessageComponents {
	/// <summary>
	/// Root or embedded message node. Children sit one per message definition item, in definition
	/// order, and are created lazily. The parser drives placement with the definition's FSM and
	/// falls back to its RecoveryFSM when a segment does not match.
	/// </summary>
	internal sealed class MessageImpl : InternalElement, IInternalMessage, IElementContainer, IPostLoadSegmentUpdater {
		// Begin Data ---------------------------------------------------------

		private class ProcessEntry_t {
			public QueueEntry segment;
			public FSMTerminalList terminals;

			public ProcessEntry_t() {
				terminals = new FSMTerminalList();
			}
		}

		internal RepeatingItemCollection messageElements;

		internal InputErrorCollection InputErrors {
			get { return inputErrors; }
		}
		private InputErrorCollection inputErrors;
		private MetaData meta;
		private bool userModified = false;
		private bool errorsModified = true;
		private ArrayList errors;
		private MessageDefn messageDefn;
		private string m_sPath;
		private ArrayList unknownSegments;
		private bool wasCreated;
		private SeparatorList m_separators;
		private SegmentSerializer serializer;

		// End Data -----------------------------------------------------------

		/// <summary>Used to create a top level element</summary>
		internal MessageImpl(MessageDefn messageDefn)
			: base(null, 0) {
			this.messageDefn = messageDefn;
			unknownSegments = new ArrayList();
			// A top-level message owns a new serializer; Dispose releases it.
			serializer = new SegmentSerializer(messageDefn.messageSet.warehouse.CacheSegmentSize);
			messageElements = new RepeatingItemCollection(serializer, this, messageDefn.items.Length);
			inputErrors = new InputErrorCollection();
			m_separators = new SeparatorList(messageDefn.messageSet, messageDefn.messageSet.fixedWidth, null);
			// The separator list is readied for parsing when the message is built, so encode and
			// decode can run straight away.
			m_separators.ParseInit(false, true, true);
			InitMeta();
		}

		internal MessageImpl(MessageDefn messageDefn, InternalElement parentElement, int index)
			: base(parentElement, index) {
			this.messageDefn = messageDefn;
			unknownSegments = new ArrayList();
			// An embedded message shares its parent's serializer, so children are stored through
			// the same cache as the rest of the tree.
			serializer = parentElement.Serializer;
			messageElements = new RepeatingItemCollection(serializer, this, messageDefn.items.Length);
			inputErrors = new InputErrorCollection();
			m_separators = new SeparatorList(messageDefn.messageSet, messageDefn.messageSet.fixedWidth, null);
			m_separators.ParseInit(false, true, true);
			InitMeta();
		}

		internal MessageImpl(MessageDefn messageDefn, SeparatorList separators, InternalElement parentElement, int index)
			: base(parentElement, index) {
			this.messageDefn = messageDefn;
			unknownSegments = new ArrayList();
			serializer = parentElement.Serializer;
			messageElements = new RepeatingItemCollection(serializer, this, messageDefn.items.Length);
			inputErrors = new InputErrorCollection();
			// A null separator list falls back to the message set's own separators.
			if (separators != null) {
				m_separators = new SeparatorList(messageDefn.messageSet, messageDefn.messageSet.fixedWidth, separators);
			}
			else {
				m_separators = new SeparatorList(messageDefn.messageSet, messageDefn.messageSet.fixedWidth, null);
			}
			m_separators.ParseInit(false, true, true);
			InitMeta();
		}

		private MessageImpl(MessageImpl copy)
			: base(copy.parentElement, copy.index) {
			messageDefn = copy.messageDefn;
			unknownSegments = new ArrayList();
			// A clone always gets its own serializer, even when the source was embedded. Disposing
			// the clone therefore never releases the source's serializer.
			serializer = new SegmentSerializer(messageDefn.messageSet.warehouse.CacheSegmentSize);
			messageElements = new RepeatingItemCollection(serializer, this, messageDefn.items.Length);
			inputErrors = new InputErrorCollection();
			// Separators are copied rather than shared, so parsing state in the clone does not
			// touch the source.
			m_separators = new SeparatorList(copy.m_separators);
			m_separators.ParseInit(false, false, true);
			InitMeta();
		}

		private MessageImpl(MessageImpl copy, InternalElement parent)
			: base(parent, copy.index) {
			messageDefn = copy.messageDefn;
			unknownSegments = new ArrayList();
			serializer = new SegmentSerializer(messageDefn.messageSet.warehouse.CacheSegmentSize);
			messageElements = new RepeatingItemCollection(serializer, this, messageDefn.items.Length);
			inputErrors = new InputErrorCollection();
			m_separators = new SeparatorList(copy.m_separators);
			m_separators.ParseInit(false, false, true);
			InitMeta();
		}


		/// <summary>
		/// Takes the given separators and serializer as they are, without calling ParseInit on
		/// them.
		/// </summary>
		internal MessageImpl(MessageDefn messageDefn, SeparatorList separators, SegmentSerializer serializer)
			: base(null, 0) {
			this.messageDefn = messageDefn;
			this.m_separators = separators;
			this.serializer = serializer;
			unknownSegments = new ArrayList();
			messageElements = new RepeatingItemCollection(serializer, this, messageDefn.items.Length);
			inputErrors = new InputErrorCollection();
			InitMeta();
		}

		/// <summary>
		/// Sealed, so Dispose always goes through the single private path below.
		/// </summary>
		public sealed override void Dispose() {
			Dispose(true);
		}

		private void Dispose(bool disposing) {
			// Setting the field to null makes a second Dispose call do nothing.
			if (serializer != null) {
				serializer.Dispose();
				serializer = null;
			}
			if (disposing) {
				GC.SuppressFinalize(this);
			}
		}

		/// <summary>
		/// The setter ignores assignments. A message always keeps the separators it was built with.
		/// </summary>
		internal override SeparatorList Separators {
			get { return m_separators; }
			set {
			}
		}

		internal MessageDefn MessageDefn {
			get { return messageDefn; }
		}

		public override void SetBinaryValue(byte[] binValue) {
			throw new System.InvalidOperationException("setValue(byte[]) can only be called on primitive binary fields");
		}

		public override string GetEncodedValue() {
			// Reading the encoded value marks the message as user-modified. That also flags errors
			// as modified, so the next cached validation runs again.
			UserModified = true;
			return GetEncodedValueInternal(GetMinimizeChanges());
		}

		internal override bool GetMinimizeChanges() {
			return GetMinimizeChanges(false);
		}

		/// <summary>
		/// With warehouse MinimizeChanges on, raw wire values are reused only for messages that
		/// came from parsing, never for ones built through the API. With it off, the caller's
		/// choice stands.
		/// </summary>
		private bool GetMinimizeChanges(bool bUseRawValues) {
			bool bWarehouseMinimizeChanges = messageDefn.messageSet.warehouse.MinimizeChanges;
			if (bWarehouseMinimizeChanges) {
				return !wasCreated;
			}
			return bUseRawValues;
		}

		internal override string RawValue {
			get { return GetEncodedValueInternal(true); }
		}

		public override string Name {
			get { return messageDefn.name; }
		}

		public override ElementNodeType NodeType {
			get { return ElementNodeType.Composite; }
		}

		public override bool IsNull {
			get { return false; }
		}

		public override bool IsEmpty {
			get {
				// The message counts as empty only when every child that has been created is
				// empty. Slots not yet created are skipped.
				int max = messageElements.Count;
				InternalElement ko;
				for (int i = 0; i < max; i++) {
					ko = messageElements.GetItem(i);
					if (ko != null && !ko.IsEmpty) {
						return false;
					}
				}
				return true;
			}
		}

		public override bool IsPresent {
			get { return !IsEmpty; }
		}

		public override int Count {
			get {
				// When the definition has hidden groups, Count reports the flattened child count
				// that GetElementAt(int) addresses, not the number of definition items.
				if (messageDefn.m_hiddenGroups == null) {
					return messageElements.Count;
				}
				return messageDefn.m_hiddenGroups.nTotalChildren;
			}
		}

		public override IMetaData MetaData {
			get {
				// InitMeta runs in every constructor, so this branch matters only if meta is later
				// reset.
				if (meta == null) {
					InitMeta();
				}
				return meta;
			}
		}

		public override int UnknownSegmentCount {
			get { return unknownSegments.Count; }
		}

		internal override int GetSegmentCount(bool bInput) {
			int nCount = 0;
			int max = messageElements.Count;
			InternalElement ko;
			for (int i = 0; i < max; i++) {
				ko = messageElements.GetItem(i);
				// Input counting covers only what was actually parsed. A single segment counts
				// only if it has a segment number of zero or more, and slots never created add
				// nothing.
				if (bInput) {
					if (MessageItemType.Segment == messageDefn.items[i].type && 1 == messageDefn.items[i].maxRepeats) {
						if (ko != null && ko.SegmentNumber >= 0) {
							nCount++;
						}
					}
					else {
						if (ko != null) {
							nCount += ko.GetSegmentCount(bInput);
						}
					}
				}
				else {
					// Output counting also covers required items that do not exist yet. For those,
					// GetElementAtInternal creates the child as a side effect of counting.
					if ((ko == null || ko.IsEmpty) && !messageDefn.items[i].required) {
						continue;
					}
					if (MessageItemType.Segment == messageDefn.items[i].type && 1 == messageDefn.items[i].maxRepeats) {
						nCount += 1;
					}
					else {
						nCount += GetElementAtInternal(i).GetSegmentCount(bInput);
					}
				}
			}
			return nCount;
		}

		internal override int GetGroupCount(bool bInput) {
			int nCount = 0;
			int max = messageElements.Count;
			InternalElement ko;
			for (int i = 0; i < max; i++) {
				ko = messageElements.GetItem(i);
				// Segments never contain groups or messages, so they are skipped.
				if (MessageItemType.Segment == messageDefn.items[i].type) {
					continue;
				}
				if (ko == null) {
					// A missing required item is created and counted only for output counts.
					if (bInput || !messageDefn.items[i].required) {
						continue;
					}
				}
				nCount += GetElementAtInternal(i).GetGroupCount(bInput);
			}
			return nCount;
		}

		internal override int GetMessageCount(bool bInput) {
			// Starts at 1 so that this message counts itself.
			int nCount = 1;
			int max = messageElements.Count;
			InternalElement ko;
			for (int i = 0; i < max; i++) {
				ko = messageElements.GetItem(i);
				if (MessageItemType.Segment == messageDefn.items[i].type) {
					continue;
				}
				if (ko == null) {
					if (bInput || !messageDefn.items[i].required) {
						continue;
					}
				}
				nCount += GetElementAtInternal(i).GetMessageCount(bInput);
			}
			return nCount;
		}

		internal override bool ErrorsModified {
			get { return errorsModified; }
			set {
				// Setting the flag to true propagates up the tree, so every ancestor's cached
				// validation is invalidated. Setting it to false stays local.
				if (parentElement != null) {
					if (value) {
						parentElement.ErrorsModified = value;
					}
				}
				errorsModified = value;
			}
		}

		internal override bool UserModified {
			get {
				// Messages created through the API always report as modified, whatever the stored
				// flag says.
				if (wasCreated) {
					return true;
				}
				// Embedded messages keep this flag on the base element. Only the root uses its own
				// field.
				if (parentElement != null) {
					return base.UserModified;
				}
				else {
					return userModified;
				}
			}
			set {
				if (parentElement != null) {
					base.UserModified = value;
				}
				else {
					userModified = value;
				}
				// Any user change forces validation to run again.
				if (value) {
					ErrorsModified = true;
				}
			}
		}

		/// <summary>
		/// Used to indicated that this message had been created though the API
		/// and should **NOT** be displayed on the wire using raw values.
		/// </summary>
		public void SetWasCreated() {
			wasCreated = true;
		}

		public override byte[] GetBinaryValue() {
			throw new System.InvalidOperationException("getBinaryValue() can only be called on a primitive binary field");
		}

		public override int SegmentNumber {
			get { throw new System.InvalidOperationException("getSegmentNumber() can only be called on components within a segment"); }
		}

		public override int SegmentNumberInMessage {
			get { throw new System.InvalidOperationException("getSegmentNumberInMessage() can only be called on components within a segment"); }
		}

		internal override MessageSetDefn MessageSetDefn {
			get { return messageDefn.messageSet; }
		}

		public InternalElement[] Children {
			get { return messageElements.ToArray(); }
		}

		private void InitMeta() {
			meta = new MetaData();
			meta.SetType(MetaType.Message);
			meta.SetName(messageDefn.name);
			meta.SetNumChildren(messageElements.Count);
			meta.SetMinLength(0);
			meta.SetMaxLength(0);
			meta.SetMinRepeat(1);
			meta.SetMaxRepeat(1);
			meta.SetRequired(false);
			meta.SetHidden(false);
			meta.SetChoiceGroup(false);
			meta.SetDataType(DataType.Invalid);
			meta.SetMetaElement(messageDefn.m_pMetaViewer);
		}

		/// <summary>
		/// Detaches every child and unknown segment from this message, and clears the input errors,
		/// so the segments can be reused elsewhere. This is destructive: the separators are nulled
		/// afterwards, so the message is unusable for encoding.
		/// </summary>
		internal void Disconnect(InputErrorCollection theInputErrors) {
			int iMax = messageElements.Count;
			InternalElement ko;
			for (int i = 0; i < iMax; i++) {
				ko = messageElements.GetItem(i);
				if (ko != null) {
					// The cached path is cleared first, because it was built from this parent
					// chain.
					ko.ClearPath();
					switch (messageDefn.items[i].type) {
						case MessageItemType.Segment:
							// Single segments are simply unparented. Repeats, groups and message
							// sets detach their own subtrees.
							if (1 == messageDefn.items[i].maxRepeats) {
								((SegmentImplBase)ko).parentElement = null;
							} else {
								((RepeatItemImpl)ko).Disconnect(theInputErrors);
							}
							break;
						case MessageItemType.Group:
							// Unordered groups are stored as a single SegmentGroupImpl even when
							// they repeat. This must match the construction rules in
							// GetElementAtInternal.
							if (1 == messageDefn.items[i].maxRepeats || messageDefn.items[i].segmentGroup.unorderedGroup) {
								((SegmentGroupImpl)ko).Disconnect(theInputErrors);
							}
							else {
								((RepeatItemImpl)ko).Disconnect(theInputErrors);
							}
							break;
						case MessageItemType.MessageSet:
							((MessageSetImpl)ko).Disconnect(theInputErrors);
							break;
					}
					messageElements.ClearItem(i);
				}
			}
			foreach (SegmentElement se in unknownSegments) {
				// Unknown segments that a child group has since taken over keep their parent.
				if (this == se.parentElement) {
					se.ClearPath();
					se.parentElement = null;
				}
			}
			unknownSegments.Clear();
			inputErrors.Clear();
			m_separators = null;
		}

		/// <summary>Internal call to print</summary>
		internal override bool ParseOutput(SeparatorList ignoreTheseSeps, bool bUseRawValues, ref int nSegCount) {
			m_separators.ParseInit(true);
			bool wroteOutput = false;
			int max = messageElements.Count;
			for (int i = 0; i < max; i++) {
				InternalElement ko = messageElements.GetItem(i);
				// Children marked OnlyUsedForReading are treated as absent on output.
				bool hasValue = ko != null && !ko.OnlyUsedForReading;
				if (hasValue) {
					if (ko.ParseOutput(m_separators, bUseRawValues, ref nSegCount)) {
						wroteOutput = true;
					}
				}
				else {
					// Required but missing items are written out only when changes are not being
					// minimized. Output from a parsed message therefore does not add segments that
					// the input lacked.
					bool bDoMinimize = !GetMinimizeChanges(bUseRawValues);
					if (messageDefn.items[i].required && false != bDoMinimize) {
						InternalElement koRequired = GetElementAtInternal(i);
						// The required child is written with raw values off, since it has no raw
						// text of its own.
						if (koRequired.ParseOutput(m_separators, false, ref nSegCount)) {
							wroteOutput = true;
						}
						// If the required child was created only for output, it is dropped again
						// so the tree is unchanged afterwards.
						if (ko == null) {
							messageElements.ClearItem(i);
						}
					}
					else {
						if (MessageItemType.Segment == messageDefn.items[i].type) {
							// Skipped segments still need FinishSegment so the separator list's
							// segment tracking stays in step with the definition.
							m_separators.FinishSegment(messageDefn.items[i].segment.Name);
						}
					}
				}
			}
			m_separators.ParseComplete();
			return wroteOutput;
		}

		/// <summary>
		/// Clears the buffer first, because ParseOutput appends to it.
		/// </summary>
		internal string GetEncodedValueInternal(bool bUseRawValues) {
			m_separators.ClearFlatwire();
			int nSegmentCount = 0;
			ParseOutput(m_separators, bUseRawValues, ref nSegmentCount);
			return m_separators.Flatwire;
		}

		/// <summary>
		/// Replaces all content with the parsed text. Null or empty input leaves the message empty.
		/// Returns whatever input remains after one message was parsed.
		/// </summary>
		public override string SetEncodedValue(string value) {
			SetEmpty();

			if (value != null && 0 != value.Length) {
				MessageWarehouseDefn.PrivateThreadData td = messageDefn.messageSet.warehouse.ParseInit(m_separators);
				m_separators.ParseInit(true);
				StringParserStream flatwire = new StringParserStream(value);
				ArrayList seglist = new ArrayList();
				ErrorPosition ep = new ErrorPosition(new SegmentSequencesMap());
				QueueEntry qe = messageDefn.messageSet.warehouse.GetNextSegment(td, flatwire, null, null, null, false, ep);
				// The first segment is not treated as a message start here. Otherwise ParseStream
				// would hand it to the recovery logic and stop with code 3.
				qe.startsegment = false;
				seglist.Add(qe);
				int segiter = 0;
				
				ParseStream(td, seglist, ref segiter, flatwire, null, ep);

				value = flatwire.GetToEOF();
				m_separators.ParseComplete();
			}

			UserModified = true;
			return value;
		}

		/// <summary>
		/// Root messages add nothing to the path. Embedded messages append "[index]" to their
		/// parent's path and cache the full result in m_sPath until ClearPath runs.
		/// </summary>
		internal override StringBuilder GetPath(StringBuilder path) {
			if (parentElement == null) {
				return path;
			}
			if (m_sPath == null) {
				parentElement.GetPath(path);
				path.Append('[');
				// Indexes below 100 are written digit by digit to avoid integer formatting. For
				// example, index 42 gives '4' then '2', and the path becomes "...[42]".
				if (index < 10) {
					path.Append((char)('0' + index));
				}
				else if (index < 100) {
					path.Append((char)('0' + index / 10));
					path.Append((char)('0' + index % 10));
				}
				else {
					path.Append(index);
				}
				path.Append(']');
				m_sPath = path.ToString();
			}
			else {
				path.Append(m_sPath);
			}
			return path;
		}

		public override void SetNull() {
			// Ignore
		}

		public override void SetEmpty() {
			// Clears the children only. Unknown segments and input errors are left in place.
			messageElements.Clear(false);
			UserModified = true;
		}

		public override object Clone() {
			MessageImpl me = new MessageImpl(this);
			CloneChildren(me);
			return me;
		}

		private void CloneChildren(MessageImpl elem) {
			int max = messageElements.Count;
			InternalElement ko;
			for (int i = 0; i < max; i++) {
				ko = messageElements.GetItem(i);
				if (ko != null) {
					// Children are cloned with the new message as their parent. Unknown segments
					// and input errors are not copied.
					elem.messageElements.SetItem(i, ko.Clone(elem));
				}
			}
		}

		internal override InternalElement Clone(InternalElement parent) {
			MessageImpl me = new MessageImpl(this, parent);
			CloneChildren(me);
			return me;
		}

		/// <summary>
		/// Adds errors for this subtree to errs. Stored input errors come first, then per-child
		/// checks, then unknown segments, all filtered by the severity configured for each error
		/// code.
		/// </summary>
		internal override void DoValidate(SeparatorList separators, ArrayList errs, bool reportWarnings, ErrorPosition errorPosition, bool bInput) {
			foreach (InputError pErr in inputErrors) {
				ValidationError pValidErr = pErr.GetError(this);
				ErrorSeverity errorSeverity = Separators.GetValidErrSettingErrType(pValidErr.ErrorNumber);
				// Severity Invalid disables an error code. Warnings are dropped unless
				// reportWarnings is set.
				if (ErrorSeverity.Ignore == errorSeverity || (ErrorSeverity.Warning == errorSeverity && reportWarnings == false)) {
					continue;
				}
				errs.Add(pValidErr);
			}

			// Validation walks the separators the same way output does, so segment-order checks
			// see the same sequence.
			m_separators.ParseInit(true);
			string strPath = Path;
			if (strPath.Length != 0) {
				strPath = strPath + "/";
			}
			int max = messageElements.Count;
			for (int i = 0; i < max; i++) {
				InternalElement ko = messageElements.GetItem(i);
				if (ko != null) {
					ko.DoValidate(m_separators, errs, reportWarnings, errorPosition, bInput);
				}
				else if (messageDefn.items[i].required) {
					if (MessageItemType.MessageSet == messageDefn.items[i].type) {
						// A missing required embedded message set is created so it can report its
						// own missing contents, then discarded.
						ko = GetElementAtInternal(i); // Force Create of missing messageset
						ko.DoValidate(m_separators, errs, reportWarnings, errorPosition, bInput);
						messageElements.ClearItem(i);
					}
					else {
						string theErrorMsg = "Required segment missing";
						// A missing segment reports with ErrorCode.MinErrorCode. Only groups get
						// RequiredGroupMissingError.
						ErrorCode error = ErrorCode.MinErrorCode;
						if (MessageItemType.Segment != messageDefn.items[i].type) {
							theErrorMsg = "Required group missing";
							error = ErrorCode.RequiredGroupMissingError;
						}
						ErrorSeverity errorSeverity = Separators.GetValidErrSettingErrType(error);
						if (ErrorSeverity.Ignore == errorSeverity || (ErrorSeverity.Warning == errorSeverity && reportWarnings == false)) {
							continue;
						}
						errs.Add(new ValidationError(strPath + messageDefn.items[i].name, theErrorMsg, error, errorSeverity));
					}
				}
				else if (MessageItemType.Segment == messageDefn.items[i].type) {
					// if it's optional but still required by the message as a whole, you would still need the MessageFinishSegment for it
					m_separators.FinishSegment(messageDefn.items[i].segment.Name);
					// test to see if the optional situational segment is required
					if (messageDefn.items[i].m_situationalRule != null) {
						// The rule is evaluated against a temporary empty child, which is always
						// cleared again below.
						InternalElement ieTest = GetElementAtInternal(i);
						if (messageDefn.items[i].m_situationalRule.evaluate(ieTest)) {
							ErrorSeverity errorSeverity = Separators.GetValidErrSettingErrType(ErrorCode.RequiredSituationalRuleError);
							if (errorSeverity != ErrorSeverity.Ignore && (errorSeverity != ErrorSeverity.Warning || reportWarnings)) {
								errs.Add(new ValidationError(ieTest.Path, "Required According to Situational Rule", ErrorCode.RequiredSituationalRuleError, errorSeverity));
							}
						}
						// The element was created only to check if it was required - so discard it.
						messageElements.ClearItem(i);
					}
				}
			}
			foreach (SegmentElement pIter in unknownSegments) {
				pIter.DoValidate(m_separators, errs, reportWarnings, errorPosition, bInput);
			}
			m_separators.ParseComplete();
		}

		/// <summary>
		/// When caching is on, errors are computed again only after ErrorsModified or on first use.
		/// The reportWarnings value of that first call is then reused for later calls.
		/// </summary>
		internal override ArrayList ValidateInternal(bool reportWarnings) {
			if (messageDefn.messageSet.warehouse.ValidationCachingEnabled) {
				if (errorsModified || errors == null) {
					errors = new ArrayList();
					// Untouched parsed messages are validated in input mode. Messages that are
					// user-modified or were created through the API are validated in output mode.
					DoValidate(m_separators, errors, reportWarnings, new ErrorPosition(new SegmentSequencesMap()), !UserModified);
					errorsModified = false;
				}
				return errors;
			}
			else {
				ArrayList tempErrors = new ArrayList();
				DoValidate(m_separators, tempErrors, reportWarnings, new ErrorPosition(new SegmentSequencesMap()), !UserModified);
				return tempErrors;
			}
		}

		/// <summary>
		/// Creates the child on first access. The concrete type depends on the item: single
		/// segment, repeat wrapper, group (unordered groups are always one group), or embedded
		/// message set.
		/// </summary>
		internal override InternalElement GetElementAtInternal(int index) {
			if (index < 0) {
				throw new ArgumentOutOfRangeException("index", index, "Specified index " + index + " is less than zero");
			}
			if (index >= messageElements.Count) {
				throw new ArgumentOutOfRangeException("index", index, "Specified index " + index + " is too high");
			}
			InternalElement ko = messageElements.GetItem(index);
			if (ko == null) {
				switch (messageDefn.items[index].type) {
					case MessageItemType.Segment: {
							if (1 == messageDefn.items[index].maxRepeats) {
								ko = SegmentImplBase.CreateSegment(Serializer, messageDefn, messageDefn.items[index], m_separators, this, index, -1);
							}
							else {
								ko = new RepeatItemImpl(messageDefn, messageDefn.items[index], m_separators, this, index);
							}
						}
						break;
					case MessageItemType.Group: {
							if (1 == messageDefn.items[index].maxRepeats || messageDefn.items[index].segmentGroup.unorderedGroup) {
								ko = new SegmentGroupImpl(messageDefn, messageDefn.items[index], m_separators, this, index);
							}
							else {
								ko = new RepeatItemImpl(messageDefn, messageDefn.items[index], m_separators, this, index);
							}
						}
						break;
					case MessageItemType.MessageSet: {
							// Embedded message, create a message set
							ko = new MessageSetImpl(messageDefn, messageDefn.items[index], m_separators, this, index);
						}
						break;
				}
				messageElements.SetItem(index, ko);
				// Creating a child changes what validation would report, so the error cache is
				// invalidated.
				ErrorsModified = true;
			}
			return ko;
		}

		public override IMessageElement GetElementAt(int index) {
			// With hidden groups, the public index is counted over the flattened children.
			// arrChildren[i] gives how many public slots item i covers. For example, counts
			// {1,3,1} and index 2 select item 1 with an inner index of 1.
			if (messageDefn.m_hiddenGroups != null) {
				// Hide a hidden group - need mapping here
				if (index < 0) {
					throw new ArgumentOutOfRangeException("index", index, "Specified index " + index + " is less than zero");
				}
				if (index >= messageDefn.m_hiddenGroups.nTotalChildren) {
					throw new ArgumentOutOfRangeException("index", index, "Specified index " + index + " is too high");
				}
				int[] rgTemp = messageDefn.m_hiddenGroups.arrChildren;
				int nHideCount = 0;
				int i;
				int max = messageElements.Count;
				for (i = 0; i < max; i++) {
					int nCount = rgTemp[i];
					if (nHideCount + nCount > index) {
						// nHideCount changes meaning here: it becomes the offset inside the
						// selected item.
						nHideCount = index - nHideCount;
						break;
					}
					nHideCount += nCount;
				}
				InternalElement ko = messageElements.GetItem(i);
				if (ko == null) {
					switch (messageDefn.items[i].type) {
						case MessageItemType.Segment: {
								if (1 == messageDefn.items[i].maxRepeats) {
									ko = SegmentImplBase.CreateSegment(Serializer, messageDefn, messageDefn.items[i], m_separators, this, i, -1);
								}
								else {
									ko = new RepeatItemImpl(messageDefn, messageDefn.items[i], m_separators, this, i);
								}
							}
							break;
						case MessageItemType.Group: {
								if (1 == messageDefn.items[i].maxRepeats || messageDefn.items[i].segmentGroup.unorderedGroup) {
									ko = new SegmentGroupImpl(messageDefn, messageDefn.items[i], m_separators, this, i);
								}
								else {
									ko = new RepeatItemImpl(messageDefn, messageDefn.items[i], m_separators, this, i);
								}
							}
							break;
						case MessageItemType.MessageSet: {
								// Embedded message, create a message set
								ko = new MessageSetImpl(messageDefn, messageDefn.items[i], m_separators, this, i);
							}
							break;
					}
					messageElements.SetItem(i, ko);
					ErrorsModified = true;
				}
				// Items that cover more than one slot are hidden groups, so the lookup goes into
				// them by the inner offset.
				if (rgTemp[i] > 1) {
					return ko.GetElementAt(nHideCount);
				}
				else {
					return ko;
				}
			}
			return GetElementAtInternal(index);
		}

		/// <summary>
		/// Path syntax is "name", "name.rest", "name/rest" or "name[...]". A '.' or '/' separator
		/// is dropped, while '[' stays with the remainder. An empty path returns this message. An
		/// unknown name throws ArgumentException.
		/// </summary>
		public override IMessageElement GetElementAt(String path) {
			if (path == null) {
				throw new ArgumentNullException("path", "path is null");
			}
			if (path.Length == 0) {
				return this;
			}
			String p;
			String remainingPath = "";
			String s = path;

			int slash = StringUtils.FindFirstOf(s, "./[");
			if (-1 == slash) {
				p = s;
			}
			else {
				p = s.Substring(0, slash);
				if (s[slash] != '[') {
					slash++;
				}
				remainingPath = s.Substring(slash);
			}
			//If it is a parent, tell the parent to go on.
			if (parentElement != null && p.ToUpper().Equals(InternalElement.strParent.ToUpper())) {
				if (remainingPath.Length > 0) {
					return parentElement.GetElementAt(remainingPath);
				}
				else {
					return parentElement;
				}
			}

			if (messageDefn.m_hiddenGroups != null) {
				// Hide a hidden group - need mapping here
				int[] rgTemp = messageDefn.m_hiddenGroups.arrChildren;
				int nHideCount = 0;
				int iMax = messageElements.Count;
				for (int i = 0; i < iMax; i++) {
					//If it is a hidden repeatng group, recursively pass through the components instead.
					if (rgTemp[i] > 1) {
						try {
							InternalElement ko = messageElements.GetItem(i);
							if (ko == null) {
								ko = new SegmentGroupImpl(messageDefn, messageDefn.items[i], m_separators, this, i);
								messageElements.SetItem(i, ko);
							}
							return ko.GetElementAt(path);
						}
						catch (ArgumentException) {
						}
					}
					String name = messageDefn.items[i].name;
					// names are compared without regard to case
					if (p.ToUpper().Equals(name.ToUpper())) {
						if (remainingPath.Length == 0) {
							return GetElementAtInternal(i);
						}
						//must strip the [*] when dealing with unordered groups.  The reason is
						//that since all components are contained in one dummy repeat item instead
						//of multiple repeat items, the "*" no longer makes sense and will scew up
						//the path.
						if (MessageItemType.Group == messageDefn.items[i].type &&
							messageDefn.items[i].segmentGroup.unorderedGroup &&
							remainingPath[0] == '[' &&
							remainingPath.Length != 1 &&
							remainingPath[1] == '*') {
							// This skips past "]" and one more character, the separator after it.
							// For example, "[*].SEG" becomes "SEG".
							slash = StringUtils.FindFirstOf(remainingPath, "]");
							if (slash != - 1)
							{
								remainingPath = remainingPath.Substring(Math.Min(slash + 2, remainingPath.Length));
							}
						}
						return GetElementAtInternal(i).GetElementAt(remainingPath);
					}
					nHideCount += rgTemp[i];
				}
			}
			else {
				int iMax = messageElements.Count;
				for (int i = 0; i < iMax; i++) {
					String name = messageDefn.items[i].name;
					// names are compared without regard to case
					if (p.ToUpper().Equals(name.ToUpper())) {
						if (remainingPath.Length == 0) {
							return GetElementAtInternal(i);
						}
						//must strip the [*] when dealing with unordered groups.  The reason is
						//that since all components are contained in one dummy repeat item instead
						//of multiple repeat items, the "*" no longer makes sense and will scew up
						//the path.
						if (MessageItemType.Group == messageDefn.items[i].type &&
							messageDefn.items[i].segmentGroup.unorderedGroup &&
							remainingPath[0] == '[' &&
							remainingPath.Length != 1 &&
							remainingPath[1] == '*') {
							slash = StringUtils.FindFirstOf(remainingPath, "]");
							if (slash != - 1)
							{
								remainingPath = remainingPath.Substring(Math.Min(slash + 2, remainingPath.Length));
							}
						}
						return GetElementAtInternal(i).GetElementAt(remainingPath);
					}
				}
			}
			throw new ArgumentException("Child " + p + " not found in message " + messageDefn.name);
		}

		/// <summary>
		/// return a collection of the children that match the specified path.
		/// Wildcards are valid only for the Parser.
		/// </summary>
		/// <param name="pathspec">path to the child or children of interest</param>
		/// <returns>IList of the children found to match the path specified</returns>		
		public override IList GetElementCollection(String pathspec) {
			String p;
			String remainingPath = "";
			String path = pathspec;

			int slash = StringUtils.FindFirstOf(path, "./[");
			if (-1 == slash) {
				p = path;
			}
			else {
				p = path.Substring(0, slash);
				if (path[slash] != '[') {
					slash++;
				}
				remainingPath = path.Substring(slash);
			}
			IList elements = new ElementCollection();
			if (p.Equals("*")) {
				// Add all items
				int max = messageElements.Count;
				InternalElement ko;
				for (int i = 0; i < max; i++) {
					ko = messageElements.GetItem(i);
					if (ko != null) {
						MessageItemDefn mitemdefinition = messageDefn.items[i];
						if (MessageItemType.Group == mitemdefinition.type && mitemdefinition.hidden) {
							// Hidden groups receive the whole pathspec so their contents appear as
							// if they were direct children.
							elements.Add(ko.GetElementCollection(pathspec));
						}
						else if (remainingPath.Length == 0) {
							elements.Add(ko);
						}
						else if (!ko.IsEmpty || mitemdefinition.required) {
							elements.Add(ko.GetElementCollection(remainingPath));
						}
					}
				}
				return elements;
			}
			
			if (messageDefn.m_hiddenGroups != null) {
				// Hide a hidden group - need mapping here
				int[] rgTemp = messageDefn.m_hiddenGroups.arrChildren;
				int nHideCount = 0;
				int iMax = messageElements.Count;
				for (int i = 0; i < iMax; i++) {
					//If it is a hidden repeating group, recursively pass through the components instead.
					if (rgTemp[i] > 1) {
						try {
							InternalElement ko = messageElements.GetItem(i);
							if (ko == null) {
								ko = new SegmentGroupImpl(messageDefn, messageDefn.items[i], m_separators, this, i);
								messageElements.SetItem(i, ko);
							}
							return ko.GetElementCollection(pathspec);
						}
						catch (ArgumentException) {
						}
					}
					String name = messageDefn.items[i].name;

					if (p.ToUpper().Equals(name.ToUpper())) {
						InternalElement evData = messageElements.GetItem(i);
						// A named item that has not been created yields an empty collection, not
						// an error.
						if (evData != null) {
							if (remainingPath.Length == 0) {
								elements.Add(GetElementAtInternal(nHideCount));
							}
							else if (!GetElementAt(nHideCount).IsEmpty || messageDefn.items[i].required) {
								elements.Add(GetElementAtInternal(nHideCount).GetElementCollection(remainingPath));
							}
						}
						return elements;
					}
					nHideCount += rgTemp[i];
				}
			}
			else {
				int iMax = messageElements.Count;
				for (int i = 0; i < iMax; i++) {
					String name = messageDefn.items[i].name;
					if (p.ToUpper().Equals(name.ToUpper())) {
						InternalElement evData = messageElements.GetItem(i);
						if (evData != null) {
							if (remainingPath.Length == 0) {
								elements.Add(GetElementAt(i));
							}
							else if (!GetElementAtInternal(i).IsEmpty || messageDefn.items[i].required) {
								elements.Add(GetElementAtInternal(i).GetElementCollection(remainingPath));
							}
						}
						return elements;
					}
				}
			}
			throw new ArgumentException("Child " + p + " not found in message " + messageDefn.name);
		}

		public override void RemoveElementAt(int index) {
			throw new System.InvalidOperationException("removeElementAt() can only be called on repeating items");
		}

		public override void RemoveAllElements() {
			throw new System.InvalidOperationException("removeAllElements() can only be called on repeating items");
		}

		public override IMessageElement AppendElement(String messageType) {
			throw new System.InvalidOperationException("appendElement() can only be called on repeating items");
		}

		public override IMessageElement AppendElement() {
			throw new System.InvalidOperationException("appendElement() can only be called on repeating items");
		}

		/// <summary>
		/// Tells whether the item at start, or the first item of the group chain it begins, is
		/// required and not yet present. Recovery uses this to choose an entry point.
		/// </summary>
		internal override bool IsRequired(IntList queue, int start) {
			InternalElement ko = messageElements.GetItem(start);

			if (ko == null && !messageDefn.items[start].required) {
				return false;
			}
			if (MessageItemType.Segment == messageDefn.items[start].type) {
				//if the item is a segment we need to see how many segments there
				//are since repeating segments are allocated as 1 element and not
				//1 per segment
				if (((messageDefn.items[start].maxRepeats != 1) && (ko == null)) &&
					messageDefn.items[start].required) {
					return true;
				}
				else {
					return false;
				}
			}
			else {
				// start is also moved forward before recursing into the group, so the group's own
				// index runs one position ahead.
				ko = GetElementAtInternal(start); //create the group if it doesn't
				//exist already so that DoesElementExist can work
				start++;
				//recurse into the group
				return ko.IsRequired(queue, start);
			}
		}

		/// <summary>
		/// Places a parsed segment. For a single segment, returns false when the slot is already
		/// filled, which the caller treats as unexpected. Repeats and groups attach it themselves.
		/// </summary>
		internal override bool AttachSegment(SegmentImplBase segment, int index, InputErrorCollection inputErrors) {
			if (1 == messageDefn.items[index].maxRepeats) {
				if (messageElements.GetObject(index) != null) {
					return false;
				}
				segment.SetMessage(messageDefn);
				segment.index = index;
				segment.parentElement = this;
				segment.MessageItem = messageDefn.items[index];
				messageElements.SetItem(index, segment);
				// The segment's recorded input errors are refreshed once it has its final parent
				// and path.
				inputErrors.RefreshSegment(segment);
				return true;
			}
			IMessageElement theElement = GetElementAtInternal(index);
			InternalElement ie = (InternalElement)theElement;
			return ie.AttachSegment(segment, index, inputErrors);
		}

		internal override void AttachUnknownSegment(SegmentElement segment, InputErrorCollection inputErrors) {
			// The index is the segment's position in unknownSegments, so GetUnknownSegment(index)
			// finds it again.
			segment.index = unknownSegments.Count;
			segment.parentElement = this;
			if (segment is SegmentImplBase) {
				SegmentImplBase segBase = (SegmentImplBase)segment;
				segBase.SetMessage(messageDefn);
				inputErrors.RefreshSegment(segBase);
			}
			unknownSegments.Add(segment);
		}

		/// <summary>
		/// Returns the Unknown segment at the specified index;  unknown segments can be caused when
		/// there is more than one occurance of a segment where appropriate
		/// </summary>
		/// <param name="nIndex">index of the unknown segment</param>
		/// <returns>the unknown segment</returns>
		public override IMessageElement GetUnknownSegment(int nIndex) {
			if (nIndex < 0) {
				throw new ArgumentOutOfRangeException("nIndex", nIndex, "Specified index " + nIndex + " is less than zero");
			}
			if (nIndex >= unknownSegments.Count) {
				throw new ArgumentOutOfRangeException("nIndex", nIndex, "Specified index " + nIndex + " is too high");
			}
			return (IMessageElement)unknownSegments[nIndex];
		}

		internal override bool IsChildRepeating(int child) {
			return !(messageDefn.items[child].maxRepeats == 1);
		}

		internal override bool ParseStream(IParserStream stream, InputErrorCollection inputErrors, ParseResult res, ErrorPosition errorPosition) {
			return true;
		}

		/// <summary>
		/// Parses this message from seglist and, when seglist runs out, from flatwire. segiter is
		/// both read and moved forward. Returns false when parsing fails, or when a match rule
		/// rejects the result so the caller can try another message definition.
		/// </summary>
		internal bool ParseStream(MessageWarehouseDefn.PrivateThreadData td, ArrayList seglist, ref int segiter, IParserStream flatwire, MessageFactory.ParserCallback parserCallback, ErrorPosition errorPosition) {
			bool bResult = true;
			bool reportWarnings = true;
			inputErrors.Clear();

			IntList start_location;
			NodeMap nodemap;

			ArrayList process_queue = new ArrayList();

			nodemap = new NodeMap();
			start_location = new IntList();
			// -1 is the root location, before any item has been placed.
			start_location.AddTail(-1);

			bool repeat;
			do {
				repeat = false;

				// Each pass starts again from the root location but keeps segiter. A repeated pass
				// appends a further occurrence of this message's items.
				IntList last_location = start_location;
				InternalElement last_elem = null;

				// the used positions when the first entry went into the process queue
				BitArray reference_data = null;
				int position = 0;
				bool done = false;
				while (!done && (segiter < seglist.Count || !flatwire.IsEOF)) {
					nodemap.Clear();
					//used to make sure we don't have duplicate entires
					BitArray used_positions = new BitArray(512);
					if (process_queue.Count == 0) {
						// With nothing queued, the candidates are the transitions out of the
						// current position. Otherwise they are the union of transitions from every
						// terminal the last queued segment could still be.
						NodeList nodes = messageDefn.FSM[position].nodes;

						foreach (FSMNode node in nodes) {
							if (!used_positions[node.term.position]) {
								nodemap.Put(node.name, node.term);
								used_positions[node.term.position] = true;
							}
						}
					}
					else {
						// process up to the last entry in the queue
						FSMTerminalList terminals = ((ProcessEntry_t)process_queue[process_queue.Count - 1]).terminals;
						for (int j = 0; j < terminals.Count; j++) {
							FSMTerminal state = messageDefn.FSM[terminals[j].position];
							foreach (FSMNode node in state.nodes) {
								if (!used_positions[node.term.position]) {
									nodemap.Put(node.name, node.term);
									used_positions[node.term.position] = true;
								}
							}
						}
					}

					if (segiter == seglist.Count) {
						// The expected segment definitions are passed so the reader can identify
						// the next segment against what this state allows, including the first
						// segment of embedded messages.
						ArrayList msgptrs = new ArrayList();
						int max = nodemap.Count;
						if (max > 0) {
							foreach (FSMTerminal term in nodemap) {
								if (term.item != null) {
									if (MessageItemType.Segment == term.item.type) {
										msgptrs.Add(term.item.segment);
									}
									else if (MessageItemType.MessageSet == term.item.type) {
										MessageSetDefn pMessageSetDefn = term.item.messageSet;
										// an embedded message set may itself start with a segment
										if (pMessageSetDefn.messages.Length > 0 &&
											pMessageSetDefn.messages[0].items.Length > 0 &&
											MessageItemType.Segment == pMessageSetDefn.messages[0].items[0].type) {
											msgptrs.Add(pMessageSetDefn.messages[0].items[0].segment);
										}
									}
								}
							}
						}

						IntList loc = new IntList();
						if (process_queue.Count == 0) {
							loc.AddTail(position);
						}
						else {
							foreach (FSMTerminal term in ((ProcessEntry_t)process_queue[process_queue.Count - 1]).terminals) {
								loc.AddTail(term.position);
							}
						}

						QueueEntry qe = messageDefn.messageSet.warehouse.GetNextSegment(td, flatwire, msgptrs, loc, messageDefn.RecoveryFSM, false, errorPosition);

						seglist.Add(qe);
						// Repeat for added segment
						segiter = seglist.Count;
						segiter--;
					}
					QueueEntry seg_entry = (QueueEntry)seglist[segiter];

					// A message separator finishes this pass once the current entry has been
					// handled.
					if (seg_entry.res.bMessageSeparator) {
						done = true;
					}

					string name;
					if (seg_entry.segment == null) {
						if (!done) {
							if (seg_entry.wire == null || 0 == seg_entry.wire.Length) {
								// an empty entry without a known message set ends the parse
								if (seg_entry.messageSet == - 1) {
									return (false);
								}
							}
							//unknown segment
							ErrorSeverity errorSeverity = Separators.GetValidErrSettingErrType(ErrorCode.UnknownSegmentError);
							if (errorSeverity != ErrorSeverity.Ignore && (errorSeverity != ErrorSeverity.Warning || reportWarnings))
							{
								inputErrors.AddError(this, new ValidationError(last_elem != null ? last_elem.Path : "Segment [" + seg_entry.count + "]" + seg_entry.wire, "Unknown segment, ignored", ErrorCode.UnknownSegmentError, seg_entry.count, "", errorSeverity, "", - 1));
							}
						}
						// Segments that could not be identified are reported, then skipped without
						// being stored.
						segiter++;
						continue;
					}
					else {
						name = seg_entry.segment.Name;
					}
					bool recoveryTried = false;
					bool unexpected = false;
					bool matchListFailed = false;
					FSMTerminal[] npos = null;
					// Generic segments, meaning ones the reader could not type, are never placed
					// by the FSM. They always become unknown segments.
					if (seg_entry.segment is Generic.GenericSegmentImpl) {
						unexpected = true;
					}
					else {
						//Find where this segment should go in the process queue
						npos = nodemap.GetTerminals(name);
						if (npos == null) {
							//Node not in process_queue, try the recovery fsm
							recoveryTried = true;
							// Recovery results: 0 fail, 1 segment set aside so the loop continues,
							// 2 candidates found, 3 segment belongs to another message so the pass
							// ends.
							int recovery = GenerateRecoveryNodeMap(td, nodemap, seg_entry, process_queue, seglist, ref segiter, flatwire, ref position, ref last_location, parserCallback, last_elem, out npos, name, reportWarnings, errorPosition);
							if (recovery == 0) {
								return false;
							}
							if (1 == recovery) {
								continue;
							}
							if (3 == recovery) {
								break;
							}
						}
						if (npos != null) {
							ProcessEntry_t pe = new ProcessEntry_t();
							pe.segment = (QueueEntry)seglist[segiter];
							// A new set is made for this segment's own candidates, separate from
							// the one used to build the nodemap.
							used_positions = new BitArray(512);
							int count;
							matchListFailed = GenerateTerminalList(pe, used_positions, out count, npos);
							// Match rules can remove every candidate. Recovery is tried once in
							// that case, unless it has already run.
							if (count == 0 && !recoveryTried) {
								int recovery = GenerateRecoveryNodeMap(td, nodemap, seg_entry, process_queue, seglist, ref segiter, flatwire, ref position, ref last_location, parserCallback, last_elem, out npos, name, reportWarnings, errorPosition);
								if (recovery == 0) {
									return false;
								}
								if (1 == recovery) {
									continue;
								}
								if (3 == recovery) {
									break;
								}
								matchListFailed = GenerateTerminalList(pe, used_positions, out count, npos);
							}
							// A single candidate ends the ambiguity. The queued segments are
							// narrowed back from it and then placed. A candidate set equal to the
							// reference means queued segments were no help, so they are resolved
							// too.
							if (count == 1 || (process_queue.Count > 1 && reference_data.Equals(used_positions))) {
								if (!TrimProcessQueue(process_queue, position, pe.terminals[0], ref segiter, seglist)) {
									return false;
								}
								if (!FlushProcessQueue(td, process_queue, seglist, ref segiter, flatwire, ref position, ref last_location, parserCallback, last_elem, reportWarnings, errorPosition)) {
									return (false);
								}
							}
							// Several candidates: the segment is held in the queue and the next
							// segment is used to narrow the choice.
							if (count > 1) {
								if (process_queue.Count == 0) {
									reference_data = used_positions;
								}
								segiter++;
								process_queue.Add(pe);
							}
							else if (count != 0) {
								last_elem = ProcessSegment(td, seglist, ref segiter, flatwire, last_location, pe, parserCallback, reportWarnings, errorPosition);
								if (last_elem == null) {
									return false;
								}
								// last_location and position are moved forward only for segments
								// that were placed successfully.
								last_location = pe.terminals[0].location;
								position = pe.terminals[0].position;
							}
							else {
								unexpected = true;
							}
						}
					}
					if (unexpected) {
						string pszError;
						ErrorCode iError;
						if (matchListFailed) {
							pszError = "Message Item Match-List failed to match correctly";
							iError = ErrorCode.MatchListError;
						}
						else {
							pszError = "Unexpected segment, ignored";
							iError = ErrorCode.UnexpectedSegmentError;
						}
						ErrorSeverity errorSeverity = Separators.GetValidErrSettingErrType(iError);
						 if (errorSeverity != ErrorSeverity.Ignore && (errorSeverity != ErrorSeverity.Warning || reportWarnings)) {
							StringBuilder s = new StringBuilder();
							s.Append("Segment \"");
							s.Append(seg_entry.segment.Name);
							s.Append("\" [");
							s.Append(seg_entry.count);
							s.Append("]: ");
							s.Append(pszError);

							inputErrors.AddError(this, new ValidationError(last_elem != null ? last_elem.Path : "", s.ToString(), iError, seg_entry.count, "", errorSeverity, "", - 1));
						}
						// Unexpected segments go to the nearest visible group above the last
						// placed element, or to this message. Hidden groups are passed over.
						if (last_elem == null) {
							AttachUnknownSegment(seg_entry.segment, inputErrors);
						}
						else {
							InternalElement anE;
							for (anE = last_elem; anE != null; anE = anE.parentElement) {
								if (this == anE) {
									AttachUnknownSegment(seg_entry.segment, inputErrors);
									break;
								}
								// For groups that are hidden we can not attach directly to the group since the group
								// will modify our unknown segment and manipulate it depending on the message def file
								if (anE is SegmentGroupImpl && !((SegmentGroupImpl)anE).MessageItem.hidden) {
									((SegmentGroupImpl)anE).AttachUnknownSegment(seg_entry.segment, inputErrors);
									break;
								}
							}
						}
						segiter++;
					} //if unexpected segment error
				} //end of while !done and we can still get data
				{
					// Get the left-over segments!
					if (process_queue.Count != 0) {
						if (!TrimProcessQueue(process_queue, position, messageDefn.FSM[messageDefn.FSM.Count - 1], ref segiter, seglist)) {
							return false;
						}

						if (!FlushProcessQueue(td, process_queue, seglist, ref segiter, flatwire, ref position, ref last_location, parserCallback, last_elem, reportWarnings, errorPosition)) {
							return false;
						}

						//if we hadn't yet found a separator, check whether this is the same
						//message as we have so far and continue if it is.  Also check to see
						//if the message separator is what ended the loop
						if (!done && segiter < seglist.Count) {
							QueueEntry absQe = (QueueEntry)seglist[segiter];
							//parser generates null messages after broken messages so make sure this isn't
							//the case
							if (absQe.segment != null &&
								!absQe.startsegment &&
								((SegmentImplBase)absQe.segment).SegmentDefn.MessageSet == messageDefn.messageSet) {
								repeat = true;
							}
						}
					}
				}
			}
			while (repeat);

			// We only get here if the routine completes normally!!
			{
				// A message-level match rule must resolve to a value that passes its validator.
				// Without a validator, the path must yield at least one element. An empty
				// FieldPath is ignored. A failure makes the parse false so another definition can
				// be tried.
				for (int i = 0; i < messageDefn.matches.Length; i++) {
					// Test to see if this matches - do not allow a NULL position so that
					// if everything else passes the field defined can not be empty!
					try {
						if (messageDefn.matches[i].FieldPath.Length!= 0) {
							if (messageDefn.matches[i].Validator != null) {
								IMessageElement matchElement = GetElementAt(messageDefn.matches[i].FieldPath);
								string value = ElementNodeType.Primitive == matchElement.NodeType ? matchElement.Value : matchElement.GetEncodedValue();
								if (messageDefn.matches[i].Validator.IsValid(value)) {
									continue; // Skip to the next match rule
								}
								else {
									bResult = false; break; // Proceed out of the for loop
								}
							}
							IList elements = GetElementCollection(messageDefn.matches[i].FieldPath);
							if (elements.Count == 0) {
								// Failed check - force return from ParseStream with a failure
								bResult = false; break; // Proceed out of the for loop
							}
							continue; // Skip to the next match rule
						}
					}
					catch (ArgumentException) {
						bResult = false; break; // Proceed out of the for loop
					}
				}

				if (bResult) {
					if (segiter!=0) {
						// discard the processed segments from the cache
						for (int i = 0; i != segiter; i++) {
							QueueEntry q = (QueueEntry) seglist[i];
							if (q.segment!=null &&
								q.segment.parentElement == null) {
								if (q.separatorOwner) q.separators = null;

								q.segment = null;
							}
						}
						seglist.RemoveRange(0, segiter);
						segiter = 0;
					}

					// Errors collected by the reader on thread data are moved into this message
					// and cleared, so the next message starts with none.
					foreach (InputError ie in td.inputErrors) {
						inputErrors.AddError(ie);
					}
					td.inputErrors.Clear();
					return true;
				}
			}
			return bResult;
		}

		/// <summary>
		/// Follows the terminal's location path from this message, creating or reusing children,
		/// then attaches the segment or parses the embedded message. Returns the element it
		/// reached, or null on failure or a match rule mismatch.
		/// </summary>
		private InternalElement ProcessSegment(MessageWarehouseDefn.PrivateThreadData td, ArrayList seglist, ref int segiter, IParserStream flatwire, IntList last_location, ProcessEntry_t pe, MessageFactory.ParserCallback parserCallback, bool reportWarnings, ErrorPosition errorPosition) {
			InternalElement h_elem = this;

			IntList locations = pe.terminals[0].location;
			int iter = 0;
			// The last location is the slot inside the final container, so the walk stops one
			// short of it.
			int end = locations.Count - 1;
			int iterlast = 0;
			// iterlast follows last_location while both paths share a prefix. Once they diverge,
			// it is set to lastend so repeat-creation checks stop.
			int lastend = last_location.Count;
			while (iter != end) {
				h_elem = h_elem.GetElementAtInternal(locations[iter]);
				if (ElementNodeType.Repeating == h_elem.NodeType) {
					//test to see if we need to create a new item in the repeating message
					h_elem = h_elem.Count == 0 || (iterlast != lastend && GetCreateRepeatItem(h_elem, locations, iter, end, last_location, iterlast, lastend)) ? (InternalElement)h_elem.AppendElement() : h_elem.GetElementAtInternal(h_elem.Count - 1);
				}
				if (iterlast != lastend) {
					if (locations[iter] != last_location[iterlast]) {
						iterlast = lastend;
					}
					else {
						iterlast++;
					}
				}
				iter++;
			}

			// A start segment of a different message set means an embedded message begins here.
			// The target slot must then be a MessageSetImpl.
			if (pe.segment.startsegment && messageDefn.messageSet._ID != pe.segment.messageSet) {
				h_elem = h_elem.GetElementAtInternal(locations.Back);
				if (!(h_elem is MessageSetImpl)) {
					return null;
				}
				//set to false so that we don't reparse the start of the message.
				((QueueEntry)seglist[segiter]).startsegment = false;

				//If this is a embedded message set, then let it parse the sequence.
				InternalElement temp = ((MessageSetImpl)h_elem).ParseStream(td, seglist, ref segiter, flatwire, parserCallback, errorPosition);
				//If not succesful, then get out.
				if (temp == null) {
					string strError = "Failed to parse embedded message";
					if (seglist[segiter] != null && ((SegmentImplBase)((QueueEntry)seglist[segiter]).segment).MessageDefn != null) {
						strError = "Failed to parse embedded " + ((SegmentImplBase)((QueueEntry)seglist[segiter]).segment).MessageDefn.name + " message";
					}
					ErrorSeverity errorSeverity = Separators.GetValidErrSettingErrType(ErrorCode.EmbeddedMessageParseError);
					if (errorSeverity != ErrorSeverity.Ignore && (errorSeverity != ErrorSeverity.Warning || reportWarnings)) {
						inputErrors.AddError(this, new ValidationError("", strError,ErrorCode.EmbeddedMessageParseError, errorSeverity));
					}
					//skip the rest of the embedded message, until the end of the message
					while (segiter != seglist.Count || !flatwire.IsEOF) {
						if (segiter == seglist.Count) {
							QueueEntry qe = messageDefn.messageSet.warehouse.GetNextSegment(td, flatwire, null, null, null, false, errorPosition);
							seglist.Add(qe);
							segiter = seglist.Count;
							// reload next segment
							segiter--;
						}
						if (((QueueEntry)seglist[segiter]).segment != null) {
							if (((QueueEntry)seglist[segiter]).startsegment || ((QueueEntry)seglist[segiter]).segment.MessageSetDefn != ((MessageSetImpl)h_elem).messageSetDefn) {
								break; // out of while-loop
							}
						}
						else {
							if (((QueueEntry)seglist[segiter]).wire == null || 0 == ((QueueEntry)seglist[segiter]).wire.Length) {

								if (((QueueEntry)seglist[segiter]).messageSet == - 1) {
									return null;
								}
							}
						}

						segiter++;
					}
				}
				else if (temp is Generic.GenericMessageImpl) {
					ErrorSeverity errorSeverity = Separators.GetValidErrSettingErrType(ErrorCode.UnknownEmbeddedMessageError);
					 if (errorSeverity != ErrorSeverity.Ignore && (errorSeverity != ErrorSeverity.Warning || reportWarnings)) {
						string message = "Unknown embedded message found";
						string messageName = temp.Name;
						if (messageName.Length != 0) {
							message = message + ": " + messageName;
						}
						inputErrors.AddError(this, new ValidationError(h_elem.Path, message, ErrorCode.UnknownEmbeddedMessageError, segiter, "", errorSeverity, "", - 1));
					}
				}
				else if (parserCallback != null) {
					// The callback can keep or remove each embedded message as it is parsed.
					bool shouldBeDeletedByTheCaller = parserCallback(temp);
					if (shouldBeDeletedByTheCaller) {
						((MessageSetImpl)h_elem).RemoveElementAt(temp.ElementIndex);
					}
				}
				// End of processing embedded message
			}
			else {
				if (!h_elem.AttachSegment((SegmentImplBase)pe.segment.segment, locations.Back, inputErrors)) {
					ErrorSeverity errorSeverity = Separators.GetValidErrSettingErrType(ErrorCode.UnexpectedSegmentError);
					// This check allows warning severity even when reportWarnings is false.
					if (errorSeverity != ErrorSeverity.Ignore || reportWarnings) {
						inputErrors.AddError(this, new ValidationError(h_elem.Path, "Segment " + pe.segment.segment.Name + ": Unexpected segment", ErrorCode.UnexpectedSegmentError, segiter, "", errorSeverity, "", -1));
					}
					
					// Find out where we are at in this message so that we can add it as an unknown segment
					for (InternalElement anE = h_elem; anE != null; anE = anE.parentElement) {
						if (this == anE) {
							AttachUnknownSegment(pe.segment.segment, inputErrors);
							break;
						}
						// For groups that are hidden we can not attach directly to the group since the group
						// will modify our unknown segment and manipulate it depending on the message def file
						if (anE is SegmentGroupImpl && !((SegmentGroupImpl)anE).MessageItem.hidden) {
							((SegmentGroupImpl)anE).AttachUnknownSegment(pe.segment.segment, inputErrors);
							break;
						}
					}
				}
				segiter++;

				// This second check requires that there be no match errors on parsing so if we get
				// to the next before matches are defined then the following block of logic is skipped.
				if (messageDefn.matches.Length > 0) {
					// get the name of this message, so we can see if the name to the right of the dots in
					// the match rule is the same, i.e. not the other part before the message, like
					// Message.myBlahBlahField with a match rule of ClientPath.myBlahBlahField. If the names aren't the
					// same, the break out and do the match, since the last segment will not know about
					// the other part of the rule
					string msg_path = pe.segment.segment.Path;
					// note that the delimiter (.) is not counted
					if (parentElement != null) {
						String pszMyPath = Path;
						// The message's own path and its separator are removed, so the segment
						// path is relative to this message like FieldPath. For example, "MSG[2]"
						// plus a separator is trimmed.
						msg_path = msg_path.Substring(pszMyPath.Length + 1);
					}
					for (int i = 0; i < messageDefn.matches.Length; i++) {
						if (messageDefn.matches[i].Validator != null &&
							messageDefn.matches[i].FieldPath.Length > msg_path.Length &&
							messageDefn.matches[i].FieldPath.Substring(0, msg_path.Length).Equals(msg_path)) {
							try {
								IMessageElement matchElement = GetElementAt(messageDefn.matches[i].FieldPath);
								string value = ElementNodeType.Primitive == matchElement.NodeType ? matchElement.Value : matchElement.GetEncodedValue();
								if (!messageDefn.matches[i].Validator.IsValid(value)) {
									return null;
								}
							}
							catch (ArgumentException) {
								return null;
							}
						}
					}
				}
			}
			return h_elem;
		}

		/// <summary>
		/// Decides whether the segment's path differs from the last placement inside the latest
		/// repeat occurrence enough to need a new occurrence. True means append a new one.
		/// </summary>
		private bool GetCreateRepeatItem(IMessageElement elem, IntList locations, int iter, int end, IntList last_location, int iterlast, int lastend) {
			elem = elem.GetElementAt(elem.Count - 1);
			while (iter != end && iterlast != lastend) {
				if (ElementNodeType.Repeating == elem.NodeType ||
					ElementNodeType.MessageSet == elem.NodeType) {
					//if we run into another repeating item before all of the locations in last_location
					//are done, then we we need to add a new repeating item, so say that we did
					return false;
				}
				iter++;
				iterlast++;
				//the following is to see if we hit a leaf node
				if ((elem.MetaData.ChoiceGroup && locations[iter] != last_location[iterlast])) {
					return true;
				}
				if (MetaType.Group == elem.MetaData.Type && ((SegmentGroupImpl)elem).MessageItem.segmentGroup.unorderedGroup) {
					//if it is an unordered group, only a maximum of 1 of each segment type
					//is allowed.
					return (1 == (((SegmentGroupImpl)elem).MessageItem.maxRepeats) && ((InternalElement)elem).DoesElementCurrentlyExist(locations[iter]));
				}
				// follow the more specific of the messages - if location[iter] is larger than last_location[iterlast] the
				// item is a part of a choice group, so more segments must be before the difference can be made, so do nothing
				if (locations[iter] < last_location[iterlast]) {
					// the item is lower in the message, so add a new
					// repeating item
					return true;
				}
				else if (locations[iter] > last_location[iterlast]) {
					// items are different at some point, so don't
					// bother creating a new item
					return false;
				}
				elem = ((InternalElement)elem).GetElementAtInternal(locations[iter]);
			}
			// If the paths ran out together, a leaf means the slot is taken again, so a new
			// occurrence is needed.
			return (ElementNodeType.Repeating != elem.NodeType && ElementNodeType.MessageSet != elem.NodeType);
		}

		/// <summary>
		/// Fixes each queued segment, from last to first, to the one candidate that leads to
		/// dest_term, then moves segiter back to the first queued segment. Returns false when no
		/// candidate fits.
		/// </summary>
		private bool TrimProcessQueue(ArrayList process_queue, int position, FSMTerminal thedestterm, ref int segiter, ArrayList seglist) {
			FSMTerminal dest_term = thedestterm;

			// with a single process entry, keep only the destination terminal if it is one of its choices
			if (1 == process_queue.Count) {
				ProcessEntry_t pe = (ProcessEntry_t)process_queue[0];
				foreach (FSMTerminal term in pe.terminals) {
					if (term == dest_term) {
						pe.terminals.Clear();
						pe.terminals.Insert(dest_term);
						segiter--;
						// segiter is moved back over non-segment entries, so it lands on the
						// segment entry for this queue item.
						while (segiter >= 0) {
							QueueEntry q = (QueueEntry)seglist[segiter];
							if (q.segment != null && q.segment is SegmentImplBase) {
								break;
							}
							segiter--;
						}
						return true;
					}
				}
			}

			FSMTerminal term1 = messageDefn.FSM[position];
			bool bSequence = false;
			// Inside an unordered group, a repeating item that does not exist yet is preferred,
			// because the group accepts its children in any order.
			if (term1.item != null && term1.item.m_parentItem != null && MessageItemType.Group == term1.item.m_parentItem.type && term1.item.m_parentItem.segmentGroup.unorderedGroup) {
				// in an unordered group the alternates further down the list have to be looked at as well
				bSequence = true;
			}
			for (int i = process_queue.Count - 1; i >= 0; i--) {
				// Try to make dest_term be the deepest match
				FSMTerminal best_match = null;
				ProcessEntry_t pe = (ProcessEntry_t)process_queue[i];
				bool bBreakFlag = false;
				for (int trylist = 0; trylist < 2 && best_match == null; trylist++) {
					if (1 == trylist) {
						// retry with the recovery FSM
						dest_term = messageDefn.RecoveryFSM[dest_term.position];
					}
					// Test each state - take the one that is closest to dest_term
					for (int j = 0; j < pe.terminals.Count && !bBreakFlag; j++) {
						FSMTerminal term = pe.terminals[j];
						FSMTerminal state = trylist == 0 ? messageDefn.FSM[term.position] : messageDefn.RecoveryFSM[term.position];
						foreach (FSMNode node in state.nodes) {
							if (node.term == dest_term) {
								if (bSequence && state.item.m_parentItem == term1.item.m_parentItem && state.item.maxRepeats != 1 && !DoesLocationExist(state.location)) {
									// a repeating item of the same unordered group that does not exist yet
									best_match = term;
									bBreakFlag = true;
									break;
								}
								// A candidate replaces an earlier match only if it is nearer to
								// the current position, counting wrap-around from the position.
								if (best_match != null && ((state.position < position || state.position >= best_match.position) && (best_match.position >= position || (state.position >= best_match.position && state.position < position)))) {
									break;
								}
								best_match = term;
								break;
							}
						}
					}
				}

				if (best_match == null) {
					return false;
				}
				// Recovery terminals are mapped back to the main FSM before they are kept.
				best_match = messageDefn.FSM[best_match.position];

				pe.terminals.Clear();
				pe.terminals.Insert(best_match);
				dest_term = best_match;
				segiter--;
				while (segiter >= 0) {
					QueueEntry q = (QueueEntry)seglist[segiter];
					if (q.segment != null && q.segment is SegmentImplBase) {
						break;
					}
					segiter--;
				}
			}
			return true;
		}

		/// <summary>
		/// Places the queued segments in order, starting at segiter. Each queue item must have
		/// exactly one terminal left after TrimProcessQueue. The queue is emptied on success.
		/// </summary>
		private bool FlushProcessQueue(MessageWarehouseDefn.PrivateThreadData td, ArrayList process_queue, ArrayList seglist, ref int segiter, IParserStream flatwire, ref int position, ref IntList last_location, MessageFactory.ParserCallback parserCallback, IMessageElement last_elem, bool reportWarnings, ErrorPosition errorPosition) {
			for (int i = 0; i < process_queue.Count; i++) {
				QueueEntry qe = (QueueEntry)seglist[segiter];
				if (qe.segment != null && !(qe.segment is SegmentImplBase)) {
					segiter++;
					continue;
				}
				ProcessEntry_t pe = new ProcessEntry_t();
				pe.segment = qe;
				pe.terminals = ((ProcessEntry_t)process_queue[i]).terminals;
				if (qe.segment==null) {
					//unknown segment
					ErrorSeverity errorSeverity = Separators.GetValidErrSettingErrType(ErrorCode.UnknownSegmentError);
					if (errorSeverity != ErrorSeverity.Ignore && (errorSeverity != ErrorSeverity.Warning || reportWarnings))
					{
						inputErrors.AddError(this, new ValidationError(last_elem != null ? last_elem.Path : "", "Segment [" + ((QueueEntry)seglist[segiter]).count + "] " + ((QueueEntry)seglist[segiter]).wire + ": Unknown segment, ignored", ErrorCode.UnknownSegmentError, ((QueueEntry)seglist[segiter]).count, "", errorSeverity, "", -1));
					}
					segiter++;
				}
				else {
					last_elem = ProcessSegment(td, seglist, ref segiter, flatwire, last_location, pe, parserCallback, reportWarnings, errorPosition);
					while (segiter < seglist.Count) {
						QueueEntry q = (QueueEntry)seglist[segiter];
						// Generic segments that follow a placed segment are skipped.
						if (q == null || !(q.segment is Dravonix.Symphonia3.MessageComponents.Generic.GenericSegmentImpl)) {
							// only generic segments are skipped here
							break;
						}
						++segiter;
					}
					if (last_elem == null) {
						return false;
					}
					last_location = pe.terminals[0].location;
					position = pe.terminals[0].position;
				}
			}
			process_queue.Clear();
			return true;
		}


		/// <summary>
		/// Like getCount, but allows you to specify how to count.  The spec can be any messages
		/// such as Map[*].Block[1] or Field[7], and will count how many segments or groups are in
		/// the hierarchy of that subtree
		/// </summary>
		/// <param name="spec">the specifier for the node to search from</param>
		/// <param name="elemType">what kind of counting to do</param>
		/// <param name="bInput">true if gathering information for input again or what we have so far</param>
		/// <returns></returns>
		/// throws ArgumentException if spec has a bad path in it
		internal override int GetSpecifiedElementCount(string spec, InternalElement.CountingTypes elemType, bool bInput) {
			string remainingPath = "";
			string p = "";

			int slash = StringUtils.FindFirstOf(spec, "./[");
			if (-1 == slash) {
				p = spec;
			}
			else {
				p = spec.Substring(0, slash);
				if (spec[slash] != '[') {
					slash++;
				}
				remainingPath = spec.Substring(slash);
			}

			if (p.Length == 0) {
				// it is wildcard or end of path, so just do the stuff
				switch (elemType) {
					case InternalElement.CountingTypes.Specific: {
							return 1;
						}
					case InternalElement.CountingTypes.Segment: {
							return GetSegmentCount(bInput);
						}
					case InternalElement.CountingTypes.Group: {
							return GetGroupCount(bInput);
						}
					case InternalElement.CountingTypes.Message: {
							return GetMessageCount(bInput);
						}
					default:
						break;
				}
			}
			else {
				//in this case go on and pass the message down the heirarchy to
				//search for the item, which could be a %message and have more message components
				//under it
				int iMax = messageElements.Count;
				for (int i = 0; i < iMax; i++) {
					if (p.ToUpper().Equals(messageDefn.items[i].name.ToUpper())) {
						InternalElement e = messageElements.GetItem(i);
						if (e != null || (!bInput && messageDefn.items[i].required)) {
							return GetElementAtInternal(i).GetSpecifiedElementCount(remainingPath, elemType, bInput);
						}
						return 0;
					}
				}
			}
			throw new ArgumentException("Bad path in count item");
		}

		// returns 0 on failure, 1 when the segment was set aside and parsing goes on,
		// 2 when nodes were found, 3 when the segment does not belong to this message
		private int GenerateRecoveryNodeMap(MessageWarehouseDefn.PrivateThreadData td, NodeMap nodemap, QueueEntry entry, ArrayList process_queue, ArrayList seglist, ref int segiter, IParserStream flatwire, ref int position, ref IntList last_location, MessageFactory.ParserCallback parserCallback, InternalElement last_elem, out FSMTerminal[] npos, string seg, bool reportWarnings, ErrorPosition errorPosition) {
			// Returns 3 for start segments or segments of a different message set, so the caller
			// ends the pass.
			npos = null;
			if (entry.startsegment || entry.segment.MessageSetDefn != messageDefn.messageSet) {
				return 3;
			}

			nodemap.Clear();
			if (process_queue.Count == 0) {
				// With nothing queued, the segment's transitions from the current position in the
				// recovery FSM are used.
				NodeList nodes = messageDefn.RecoveryFSM[position].nodes;
				foreach (FSMNode node in nodes) {
					if (node.name.Equals(seg)) {
						nodemap.Put(node.name, node.term);
					}
				}
				npos = nodemap.GetTerminals(seg);
			}
			else {
				FSMNode minNode = null;
				int min_dist = -1;
				FSMTerminal minTerm = null;
				//BEGIN of backward search recovery algorithm:
				//purpose: We want to determine the best entry point to put segment into
				//the state machine so that no additional children are required to be present
				//in our new position.
				//To do that, we iterate through each node in the recovery FSM to the rule
				//recovery state (position 0 in the fsm) if we need more than 1.  If we find
				//the state we are trying to put the one unexpected segment into, we save the
				//minimum distance from the node to the state (by the name of it) and save the
				//entry point state that lead to this.  We then say that the segment should be placed
				//into the state machine at the beginning of that entry state so that we get the segment
				//back later in the state machine
				FSMTerminalList terminals = ((ProcessEntry_t)process_queue[process_queue.Count - 1]).terminals;
				foreach (FSMTerminal t in terminals) {
					NodeList nodes = messageDefn.RecoveryFSM[t.position].nodes;
					foreach (FSMNode node in nodes) {
						if (node.name.Equals(seg)) {
							int dist = node.minimum_distance;
							// The nearest match wins. Ties go to the lower FSM position.
							if (min_dist == -1 || dist < min_dist || (dist == min_dist && node.term.position < minNode.term.position)) {
								minNode = node;
								min_dist = dist;
								minTerm = t;
							}
						}
					}
				}
				FSMTerminal new_dest;
				if (min_dist != -1) {
					nodemap.Put(minNode.name, minNode.term);
					npos = nodemap.GetTerminals(seg);
					new_dest = minNode.term;
				}
				else {
					//There was no minimal distance node in the recovery fsm
					//from the set of recovery states at the end of the state machine.
					//Get the node with the lowest position and required node with the lowest position;
					//prefer the required node when there is one.
					FSMTerminal tmpPos = terminals[0];
					FSMTerminal tmpRequiredPos = null;
					foreach (FSMTerminal t in terminals) {
						if (t.position < tmpPos.position) {
							tmpPos = t;
						}
						if (tmpRequiredPos == null || t.position < tmpRequiredPos.position) {
							// IsRequired can create groups along the location as a side effect.
							if (IsRequired(t.location, 0)) {
								tmpRequiredPos = t;
							}
						}
					}

					if (tmpRequiredPos != null) {
						new_dest = tmpRequiredPos;
					}
					else {
						new_dest = tmpPos;
					}
				}

				// The queue is resolved toward the chosen entry point before the unexpected
				// segment is retried.
				if (!TrimProcessQueue(process_queue, position, new_dest, ref segiter, seglist)) {
					return (0);
				}

				if (!FlushProcessQueue(td, process_queue, seglist, ref segiter, flatwire, ref position, ref last_location, parserCallback, last_elem, reportWarnings, errorPosition)) {
					return (0);
				}
			}

			// Still no candidates: the segment is reported and set aside, and the caller skips it.
			if (nodemap.Count == 0) {
				ErrorSeverity errorSeverity = Separators.GetValidErrSettingErrType(ErrorCode.UnexpectedSegmentError);
				if (errorSeverity != ErrorSeverity.Ignore && (errorSeverity != ErrorSeverity.Warning || reportWarnings)) {
					inputErrors.AddError(this, new ValidationError(last_elem != null? last_elem.Path : "", "Segment " + entry.segment.Name + ": Unexpected segment", ErrorCode.UnexpectedSegmentError, entry.count, "", errorSeverity, "", -1));
				}
				if (last_elem == null) {
					AttachUnknownSegment(entry.segment, inputErrors);
				}
				else {
					InternalElement anE;
					for (anE = last_elem; anE != null; anE = anE.parentElement) {
						if (this == anE) {
							AttachUnknownSegment(entry.segment, inputErrors);
							break;
						}
						if (anE is SegmentGroupImpl && !((SegmentGroupImpl)anE).MessageItem.hidden) {
							AttachUnknownSegment(entry.segment, inputErrors);
							break;
						}
					}
				}
				segiter++;
				return (1);
			}
			return (2);
		}

		/// <summary>
		/// Adds npos terminals not already in usedpositions whose segment-level match rules pass,
		/// and counts them. The return value is true when npos is not empty.
		/// </summary>
		private bool GenerateTerminalList(ProcessEntry_t pe, BitArray usedpositions, out int count, FSMTerminal[] npos) {
			count = 0;
			bool bReport = false;
			for (int i = 0; i != npos.Length; i++) {
				bReport = true;
				if (!usedpositions.Get(npos[i].position))
				{
					// need to check if terminal's segment has certain conditions for a match
					// in that case, add it in, otherwise no.
					if (npos[i].item.matches.Length > 0) {
						MessageItemDefn its = npos[i].item;
						SegmentElement it = pe.segment.segment;

						bool bItsMatch = true;

						for (int j = npos[i].item.matches.Length, k = 0; k < j; k++) {
							try {
								if (its.matches[k].FieldPath.Length>0) {
									IMessageElement matchElement = it.GetElementAt( its.matches[k].FieldPath );
									string value = matchElement.Value;
									if (its.matches[k].Validator != null && !its.matches[k].Validator.IsValid(value)) {
										//skip this terminal
										bItsMatch = false;
										break;
									}
									else {
										//if no value exists in the field itself but there is a rule set
										//for it, then don't allow it to be chosen
										if (its.matches[k].Validator == null && 0== value.Length) {
											bItsMatch = false; break;
										}
									}
								}
							}
							catch (ArgumentException) {
								//or if this match rule doesn't resolve, skip it
								bItsMatch = false;
								break;
							}
						}
						if (!bItsMatch) continue;
					}
					usedpositions.Set(npos[i].position, true);
					pe.terminals.Insert(npos[i]);
					count++;
				}
			}
			return (bReport);
		}

		internal override void ClearPath() {
			m_sPath = null;

			int iMax = messageElements.Count;
			InternalElement ko;
			for (int i = 0; i < iMax; i++) {
				// GetItemNoCreate keeps the recursive reset from creating children.
				ko = messageElements.GetItemNoCreate(i);
				if (ko != null) {
					ko.ClearPath();
				}
			}
		}

		/// <summary>
		/// True when every step of location exists, with repeats followed into their latest
		/// occurrence. Nothing is created along the way.
		/// </summary>
		internal bool DoesLocationExist(IntList location) {
			InternalElement elem = this;
			for (int i = 0; i < location.Count; i++) {
				if (elem.DoesElementCurrentlyExist(location[i])) {
					elem = elem.GetElementAtInternal(location[i]);
					if (elem.NodeType == ElementNodeType.Repeating) {
						//repeating element requires a little extra checking that the element
						//actually exists
						if (elem.Count == 0) {
							return false;
						}
						//else if the last instance doesn't have an element at the current
						//index, return false
						elem = elem.GetElementAtInternal(elem.Count - 1);
					}
				}
				else {
					return false; //def isn't the right instance of the message
				}
			}
			return true;
		}

		/// <summary>
		/// Tells whether the child at the specified index has been created.
		/// </summary>
		/// <param name="nIndex">index of the element to look for</param>
		/// <returns>true if element is there</returns>
		internal override bool DoesElementCurrentlyExist(int nIndex) {
			return !(messageElements.GetObject(nIndex) == null);
		}

		public override string GetUserData(string key) {
			// The key must be registered with the warehouse and have a value for this definition.
			// Otherwise an ArgumentException is thrown.
			int	nKey = messageDefn.messageSet.warehouse.GetUserDataIndex(key);
			if (nKey != - 1) {
				if (null != messageDefn.mapUserData) {
					string dataValue = (string)messageDefn.mapUserData[nKey];
					if (dataValue != null) {
						return dataValue;
					}
				}
			}
			
			throw new ArgumentException("No user data found for specified key '" + key + "'", "key");
		}

		internal sealed override SegmentSerializer Serializer {
			get { return serializer; }
		}

		/// <summary>
		/// Called after a segment has been loaded for slot index, to link it to that slot's
		/// definition and to this message.
		/// </summary>
		public void UpdateSegment(SegmentImplBase segment, int index) {
			segment.PostLoadUpdate(messageDefn.messageSet.warehouse, messageDefn.items[index].segment, messageDefn.items[index], messageDefn, this, index);
		}
	}

}

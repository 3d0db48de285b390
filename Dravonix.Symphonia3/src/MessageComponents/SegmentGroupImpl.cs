using System;
using System.Text;
using System.Collections;
using Dravonix.Utils;
using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.Parser;
using Dravonix.Symphonia3.Serialization;
using Dravonix.Symphonia3.MetaElements;

namespace Dravonix.Symphonia3.MessageComponents {

	internal sealed class SegmentGroupImpl : InternalElement, IElementContainer, IPostLoadSegmentUpdater
	{

		private MessageItemDefn   messageItemDefn;  // The message item defn for this group
		private RepeatingItemCollection messageElements; // the elements contained in this segment group
		private MessageDefn messageDefn;// The Message defn that we are a part of
		private ArrayList unknownSegments; // The segments we are holding from the parser that don't appear in the defn anywhere
		private ArrayList elementOrder; // The order the elements were returned in, so we can reconstruct the segment

		private WeakReference m_meta = null; /* Message item defn for segment or repeat based on if we are repeating */
		private WeakReference m_path = null;
		private SeparatorList          m_separators;  // the set of separators for this message

		/** Constructor for a new group
		 * @param index The index position of this messageItem in the parent element*/
		internal SegmentGroupImpl(MessageDefn messageDefn, MessageItemDefn messageItemDefn, SeparatorList separators, InternalElement parentElement, int index) 
			: base(parentElement, index) 
		{
			this.messageDefn = messageDefn;
			this.messageItemDefn = messageItemDefn;
			this.m_separators = separators;
			// There is one slot per item in the definition. Slots stay null until a child is
			// created or attached.
			this.messageElements = new RepeatingItemCollection(parentElement.Serializer, (IPostLoadSegmentUpdater)this, messageItemDefn.segmentGroup.items.Length);
			// The order list exists only for unordered groups. Elsewhere a null elementOrder means
			// definition order is used.
			if(messageItemDefn.segmentGroup.unorderedGroup == true)
				this.elementOrder = new ArrayList();
		}

		/** When saving part of the message to disk you need to use this method to get rid of all references to the parent before writing the message.
		 *  Afterwards you must call InternalMessageImpl.connect(MessageDefn) to reconnect to the parent.
		 * @param inputErrors A list of all parser errors for the message. Will detach any messages in this group from the parser errors.
		 */
		internal void Disconnect(InputErrorCollection inputErrors) 
		{
			// Each child is detached in the way its own type needs. Single segments are unhooked
			// here, and repeats, groups and message sets detach themselves.
			for(int nItem = messageElements.Count, i = 0; i < nItem; i++) 
			{
				InternalElement item = messageElements.GetItem(i);
				if(item != null) 
				{
					switch(messageItemDefn.segmentGroup.items[i].type) 
					{
						case MessageItemType.Segment:
							if(messageItemDefn.segmentGroup.items[i].maxRepeats == 1) 
							{
								item.parentElement = null;
								item.RemoveInputErrors(inputErrors);
							}
							else
								((RepeatItemImpl)item).Disconnect(inputErrors);
							break;
		
						case MessageItemType.Group:
							// Unordered groups are always held as SegmentGroupImpl, even when they
							// repeat, to match how GetElementAtInternal creates them.
							if(messageItemDefn.segmentGroup.items[i].maxRepeats == 1 || messageItemDefn.segmentGroup.items[i].segmentGroup.unorderedGroup == true) 
								((SegmentGroupImpl)item).Disconnect(inputErrors);
							else
								((RepeatItemImpl)item).Disconnect(inputErrors);
							break;
		
						case MessageItemType.MessageSet:
							((MessageSetImpl)item).Disconnect(inputErrors);
							break;
					}
					messageElements.ClearItem(i);
				}
			}

			if (elementOrder != null) 
				elementOrder.Clear();

			if (unknownSegments != null) 
			{
				for(int i = 0, nCount = unknownSegments.Count; i < nCount; i++) 
				{
					SegmentElement segment = (SegmentElement)unknownSegments[i];
					segment.ClearPath();  // force them to call getPath for a node in the new message because the text position etc will have changed
					segment.parentElement = null;
				}
				unknownSegments.Clear();
			}
		}

		internal override SeparatorList Separators
		{
			get {
				return this.m_separators;
			}
			set {
				m_separators = value;
				// The new separators are passed on only to children that already exist. Children
				// made later pick up m_separators when they are created.
				for(int nItem = messageElements.Count, i = 0; i < nItem; i++) 
				{
					InternalElement item = messageElements.GetItemNoCreate(i);
					if(item != null) 
						item.Separators = value;
				}
			}
		}
	
		/** Always throws an exception
		 * @exception System.InvalidOperationException if called
		 */
		public override void SetBinaryValue(byte[] binValue) 
		{
			throw new InvalidOperationException("setValue(byte[]) can only be called on primitive binary fields");
		}

		public override string GetEncodedValue() 
		{
			return GetEncodedValueInternal(false);
		}

		internal override string RawValue
		{
			get {
				return GetEncodedValueInternal(true);
			}
		}

		public override string Name
		{
			get {
				return messageItemDefn.name;
			}
		}

		public override ElementNodeType NodeType
		{
			get {
				return ElementNodeType.Composite;
			}
		}

		public override bool IsNull
		{
			get {
				return false;
			}
		}

		public override bool IsEmpty
		{
			get {
				for(int nItem = messageElements.Count, i = 0; i < nItem; i++) 
				{
					InternalElement item = messageElements.GetItem(i);
					if(item != null && item.IsEmpty == false)
						return false;
				}
				return true;
			}
		}

		public override bool IsPresent
		{
			get {
				return !IsEmpty;
			}
		}

		public override int Count
		{
			get {
				// For count the # of items that are passed back are based on the hidden groups because those are exposed to the client
				if(messageItemDefn.segmentGroup.m_hiddenGroups == null)
					return messageElements.Count;
				else
					return messageItemDefn.segmentGroup.m_hiddenGroups.nTotalChildren;
			}
		}

		public override int UnknownSegmentCount
		{
			get {
				if(unknownSegments == null)
					return 0;
				else
					return unknownSegments.Count;
			}
		}

		public override IMetaData MetaData 
		{
			get {
				MetaData md = m_meta != null ? (MetaData)m_meta.Target : null;
				if(md == null) 
				{
					// Under a repeating parent this node is a single occurrence, so a copy of the
					// metadata with repeats fixed at 0 to 1 is cached. Only a weak reference is
					// kept, so it may be rebuilt later.
					if(parentElement.NodeType != ElementNodeType.Repeating) 
					{
						md = messageItemDefn.MetaData;
					}
					else {
						md = new MetaData(messageItemDefn.MetaData);
						md.SetMinRepeat(0);
						md.SetMaxRepeat(1);
					}
					m_meta = new WeakReference(md);
				}
				return md;
			}
		}
	
		internal override int GetSegmentCount(bool bInput) 
		{
			// For output, an optional empty group counts no segments, to match ParseOutput, which
			// writes nothing for it.
			if(!bInput && !messageItemDefn.required && IsEmpty)
				return 0;
			
			int nSeg = 0;
			for(int nItem = messageElements.Count, i = 0; i < nItem; i++) 
			{
				InternalElement item = messageElements.GetItem(i);
				if(bInput) 
				{
					// They only want input segments, so don't use defaults for anything.
					if(messageItemDefn.segmentGroup.items[i].type == MessageItemType.Segment && messageItemDefn.segmentGroup.items[i].maxRepeats == 1) 
					{
						if(item != null && item.SegmentNumber >= 0)
							nSeg++;
					}
					else 
					{
						if(item != null)
							nSeg += item.GetSegmentCount(bInput);
					}
				}
				else 
				{   // For output we want to return the size based on default values if we don't have values
					// For output, a missing required child is counted through a default node that
					// GetElementAtInternal creates. That node stays in the group afterwards.
					if((item != null && item.IsEmpty == false) || messageItemDefn.segmentGroup.items[i].required)
					{
						if(messageItemDefn.segmentGroup.items[i].type == MessageItemType.Segment && messageItemDefn.segmentGroup.items[i].maxRepeats == 1) 
							nSeg ++;
						else {
							InternalElement element = GetElementAtInternal(i);
							nSeg += element.GetSegmentCount(bInput);
						}
					}
				}
			}
			return nSeg;
		}
	
		internal override int GetGroupCount(bool bInput) 
		{
			// Starts at 1 because this group counts itself.
			int nGroup = 1; 
			for(int nItem = messageElements.Count, i = 0; i < nItem; i++) 
			{
				InternalElement item = messageElements.GetItem(i);

				if(bInput) 
				{
					// They only want input groups, so don't use defaults for anything.
					if(item != null) 
					{
						if(messageItemDefn.segmentGroup.items[i].type != MessageItemType.Segment)
							nGroup += GetElementAtInternal(i).GetGroupCount(bInput);
					}
				}
				else 
				{   // If we don't have a value, but it is required then use its default value to compute the count
					// A missing required child is created here so that its default content can be
					// counted.
					if(item != null || messageItemDefn.segmentGroup.items[i].required)
					{
						if(messageItemDefn.segmentGroup.items[i].type != MessageItemType.Segment) 
						{
							nGroup  += GetElementAtInternal(i).GetGroupCount(bInput);
						}
					}
				}
			}
			return nGroup;
		}
	
		internal override int GetMessageCount(bool bInput) 
		{
			int nMessage = 0; 
			for(int nItem = messageElements.Count, i = 0; i < nItem; i++) 
			{
				InternalElement item = messageElements.GetItem(i);

				if(bInput) 
				{
					// They only want input groups, so don't use defaults for anything.
					if(item != null) 
					{
						if(messageItemDefn.segmentGroup.items[i].type != MessageItemType.Segment)
							nMessage += GetElementAtInternal(i).GetMessageCount(bInput);
					}
				}
				else 
				{   // If we don't have a value, but it is required then use its default value to compute the count
					if(item != null || messageItemDefn.segmentGroup.items[i].required)
					{
						if(messageItemDefn.segmentGroup.items[i].type != MessageItemType.Segment) 
						{
							nMessage  += GetElementAtInternal(i).GetMessageCount(bInput);
						}
					}
				}
			}
			return nMessage;
		}
	
		public override byte[] GetBinaryValue() 
		{
			throw new InvalidOperationException("getBinaryValue() can only be called on primitive binary fields");
		}
	
		public override int SegmentNumber
		{
			get {
				throw new InvalidOperationException("getSegmentNumber() can only be called on components within a segment");
			}
		}
	
		public override int SegmentNumberInMessage
		{
			get {
				throw new InvalidOperationException("getSegmentNumberInMessage() can only be called on components within a segment");
			}
		}

		internal IMessageElement FirstSegment
		{
			get {
			
				// This follows first children down through nested groups. It creates slot 0 if it
				// is empty, and it returns whatever non-group element it reaches, which may be a
				// repeat or a message set.
				InternalElement element = messageElements.GetItem(0);
				if(element != null && element is SegmentGroupImpl )
					return ((SegmentGroupImpl)element).FirstSegment;
				else
					return element;
			}
		}

		/** @return this groups message defn */
		internal MessageItemDefn MessageItem
		{
			get {
				return this.messageItemDefn;
			}
		}

		internal override MessageSetDefn MessageSetDefn
		{
			get {
				return this.messageItemDefn.m_ourMsgSet;
			}
		}

		/** @return the path string field description appropriate for exceptions
		 *  Never contains parent/child references or numeric indexes
		 */
		internal string HiddenPath
		{
			get {
				// A hidden group has no name of its own in Path, so its name is added here to make
				// error messages point at it.
				if(messageItemDefn.hidden)
					return Path + "/" + this.Name;
				return Path;
			}
		}

		/** @return all the children as an array. This array can't be modified to change the message, but children can be reordered. */
		public InternalElement[] Children
		{
			get {
				return messageElements.ToArray();
			}
		}

		/** Create a temporary separator list and initialize it with the preceeding separators up to this fields segment
		 * @param bUseRawValues return the encoded value of the field
		 * @return A string with the value of this group and all its children
		 */
		internal string GetEncodedValueInternal(bool bUseRawValues) 
		{
			// The flatwire is cleared so that the result holds only this group's text. A segment
			// count of -1 is passed as the starting value.
			SeparatorList tempSeparators = CreateTempSeparators();
			tempSeparators.ClearFlatwire();

			int nSegCount = -1;
			this.ParseOutput(tempSeparators, bUseRawValues, ref nSegCount);
			return tempSeparators.Flatwire;
		}

		/** @return A SeparatorList with all the preceeding separators pre processed */
		private SeparatorList CreateTempSeparators()
		{
			// A copy is used so that encoding or validating part of a message leaves the shared
			// separator state untouched.
			SeparatorList tempSeparators = new SeparatorList(this.Separators);
			tempSeparators.ParseInit(true, true);
			this.SetPreceedingSegmentsAsProcessed(tempSeparators, this.messageItemDefn.m_ourMsgSet, null);
			return tempSeparators;
		}
	
		internal override bool ParseOutput(SeparatorList separators, bool bUseRawValues, ref int nSegCount) 
		{
			// An optional group with no content writes nothing, not even its group initiator or
			// terminator.
			if(!messageItemDefn.required && IsEmpty)
				return false;
			bool bOutput = false; // Set to true once we have output a line segment, so that we don't output it twice.
			
			// A choice group writes only its first non-empty child and has no group separators of
			// its own.
			if(messageItemDefn.segmentGroup.choiceGroup) 
			{
				for(int nItem = messageElements.Count, i = 0; i < nItem; i++) 
				{
					InternalElement item = messageElements.GetItem(i);
					if(item != null && item.IsEmpty == false && !item.OnlyUsedForReading) 
					{
						bOutput = item.ParseOutput(separators, bUseRawValues, ref nSegCount) || bOutput;
						break; // Stop as soon as we find the first one that is not empty
					}
				}
			}
			else 
			{
				separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Initiator, SeparatorDefn.SeparatorType.Group);
			
				// Unordered groups write their children in the order they were added or parsed,
				// not in definition order.
				if(elementOrder != null) 
				{   // We have an unordered group so output items in the order that a customer added them
					for(int i = 0; i < elementOrder.Count; i++) 
					{
						InternalElement item = null;
						Object savedVal = elementOrder[i];
						if(savedVal is InternalElement) {
							item = (InternalElement)savedVal;
						}
						else {
							// Its a segment token, so we should retreive it directly so that no default values
							// will be created as we are about to parse it out
							item = messageElements.GetSegment((SegmentToken)savedVal);
						}
						if(!item.OnlyUsedForReading) 
						{
							bOutput = item.ParseOutput(separators, bUseRawValues, ref nSegCount) || bOutput;
						}
					}
					// Now check for any required children that were not in the elementOrder list. If so, create default & parse it out, then delete
					for(int nItem = messageElements.Count, i = 0; i < nItem; i++) 
					{
						InternalElement item = messageElements.GetItem(i);
						// if it is required and it is not present then get it so we get creation of a default node
						if((item == null || item.OnlyUsedForReading) && messageItemDefn.segmentGroup.items[i].required && !bUseRawValues)
						{
							InternalElement defaultItem = GetElementAtInternal(i);
							bOutput = defaultItem.ParseOutput(separators, false, ref nSegCount) || bOutput;
							if(item == null)
								this.DeleteElement(i);
						}
					}
				}
				else 
				{
					// Output all the items so we get defaults for required
					for(int nItem = messageElements.Count, i = 0; i < nItem; i++) 
					{
						InternalElement item = messageElements.GetItem(i);
						if(item != null && !item.OnlyUsedForReading) 
						{
							bOutput = item.ParseOutput(separators, bUseRawValues, ref nSegCount) || bOutput;
						}
						else if(messageItemDefn.segmentGroup.items[i].required && !bUseRawValues)
						{
							InternalElement defaultItem = GetElementAtInternal(i);
							bOutput = defaultItem.ParseOutput(separators, false, ref nSegCount) || bOutput;
							if(item == null)
								this.DeleteElement(i);
						}
					}
				}
				separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Terminator, SeparatorDefn.SeparatorType.Group);
			}
			
			return bOutput; 
		}
	
		public override string SetEncodedValue(string value) 
		{
			this.UserModified = true;
			// The group is emptied before parsing so that no old children stay mixed in with the
			// new ones.
			SetEmpty();
			if(value != null && value.Length != 0) {
				SegmentDefn defn = null;
				// Empty segments can be passed here because we're a group but are actually an MSH segment
				// We may as well have ignore it when evaluating the preceeding segments
				if(messageItemDefn.segmentGroup.items[0].type == MessageItemType.Segment)
					defn = messageItemDefn.segmentGroup.items[0].segment;
				this.SetPreceedingSegmentsAsProcessed(this.m_separators, messageDefn.messageSet, defn);
				InputErrorCollection inputErrors = new InputErrorCollection();
				return this.DoSetEncodedValue(value, inputErrors);
			}
			else
				return value;
		}

		/** @see InternalElement#doSetValue(String, InputErrorCollection) */
		internal override string DoSetEncodedValue(string value, InputErrorCollection inputErrors) 
		{						
			SetEmpty();
			string strSave = value;
			for(int nItem = messageElements.Count, i = 0; i < nItem; i++) 
			{
				InternalElement item = GetElementAtInternal(i);
				// Keep trying to set the value in all the children until we find one that works
				string strLeftOver = item.DoSetEncodedValue(value, inputErrors);
				// Move all the character forward for the next time through the loop
				if(strLeftOver.Equals(value)) {
					// When setting values in a hetrogenous group, we only want to use objects from the group that will
					// be output in the object so we will just delete anything that isn't. But if it is required then
					// we need all its values so we can't mess with it
					DeleteElement(i);
					if(messageItemDefn.segmentGroup.items[i].required) 
					{
						// We need all of this group, so put the text back because we have done nothing
						value = strSave;
						break; // Nothing was set, so get out
					}
				} else if(messageItemDefn.segmentGroup.choiceGroup) 
				{
					// we are done if we are a choice group and we found one that worked
					value = strLeftOver;
					break;
				}
				value = strLeftOver;
			}
			return value;
		}

		/** @return the path of the group including any segment names but not indexes */
		internal override StringBuilder GetPath(StringBuilder path) {
			// The path is cached through a weak reference and rebuilt on demand. ClearPath drops
			// it when positions change.
			string strPath = m_path != null ? (string)m_path.Target : null;
			if(strPath == null) {
				parentElement.GetPath(path);
				// Hidden groups add nothing to the path, so their children show up as if they were
				// directly under the parent.
				if(!messageItemDefn.hidden) {
					if(parentElement.NodeType == ElementNodeType.Repeating) {
						path.Append('[');

						// Writes the index as digits by hand for 0 to 99. Larger values fall back
						// to Append(int). For example, 42 gives '4' then '2'.
						if(index < 10)
							path.Append((char)('0' + index));
						else if(index < 100) {
							path.Append((char)('0' + index/10));
							path.Append((char)('0' + index%10));
						}
						else
							path.Append(index);
						path.Append(']');
					}
					else {
						if (path.Length > 0)
							path.Append('/');

						path.Append(this.Name);
					}
				}

				// The cached text is the full builder contents, so a later cache hit appends the
				// whole path to the builder. This assumes the builder it gets is empty.
				m_path = new WeakReference(path.ToString());
			} else {
				path.Append(strPath);
			}

			return path;
		}
	
		public override void SetNull() 
		{
			// Always ignore so that IMessage.setString("Foo", null) wont set all children to null.
		}
	
		public override void SetEmpty() 
		{
			this.UserModified = true;
			this.messageElements.Clear(false);
		}

		public override object Clone()
		{
			SegmentGroupImpl copy = new SegmentGroupImpl(messageDefn, messageItemDefn, m_separators, parentElement, index);
			this.CloneChildren(copy);
			return copy;
		}
	
		/** @param copy The object to clone all our message elements into */
		private void CloneChildren(SegmentGroupImpl elem) {
			for(int i = 0, nCount = messageElements.Count; i < nCount; i++) 
			{
				InternalElement item = messageElements.GetItem(i);
				if(item != null) 
					elem.messageElements.SetItem(i, item.Clone(elem));
			}
			// The order list is rebuilt from the copy's own children, keeping the original order.
			// Entries that have no matching slot object are left out.
			if (elementOrder != null) 
			{
				for(int i = 0; i < elementOrder.Count; i++) 
				{
					Object savedObj = elementOrder[i];
					for(int j = 0; j < messageElements.Count; j++)
					{
						if(savedObj == messageElements.GetObject(j)) 
						{ 
							// Then this is one we should copy, but don't copy the order of any we don't copy
							elem.elementOrder.Add(elem.messageElements.GetObject(j));
							break;
						}
					}
				}
			}
		}
	
		internal override InternalElement Clone(InternalElement parent) {
			SegmentGroupImpl copy = new SegmentGroupImpl(messageDefn, messageItemDefn, parent.Separators, parent, index);
			this.CloneChildren(copy);
			return copy;
		}
	
		internal override ArrayList ValidateInternal(bool reportWarnings) 
		{
			SeparatorList tempSeparators = CreateTempSeparators();
			ArrayList errs = new ArrayList();
			this.DoValidate(tempSeparators, errs, reportWarnings, new ErrorPosition(), !UserModified);
			m_separators.ParseComplete();
			return errs;
		}

		/** @see InternalElement#doValidate(SeparatorList, IList, boolean, ErrorPosition, boolean) */
		internal override void DoValidate(SeparatorList separators, ArrayList errs, bool reportWarnings, ErrorPosition errorPosition, bool bInput) 
		{	
			ErrorSeverity errSeverity;
            // An empty optional group is skipped during output validation. For input it still
            // runs, so that hidden and situational children are checked.
            if(IsEmpty)
            {
                if(messageItemDefn.required)
                {
                    errSeverity = separators.GetValidErrSettingErrType(ErrorCode.RequiredGroupMissingError);
                    if ((ErrorSeverity.Error == errSeverity) || ((ErrorSeverity.Warning == errSeverity) && (reportWarnings == true)))
                        errs.Add(new ValidationError(this.HiddenPath, "Required group missing", ErrorCode.RequiredGroupMissingError, errSeverity));
                }
                else
                {
                   // Segment group is empty & not required therefore we don't need to check for choice group errors
                   // nor check for required children, so simply return now as there is nothing more to do
                   // NB. This may not be correct if a client has supplied us new message with no data.
                   if(bInput == false)
                       return;
                }
            }

			bool bChosen = false; // This is only used for choice groups
			int nOrderedGroupItem = 0; // This is only used for unordered groups. for each item we count the number that are present
			for(int nItem = messageElements.Count, i = 0; i < nItem; i++) 
			{
				InternalElement item = messageElements.GetItem(i);
				if(item != null && (item.OnlyUsedForReading == false)) 
				{
					// After one child has been chosen, any further present child in a choice group
					// is an error.
					if(messageItemDefn.segmentGroup.choiceGroup && bChosen)
					{
						errSeverity = separators.GetValidErrSettingErrType(ErrorCode.ChoiceGroupError);
						if ((ErrorSeverity.Error == errSeverity) || ((ErrorSeverity.Warning == errSeverity) && (reportWarnings == true)))
							errs.Add(new ValidationError(this.HiddenPath, "Only one item allowed in a choice group", ErrorCode.ChoiceGroupError, errSeverity));
					}
					else {
						// Skip validating single segments that are present in the message but don't exist in the message defn
						if(bInput && messageItemDefn.segmentGroup.items[i].type == MessageItemType.Segment && messageItemDefn.segmentGroup.items[i].maxRepeats == 1 && item.SegmentNumber < 0)
							continue;

						item.DoValidate(separators, errs, reportWarnings, errorPosition, bInput);
						if(messageItemDefn.segmentGroup.choiceGroup) 
						{
							if(messageItemDefn.segmentGroup.items[i].required || item.IsEmpty == false)
								bChosen = true;
						}
						// Unordered groups count their occurrences, adding up all repeats, so the
						// total can be checked against minRepeats and maxRepeats below.
						if(messageItemDefn.segmentGroup.unorderedGroup && (messageItemDefn.segmentGroup.items[i].required || item.IsEmpty == false)) 
						{
							// Here is where we count all the items we have in each as part of the order group
							if(ElementNodeType.Repeating == item.NodeType)
								nOrderedGroupItem += item.Count;
							else
								++nOrderedGroupItem;
						}
					}
				}
				else {
					if(messageItemDefn.segmentGroup.items[i].required && !messageItemDefn.segmentGroup.choiceGroup)
					{
						if(MessageItemType.MessageSet == messageItemDefn.segmentGroup.items[i].type)
						{
							// Don't trigger an error, simply delete the element to mimic old behaviour.
							InternalElement defaultItem = GetElementAtInternal(i); // Create empty element so that validation occurs
							defaultItem.DoValidate(separators, errs, reportWarnings, errorPosition, bInput);
							// We now delete the element again to ensure that we don't appear full
							DeleteElement(i);
						}
						else
						{
							string strType;
							ErrorCode nErrorType;
							if(messageItemDefn.segmentGroup.items[i].type == MessageItemType.Segment)
							{
								strType = "Required segment missing";
								// Missing segments report ErrorCode.MinErrorCode, while missing
								// groups report RequiredGroupMissingError.
								nErrorType = ErrorCode.MinErrorCode;
							}
							else
							{
								strType = "Required group missing";
								nErrorType = ErrorCode.RequiredGroupMissingError;
							}

							errSeverity = separators.GetValidErrSettingErrType(nErrorType);
							if ((ErrorSeverity.Error == errSeverity) || ((ErrorSeverity.Warning == errSeverity) && (reportWarnings == true)))
								errs.Add(new ValidationError(this.Path + "/" + messageItemDefn.segmentGroup.items[i].name, strType, nErrorType, errSeverity));

							// The error is already reported, so the child's minRepeats is counted
							// as present to avoid a second "not enough" error for the same gap.
							if(messageItemDefn.segmentGroup.unorderedGroup) {
								nOrderedGroupItem += messageItemDefn.segmentGroup.items[i].minRepeats;
							}
						}
					}
					else if(messageItemDefn.segmentGroup.items[i].type == MessageItemType.Group && messageItemDefn.segmentGroup.items[i].hidden == true) 
					{
						InternalElement item2 = GetElementAtInternal(i); // Create empty element so that validation occurs
						item2.DoValidate(separators, errs, reportWarnings, errorPosition, bInput);
						// We now delete the element again to ensure that we don't appear full
						DeleteElement(i); 

					}
					else if(messageItemDefn.segmentGroup.items[i].m_situationalRule != null)
					{
						InternalElement item2 = GetElementAtInternal(i); // Create empty element so that validation occurs
						if(item2.IsChildRepeating(0))
						{
							bool bMadeEmpty = false;
							int nNumElement = item2.Count;
							// An empty repeat gets one temporary occurrence so that the
							// situational rule has something to test. It is removed again
							// afterwards.
							if(nNumElement == 0) 
							{   // Make the segment that will fail situational validation to be present on empty repeating segments/groups			
								item2.AppendElement();
								++nNumElement;
								bMadeEmpty = true;
							}
							for(int j = 0; j < nNumElement; j++)
							{
								InternalElement repeat = (InternalElement)item2.GetElementAt(j);
								// The rule returning true means the absent item is required, so an
								// error is raised.
								if(messageItemDefn.segmentGroup.items[i].m_situationalRule.evaluate(repeat))
								{
									errSeverity = separators.GetValidErrSettingErrType(ErrorCode.RequiredSituationalRuleError);
									if ((ErrorSeverity.Error == errSeverity) || ((ErrorSeverity.Warning == errSeverity) && (reportWarnings == true)))
										errs.Add(new ValidationError(this.Path + "/" + messageItemDefn.segmentGroup.items[i].name, "Required According to Situational Rule", ErrorCode.RequiredSituationalRuleError, errSeverity));
								}
							}
							if(bMadeEmpty)
								item2.RemoveElementAt(0);	
						}
						else
						{
							if(messageItemDefn.segmentGroup.items[i].m_situationalRule.evaluate(item2))
							{
								errSeverity = separators.GetValidErrSettingErrType(ErrorCode.RequiredSituationalRuleError);
								if ((ErrorSeverity.Error == errSeverity) || ((ErrorSeverity.Warning == errSeverity) && (reportWarnings == true)))
									errs.Add(new ValidationError(this.Path + "/" + messageItemDefn.segmentGroup.items[i].name, "Required According to Situational Rule", ErrorCode.RequiredSituationalRuleError, errSeverity));
							}
						}
						// We now delete the element again to ensure that we don't appear full
						DeleteElement(i); 
					}
				}
			}

			if(messageItemDefn.segmentGroup.unorderedGroup)
			{
				if(nOrderedGroupItem < messageItemDefn.minRepeats)
				{
					errSeverity = separators.GetValidErrSettingErrType(ErrorCode.NotEnoughItemsError);
					if ((ErrorSeverity.Error == errSeverity) || ((ErrorSeverity.Warning == errSeverity) && (reportWarnings == true)))
						errs.Add(new ValidationError(this.HiddenPath, "Not enough message items in unordered group", ErrorCode.NotEnoughItemsError, errSeverity));
				}
				else if(messageItemDefn.maxRepeats != 0 && nOrderedGroupItem > messageItemDefn.maxRepeats)
				{
					errSeverity = separators.GetValidErrSettingErrType(ErrorCode.TooManyItemsError);
					if ((ErrorSeverity.Error == errSeverity) || ((ErrorSeverity.Warning == errSeverity) && (reportWarnings == true)))
						errs.Add(new ValidationError(this.HiddenPath, "Too many message items in unordered group", ErrorCode.TooManyItemsError, errSeverity));
				}
			}

			// For the group itself, the rule returning false is the violation, which is the
			// opposite of the child check above.
			if(messageItemDefn.m_situationalRule != null && messageItemDefn.m_situationalRule.evaluate(this) == false)
			{
				errSeverity = separators.GetValidErrSettingErrType(ErrorCode.SituationalRuleError);
				if ((ErrorSeverity.Error == errSeverity) || ((ErrorSeverity.Warning == errSeverity) && (reportWarnings == true)))
					errs.Add(new ValidationError(this.HiddenPath, "Situational Rule Violated", ErrorCode.SituationalRuleError, errSeverity));
			}

			// Now do validate for all the unknown segments just as if they were known
			if(this.unknownSegments != null)
			{
				foreach(SegmentElement segment in unknownSegments)
					segment.DoValidate(separators, errs, reportWarnings, errorPosition, bInput);
			}
		}
	
		/** @see InternalElement#getElementAt(int) */
		internal override InternalElement GetElementAtInternal(int index) {
			if(index < 0)
				throw new ArgumentOutOfRangeException("index", index, "Specified index " + index + " is less than zero");
			if(index >= messageElements.Count) 
				throw new ArgumentOutOfRangeException("index", index, "Specified index " + index + " is too high");
			
			InternalElement item = messageElements.GetItem(index);
			if(item == null) 
			{
				// Create a child element of the appropriate type
				switch(messageItemDefn.segmentGroup.items[index].type) 
				{
					case MessageItemType.Segment:
						// The child type follows from the definition. Single segments are created
						// directly, repeats are wrapped, and unordered groups are always a
						// SegmentGroupImpl.
						if(messageItemDefn.segmentGroup.items[index].maxRepeats == 1) 
							item = SegmentImplBase.CreateSegment(Serializer, messageDefn, this.messageItemDefn.segmentGroup.items[index], m_separators, this, index, -1);
						else
							item = new RepeatItemImpl(messageDefn, messageItemDefn.segmentGroup.items[index], m_separators, this, index);
						break;

					case MessageItemType.Group:
						if(messageItemDefn.segmentGroup.items[index].maxRepeats == 1 || messageItemDefn.segmentGroup.items[index].segmentGroup.unorderedGroup == true)
							item = new SegmentGroupImpl(messageDefn, messageItemDefn.segmentGroup.items[index], m_separators, this, index);
						else
							item = new RepeatItemImpl(messageDefn, messageItemDefn.segmentGroup.items[index], m_separators, this, index);
						break;

					case MessageItemType.MessageSet:
						item = new MessageSetImpl(messageDefn, messageItemDefn.segmentGroup.items[index], m_separators, this, index);
						break;
				}
				messageElements.SetItem(index, item);
				// Save it in the order list if we have it turned on
				if(elementOrder != null) 
				{
					if(item is SegmentImplBase)
						elementOrder.Add(((SegmentImplBase)item).Token);
					else
						elementOrder.Add(item);
				}

				// A new child changes the set of possible errors, so this is flagged for recheck.
				this.ErrorsModified = true;
			}
			return item;
		}

		public override IMessageElement GetElementAt(int index) {
			// Indexes are exposed indexes over the flattened hidden groups, not slot indexes.
			if(messageItemDefn.segmentGroup.m_hiddenGroups != null) 
			{
				if(index < 0)
					throw new ArgumentOutOfRangeException("index", index, "Specified index " + index + " is less than zero");
				if(messageItemDefn.segmentGroup.m_hiddenGroups.nTotalChildren <= index)
					throw new ArgumentOutOfRangeException("index", index, "Specified index " + index + " is too high");

				int[] arrChildren = messageItemDefn.segmentGroup.m_hiddenGroups.arrChildren;
				// Maps an exposed index onto a real child slot. With arrChildren {1, 3, 2} and
				// index 2, slot 0 covers 0, slot 1 covers 1 to 3, so i becomes 1 and nTmpIndex
				// becomes 2 - 1 = 1 inside that hidden group.
				int i, nTmpIndex = 0, nItem = messageElements.Count;
				for(i = 0; i < nItem; i++) 
				{
					int nChild = arrChildren[i];
					if(nTmpIndex + nChild > index) 
					{	// We found the one
						nTmpIndex = index - nTmpIndex;
						break;
					}
					nTmpIndex += nChild;
				}
							
				InternalElement item = messageElements.GetItem(i);
				if(item == null) 
				{
					// Create a child element of the appropriate type
					switch(messageItemDefn.segmentGroup.items[i].type) 
					{
						case MessageItemType.Segment:
							if(messageItemDefn.segmentGroup.items[i].maxRepeats == 1) 
								item = SegmentImplBase.CreateSegment(Serializer, messageDefn, this.messageItemDefn.segmentGroup.items[i], m_separators, this, i, -1);
							else
								item = new RepeatItemImpl(messageDefn, messageItemDefn.segmentGroup.items[i], m_separators, this, i);
							break;

						case MessageItemType.Group:
							if(messageItemDefn.segmentGroup.items[i].maxRepeats == 1 || messageItemDefn.segmentGroup.items[i].segmentGroup.unorderedGroup == true)
								item = new SegmentGroupImpl(messageDefn, messageItemDefn.segmentGroup.items[i], m_separators, this, i);
							else
								item = new RepeatItemImpl(messageDefn, messageItemDefn.segmentGroup.items[i], m_separators, this, i);
							break;

						case MessageItemType.MessageSet:
							item = new MessageSetImpl(messageDefn, messageItemDefn.segmentGroup.items[i], m_separators, this, i);
							break;
					}
					messageElements.SetItem(i, item);
					// Save it in the order list if we have it turned on
					if(elementOrder != null) 
					{
						if(item is SegmentImplBase)
							elementOrder.Add(((SegmentImplBase)item).Token);
						else
							elementOrder.Add(item);
					}	
					this.ErrorsModified = true;
				}

				// A slot that exposes more than one child is a hidden group, so the request is
				// passed down with the offset inside it.
				if(arrChildren[i] > 1) 
					return item.GetElementAt(nTmpIndex);

				return item;
			}
			return GetElementAtInternal(index);
		}

		public override IMessageElement GetElementAt(string path) {
			if(path == null)
				throw new ArgumentNullException("path", "path is null");

			if(path.Length == 0)
				return this;

			string childName;
			string childPath = "";  // Any segment name or segment index that follows the the child name
			string strPath = path;
			int nPathEnd = StringUtils.FindFirstOf(strPath, "./[");
			if(nPathEnd == -1)
				childName = strPath; // If there is no '/' then the element name is all we have
			else 
			{
				childName = strPath.Substring(0, nPathEnd);
				if(strPath[nPathEnd] != '[')
					++nPathEnd;
				childPath = strPath.Substring(nPathEnd);
			}

			// Check if we have a parent reference
			if(parentElement != null && childName.ToUpper().Equals(strParent.ToUpper()))
			{
				InternalElement parent = null;
				if(!(parentElement is SegmentGroupImpl) || !((SegmentGroupImpl)parentElement).MessageItem.hidden)
					parent = parentElement;
				else
					parent = parentElement.parentElement;

				if(childPath.Length > 0)
					return parent.GetElementAt(childPath);
				return parent;
			}

			if(messageItemDefn.segmentGroup.m_hiddenGroups != null) 
			{
				int[] arrChildren = messageItemDefn.segmentGroup.m_hiddenGroups.arrChildren;
				int nTmpIndex = 0, nItem = messageElements.Count;
				for (int i = 0; i < nItem; i++) 
				{
					if(arrChildren[i] > 1)
					{
						// A hidden group that exposes several children is searched first. An
						// ArgumentException means the name was not inside it, so the search goes
						// on with this slot's own name.
						try {
							InternalElement item = messageElements.GetItem(i);
							if(item == null) {
								item = new SegmentGroupImpl(messageDefn, this.messageItemDefn.segmentGroup.items[i], m_separators, this, i);
								messageElements.SetItem(i, item);
								if(elementOrder != null)
									elementOrder.Add(item);
							}
						
							return item.GetElementAt(path);
						} catch(ArgumentException) {
						}
					} 
					
					string strName = messageItemDefn.segmentGroup.items[i].name;
					if(childName.ToUpper().Equals(strName.ToUpper())) 
					{
						if (childPath.Length  == 0)
							return GetElementAt(nTmpIndex);
						// We have an unordered group and they are using the standard reference syntax [*] so ignore it
						if(messageItemDefn.segmentGroup.unorderedGroup && childPath[0] == '[' && childPath.Length != 1 && childPath[1] == '*') 
						{
							// Skips past the closing bracket and the separator after it, so
							// "[*]/X" leaves "X". When no "]" is found the path is left as it is.
							nPathEnd = StringUtils.FindFirstOf(childPath, "]");
							if(nPathEnd != -1)
								childPath = childPath.Substring(Math.Min(nPathEnd + 2, childPath.Length));
						}
						return GetElementAt(nTmpIndex).GetElementAt(childPath);
					}
					// Moves the exposed index past every child this slot contributes, so
					// GetElementAt(nTmpIndex) lines up with the hidden group layout.
					nTmpIndex += arrChildren[i];  
				}
			}
			else {
				for(int nItem = messageElements.Count, i = 0; i < nItem; i++) 
				{
					string strName = messageItemDefn.segmentGroup.items[i].name;
					if(childName.ToUpper().Equals(strName.ToUpper())) 
					{
						if (childPath.Length  == 0)
							return GetElementAt(i);
						// We have an unordered group and they are using the standard reference syntax [*] so ignore it
						if(messageItemDefn.segmentGroup.unorderedGroup && childPath[0] == '[' && childPath.Length != 1 && childPath[1] == '*') 
						{
							// Skips past the closing bracket and the separator after it, so
							// "[*]/X" leaves "X". When no "]" is found the path is left as it is.
							nPathEnd = StringUtils.FindFirstOf(childPath, "]");
							if(nPathEnd != -1)
								childPath = childPath.Substring(Math.Min(nPathEnd + 2, childPath.Length));
						}
						return GetElementAt(i).GetElementAt(childPath);
					}
				}
			}

			throw new ArgumentException("Child " + childName + " not found in segment group " + messageItemDefn.name);
		}
	
		public override IList GetElementCollection(string pathspec) {
			string childName;
			string childPath = ""; // Any child name or segment name/index that follows the child name
			string strPath = pathspec;
			int nPathEnd = StringUtils.FindFirstOf(strPath, "./[");
			if (nPathEnd == -1)
				childName = strPath; // If there is no '/' then the element name is all we have
			else 
			{
				childName = strPath.Substring(0, nPathEnd);
				if(strPath[nPathEnd] != '[')
					++nPathEnd;
				childPath = strPath.Substring(nPathEnd);
			}

			IList collection = new ElementCollection();
			// "*" collects every existing child. Hidden groups are searched with the full pathspec
			// because their children are exposed as this group's children.
			if(childName.Equals("*")) // Wildcard selection
			{
				for(int nItem = messageElements.Count, i = 0; i < nItem; i++) 
				{
					InternalElement item = messageElements.GetItem(i);
					if(item != null) 
					{
						MessageItemDefn itemDefn = messageItemDefn.segmentGroup.items[i];
						if (MessageItemType.Group == itemDefn.type && itemDefn.hidden) 
						{
							collection.Add(item.GetElementCollection(pathspec));
						}
						else if (childPath.Length == 0) 
						{
							collection.Add(item);
						}
						else if(!item.IsEmpty || itemDefn.required) 
						{
							collection.Add(item.GetElementCollection(childPath));
						}
					}
				}
				return collection;
			}

			if(messageItemDefn.segmentGroup.m_hiddenGroups != null) 
			{
				int[] arrChildren = messageItemDefn.segmentGroup.m_hiddenGroups.arrChildren;
				int nTmpIndex = 0, nItem = messageElements.Count;

				for (int i = 0; i < nItem; i++) 
				{
					if(arrChildren[i] > 1)
					{
						// A hidden group that exposes several children is searched first with the
						// whole pathspec. An ArgumentException means no match there, so the loop
						// goes on.
						try {
							InternalElement item = messageElements.GetItem(i);
							if(item == null) {
								item = new SegmentGroupImpl(messageDefn, this.messageItemDefn.segmentGroup.items[i], m_separators, this, i);
								messageElements.SetItem(i, item);
								if(elementOrder != null)
									elementOrder.Add(item);
							}
							
							return item.GetElementCollection(pathspec);
						} catch(ArgumentException) {
						}
					} 

					string strName = messageItemDefn.segmentGroup.items[i].name;
					if(childName.ToUpper().Equals(strName.ToUpper())) 
					{
						InternalElement item = messageElements.GetItem(i);
						// A matching child that was never created yields an empty collection and
						// not a default.
						if(item != null) {
							if (childPath.Length  == 0)
								collection.Add(GetElementAt(nTmpIndex));
							else if(!GetElementAt(nTmpIndex).IsEmpty || messageItemDefn.segmentGroup.items[i].required) 
							{
								// If we have a value, or it is required then we are going to return it
								collection.Add(GetElementAt(nTmpIndex).GetElementCollection(childPath));
							}
						}
						return collection;
					}
					// Keeps the exposed index in step with the hidden group layout, as in
					// GetElementAt(int).
					nTmpIndex += arrChildren[i];  
				}
			}
			else {
				for(int nItem = messageElements.Count, i = 0; i < nItem; i++) 
				{
					string strName = messageItemDefn.segmentGroup.items[i].name;
					if(childName.ToUpper().Equals(strName.ToUpper())) 
					{
						InternalElement item = messageElements.GetItem(i);
						if(item != null) {
							if (childPath.Length  == 0)
								collection.Add(GetElementAt(i));
							else if(!GetElementAt(i).IsEmpty || messageItemDefn.segmentGroup.items[i].required) 
							{
								// If we have a value, or it is required then we are going to return it
								collection.Add(GetElementAt(i).GetElementCollection(childPath));
							}
						}
						return collection;
					}
				}
			}

			throw new ArgumentException("Child " + childName + " not found in segment group " + messageItemDefn.name);
		}
		
		public override void RemoveElementAt(int index) 
		{
			throw new InvalidOperationException("removeElementAt() can only be called on repeating items");
		}
	
		public override void RemoveAllElements() 
		{
			throw new InvalidOperationException("removeAllElements() can only be called on repeating items");
		}
	
		public override IMessageElement AppendElement(string messageType) 
		{
			throw new InvalidOperationException("appendElement() can only be called on repeating items");
		}
	
		public override IMessageElement AppendElement() 
		{
			throw new InvalidOperationException("appendElement() can only be called on repeating items");
		}

		/** @see InternalElement#AttachSegment */
		internal override bool AttachSegment(SegmentImplBase segment, int index, InputErrorCollection inputErrors) 
		{
			// Only single segments attach here. For repeats, the repeat node is created and the
			// work is passed to it.
			if(messageItemDefn.segmentGroup.items[index].maxRepeats == 1) {
				// If we already have a value in the hole we will not replace it with a new segment. Avoids weirdness
				// in parser when we have messed up messages
				if(messageElements.GetItemNoCreate(index) != null)
					return false;

 				segment.SetMessage(messageDefn);
				segment.index = index;
				segment.parentElement = this;
				segment.MessageItem = messageItemDefn.segmentGroup.items[index];
				messageElements.SetItem(index, segment);
				// The segment's parse errors are refreshed after it is reparented, so that they
				// point at its new position.
				inputErrors.RefreshSegment(segment);
				// Save it in the order list if we have it turned on
				if(elementOrder != null) 
					elementOrder.Add(segment.Token);
				return true;
			}
			IMessageElement repeated = GetElementAtInternal(index);
			return ((InternalElement)repeated).AttachSegment(segment, index, inputErrors);
		}

		/** @see InternalElement#attachUnknownSegment */
		internal override void AttachUnknownSegment(SegmentElement segment, InputErrorCollection inputErrors) 
		{
			if(unknownSegments == null)
				unknownSegments = new ArrayList();
				
			// Unknown segments are numbered by their arrival order in the unknown list, not by any
			// definition slot.
			segment.index = unknownSegments.Count;
			segment.parentElement = this;
			if(segment is SegmentImplBase) 
			{
				SegmentImplBase segmentImpl = (SegmentImplBase)segment;
				segmentImpl.SetMessage(messageDefn);
				inputErrors.RefreshSegment(segmentImpl);
			}
			unknownSegments.Add(segment);
		}
	
		public override IMessageElement GetUnknownSegment(int nIndex) 
		{
			if(nIndex < 0)
				throw new ArgumentOutOfRangeException("nIndex", nIndex, "Specified index " + nIndex + " is less than zero");
			if(unknownSegments == null || nIndex >= unknownSegments.Count) 
				throw new ArgumentOutOfRangeException("nIndex", nIndex, "Specified index " + nIndex + " is too high");
			
			return (IMessageElement)unknownSegments[nIndex];
		}
	
		internal override bool IsRequired(Utils.IntList list, int start) 
		{		
			InternalElement elem = messageElements.GetItem(start);
			// An absent optional child needs nothing. An absent required repeating segment makes
			// the path required. Other items descend, and groups are created if needed.
			if(elem == null && messageItemDefn.segmentGroup.items[start].required == false)
				return false;

			if(messageItemDefn.segmentGroup.items[start].type == MessageItemType.Segment) 
			{
				if(messageItemDefn.segmentGroup.items[start].maxRepeats != 1 && elem == null && messageItemDefn.segmentGroup.items[start].required == true)
					return true;
				return false;
			}
			elem = GetElementAtInternal(start);
			++start;
			return elem.IsRequired(list, start);
		}
	
		internal override bool IsChildRepeating(int child) 
		{
			return messageItemDefn.segmentGroup.items[child].maxRepeats != 1; 
		}

		/** @see InternalElement#parseStream(IParserStream, InputErrorCollection, ParseResult) */
		internal override bool ParseStream(IParserStream stream, InputErrorCollection inputErrors, ParseResult res, ErrorPosition errorPosition) 
		{
			// Groups read nothing from the stream themselves. Segments are attached through
			// AttachSegment.
			return true;
		}

		/** @see InternalElement#getSpecifiedElementCount(string, CountingType) */
		internal override int GetSpecifiedElementCount(string spec, CountingTypes elemType, bool bInput) 
		{
			string childName;
			string childPath = ""; // Any child name or segment name/index that follows the child name
			int nPathEnd = StringUtils.FindFirstOf(spec, "./[");
			if (nPathEnd == -1)
				childName = spec; // If there is no '/' then the element name is all we have
			else 
			{
				childName = spec.Substring(0, nPathEnd);
				if(spec[nPathEnd] != '[')
					++nPathEnd;
				childPath = spec.Substring(nPathEnd);
			}
		
			// An empty name means the end of the path, so counting starts at this node.
			if(childName.Length == 0) 
			{
				// If we are at the end of the path, then we start counting real items
				switch(elemType)
				{
					case CountingTypes.Specific:
						return 1;
					case CountingTypes.Segment:
						return GetSegmentCount(bInput);
					case CountingTypes.Group:
						return GetGroupCount(bInput);
					case CountingTypes.Message:
						return GetMessageCount(bInput);
				}
			}
			else 
			{
				for(int nItem = messageElements.Count, i = 0; i < nItem; i++) 
				{
					if(childName.ToUpper().Equals(messageItemDefn.segmentGroup.items[i].name.ToUpper())) 
					{
						// Only try to create elements that exist unless we are running validation on input messages
						InternalElement item = messageElements.GetItem(i);
						// During input counting nothing is created. During output, required
						// children are created so their defaults are counted.
						if(item != null || (!bInput && messageItemDefn.segmentGroup.items[i].required)) 
							return GetElementAtInternal(i).GetSpecifiedElementCount(childPath, elemType, bInput);
						else 
							return 0; // We don't have that element, so all counts are 0
					}
				}
			}
			throw new ArgumentException("Bad path in count item");
		}
	
		internal override void ClearPath() 
		{
			m_path = null;

			for(int nItem = messageElements.Count, i = 0; i < nItem; i++) 
			{
				InternalElement item = messageElements.GetItemNoCreate(i);
				if(item != null)
					item.ClearPath();
			}
		}

		internal override bool DoesElementCurrentlyExist(int nIndex) 
		{
			return messageElements.GetItem(nIndex) != null;
		}

		public override string GetUserData(string key) 
		{
			// -1 means the key is unknown to the warehouse. Unknown keys and missing values both
			// raise ArgumentException.
			int index = messageDefn.messageSet.warehouse.GetUserDataIndex(key);
			if (index != -1 && messageItemDefn.mapUserData != null) 
			{
				string val = (string)messageItemDefn.mapUserData[index];
				if (val != null)
					return val;
			}
			throw new ArgumentException("No user data for specified key '" + key + "'", "key");
		}

		/** @see InternalElement#removeInputErrors(InputErrorCollection) */
		internal override void RemoveInputErrors(InputErrorCollection inputErrors) 
		{
			inputErrors.RemoveErrors(this);
			for(int nItem = messageElements.Count, i = 0; i < nItem; i++) {
				InternalElement item = messageElements.GetItem(i);
				if(item != null)
					item.RemoveInputErrors(inputErrors);
			}
		}

		/** Delete an element from this segment group, and remove it from the element order list if it exists
		 * @param nIndex The index to remove
		 */
		internal void DeleteElement(int nIndex) 
		{
			// An unordered group's order list has to lose the entry too, or ParseOutput would try
			// to write a cleared slot.
			if(elementOrder != null) 
			{
				// Find out where it is in the element order list
				Object obj = messageElements.GetObject(nIndex);
				int nFind = this.elementOrder.IndexOf(obj);
				if(nFind >= 0)
					elementOrder.RemoveAt(nFind);
			}
			messageElements.ClearItem(nIndex);
		}

		/** @see IPostLoadSegmentUpdater#UpdateSegment(SegmentImplBase, int) */
		public void UpdateSegment(SegmentImplBase segment, int index)
		{
			// This is called once a lazily loaded segment is read back, to rebind it to its
			// definition and this parent at the given slot.
			MessageItemDefn item = messageItemDefn.segmentGroup.items[index];
			segment.PostLoadUpdate(item.m_ourMsgSet.warehouse, item.segment, item, messageDefn, this, index);
		}
	}
}

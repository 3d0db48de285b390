using System;
using System.Collections;
using System.Text;
using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.MetaElements;
using Dravonix.Symphonia3.Parser;
using Dravonix.Symphonia3.Serialization;
using Dravonix.Utils;

namespace Dravonix.Symphonia3.MessageComponents
{
	/// <summary>
	/// This class represents repeating pointer to message element items - either segments or segment groups.
	/// It coordinates a list of segments.
	/// </summary>
	internal sealed class RepeatItemImpl : InternalElement, IPostLoadSegmentUpdater
	{
		/// <summary>
		/// The readed object that this object is an instance of.
		/// </summary>
		MessageItemDefn messageItemDefn;

		/// <summary>
		/// The current list of items that is the elements of this element.
		/// </summary>
		private RepeatingItemCollection items;

		/// <summary>
		/// Our message defn.
		/// </summary>
		private MessageDefn messageDefn;

		/// <summary>
		/// Path to this element - used to cache path values.
		/// </summary>
		private WeakReference m_path;

		/// <summary>
		/// Handler to the meta data - cached for speed.
		/// </summary>
		private WeakReference m_meta;

		/// <summary>
		/// Temporary variable to hold our separator characters for this segment during serialization.
		/// This is cleared after use.
		/// </summary>
		private SeparatorList m_separators;

		/// <summary>
		///  Constructor.
		/// </summary>
		/// <param name="messageDefn"></param>
		/// <param name="messageItemDefn"></param>
		/// <param name="separators"></param>
		/// <param name="parentElement"></param>
		/// <param name="index"></param>
		internal RepeatItemImpl(
			MessageDefn messageDefn,
			MessageItemDefn messageItemDefn,
			SeparatorList separators,
			InternalElement parentElement,
			int index)
			: base(parentElement, index)
		{
			this.messageDefn = messageDefn;
			this.messageItemDefn = messageItemDefn;
			this.m_separators = separators;
			items = new RepeatingItemCollection(parentElement.Serializer, this);
		}

		/// <summary>
		/// Disconnects the segments' references to each other.
		/// This is done when we reset the message so that there are no cyclic dependencies.
		/// </summary>
		/// <param name="inputErrors"></param>
		internal void Disconnect(InputErrorCollection inputErrors)
		{
			if (messageItemDefn.type == MessageItemType.Group)
			{
				for (int i = 0, count = items.Count; i < count; i++)
					((SegmentGroupImpl)items.GetItem(i)).Disconnect(inputErrors); // releases input errors as part of this
			}
			else
			{
				for (int i = 0, count = items.Count; i < count; i++)
				{
					// Release the segments from its parent
					SegmentImplBase current = ((SegmentImplBase)items.GetItem(i));
					// The parent link is cut before the errors are removed, so no segment keeps a
					// reference back into the repeat being reset.
					current.parentElement = null;
					current.RemoveInputErrors(inputErrors);
				}
			}
			// The list is cleared only after every child has been detached and its input errors
			// released.
			items.Clear(true);
		}

		/// <summary>
		/// Gets the separators; setting them updates the separators of all our children elements.
		/// </summary>
		internal override SeparatorList Separators
		{
			get
			{
				return m_separators;
			}
			set
			{
				this.m_separators = value;

				for (int i = 0, count = items.Count; i < count; i++)
				{
					// Items not yet created are skipped; they get the separators when they are
					// created.
					InternalElement internalElement = items.GetItemNoCreate(i);
					if (internalElement != null)
						internalElement.Separators = value;
				}
			}
		}

		/// <summary>
		/// Overridden method to always throw an exception.  This method can only be
		/// called on primitive fields, not on segments, groups or messages.
		/// </summary>
		/// <param name="binvalue"></param>
		public override void SetBinaryValue(byte[] binValue)
		{
			throw new System.InvalidOperationException("setValue(byte[]) can only be called on primitive binary fields");
		}

		/// <summary>
		/// Get the encoded value of the message.  This will be the same as encoding the
		/// message to a byte stream except the message will be a string instead.  A byte
		/// stream for parsing the returned string would result in the same message structure.
		/// </summary>
        /// <returns>The raw version of the entire items text.</returns>
		public override string GetEncodedValue()
		{
			return GetEncodedValueInternal(false);
		}

		/// <summary>
		/// This is used to get the raw value.
		/// </summary>
		internal override string RawValue
		{
			get
			{
				return GetEncodedValueInternal(true);
			}
		}

		/// <summary>
		/// Get the name of this object.
		/// </summary>
		/// <returns>Name of the object</returns>
		public override string Name
		{
			get { return messageItemDefn.name; }
		}

		/// <summary>
		/// Get the node type of this object.
		/// </summary>
		/// <returns>Node type of the object</returns>
		public override ElementNodeType NodeType
		{
			get { return ElementNodeType.Repeating; }
		}

		/// <summary>
		/// A repeat item is never null.
		/// </summary>
		/// <returns></returns>
		public override bool IsNull
		{
			get
			{
				return false;
			}
		}

		/// <summary>
		/// Returns true if all components of this object are also empty.
		/// </summary>
		/// <returns>True if the object is empty</returns>
		public override bool IsEmpty
		{
			get
			{
				for (int i = 0, count = items.Count; i < count; i++)
				{
					if (!items.GetItem(i).IsEmpty) return false;
				}

				return true;
			}
		}

		/// <summary>
		/// The opposite of IsEmpty
		/// </summary>
		/// <returns>True if the component is present</returns>
		public override bool IsPresent
		{
			get { return !IsEmpty; }
		}

		/// <summary>
		/// Return the number of items in the collection
		/// </summary>
		/// <returns>The number of items in the collection</returns>
		public override int Count
		{
			get { return items.Count; }
		}

		/// <summary>
		/// Gets the meta data from this message element.
		/// </summary>
		/// <returns>Meta data object</returns>
		public override IMetaData MetaData
		{
			get
			{
				// Metadata is cached through a weak reference and rebuilt from the definition when
				// it has been collected. The same WeakReference object is reused when one already
				// exists.
				MetaData m = m_meta != null ? (MetaData)m_meta.Target : null;

				if (m == null)
				{
					m = new MetaData();
					switch (messageItemDefn.type)
					{
						case MessageItemType.Segment :
							m.SetType(MetaType.Segment);
							break;
						case MessageItemType.Group :
							m.SetType(MetaType.Group);
							break;
					}

					m.SetName(messageItemDefn.name);
					// A repeat holds no fields of its own, so child count and lengths are zero,
					// and it has no data type.
					m.SetNumChildren(0);
					m.SetMinLength(0);
					m.SetMaxLength(0);
					m.SetMinRepeat(messageItemDefn.minRepeats);
					m.SetMaxRepeat(messageItemDefn.maxRepeats);
					m.SetRequired(messageItemDefn.required);
					m.SetHidden(messageItemDefn.hidden);
					m.SetChoiceGroup(false);
					m.SetDataType(DataType.Invalid);
					m.SetMetaElement(messageItemDefn.m_pMetaViewer);

					if (m_meta == null)
						m_meta = new WeakReference(m);
					else
						m_meta.Target = m;
				}
				return m;
			}
		}

		/// <summary>
		/// Go through the components and count the segments in each.
		/// When parsing messages, add segments until there are enough input to satisfy
		/// the min limit.  When during validation, add segments if there are not 'min'
		/// number present.  The user will not get the number of segments as
		/// returned here, but the correct minimum up to a limit is returned here
		/// whether input is legal or not.
		/// </summary>
		/// <returns>The number of segments in this object</returns>
		internal override int GetSegmentCount(bool bInput)
		{
			if (messageItemDefn.type == MessageItemType.Segment)
			{
				// In input mode only the segments actually present count, with no padding to the
				// minimum.
				if (bInput)
				{
					return items.Count;
				}

				// Below the minimum, the minimum itself is reported even though those segments do
				// not exist, so generated output reserves the required repeats.
				if (items.Count < messageItemDefn.minRepeats)
					return messageItemDefn.minRepeats;

				// A required segment counts all its repeats, empty ones included; only
				// non-required repeats have empty segments left out below.
				if (messageItemDefn.required)
					return items.Count;

				// When generating the structure - it shouldn't have any empty segments other than the ones required.
				int nRealCount = 0;
				for (int i = 0, count = items.Count; i < count; i++)
				{
					if (!items.GetItem(i).IsEmpty)
						++nRealCount;
				}

				// Empty segments are not counted, but the result never drops below the minimum.
				// For example, four items of which one is non-empty, with a minimum of two, give
				// two.
				if (nRealCount < messageItemDefn.minRepeats)
					return messageItemDefn.minRepeats;

				return nRealCount;
			}
			int segmentCount = 0;
			for (int i = 0, count = items.Count; i < count; i++)
			{
				segmentCount += items.GetItem(i).GetSegmentCount(bInput);
			}
			// Outside input mode, a group repeat below its minimum counts the segments the missing
			// repeats would produce. The repeats are appended only to measure them and are then
			// removed from the highest index down, so the item count is unchanged afterwards. For
			// example, with one item and a minimum of three, two groups are appended, counted, and
			// removed at indexes 2 then 1.
			if (!bInput && items.Count < messageItemDefn.minRepeats)
			{
				int oldCount = items.Count;
				for (int i = oldCount; i < messageItemDefn.minRepeats; i++)
				{
					segmentCount += ((InternalElement)AppendElement()).GetSegmentCount(bInput);
				}

				// Removal runs downward because RemoveElementAt renumbers every later item;
				// removing upward would shift the temporary elements under the loop index.
				for (int i = messageItemDefn.minRepeats - 1; i >= oldCount; i--)
				{
					RemoveElementAt(i);
				}
			}
			return segmentCount;
		}

		/// <summary>
		/// Go through the components and count the groups in each.
		/// </summary>
		/// <returns>The number of groups in this object</returns>
		internal override int GetGroupCount(bool bInput)
		{
			if (messageItemDefn.type == MessageItemType.Segment)
				return 0;

			int groupCount = 0;
			for (int i = 0, count = items.Count; i < count; i++)
			{
				groupCount += items.GetItem(i).GetGroupCount(bInput);
			}
			return groupCount;
		}

		/// <summary>
		/// Go through the components and count the messages in each.
		/// </summary>
		/// <returns>The number of messages in this object</returns>
		internal override int GetMessageCount(bool bInput)
		{
			if (messageItemDefn.type == MessageItemType.Segment)
				return 0;

			int messageCount = 0;
			for (int i = 0, count = items.Count; i < count; i++)
			{
				messageCount += items.GetItem(i).GetMessageCount(bInput);
			}
			return messageCount;
		}

		/// <summary>
		/// Overridden method to always throw an exception.  This method can only be
		/// called on primitive fields, not on segments, groups or messages.
		/// </summary>
		/// <returns>null since it will throw an exception</returns>
		public override byte[] GetBinaryValue()
		{
			throw new System.InvalidOperationException("getBinaryValue() can only be called on primitive binary fields");
		}

		/// <summary>
		/// Gets the segment number.
		/// </summary>
		/// <returns>The segment number</returns>
		public override int SegmentNumber
		{
			get { throw new System.InvalidOperationException("getSegmentNumber() can only be called on components within a segment"); }
		}

		/// <summary>
		/// Get the segment number.  This function is only valid for components within a segment.
		/// The segment number will be the location of the first segment that contains this component.
		/// </summary>
		/// <returns>Segment number of the component</returns>
		public override int SegmentNumberInMessage
		{
			get { throw new System.InvalidOperationException("getSegmentNumberInMessage() can only be called on components within a segment"); }
		}

		/// <summary>
		/// Gets the containing message set from this message item.
		/// </summary>
		internal override MessageSetDefn MessageSetDefn
		{
			get { return messageItemDefn.m_ourMsgSet; }
		}

		internal override bool ParseOutput(SeparatorList separators, bool bUseRawValues, ref int nSegCount)
		{
			// If the repeat item is required and has no items, one element is appended temporarily
			// so that the minimum required structure is output.
			if ((bUseRawValues) && items.Count == 0)
				return false;

			bool bAppendedRequired = false;
			// A required but empty repeat gets one temporary element so the minimum structure
			// appears in the output. It is removed again after writing, so encoding leaves the
			// item count unchanged, but it does set UserModified.
			if (items.Count == 0 && messageItemDefn.required)
			{
				AppendElement();
				bAppendedRequired = true;
			}

			bool bChildTrimmed = false;
			for (int i = 0, count = items.Count; i < count; i++)
			{
				if (items.GetItem(i).ParseOutput(separators, bUseRawValues, ref nSegCount))
					bChildTrimmed = true;
			}

			// RemoveAllElements is safe here only because the list was empty before the
			// placeholder was added.
			if (bAppendedRequired) // the temporarily appended element is removed again
				RemoveAllElements();

			return bChildTrimmed;
		}

		/// <summary>
		/// Get the encoded value of the message.  This will be the same as encoding the
		/// message to a byte stream except the message will be a string instead.  A byte
		/// stream for parsing the returned string would result in the same message structure.
		/// </summary>
        /// <param name="bUseRawValues">Specify that GetEncodedValueInternal should use the
        /// RawValue for the text of the repeatedItem.</param>
		/// <returns>Encoded value of elements</returns>
		internal string GetEncodedValueInternal(bool bUseRawValues)
		{
			SeparatorList separators = CreateTempSeparators();
			separators.ClearFlatwire();
			// The segment counter starts at -1 and is passed by reference through every child, so
			// numbering carries across the whole output.
			int nSegCount = -1;
			ParseOutput(separators, bUseRawValues, ref nSegCount);
			return separators.Flatwire;
		}

		/// <summary>
		/// Creates a set of separators that we can use to iterate through and serialize this
		/// message into a string.
		/// </summary>
		private SeparatorList CreateTempSeparators()
		{
			// A copy is used so serializing does not change the separators shared with this
			// element and its children.
			SeparatorList separators = new SeparatorList(Separators);
			separators.ParseInit(true, true);

			// Segments before this repeat are marked as processed so encoding and validation start
			// in the state they would have inside the full message.
			SetPreceedingSegmentsAsProcessed(separators, messageItemDefn.m_ourMsgSet, null);
			return separators;
		}

		/// <summary>
		/// Sets the encoded value - this is scanned for all segments.
		/// The segments are appended until all of the text provided has been parsed.
		/// </summary>
        /// <param name="value">The value to parse with this repeat item.</param>
        /// <returns>The remaining unparsed value if the entire text wasn't parsed.</returns>
		public override string SetEncodedValue(string value_Renamed)
		{
			// Parsing counts as a user change, and SetEmpty drops existing repeats before any new
			// text is applied.
			UserModified = true;
			SetEmpty();

			// For null or empty text the repeat is simply left empty, and the same value is
			// returned.
			if (value_Renamed != null && value_Renamed.Length != 0)
			{
				SegmentDefn foreSegment = null;
				// For a segment repeat, its segment definition is passed as the segment that
				// follows the ones marked processed; a group repeat passes none.
				if (messageItemDefn.type == MessageItemType.Segment)
					foreSegment = messageItemDefn.segment;

				SetPreceedingSegmentsAsProcessed(m_separators, messageDefn.messageSet, foreSegment);
				InputErrorCollection inputErrors = new InputErrorCollection();
				return DoSetEncodedValue(value_Renamed, inputErrors);
			}

			return value_Renamed;
		}

		/// <summary>
		/// This function actually applies the tokenized message to the
		/// repeating component. It loops until the end of the text or until
		/// there are no parsed repeats.
		/// </summary>
		/// <param name="value">String containing an encoded value</param>
		/// <param name="inputErrors">Any input errors found during encoding</param>
		/// <returns></returns>
		internal override string DoSetEncodedValue(string value_Renamed, InputErrorCollection inputErrors)
		{
			// The repeat is emptied first so parsed elements are appended from index zero and
			// never mix with earlier content.
			SetEmpty();

			// Each pass appends a fresh element and lets it consume as much of the text as it can,
			// then continues with the unparsed remainder. An element that consumes nothing ends
			// the loop, so text that matches no repeat cannot loop forever.
			while (true)
			{
				string remainder = ((InternalElement)AppendElement()).DoSetEncodedValue(value_Renamed, inputErrors);
				// Comparing the remainder with the input detects that the new element consumed
				// nothing; without this check text that matches no repeat would append elements
				// without end.
				if (remainder == null || remainder.Equals(value_Renamed))
				{
					break;
				}
				value_Renamed = remainder;
			}

			// The loop always appends one more element than the text fills, since it stops only
			// when an appended element consumes nothing (remainder unchanged) or returns null;
			// this drops that final element. For example, text holding two repeats ends with three
			// items, and this removal leaves two.
			RemoveElementAt(items.Count - 1);

			return value_Renamed;
		}

		/// <summary>
		/// Writes the path to the passed in StringBuilder.
		/// </summary>
		/// <param name="path">Builder to write to</param>
		/// <returns>Filled path</returns>
		internal override StringBuilder GetPath(StringBuilder path)
		{
			string cached = m_path != null ? (string)m_path.Target : null;

			if (cached == null)
			{
				parentElement.GetPath(path);
				// A slash is added only when the parent produced text, so a repeat under a root
				// with an empty path yields just its name.
				if (path.Length > 0)
					path.Append('/');

				path.Append(Name);

				m_path = new WeakReference(path.ToString());
			}
			else
			{
				path.Append(cached);
			}

			return path;
		}

		/// <summary>
		/// Setting a repeat item to null is ignored.
		/// </summary>
		public override void SetNull()
		{
			// RepeatItemImpls are not nullable ever - ignore the request to set to null.
			return;
		}

		/// <summary>
		/// Set this object to be an empty set.
		/// The number of repeats will be zero after this.
		/// </summary>
		public override void SetEmpty()
		{
			RemoveAllElements();
		}

		/// <summary>
		/// Makes a copy of this segment.
		/// </summary>
		/// <returns>Cloned element</returns>
		public override object Clone()
		{
			RepeatItemImpl clone = new RepeatItemImpl(
				messageDefn,
				messageItemDefn,
				m_separators,
				parentElement,
				index);
			CloneChildren(clone);
			return clone;
		}

		/// <summary>
		/// Makes a copy of this segment under the given parent.
		/// </summary>
		/// <returns>Cloned element</returns>
		internal override InternalElement Clone(InternalElement parent)
		{
			RepeatItemImpl clone = new RepeatItemImpl(
				messageDefn,
				messageItemDefn,
				parent.Separators,
				parent,
				index);
			CloneChildren(clone);
			return clone;
		}

		/// <summary>
		/// Clones the items list into this object.
		/// Separated because we're cloning a troublesome object.
		/// </summary>
		/// <param name="elem"></param>
		private void CloneChildren(RepeatItemImpl elem)
		{
			int count = items.Count;
            // The clone receives a new collection filled with children cloned under it. The
            // constructor's collection is replaced so children point at the clone, not at this
            // element.
            elem.items = new RepeatingItemCollection(elem.Serializer, elem, count);
			for (int i = 0; i < count; i++)
			{
				elem.items.SetItem(i, items.GetItem(i).Clone(elem));
			}
		}

		/// <summary>
		/// Validates this element.
		/// </summary>
		/// <param name="reportWarnings">True if warnings are to be included in result list</param>
		/// <returns>List of errors in paths</returns>
		internal override ArrayList ValidateInternal(bool reportWarnings)
		{			
			SeparatorList separators = CreateTempSeparators();
			ArrayList errs = new ArrayList();
			// Items not changed by the user are checked as input, and changed ones as generated
			// output.
			DoValidate(separators, errs, reportWarnings, new ErrorPosition(), !UserModified);
			this.m_separators.ParseComplete();
			return errs;
		}

		/// <summary>
		/// Performs actual validation of the element and subelements.
		/// </summary>
		/// <param name="separators">Separator list for rethinking issues</param>
		/// <param name="errs">List of errors</param>
		/// <param name="reportWarnings">True if warnings are to be reported</param>
		/// <param name="errorPosition"></param>
		internal override void DoValidate(
			SeparatorList separators,
			ArrayList errs,
			bool reportWarnings,
			ErrorPosition errorPosition,
			bool bInput)
		{
			// Check the minimum number of items
			ErrorSeverity errLevel;
			if (items.Count < messageItemDefn.minRepeats)
			{
				// Whether a repeat-count problem is reported, and at what severity, depends on the
				// separator list's settings. Warnings are added only when reportWarnings is set.
				errLevel = separators.GetValidErrSettingErrType(ErrorCode.NotEnoughRepeatsError);
				if (errLevel == ErrorSeverity.Error ||
					(errLevel == ErrorSeverity.Warning && reportWarnings == true))
					errs.Add(new ValidationError(Path, "Not enough repeats: " + items.Count + " < " + messageItemDefn.minRepeats, ErrorCode.NotEnoughRepeatsError, errLevel));
			}

			// Check the maximum number
			if (items.Count > messageItemDefn.maxRepeats && messageItemDefn.maxRepeats != 0)
			{
				errLevel = separators.GetValidErrSettingErrType(ErrorCode.TooManyRepeatsError);
				if (errLevel == ErrorSeverity.Error ||
					(errLevel == ErrorSeverity.Warning && reportWarnings == true))
					errs.Add(new ValidationError(Path, "Too many repeats: " + items.Count + " > " + messageItemDefn.maxRepeats, ErrorCode.TooManyRepeatsError, errLevel));
			}

			// Check the items
			for (int i = 0, count = items.Count; i < count; i++)
			{
				items.GetItem(i).DoValidate(separators, errs, reportWarnings, errorPosition, bInput);
			}
		}

		/// <summary>
		/// Get a component at a specified index.  The first component would be at an index of zero.
		/// <para>
        /// If the index is out of range, this function throws an exception.
        /// </para>
		/// </summary>
		/// <param name="index">Index of item</param>
		/// <returns>The item at the specified index</returns>
		public override IMessageElement GetElementAt(int index)
		{
			if (index < 0)
				throw new System.ArgumentOutOfRangeException("index", index, "Specified index " + index + " is less than zero");

			if (index >= items.Count)
				throw new System.ArgumentOutOfRangeException("index", index, "Specified index " + index + " is too high");

			return items.GetItem(index);
		}

		/// <summary>
		/// Get a component at a specified path.  Paths are specified in the same format as the
		/// paths returned in the ValidationError class.
		/// For example segment 'ORC' in the second repeat in the message set would be wrote as
		/// the following:
		/// <para>
		/// <code>String thePath = "[1]/ORC";
		/// IMessageElement el = repeatItem.GetElementAt(thePath);</code>
		/// If the path is empty, this function returns itself.
		/// </para>
		/// </summary>
		/// <param name="path">Index of item</param>
		/// <returns>The item at the specified index</returns>
		public override IMessageElement GetElementAt(string path)
		{
			if (path == null)
			{
				throw new System.ArgumentNullException("path", "path is null");
			}

			if (path.Length == 0)
			{
				return this;
			}

			string subPath = "";
			// A path that starts with the parent marker goes upward. A hidden group parent is
			// skipped, because it does not show up as a path step.
			if (parentElement != null && path.StartsWith(strParent))
			{
				InternalElement parent;
				if (parentElement is SegmentGroupImpl && ((SegmentGroupImpl)parentElement).MessageItem.hidden)
				{
					parent = parentElement.parentElement;
				}
				else
				{
					parent = parentElement;
				}

				// The parent marker plus one separator character is stripped before the rest is
				// resolved on the parent; a bare marker returns the parent itself.
				if (path.Length > strParent.Length + 1)
					return parent.GetElementAt(path.Substring(strParent.Length + 1));
				return parent;
			}
			else if (path[0] != '[')
			{
				throw new System.ArgumentException("Index not found in path " + path + " as there it does not begin with a square bracket");
			}
			string stIndex;
			string localPath = path.Substring(1);
			int intEnd = localPath.IndexOf("]");
			if (intEnd == - 1)
			{
				throw new System.ArgumentException("Specified index " + localPath + " is missing closing square bracket");
			}
			else
				stIndex = localPath.Substring(0, intEnd);
			// The sub-path starts after the first '.' or '/' following the closing bracket. For
			// example, "[1]/ORC" gives index "1" and sub-path "ORC".
			intEnd = StringUtils.FindFirstOf(localPath, "./", intEnd+1);
			if (intEnd != - 1)
			{
				subPath = localPath.Substring(intEnd + 1);
			}

			try
			{
				// Out-of-range indexes still throw ArgumentOutOfRangeException from
				// GetElementAt(int); only a non-numeric index is wrapped as ArgumentException.
				int index = System.Int32.Parse(stIndex);
				if (subPath.Length == 0)
				{
					return GetElementAt(index);
				}
				else
				{
					return GetElementAt(index).GetElementAt(subPath);
				}
			}
			catch (System.FormatException e)
			{
				throw new System.ArgumentException("Repeat index " + stIndex + " is not a number", e);
			}
		}

		/// <summary>
		/// Collects a list of elements based on the path specified.  If the index is * then all
		/// children of the repeat item are collected, otherwise, the specific child at the given
		/// index is collected.  Separate lists are collected as required.
		/// </summary>
		/// <param name="pathspec">Index of item</param>
		/// <returns>List of items</returns>
		public override IList GetElementCollection(string pathspec)
		{
			if (pathspec == null || pathspec.Length == 0)
			{
				throw new System.ArgumentException("Path is null or empty");
			}
			else if (pathspec[0] != '[')
			{
				throw new System.ArgumentException("Index not found in path " + pathspec + " as there it does not begin with a square bracket");
			}
			string stIndex;

			string subPath = "";
			string localPath = pathspec.Substring(1);
			int intEnd = localPath.IndexOf("]");
			if (intEnd == - 1)
			{
				throw new System.ArgumentException("Specified index " + localPath + " is missing closing square bracket");
			}
			else
				stIndex = localPath.Substring(0, intEnd);
			intEnd = StringUtils.FindFirstOf(localPath, "./", intEnd+1);
			if (intEnd != - 1)
			{
				subPath = localPath.Substring(intEnd + 1);
			}

			IList retVal = new ElementCollection();
			// "[*]" collects every repeat. With a sub-path, each repeat adds its own
			// sub-collection as one nested entry, so the result is a list of lists.
			if (stIndex.Equals("*"))
			{
				for (int i = 0; i < items.Count; i++)
				{
					if (subPath.Length == 0)
					{
						retVal.Add(GetElementAt(i));
					}
					else
					{
						retVal.Add(GetElementAt(i).GetElementCollection(subPath));
					}
				}
				return retVal;
			}
			else
			{
				try
				{
					int index = System.Int32.Parse(stIndex);
					if (subPath.Length == 0)
					{
						retVal.Add(GetElementAt(index));
						return retVal;
					}
					else
					{
						return GetElementAt(index).GetElementCollection(subPath);
					}
				}
				catch (System.FormatException e)
				{
					throw new System.ArgumentException("Repeat index " + stIndex + " is not a number", e);
				}
			}
		}

		/// <summary>
		/// Removes a component at a certain index.
		/// </summary>
		/// <param name="index">Index of item to remove</param>
		public override void RemoveElementAt(int index)
		{
			if (index < 0)
				throw new System.ArgumentOutOfRangeException("index", index, "Specified index " + index + " is less than zero");

			if (index >= items.Count)
				throw new System.ArgumentOutOfRangeException("index", index, "Specified index " + index + " is too high");

			items.RemoveElementAt(index);

			// Later items move down one place, so each gets its new index and a cleared cached
			// path, which still holds the old index.
			for (int i = index; i < items.Count; i++)
			{
				InternalElement elem = items.GetItem(i);
				elem.ClearPath();
				elem.index = i;
			}

			UserModified = true;
		}

		/// <summary>
		/// Remove all of the items in this collection.
		/// </summary>
		public override void RemoveAllElements()
		{
			items.Clear(true);
			UserModified = true;
		}

		/// <summary>
		/// Method only required for IElementCollection
		/// </summary>
		/// <param name="messageType">IGNORED</param>
		/// <returns>nothing - always throws an exception</returns>
		public override IMessageElement AppendElement(string messageType)
		{
			throw new System.InvalidOperationException("appendElement(String) can only be called on message sets");
		}

		/// <summary>
		/// Creates a new child and appends it to the end of our list.
		/// </summary>
		/// <returns></returns>
		public override IMessageElement AppendElement()
		{
			InternalElement elem = null;

			switch (messageItemDefn.type)
			{
				case MessageItemType.Segment :
					elem = SegmentImplBase.CreateSegment(
						Serializer, messageDefn,
						messageItemDefn, m_separators,
						this, items.Count, -1);
					break;
				case MessageItemType.Group :
					elem = new SegmentGroupImpl(
						messageDefn,
						messageItemDefn,
						m_separators,
						this, items.Count);
					break;
			}

			items.Add(elem);
			UserModified = true;

			return elem;
		}

		internal override bool AttachSegment(SegmentImplBase segment, int index, InputErrorCollection inputErrors)
		{
			segment.SetMessage(messageDefn);
			segment.parentElement = this;
			// The segment is placed at the end, so its index is the current count; the index
			// argument is not used.
			segment.index = items.Count;
			segment.MessageItem = messageItemDefn;
			items.Add(segment);
			inputErrors.RefreshSegment(segment);
			return true;
		}

		internal override bool IsRequired(Dravonix.Utils.IntList list, int start)
		{
			if (items.Count == 0 && messageItemDefn.required)
				return true;

			switch (messageItemDefn.type)
			{
				case MessageItemType.Segment :
					return false;
				case MessageItemType.Group :
					// A list already read to its end, or a repeat with no items, means no further
					// requirement. Otherwise the first repeat decides.
					if (start == list.Count || items.Count == 0)
						return false;
					IMessageElement el = GetElementAt(0);
					return ((InternalElement)el).IsRequired(list, start);
			}
			return false;
		}

		internal override bool IsChildRepeating(int child)
		{
			return true;
		}

		/// <summary>
		/// Stream parsing is not done by the repeat item itself; it always succeeds.
		/// </summary>
        /// <param name="inputErrors">Input errors found during parsing.</param>
        /// <param name="errorPosition">The position where the error was found.</param>
		internal override bool ParseStream(
			Dravonix.Symphonia3.Parser.IParserStream stream,
			InputErrorCollection inputErrors,
			ParseResult res,
			ErrorPosition errorPosition)
		{
			return true;
		}

		/// <summary>
		/// Determines the number of elements with this repeat item when given a specification
		/// of the form [n] or [*][&lt;more clauses&gt;].
		///  <OL>
		/// <LI>[1]/OBR - the number of OBR's in this repeat
		/// <LI>[*]/OBR - the total number of OBR's in all the repeats
		///  </OL>
		/// </summary>
        /// <param name="spec">The repeat's specification to return the size of.</param>
        /// <param name="elemType">The type of element to return the size of.</param>
		internal override int GetSpecifiedElementCount(string spec, CountingTypes elemType, bool bInput)
		{
			string cIndex;
			string subSpec = "";
			int intEnd;
			// A spec that does not start with '[' counts across all repeats, and the whole spec is
			// passed down as the sub-spec.
			if (spec.Length == 0 || spec[0] != '[')
			{
				cIndex = "*";
				subSpec = spec;
			}
			else
			{
				intEnd = spec.IndexOf(']');
				if (intEnd == -1)
				{
					throw new System.ArgumentException("Specified index " + spec + " is missing closing square bracket");
				}
				cIndex = spec.Substring(1, intEnd - 1);
				// Unlike the lookups above, this search starts at the beginning of the spec, so a
				// '.' or '/' inside the brackets would be taken as the start of the sub-spec.
				intEnd = StringUtils.FindFirstOf(spec, "./");
				if (intEnd != - 1)
				{
					subSpec = spec.Substring(intEnd+1);
				}
			}
			if (cIndex.ToUpper().Equals("*".ToUpper()))
			{
				if (subSpec.Length == 0)
				{
					switch (elemType)
					{
						case CountingTypes.Specific :
							return items.Count;
						case CountingTypes.Segment :
							return GetSegmentCount(bInput);
						case CountingTypes.Group :
							return GetGroupCount(bInput);
						case CountingTypes.Message :
							return GetMessageCount(bInput);
					}
				}
				else
				{
					int subcount = 0;
					for (int i = 0, count= items.Count; i < count; i++)
					{
						subcount += items.GetItem(i).GetSpecifiedElementCount(subSpec, elemType, bInput);
					}
					return subcount;
				}
			}
			else
			{
				// A non-numeric index is not caught here, so Int32.Parse's FormatException reaches
				// the caller.
				int index = System.Int32.Parse(cIndex);
				// An index past the end falls through to the "Bad path" exception instead of
				// counting zero.
				if (index < items.Count)
				{
					return ((InternalElement)GetElementAt(index)).GetSpecifiedElementCount(subSpec, elemType, bInput);
				}
			}
			throw new System.ArgumentException("Bad path in count item");
		}

		/// <summary>
		/// Clears the path of this element and all subelements.
		/// </summary>
		internal override void ClearPath()
		{
			// Clear our path
			m_path = null;

			for (int i = 0, count = items.Count; i < count; i++)
			{
				InternalElement e = items.GetItemNoCreate(i);
				if (e != null)
					e.ClearPath();
			}
		}

		/// <summary>
		/// Checks if the current object exists.
		/// </summary>
		/// <returns>TRUE if it exists, FALSE if it has been removed</returns>
		internal override bool DoesElementCurrentlyExist(int nIndex)
		{
			// GetItem returning null marks a removed element here, unlike GetItemNoCreate used
			// elsewhere to skip items not yet created.
			if (items.GetItem(nIndex) == null)
				return false;
			else
				return true;
		}

		/// <summary>
		/// Get the user data for a given key.  This throws an exception if any of the following are true:
		/// <OL>
		/// <LI>The user data key doesn't exist.
		/// <LI>The component requested doesn't contain the piece of user data.
		/// </OL>
		/// </summary>
		public override string GetUserData(string key)
		{
			int index = messageDefn.messageSet.warehouse.GetUserDataIndex(key);
			if (index != -1)
			{
				// The key must be known to the warehouse and have a non-null value for this item;
				// otherwise ArgumentException is thrown.
				if (messageItemDefn.mapUserData != null)
				{
					string rc = (string)messageItemDefn.mapUserData[index];
					if (rc != null) return rc;
				}
			}	
			throw new ArgumentException("No user data for specified key '" + key + "'", "key");
		}

		/// <summary>
		/// Removes the input errors of this element and of all its items.
		/// </summary>
		internal override void RemoveInputErrors( Dravonix.Symphonia3.Parser.InputErrorCollection inputErrors )
		{
			inputErrors.RemoveErrors(this);	// This component

			for (int i = 0, count= items.Count; i < count; i++)
			{
				items.GetItem(i).RemoveInputErrors(inputErrors);
			}
		}

		public void UpdateSegment(SegmentImplBase segment, int index)
		{
			segment.PostLoadUpdate(
				messageItemDefn.m_ourMsgSet.warehouse,
				messageItemDefn.segment,
				messageItemDefn,
				messageDefn, 
				this, 
				index);
		}
	}
}

/*
 * Represents a segment that has no structure definition, kept as a name plus an ordered list of
 * child fields in which a null entry stands for an empty field. Parsing goes from SetEncodedValue
 * or DoSetEncodedValue into ParseStream, which reads the name up to the initiator and then splits
 * the rest on the Field1 separator, letting CreateChildField pick a plain or composite child for
 * each piece. Encoding and validation build a temporary SeparatorList with CreateTempSeparators,
 * so the segment's own separator state is not changed, and then walk the children through
 * ParseOutput or DoValidate. Path lookups parse "[n]", "[*]", names and "*" and pass the remaining
 * text on to the matching child. An ErrorPosition object is shared down the tree during parsing
 * and validation, and its segment fields are reset in finally blocks.
 */
using System;
using System.Runtime.CompilerServices;
using System.Text;
using System.Collections;
using Dravonix.Utils;
using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.Parser;

namespace Dravonix.Symphonia3.MessageComponents.Generic
{
	/// <summary> 
	/// <p>Represents a generic segment in the message.</p>
	/// </summary>
	sealed internal class GenericSegmentImpl : SegmentElement, IElementContainer
	{
		/// <summary>
		/// Children in segment order; a null entry is an empty field slot left by parsing, and
		/// GetElementAt(int) fills it on demand.
		/// </summary>
		private ArrayList fields;
		/// <summary>
		/// Passed to every child this segment creates; MessageSetDefn reads the first message set
		/// from it.
		/// </summary>
		private MessageWarehouseDefn mWarehouse;
		/// <summary>
		/// Holds the segment name that ParseStream reads from the data, and the fixed metadata set
		/// in the constructor; clones share this same instance.
		/// </summary>
		private MetaData meta;
		/// <summary>
		/// Fixed to Field1 by the constructor; it is the level stepped into, and the separator that
		/// splits children, in parsing, output and validation.
		/// </summary>
		private SeparatorDefn.SeparatorType sep;
		/// <summary>
		/// Cached full path, filled by GetPath only when there is a parent, and reset by ClearPath.
		/// </summary>
		private string m_path;

		#region Helpers
		sealed override internal SeparatorList Separators
		{
			[MethodImpl(MethodImplOptions.Synchronized)] 
			get 
			{
				return base.Separators;
			}
			// Hands the new list to every non-null child so the whole subtree reads the same
			// separator state; null slots are skipped and get the list when they are created.
			set
			{ 
				m_separators = value;
				foreach (InternalElement field in fields)
				{
					if (field != null)
					{
						field.Separators = value;
					}
				}
			}
		}
		/// <summary>
		/// Gets the number of children in this segment
		/// </summary>
		override public int Count
		{
			get {return fields.Count;}
		}
		/// <summary>
		/// This is true if the segment is present
		/// </summary>
		override public bool IsPresent
		{
			// Because this is just the inverse of IsEmpty, a segment whose children are all null
			// or empty counts as absent even though it was parsed.
			get	{return !IsEmpty;}
		}
		/// <summary>
		/// This is true if the segment is empty or only has empty child elements
		/// </summary>
		override public bool IsEmpty
		{
			get 
			{ 
				// Null slots count as empty, so fields [null, empty field] give true and [null,
				// "x"] give false.
				foreach (InternalElement field in fields)
				{
					if (field != null && ! field.IsEmpty)
					{
						return false;
					}
				}

				return true;
			}
		}
		override public bool IsNull {get{return false;}}
		/// <summary>
		/// This type of element, never <b>null</b>
		/// </summary>
		override public ElementNodeType NodeType {get{return ElementNodeType.Composite;}}
		/// <summary>
		/// Returns the name of the element or <b>null</b> if the element is not a container type
		/// </summary>
		override public string Name
		{
			get{return meta.Name;}
		}
		/// <summary>
		/// Both this and RawValue go through GetEncodedValueInternal; the flag only tells the
		/// children whether to write raw values.
		/// </summary>
		override public string GetEncodedValue()
		{
			return GetEncodedValueInternal(false);
		}
		internal override string RawValue
		{
			get	{return GetEncodedValueInternal(true);}
		}
		/// <summary>
		/// Sets the binary value of this field.
		/// Not supported on segments, an exception is always thrown
		/// </summary>
		/// <param name="binValue">byte array of the binary value being set</param>
		/// <exception cref="InvalidOperationException">This method can only be used on primitive binary fields</exception>
		override public void SetBinaryValue(byte [] binValue)
		{
			throw new InvalidOperationException("setValue(byte[]) can only be called on primitive binary fields");
		}
		/// <summary>
		/// Retrieves the binary value of this field.
		/// Not supported on segments, an InvalidOperationException is always thrown
		/// </summary>
		/// <returns>byte array of the value held by this field</returns>
		/// <exception cref="InvalidOperationException">This method can only be used on primitive binary fields</exception>
		public override byte[] GetBinaryValue()
		{
			throw new InvalidOperationException("getBinaryValue() can only be called on primitive binary fields");
		}
		/// <summary>
		/// Get metaData about this element
		/// </summary>
		/// <returns>IMetaData about this element</returns>
		override public IMetaData MetaData
		{
			get
			{
				// The child count is refreshed on every read because parsing, clearing and removal
				// change the list after construction.
				meta.SetNumChildren(fields.Count);
				return meta;
			}
		}
		/// <summary>
		/// StrPath to direct access to the element
		/// </summary>
		override public string Path
		{
			get 
			{
				// With no cache the path is built now, and GetPath stores it for later reads only
				// when a parent exists.
				if(m_path==null)
				{
					return GetPath(new StringBuilder()).ToString();
				}

				return m_path;
			}
		}
		internal override MessageSetDefn MessageSetDefn
		{
			get {return mWarehouse.messageSets[0];}
		}
		public InternalElement[] Children
		{
			// Copies the list into a typed array; unfilled slots come back as null entries, not as
			// created fields.
			get {return (InternalElement[]) fields.ToArray (typeof (InternalElement));}
		}
		#endregion Helpers

		#region Public methods
		internal GenericSegmentImpl(MessageWarehouseDefn pWarehouse, InternalElement pParentElement, int nIndex, SeparatorList pSeparators, int nSegNum)
			: base (pParentElement, nIndex, pSeparators, nSegNum)
		{
			mWarehouse = pWarehouse;
			// Fixed metadata for an undefined segment: optional, at most one occurrence, no data
			// type or length limits; the name stays unset until ParseStream reads it.
			sep = SeparatorDefn.SeparatorType.Field1;
			fields = new ArrayList();
			meta = new MetaData();
			meta.SetChoiceGroup(false);
			meta.SetDataType(DataType.Invalid);
			meta.SetHidden(false);
			meta.SetMaxLength(0);
			meta.SetMaxRepeat(1);
			meta.SetMinLength(0);
			meta.SetMinRepeat(0);
			meta.SetNumChildren(0);
			meta.SetMetaElement(null);
			meta.SetRequired(false);
			meta.SetType(MetaType.Segment);
		}
		override public IMessageElement AppendElement()
		{
			throw new InvalidOperationException("appendElement() can only be called on repeating items");
		}
		/// <exception cref="InvalidOperationException">This segment does not accept repeating elements</exception>
		override public IMessageElement AppendElement(String messageType)
		{
			throw new InvalidOperationException("appendElement() can only be called on repeating items");
		}
		override public void RemoveAllElements()
		{
			// Also used by SetEmpty, and so it runs before every re-parse.
			fields.Clear();
		}
		override public void RemoveElementAt (int index)
		{
			if (index < 0)
			{
				throw new ArgumentOutOfRangeException ("index", index, "Specified index " + index + " is less than zero");
			}
			if (index >= fields.Count)
			{
				throw new ArgumentOutOfRangeException ("index", "Specified index " + index + " is too high");
			}
			fields.RemoveAt (index);
		}
		override public IMessageElement GetElementAt (int index)
		{
			if (index < 0)
			{
				throw new ArgumentOutOfRangeException("index", "Specified index " + index + " is less than zero");
			}
			if (index >= fields.Count)
			{
				throw new ArgumentOutOfRangeException("index", "Specified index " + index + " is too high");
			}
			// Fills an empty slot on first access: parsing three pieces with the middle one empty
			// leaves null at index 1, and GetElementAt(1) then stores a new GenericFieldImpl
			// there, so later calls return that same object.
			if (fields[index] == null)
			{
				fields[index] = new GenericFieldImpl (mWarehouse, this, index);
			}
			return (IMessageElement) fields[index];

		}
		override public IMessageElement GetElementAt(string path)
		{
			if ( path == null || path.Length == 0 )
			{
				throw new ArgumentException("Specified path is null or empty");
			}

			// A leading bracket selects a child by position: "[2]" returns child 2, and any text
			// after "]" is passed unchanged to that child's own lookup.
			if (path.Length > 0 && path.StartsWith("["))
			{
				// This is required to support the only item path from generic segments with repetition
				int nClosingIndex = path.IndexOf(']');
				if (nClosingIndex != -1)
				{
					string strIndex = path.Substring(1, nClosingIndex - 1);
					// Only digits are accepted between the brackets, so "[-1]" or "[a]" raises
					// ArgumentException.
					if (StringUtils.FindFirstNotOf(strIndex, "0123456789", 0) == -1)
					{
						int nIndex = int.Parse(strIndex);
						if (nClosingIndex < path.Length - 1)
						{
							string strRest = path.Substring(nClosingIndex + 1);
							return GetElementAt(nIndex).GetElementAt(strRest);
						}
						return GetElementAt(nIndex);
					}
					throw new ArgumentException("Specified index " + strIndex + " is invalid");
				}
				throw new ArgumentException("Specified index " + path + " is missing closing square bracket");
			}

			String strName;
			String strRest2 = "";
			// Splits off the first name, for example "ABC.3" gives name "ABC" and rest "3" with
			// the dot dropped, while "ABC[1]" keeps "[1]" so the child reads it as a position.
			int i = StringUtils.FindFirstOf(path, "./[");
			if (i == -1)
			{
				strName = path;
			}
			else
			{
				strName = path.Substring(0, i);
				if (path[i] != '[')
				{
					i++;
				}
				strRest2 = path.Substring(i);
			}

			// A name equal to strParent, compared without regard to case, moves the lookup up to
			// the parent and resolves any rest from there.
			if (parentElement != null && strName.ToUpper().Equals(strParent.ToUpper()))
			{
				if (strRest2.Length != 0)
				{
					return parentElement.GetElementAt(strRest2);
				}
				return parentElement;
			}

			//check by name  
			for (int j = 0; j < fields.Count; j++)
			{
				IMessageElement field = GetElementAt(j);
				if (strName.ToUpper().Equals(field.Name.ToUpper()))
				{
					if (strRest2.Length == 0)
					{
						return field;
					}
					return field.GetElementAt(strRest2);
				}
			}

			throw new ArgumentException("Child " + strName + " not found in unknown segment " + Name);
		}

		override public Object Clone()
		{
			// The copy has no parent and index 0, and it shares the MetaData instance, so a later
			// ParseStream on either object sets the name that both report.
			GenericSegmentImpl pGenSegCopy = new GenericSegmentImpl(mWarehouse, null, 0, Separators, SegmentNumber);
			pGenSegCopy.meta = this.meta;
			pGenSegCopy.fields = new ArrayList(fields.Count);
			foreach (InternalElement pField in fields)
			{
				// Each child is cloned with the copy as its parent; null slots stay null.
				pGenSegCopy.fields.Add(pField != null ? pField.Clone(pGenSegCopy) : null);
			}
			return pGenSegCopy;
		}

		/// <summary>
		/// <p>Sets the value of this Element to be empty. </p>
		/// </summary>
		override public void SetEmpty()
		{
			// Only the children are cleared; the name in meta is kept.
			RemoveAllElements();
		}

		/// <summary>
		/// Sets the state of this field to be null
		/// </summary>
		override public void SetNull()
		{
		}
		internal override string DoSetEncodedValue(string value, InputErrorCollection inputErrors)
		{
			// Clears the children, parses one segment, and returns the input text that this
			// segment did not consume.
			SetEmpty();
			StringParserStream strValue = new StringParserStream(value);
			ParseStream(strValue, inputErrors, new ParseResult(), CreateErrorPosition());
			return strValue.GetToEOF();
		}
		override public string SetEncodedValue(string value)
		{
			// Resets the separator state and marks the preceding segments as processed before
			// parsing; input errors go into a fresh collection that is not returned.
			m_separators.ParseInit(true, true);
			SetPreceedingSegmentsAsProcessed(Separators, MessageSetDefn, null, 0);
			InputErrorCollection ic = new InputErrorCollection();
			return DoSetEncodedValue(value, ic);
		}
		internal string GetEncodedValueInternal(bool bUseRawValues)
		{
			// Output goes into a temporary copy of the separators, so m_separators is not moved;
			// the counter is passed by reference so nested output can keep numbering segments.
			SeparatorList tempLens = CreateTempSeparators();
			tempLens.ClearFlatwire();
			int nSegCount = -1;
			ParseOutput(tempLens, bUseRawValues, ref nSegCount);
			return tempLens.Flatwire;
		}

		private SeparatorList CreateTempSeparators()
		{
			SeparatorList tempLens = new SeparatorList(this.Separators);
			tempLens.ParseInit(true, true);
			// With no header segments, the parent generic message marks the segments before this
			// one; when the parent is not a GenericMessageImpl, nothing is marked in that case.
			if (MessageSetDefn.numHeaderSegments == 0)
			{
				if (parentElement is GenericMessageImpl m)
				{
					m.SetPreceedingSegmentsAsProcessedInGenericMessage(this, tempLens);
				}
			}
			else
			{
				SetPreceedingSegmentsAsProcessed(tempLens, MessageSetDefn, null, 0);
			}

			return tempLens;
		}

		/// <summary>
		/// <p>Gets a collection of MessageElements matching subpath.</p> 
		/// </summary>
		/// <param name="spec">The subpath specification to collection data from</param>
		/// <returns>An IList of IMessageElement's.</returns>
		override public IList GetElementCollection(string spec)
		{
			if (spec == null)
			{
				throw new ArgumentException("Specified path is null");
			}

			IList list = new ElementCollection();

			// "[*]" collects every child, and "[n]" collects one; with text after "]" each
			// selected child adds its own sub-collection instead.
			if (spec.Length > 0 && spec.StartsWith("["))
			{
				// This is required to support the only item path from generic segments with repetition
				int nClosingIndex = spec.IndexOf(']');
				if (nClosingIndex != -1)
				{
					string strIndex = spec.Substring(1, nClosingIndex - 1);
					if (strIndex.Equals("*"))
					{
						if (nClosingIndex < spec.Length - 1)
						{
							string strRest = spec.Substring(nClosingIndex + 1);
							for (int j = 0; j < fields.Count; j++)
							{
								// Each child's result is added as one item, so the returned list
								// holds nested lists rather than a flattened set.
								list.Add(GetElementAt(j).GetElementCollection(strRest));
							}
						}
						else {
							for (int j = 0; j < fields.Count; j++)
							{
								list.Add(GetElementAt(j));
							}
						}
					} else if (StringUtils.FindFirstNotOf(strIndex, "0123456789", 0) == -1)
					{
						int nIndex = int.Parse(strIndex);
						if (nClosingIndex < spec.Length - 1)
						{
							string strRest = spec.Substring(nClosingIndex + 1);
							list.Add(GetElementAt(nIndex).GetElementCollection(strRest));
						}
						else {
							list.Add(GetElementAt(nIndex));
						}
					}
					else {
						throw new ArgumentException("Specified index " + strIndex + " is invalid");
					}
				}
				else {
					throw new ArgumentException("Specified index " + spec + " is missing closing square bracket");
				}
					
				return list;
			}

			String strName;
			String strRest2 = "";
			int i = StringUtils.FindFirstOf(spec, "./[");
			if (-1 == i)
			{
				strName = spec;
			}
			else {
				strName = spec.Substring(0, i);
				if (spec[i] != '[')
				{
					i++;
				}
				strRest2 = spec.Substring(i);
			}

			// "*" matches every child; any other name goes through GetElementAt(string), which
			// also handles the parent name and throws when nothing matches.
			if (strName.Equals("*"))
			{
				for (int j = 0; j < fields.Count; j++)
				{
					if (strRest2.Length == 0)
					{
						list.Add(GetElementAt(j));
					}
					else {
						list.Add(GetElementAt(j).GetElementCollection(strRest2));
					}
				}
			}
			else {
				IMessageElement field = GetElementAt(strName);
				if (strRest2.Length == 0)
				{
					list.Add(field);
				}
				else {
					list.Add(field.GetElementCollection(strRest2));
				}
			}
			return list;
		}

		override public string GetUserData(string key)
		{
			throw new InvalidOperationException("Userdata not valid on generic segments");
		}
		#endregion Public methods

		#region Internal methods
		/// <summary>
		/// Children never report as repeating, which matches both AppendElement overloads throwing.
		/// </summary>
		internal override bool IsChildRepeating(int child)
		{
			return false;
		}

		internal override bool ParseOutput(SeparatorList pSeparators, bool bUseRawValues, ref int nSegCount)
		{
			// Writes the name, then the initiator, then the children with a Multiple separator
			// between each pair, then a terminator; with no children only the name and the segment
			// terminator are written.
			pSeparators.AppendData(meta.Name);
			pSeparators.StepIn(sep, "", false);
			SetSegmentNumber (nSegCount++);
			if (fields.Count != 0)
			{
				pSeparators.AppendSeparator(SeparatorDefn.SeparatorUsage.Initiator);

				for (int i = 0; i < fields.Count; i++)
				{
					if (i != 0)
					{
						pSeparators.AppendSeparator(SeparatorDefn.SeparatorUsage.Multiple);
					}
                    // A null slot writes no data, but the separators on each side are still
                    // written, so the positions of later fields stay the same.
                    if (fields[i] != null)
                    {
                        ((InternalElement)fields[i]).ParseOutput(pSeparators, bUseRawValues, ref nSegCount);
                    }
				}
				pSeparators.AppendSeparator(SeparatorDefn.SeparatorUsage.Terminator);
			}
			pSeparators.StepOut();
			pSeparators.AppendSeparator(SeparatorDefn.SeparatorUsage.Terminator, SeparatorDefn.SeparatorType.Segment);
			return true;
		}
		internal override bool ParseStream(IParserStream stream, InputErrorCollection inputErrors, ParseResult res, ErrorPosition errorPosition)
		{
			try
			{
				// Set structures into unprocessed state
				errorPosition.SegmentNumber = SegmentNumber;
				int nMask = 0;
				if (m_separators.IsDefined(SeparatorDefn.SeparatorType.Message))
				{
					nMask |= 1;
				}
				if (m_separators.IsDefined(SeparatorDefn.SeparatorType.Group))
				{
					nMask |= 2;
				}
				if (m_separators.IsDefined(SeparatorDefn.SeparatorType.Segment))
				{
					nMask |= 4;
				}
				bool bSuccess = true;
				// When separators are still unprocessed after marking the preceding segments and
				// Field1 is undefined, the stream is checked for the field path text of that
				// separator's definition so its value can be read from the data.
				if (m_separators.IsAnyUnprocessedSeparators)
				{
					SetPreceedingSegmentsAsProcessed(m_separators, m_separators.MessageSetDefn, null, 0);
					if (m_separators.IsAnyUnprocessedSeparators)
					{
						if (!m_separators.IsDefined(sep))
						{
							SeparatorDefn defn = m_separators.GetSeparatorDefn(sep);
							Path path = defn.FieldPath;
							string strSearch = stream.PeekStringLen(path.ItemPath.Length);
							string strNewValue;
							if (strSearch.Equals(path.ItemPath))
							{
								strNewValue = null;
								// For an indexed path whose first index is 0, the text just past
								// the path is taken as the Field1 separator value; if the stream
								// ends right after the path, nothing is set and bSuccess stays
								// true.
								if (path.UsingIndexes)
								{
									IntList il = path.FieldIndexes;
									if (il[0] == 0)
									{
										strNewValue = stream.PeekStringLen(strSearch.Length + m_separators.GetSeparatorDefn(sep).Value.Length);
										if (strNewValue.Length <= strSearch.Length)
										{
											strNewValue = "";
										}
										else {
											bSuccess = false;
										}
									}
								}
								else 
								{
									// For a path without indexes, the path text is skipped and the
									// separator list reads the header value straight from the
									// stream.
									stream.SkipOverString(strSearch);
									m_separators.SetHeaderValue(path.ItemPath, stream);
								}
								if (strNewValue != null && strNewValue.Length > 0)
								{
									strNewValue = strNewValue.Substring(strSearch.Length);
									m_separators.SetSeparatorValue(sep, strNewValue);
									m_separators.SetSeparatorProcessed(sep, true);
								}
							}
						}
					}
				}
				m_separators.StepIn(sep, null, false);
				SeparatorDefn.SeparatorType foundSep = sep;
				int nCount = 1;
				// With an initiator defined, the text up to the first separator is the segment
				// name, and it also becomes the segment ID reported in errors.
				if (m_separators.IsDefined(sep, SeparatorDefn.SeparatorUsage.Initiator))
				{
					meta.SetName(m_separators.GetToFirstSeparator(stream, 0, false, false, out foundSep, null));
					errorPosition.SegmentID = Name;

					// Skip over the initiator value
					stream.SkipOverString(m_separators.GetInitiatorValue(sep));
					// When the separator value was just taken from the data, the initiator text is
					// also parsed as field 1, and counting of later fields starts at 2.
					if (!bSuccess)
					{
						errorPosition.FieldPosition = nCount;
						string strField = m_separators.GetInitiatorValue(sep);
						InternalElement field = CreateChildField(strField);
						StringParserStream inputString = new StringParserStream(strField);
						field.ParseStream(inputString, inputErrors, res, errorPosition);
						fields.Add(field);
						errorPosition.FieldPosition = -1;
						nCount++;
					}
				}

				// Each piece ended by Field1 becomes a child until another separator, or none, is
				// found; pieces "a", "", "b" give a field, a null slot and a field, at positions
				// 1, 2 and 3.
				while (sep == foundSep)
				{
					string strField = m_separators.GetToFirstSeparator(stream, 0, false, false, out foundSep, null);
					if (strField.Length != 0)
					{
						InternalElement field = CreateChildField(strField);
						errorPosition.FieldPosition = nCount;

						StringParserStream inputString = new StringParserStream(strField);
						field.ParseStream(inputString, inputErrors, res, errorPosition);
						errorPosition.FieldPosition = -1;
						fields.Add(field);
					}
					else {
						fields.Add(null);
					}

					// Skip over the separator value
					stream.SkipOverString(m_separators.GetSeparatorValue(sep));
					// The count advances for empty pieces too, so error positions match the
					// 1-based field numbers in the data.
					nCount++;
				}

				m_separators.StepOut();
				// Try to get to the segment terminator but dont chuck an error if we cant ....
				if (foundSep != SeparatorDefn.SeparatorType.None)
					m_separators.GetToFirstSeparator(stream, 0, false, false, out foundSep, null);
				stream.SkipOverString(m_separators.GetSeparatorValue(SeparatorDefn.SeparatorType.Segment));
				foundSep = SeparatorDefn.SeparatorType.Segment;
			}
			finally
			{
				// Runs even when parsing throws, so the shared ErrorPosition never keeps this
				// segment's number or ID.
				errorPosition.SegmentNumber = -1;
				errorPosition.SegmentID = "";
			}
			return true;
		}
		private InternalElement CreateChildField(string value)
		{
			// The Repeat separator is checked first, so a value that holds both Repeat and Field2
			// text becomes a Repeat composite; each new child takes fields.Count, the index it
			// gets once it is added.
			string strRepeat = m_separators.GetSeparatorValue(SeparatorDefn.SeparatorType.Repeat);
			string strField1 = m_separators.GetSeparatorValue(SeparatorDefn.SeparatorType.Field2);

			if (m_separators.IsDefined(SeparatorDefn.SeparatorType.Repeat) && value.IndexOf(strRepeat) != -1)
			{
				return new GenericCompositeImpl(mWarehouse, this, fields.Count, Separators, SeparatorDefn.SeparatorType.Repeat);
			}
			if (m_separators.IsDefined(SeparatorDefn.SeparatorType.Field2) && value.IndexOf(strField1) != -1)
			{
				return new GenericCompositeImpl(mWarehouse, this, fields.Count, Separators, SeparatorDefn.SeparatorType.Field2);
			}
			return new GenericFieldImpl(mWarehouse, this, fields.Count);
		}

		internal override InternalElement Clone(InternalElement parentElement)
		{
			return null;
		}
		internal override void DoValidate(SeparatorList separators, ArrayList errors, bool reportWarnings, ErrorPosition errorPosition, bool bInput)
		{
			try
			{
				// Field positions are 1-based, and null slots are skipped but still use up their
				// number.
				errorPosition.SegmentNumber = SegmentNumber;
				errorPosition.SegmentID = Name;

				separators.StepIn(sep, "", false);
				int nCount = fields.Count;
				for (int i = 0; i < nCount; i++)
				{
					InternalElement field = (InternalElement) fields[i];
					if (field != null)
					{
						errorPosition.FieldPosition = (i + 1);
						field.DoValidate(separators, errors, reportWarnings, errorPosition, bInput);
						errorPosition.FieldPosition = -1;
					}
				}
				separators.StepOut();
			}
			finally
			{
				errorPosition.SegmentNumber = -1;
				errorPosition.SegmentID = "";
			}
		}

		internal override ArrayList ValidateInternal(bool reportWarnings)
		{
			// Validation runs on temporary separators so m_separators is not moved; the input flag
			// is true unless the user has changed the segment.
			SeparatorList Separators = CreateTempSeparators();
			ArrayList ves = new ArrayList();
			DoValidate(Separators, ves, reportWarnings, CreateErrorPosition(), !UserModified);
			return ves;

		}
		private ErrorPosition CreateErrorPosition()
		{
			ErrorPosition errorPosition = new ErrorPosition(Name, SegmentNumber);
			return errorPosition;
		}

		internal override StringBuilder GetPath(StringBuilder path)
		{
			// With no parent only the name is appended and nothing is cached; otherwise the result
			// is "parent path/Name[index]", so a parent path "MSG", name "ABC" and index 2 give
			// "MSG/ABC[2]", which stays cached until ClearPath.
			if (parentElement == null)
			{
				//Must be the message element here! (caller will handle it)
				path.Append(Name);
			}
			else if (m_path == null)
			{
				parentElement.GetPath(path);
				if (path.Length != 0)
				{
					path.Append('/');
				}
				path.Append(Name);
				path.Append("["+index+"]");
				m_path = path.ToString();
			}
			else
			{
				path.Append(m_path);
			}
			return path;
		}
		internal override void RemoveInputErrors(InputErrorCollection inputErrors)
		{
			// Removes this segment's errors first, then each non-null child's errors.
			inputErrors.RemoveErrors(this);
			foreach(InternalElement ie in fields)
			{
				if (ie != null)
				{
					ie.RemoveInputErrors(inputErrors);
				}
			}
		}

		internal override void ClearPath()
		{
			// Resets the cache on the whole subtree so every child also rebuilds its path the next
			// time it is asked.
			m_path = null;
			foreach(InternalElement ie in fields)
			{
				if (ie != null)
				{
					ie.ClearPath();
				}
			}
		}
		#endregion Internal methods

	}
}

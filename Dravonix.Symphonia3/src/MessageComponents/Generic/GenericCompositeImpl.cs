using System;
using System.Collections;
using System.Text;
using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.MessageComponents;
using Dravonix.Symphonia3.Nodes;
using Dravonix.Symphonia3.Parser;
using Dravonix.Symphonia3.Provider;
using Dravonix.Symphonia3.Serialization;
using Dravonix.Symphonia3.Utilities;
using Dravonix.Utils;

namespace Dravonix.Symphonia3.MessageComponents.Generic
{
	/// <summary>
	/// =====================================================================
	///		GenericCompositeImpl provides functionality for the standard
	///		<see cref="IMessageComponent"/> and <see cref="ICompositeField"/> 
	///		methods
	/// </summary>
	internal sealed class GenericCompositeImpl: InternalElement, IElementContainer
	{
		// members
		MetaData				meta;			// holds the meta data
		/// <summary>
		/// Slots may hold null where a parsed value was empty. GetElementAt fills such a slot on
		/// first access, so every reader must allow for nulls.
		/// </summary>
		ArrayList				fields;			// holds the fields in the composite

		readonly SeparatorDefn.SeparatorType	sep;
		readonly MessageWarehouseDefn			mWarehouse;	// this will be the warehouse pointer. We use the warehouse instead of the actual definition to prevent us having to cast when calling the FieldImplFactory.

		string					m_path;

		SeparatorList			m_separators;

		/// <summary>
		/// =====================================================================
		///		Method:		 SetSeparators.
		///		DateTime:	 2003/06/05
		///		Arguments:	 The separators to use.
		///		Description: Get or set the separators to use
		/// =====================================================================
		/// </summary>
		internal override SeparatorList Separators
		{
			get
			{
				return m_separators;
			}
			set
			{
				m_separators = value;
				// Pushes the new separators down to existing children so nested output uses the
				// same set. Null slots are skipped and get no separators until created.
				foreach(InternalElement ele in fields)
				{
					if(ele != null)
					{
						ele.Separators = value;
					}
				}
			}
		}


		/// <summary>
		/// =====================================================================
		///		Method:		 GetCount
		///		DateTime:	 2003/06/05 
		///		Arguments:	 
		///		Description: Get the number of sub-fields.
		/// =====================================================================
		/// </summary>
		public override int Count
		{
			get
			{
				return fields.Count;
			}
		}

		/// <summary>
		/// =====================================================================
		///		Method:		 IsPresent
		///		DateTime:	 2003/06/05 
		///		Arguments:	 
		///		Description: Returns true if the element is NOT EMPTY
		/// =====================================================================
		/// </summary>
		public override bool IsPresent
		{
			get
			{
				return(!IsEmpty); 
			}
		}

		/// <summary>
		/// =====================================================================
		///		Method:		 IsEmpty
		///		DateTime:	 2003/06/05 
		///		Arguments:	 
		///		Description: Returns true if the composite is empty, that is all
		///					 fields are a ZERO length string, and contain no data.
		///					 If all fields are a ZERO length, then the composite is
		///					 considered EMPTY
		/// =====================================================================
		/// </summary>
		public override bool IsEmpty
		{
			get
			{
				// Null slots count as empty. A composite with no fields at all is therefore empty,
				// and IsPresent is false.
				foreach (InternalElement elem in fields)
				{
					if ((elem != null)
						&& (elem.IsEmpty == false))
					{
						return false;
					}
				}
				return true;
			}
		}

		/// <summary>
		/// =====================================================================
		///		Method:		 IsNull
		///		DateTime:	 2003/06/05 
		///		Arguments:	 
		///		Description: Returns true if the element is NULL, that is all 
		///					 fields are NULL.
		///					 A Composite is only NULL, if it has only one field,
		///					 and that field is also NULL.
		/// =====================================================================
		/// </summary>
		/// <returns></returns>
		public override bool IsNull 
		{
			get 
			{ 
				// Only exactly one non-null field that is itself null makes the composite null.
				// Zero fields, or two null fields, do not; SetNull trims to one field to meet this
				// rule.
				return ( fields.Count == 1 &&
					( fields[0] != null && ((InternalElement)(fields[0])).IsNull ) ); 
			}
		}

		/// <summary>
		/// =====================================================================
		///		Method:		 IDValue
		///		DateTime:	 2003/06/05 
		///		Arguments:	 
		///		Returns:	 The id of the component.
		///		Description: Returns the id of the component.
		/// =====================================================================
		/// </summary>
		public override ElementNodeType NodeType
		{
			get 
			{ 
				return ElementNodeType.Composite; 
			}
		}

		public override string Name
		{
			get
			{
				return meta.Name;
			}
		}

		/// <summary>
		/// =====================================================================
		///		Method:		 GetValue
		///		DateTime:	 2003/06/05 
		///		Arguments:	 
		///		Returns:	 The string value of the field.
		///		Description: Returns the  string value of the field
		/// =====================================================================
		/// </summary>
		/// <returns></returns>
		public override string GetEncodedValue()
		{
			return GetEncodedValueInternal(false);
		}

		internal override string RawValue
		{
			get
			{
				return GetEncodedValueInternal(true);
			}
		}


		/// <summary>
		/// =====================================================================
		///		Method:		 SetBinaryValue
		///		DateTime:	 2003/06/05
		///		Arguments:	 Binary value
		///		Description: n/a only for primitives
		/// =====================================================================
		/// </summary>
		public override void SetBinaryValue(byte[] binValue)
		{
			throw new InvalidOperationException("setValue(byte[]) can only be called on primitive binary fields");
		}

		/// <summary>
		/// =====================================================================
		///		Method:		 GetBinary
		///		DateTime:	 2003/06/05
		///		Arguments:	 
		///		Returns:	 byte []: unsigned 8 bit binary array.
		///		Description: n/a only for primitives
		/// =====================================================================
		/// </summary>
		public override byte[] GetBinaryValue()
		{
			throw new InvalidOperationException("getBinaryValue() can only be called on primitive binary fields");
		}

		/// <summary>
		/// =====================================================================
		///		Method:		 MetaData
		///		DateTime:	 2003/06/05 
		///		Arguments:	 
		///		Returns:	 
		///		Description: Gets the meta data for this field
		/// =====================================================================
		/// </summary>
		public override IMetaData MetaData
		{
			get
			{ 
				// The child count is refreshed on each read because fields can be added, removed
				// or cleared after construction.
				meta.SetNumChildren(fields.Count); // we need to do this, because we can add or remove fields
				return meta;
			}
		}

		/// <summary>
		/// =====================================================================
		///		Method:		 GetSegmentNumber
		///		DateTime:	 2003/06/05 
		///		Arguments:	 
		///		Returns:	 The segment number.
		///		Description: Get the segment number.
		/// =====================================================================
		/// </summary>
		public override int SegmentNumber 
		{ 
			get
			{
				return this.parentElement.SegmentNumber; 
			}
		}


		/// <summary>
		/// =====================================================================
		///		Method:		 GetSegmentNumberInMessage
		///		DateTime:	 2003/06/05 
		///		Arguments:	 
		///		Returns:	 The overall segment number.
		///		Description: Get the overall segment number.
		/// =====================================================================
		/// </summary>
		public override int SegmentNumberInMessage 
		{ 
			get
			{
				return this.parentElement.SegmentNumberInMessage;
			}
		}


		/// <summary>
		/// =====================================================================
		///		Method:		 GetSegmentCount
		///		DateTime:	 2003/06/05
		///		Arguments:	 Whether to count input or output.
		///		Returns:	 Integer: Segment count.
		///		Description: n/a only for real composites
		/// =====================================================================
		/// </summary>
		internal override int GetSegmentCount(bool bInput)
		{
			throw new InvalidOperationException("Cannot count composites");
		}

		/// <summary>
		/// =====================================================================
		///		Method:		 GetGroupCount
		///		DateTime:	 2003/06/05
		///		Arguments:	 Whether to count input or output.
		///		Returns:	 Integer: Group count.
		///		Description: N/A only for real composites
		/// =====================================================================
		/// </summary>
		internal override int GetGroupCount(bool bInput)
		{
			throw new InvalidOperationException("Cannot count composites");
		}

		/// <summary>
		/// =====================================================================
		///		Method:		 GetMessageCount
		///		DateTime:	 2003/06/05
		///		Arguments:	 Input or Output.
		///		Returns:	 Integer: Message count.
		///		Description: N/A only for real composites
		/// =====================================================================
		/// </summary>
		internal override int GetMessageCount(bool bInput)
		{
			throw new InvalidOperationException("Cannot count composites");
		}

		/// <summary>
		/// =====================================================================
		///		Method:		 MessageSetDefn
		///		DateTime:	 2003/06/05 
		///		Arguments:	 
		///		Returns:	 
		///		Description: Gets the message set definition
		/// =====================================================================
		/// </summary>
		internal override MessageSetDefn MessageSetDefn
		{
			get
			{
				// there is always only one message set, stored in the message template of the warehouse
				return mWarehouse.messageSets[0];
			}
		}

		/// <summary>
		/// =====================================================================
		///		Method:		 Children
		///		DateTime:	 2004/08/18
		///		Arguments:	 
		///		Returns:	 
		///		Description: Gets collection of children elements
		/// =====================================================================
		/// </summary>
		public InternalElement [] Children
		{
			get
			{
				// The copy includes null entries for empty slots; callers must not assume every
				// element is set.
				return (InternalElement [])fields.ToArray(typeof(InternalElement));
			}
		}

		// GENERIC CONSTRUCTOR - USED TO CREATE THE OBJECT IN THE FIRST PLACE
		internal GenericCompositeImpl(MessageWarehouseDefn			pWarehouse,
									  InternalElement				pParentElement, 
									  int							index,
									  SeparatorList					pSeparators,
									  SeparatorDefn.SeparatorType	separator) : base(pParentElement, index)
		{
			mWarehouse = pWarehouse;
			sep = separator;

			m_separators = pSeparators;

			fields = new ArrayList();

			meta = new MetaData();
			// This is string concatenation read left to right, so index 2 gives "Field21", not
			// "Field3". Path lookup by name matches against this text.
			meta.SetName("Field" + index + 1);
			meta.SetChoiceGroup(false);
			meta.SetDataType(DataType.Invalid);
			meta.SetHidden(false);
			meta.SetMaxLength(0);
			meta.SetMaxRepeat(1);
			meta.SetMinLength(0);
			meta.SetMinRepeat(0);
			meta.SetNumChildren(fields.Count);
			meta.SetMetaElement(null);
			meta.SetRequired(false);
			meta.SetType(MetaType.Composite);
		}

		/// <summary>
		/// =====================================================================
		///		Method:		 appendElement
		///		DateTime:	 2003/06/05 
		///		Arguments:	 
		///		Returns:	 
		///		Description: This method appends an element, to a repost field.
		///					 For composites, this will fail, as it only works for
		///					 repeat fields.
		/// =====================================================================
		/// </summary>
		public override IMessageElement AppendElement()
		{
			throw new InvalidOperationException("appendElement() can only be called on repeating items");
		}

		/// <summary>
		/// =====================================================================
		///		Method:		 appendElement
		///		DateTime:	 2003/06/05 
		///		Arguments:	 
		///		Returns:	 
		///		Description: This method appends an element, to a repost field.
		///					 For composites, this will fail, as it only works for
		///					 repeat fields.
		/// =====================================================================
		/// </summary>
		public override IMessageElement AppendElement(string messageType)
		{
			throw new InvalidOperationException("appendElement() can only be called on repeating items");
		}

		/// <summary>
		/// =====================================================================
		///		Method:		 removeAllElements
		///		DateTime:	 2003/06/05 
		///		Arguments:	 
		///		Returns:	 
		///		Description: Remove all elements from the collection. NOTE: This
		///					 will clear all fields in the composite
		/// =====================================================================
		/// </summary>
		public override void RemoveAllElements()
		{
			// Leaves Count at zero, so the composite then reads as empty and not as null.
			fields.Clear();
		}

		/// <summary>
		/// =====================================================================
		///		Method:		 removeElementAt
		///		DateTime:	 2003/06/05 
		///		Arguments:	 
		///		Returns:	 
		///		Description: Remove an element from the collection. Just clears
		///					 the specified field only.
		/// =====================================================================
		/// </summary>
		/// <param name="index">The index of the field.</param>
		public override void RemoveElementAt(int index)
		{
			if (index < 0) 
			{
				throw new ArgumentOutOfRangeException("index", index, "Specified index " + index + " is less than zero");
			}
			if (index >= fields.Count) 
			{
				throw new ArgumentOutOfRangeException("index", index, "Specified index " + index + " is too high");
			}
				
			// The slot is removed, not cleared, so every later field shifts down by one index.
			fields.RemoveAt(index);
		}
		
		/// <summary>
		/// =====================================================================
		///		Method:		 getElementAt
		///		DateTime:	 2003/06/05 
		///		Arguments:	 
		///		Returns:	 Any child element required.
		///		Description: Gets an element from this composite at the specified
		///					 index.
		/// =====================================================================
		/// </summary>
		/// <param name="index">The index to retrieve.</param>
		public override IMessageElement GetElementAt(int index)
		{
			if (index < 0)
			{
				throw new ArgumentOutOfRangeException ("index", index, "Specified index " + index + " is less than zero" );
			}
			if (index >= fields.Count) 
			{
				throw new ArgumentOutOfRangeException ("index", index, "Specified index " + index + " is too high" );
			}
			if (fields[index] == null) 
			{
				// Reading a null slot replaces it with a new field. A lookup therefore changes the
				// list, and that position is no longer null for output or validation.
				fields[index] = new GenericFieldImpl(mWarehouse, this, index);
			}
			return (IMessageElement) fields[index];
		}



		/// <summary>
		/// =====================================================================
		///		Method:		 getElementAt
		///		DateTime:	 2003/06/05 
		///		Arguments:	 
		///		Returns:	 Any child element required.
		///		Description: Gets an element from this composite at the specified
		///					 XPath path
		/// =====================================================================
		/// </summary>
		/// <param name="path">Path to the element required: E.g. 1.4.2 or 1.1 </param>
		public override IMessageElement GetElementAt(string path)
		{
			if ( path == null || path.Length == 0 )
			{
				throw new ArgumentException( "Specified path is null or empty" );
			}
                
			// Handles a bracketed index: "[2]" returns field 2, and "[2].X" resolves ".X" against
			// field 2. Only digits are accepted inside the brackets.
			if (path.Length != 0 && path.StartsWith("["))
			{
				int r = path.IndexOf("]");
				if (r != -1)
				{
					string index = path.Substring(1, r-1);
					if (StringUtils.FindFirstNotOf(index, "0123456789", 0) == -1)
					{
						int nIndex = int.Parse(index);
						if (r < path.Length - 1)
						{
							string subPath = path.Substring(r+1);
							return GetElementAt(nIndex).GetElementAt(subPath);
						}
						else
						{
							return GetElementAt(nIndex);
						}
					}
					else
					{
						throw new ArgumentException("Specified index " + index + " is not a number");
					}
				}
				else
				{
					throw new ArgumentException("Specified index " + path + " is missing ending square bracket");
				}
			}
				
			// sub tokens to use in recursive call
			string elemFromPath;
			string subTokensFromPath = "";

			// Splits off the first path step. "A.B" gives "A" and "B". "A[1]" gives "A" and "[1]",
			// because the bracket is kept so the child can handle it as an index.
			int pos = StringUtils.FindFirstOf(path, "./[");
			if (pos == -1)
			{
				elemFromPath = path;
			}
			else
			{
				elemFromPath = path.Substring(0, pos);

				// skip delimeter "." if this is a single one
				if (path[pos] != '[')	// add support for [ ]
				{
					pos++;
				}
				subTokensFromPath = path.Substring(pos);
			}

			// The parent keyword is matched case-insensitively and only when a parent exists.
			// Otherwise it is treated as a child name.
			if ((this.parentElement != null) && elemFromPath.ToUpper().Equals(strParent.ToUpper()))
			{
				// parent
				if(subTokensFromPath.Length > 0)
				{
					return this.parentElement.GetElementAt(subTokensFromPath);
				}
				else
				{
					return this.parentElement;
				}
			}
			else
			{
				// match child elements
				int fieldCount = fields.Count;
				for (int idx = 0; idx < fieldCount; idx++)
				{
					// Names are compared case-insensitively and the first match wins. Going
					// through GetElementAt creates every null slot visited along the way.
					IMessageElement test = GetElementAt(idx);
					if (elemFromPath.ToUpper().Equals( test.Name.ToUpper() ))
					{
						// current field needs to be further queried
						if (subTokensFromPath.Length == 0)
						{
							return test;
						}
						else
						{
							return test.GetElementAt(subTokensFromPath);
						}
					}
				}
					
				// A name that matches no child throws rather than returning null.
				throw new ArgumentException("Child " + elemFromPath + " not found in unknown composite " + Name);
			}
			
		}

		public override object Clone()
		{
			// The copy is detached, with no parent and index 0. The metadata object is shared with
			// the original, not copied.
			GenericCompositeImpl clone = new GenericCompositeImpl(mWarehouse, null, 0, Separators, sep);
			clone.meta = meta;
			clone.fields = new ArrayList(fields.Count);
			for (int count = 0; count < fields.Count; count++)
			{
				// Each child is cloned with the new composite as its parent, so paths and
				// separators resolve against the copy.
				clone.fields.Add(fields[count] == null ? null : ((InternalElement)fields[count]).Clone(clone));
			}
			return clone;
		}

		public override void SetEmpty()
		{
			// Empty means no fields at all, not fields holding empty strings.
			RemoveAllElements();
		}

		public override void SetNull()
		{
			// Keeps only the first field and sets it to null, which is the single shape IsNull
			// accepts. A composite with no fields is left as is.
			if (fields.Count != 0)
			{
				GetElementAt(0).SetNull();
				while (fields.Count != 1)
				{
					fields.RemoveAt(1);
				}
			}
		}

		public override string SetEncodedValue(string value)
		{
			// Separator parse state is reset and preceding segments are marked as processed before
			// parsing, so the value is split with this composite's own separators.
			Separators.ParseInit(true, true);
			SetPreceedingSegmentsAsProcessed(m_separators, MessageSetDefn, null, 0);

			InputErrorCollection errors = new InputErrorCollection();
			// Returns whatever part of the input the parse did not consume.
			return DoSetEncodedValue(value, errors);
		}


		internal string GetEncodedValueInternal(bool bUseRawValues)
		{
			// Encoding works on a temporary copy, so producing output never disturbs the live
			// separator state used for parsing.
			SeparatorList separators = CreateTempSeparators();
			separators.ClearFlatwire();
			// -1 is passed because no segment counting applies inside a composite.
			int nSegCount = -1;
			ParseOutput(separators, bUseRawValues, ref nSegCount);
			return separators.Flatwire;
		}


		private SeparatorList CreateTempSeparators()
		{
			SeparatorList tempSeps = new SeparatorList(Separators);
			tempSeps.ParseInit(true, true);

			// With header segments, the message set marks the preceding segments directly.
			// Otherwise the nearest GenericMessageImpl ancestor does it. If no such ancestor
			// exists, nothing is marked.
			if (MessageSetDefn.numHeaderSegments != 0)
			{
				SetPreceedingSegmentsAsProcessed(tempSeps, MessageSetDefn, null, 0);
			}
			else
			{
				// The loop walks the parent chain and does nothing when the composite has no
				// parent.
				InternalElement elem = parentElement;
				while (elem != null)
				{
					if (elem is GenericMessageImpl)
					{
						((GenericMessageImpl)elem).SetPreceedingSegmentsAsProcessedInGenericMessage(null, tempSeps);
						break;
					}
					elem = elem.parentElement;
				}
			}
			return tempSeps;
		}



		/// <summary>
		/// =====================================================================
		///		Method:		 getElementCollection
		///		DateTime:	 2003/06/05 
		///		Arguments:	 
		///		Returns:	 
		///		Description: Get an element collection from the specified path.
		///					 Path format can be one of the following;
		///						1: "*" Return all elements for the specified 
		///						       message and segment. 
		///						   E.g To count segments: "/AdjutsmentMessage/*[0]/*"
		///						2: e.g 1.1.1   Returns any element from specified
		///									   path - Skips message, segment and
		///									   group
		///						3: *           Returns all elements in the 'current' 
		///						               context. This is the same as setting 
		///						               part 2 = *. E.g. 1.1.1.*; 1.2.4.*
		///		
		/// =====================================================================
		/// </summary>
		/// <param name="path">Path to the element required: E.g. 1.4.2 or 1.1 </param>
		public override IList GetElementCollection(string path)
		{
			if (path == null)
			{
				throw new ArgumentException ("Specified path is null");
			}

			IList elementCollection = new ElementCollection ();
                
			// "[*]" selects every field and "[n]" selects one. When a sub-path follows, each
			// child's result collection is added as a single nested item, not flattened.
			if (path.Length != 0 && path.StartsWith("["))
			{
				int r = path.IndexOf("]");
				if (r != -1)
				{
					string index = path.Substring(1, r-1);
					if (index.Equals ("*"))
					{
						if (r < path.Length - 1)
						{
							string subPath = path.Substring(r+1);
							for(int count = 0; count < fields.Count; count++)
							{
								// Every null slot is created here, because the loop goes through
								// GetElementAt.
								elementCollection.Add(GetElementAt(count).GetElementCollection(subPath));
							}
						}
						else
						{
							for(int count = 0; count < fields.Count; count++)
							{
								elementCollection.Add(GetElementAt(count));
							}
						}
					}
					else if (StringUtils.FindFirstNotOf(index, "0123456789", 0) == -1)
					{
						int nIndex = int.Parse(index);
						if (r < path.Length - 1)
						{
							string subPath = path.Substring(r+1);
							elementCollection.Add(GetElementAt(nIndex).GetElementCollection(subPath));
						}
						else
						{
							elementCollection.Add(GetElementAt(nIndex));
						}
					}
					else
					{
						throw new ArgumentException("Specified index " + index + " is invalid");
					}
				}
				else
				{
					throw new ArgumentException("Specified index " + path + " is missing closing square bracket");
				}
			}
			else
			{
				// sub tokens to use in recursive call
				string elemFromPath;
				string subTokensFromPath = "";

				int pos = StringUtils.FindFirstOf(path, "./[");	// match on multiple definitions
				if (-1 == pos)
				{
					elemFromPath = path;	// we may not have to go any further
				}
				else
				{
					elemFromPath = path.Substring(0, pos);

					// skip delimeter "." if this is a single one
					if(path[pos] != '[')	// add support for [ ]
					{
						pos++;
					}
					subTokensFromPath = path.Substring(pos);
				}
				// A bare "*" selects all fields in the same way as "[*]".
				if (elemFromPath == "*")
				{
					for (int count = 0; count < fields.Count; count++)
					{
						if (subTokensFromPath.Length == 0)
						{
							elementCollection.Add(GetElementAt(count));
						}
						else
						{
							elementCollection.Add(GetElementAt(count).GetElementCollection(subTokensFromPath));
						}
					}
				}
				else
				{
					// A named step throws if no child matches, and does not return an empty
					// collection.
					IMessageElement elem = GetElementAt(elemFromPath);
					if (subTokensFromPath.Length == 0)
					{
						elementCollection.Add(elem);
					}
					else
					{
						elementCollection.Add(elem.GetElementCollection(subTokensFromPath));
					}
				}
			}
			return elementCollection;
		} // end method getElementCollection 



		public override string GetUserData(string key)
		{
			throw new InvalidOperationException("User data is not supported on generic components");
		}
        
		internal override bool IsChildRepeating(int child)
		{
			return false;
		}

		internal override bool ParseOutput(SeparatorList pSeparators, bool bUseRawValues, ref int nSegCount)
		{
			// Steps in to this composite's separator level. StepOut at the end must stay paired
			// with it.
			pSeparators.StepIn(sep, "", false);

			for(int i = 0; i < fields.Count; i++)
			{
				// A separator is written before every field except the first, including null
				// slots. Fields [a, null, c] with "^" give "a^^c", which keeps each position.
				if (0 != i)
				{
					pSeparators.AppendSeparator(SeparatorDefn.SeparatorUsage.Multiple);
				}
				if (null != fields[i])
				{
					((InternalElement)fields[i]).ParseOutput(pSeparators, bUseRawValues, ref nSegCount);
				}
			}

			pSeparators.StepOut();
			
			return true;
		}

		internal override bool ParseStream(IParserStream stream, InputErrorCollection inputErrors, ParseResult res, ErrorPosition errorPosition)
		{
			SeparatorList separators = Separators;
			separators.StepIn(sep, null, false);

			SeparatorDefn.SeparatorType nextSep = sep;
			// The field number starts at 1, so error positions are one-based.
			int nFieldCount = 1;
			// Reading continues while the separator just found is this composite's own. A
			// separator of a higher level ends the composite.
			while (nextSep == sep)
			{
				string value = separators.GetToFirstSeparator(stream, 0, false, false, out nextSep, null);
				// An empty value is kept as a null slot, so later fields keep their positions.
				if (value.Length != 0)
				{
					InternalElement fld = CreateChildField(value);

					errorPosition.PushIndex(nFieldCount);
					// Each value is parsed from its own substring stream, so a child cannot read
					// past its field.
					StringParserStream sps = new StringParserStream (value);
					fld.ParseStream(sps, inputErrors, res, errorPosition);
					errorPosition.PopIndex();

					fields.Add(fld);
				}
				else
				{
					fields.Add( null );
				}

				// Steps over the separator that ended the value, ready for the next field.
				stream.SkipOverString (separators.GetSeparatorValue(sep));
				nFieldCount++;
			}

			separators.StepOut();
			return true;
		}

		private InternalElement CreateChildField(string value)
		{
			SeparatorList separators = Separators;

			// The value becomes a nested composite only when it contains the next lower separator.
			// Otherwise it becomes a plain field. The <= test depends on the ordering of the
			// separator enumeration.
			SeparatorDefn.SeparatorType fieldSep = separators.NextStep(sep, SeparatorDefn.SeparatorType.Auto);
			if (fieldSep <= SeparatorDefn.SeparatorType.Message)
			{
				string valueOfSep = separators.GetSeparatorValue(fieldSep);
				if (value.IndexOf(valueOfSep) != -1)
				{
					// fields.Count is taken before the child is added, so it equals the child's
					// own index.
					return new GenericCompositeImpl(mWarehouse, this, fields.Count, separators, fieldSep);
				}
			}
			
			return new GenericFieldImpl(mWarehouse, this, fields.Count);
		}


		internal override int GetSpecifiedElementCount(string pathspec, InternalElement.CountingTypes type, bool bInput)
		{
			throw new InvalidOperationException("Cannot count composites");
		}



		internal override InternalElement Clone(InternalElement parentElement)
		{
			GenericCompositeImpl clone = new GenericCompositeImpl(mWarehouse, parentElement, index, Separators, sep);
			clone.meta = meta;
			clone.fields = new ArrayList(fields.Count);
			for (int count = 0; count < fields.Count; count++)
			{
				clone.fields.Add(fields[count] == null ? null : ((InternalElement)fields[count]).Clone(clone));
			}
			return clone;
		}


		internal override void DoValidate(SeparatorList separators, ArrayList errors, bool reportWarnings, ErrorPosition errorPosition, bool bInput)
		{
			// create separators for this composite
			separators.StepIn(sep, "", false);
			 
			// Null slots are skipped, so empty positions produce no validation errors.
			int count = fields.Count;
			for (int idx = 0; idx < count; idx++)
			{
				InternalElement field = (InternalElement)fields[idx];
				if (field != null)
				{
					// Field indexes in errors are one-based.
					errorPosition.PushIndex(idx + 1);
					field.DoValidate(separators, errors, reportWarnings, errorPosition, bInput);
					errorPosition.PopIndex();
				}
			}
			separators.StepOut();
			return ;
		}

		internal override ArrayList ValidateInternal(bool reportWarnings)
		{
			SeparatorList separators = CreateTempSeparators();
			ArrayList errors = new ArrayList();
			// An element not modified by the user is validated as input; once modified, it is
			// validated as output.
			DoValidate(separators, errors, reportWarnings, CreateErrorPosition(), !this.UserModified);

			return errors;
		}

		internal override string DoSetEncodedValue(string value, InputErrorCollection inputErrors)
		{
			// The composite is cleared first, because ParseStream appends to the existing field
			// list.
			SetEmpty();

			StringParserStream stream = new StringParserStream (value);
			ParseStream(stream, inputErrors, new ParseResult(), CreateErrorPosition());
			return stream.GetToEOF();
		}

		private ErrorPosition CreateErrorPosition()
		{
			ErrorPosition errorPosition = new ErrorPosition();
			errorPosition.SetFieldIndexes(this);
			return errorPosition;
		}

		internal override void RemoveInputErrors(InputErrorCollection inputErrors)
		{
			inputErrors.RemoveErrors(this);
			foreach (InternalElement elt in fields)
			{
				if (elt != null)
				{
					elt.RemoveInputErrors(inputErrors);
				}
			}
		}

		internal override void ClearPath()
		{
			// The cached path must be cleared through the whole subtree whenever an element moves,
			// because each child caches its own path from its parent's.
			this.m_path = null;
			foreach (InternalElement elt in fields)
			{
				if (elt != null)
				{
					elt.ClearPath();
				}
			}
		}

		internal override StringBuilder GetPath(StringBuilder path)
		{
			// The path is built once from the parent chain and then cached. It becomes stale if
			// the parent or Name changes before ClearPath is called.
			if (this.m_path == null)
			{
				// This requires a parent, so it cannot be used on a detached clone.
				parentElement.GetPath(path);
				if (path.Length > 0)
				{
					path.Append ("/");
				}
				path.Append(Name);
				this.m_path = path.ToString();
			}
			else
			{
				path.Append(m_path);
			}
			return path;
		}
	}
}

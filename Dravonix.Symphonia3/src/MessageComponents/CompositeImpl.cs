using System;
using System.Collections;
using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.MetaElements;
using Dravonix.Symphonia3.Parser;
using Dravonix.Utils;
using System.IO;
using System.Runtime.Serialization;

namespace Dravonix.Symphonia3.MessageComponents
{
	/// <summary>
	/// Composite class implementation.
	/// </summary>
	[Serializable]
	internal sealed class CompositeImpl : FieldBase, IFieldContainer, IElementContainer
	{
		private CompositeDefn compositeDefn;
		internal FieldBase[] messageElements;
		private SeparatorDefn.SeparatorType parentSeparator;
		private SeparatorDefn.SeparatorType separatorType;
		
		private System.Text.StringBuilder numericalPath;
		private Hashtable mapTypeFields;
		private SeparatorList m_separators;

		///////////  IFieldContainer implementation  /////////////////
		/// Methods and Properties defined by IFieldContainer
		/// that are utilized by FieldBase are defined immediately below.

		/// <summary>
		/// Property specifying the input separators this internal element.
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

				// Also change separators for children
				for (int i = 0; i < messageElements.Length; i++)
				{
					if (messageElements[i] != null)
						messageElements[i].Separators = value;
				}
			}
		}

		/// <summary>
		/// Gets or sets the value of this element. (i.e. the user-friendly version of the data) 
		/// </summary>
		public override string Value
		{
			get
			{
				if (compositeDefn.NumFields == 1)
					return GetElementAt(0).Value;
				else
					return base.Value;
			}
			set
			{
				if (compositeDefn.NumFields == 1)
				{
					GetElementAt(0).Value = value;
					TypeFieldChanged(-1, -1, false);
				}
				else
					base.Value = value;
			}
		}

		/// <summary>
		/// Sets the value of this element using data from the value of a primitive binary field (usually bit streams).
		/// 
		/// This method can only be called on an element representing a primitive binary field.  If you call it
		/// on any other type of element, this method will throw an exception.
		/// </summary>
		/// <param name="binValue"> byte array containing new data</param>
		/// <exception cref="System.InvalidOperationException">
		/// The element is not a primitive binary field or a custom data type based on a primative binary type.
		/// </exception>
		public override void SetBinaryValue(byte[] binValue)
		{
			if (compositeDefn.NumFields == 1)
			{
				GetElementAt(0).SetBinaryValue(binValue);
			}
			else
			{
				throw new System.InvalidOperationException("setValue(byte[]) can only be called on primitive binary fields");
			}
		}
		
		public override string GetEncodedValue()
		{
			return GetEncodedValueInternal(false);
		}

		/// <summary>
		/// Gets the raw value of element.
		/// </summary>
		internal override string RawValue
		{
			get
			{
				if (compositeDefn.NumFields == 1)
				{
					return ((InternalElement)GetElementAt(0)).RawValue;
				}
				return GetEncodedValueInternal(true);
			}
		}

		/// <summary>
		/// Gets the name of this element.
		/// </summary>
		/// <returns>Returns the name of this element.</returns>
		public override string Name
		{
			get { return FieldDefn.name; }
		}

		/// <summary>
		/// Gets the node type of this element.
		/// </summary>
		/// <returns>Returns the node type of this element.</returns>
		public override ElementNodeType NodeType
		{
			get { return ElementNodeType.Composite; }
		}

		/// <summary>
		/// Returns whether this element has a violating Null.
		/// </summary>
		public override bool IsNull
		{
			get
			{
				if (messageElements[0] == null || !messageElements[0].IsNull)
					return false;
				for (int i = 1; i < compositeDefn.NumFields; i++)
				{
					if (messageElements[i] != null && !messageElements[i].IsNull)
						return false;
				}
				return true;
			}
		}

		/// <summary>
		/// Returns whether this element has no fields present.
		/// </summary>
		public override bool IsEmpty
		{
			get
			{
				for (int i = 0; i < compositeDefn.NumFields; i++)
				{
					if (messageElements[i] != null && !messageElements[i].IsEmpty)
						return false;
				}
				return true;
			}
		}

		/// <summary>
		/// Returns whether this element has any fields present.
		/// </summary>
		public override bool IsPresent
		{
			get { return !IsEmpty; }
		}

		/// <summary>
		/// Return the number of direct children which are logically present that this element has.
		/// </summary>
		/// <returns>Returns number of direct children which are part of this element.</returns>
		public override int Count
		{
			get { return compositeDefn.NumFields; }
		}

		/// <summary>
		/// Gets meta-information about this field.
		/// </summary>
		/// <returns>Returns metainformation for this field.</returns>
		public override IMetaData MetaData
		{
			get
			{
				FieldBaseData fieldBaseData = FieldData;
				if (fieldBaseData.meta == null)
				{
					MetaData fieldMeta = FieldDefn.MetaData;

					if (!FieldDefn.hasInstances && FieldDefn.FieldType.Composite == FieldDefn.fieldType)
					{
						// if the field has no versions we can initialized the meta data from the field meta element
						//    because both elements are the same in this situation
						fieldBaseData.meta = fieldMeta;
					}
					else
					{
						// if this field has versions, create the meta data and fill it in.
						fieldBaseData.meta = new MetaData();
						fieldBaseData.meta.SetType(fieldMeta.Type);
						fieldBaseData.meta.SetName(FieldDefn.name);
						fieldBaseData.meta.SetNumChildren(compositeDefn.NumFields);
						fieldBaseData.meta.SetMinLength(MinLength);
						fieldBaseData.meta.SetMaxLength(MaxLength);
						fieldBaseData.meta.SetMinRepeat(1);
						fieldBaseData.meta.SetMaxRepeat(1);
						fieldBaseData.meta.SetRequired(Required);
						fieldBaseData.meta.SetHidden(Hidden);
						fieldBaseData.meta.SetChoiceGroup(false);
						fieldBaseData.meta.SetDataType(fieldMeta.DataType);
						if (FieldDefn.DataType.Variable == FieldDefn.dataType)
						{
							MVFieldImpl copyMeta = ((MVFieldImpl)fieldMeta.MetaElement).GetDuplicate();
							((MVFieldImpl)copyMeta).InitVariableField(VariableFieldInfo);
							fieldBaseData.meta.SetMetaElement(copyMeta);
						}
						else
						{
							IntList versionIndexes = FieldIndexes;
							MetaData segmentMeta = (MetaData)segment.MetaData;
							IMVSegment segMV = (IMVSegment)segmentMeta.MetaElement;
							try 
							{
								IMVComposite mvField = null;
								int indexCount = versionIndexes.Count;
								for (int i = 0; i < indexCount; i++)
								{
									if (mvField == null)
									{
										mvField = segMV.Fields[versionIndexes[i]].Composite;
									}
									else
									{
										mvField = mvField.Fields[versionIndexes[i]].Composite;
									}
									if (i == indexCount - 1)
									{
										fieldBaseData.meta.SetMetaElement(mvField);
									}
								}
							}
							catch (ArgumentException)
							{
							}
							catch (System.InvalidOperationException)
							{
							}
						}
					}
				}
				return fieldBaseData.meta;
			}
		}

		internal override void SetMessage(MessageDefn message)
		{
			for (int i = 0; i < compositeDefn.NumFields; i++)
			{
				if (messageElements[i] != null)
				{
					messageElements[i].SetMessage(message);
				}
			}
		}
		//////////////////////  IMessageElement comforming methods /////////////////////

		/// <summary>
		/// Returns the value of this element as an array of bytes
		/// </summary>
		/// <exception cref="System.InvalidOperationException">
		/// The element is not a primitive binary field or a custom data type based on a primative binary type.
		/// </exception>
		/// <returns>Returns the value of this element as an array of bytes.</returns>
		public override byte[] GetBinaryValue()
		{
			throw new InvalidOperationException("getBinaryValue() can only be called on primitive binary fields");
		}

		/// <summary>
		/// Function which retrieves the Composite for this element.
		/// </summary>
		private CompositeDefn ActualComposite
		{
			get
			{
				if (FieldDefn.FieldType.Composite == FieldDefn.fieldType)
				{
					return FieldDefn.composite;
				}
				else if (FieldDefn.DataType.Variable == FieldDefn.dataType)
				{
					return VariableFieldInfo.CompositeType;
				}
				return null;
			}
		}

		/// <summary>
		/// The following method is only used for validation.
		/// Method returns the message set definition.
		/// </summary>
		internal override MessageSetDefn MessageSetDefn
		{
			get { return FieldDefn.msgset; }
		}

		/// <summary>
		/// Returns all of the non-empty children, which are the direct descendats of this element.
		/// </summary>
		public InternalElement[] Children
		{
			get { return messageElements; }
		}

		/// <summary>
		/// Returns list of all field definitions in this composite.
		/// </summary>
		public FieldDefn[] Fields { get { return compositeDefn.Fields; } }
		

		/// <summary>
		/// Class constructor.
		/// </summary>
		/// <param name="messageDefn"> Message definition.</param>
		/// <param name="fieldDefn">    Field definition.</param>
		/// <param name="separators">   Input separators for this element.</param>
		/// <param name="parentSeparator"> Parent's separator enumeration constant for this element.</param>
		/// <param name="parentElement"> Parent element for this element</param>
		/// <param name="index">        Index within composite.
		/// Index for the components of the composite
		/// are "stored" for this element.
		/// This index information is used for telling a sub-element
		/// where it stands relative to the other
		/// subelements</param>
		internal CompositeImpl(MessageDefn messageDefn, FieldDefn fieldDefn, SeparatorList separators, SeparatorDefn.SeparatorType parentSeparator,
			InternalElement parentElement, int index, VariableFieldImplInfo varFldInfo = null) : 
		base(parentElement, index, fieldDefn, varFldInfo)
		{
			m_separators = separators;
			compositeDefn = ActualComposite;
			messageElements = new FieldBase[compositeDefn.NumFields];
			this.parentSeparator = parentSeparator;
			// This is the separator that delimits the composite's members, one step inside the
			// parent separator. Children are built with it as their parent separator.
			separatorType = separators.NextStep(parentSeparator,
				compositeDefn.Separator);
			mapTypeFields = null;

			if (compositeDefn.HasVariableFields)
			{
				for (int i = 0; i < compositeDefn.NumFields; i++)
				{			
					if (FieldDefn.DataType.Variable == compositeDefn.getField(i).dataType)
					{
						if (mapTypeFields == null)
						{
							mapTypeFields = new Hashtable();
						}

						// Record the member index under its type field index. This marks the type
						// field so that changes to it reach TypeFieldChanged. The flag is written
						// on the shared CompositeDefn, so every instance of the definition sees
						// it.
						int nTypeFldIndex = compositeDefn.getField(i).variableField.TypeFieldIndex;
						mapTypeFields[nTypeFldIndex] = i;
						compositeDefn.getField(nTypeFldIndex).TypeFieldOfVariableField = true;

						// A type field that comes after its variable field means the type is not
						// yet known when the variable member is parsed. The flag records that case
						// on the definition.
						if (nTypeFldIndex > i)
						{
							compositeDefn.getField(i).HasTypeFieldAfterVariableField = true;
						}
					}
				}
			}
		}

		/// <summary>
		/// Special alternative constructor for deserialization (serializable classes only)
		/// </summary>
		private CompositeImpl(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
			try
			{
				// The type map is written only when it is non-null, so a stream without "typemap"
				// leaves it null.
				mapTypeFields = (Hashtable)info.GetValue("typemap", typeof(Hashtable));
			}
			catch(SerializationException)
			{ }
			
			parentSeparator = (SeparatorDefn.SeparatorType)info.GetInt32("parentSep");
			separatorType = (SeparatorDefn.SeparatorType)info.GetInt32("sep");
			
			// read in all message elements
			int nCount = info.GetInt32("count");
			messageElements = new FieldBase[nCount];
			// Members that were null were not written. Their "Fld" entries are missing, the
			// SerializationException is swallowed, and those slots stay null.
			for (int i=0; i<nCount; i++)
			{
				try 
				{
					messageElements[i] = (FieldBase)info.GetValue("Fld"+i, typeof(FieldBase));
				}
				catch(SerializationException)
				{}
			}
		}

		/// <summary>
		/// Special serializer method (serializable classes only)
		/// </summary>
		[System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.Demand, SerializationFormatter=true)]
		public override void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			base.GetObjectData(info, context);
			if (mapTypeFields != null)
			{
				info.AddValue("typemap", mapTypeFields);
			}

			info.AddValue("parentSep", (int)parentSeparator);
			info.AddValue("sep", (int)separatorType);
			// Save all message elements
			info.AddValue("count", messageElements.Length);
			for (int i=0;i<messageElements.Length;i++)
			{
				if (messageElements[i]!=null)
				{
					info.AddValue("Fld"+i, messageElements[i]);
				}
			}			
		}

		#region Internal Methods

		/// <summary>
		///  After a GTS document loaded up, improve this element by providing updated reference information.
		///  Input sent here is coming from the parent.
		///  Note: The composite info (instead of the info based on the passed index) should
		///  be used if the field definition is not based on any version rules.
		///  Since versions are not supported in a composite there is no need to handle this case
		/// </summary>
		/// <param name="warehouse">parent to this element</param>
		/// <param name="fieldDefn">the field definition</param>
		/// <param name="parent">       the parent GTS element of this composite</param>
		/// <param name="index">        the ordinal position.</param>
		internal override void PostLoadUpdate(MessageWarehouseDefn warehouse, FieldDefn fieldDefn, InternalElement parent, int index)
		{
			// compositeDefn has to be set from the new definition before the children are updated,
			// because each child receives compositeDefn.Fields[i].
			base.PostLoadUpdate(warehouse, fieldDefn, parent, index);
			// Needs to be updated before SeparateMssgCompositeFields() is called!
			if (FieldDefn.FieldType.Composite == fieldDefn.fieldType)
				compositeDefn = fieldDefn.composite;
			else
				compositeDefn = VariableFieldInfo.CompositeType;

			// Need to transfer current separators
			m_separators = parent.Separators;
			
			// Also change index references for all subelements
			for (int i = 0; i < messageElements.Length; i++)
			{
				if (null != messageElements[i])
				{
					messageElements[i].PostLoadUpdate(warehouse, compositeDefn.Fields[i], this, i);
				}
			}
		}

		/// <summary>
		/// Determines if a field is required
		/// </summary>
		/// <param name="index">Index of field in a list</param>
		/// <returns></returns>
		private bool IsFieldRequired(int index)
		{
			if (compositeDefn.getField(index).hasInstances)
			{
				// As the composite of a segment cannot have versioning
				// we must handle it differently
				if ( segment.MessageItem == null )
				{
					return compositeDefn.getField(index).Required;
				}

				// Depending on the type fields, this composite may or may not be the correct one so we must
				// resort to checking the default value
				if(segment.MessageItem.instances.isVariableTypeField(InstanceValues.m_lstIndexes, 0))
				{
					return compositeDefn.getField(index).Required;
				}

				bool bRequired = segment.MessageItem.instances.isRequired(InstanceValues.m_lstIndexes, index, 0);

				return bRequired;
			}
			return compositeDefn.getField(index).Required;
		}


		/// <summary>
		/// Determines if a field has a default value
		/// </summary>
		/// <param name="nIndex">index of field in a list</param>
		/// <returns></returns>
		private bool HasFieldDefaultValue(int nIndex)
		{
			if (compositeDefn.getField(nIndex).hasInstances)
			{
				// If the item is already in the message, we don't need to determine
				// if any defaults for a composite or message etc
				if (messageElements[nIndex] != null)
				{
					return messageElements[nIndex].DefaultValue.Length != 0;
				}

				if (segment.MessageItem != null)
				{
				return segment.MessageItem.instances.getDefaultValue(InstanceValues.m_lstIndexes, nIndex, 0).Length != 0;
				}
			}
			
			return compositeDefn.getField(nIndex).DefaultValue.Length != 0;
		}

		/// <summary>
		/// Gets an encoded representation of this element.
		/// </summary>
		/// <returns>
		/// An encoded representation of this element.
		/// </returns>
		internal string GetEncodedValueInternal(bool bUseRawValues)
		{
			// The encoding is built on temporary separators, so the separator state of the
			// document is not disturbed. The -1 segment count is just a placeholder for the ref
			// argument.
			SeparatorList tempSeps = CreateTempSeparators(segment.MessageDefn);
			tempSeps.ClearFlatwire();
			
			int segments = -1;
			ParseOutput(true, tempSeps, bUseRawValues, ref segments);
			return tempSeps.Flatwire;
		}


		/// <summary>
		/// This method parses this composite to a Separator list
		/// </summary>
		/// <param name="bCanNotOutputEverything">Parser option</param>
		/// <param name="separators">Separator for this List</param>
		/// <param name="bUseRawValues">bool flag if raw values should be used</param>
		/// <param name="nSegCount">number of segments in the list</param>
		/// <returns></returns>
		internal override bool ParseOutput(bool bCanNotOutputEverything, SeparatorList separators, 
			bool bUseRawValues, ref int nSegCount)
		{
			// Output a null if only option and don't worry about if this item is optional
			if ((IsNull) && separators.IsDefined(SeparatorDefn.SeparatorType.Null))
			{
				separators.AppendData(separators.GetValue(SeparatorDefn.SeparatorType.Null));
				return true;
			}

			// Fixed-width composites, fixed separators, or missing separators with full output
			// requested all make every member be written, because positions cannot be recovered
			// otherwise.
			bool bOutputOptionalDataMembers = compositeDefn.FixedWidth;

			if ((!separators.IsDefined() && !bCanNotOutputEverything) || separators.IsFixed())
			{
				bOutputOptionalDataMembers = true;
			}

			// Should this field output its optional subelements? Default to Turn off (don't output
			// default values)
			bool bOutputDefaultValuesForOptFlds = FieldDefn.msgset.warehouse.OutputDefaultValuesForOptionalFields;
			
			// An optional, empty composite writes nothing, unless defaults are forced or every
			// member has to be written.
			if ((!bOutputDefaultValuesForOptFlds) && 
				(!Required) && (IsEmpty) && (!bOutputOptionalDataMembers))
			{
				return false;
			}

			// Find the start point for things to parse out
			int iFirstFldWithData = -1;
			int iLastFldToOutput = -1;
			
			if (bOutputOptionalDataMembers)
			{
				iFirstFldWithData = iLastFldToOutput = compositeDefn.NumFields - 1;
			}
			else
			{
				// Look backwards and find the last field with data in it
				for (int i = compositeDefn.NumFields - 1; i >= 0; i--)
				{
					if ((messageElements[i] != null && !messageElements[i].IsEmpty)||
						(bOutputDefaultValuesForOptFlds && HasFieldDefaultValue(i)))
					{
						iFirstFldWithData = i;
						iLastFldToOutput = i;
						break;
					}
					if (-1 == iLastFldToOutput && IsFieldRequired(i))
					{
						iLastFldToOutput = i;
					}
				}
			}

			// When there is no data, a composite that acts as a message type member still writes
			// the type tag. Setting iLastFldToOutput to -1 then skips the member loop, and the
			// terminator is still written below.
			if (-1 == iFirstFldWithData)
			{
				// When raw values are used, an empty composite writes nothing at all.
				if (bUseRawValues)
				{
					return false;
				}

			    // If we got all the way down here and they're no required fields, and the type field is empty too,
				// then nothing to put in this separator.
				String encodedTypeField = GetMessageTypeFieldActualTag(segment.MessageDefn, separators);
				bool bIsMessageTypeMember = !(null == encodedTypeField || encodedTypeField.Length == 0);
				if (bIsMessageTypeMember)
				{
					separators.SetValueRequired(true);
					// Step in for this composite
					separators.StepIn(separatorType,
						compositeDefn.SeparatorString,
						compositeDefn.FixedWidth);
					
					separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Initiator);
					separators.AppendData(encodedTypeField);
					iLastFldToOutput = -1;
				}
				else if (-1 == iLastFldToOutput)
				{
					return false;
				}
			}

			// Output each of the fields in the composite
			if (-1 != iLastFldToOutput)
			{
				// only add separators for a composite element if it has at least one
				// subelement with data
				bool bRequiredSeps = separators.SetValueRequired(true);
				// Step in for this composite
				separators.StepIn(separatorType, compositeDefn.SeparatorString, compositeDefn.FixedWidth);
				
				// Determine if should adapt to current separators
				bool bAdaptToCurSeps = false;
				if ((!separators.IsDefined()) || (separators.IsFixed()))
				{
					bAdaptToCurSeps = true;
				}

				separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Initiator);

				// If will be no separators to mark off data, then need to output
				// everything in this composite to augment this.
				bCanNotOutputEverything = (!bOutputOptionalDataMembers ? true : bCanNotOutputEverything);
				// Don't do anything until we get through the code that deals with
				//   field presence indicators.
				bool bSubFldParseOptions = false;

				string fieldPresenceString = null;
				if (compositeDefn.HasFieldPresenceIndicators)
				{
					if (compositeDefn.FieldPresenceSeparator != SeparatorDefn.SeparatorType.String)
					{
						fieldPresenceString = separators.GetValue(compositeDefn.FieldPresenceSeparator);
					}
					else
					{
						fieldPresenceString = compositeDefn.FieldPresenceString;
					}
				}

				// lastIndicatorNull tracks whether the member separator should go before the next
				// member. A presence indicator that is left out suppresses it.
				bool lastIndicatorNull = true;

				for (int i = 0; i <= iLastFldToOutput; i++)
				{
					// Don't bother outputting the multiple separator if the last field didn't output anything.
					if (lastIndicatorNull && i != 0)
						separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Multiple);

					// Only the last written member inherits the caller's trimming option. Earlier
					// members are written with bSubFldParseOptions set to false.
					if (i == iLastFldToOutput)
					{
						// Rule 2 & 3
						bSubFldParseOptions = bCanNotOutputEverything;
					}
					
					FieldDefn curFieldDefn = compositeDefn.getField(i);
					
					if (compositeDefn.HasFieldPresenceIndicators &&
						curFieldDefn.ExpectsPresenceIndicator)
					{
						bool bFieldPresenceIndicator = true;

						// Rule 1: Determine if field should be reported or not
						if ((messageElements[i] == null) || (messageElements[i].IsEmpty))
						{
							// Look forward.  If all remaining fields are optional and empty, don't report
							// the Field Presence Indicator
							int j;
							for (j = i + 1; j <= iLastFldToOutput; j++)
							{
								if (!compositeDefn.getField(j).ExpectsPresenceIndicator)
								{
									bFieldPresenceIndicator = false;
									break;
								}
								if ((messageElements[j] != null) && (!messageElements[j].IsEmpty))
								{
									break;
								}
							}
							// If no fields were reported, don't report field presence indicator
							if (j > iLastFldToOutput)
							{
								bFieldPresenceIndicator = false;
							}
						}
	
						if (bFieldPresenceIndicator)
						{
							separators.AppendData(fieldPresenceString);
							lastIndicatorNull = true;
							// May be unnecessary, but should clean up anyway
							if ((messageElements[i] == null)||
								(messageElements[i].IsEmpty))
							{
								continue;
							}
						}
						else
						{
							lastIndicatorNull = false;
							continue;
						}
					}
					else
					{
						lastIndicatorNull = true;
					}

					bool isRequired = IsFieldRequired(i);
					// A separator is required only for required members, and only when the
					// composite itself requires separators.
					separators.SetValueRequired((!isRequired ? false : bRequiredSeps));
					if (null != messageElements[i])
					{
						messageElements[i].ParseOutput(bSubFldParseOptions, separators, bUseRawValues, ref nSegCount);
					}
					// If the composite disappeared, add a new one only if it is required (or when forced)
					else if (bOutputDefaultValuesForOptFlds || isRequired || bAdaptToCurSeps)
					{
						if (!bUseRawValues)
						{
							switch (curFieldDefn.fieldType)
							{
								case FieldDefn.FieldType.Basic:
									if (curFieldDefn.CustomArrayVariableType)
									{
										InternalElement newElement = CreateCustomElement(i);
										newElement.ParseOutput(bSubFldParseOptions, separators, false, ref nSegCount);
										break;
									}
									FieldImpl newChildElement = new FieldImpl(segment.MessageDefn, curFieldDefn,
										separatorType, this, i, null);
									newChildElement.ParseOutput(bSubFldParseOptions, separators, false, ref nSegCount);
									break;
								case FieldDefn.FieldType.Composite:
									CompositeImpl newChildElement2 = new CompositeImpl(segment.MessageDefn, curFieldDefn,
										separators, separatorType, this, i, null);
									newChildElement2.ParseOutput(bSubFldParseOptions, separators, false, ref nSegCount);
									break;
							}
						}
					}
				}

				// If we don't trim segments, then ensure that all of the unspecified composite fields are empty.
				if (!FieldDefn.msgset.trimSegments)
				{
					iLastFldToOutput++;
					for (; iLastFldToOutput < compositeDefn.NumFields; iLastFldToOutput++)
					{
						separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Multiple);
					}
				}
			}
			// The terminator and StepOut also run when iLastFldToOutput is -1. This matches the
			// StepIn done for a message type member.
			separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Terminator);
			separators.StepOut();
			return true;
		}

		/// <summary>
		/// Sets the encoded value of this element.
		/// </summary>
		/// <param name="encodedValue">An encoded version of this element.</param>
		/// <returns>A string containing any errors</returns>
		public override string SetEncodedValue(string encodedValue)
		{
			UserModified = true;
			// The composite is cleared before any parsing. Null or empty input leaves it empty and
			// is returned unchanged.
			SetEmpty();
			if ((null != encodedValue) && (encodedValue.Length != 0))
			{
				m_separators.ParseInit(true, true);

				MessageDefn msgDefn = this.segment.MessageDefn;
				if (null != msgDefn)
				{
					// Segments before this one are marked as processed, so separator resolution
					// during parsing matches this segment's place in the message.
					SetPreceedingSegmentsAsProcessed(m_separators, msgDefn.messageSet,
						this.segment.SegmentDefn,
						this.segmentDescendantIndex);
				}
				else
				{
					SetPreceedingSegmentsAsProcessed(m_separators,
						this.segment.SegmentDefn.MessageSet,
						this.segment.SegmentDefn,
						this.segmentDescendantIndex);
				}
				StringParserStream sStrm = new StringParserStream(encodedValue);
				InputErrorCollection inputErrors = new InputErrorCollection();
				ParseStream(sStrm, inputErrors, new ParseResult(), CreateErrorPosition());
				m_separators.ParseComplete();
				// The unparsed rest of the input is returned to the caller.
				return sStrm.GetToEOF();
			}
			return encodedValue;
		}

		internal override System.Text.StringBuilder GetPath(System.Text.StringBuilder path)
		{
			path.Append(Path);
			return path;
		}

		/// <summary>
		/// This method retrieves the instance path of this element
		/// </summary>
		/// <param name="sPath">A reference to a StringBuilder</param>
		/// <returns></returns>
		protected internal override bool GetFieldPathInternal(System.Text.StringBuilder sPath)
		{
			// Prefix parent's path
			parentElement.GetPath(sPath);

			if(parentElement.NodeType == ElementNodeType.Repeating)
			{
				sPath.Append("[");
				// Indexes below 100 are appended as characters to avoid formatting strings.
				// Example: index 42 appends '4' and then '2'.
				if(index < 10)
					sPath.Append((char)( '0'+index));
				else if(index < 100)
				{
					sPath.Append((char)('0'+(index /10)));
					sPath.Append((char)('0'+(index %10)));
				}
				else sPath.Append(index);
				sPath.Append("]");
			}
			else
			{
				// Add path divider if needed
				if(sPath.Length > 0) {
					sPath.Append("/");
				}
 
				// Append own name
				sPath.Append(Name);
			}
			return true;
		}

		/// <summary>
		/// Sets the value of this field to be 'null'.
		/// </summary>
		public override void SetNull()
		{
			SetEmpty();
			GetElementAt(0).SetNull();
			UserModified = true;
			// SetEmpty runs first and then creates member 0 as null through GetElementAt, so
			// IsNull becomes true.
			TypeFieldChanged(-1, -1, true);
		}

		/// <summary>
		/// Removes all subelements under this element.
		/// </summary>
		public override void SetEmpty()
		{
			// deletes each member in the composite containter. 
			for (int i = 0; i < compositeDefn.NumFields; i++)
			{
				if (null != messageElements[i])
					messageElements[i] = null;
			}
			UserModified = true;
			TypeFieldChanged(-1, -1, true);
		}

		/// <summary>
		/// Creates a deep copy of this element.
		/// </summary>
		/// <returns>Returns a deep copy of this element.</returns>
		public override Object Clone()
		{
			// Variable field info is copied so the clone can change type without affecting the
			// original.
			VariableFieldImplInfo clonedVarFldInfo = VariableFieldInfo;
			if (null != clonedVarFldInfo)
			{
				clonedVarFldInfo = new VariableFieldImplInfo(clonedVarFldInfo);
			}
			// Create new attached segment
			CompositeImpl newComposite = new CompositeImpl(segment.MessageDefn, FieldDefn, 
				m_separators, parentSeparator, parentElement, index, clonedVarFldInfo);
			// Duplicate new composite's messageElements array
			for (int i = 0; i < compositeDefn.NumFields; i++)
			{
				if (null != messageElements[i])
				{
					newComposite.messageElements[i] = (FieldBase)messageElements[i].Clone(newComposite);
				}
			}
			return newComposite;
		}

		/// <summary>
		/// Overriden method to create a clone of this element and parent the cloned element
		/// with a new parent.
		/// </summary>
		/// <param name="parent">The new parent of the cloned element</param>
		/// <returns>The cloned element</returns>
		internal override InternalElement Clone(InternalElement parent)
		{
			VariableFieldImplInfo clonedVarFldInfo = VariableFieldInfo;
			if (null != clonedVarFldInfo)
			{
				clonedVarFldInfo = new VariableFieldImplInfo(clonedVarFldInfo);
			}
			// Create new attached segment
			CompositeImpl newComposite = new CompositeImpl(segment.MessageDefn, FieldDefn, 
				parent.Separators, parentSeparator, parent, index, clonedVarFldInfo);
			// Duplicate new composite's messageElements array
			for (int i = 0; i < compositeDefn.NumFields; i++)
			{
				if (null != messageElements[i])
				{
					newComposite.messageElements[i] = (FieldBase)messageElements[i].Clone(newComposite);
				}
			}
			return newComposite;
		}

		/// <summary>
		/// Returns a sorted list of validation errors which represents validation
		/// errors present in this element any of its children.
		/// </summary>
		/// <param name="reportWarnings">Indicates whether or not warning should be reported.</param>
		/// <returns>Returns an ArrayList of validation errors in this element.</returns>
		internal override System.Collections.ArrayList ValidateInternal(bool reportWarnings) 
		{
			SeparatorList tempSeparators = CreateTempSeparators(segment.MessageDefn);
			ArrayList errs = new ArrayList();

			ErrorPosition pos = CreateErrorPosition();
			this.DoValidate(tempSeparators, errs, reportWarnings, pos, !UserModified);

			return errs;
		}

		private ErrorPosition CreateErrorPosition()
		{
			ErrorPosition pos = new ErrorPosition(this.segment.SegmentDefn.Tag, this.segment.SegmentNumber);
			pos.SetFieldIndexes(this);
			return pos;
		}

		/// <summary>
		/// Performs the actual validation and adds validation errors as needed to the list.
		/// </summary>
		/// <param name="separators">Input separators used for validation.</param>
		/// <param name="errs">Array to add validation errors to.</param>
		/// <param name="reportWarnings">Indicates whether or not to report
		/// warnings as errors.</param>
		/// <param name="errorPosition">The error position of this composite</param>	/// 
		/// <param name="bInput">Specifies whether the validation is being done on input data or not.</param>
		internal override void DoValidate(SeparatorList separators, ArrayList errs, bool reportWarnings, ErrorPosition errorPosition,
			bool bInput)
		{
			// Can't do anything with an element that is definitely null
			if (IsNull)
				return;

			// Grab all of the insides
			for (int i = 0; i < compositeDefn.NumFields; i++)
			{
				errorPosition.PushIndex(i + 1);

				// Validate the sub message element if present.
				if (null != messageElements[i])
				{
					// Required members, and members with data, are validated fully. Empty optional
					// members only have their situational condition checked.
					if(IsFieldRequired(i) || !messageElements[i].IsEmpty)
					{
						messageElements[i].DoValidate(separators, errs, reportWarnings, errorPosition, bInput);
					}
					else
					{
						ValidateFieldSituationalRule(i, separators, errs, reportWarnings, errorPosition);
					}
				}
				else
				{
					// Violation of mandatory rule, just ignore, because "Required" validation takes care of this.
					if (IsFieldRequired(i))
					{
						// Create a blank one and iterate it. Had to move this down here to make sure
						// that all of the elements were created. When there was a violating null in 
						// a blank composite, it would throw a violating elements error because it didn't
						// create the child elements.
						FieldDefn curFieldDefn = compositeDefn.getField(i);
						switch (curFieldDefn.fieldType)
						{
							case FieldDefn.FieldType.Basic:
								if (curFieldDefn.CustomArrayVariableType)
								{
									InternalElement newElement;
									newElement = CreateCustomElement(i);
									newElement.DoValidate(separators, errs, reportWarnings, errorPosition, bInput);
									break;
								}
								FieldImpl newChildElement = new FieldImpl(segment.MessageDefn, curFieldDefn,
									separatorType, this, i, null);
								newChildElement.DoValidate(separators, errs, reportWarnings, errorPosition, bInput);
								break;
							case FieldDefn.FieldType.Composite:
								CompositeImpl newChildElement2 = new CompositeImpl(segment.MessageDefn, curFieldDefn,
									m_separators, separatorType, this, i, null);
								newChildElement2.DoValidate(separators, errs, reportWarnings, errorPosition, bInput);
								break;
							default:
								break;
						}
					}
					else
					{
						if (segment.MessageItem != null)
						{
							ValidateFieldSituationalRule(i, separators, errs, reportWarnings, errorPosition);
						}
					}
				}
				errorPosition.PopIndex();
			}

			string strFlatwire = null;

			// For the ever so slight increase in performance, do not perform
			// these calculations if there is no need to
			if (Required || MinLength != 0 || MaxLength != 0)
			{
				// Convert into encoded form to do validation
				separators.ClearFlatwire();
				int dummyCount = 0;
				this.ParseOutput(true, separators, false, ref dummyCount);
				strFlatwire = separators.Flatwire;

				if ((strFlatwire.Length == 0) && (Required))
				{
					ErrorSeverity errSeverity = separators.GetValidErrSettingErrType(ErrorCode.RequiredFieldMissingError);
					if ((ErrorSeverity.Error == errSeverity) ||
						((ErrorSeverity.Warning == errSeverity) && reportWarnings))
					{
						errorPosition.Path = Path;
						errorPosition.NumericalPath = NumericalPath;
						errs.Add(new ValidationError(errorPosition, "Required field missing",
							ErrorCode.RequiredFieldMissingError, errSeverity));
					}
				}
				// Length check considering constraints.
				else
				{
					int strflatwireLength = strFlatwire.Length;
					// When separators are not counted in the length, the length is the sum of the
					// encoded lengths of the members. GetElementAt creates any member that is
					// missing.
					if (!FieldDefn.msgset.includeSeparatorsInLength)
					{
						strflatwireLength = 0;
						for (int j = 0; j < compositeDefn.NumFields; j++)
						{
							strflatwireLength += GetElementAt(j).GetEncodedValue().Length;
						}
					}

					if (strflatwireLength < MinLength)
					{
						ErrorSeverity errSeverity = separators.GetValidErrSettingErrType(ErrorCode.FieldTooShortError);
						if ((ErrorSeverity.Error == errSeverity) ||
							((ErrorSeverity.Warning == errSeverity) && reportWarnings))
						{
							errorPosition.Path = Path;
							errorPosition.NumericalPath = NumericalPath;
							errs.Add(new ValidationError(errorPosition,
								"Field too short: " + strflatwireLength + " < " + MinLength,
								ErrorCode.FieldTooShortError, errSeverity));
						}
					}
					else if (MaxLength > 0 && strflatwireLength > MaxLength)
					{
						ErrorSeverity errSeverity = separators.GetValidErrSettingErrType(ErrorCode.FieldTooLongError);
						if ((ErrorSeverity.Error == errSeverity) ||
							((ErrorSeverity.Warning == errSeverity) && reportWarnings))
						{
							errorPosition.Path = Path;
							errorPosition.NumericalPath = NumericalPath;
							errs.Add(new ValidationError(errorPosition,
								"Field too long: " + strflatwireLength + " > " + MaxLength,
								ErrorCode.FieldTooLongError, errSeverity));
						}
					}
				}
			}

			if (strFlatwire == null)
			{
				// Convert into encoded form to do HR01 validation
				separators.ClearFlatwire();
				int tempCount = 0;
				this.ParseOutput(true, separators, false, ref tempCount);
				strFlatwire = separators.Flatwire;
			}

			if ((strFlatwire.Length > 0) && Hidden)
			{
				ErrorSeverity errSeverity = separators.GetValidErrSettingErrType(ErrorCode.HiddenFieldUsedError);
				if ((ErrorSeverity.Error == errSeverity) ||
					((ErrorSeverity.Warning == errSeverity) && reportWarnings))
				{
					errorPosition.Path = Path;
					errorPosition.NumericalPath = NumericalPath;
					errs.Add(new ValidationError(errorPosition,
						"Hidden field used",
						ErrorCode.HiddenFieldUsedError, errSeverity));
				}
			}
		}

		/// <summary>
		/// Validates the field situation rule
		/// </summary>
		/// <param name="index">index of field in list</param>
		/// <param name="separators">separator characters</param>
		/// <param name="errors">list of errors</param>
		/// <param name="reportWarnings">report all warnings flag</param>
		/// <param name="errorPosition">Error Position of the field</param>
		private void ValidateFieldSituationalRule(int index, SeparatorList separators, ArrayList errors, bool reportWarnings, ErrorPosition errorPosition)
		{
			if (!compositeDefn.getField(index).hasInstances)
			{
				return;
			}

			BooleanExpression bexp = GetCondition(index);
			if (bexp != null)
			{
				// cheat and create the field so evaluate does not throw an exception
				bool bElementCreated = false;
				InternalElement messageElement = messageElements[index];
				if (messageElement == null)
				{
					messageElement = GetElementAtInternal(index);
					bElementCreated = true;
				}

				try
				{
					if (bexp.evaluate(messageElement))
					{
						ErrorSeverity errSeverity = separators.GetValidErrSettingErrType(ErrorCode.SituationalRuleError);
						if ((ErrorSeverity.Error == errSeverity) ||
							((ErrorSeverity.Warning == errSeverity) && reportWarnings))
						{
							errorPosition.Path = Path + "/" + compositeDefn.Fields[index].name;
							errorPosition.NumericalPath = index.ToString();

							errors.Add(new ValidationError(errorPosition,
								"Situational rule violated",
								ErrorCode.SituationalRuleError, errSeverity));
						}
					}
				}
				finally
				{
					// remove the messageElement we created just for validation. 
					// this should help with the serialization of a document later on.
					if (bElementCreated == true)
					{
						messageElements[index] = null;
					}
				}
			}
		}

		private BooleanExpression GetCondition(int index)
		{
			// The index is appended to the shared index list only for this lookup. The finally
			// block removes it, so the list stays as it was for later callers.
			IntList list = InstanceValues.m_lstIndexes;

			list.AddTail(index);
			try
			{
				return segment.MessageItem.instances.getCondition(list, 0);
			}
			finally
			{
				list.RemoveTail();
			}
		}

		/// <summary>
		/// Returns the element at the specified position.
		/// </summary>
		/// <param name="index">The position of the element to get.</param>
		/// <returns>The Message element at the specified position.</returns>
		/// <exception cref="ArgumentOutOfRangeException">
		/// Index is less than zero or out of range.
		/// </exception>
		public override IMessageElement GetElementAt(int index)
		{
			if (index < 0)
			{ 
				throw new ArgumentOutOfRangeException("index", index, "index " + index + " is less than zero");
			}

			if (index >= messageElements.Length)
			{
				throw new ArgumentOutOfRangeException("index", index, "index " + index + " is too high");
			}

			FieldDefn curFldDef = compositeDefn.getField(index);
			if (null == messageElements[index])
			{			
				FieldBase newElement = null;
				switch (curFldDef.fieldType)
				{
					case FieldDefn.FieldType.Basic:
						if (curFldDef.CustomArrayVariableType)
						{
							newElement = CreateCustomElement(index);							
							break;
						}
						newElement = new FieldImpl(segment.MessageDefn, curFldDef,
							separatorType, this, index, null);
						break;
					case FieldDefn.FieldType.Composite:
						newElement = new CompositeImpl(segment.MessageDefn, curFldDef,
							m_separators, separatorType, this, index, null);
						break;
					default:
						break;
				}
				// Creating a missing child here gives it a place in the composite. A read through
				// GetElementAt can therefore make the composite non-null, even though the new
				// child may be empty.
				messageElements[index] = newElement;
			}
			// remove the object and try to create it again.
			// check the type field of the variable field to determine if we need to remove and recreate
			else if (FieldDefn.DataType.Variable == curFldDef.dataType)
			{
				VariableFieldImplInfo varFldInfo = messageElements[index].VariableFieldInfo;
				// The stored variable member is rebuilt when the value of its type field has
				// changed. As a result, GetElementAt(index) can return a different object than an
				// earlier call did, and any data in the old object is dropped.
				IMessageElement typeField = this.messageElements[varFldInfo.VariableFieldDefn.TypeFieldIndex];
				if (varFldInfo.IsTypeChanged(typeField.Value))
				{
					messageElements[index] = null;
					messageElements[index] = CreateCustomElement(index);
					this.ErrorsModified = true;
				}
			}

			return messageElements[index];
		}

		/// <summary>
		/// Returns the element at the specified path.
		/// </summary>
		/// <param name="path">
		/// The path of the element to return.
		/// </param>
		/// <returns>
		/// The element at the specified path.
		/// </returns>
		public override IMessageElement GetElementAt(String path)
		{
			if (null == path)
				throw new System.ArgumentNullException("path", "path is null");

			// If empty path passed in...
			if (path.Length == 0)
				return this;

			String subPath;
			String suffPath = "";
			// Search for first forward slash in the path
			int slashIndex = StringUtils.FindFirstOf(path, "./");
			// The path splits at the first '.' or '/'. Example: "A/B" is split into "A" and "B".
			// Names are compared without regard to case, and the parent token moves up one level.
			if (slashIndex == -1)
				subPath = path;
			// If it is not found then the path is contains one element and we pass the path directly to the child
			else
			{
				subPath = path.Substring(0, slashIndex);
				suffPath = path.Substring(slashIndex + 1);
			}

			// Separate out first component
			if (parentElement != null)
			{
				if (subPath.ToUpper().Equals(InternalElement.strParent.ToUpper()))
				{
					if (suffPath.Length > 0)
						return parentElement.GetElementAt(suffPath);
					else
						return parentElement;
				}
			}
			for (int i = 0; i < compositeDefn.NumFields; i++)
			{
				if (subPath.ToUpper().Equals(compositeDefn.getField(i).name.ToUpper()))
				{
					if (suffPath.Length == 0)
						// Return the field
						return this.GetElementAt(i);
					else
					{
						try
						{
							// Descend to underlying elements
							return this.GetElementAt(i).GetElementAt(suffPath);
						}
						catch (System.InvalidOperationException ioe)
						{
							throw new System.ArgumentException("Path contains too many components: " + path, "path", ioe);
						}
					}
				}
			}
			// If got here it is an error
			throw new System.ArgumentException("Child " + subPath + " was not found in composite " + compositeDefn.Name);
		}

		/// <summary>
		/// Return an list of all elements that match the spec.  This list is not a shallowcopy.
		/// </summary>
		/// <param name="spec">Specification for the elements that should be added to the collection</param>
		/// <returns>List of Elements</returns>
		public override IList GetElementCollection(String spec)
		{
			String subPath;
			String suffPath = "";
			// Search for first forward slash in the path
			int slashIndex = StringUtils.FindFirstOf(spec, "./");
			if (slashIndex == -1)
				subPath = spec;
			// If it is not found then the path is contains one element and we pass the path directly to the child
			else
			{
				subPath = spec.Substring(0, slashIndex);
				suffPath = spec.Substring(slashIndex + 1);
			}

			ElementCollection list = new ElementCollection();

			// "*" matches every member that exists. Unlike the indexed GetElementAt, members that
			// were never created are not added.
			if (subPath.Equals("*"))
			{
				for (int i = 0; i < compositeDefn.NumFields; i++)
				{
					if (messageElements[i] != null)
					{
						if (suffPath.Length == 0)
						{
							// Return the field
							list.Add(GetElementAt(i));
						}
						else if (!GetElementAt(i).IsEmpty || IsFieldRequired(i))
						{
							// Descend to underlying elements
							list.Add(this.GetElementAt(i).GetElementCollection(suffPath));
						}
					}
				}
				return list;
			}

			for (int i = 0; i < compositeDefn.NumFields; i++)
			{
				if (subPath.ToUpper().Equals(compositeDefn.getField(i).name.ToUpper()))
				{
					if (messageElements[i] != null)
					{
						if (suffPath.Length == 0)
						{
							// Return the field
							list.Add(this.GetElementAt(i));
						}
						else if (!GetElementAt(i).IsEmpty || IsFieldRequired(i))
						{
							// Descend to underlying elements
							list.Add(this.GetElementAt(i).GetElementCollection(suffPath));
						}
					}
					return list;
				}
			}
			// If got here it is an error
			throw new System.ArgumentException("Child " + subPath + " not found in composite " + compositeDefn.Name);
		}

		/// <summary>
		/// Remove existing element from position specified.
		/// </summary>
		/// <param name="index">The position of the element.</param>
		public override void RemoveElementAt(int index)
		{
			throw new System.InvalidOperationException("removeElementAt() can only be called on repeating items");
		}

		/// <summary>
		/// Remove all elements that exist in this element.
		/// </summary>
		public override void RemoveAllElements()
		{
			throw new System.InvalidOperationException("removeAllElements() can only be called on repeating items");
		}

		/// <summary>
		/// Appends a new element that has a MessageType of the string specified. 
		/// </summary>
		/// <param name="messageType">Message type of the field.</param>
		/// <returns>The element that was appended if successful, null if not.</returns>
		public override IMessageElement AppendElement(string messageType)
		{
			throw new System.InvalidOperationException("appendElement() can only be called on repeating items");
		}

		/// <summary>
		/// Appends a new element.
		/// </summary>
		/// <returns>The element that was appended if successful, null if not.</returns>
		public override IMessageElement AppendElement()
		{
			throw new System.InvalidOperationException("appendElement() can only be called on repeating items");
		}
		#endregion
		
		#region ModelElement implementation

		/// <summary>
		/// Attach's a segment to this element.
		/// This element will proceed to attach the segment to one of its (or 
		/// one of its children's) message item.
		/// </summary>
		/// <param name="segment">Segment of data to be attached</param>
		/// <param name="index">The information to be used to determine how this segment
		/// should be attached to this element's message item.
		/// This is not the best way to do this, or to keep track of this information, but
		/// we really don't care.</param>
		/// <param name="inputErrors">For tracking invalid input information</param>
		/// <returns>True if the segment was attached</returns>
		internal override bool AttachSegment(SegmentImplBase segment, int index, InputErrorCollection inputErrors)
		{
			throw new System.InvalidOperationException("Internal error");
		}

		/// <summary>
		/// If not attached to a message definition, this element will return false.
		/// But if this element is attached to a message definition, then this element
		/// will be checked to determine if required.
		/// </summary>
		/// <param name="list">List of indices</param>
		/// <param name="start">zero-based index to first indicator to start with</param>
		/// <returns>True if this element (or one of its designated children) is required.</returns>
		internal override bool IsRequired(IntList list, int start)
		{
			throw new System.InvalidOperationException("Internal error");
		}

		/// <summary>
		/// Some elements do not include/allow default values if they 
		/// are part of a repeating element.
		/// </summary>
		/// <param name="child">zero-based index to the specified child</param>
		/// <returns>True if the child specified is an element under a repeating group</returns>
		internal override bool IsChildRepeating(int child) 
		{
			// A child counts as repeating whenever its maxRepeat is not 1, including values meant
			// as unbounded.
			return (compositeDefn.getField(child).maxRepeat != 1);
		}

		/// <summary>
		/// Parse an EDI message into data elements which make up this element, and any descendant elements.
		/// </summary>
		/// <param name="stream">Character input stream of EDI data.</param>
		/// <param name="inputErrors">Error list to add errors to.</param>
		/// <param name="res">Parse result passed on to quoted composite children.</param>
		/// <param name="errorPosition">Indicates the position of these errors.</param>
		/// <returns>True if values were successfuly set for this element.</returns>
		internal override bool ParseStream(IParserStream stream, InputErrorCollection inputErrors,
			ParseResult res, ErrorPosition errorPosition)
		{
			// Decide if should attempt to put anything in this composite
			bool bAttemptToParse = true;
			// Keeps track of whether any characters were read in from input.
			bool anyDataRead = false;

			// Key for this composite - indicates where to move to 
			// in the separator list to get the separators for this
			// composite
			m_separators.StepIn(separatorType, compositeDefn.SeparatorString,
				compositeDefn.FixedWidth);

			bool bIsDefined = m_separators.IsDefined();

			// Get composite separator (to chomp off separator which might be left in
			// the stream by one of the composite's children)
			string compSep = m_separators.GetValue();
			
			// Default to processing extra components in a composite field
			bool bIgnoreExtraCompnts = FieldDefn.msgset.ignoreExtraComponents;

			// Used below to not call stream.GetToEOF() if unnec.
			int numSeps = 1;
			// numSeps is only counted here. Nothing else in this method reads it.
			if (segment.SegmentDefn.HasFieldPresenceIndicators)
				numSeps++;

			string fieldPresenceString = null;
			if (compositeDefn.HasFieldPresenceIndicators)
			{
				// A composite with presence indicators steps in one more level for the indicator
				// separator. The matching StepOut is after the loop.
				m_separators.StepIn(compositeDefn.FieldPresenceSeparator,
					compositeDefn.FieldPresenceString, compositeDefn.FixedWidth);
				numSeps++;
				if (compositeDefn.FieldPresenceSeparator != SeparatorDefn.SeparatorType.String)
				{
					fieldPresenceString = m_separators.GetValue(compositeDefn.FieldPresenceSeparator);
				}
				else
				{
					fieldPresenceString = compositeDefn.FieldPresenceString;
				}
			}

			bool bLastFieldHadData = false;
			ParseResult parseResult = new ParseResult();

			// In order to look for unnecessary separators at the end of composites,
			//   we need to keep track of the last separator we see.
			SeparatorDefn.SeparatorType lastSubSepType = SeparatorDefn.SeparatorType.NotSpecified;
			for (int i = 0; i < compositeDefn.NumFields; i++)
			{
				if (stream.IsEOF)
				{
					break;
				}

				try 
				{

				errorPosition.PushIndex(i + 1);

				// Get the definition info on the current field.
				FieldDefn curFieldDef = compositeDefn.getField(i);

				// Determine if we should chomp off the next field presence indicator
				//   (this is the only codepath out of this routine that looks at the stream
				if ((compositeDefn.HasFieldPresenceIndicators) &&
					(curFieldDef.ExpectsPresenceIndicator))
				{
					// When the field presence indicator is missing, the member is absent and is
					// skipped. `continue` still runs the finally block, so the index pushed onto
					// the error position is popped.
					if (!stream.SkipOverString(fieldPresenceString))
					{
						continue;
					}
					anyDataRead = true;
				}

				String strTemp = null;

				// A check needs to be performed if this composite is a custom array/variable element, and,
				// should use the custom message element to parse rather than inserting data here.
				if (curFieldDef.CustomArrayVariableType)
				{
					CustomParseStream(stream, inputErrors, i, bIgnoreExtraCompnts, ref bLastFieldHadData, errorPosition);
				}
				else
				{
					bool bDoneParsing = false;

					// Get the next block of input stream
					if (curFieldDef.fieldType == FieldDefn.FieldType.Composite)
					{
						// Composites are can parse out all of their quotes.
						if (!m_separators.OnStack(separatorType))
						{
							if (curFieldDef.MaxLength == 0)
							{
								// Put stream directly in composite (pass through mode)
								bLastFieldHadData = ((InternalElement)GetElementAt(i)).ParseStream(
									stream, inputErrors, parseResult, errorPosition);
								bDoneParsing = true;
							}
							else
							{
								strTemp = m_separators.GetToFirstSeparator(stream,
									curFieldDef.MaxLength, false, false, out lastSubSepType, null);
							}
						}
						else if (curFieldDef.composite.HasQuotedStrings)
						{
							bLastFieldHadData = ((InternalElement)GetElementAt(i)).ParseStream(
								stream, inputErrors, res, errorPosition);
							bDoneParsing = true;
						}
						else
						{
							strTemp = m_separators.GetToFirstSeparator(stream, 0, false, false,
								out lastSubSepType, null);
						}
					}
					else
					{
						FieldDefn.DataType primFldDataType = curFieldDef.dataType;
						if (FieldDefn.DataType.Custom == primFldDataType)
						{
							primFldDataType = curFieldDef.primitiveType.BaseType;
						}

						if (primFldDataType == FieldDefn.DataType.Binary)
						{
							int bytesToRead = 0;

							// Get the referenced length field.
							for (int j = 0; j < i; j++)
							{
								if (compositeDefn.getField(j).name.ToUpper().Equals(curFieldDef.LengthField.ToUpper())
									&& messageElements[j] != null)
								{
									bytesToRead = Int32.Parse(messageElements[j].Value);
								}
							}

							if (bytesToRead > 0)
							{
								strTemp = stream.GetStringLen(bytesToRead);
							}
						}
						else if (!m_separators.OnStack(separatorType))
						{
							strTemp = m_separators.GetToFirstSeparator(stream,
								curFieldDef.MaxLength,
								true, bIgnoreExtraCompnts, out lastSubSepType, null);
						}
						else if (FieldDefn.DataType.QuotedString == primFldDataType)
						{
							strTemp = m_separators.GetToFirstSeparatorForQuotedString(stream, 0,
								true, bIgnoreExtraCompnts, out lastSubSepType, null);
						}
						else
						{
							strTemp = m_separators.GetToFirstSeparator(stream, 0,
								true, bIgnoreExtraCompnts, out lastSubSepType, null);
						}
					}

					// Put this back in the stream and stuff it back in - some stuff may require extra processing
					if (!bDoneParsing)
					{
						if ((null != strTemp) && (strTemp.Length > 0))
						{
							IMessageElement newElement = GetElementAt(i);

							// Feed data to field or composite
							StringParserStream sStreamTemp = new StringParserStream(strTemp);
							((InternalElement)newElement).ParseStream(sStreamTemp,
								inputErrors, parseResult, errorPosition);
							bLastFieldHadData = true;
						}
						else
						{
							bLastFieldHadData = false;
						}
					}
				}
				// Check for extra data
				if (bIsDefined)
				{
					// Check for extra data
					string extraDataStr = m_separators.GetToFirstSeparator(stream,
						0, false, false, out lastSubSepType, null);
					if ((extraDataStr != null) && (extraDataStr.Length > 0))
					{
						ErrorSeverity errSeverity = Separators.GetValidErrSettingErrType(ErrorCode.FieldExtraDataError);
						if ((ErrorSeverity.Error == errSeverity) ||
							((ErrorSeverity.Warning == errSeverity) && bAttemptToParse))
						{
							errorPosition.Path = this.Path
								+ "/" + compositeDefn.getField(i).name;
							errorPosition.NumericalPath = "";

							inputErrors.AddError(this,
								new ValidationError(errorPosition,
								"Extra data found after field: " + extraDataStr,
								ErrorCode.FieldExtraDataError, errSeverity));
						}
					}

					// Data may have been X12 and may not know about qualifier wrapped stuff
					if (bLastFieldHadData)
					{
						anyDataRead = true;
					}
					
					// The last separator read belongs to this composite, either directly or as a
					// CRLF that stands in for it. That separator is consumed here so the next
					// member starts clean. When CRLF replaces the separator, SkipLongString also
					// takes the trailing "\r\n".
					if ((lastSubSepType == this.separatorType) ||
						((SeparatorDefn.SeparatorType.CRLF == lastSubSepType) &&
						(m_separators.CrlfReplaceSeparator == this.separatorType)))
					{
						if (m_separators.CrlfReplaceSeparator != this.separatorType)
						{
							if (stream.SkipOverString(compSep))
								anyDataRead = true;
						}
						// chomp off extra CRLF
						else if (stream.SkipLongString(compSep, "\r\n"))
						{
							anyDataRead = true;
						}

						// When the composite's own separator is marked Interactive or Partial in
						// the message set, a trailing separator does not count as data, so the
						// unnecessary-separators check below can still fire.
						if (((FieldDefn.msgset.separators[(int)(this.separatorType)].Type &
							(SeparatorDefn.SeparatorUsage.Interactive | SeparatorDefn.SeparatorUsage.Partial)) != 0))
						{
							bLastFieldHadData = false;
						}
					}
				}
				// This code is needed for usage indicator parsing.
				else if (bLastFieldHadData)
				{
					anyDataRead = true;
				}

				// Break out if we start to read past the end of our immediate environment.
				if (m_separators.StartsWithOuterSeparator(stream))
				{
					break;
				}
				} finally
				{
					errorPosition.PopIndex();
				}
			}
		

			// Put this in for dearling with things like DAP24, where there are invalid number of
			// separators at the end of a composite.
			if (!bLastFieldHadData &&
				Separators.GetValidErrSettingErrType(ErrorCode.UnnecessarySeparatorsFoundAtEndOfCompositeError)
				!= ErrorSeverity.Ignore)
			{
				errorPosition.Path = errorPosition.NumericalPath = "";
				inputErrors.AddError(this,
					new ValidationError(errorPosition, "Unnecessary separators found at end of composite",
					ErrorCode.UnnecessarySeparatorsFoundAtEndOfCompositeError, 
					m_separators.GetValidErrSettingErrType(ErrorCode.UnnecessarySeparatorsFoundAtEndOfCompositeError)));
			}

			// The field presence StepIn above must be paired with this StepOut, and it has to come
			// before the composite's own StepOut, because the separator stack is last in, first
			// out.
			if (compositeDefn.HasFieldPresenceIndicators)
			{
				m_separators.StepOut();
			}
			
			// Step out the current composite element
			m_separators.StepOut();

			// After parsing, if the first member came in as a null and no later member holds data,
			// the whole composite is turned into a null through SetNull, so that IsNull and
			// ParseOutput treat it as one null value rather than as a composite with a null first
			// member.
			if ((messageElements[0] != null) && (messageElements[0].IsNull))
			{
				int index = 1;
				for (; index < compositeDefn.NumFields; index++)
				{
					if ((messageElements[index] != null) &&
						(!messageElements[index].IsEmpty))
					{
						break;
					}
				}
				if (index == compositeDefn.NumFields)
				{
					this.SetNull();
				}
			}


			// Check for extra data if this is not a subfield of a composite field.
			if ((MaxLength != 0) || (m_separators.OnStack(parentSeparator)))
			{
				if (!compositeDefn.HasQuotedStrings)
				{
					string extraDataStr = stream.GetToEOF();
					if (!bIgnoreExtraCompnts && extraDataStr.Length > 0)
					{
						ErrorSeverity errSeverity = Separators.GetValidErrSettingErrType(ErrorCode.CompositeExtraDataError);
						if ((ErrorSeverity.Error == errSeverity) ||
							((ErrorSeverity.Warning == errSeverity) && bAttemptToParse))
						{
							inputErrors.AddError(this,
								new ValidationError("", "Extra data found at end of composite: " + extraDataStr,
								ErrorCode.CompositeExtraDataError, errSeverity));
						}
					}
					// I changed this on 23 Sep 2000 to flag any data left in stream as data read.
					//   This sometimes messes up parsing.  I changed it to resemble Symphonia 2.0.
					//   This is to make the DLA17 Interop test pass.  Check Performance ramifications
					//   if you are ever on this code.
					if ((null != extraDataStr) && (extraDataStr.Length != 0))
					{
						anyDataRead = true;
					}
				}
			}

			// The type-field notification runs only after all members are parsed, so variable
			// members are matched against the final type field values.
			TypeFieldChanged(-1, -1, false);
			return anyDataRead;
		}
		
		/// <summary>
		/// This method attempts to parse a basic sub field of the composite element
		/// which uses the ParseOutStringToFirstSeparator
		/// </summary>
		/// <param name="stream">IParserStream to utilize</param>
		/// <param name="inputErrors">Error list to utilize</param>
		/// <param name="index">index of field in composite to parse</param>
		/// <param name="ignoreExtraComponents">global flag to ignore extra components in the element</param>
		/// <param name="bLastFieldHadData">flag to set if this call finds data</param>
		/// <param name="errorPosition">error position for proper error reporting.</param>
		private void CustomParseStream(IParserStream stream, InputErrorCollection inputErrors,
			int index, bool ignoreExtraComponents, ref bool bLastFieldHadData, ErrorPosition errorPosition)
		{
			String strTemp = "";

			FieldDefn fieldDef = compositeDefn.getField(index);
			FieldBase element = (FieldBase)GetElementAt(index);

			// If this is a custom quoted field, have it do the parsing, otherwise, BAD THINGS HAPPEN
			if (element is ArrayFieldImpl)
			{
				ArrayType arrayType = ((ArrayFieldImpl)element).ArrayType;
				if ((arrayType.DataType == FieldDefn.DataType.QuotedString) ||
					((arrayType.DataType == FieldDefn.DataType.Custom) &&
					(arrayType.PrimitiveType.BaseType == FieldDefn.DataType.QuotedString)))
				{
					bLastFieldHadData = element.ParseStream(stream, inputErrors, new ParseResult(), errorPosition);
					return;
				}
			}

			SeparatorDefn.SeparatorType lastSubSepType;
			if ((element is ArrayFieldImpl) || (element is CustomFieldImpl))
			{
				// Single field versions will be popped off the stack.
				// Versions with a specified array terminator will not.
				bool bWasStackModified = ModifySeparatorStackForParsing(fieldDef, element);
				// When an array is at the end of a composite and its parent's separator is the array's separator
				//   then parse to EOF, because only one composite separator will be there, not an array one
				//   and
				// the only possible things to terminate with a composite level separator are: the EOF, outer-level separators,
				//   and
				// and a Sym3 mechanism to tell the array to check the parent's separator - currently only being 
				//  an array of PrimitiveTypes, so this isn't that common
				bool bTryToParseEntireSubstream = false;
				PrimitiveType primTypeOfPassedInField = null;
				if (element is CustomFieldImpl)
				{
					primTypeOfPassedInField = ((CustomFieldImpl) element).PrimitiveType;
				}
				else if (index == (compositeDefn.NumFields -1) &&
					(separatorType == ((ArrayFieldImpl)element).ArrayType.Separator) && m_separators.OnStack(separatorType))
				{
					// For a last member that is an array using the composite's own separator, step
					// out temporarily so the array gets the rest of the substream. The StepIn
					// below restores the level, and it must run before RestoreSeparatorStack.
					m_separators.StepOut();
					bTryToParseEntireSubstream = true;
				}

				if (!bTryToParseEntireSubstream && !m_separators.OnStack(separatorType))
				{
					strTemp = m_separators.GetToFirstSeparator(stream, fieldDef.MaxLength, true, false, out lastSubSepType, primTypeOfPassedInField);
				}
				else if ((primTypeOfPassedInField != null) && 
					(primTypeOfPassedInField.BaseType == FieldDefn.DataType.QuotedString))
				{
					strTemp = m_separators.GetToFirstSeparatorForQuotedString(stream, 0, true, false, out lastSubSepType, primTypeOfPassedInField);
				}
				else
				{
					strTemp = m_separators.GetToFirstSeparator(stream, 0, true, false, out lastSubSepType, primTypeOfPassedInField);
				}

				if (bTryToParseEntireSubstream)
				{
					m_separators.StepIn(separatorType,
						compositeDefn.SeparatorString, compositeDefn.FixedWidth);
				}

				// If we had to modify the separator stack, restore it to its former state
				if (bWasStackModified)
					m_separators.RestoreSeparatorStack();
			}
			else if (element is CompositeImpl)
			{
				if (!m_separators.OnStack(separatorType))
				{
					strTemp = m_separators.GetToFirstSeparator(stream, fieldDef.MaxLength, false, false, out lastSubSepType, null);
				}
				else
				{
					strTemp = m_separators.GetToFirstSeparator(stream, 0, false, false, out lastSubSepType, null);
				}
			}
			else
			{
				FieldDefn.DataType primFldDataType = fieldDef.dataType;
				if (FieldDefn.DataType.Custom == primFldDataType)
				{
					primFldDataType = fieldDef.primitiveType.BaseType;
				}

				if (primFldDataType == FieldDefn.DataType.Binary)
				{
					// Added ability (1/9/01) to use a member as the length
					int bytesToRead = 0;

					// Get the referenced length field. 
					for (int i = 0; i < index; i++)
					{
						// Case sensitive?!?!?
						if (compositeDefn.getField(i).name.ToUpper().Equals(fieldDef.LengthField.ToUpper())
							&& messageElements[i] != null)
						{
							bytesToRead = Int32.Parse(messageElements[i].Value);
						}
					}

					if (bytesToRead > 0)
					{
						// Flag that you don't know where this string to get is becomes to just get it from stream
						strTemp = stream.GetStringLen(bytesToRead);
					}
				}
				// Stop on next separator unless this is a Qd String
				// or a quoted string parsing to EOL is specified.
				else if (!m_separators.OnStack(separatorType))
				{
					strTemp = m_separators.GetToFirstSeparator(stream, fieldDef.MaxLength, true, ignoreExtraComponents, out lastSubSepType, null);
				}
				else if ((primFldDataType == FieldDefn.DataType.QuotedString))
				{
					strTemp = m_separators.GetToFirstSeparatorForQuotedString(stream, 0, true, ignoreExtraComponents, out lastSubSepType, null);
				}
				else
				{
					// Parse out the entire composite here (default behavior)
					strTemp = m_separators.GetToFirstSeparator(stream, 0, true, ignoreExtraComponents, out lastSubSepType, null);
				}
			}

			if ((null != strTemp) && (strTemp.Length > 0))
			{
				StringParserStream sStreamTemp = new StringParserStream(strTemp);

				element.ParseStream(sStreamTemp, inputErrors, new ParseResult(), errorPosition);
				bLastFieldHadData = true;
			}
			else
			{
				// When no text was found, the child created by GetElementAt is removed again, so
				// an empty custom member leaves no element behind.
				messageElements[index] = null;
				bLastFieldHadData = false;
			}
		}

		/// <summary>
		/// This method retrieves the numerical path of this element
		/// </summary>
		/// <param name="path">A reference to a StringBuilder</param>
		/// <returns></returns>
		internal override System.Text.StringBuilder GetNumericalPath(System.Text.StringBuilder path)
		{
			if (null == numericalPath)
			{
				this.parentElement.GetNumericalPath(path);

				if(this.parentElement.NodeType == ElementNodeType.Repeating)
				{
					path.Append("[");
					if(index < 10)
						path.Append((char)( '0'+index));
					else if(index < 100)
					{
						path.Append((char)('0'+(index /10)));
						path.Append((char)('0'+(index %10)));
					}
					else path.Append(index);
					path.Append("]");
				}
				else
				{
					// Add path divider if needed
					if(path.Length > 0) {
						path.Append(".");
					}
 
					// Append own name
					path.Append(index+1);
				}
				// The numerical path is cached once it is built. ClearChildPaths clears the paths
				// of the children. Example: the third member under "1.2" becomes "1.2.3".
				this.numericalPath = new System.Text.StringBuilder(path.ToString());
			}
			else
			{
				path.Append(this.numericalPath);
			}
			return path;
		}

		/// <summary>
		/// This method is a helper method that would loop through all the
		/// messageElements to clear the path variable.
		/// </summary>
		protected internal override void ClearChildPaths()
		{
			for(int i = 0; i < compositeDefn.NumFields; i++)
				if(messageElements[i] != null)
					messageElements[i].ClearPath();
		}

		/// <summary>
		/// Method returns whether or not the specified element exists or not.
		/// </summary>
		/// <returns>Returns true if the element exists, false if not.</returns>
		internal override bool DoesElementCurrentlyExist(int nIndex)
		{
			return (messageElements[nIndex] != null);
		}

		/// <summary>
		/// Responsible for the actual creation of an element for this composite.  Handles
		/// the different case since a custom array/variable member may need to be added to the
		/// composite.
		/// </summary>
		/// <param name="index">index of field to create</param>
		/// <returns>A new message element that represents the field passed in.</returns>
		private FieldBase CreateCustomElement(int index)
		{
			FieldDefn fieldDef = compositeDefn.getField(index);
			// Pass back "by reference" any created VariableFieldImplInfo elements
			VariableFieldImplInfo[] arrFldInfo = new VariableFieldImplInfo[1];
			VariableTypeField fieldElement = GetCustomDataType(fieldDef, arrFldInfo);
			MessageDefn msgDefn = segment.MessageDefn;
			FieldBase retElement = null;
			switch (fieldElement)
			{
				case VariableTypeField.Basic:
					retElement = new FieldImpl(msgDefn, fieldDef,
						separatorType, this, index, arrFldInfo[0]);
					break;
				case VariableTypeField.Custom:
					retElement = new CustomFieldImpl(msgDefn, fieldDef,
						separatorType, this, index, arrFldInfo[0]);
					break;
				case VariableTypeField.Array:
					retElement = new ArrayFieldImpl(msgDefn, fieldDef,
						m_separators, separatorType, this, index, arrFldInfo[0]);
					break;
				case VariableTypeField.Composite:
					retElement = new CompositeImpl(msgDefn, fieldDef,
						m_separators, separatorType, this, index, arrFldInfo[0]);
					break;
				default:
					break;
			}
			return retElement;
		}

		/// <summary>
		/// Determines the type of VariableTypeField constant attached to the fieldDef.
		/// This was done to make the creation code a little bit cleaner.
		/// </summary>
		/// <param name="fieldDefn">FieldDefn to parse</param>
		/// <param name="varFldInfo">Receives the variable field information created for a variable field</param>
		/// <returns>Returns the VariableTypeField constant</returns>
		private VariableTypeField GetCustomDataType(FieldDefn fieldDefn, VariableFieldImplInfo[] varFldInfo)
		{
			VariableTypeField retFieldElement = VariableTypeField.Basic;
			// Set the default field type to default.  If any custom data types are called out, then
			//   modify this before returning.
			FieldDefn.DataType dataTypeToDetermineType = fieldDefn.dataType;
			if (FieldDefn.DataType.Variable == dataTypeToDetermineType)
			{
				// Variable fields were throwing off my typing scheme.  I'll just manaully do
				//   what FieldDefn.getType() would do on a regular PrimitiveType
				IMessageElement typeField =this.GetElementAt(fieldDefn.variableField.TypeFieldIndex);

				// Create a new copy of the variable field that knows what type it is (important for lists)
				varFldInfo[0] = new VariableFieldImplInfo(fieldDefn.variableField);
				retFieldElement = varFldInfo[0].DetermineFieldType(typeField.Value, fieldDefn.msgset);
			}
			else if (FieldDefn.DataType.Array == dataTypeToDetermineType)
			{
				retFieldElement = VariableTypeField.Array;
			}
			else if ((FieldDefn.DataType.Custom == dataTypeToDetermineType) &&
				(!fieldDefn.primitiveType.SimpleType))
			{
				// This could possible also be an array field (because of ipaths) so we need to check for that first
				retFieldElement = VariableTypeField.Custom;
			}
			return retFieldElement;
		}

		/// <summary>
		/// This method modifies the separator stack name.  This is necessary when parsing out
		/// FieldDefn.DataType.Array and FieldDefn.DataType.Custom to a primitive that has a base
		/// type of FieldDefn.DataType.QuotedString.
		/// </summary>
		/// <param name="fieldDefn">The fieldDef of the current field to check</param>
		/// <param name="element">FieldBase of the element to modify</param>
		/// <returns>true if the stack was actually modifided or false if it wasn't</returns>
		private bool ModifySeparatorStackForParsing(FieldDefn fieldDefn, FieldBase element)
		{
			PrimitiveType primTypeName = null;
			if (element is ArrayFieldImpl)
			{
				// This is the array of either the field def or the variable field impl def
				ArrayType arrFldDef = null;
				if (FieldDefn.DataType.Variable == fieldDefn.dataType)
				{
					arrFldDef = VariableFieldInfo.ArrayType;
				}
				else
				{
					arrFldDef = fieldDefn.arrayType;
				}
				
				if ((FieldDefn.DataType.Custom == arrFldDef.DataType) && (!arrFldDef.PrimitiveType.SimpleType))
				{
					primTypeName = arrFldDef.PrimitiveType;
				}
			}
			else if (FieldDefn.DataType.Variable == fieldDefn.dataType)
			{
				primTypeName = VariableFieldInfo.PrimitiveType;
			}
			else
			{
				primTypeName = fieldDefn.primitiveType;
			}

			if (null != primTypeName)
			{
				// Save the stack before PopSeparatorStack removes the separators this primitive
				// type allows. The caller must call RestoreSeparatorStack when it gets true back.
				this.m_separators.SaveSeparatorStack();

				// If this element is a primitive, then remove the QuotedString from the accepted separators of
				//   its parent.  
				this.m_separators.PopSeparatorStack(primTypeName.AllowedSeparators);
				return true;
			}
			return false;
		}

		/// <summary>
		/// Return value for userData. Key must exist in match a key declared
		/// at the message set level.
		/// </summary>
		/// <param name="key">Key which should find a matching 
		/// key that was defined at the message set
		/// level in the warehouse.</param>
		/// <returns>Returns the user data associated with the key from where
		/// this element is defined.</returns>
		public override string GetUserData(string key)
		{
			// This function uses a linear search with string compare. Not the most efficient, but this
			// should be OK, because it is not expected to be used during parsing.
			int nIndex = FieldDefn.msgset.warehouse.GetUserDataIndex(key);
			if (nIndex != -1)
			{
				// User Data for composite is already there
				if (compositeDefn.UserData != null)
				{
					// This throws ArgumentException when the key is unknown or has no value for
					// this composite, rather than returning null.
					string strReturnValue = (string)compositeDefn.UserData[nIndex];
					if (strReturnValue != null)
					{
						return strReturnValue;
					}
				}
			}
			throw new ArgumentException("No user data found for specified key '" + key + "'", "key");
		}

		/// <summary>
		/// Used to notify this conainter of a change to a type field.  This is used for variable fields.
		/// </summary>
		/// <param name="typeFieldIndex">Index of the type field</param>
		/// <param name="repeatIndex">The repeat of the composite.
		/// Always -1 in the composite mode since it doesn't support repeats.</param>
		/// <param name="deleted">Indicates that this type field was deleted.
		/// For example, if a field was being set empty, there would be no
		/// need to update the varibale field.</param>
		internal override void TypeFieldChanged(int typeFieldIndex, int repeatIndex, bool deleted)
		{
			// A composite that is itself the type field of a variable field in its parent forwards
			// the change, using its own index, so the parent can rebuild the dependent member.
			if (FieldDefn.TypeFieldOfVariableField && (typeFieldIndex == -1))
			{
				// Pass the buck up to the parent element for handling.
				this.parentElement.TypeFieldChanged(this.index, repeatIndex, deleted);
				return;
			}


			// Copy the value of a string in the element back to the message element vector so that
			// we don't change the structure of the document if only a temporary variable field is
			// allocated.
			if( typeFieldIndex != -1 && compositeDefn.getField( typeFieldIndex ).TypeFieldOfVariableField )
			{
				// mapTypeFields is filled only by the constructor, and only when the definition
				// has variable fields. It can also come back from serialization. When it is null,
				// this lookup throws.
				if( mapTypeFields.ContainsKey( typeFieldIndex ) )
				{
					// Get the index of the composite/repeating memeber
					int varFieldIndex = (int)mapTypeFields[typeFieldIndex];

					// Get the composite/repeating member
					FieldBase inElement = messageElements[varFieldIndex];

					if( inElement != null )
					{
						string saveValue = messageElements[varFieldIndex].Value;
					
						// First just remove the existing member
						messageElements[varFieldIndex] = null;

						// Now get the element which will recreate a temp member
						// The next call to get a element at the variable field, should create a new empty one
						// for use in the users program.  It should not copy the value that is in the string into
						// that new empty element
						if( saveValue.Length > 0 )
						{
							GetElementAt(varFieldIndex).Value = saveValue;
						}
					}

				}
				else
				{
					// Pass the buck up to the parent element for handling.
					this.parentElement.TypeFieldChanged(this.index, repeatIndex, deleted);
				}
			}
		}

		internal override void RemoveInputErrors(InputErrorCollection inputErrors)
		{
			inputErrors.RemoveErrors(this);

			for (int i = 0; i < compositeDefn.NumFields; i++)
			{
				if (messageElements[i] != null)
				{
					messageElements[i].RemoveInputErrors(inputErrors);
				}
			}
		}

		#endregion
	}
}

/*
 * Models one repeating field as an ordered list of child elements (basic, composite, custom or
 * array), one per repetition, all built from the same field definition. ParseStream cuts the input
 * into repetitions, using the repeat separator when one is defined or positional reads up to
 * maxRepeat otherwise, and hands each piece to a new child from AppendElement. ParseOutput writes
 * the children back into a SeparatorList buffer, adding null markers, defaults or padding as the
 * definition requires. DoValidate checks the repetition count and then validates each child. For
 * variable-typed fields the child class for each repetition is chosen from a type field in the
 * parent element, and type-field changes are passed up through TypeFieldChanged.
 */
using System;
using System.Collections;

using System.Security.Permissions;

using Dravonix.Utils;
using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.MetaElements;
using Dravonix.Symphonia3.Parser;
using Dravonix.Symphonia3.Generator;

namespace Dravonix.Symphonia3.MessageComponents
{
	/// <summary>
	/// Uses custom serialization: GetObjectData writes the parent separator, the child count and
	/// one "Fld" entry per non-null child, and the private constructor reads them back. Separators
	/// are not serialized, so PostLoadUpdate must run after loading.
	/// </summary>
	[Serializable]
	internal sealed class RepeatFieldImpl : FieldBase
	{
		/// <summary>
		/// One entry per repetition, in order; AppendElement gives each child its position as its
		/// index, and RemoveElementAt renumbers the children after a removal. Entries can be null
		/// after deserialization, which is why several loops skip nulls.
		/// </summary>
		private ArrayList fields;
		/// <summary>
		/// Stored as a byte and cast back to SeparatorDefn.SeparatorType whenever a child is built
		/// or the separator stack is tested.
		/// </summary>
		private byte parentSeparator;
		/// <summary>
		/// Separator list shared with the children; composite and array children receive this same
		/// instance when created.
		/// </summary>
		private SeparatorList m_separators;
		
		// INTERNAL
		internal override SeparatorList Separators
		{
			get {return m_separators;}
			// Pushes the new list down to every non-null child so the whole subtree reads and
			// writes with one separator list.
			set 
			{
				m_separators = value;
				foreach(FieldBase fld in fields)
					if (fld != null)
						fld.Separators = value;
			}
		}

		/// <summary>
		/// With instances, the default is looked up once from the message item using the stored
		/// instance indexes, then cached in InstValues with the DefaultValue flag set. Without a
		/// message item it returns the definition's default and sets no flag, so later calls retry
		/// the lookup.
		/// </summary>
		internal override string DefaultValue
		{
			get 
			{
				if (this.FieldDefn.hasInstances) 
				{
					InstValues instValues = this.InstanceValues;
					
					if ((instValues.m_flags & FieldInstancesControl.DataFlags.DefaultValue)==0) 
					{
						if (this.segment.MessageItem!=null) 
						{
							instValues.defaultValue = this.segment.MessageItem.instances.getDefaultValue(instValues.m_lstIndexes, 0);
							instValues.m_flags|= FieldInstancesControl.DataFlags.DefaultValue;
						} 
						else 
						{
							return this.FieldDefn.DefaultValue; 
						}
					}
					return instValues.defaultValue;
				}
				else 
				{
					return this.FieldDefn.DefaultValue;
				}
			}
		}
		
		/// <summary>
		/// A repeat has no value of its own, so binary access is rejected here just as in
		/// GetBinaryValue.
		/// </summary>
		public override void SetBinaryValue(byte[] binValue)
		{
			throw new InvalidOperationException("setValue(byte[]) can only be called on primitive binary fields");
		}

		
		/// <summary>
		/// Passes false, so the output may include defaults for empty fields and padding
		/// repetitions; RawValue passes true, which skips both.
		/// </summary>
		public override String GetEncodedValue()
		{
			return GetEncodedValueInternal(false);
		}

		// INTERNAL
		internal override String RawValue
		{
			get
			{
				return GetEncodedValueInternal(true);
			}
		}

		public override String Name
		{
			get {return FieldDefn.name;}
		}

		public override ElementNodeType NodeType
		{
			get {return ElementNodeType.Repeating;}
		}

		/// <summary>
		/// True only in the shape SetNull produces: exactly one repetition whose child is itself
		/// null. Zero repetitions is empty, not null.
		/// </summary>
		public override bool IsNull
		{
			get {return (fields.Count == 1) && (fields[0] != null) && ((FieldBase)fields[0]).IsNull;}
		}

		/// <summary>
		/// Null entries are ignored, so a list with no repetitions, or only empty or null entries,
		/// counts as empty.
		/// </summary>
		public override bool IsEmpty
		{
			get 
			{
				foreach(FieldBase fld in fields)
					if (fld !=null && !fld.IsEmpty)
						return false;
				return true;
			}
		}

		public override bool IsPresent
		{
			get 
			{
				return ! IsEmpty;
			}
		}

		public override int Count
		{
			get {return fields.Count;}
		}

		/// <summary>
		/// Built on first access and cached in FieldData.meta, so later changes to the definition
		/// are not reflected. The meta element starts as the definition's shared viewer and is then
		/// replaced by a more specific one when it can be found.
		/// </summary>
		public override IMetaData MetaData
		{
			get
			{
				FieldBaseData data = FieldData;
				if (data.meta == null)
				{
					data.meta = new MetaData();
					data.meta.SetName(FieldDefn.name);
					data.meta.SetNumChildren(0);
					data.meta.SetMinLength(MinLength);
					data.meta.SetMaxLength(MaxLength);
					data.meta.SetMinRepeat(FieldDefn.minRepeat);
					data.meta.SetMaxRepeat(FieldDefn.maxRepeat);
					data.meta.SetRequired(Required);
					data.meta.SetHidden(Hidden);
					data.meta.SetChoiceGroup(false);
					data.meta.SetMetaElement(FieldDefn.m_metaViewer);

					switch(FieldDefn.fieldType)
					{
						case FieldDefn.FieldType.Basic :
							data.meta.SetType(MetaType.Field);
							data.meta.SetDataType(FieldDefn.MetaDataType);
							break;
						case FieldDefn.FieldType.Composite :
							data.meta.SetType(MetaType.Composite);
							data.meta.SetDataType(DataType.Invalid);
							break;
					}

					if (FieldDefn.DataType.Variable == FieldDefn.dataType)
					{
						// The shared viewer is duplicated before InitVariableField so that this
						// field's variable type does not alter the definition's viewer used by
						// other instances.
						MVFieldImpl newMetaViewer = ((MVFieldImpl)FieldDefn.m_metaViewer).GetDuplicate();
						newMetaViewer.InitVariableField(VariableFieldInfo);
						data.meta.SetMetaElement(newMetaViewer);
					}
					else
					{
						// get the correct metadata segment from the segment's metaData
						IntList indexes = FieldIndexes;
						MetaData metaData = (MetaData)segment.MetaData;
						IMVSegment metaDataSeg = (IMVSegment)metaData.MetaElement;

						try
						{
							// Use the field indexes to search for the correct metadata
							IMVComposite composite = null;
							// Each index except the last selects a composite, and the last selects
							// the field. For example, indexes [2, 0] resolve to
							// metaDataSeg.Fields[2].Composite.Fields[0]. If a lookup throws one of
							// the two caught exceptions, the definition's viewer set above is
							// kept.
							int max = indexes.Count;
							for (int i=0;i<max;i++)
							{
								IMVField field = null;
								if (composite == null)
									field = metaDataSeg.Fields[indexes[i]];
								else
									field = composite.Fields[indexes[i]];
						
								if (i == max - 1)		
									data.meta.SetMetaElement(field);			
								else
									composite = field.Composite;
							}
						}
						catch (ArgumentException) {} // ignore
						catch (InvalidOperationException) {} // ignore
					}
				}
				return data.meta;
			}
		}

		/// <summary>
		/// Forwards the message definition to every non-null child; the repeat keeps no message
		/// reference of its own here.
		/// </summary>
		internal override void SetMessage(MessageDefn message)
		{
			foreach(FieldBase fld in fields)
				if (fld != null)
					fld.SetMessage(message);
		}

		public override byte[] GetBinaryValue()
		{
			throw new InvalidOperationException("getBinaryValue() can only be called on primitive binary fields");
		}

		internal override MessageSetDefn MessageSetDefn
		{
			get
			{
				return FieldDefn.msgset;
			}
		}

		/// <summary>
		/// For variable fields this reads the type field from parentElement for the first
		/// repetition, so the parent must already be able to answer GetElementAt for the type
		/// field's index.
		/// </summary>
		internal RepeatFieldImpl(MessageDefn messageDefn, FieldDefn fieldDefn, SeparatorList separators, 
			SeparatorDefn.SeparatorType parentSeparator, InternalElement parentElement, int index, VariableFieldImplInfo varFldInfo = null)
			: base(parentElement, index, fieldDefn, varFldInfo)
		{
			m_separators = separators;
			this.fields = new ArrayList();
			this.parentSeparator = (byte)parentSeparator;
			if (FieldDefn.DataType.Variable == fieldDefn.dataType)
				GetVariableType(0);
		}

		/// <summary>
		/// A missing "Fld" entry raises SerializationException and is stored as null, so each child
		/// keeps its original position. m_separators stays unset until PostLoadUpdate.
		/// </summary>
		private RepeatFieldImpl(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) :base(info, context)
		{
			parentSeparator = info.GetByte("parentSep");
			int count = info.GetInt32("count");
			fields = new ArrayList();
			for(int i = 0; i < count; i++)
			{
				try
				{
					FieldBase fld = (FieldBase)info.GetValue("Fld"+i, typeof(FieldBase));
					fields.Add(fld);
				}
				catch(System.Runtime.Serialization.SerializationException)
				{
					fields.Add(null);
				}
			}				
		}

        [SecurityPermissionAttribute(SecurityAction.Demand, SerializationFormatter=true)]
		public override void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
		{			
			base.GetObjectData(info, context);
			
			// Written under the key "parentSep", which the deserializing constructor also
			// reads; any change to one key must be matched in the other.
			info.AddValue("parentSep", parentSeparator);
			// The count includes null children, which are not written, so the reader rebuilds a
			// list of the same length with nulls in their places.
			info.AddValue("count", fields.Count);
			for(int i = 0;i < fields.Count ; i++)
			{
				FieldBase fld = (FieldBase)fields[i];
				if (fld != null)
					info.AddValue("Fld"+i, fld);
			}			
		}

		/// <summary>
		/// Run after deserialization. It takes the separators from the new parent and reattaches
		/// each non-null child with this repeat as its parent and its list position as its index.
		/// </summary>
		internal override void PostLoadUpdate(MessageWarehouseDefn warehouse, FieldDefn fieldDefn, InternalElement parent, int index)
		{
			base.PostLoadUpdate(warehouse, fieldDefn, parent, index);
			m_separators = parent.Separators;
			for (int i = 0; i < fields.Count; i++)
			{
				FieldBase fld = (FieldBase)fields[i];
				if (fld != null)
					fld.PostLoadUpdate(warehouse, fieldDefn, this, i);
			}
		}

		/// <summary>
		/// Output goes into the flatwire buffer of a temporary separator list, which is cleared
		/// first and returned as the string. The "cannot output everything" flag is true only when
		/// there is exactly one repetition.
		/// </summary>
		internal String GetEncodedValueInternal(bool bUseRawValues)
		{
			SeparatorList separators = CreateTempSeparators(segment.MessageDefn);
			separators.ClearFlatwire();
			int nSegCount = -1;
			ParseOutput((fields.Count == 1), separators, bUseRawValues, ref nSegCount);
			return separators.Flatwire;
		}

		/// <summary>
		/// Checks run in a fixed order: a null marker first, then a default for empty content, and
		/// only then the normal output with or without a repeat separator. An empty, non-required
		/// field falls through and writes its zero children normally.
		/// </summary>
		internal override bool ParseOutput(bool bCanNotOutputEverything, SeparatorList separators, bool bUseRawValues, ref int nSegCount)
		{
			// A null field writes only the null token and stops; without a defined null token it
			// is output like any other content.
			if (IsNull && separators.IsDefined(SeparatorDefn.SeparatorType.Null))
			{
				separators.AppendData(separators.GetValue(SeparatorDefn.SeparatorType.Null));
				return true;
			}
			else if (IsEmpty && !bUseRawValues)
			{
				// Emit default if required
				if (Required || FieldDefn.msgset.warehouse.OutputDefaultValuesForOptionalFields || (FieldDefn.msgset.warehouse.UseSyntaxRulesForSettingRequiredFlag && this.segment == this.parentElement && this.segment.HasSyntaxRuleRequiringField(index)))
				{
					// The return value is false when the default is empty, so the caller knows
					// nothing visible was written.
					string defValue = DefaultValue;
					separators.AppendData(defValue);
					return (defValue.Length != 0);
				}
			}

			// With a repeat separator, children A, B and C are written as the Initiator usage, A,
			// Multiple, B, Multiple, C, then the Terminator usage. With no children only the
			// initiator and terminator usages are appended.
			if (separators.IsDefined(SeparatorDefn.SeparatorType.Repeat))
			{
				separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Initiator, SeparatorDefn.SeparatorType.Repeat);
				// The caller's flag survives only if this repeat itself has a single repetition.
				bCanNotOutputEverything = bCanNotOutputEverything && (fields.Count == 1);
				for (int i=0; i<fields.Count; i++)
				{
					if (i!=0) separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Multiple, SeparatorDefn.SeparatorType.Repeat);
					((FieldBase)fields[i]).ParseOutput(bCanNotOutputEverything, separators, bUseRawValues, ref nSegCount);
				}
				separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Terminator, SeparatorDefn.SeparatorType.Repeat);
				return true;
			}
			else
			{
				// Without a repeat separator the output is positional. Children beyond maxRepeat
				// are not written, and missing ones are padded. For example, with maxRepeat 3 and
				// one child, child 0 is written and then the blank element twice.
				int nCount = Math.Min(fields.Count, FieldDefn.maxRepeat);
				// First write out the components we have in existance
				for (int i=0; i<nCount; i++)
				{
					((FieldBase)fields[i]).ParseOutput(false, separators, bUseRawValues, ref nSegCount);
				}

				// Then pad out with extra components if needs me.
				if (nCount < FieldDefn.maxRepeat && !bUseRawValues)
				{
					// A single blank element, indexed at fields.Count, is built and written once
					// per missing repetition. It is not added to fields, so padding leaves the
					// field's content unchanged.
					InternalElement internalElem;
					if (FieldDefn.fieldType == FieldDefn.FieldType.Composite)
						internalElem = new CompositeImpl(segment.MessageDefn, FieldDefn, separators, (SeparatorDefn.SeparatorType)parentSeparator, this, fields.Count, null);
					else if (FieldDefn.CustomArrayVariableType)
						internalElem = CreateCustomElement(fields.Count);
					else
						internalElem = new FieldImpl(segment.MessageDefn, FieldDefn, (SeparatorDefn.SeparatorType)parentSeparator, this, fields.Count, null);

					for (int i=nCount; i<FieldDefn.maxRepeat; i++)
					{
						internalElem.ParseOutput(false, separators, false, ref nSegCount);
					}
				}
				return true;
			}
		}

		public override String SetEncodedValue(String value)
		{
			// Always clears the existing repetitions first, so null or empty input leaves the
			// field empty and is returned unchanged.
			UserModified = true;
			SetEmpty();
			if (value != null && value.Length != 0)
			{
				StringParserStream stream = new StringParserStream(value);
				InputErrorCollection inputErrors = new InputErrorCollection();
				// Parse errors go into a local collection that is then discarded. The return value
				// is whatever part of the input the parse did not consume.
				ParseStream(stream, inputErrors, new ParseResult(), CreateErrorPosition());
				return stream.GetToEOF();
			}
			else
				return value;
		}

		private ErrorPosition CreateErrorPosition()
		{
			// Seeded with the segment tag and number, then extended with this field's indexes for
			// error reports.
			ErrorPosition errorPosition = new ErrorPosition(segment.SegmentDefn.Tag, segment.SegmentNumber);
			errorPosition.SetFieldIndexes(this);
			return errorPosition;
		}
	
		internal override System.Text.StringBuilder GetPath(System.Text.StringBuilder path)
		{
			path.Append(Path);
			return path;
		}
	
		/// <summary>
		/// The path is the parent's path, then '/', then the field name. The result tells whether
		/// the segment is attached to a message item.
		/// </summary>
		protected internal override bool GetFieldPathInternal(System.Text.StringBuilder sPath)
		{
			parentElement.GetPath(sPath);
			if (sPath.Length > 0)
				sPath.Append('/');
			sPath.Append(Name);
			return (segment.MessageItem != null);				
		}

		public override void SetNull()
		{
			// Leaves exactly one child set to null, which is the state IsNull tests for.
			RemoveAllElements();
			AppendElement().SetNull();
			UserModified = true;
			// The arguments -1, -1 and true report a whole-field deletion. The parent is only told
			// when this field is the type field of a variable field.
			TypeFieldChanged(-1, -1, true);
		}

		public override void SetEmpty()
		{
			RemoveAllElements();
			UserModified = true;
			TypeFieldChanged(-1, -1, true);
		}

		/// <summary>
		/// A deep copy: each child is cloned with the new repeat as its parent. Variable-field info
		/// is copied so the clone does not share it with the original.
		/// </summary>
		public override object Clone()
		{
			VariableFieldImplInfo varFldInfo = VariableFieldInfo;
			if (varFldInfo != null)
				varFldInfo = new VariableFieldImplInfo(varFldInfo);
			RepeatFieldImpl newRepeatField = new RepeatFieldImpl(segment.MessageDefn, FieldDefn, Separators, 
				(SeparatorDefn.SeparatorType)parentSeparator, parentElement, index, varFldInfo) ;
			foreach (FieldBase fld in fields)
				newRepeatField.fields.Add(fld.Clone(newRepeatField));
			return newRepeatField;
		}

		/// <summary>
		/// Same as Clone(), except the copy takes its separators from the new parent rather than
		/// keeping its own.
		/// </summary>
		internal override InternalElement Clone(InternalElement parent)
		{
			VariableFieldImplInfo varFldInfo = VariableFieldInfo;
			if (varFldInfo != null)
				varFldInfo = new VariableFieldImplInfo(varFldInfo);
			RepeatFieldImpl newRepeatField = new RepeatFieldImpl(segment.MessageDefn, FieldDefn, parent.Separators, 
				(SeparatorDefn.SeparatorType)parentSeparator, parent, index, varFldInfo) ;
			foreach (FieldBase fld in fields)
				newRepeatField.fields.Add(fld.Clone(newRepeatField));
			return newRepeatField;
		}

		internal override ArrayList ValidateInternal(bool reportWarnings)
		{
			SeparatorList separators = CreateTempSeparators(segment.MessageDefn);
			ArrayList errs = new ArrayList();
			// Values count as input for validation unless the user has modified the field.
			DoValidate(separators, errs, reportWarnings, CreateErrorPosition(), !UserModified);
			return errs;
		}

		/// <summary>
		/// Each check looks up its severity in the separators. Error is always reported, Warning
		/// only when reportWarnings is set, and any other severity is dropped.
		/// </summary>
		internal override void DoValidate(SeparatorList separators, ArrayList errs, bool reportWarnings, ErrorPosition errorPosition, bool bInput)
		{
			// For example, with minRepeat 2 and one child, the message reads "Not enough repeats:
			// 1 < 2".
			if (fields.Count < FieldDefn.minRepeat)
			{
				ErrorSeverity severity = separators.GetValidErrSettingErrType(ErrorCode.NotEnoughRepeatsError);
				if (severity == ErrorSeverity.Error || (severity == ErrorSeverity.Warning && reportWarnings))
				{
					errorPosition.Path = Path;
					errorPosition.NumericalPath = NumericalPath;
					errs.Add(new ValidationError(errorPosition, "Not enough repeats: " + fields.Count + " < " + FieldDefn.minRepeat, ErrorCode.NotEnoughRepeatsError, severity));
				}
			}
			// A maxRepeat of 0 turns off the too-many-repeats check.
			if (fields.Count > FieldDefn.maxRepeat && FieldDefn.maxRepeat != 0)
			{
				ErrorSeverity severity = separators.GetValidErrSettingErrType(ErrorCode.TooManyRepeatsError);
				if (severity == ErrorSeverity.Error || (severity == ErrorSeverity.Warning && reportWarnings))
				{
					errorPosition.Path = Path;
					errorPosition.NumericalPath = NumericalPath;
					errs.Add(new ValidationError(errorPosition, "Too many repeats: " + fields.Count + " > " + FieldDefn.maxRepeat, ErrorCode.TooManyRepeatsError, severity));
				}
			}
	
			bool autoGenerateRepeatSep = false;
			if ((!separators.IsDefined() || separators.IsFixed()))
			{
				// if there are no separatorsDefined or they are fixed then we know we don't have to generate a warning about a missing
				// repeat separator because we can use the fixed ones (if the repeat field is a basic one)
				autoGenerateRepeatSep = true;
			}
			// The missing-separator warning is skipped when separators are fixed or undefined, or
			// when the parent is an NCPDP segment.
			if (!separators.IsDefined(SeparatorDefn.SeparatorType.Repeat) && !autoGenerateRepeatSep && !(parentElement is Dravonix.Symphonia3.MessageComponents.NCPDPSegmentImpl))
			{
				// Tell them they can't have more than 1 repeat
				ErrorSeverity severity = separators.GetValidErrSettingErrType(ErrorCode.RequiredFieldMissingError);
				if (severity == ErrorSeverity.Error || (severity == ErrorSeverity.Warning && reportWarnings))
				{
					errorPosition.Path = Path;
					errorPosition.NumericalPath = NumericalPath;
					errs.Add(new ValidationError(errorPosition, "Repeat separator not defined, only first item will be output", ErrorCode.RepeatSepNotDefinedError, severity));
				}
			}
	
			int nCount = fields.Count;
			for (int i = 0; i < nCount ; i++)
			{
				// Repetition numbers in errors are 1-based, and the shared error position is reset
				// to 1 afterwards so sibling fields are not affected.
				errorPosition.FieldRepetition = i + 1;
				((FieldBase)fields[i]).DoValidate(separators, errs, reportWarnings, errorPosition, bInput);
			}
			errorPosition.FieldRepetition = 1;
		}

		/// <summary>
		/// Zero-based. It can return a null entry left by deserialization.
		/// </summary>
		public override IMessageElement GetElementAt(int index)
		{
			#region PARAMETER_CHECKS
			if (index < 0) 
				throw new ArgumentOutOfRangeException("index", index, 
					"Specified index " + index + " is less than zero");
			if (index >= fields.Count) 
				throw new ArgumentOutOfRangeException("index", index, 
					"Specified index " + index + " is too high");
			#endregion PARAMETER_CHECKS

			return (IMessageElement)fields[index];
		}

		/// <summary>
		/// An empty path returns this repeat. A path beginning with strParent moves to the parent,
		/// and anything else must start with a bracketed index. For "[1]/xyz", restOfPath is
		/// "1]/xyz", myIndex is "1", the '/' found after the bracket gives nextPath "xyz", and the
		/// result is GetElementAt(1).GetElementAt("xyz").
		/// </summary>
		public override IMessageElement GetElementAt(string path) 
		{ 
			#region PARAMETER_CHECKS
			if (path == null) 
				throw new ArgumentNullException("path", "path is null");
			#endregion PARAMETER_CHECKS

			if (path.Length == 0)
				return this;
			
			string myIndex;
			string nextPath = "";
			if (parentElement != null && path.StartsWith(strParent))
			{
				// Drops strParent and one following separator character before handing the rest to
				// the parent.
				if (path.Length > (strParent.Length + 1))
					return parentElement.GetElementAt(path.Substring(strParent.Length + 1));
				return parentElement;
			}

			// else its a normal index e.g. [1]/xyz 
			if (path[0] != '[') 
				throw new ArgumentException("Index not found in path " + path + 
					" as there it does not begin with a square bracket");

			string restOfPath = path.Substring(1);

			// find the end of the index
			int pos = restOfPath.IndexOf("]");
			if (pos == -1) 
				throw new ArgumentException("Specified index " + restOfPath
					+ " is missing closing square bracket");

			// get the index number
			myIndex = restOfPath.Substring(0, pos);

			// Characters between ']' and the first '.' or '/' are skipped; if neither follows,
			// nextPath stays empty.
			pos = StringUtils.FindFirstOf(restOfPath, "./", pos + 1);
			if (pos != -1)
				nextPath = restOfPath.Substring(pos + 1);

			// convert to a int
			try 
			{
				// The number goes straight to the zero-based GetElementAt(int), so "[1]" selects
				// the second repetition.
				int index = Int32.Parse(myIndex);
				if (nextPath.Length == 0)
					return GetElementAt(index);
				else
					return GetElementAt(index).GetElementAt(nextPath);
			}
			catch (FormatException e)
			{
				throw new ArgumentException("Repeat index " + myIndex +
					" is not a number", e);
			} 
			catch (InvalidOperationException e)
			{
				throw new ArgumentException("Path has too many components: " +
					path, "path", e);
			} 
			catch (ArgumentOutOfRangeException e)
			{
				throw new ArgumentException("Path contains an index that is out " +
					"of the valid range: " + path, "path", e);
			} 
		}

		/// <summary>
		/// Accepts the same bracket syntax as GetElementAt, plus "*" for all repetitions, but
		/// cannot navigate to the parent. An out-of-range index is not translated here and surfaces
		/// as ArgumentOutOfRangeException.
		/// </summary>
		public override IList GetElementCollection(string path) 
		{ 
			#region PARAMETER_CHECKS
			if (path == null || path.Length == 0) 
				throw new ArgumentException("Specified path is null or empty");

			if (path[0] != '[') 
				throw new ArgumentException("Index not found in path " + path + 
					" as there it does not begin with a square bracket");
			#endregion PARAMETER_CHECKS

			string myIndex;
			string nextPath = "";

			string restOfPath = path.Substring(1);

			// find the end of the index
			int pos = restOfPath.IndexOf("]");
			if (pos == -1) 
				throw new ArgumentException("Specified index " + restOfPath
					+ " is missing closing square bracket");

			// get the index number
			myIndex = restOfPath.Substring(0, pos);

			pos = StringUtils.FindFirstOf(restOfPath, "./", pos + 1);
			if (pos != -1)
				nextPath = restOfPath.Substring(pos + 1);

			IList newElements = new ElementCollection();

			// With a remaining path, each child's own collection is added as a single item, so the
			// result is a list of collections rather than a flat list.
			if (myIndex.Equals("*")) 
			{ 
				//Extract all sub items 
				for (int x = 0; x < fields.Count; x++) 
				{
					if (nextPath.Length == 0)
						newElements.Add(GetElementAt(x));
					else
						newElements.Add(GetElementAt(x).GetElementCollection(nextPath));
				}
				return newElements;
			}

			// convert to a int
			try 
			{
				int index = Int32.Parse(myIndex); 
				if (nextPath.Length == 0)
				{
					newElements.Add(GetElementAt(index));
					return newElements;
				}
				return GetElementAt(index).GetElementCollection(nextPath);
			}
			catch (FormatException e)
			{
				throw new ArgumentException("Repeat index " + myIndex +
					" is not a number", e);
			} 
		}

		public override void RemoveElementAt(int index)
		{
			#region PARAMETER_CHECKS
			if (index < 0) 
				throw new ArgumentOutOfRangeException("index", index, 
					"Specified index " + index + " is less than zero");
			if (index >= fields.Count) 
				throw new ArgumentOutOfRangeException("index", index, 
					"Specified index " + index + " is too high");
			#endregion PARAMETER_CHECKS
			int nCurrentRepeat = index;
			// Later children move down one place, so their indexes are rewritten and their cached
			// paths cleared to match.
			fields.RemoveAt(index);
			for (int i = index; i < fields.Count; i++)
			{
				FieldBase fld = (FieldBase)fields[i];
				fld.ClearPath();
				fld.index = i;
			}
			TypeFieldChanged(nCurrentRepeat, -1, true);
			// Each repetition of a basic variable field takes its type from the matching
			// repetition of the type field, so every element from the removed position on is
			// rebuilt for its new position.
			if (FieldDefn.FieldType.Basic == FieldDefn.fieldType && FieldDefn.DataType.Variable == FieldDefn.dataType)
			{
				for (int i = nCurrentRepeat; i < fields.Count; i++)
					RecreateElement(i);
			}
			UserModified = true;
		}

		public override void RemoveAllElements()
		{
			fields.Clear();
			UserModified = true;
			TypeFieldChanged(-1, -1, true);
		}

		/// <summary>
		/// The new child is indexed at fields.Count. Composites get the shared separator list,
		/// basic fields do not, and custom array types go through CreateCustomElement.
		/// </summary>
		public override IMessageElement AppendElement()
		{
			FieldBase fld = null;
			switch(FieldDefn.fieldType)
			{
				case FieldDefn.FieldType.Basic :
					if (FieldDefn.CustomArrayVariableType)
						fld = CreateCustomElement(fields.Count);
					else
						fld = new FieldImpl(segment.MessageDefn, FieldDefn, (SeparatorDefn.SeparatorType)parentSeparator, this, fields.Count, null);
					break;
				case FieldDefn.FieldType.Composite :
					fld = new CompositeImpl(segment.MessageDefn, FieldDefn, m_separators, (SeparatorDefn.SeparatorType)parentSeparator, this, fields.Count, null);
					break;
			}
			fields.Add(fld);
			UserModified = true;
			return fld;
		}

		public override IMessageElement AppendElement(string messageType)
		{
			throw new InvalidOperationException("appendElement(String) can only be called on messaage sets");
		}

		internal override bool AttachSegment(SegmentImplBase segment, int index, InputErrorCollection inputErrors)
		{
			throw new InvalidOperationException("Internal error");
		}

		internal override bool IsRequired(IntList list, int start)
		{
			throw new InvalidOperationException("Internal error");
		}

		internal override bool IsChildRepeating(int child)
		{
			// Yes it is, because we can specify separators in another way (uninferred)
			return true;
		}

		/// <summary>
		/// Steps into the Repeat level of the separator stack; the matching StepOut at the end must
		/// stay paired with it. Children parsed from substrings report into tmpRes, not into the
		/// caller's res.
		/// </summary>
		internal override bool ParseStream(IParserStream stream, InputErrorCollection inputErrors, ParseResult res, ErrorPosition errorPosition)
		{
			bool bRead = false;
			m_separators.StepIn(SeparatorDefn.SeparatorType.Repeat, "", false);
			bool decodeValues = (FieldDefn.fieldType == FieldDefn.FieldType.Basic);
			bool bIgnoreExtraComponents = (decodeValues && FieldDefn.msgset.ignoreExtraComponents);
			ParseResult tmpRes = new ParseResult();
			if (m_separators.IsDefined(SeparatorDefn.SeparatorType.Repeat))
			{
				// Verify the responsibility for parsing off the next field is mine
				string repeatSep = m_separators.GetValue(SeparatorDefn.SeparatorType.Repeat);
				// For input "A~B" with '~' as the repeat separator, A is read, '~' is skipped, B
				// is read, and the loop ends when no further '~' follows. A trailing '~' directly
				// before an outer separator adds no empty repetition.
				int nFieldRepetition = 1;
				SeparatorDefn.SeparatorType sepUsed;
				while (true)
				{
					errorPosition.FieldRepetition = nFieldRepetition;
					string toParse = null;
					
					bool bProcessed = false;
					if (FieldDefn.CustomArrayVariableType)
					{
						toParse = CustomGetToFirstSeparator(stream, inputErrors, MaxLength, decodeValues, 
							bIgnoreExtraComponents, ref bProcessed, errorPosition);
					}
					else
					{
						// When the parent separator is not on the stack, MaxLength is passed as
						// the length argument; otherwise 0 is passed.
						if (!m_separators.OnStack((SeparatorDefn.SeparatorType)parentSeparator))
						{
							toParse = m_separators.GetToFirstSeparator(stream, MaxLength, decodeValues, bIgnoreExtraComponents, out sepUsed);
						}
						else if (!decodeValues && FieldDefn.composite.HasQuotedStrings)
						{
							bRead &= ((InternalElement)AppendElement()).ParseStream(stream, inputErrors, res, errorPosition);
							bProcessed = true;
						}
						else if (decodeValues && (FieldDefn.DataType.QuotedString == FieldDefn.dataType
							|| (FieldDefn.DataType.Custom == FieldDefn.dataType && FieldDefn.DataType.QuotedString == FieldDefn.primitiveType.BaseType)))
						{
							toParse = m_separators.GetToFirstSeparatorForQuotedString(stream, 0, true, bIgnoreExtraComponents, out sepUsed);
						}
						else
						{
							toParse = m_separators.GetToFirstSeparator(stream, 0, decodeValues, bIgnoreExtraComponents, out sepUsed);
						}
					}
				
					if (!bProcessed)
					{
						// When nothing was read, an empty child is still appended so later
						// repetitions keep their positions.
						if (toParse != null)
						{
							StringParserStream repeatStream = new StringParserStream(toParse);
							((InternalElement)AppendElement()).ParseStream(repeatStream, inputErrors, tmpRes, errorPosition);
							bRead = true;
						}
						else
						{
							AppendElement();
						}
					}

					// When CRLF stands in for the repeat separator, the skip also accepts "\r\n"
					// through SkipLongString; if neither is found, the loop ends.
					if (m_separators.CrlfReplaceSeparator == SeparatorDefn.SeparatorType.Repeat)
					{
						if (!stream.SkipLongString(repeatSep, "\r\n"))
							break;
						bRead = true;
					}
					else if (!stream.SkipOverString(repeatSep)) // If we dont find our initiator, then look for another repeat ...
						break;
					bRead = true;
			
					if (m_separators.StartsWithOuterSeparator(stream))	// if we reach the end of the data bail ...
						break;
					nFieldRepetition++;
				}
				errorPosition.FieldRepetition = 1;
			}
			else
			{
				// Resolve as many as I can
				int nMax = FieldDefn.maxRepeat;
				for (int i = 0; i < nMax ; i++)
				{
					string toParse = null;
					SeparatorDefn.SeparatorType sepUsed;
					errorPosition.FieldRepetition = i + 1;

					bool bProcessed = false;
					if (FieldDefn.CustomArrayVariableType)
					{
						toParse = CustomGetToFirstSeparator(stream, inputErrors, MaxLength, decodeValues, 
							bIgnoreExtraComponents, ref bProcessed, errorPosition);
					}
					else
					{
						if (!m_separators.OnStack((SeparatorDefn.SeparatorType)parentSeparator))
						{
							toParse = m_separators.GetToFirstSeparator(stream, MaxLength, decodeValues, bIgnoreExtraComponents, out sepUsed);
						}
						else if (!decodeValues && FieldDefn.composite.HasQuotedStrings)
						{
							bRead &= ((InternalElement)AppendElement()).ParseStream(stream, inputErrors, res, errorPosition);
							bProcessed = true;
						}
						else if (decodeValues && (FieldDefn.DataType.QuotedString == FieldDefn.dataType
							|| (FieldDefn.DataType.Custom == FieldDefn.dataType && FieldDefn.DataType.QuotedString == FieldDefn.primitiveType.BaseType)))
						{
							toParse = m_separators.GetToFirstSeparatorForQuotedString(stream, 0, true, bIgnoreExtraComponents, out sepUsed);
						}
						else
						{
							toParse = m_separators.GetToFirstSeparator(stream, 0, decodeValues, bIgnoreExtraComponents, out sepUsed);
						}
					}

					if (!bProcessed)
					{
						if (toParse != null)
						{
							StringParserStream repeatStream = new StringParserStream(toParse);
							((InternalElement)AppendElement()).ParseStream(repeatStream, inputErrors, tmpRes, errorPosition);
							bRead = true;
						}
						else
						{
							AppendElement();
						}
					}
			
					if (m_separators.StartsWithOuterSeparator(stream))	// if we reach the end of the data bail ...
						break;
				}
				errorPosition.FieldRepetition = 1;
			}
			m_separators.StepOut();
			// The false argument reports a change rather than a deletion; the parent is notified
			// only if this is a type field.
			TypeFieldChanged(-1,-1, false);
			return bRead;
		}

		/// <summary>
		/// Chooses how the next repetition is cut from the stream according to its kind: variable
		/// (typed from the type field at position fields.Count), array, or custom. Sets bProcessed
		/// and returns null when the child has already read the stream itself.
		/// </summary>
		private String CustomGetToFirstSeparator(IParserStream stream, InputErrorCollection inputErrors, int maxLength, 
			bool decodeValues, bool bIgnoreExtraComponents, ref bool bProcessed, ErrorPosition errorPosition)
		{
			VariableTypeField fieldType = VariableTypeField.Basic;
			VariableFieldImplInfo varfldInfo = null;
			switch(FieldDefn.dataType)
			{
				case FieldDefn.DataType.Variable :
					varfldInfo = GetVariableType(fields.Count);
					fieldType = varfldInfo.CurrentFieldType;
					break;
				case FieldDefn.DataType.Array :
					fieldType = VariableTypeField.Array;
					break;
				case FieldDefn.DataType.Custom :
					if (FieldDefn.primitiveType.SimpleType)
						fieldType = VariableTypeField.Basic;
					else
						fieldType = VariableTypeField.Custom;
					break;
			}

			string toParse = null;
			SeparatorDefn.SeparatorType sepUsed;
			if (VariableTypeField.Array == fieldType)
			{
				ArrayType arrayType = null;
				if (FieldDefn.DataType.Variable == FieldDefn.dataType)
					arrayType = varfldInfo.ArrayType;
				else if (FieldDefn.DataType.Array == FieldDefn.dataType)
					arrayType = FieldDefn.arrayType;
				
				// quoted strings are parsed directly from the stream, otherwise parse off the stuff up to the separator
				if (arrayType.DataType == FieldDefn.DataType.QuotedString
					|| (arrayType.DataType == FieldDefn.DataType.Custom && arrayType.PrimitiveType.BaseType == FieldDefn.DataType.QuotedString))
				{
					((InternalElement)AppendElement()).ParseStream(stream, inputErrors, new ParseResult(), errorPosition);
					bProcessed = true;
					return null;
				}

				bool bSeparatorPushed = false;
				// Non-simple custom element types read with only their allowed separators in
				// effect; the stack is saved first and restored afterwards, so the outer parse
				// sees it unchanged.
				if (FieldDefn.DataType.Custom == arrayType.DataType && !arrayType.PrimitiveType.SimpleType)
				{
					m_separators.SaveSeparatorStack();
					m_separators.PopSeparatorStack(arrayType.PrimitiveType.AllowedSeparators);
					bSeparatorPushed = true;
				}
				if (!m_separators.OnStack((SeparatorDefn.SeparatorType)parentSeparator))
				{
					toParse = m_separators.GetToFirstSeparator(stream, MaxLength, decodeValues, false, out sepUsed);
				}
				else
				{
					toParse = m_separators.GetToFirstSeparator(stream, 0, decodeValues, false, out sepUsed);
				}

				if (bSeparatorPushed)
					m_separators.RestoreSeparatorStack();
			}
			else if (VariableTypeField.Custom == fieldType)
			{
				PrimitiveType priType = null;
				if (FieldDefn.DataType.Variable == FieldDefn.dataType)
					priType = varfldInfo.PrimitiveType;
				else if (FieldDefn.DataType.Custom == FieldDefn.dataType)
					priType = FieldDefn.primitiveType;
				
				m_separators.SaveSeparatorStack();
				m_separators.PopSeparatorStack(priType.AllowedSeparators);
				if (!m_separators.OnStack((SeparatorDefn.SeparatorType)parentSeparator))
				{
					toParse = m_separators.GetToFirstSeparator(stream, MaxLength, decodeValues, false, out sepUsed);
				}
				else if (FieldDefn.DataType.QuotedString == priType.BaseType)
				{
					toParse = m_separators.GetToFirstSeparatorForQuotedString(stream, 0, decodeValues, false, out sepUsed);
				}
				else
				{
					toParse = m_separators.GetToFirstSeparator(stream, 0, decodeValues, false, out sepUsed);
				}
				m_separators.RestoreSeparatorStack();
			}
			else
			{
				// A composite variable type is cut raw: decoding and ignoring extra components are
				// both turned off for this read.
				if (VariableTypeField.Composite == fieldType)
				{
					decodeValues = false;
					bIgnoreExtraComponents = false;
				}
				
				if (!m_separators.OnStack((SeparatorDefn.SeparatorType)parentSeparator))
				{
					toParse = m_separators.GetToFirstSeparator(stream, MaxLength, decodeValues, bIgnoreExtraComponents, out sepUsed);
				}
				else if (FieldDefn.DataType.QuotedString == FieldDefn.dataType
					|| (varfldInfo != null && VariableTypeField.Basic == fieldType && FieldDefn.DataType.QuotedString == varfldInfo.BasicType))
				{
					toParse = m_separators.GetToFirstSeparatorForQuotedString(stream, 0, decodeValues, bIgnoreExtraComponents, out sepUsed);
				}
				else
				{
					toParse = m_separators.GetToFirstSeparator(stream, 0, decodeValues, bIgnoreExtraComponents, out sepUsed);
				}
			}
			return toParse;
		}

		/// <summary>
		/// Appends this field's 1-based position to the parent's numerical path. For example, a
		/// parent path "3" and index 1 give "3.2".
		/// </summary>
		internal override System.Text.StringBuilder GetNumericalPath(System.Text.StringBuilder path)
		{
			parentElement.GetNumericalPath(path);
			if (path.Length > 0)
				path.Append('.');
			path.Append(index+1);
			return path;
		}

		protected internal override void ClearChildPaths()
		{
			foreach (FieldBase fld in fields)
			{
				if (fld != null)
					fld.ClearPath();
			}
		}

		/// <summary>
		/// ArrayList indexing throws for an out-of-range nIndex.
		/// </summary>
		internal override bool DoesElementCurrentlyExist(int nIndex)
		{
			return fields[nIndex] != null;
		}

		/// <summary>
		/// All three equation lookups use this repeat field's own index in the segment, so every
		/// repetition shares one equation.
		/// </summary>
		internal override bool HasValidationEquation(int fieldIndex)
		{
			return segment.HasValidationEquation(index);
		}

		internal override double GetEquationValue(int fieldIndex)
		{
			return segment.GetEquationValue(index);
		}

		internal override string GetStringEquationValue(int fieldIndex)
		{
			return segment.GetStringEquationValue(index);
		}

		/// <summary>
		/// Picks the child class for a repetition. For variable fields the type comes from that
		/// repetition of the type field when the type field repeats; otherwise the field's own
		/// VariableFieldInfo instance is passed to the child.
		/// </summary>
		private FieldBase CreateCustomElement(int nIndex)
		{
			FieldDefn.DataType type = FieldDefn.dataType;

			VariableTypeField fieldType = VariableTypeField.Basic;
			VariableFieldImplInfo varFldInfo = null;
			if (FieldDefn.DataType.Variable == type)
			{
				if (FieldDefn.TypeFieldRepeating)
					varFldInfo = GetVariableType(nIndex);
				else
					varFldInfo = VariableFieldInfo;
				fieldType = varFldInfo.CurrentFieldType;
			}
			else if (FieldDefn.DataType.Array == type)
			{
				fieldType = VariableTypeField.Array;
			}
			else if (FieldDefn.DataType.Custom == type && !FieldDefn.primitiveType.SimpleType)
			{
				fieldType = VariableTypeField.Custom;
			}
			MessageDefn msg = segment.MessageDefn;
			FieldBase subElem = null;
			switch(fieldType)
			{
				case VariableTypeField.Basic:
					subElem = new FieldImpl(msg, this.FieldDefn, (SeparatorDefn.SeparatorType)this.parentSeparator, this, nIndex, varFldInfo);
					break;
				case VariableTypeField.Custom:
					subElem = new CustomFieldImpl(msg, this.FieldDefn, (SeparatorDefn.SeparatorType)this.parentSeparator, this, nIndex, varFldInfo);
					break;
				case VariableTypeField.Array:
					subElem = new ArrayFieldImpl(msg, this.FieldDefn, this.m_separators, (SeparatorDefn.SeparatorType)this.parentSeparator, this, nIndex, varFldInfo);
					break;
				case VariableTypeField.Composite:
					subElem = new CompositeImpl(msg, this.FieldDefn, this.m_separators, (SeparatorDefn.SeparatorType)this.parentSeparator, this, nIndex, varFldInfo);
					break;					
			}
			return subElem;
		}

		public override String GetUserData(string key)
		{
			// Throws when the warehouse does not know the key, when the definition has no
			// user-data map, or when the map has no value for the key.
			int index = FieldDefn.msgset.warehouse.GetUserDataIndex(key);
			if (index != -1 && FieldDefn.mapUserData != null)
			{
                string strRet = (string)FieldDefn.mapUserData[key];
				if (strRet != null)
					return strRet;
			}
			throw new ArgumentException("No user data for specified key '"+key+"'", "key");
		}

		internal override void TypeFieldChanged(int typeFieldIndex, int repeatIndex, bool deleted)
		{
			// Forwards this field's index together with the given index, so the parent can rebuild
			// the variable field that depends on it.
			if (FieldDefn.TypeFieldOfVariableField)
				parentElement.TypeFieldChanged(index, typeFieldIndex, deleted);
		}

		/// <summary>
		/// Reuses the existing child's variable info when there is one, and otherwise creates a new
		/// one. If the type field repeats but has fewer repetitions than nIndex + 1, an empty
		/// string decides the type. For example, with two type repetitions, nIndex 3 uses "".
		/// </summary>
		private VariableFieldImplInfo GetVariableType(int nIndex)
		{
			// Figure out the right field type
			IMessageElement typeElem = parentElement.GetElementAt(FieldDefn.variableField.TypeFieldIndex);
			VariableFieldImplInfo varFldInfo = null;
			if (nIndex < fields.Count && fields[nIndex] != null)
				varFldInfo = ((FieldBase)fields[nIndex]).VariableFieldInfo;
			if (varFldInfo == null)
				varFldInfo = new VariableFieldImplInfo(FieldDefn.variableField);
			String value;
			if (ElementNodeType.Repeating == typeElem.NodeType)
			{
				if (typeElem.Count > nIndex)
					value = typeElem.GetElementAt(nIndex).Value;
				else
					value = "";
			}
			else
				value = typeElem.Value;
			varFldInfo.DetermineFieldType(value, FieldDefn.msgset);
			return varFldInfo;
		}

		// this method recreates the element at nIndex with a brand new element, but copies
		// over the original value to it.  This is typcially done when we change the type field
		// which causes the fields with variable behaviour to behave differently.
		internal void RecreateElement(int nIndex)
		{
			// The value is read before the old element is replaced and written into the new one,
			// so it is reinterpreted under the current type.
			string value = ((FieldBase)fields[nIndex]).Value;
			fields[nIndex] = null ; // ensure the old one disappears
			fields[nIndex] = CreateCustomElement(nIndex);
			((FieldBase)fields[nIndex]).Value = value;
		}

		/// <summary>
		/// Clears the input errors recorded against this repeat and then, recursively, against each
		/// non-null child.
		/// </summary>
		internal override void RemoveInputErrors(InputErrorCollection inputErrors)
		{
			inputErrors.RemoveErrors(this);
			foreach(FieldBase fld in fields)
				if (fld != null)
					fld.RemoveInputErrors(inputErrors);
		}
	}
}

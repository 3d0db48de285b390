using System;
using System.Text;
using System.Runtime.Serialization;
using System.Security.Permissions;
using System.Collections;
using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.MetaElements;
using Dravonix.Symphonia3.Parser;
using Dravonix.Utils;

namespace Dravonix.Symphonia3.MessageComponents
{
	/// <summary>
	/// Implements the functionality for arrays of a particular type.
	/// </summary>
	[Serializable]
	internal sealed class ArrayFieldImpl : FieldBase
	{
		
		private ArrayList fields;
		private byte parentSeparator;
        private MessageDefn messageDefn;
        private SeparatorList m_separators;

        #region Overridden Methods
        internal override SeparatorList Separators
        {
            get
            {
                return m_separators;
            }
            set
            {
                m_separators = value;
                // Child fields share the same separator list, so changing it here applies to every
                // repeat.
                foreach (FieldBase field in fields)
                {
                    field.Separators = value;
                }
            }
        }

        internal override string DefaultValue
        {
            get
            {
                // When instances exist, the default is worked out once per instance and cached
                // behind the DefaultValue flag. The cache is not filled while the segment has no
                // MessageItem, so it is tried again on a later call.
                if (FieldDefn.hasInstances)
                {
                    InstValues values = InstanceValues;
                    if ((values.m_flags & FieldInstancesControl.DataFlags.DefaultValue) == 0)
                    {
                        if (segment.MessageItem == null)
                        {
                            return FieldDefn.DefaultValue;
                        }
                        values.defaultValue = segment.MessageItem.instances.getDefaultValue(values.m_lstIndexes, 0);
                        values.m_flags |= FieldInstancesControl.DataFlags.DefaultValue;
                    }
                    return values.defaultValue;
                }
                return FieldDefn.DefaultValue;
            }
        }
        
        /// <summary>
        /// Sets the value from the raw byte array.  (Not allowed for arrays)
        /// </summary>
        /// <param name="binValue">binary value that is an array</param>
        /// <exception cref="InvalidOperationException">for arrays</exception>
        public override void SetBinaryValue(byte[] binValue)
        {
            throw new InvalidOperationException("setValue(byte[]) can only be called on primitive binary fields");
        }

        /// <summary>
        /// Gets the encoded value of the message item.
        /// </summary>
        /// <returns>encoded value</returns>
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
		/// Gets the name of the message item.
		/// </summary>
		public override string Name
		{
			get { return FieldDefn.name; }
		}

		/// <summary>
		/// Gets the type of the node in message.
		/// </summary>
        public override ElementNodeType NodeType
		{
			get	{ return ElementNodeType.Repeating; }
		}

		/// <summary>
		/// Gets whether or not the field is Null.
		/// 
		/// Note that for x12 null means that the field holds exactly one
		/// zero-length element.  This is not to be confused with Empty.
		/// 
		/// For tag/value the field is never null, however it may not be
		/// present.
		/// </summary>
		/// <value></value>
		public override bool IsNull
		{
			get 
			{
                // Null means exactly one element that is itself null. An array with no elements is
                // empty, not null.
                if (fields.Count == 1 && ((FieldBase)fields[0]).IsNull)
                {
                    return true;
                }
                return false;
			}
		}

		/// <summary>
		/// Gets Empty whether this field is empty.
		/// </summary>
		public override bool IsEmpty
		{
			get 
			{
				// An array with no elements counts as empty, and so does one whose elements are
				// all empty.
				foreach (FieldBase field in fields)
				{
					if (!field.IsEmpty)
					{
						return false;
					}
				}
				return true;
			}
		}

		/// <summary>
		/// Boolean indicating if present, i.e. not empty.  Note: not having elements is not the
		/// same as being empty.
		/// </summary>
		/// <value></value>
		public override bool IsPresent
		{
            get { return !IsEmpty; }			
		}

		/// <summary>
		/// Gets the number of elements of this instance (Arrays count as one)
		/// </summary>
		/// <value></value>
		public override int Count
		{
			get 
			{
				return fields.Count; 
			}
		}
       
        /// <summary>
        /// Gets the IMetaData interpretation of this element
        /// </summary>
        /// <see cref="IMetaData" />
        public override IMetaData MetaData
        {
            get
            {
                FieldBaseData fieldData = FieldData;
                if (fieldData.meta == null)
                {
                    fieldData.meta = new MetaData();

                    switch (FieldDefn.fieldType)
                    {
                        case FieldDefn.FieldType.Basic:
                            {
                                fieldData.meta.SetType(MetaType.Field);
                                fieldData.meta.SetDataType(FieldDefn.MetaDataType);
                                break;
                            }
                        case FieldDefn.FieldType.Composite:
                            {
                                fieldData.meta.SetType(MetaType.Composite);
                                fieldData.meta.SetDataType(DataType.Invalid);
                                break;
                            }
                    }

                    fieldData.meta.SetName(FieldDefn.name);
                    fieldData.meta.SetNumChildren(0);
                    fieldData.meta.SetMinLength(MinLength);
                    fieldData.meta.SetMaxLength(MaxLength);
					fieldData.meta.SetMinRepeat(FieldDefn.minRepeat);
					fieldData.meta.SetMaxRepeat(FieldDefn.maxRepeat);
					fieldData.meta.SetRequired(Required);
					fieldData.meta.SetHidden(Hidden);
					fieldData.meta.SetChoiceGroup(false);

                    if (FieldDefn.DataType.Variable == FieldDefn.dataType)
                    {
                        // A variable field gets its own duplicate of the meta viewer, because
                        // InitVariableField changes it and the shared definition viewer must stay
                        // unchanged.
                        MVFieldImpl varView = ((MVFieldImpl)FieldDefn.m_metaViewer).GetDuplicate();

                        varView.InitVariableField(VariableFieldInfo);
                        fieldData.meta.SetMetaElement(varView);
                    }
                    else
                    {
                        fieldData.meta.SetMetaElement(FieldDefn.m_metaViewer);
                    }
                }
                return fieldData.meta;
            }
        }
        #endregion

        #region Overridden Internal Methods

        internal override void SetMessage(MessageDefn message)
        {
            messageDefn = message;
            foreach (FieldBase field in fields)
            {
                field.SetMessage(message);
            }
        }
       
		/// <summary>
		/// Gets the raw value of the data as byte array.  (Not allowed for arrays)
		/// </summary>
		/// <returns>binary value that is an array</returns>
		/// <exception cref="InvalidOperationException">for arrays</exception>
		public override byte[] GetBinaryValue()
		{
			throw new InvalidOperationException("getBinaryValue() can only be called on primitive binary fields");
		}

        internal ArrayType ArrayType
        {
            get
            {
                if (FieldDefn.DataType.Array == FieldDefn.dataType)
                {
                    return FieldDefn.arrayType;
                }
                return VariableFieldInfo.ArrayType;
            }
        }

        internal override MessageSetDefn MessageSetDefn
        {
            get { return FieldDefn.msgset; }
        }

        #endregion

        #region Internal Methods

        internal ArrayFieldImpl(MessageDefn messageDefn, FieldDefn fieldDefn, SeparatorList separators, SeparatorDefn.SeparatorType parentSeparator, InternalElement parentElement, int index, VariableFieldImplInfo varFldInfo)
            : base(parentElement, index, fieldDefn, varFldInfo) 
        {
            this.messageDefn = messageDefn;
            fields = new ArrayList();
            this.parentSeparator = (byte)parentSeparator;
            m_separators = separators;
        }

        private ArrayFieldImpl(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
            parentSeparator = info.GetByte("parentSep");

            int numFields = info.GetInt32("count");

            fields = new ArrayList();

            // A repeat that cannot be read back is kept as a null slot, so later repeats keep
            // their indexes. The code that follows must therefore allow null entries.
            for (int i = 0; i < numFields; i ++)
            {
                try
                {
                    FieldBase field = (FieldBase)info.GetValue("Fld" + i, typeof(FieldBase));
                    fields.Add(field);
                } 
                catch (SerializationException)
                {
                    fields.Add(null);
                }
            }
        }
       
        [SecurityPermissionAttribute(SecurityAction.Demand, SerializationFormatter = true)]
        public override void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            base.GetObjectData(info, context);

            info.AddValue("parentSep", parentSeparator);

            info.AddValue("count", fields.Count);

            for (int i = 0; i < fields.Count; i ++)
            {
				FieldBase fld = (FieldBase)fields[i];

				// Null repeats are left out of the saved data. Because "count" still includes
				// them, the load code sees the gap and gets a SerializationException for that
				// slot.
				if (fld != null)
				{
					info.AddValue(("Fld" + i), fld);
				}
            }
        }

        internal override void PostLoadUpdate(MessageWarehouseDefn warehouse, FieldDefn fieldDefn, InternalElement parent, int index)
        {
            base.PostLoadUpdate(warehouse, fieldDefn, parent, index);

            // After loading, the message definition and separators are taken again from the live
            // parent rather than from the saved data, before the children are updated.
            messageDefn = segment.MessageDefn;
            m_separators = parent.Separators;

            for (int i = 0; i < fields.Count; i ++)
            {
				FieldBase field = (FieldBase)fields[i];
				if (field != null)
				{
					// Each child is given this array as its parent and its own position as its
					// index.
					field.PostLoadUpdate(warehouse, fieldDefn, this, i);
				}
            }
        }
        #endregion

        #region Private methods


	    // calculate the string value stored in this element

        internal string GetEncodedValueInternal(bool bUseRawValues)
        {
            SeparatorList separators = CreateTempSeparators(messageDefn);
            // Output is built in a temporary separator list whose flatwire buffer starts empty, so
            // the result holds only this array's own text.
            separators.ClearFlatwire();

			// -1 tells the writers that this is treated as the last field of a segment, so nothing
			// extra is appended to CustomTag fields.
			int segCount = -1; // calling this is like last field in segment, append nothing to CustomTag fields

            ParseOutput(fields.Count == 1, separators, bUseRawValues, ref segCount);

			return separators.Flatwire;
        }

        internal override bool ParseOutput(bool bCanNotOutputEverything, SeparatorList separators, bool bUseRawValues, ref int nSegCount)
        {

            // A null array, meaning exactly one null element, is written as the null separator
            // alone when one is defined, and the elements themselves are not written.
            if (IsNull && separators.IsDefined(SeparatorDefn.SeparatorType.Null))
            {
                separators.AppendData(separators.GetValue(SeparatorDefn.SeparatorType.Null));
                return true;
            }

            
            // determine the separator to use for the array
            string strEncodedSep = null;
            if (ArrayType.Separator == SeparatorDefn.SeparatorType.String)
            {
                strEncodedSep = ArrayType.SepString;
            }
            else
            {
                strEncodedSep = separators.GetSeparatorValue(ArrayType.Separator);
            }

            // An empty but required array writes the default value, except when raw values are
            // requested, and returns false to show it wrote no real data.
            if( IsEmpty && Required)
            {
                if(!bUseRawValues)
                {                
                   separators.AppendData(DefaultValue);
                }
                return false;                
            }
            int nNumSubElements = fields.Count;
            // The flag is passed down only when there is a single element, so with several repeats
            // every element is written in full.
            bCanNotOutputEverything = bCanNotOutputEverything && (nNumSubElements == 1);
            for (int i = 0; i < nNumSubElements; i ++)
            {
                if (i != 0)
                {
                    separators.AppendData(strEncodedSep);
                }

                ((FieldBase)fields[i]).ParseOutput(bCanNotOutputEverything, separators, bUseRawValues, ref nSegCount);
            }

            return true;
        }

        public override string SetEncodedValue(string encodedValue)
        {
            // Any old repeats are cleared before parsing. A null or empty input therefore leaves
            // the array with no elements and is returned unchanged.
            UserModified = true;
            SetEmpty();
            
            if (encodedValue == null || encodedValue.Length == 0)
            {
                return encodedValue;
            }
            
            StringParserStream emps = new StringParserStream(encodedValue);

            InputErrorCollection ipErrors = new InputErrorCollection();
            // Input errors are gathered into a local collection and then discarded.
            ParseStream(emps, ipErrors, new ParseResult(), CreateErrorPosition());

            // Whatever the parse did not consume is returned to the caller as leftover text.
            return emps.GetToEOF();
        }


        internal override StringBuilder GetPath(StringBuilder path)
        {
            path.Append(Path);
            return path;
        }
        
        protected internal override bool GetFieldPathInternal(StringBuilder sPath)
        {
            parentElement.GetPath(sPath);
            
            if (sPath.Length > 0)
            {
                sPath.Append('/');
            }

            sPath.Append(Name);

            return segment.MessageItem != null;
        }
        
        /// <summary>
        /// Sets element Empty as NULL.
        /// <para />
        /// As for x12 this shows as an empty element but not empty array but array that has one empty element
        /// in tag/value it shows as still having one element but with null for the value
        /// </summary>
        public override void SetNull()
        {
            RemoveAllElements();
            AppendElement().SetNull();
            UserModified = true;
            TypeFieldChanged(-1, -1, true);
        }


		/// <summary>
		/// Sets the element as is if it had no value for it
		/// <para />
		/// This removes all elements from the array effectively becoming empty and all values reset
		/// </summary>
		public override void SetEmpty()
		{
			RemoveAllElements();
			UserModified = true;
            TypeFieldChanged(-1, -1, true);
		}

		/// <summary>
		/// Return a copy of itself.
		/// </summary>
		/// <returns>Cloned copy of itself.</returns>
		public override object Clone()
        {
            VariableFieldImplInfo varField = VariableFieldInfo;

            if (varField != null)
            {
                varField = new VariableFieldImplInfo(varField);
            }

            ArrayFieldImpl aField = new ArrayFieldImpl(messageDefn, FieldDefn, m_separators, (SeparatorDefn.SeparatorType)parentSeparator, parentElement, index, varField);
            int nNumSubElements = fields.Count;
            aField.fields = new ArrayList(nNumSubElements);

            for (int i = 0; i < nNumSubElements; i ++)
            {
                // Every repeat is cloned with the new array as its parent, so the copy shares no
                // elements with the original.
                aField.fields.Add(((FieldBase)fields[i]).Clone((InternalElement)aField));
            }

            return aField;
        }

        internal override InternalElement Clone(InternalElement parent)
        {
            VariableFieldImplInfo varField = VariableFieldInfo;

            if (varField != null)
            {
                varField = new VariableFieldImplInfo(varField);
            }

            // Unlike Clone(), this takes its separators from the new parent rather than from this
            // array.
            ArrayFieldImpl aField = new ArrayFieldImpl(messageDefn, FieldDefn, parent.Separators, (SeparatorDefn.SeparatorType)parentSeparator, parent, index, varField);
            int nNumSubElements = fields.Count;
            aField.fields = new ArrayList(nNumSubElements);

            for (int i = 0; i < nNumSubElements; i ++)
            {
                aField.fields.Add(((FieldBase)fields[i]).Clone((InternalElement)aField));
            }

            return aField;
        }


        internal override ArrayList ValidateInternal(bool reportWarnings)
        {
            SeparatorList separators = CreateTempSeparators(messageDefn);
            
            ArrayList errs = new ArrayList();
            
            DoValidate(separators, errs, reportWarnings, CreateErrorPosition(), !UserModified);
            
            return errs;
        }
        
        private ErrorPosition CreateErrorPosition()
        {
            ErrorPosition ret = new ErrorPosition(segment.SegmentDefn.Tag, segment.SegmentNumber);
            ret.SetFieldIndexes(this);
            return ret;
        }
        
        /// <summary>
        /// Validates this 
        /// </summary>      
        internal override void DoValidate(SeparatorList separators, ArrayList errs, bool reportWarnings, ErrorPosition errorPosition, bool bInput)
        {

             ArrayType arrayType = ArrayType;

            int count = fields.Count;

            // MinLength and MaxLength are compared with the number of repeats, not with text
            // length.
            if (count < MinLength)
            {
                ErrorSeverity errSev = separators.GetValidErrSettingErrType(ErrorCode.NotEnoughArrayItemsError);
                if (ErrorSeverity.Error == errSev || (ErrorSeverity.Warning == errSev && reportWarnings))
                {
                    errorPosition.Path =  Path;             // set the path value of this field to the error position in case it was not set.
                    errorPosition.NumericalPath = NumericalPath; 
					errs.Add(new ValidationError(errorPosition, "Array has Less than Minimum Items: " + count + " < " + MinLength, ErrorCode.NotEnoughArrayItemsError, errSev));
                }
            }

            // A MaxLength of 0 means there is no upper limit on repeats.
            if (count > MaxLength && MaxLength != 0) // only allow the max length to be enforced if it is not equal to 0.	
            {
                ErrorSeverity errSev = separators.GetValidErrSettingErrType(ErrorCode.TooManyArrayItemsError);
                if (ErrorSeverity.Error == errSev || (ErrorSeverity.Warning == errSev && reportWarnings))
                {
                    errorPosition.Path =  Path;             // set the path value of this field to the error position in case it was not set.
                    errorPosition.NumericalPath = NumericalPath; 
                    errs.Add(new ValidationError(errorPosition, "Array has More than Maximum Items: " + count + " > " + MaxLength, ErrorCode.TooManyArrayItemsError, errSev));
                }
            }

            // Without a row separator only the first repeat can be written, so this is reported as
            // an error of its own.
            if (!arrayType.IsRowSeparatorDefined)
            {
                ErrorSeverity errSev = separators.GetValidErrSettingErrType(ErrorCode.ArraySepNotDefinedError);
                
                if (ErrorSeverity.Error == errSev || (ErrorSeverity.Warning == errSev && reportWarnings))
                {
                    errorPosition.Path =  Path;             // set the path value of this field to the error position in case it was not set.
                    errorPosition.NumericalPath = NumericalPath; 
                    errs.Add(new ValidationError(errorPosition, "Array separator not defined, only first will be output", ErrorCode.ArraySepNotDefinedError, errSev));
                }
            }

            for (int i = 0; i < count; i ++)
            {
                FieldBase fld = (FieldBase)fields[i];                
                if (fld == null)
                {
                    continue;
                }
                // Repeat positions in error paths are 1-based, while the fields list is 0-based.
                errorPosition.PushIndex(i + 1);
                fld.DoValidate(separators, errs, reportWarnings, errorPosition, bInput);                
                errorPosition.PopIndex();
            }
        }

        /// <summary>
        /// Gets the nth element of the array.
        /// </summary>
        /// <param name="index">index of the element to get</param>
        /// <returns>if this is a composite.. the nth composite segment .. if it is not a composite the nth field</returns>
        /// <exception cref="ArgumentOutOfRangeException">if the index is out of range of the elements within this array</exception>
        public override IMessageElement GetElementAt(int index)
        {
            if (index < 0)
            {
                throw new ArgumentOutOfRangeException("index", index, "Specified index " + index + " is less than zero");
            }

            if (index >= fields.Count)
            {
                throw new ArgumentOutOfRangeException("index", index, "Specified index " + index + " is too high");
            }
            
            return (IMessageElement)fields[index];

        }

		/// <summary>
		/// Internal method to get the Element at a specified path
		/// </summary>
		/// <param name="path">path of the element to get</param>
		/// <returns>Element at specified path</returns>
		/// <exception>ArgumentException if no Element exists at path</exception>
		/// <exception>ArgumentNullException if path is null</exception>
		/// <exception>ArgumentOutOfRangeException if the index is out of range of the elements within this array</exception>
		/// <exception>InvalidOperationException if this model is not the representation of the structure of the input message</exception>
		public override IMessageElement GetElementAt(string path)
        {
            if (path == null)
            {
                throw new ArgumentNullException("path", "path is null");
            }

            if (path.Length == 0)
            {
                return this;
            }
            
            string sRepeat = null;
            string rest = "";

            // A leading parent marker passes the rest of the path up to the parent. The +1 skips
            // the character that follows the marker.
            if (parentElement != null && path.StartsWith(strParent))
            {
                if (path.Length > strParent.Length + 1)
                {
                    return parentElement.GetElementAt(path.Substring(strParent.Length + 1));
                }
                else
                {
                    return parentElement;
                }
            }


            if (path[0] != '[')
            {
                throw new ArgumentException("Index not found in path " + path + " as there it does not begin with a square bracket");
            }

            string afterFirstBracket = path.Substring(1);

            int closingIdx = afterFirstBracket.IndexOf("]");
            if (closingIdx == -1)
            {
                throw new ArgumentException("Specified index " + afterFirstBracket + " is missing closing square bracket");
            }

            sRepeat = afterFirstBracket.Substring(0, closingIdx);

            // The text after "]" is taken from the first '.' or '/' onward. For "[2]/X" the rest
            // is "X", and for "[2]" it is empty.
            closingIdx = StringUtils.FindFirstOf(afterFirstBracket, "./", closingIdx + 1);
            
            if (closingIdx != -1)
            {
                rest = afterFirstBracket.Substring(closingIdx + 1);
            }
            try
            {
                // The number in brackets is a 0-based index passed straight to GetElementAt(int),
                // so "[0]" is the first repeat.
                int repeat = Int32.Parse(sRepeat);
                if (rest.Length == 0)
                {
                    return GetElementAt(repeat);
                }
                else
                {
                    return GetElementAt(repeat).GetElementAt(rest);
                }
            }
            catch (FormatException nfe)
            {
                throw new ArgumentException("Array index " + sRepeat + " not a number", "path", nfe);    
            }
            catch (InvalidOperationException ise)
            {
                throw new ArgumentException("Path contains too many components: " + path, "path", ise);
            }
            catch (ArgumentOutOfRangeException aiobe)
            {
                throw new ArgumentException("Path contains an index that is out of the valid range: " + path, "path", aiobe);
            }
        }
        
        /// <summary>
        /// Gets a collection of elements in this segment using the path.  
        /// 
        /// The path is similar to a file path system but with [] around repeat numbers. 
        /// 
        /// For example:
        /// <list type="bullet">
        /// <item>
        /// 		<description>"/DTM/DTM[1]" would get the first DTM segment into an ArrayList</description>
        /// </item>
        /// <item>
        /// 		<description>"/DTM/(DTM[1],DTM[3])" would get an ArrayList of the first and third DTM segments</description>
        /// </item>
        /// <item>
        /// 		<description>"/DTM/DTM[*]" would return all of the DTM segments within an ArrayList</description>
        /// </item>
        /// <item>
        /// 		<description>"../ST/DTM[1]" would get the first DTM segment in the message beginning at the parent.</description>
        /// </item>
        /// </list>
        /// </summary>
        /// <param name="path">path of the element to get</param>
        /// <returns>Collection of Elements at specified path</returns>
        /// <exception cref="ArgumentException">if no element exists at the path</exception>
        /// <exception cref="ArgumentNullException">if the path is null</exception>
		public override IList GetElementCollection(string path)
        {
            if (path == null || path.Length == 0)
            {
                throw new ArgumentException("path is null or empty");
            }

            if (path[0] != '[')
            {
                throw new ArgumentException("Index not found in path " + path + " as it does not begin with a square bracket");
            }

            string sRepeat = null;
            string rest = "";

            string afterFirstBracket = path.Substring(1);

            int closingIdx = afterFirstBracket.IndexOf("]");
            if (closingIdx == -1)
            {
                throw new ArgumentException("Specified index " + afterFirstBracket + " is missing closing square bracket");
            }

            sRepeat = afterFirstBracket.Substring(0, closingIdx);

            closingIdx = StringUtils.FindFirstOf(afterFirstBracket, "./", closingIdx + 1);
            
            if (closingIdx != -1)
            {
                rest = afterFirstBracket.Substring(closingIdx + 1);
            }

            IList elems = new ElementCollection();
            
			// "*" selects every repeat. When there is more path after it, each repeat adds its
			// whole sub-collection as one item of the result.
			if (sRepeat.Equals("*"))
			{
				for (int i = 0; i < fields.Count; i ++)
				{
                    if (rest.Length == 0)
                    {
                        elems.Add(GetElementAt(i));   
                    }
                    else
                    {
                        elems.Add(GetElementAt(i).GetElementCollection(rest));    
                    }                                    
                }

                return elems;			
			}
            else
            {
                try 
                {
                    int repeat = Int32.Parse(sRepeat);
                    if (rest.Length == 0)
                    {
                        elems.Add(GetElementAt(repeat));  
                        return elems;
                    }
                    else
                    {
                        return GetElementAt(repeat).GetElementCollection(rest);                      
                    }
                }
                catch (FormatException nfe)
                {
                    throw new ArgumentException("Array index " + sRepeat + " not a number", nfe);    
                }        
            }
        }
        
        public override void RemoveElementAt(int index)
        {
            if (index < 0 || index >= fields.Count)
            {
                throw new ArgumentException("Index out of range");
            }
            fields.RemoveAt(index);
            UserModified = true;
            // Passing the removed index lets a variable field that depends on this one know which
            // repeat went away.
            TypeFieldChanged(index, -1, true);
        }
        
        public override void RemoveAllElements()
        {
            fields.Clear();
            UserModified = true;
            TypeFieldChanged(-1, -1, true);
        }

        public override IMessageElement AppendElement()
        {
			FieldBase fld = null;

			switch (FieldDefn.fieldType)
			{
				case FieldDefn.FieldType.Basic  :
					{
						if (FieldDefn.CustomArrayVariableType)
						{
							fld = CreateCustomElement();
						}
						else
						{
							// The new element's index is the current count, which matches its
							// position once it is added below.
							fld = new FieldImpl(messageDefn, FieldDefn, (SeparatorDefn.SeparatorType) parentSeparator, this, fields.Count, null);
						}
						break;
					}
				case FieldDefn.FieldType.Composite:
					{
						fld = new CompositeImpl(messageDefn, FieldDefn, m_separators, (SeparatorDefn.SeparatorType) parentSeparator, this, fields.Count, null);
						break;
					}
			}

			// Appending does not call TypeFieldChanged. Code that adds repeats by hand has to
			// report the change itself where it is needed.
			fields.Add(fld);
			UserModified = true;

            return fld;
        }


        public override IMessageElement AppendElement(string messageType)
        {
            throw new InvalidOperationException("appendElement(String) can only be called on message sets");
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
            return true;
        }

		internal override bool ParseStream(IParserStream stream, InputErrorCollection inputErrors, ParseResult res, ErrorPosition errorPosition)
		{

			ArrayType arrayType = ArrayType;

			string encodedSeparator = null;
			if (SeparatorDefn.SeparatorType.String == arrayType.Separator)
			{
				encodedSeparator = arrayType.SepString;
			}
			else
			{
				encodedSeparator = m_separators.GetSeparatorValue(arrayType.Separator);
			}

			bool tailMatch = true;

			if (FieldDefn.DataType.QuotedString == arrayType.DataType || 
				(FieldDefn.DataType.Custom == arrayType.DataType && FieldDefn.DataType.QuotedString == arrayType.PrimitiveType.BaseType))
			{
				m_separators.StepIn(arrayType.Separator, encodedSeparator, false);
				tailMatch = false;

                SeparatorDefn.SeparatorType foundSep = SeparatorDefn.SeparatorType.NotSpecified;

				int repeat = 1;
				while (!stream.IsEOF && !m_separators.StartsWithOuterSeparator(stream))
				{
					tailMatch = true;
					string sQuotedStr = m_separators.GetToFirstSeparatorForQuotedString(stream, 0, true, false, out foundSep, arrayType.PrimitiveType);
					
					if (sQuotedStr != null)
					{
						errorPosition.PushIndex(repeat);
						((FieldBase)AppendElement()).ParseStream(new StringParserStream(sQuotedStr), inputErrors, res, errorPosition);
						errorPosition.PopIndex();
					}
					else
					{
						// A null result still appends an element, so an empty repeat keeps its
						// position and the repeat numbering of later items stays aligned with the
						// input.
						AppendElement();
					}

					stream.SkipOverString(encodedSeparator);

					repeat ++;
				}
				
				m_separators.StepOut();
			}
			else
			{
				// Without quoting, the rest of the stream belongs to this array, and it is split
				// purely on the array separator text.
				string sQuotedStr = stream.GetToEOF();

				StringTokenizer toks = new StringTokenizer(sQuotedStr, encodedSeparator);
				ParseResult tmpRes = new ParseResult();
        
				int repeat = 1;
				foreach (string tok in toks)
				{
                    // An empty token becomes an empty element rather than being dropped. For
                    // example "a~~b" split on "~" gives three elements, the second of them empty.
                    if (tok.Length != 0)
					{
						errorPosition.PushIndex(repeat);
						StringParserStream sq = new StringParserStream(tok);
						((FieldBase)AppendElement()).ParseStream(sq, inputErrors, tmpRes, errorPosition);
						errorPosition.PopIndex();
					}
					else
					{
						AppendElement();
					}

                    repeat ++;
				}
			}

            // we may have changed things therefore let any containing custom tags know
            // that this repeating item has changed.  This will also get done on paths
            // up the tree as well including repeat changes.
            TypeFieldChanged(-1, -1, false);
            
			// return if we didn't find anything at the end for the flatwire
			return tailMatch;
		}
        
        internal override StringBuilder GetNumericalPath(StringBuilder path)
        {
            parentElement.GetNumericalPath(path);
            
            if (path.Length > 0)
            {
                path.Append('.');
            }
            
            // Numerical paths are 1-based: the element at index 0 appears as "1".
            path.Append(index + 1);
            
            return path;     
        }

		internal override bool DoesElementCurrentlyExist(int nIndex)
		{
			if (fields[nIndex] == null)
			{
				return false;
			}
			return true;
		}

        private FieldBase CreateCustomElement()
        {
            FieldBase ret = null;

            FieldDefn.DataType dataType = ArrayType.DataType;

            // Only non-simple custom types get a CustomFieldImpl; simple custom types are stored
            // as plain fields.
            if (FieldDefn.DataType.Custom == dataType && !ArrayType.PrimitiveType.SimpleType)
            {
                ret = new CustomFieldImpl(messageDefn, FieldDefn, (SeparatorDefn.SeparatorType)parentSeparator, (InternalElement)this, fields.Count, null);
            }
            else
            {
                ret = new FieldImpl(messageDefn, FieldDefn, (SeparatorDefn.SeparatorType)parentSeparator, (InternalElement)this, fields.Count, null);
            }
            return ret;
        }

        
        public override string GetUserData(string key)
        {
			MessageSetDefn mset = FieldDefn.msgset;
			int nIndex = mset.warehouse.GetUserDataIndex(key);

            if (nIndex != -1 && FieldDefn.mapUserData != null)
            {
                String value = (String) FieldDefn.mapUserData[nIndex];
                if (value != null)
                {
                    return value;
                }
            }
            // A missing key and a key with no value both give the same ArgumentException.
            throw new ArgumentException("No user data found for specified key '" + key + "'", "key");               
        }


        internal override void TypeFieldChanged(int typeFieldIndex, int repeatIndex, bool deleted)
        {	
            // Changes are only passed up when this field is the type field of a variable field.
            if (FieldDefn.TypeFieldOfVariableField)
            {	
                parentElement.TypeFieldChanged(index, typeFieldIndex, deleted);	
            }
        }

        internal override void RemoveInputErrors(InputErrorCollection inputErrors)
        {
			inputErrors.RemoveErrors(this);
			foreach (FieldBase fld in fields)
			{
				if (fld != null)
				{
					fld.RemoveInputErrors(inputErrors);
				}
			}
        }

		/// <summary>
		/// Causes all elements in the this array at all levels to forget
		/// their assigned paths.  This is used to help the virtual sort
		/// algorithm.  (This should really be called internally).
		/// </summary>
		protected internal override void ClearChildPaths()
		{
			foreach (FieldBase fld in fields)
			{
				if (fld != null)
				{
					fld.ClearPath();
				}
			}
		}

        #endregion
	}
}

/*
 * Represents a message field whose format comes from a custom primitive type. That type is found
 * directly, through an array definition, or through the current type of a variable field.
 * ParseOutputInternal chooses the field's output text: the null marker, a default value, encoded
 * binary data, or the raw or current value. It then truncates the text, passes it through any
 * pending separator processing, and pads it into the separator list. EncodeValue escapes separator
 * text for output, using the type's allowed separators, special escape pairs and quoting.
 * DoValidate checks the regular expression, presence, character ranges and separator content. The
 * clone methods copy binary values so the copy does not share the original array.
 */
using System;
using System.Text;
using System.Collections;
using System.Runtime.Serialization;
using Dravonix.Symphonia3.MetaElements;
using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.Parser;

namespace Dravonix.Symphonia3.MessageComponents
{
	[Serializable]
	sealed internal class CustomFieldImpl : FieldImplBase
	{
        #region Constructors

        internal CustomFieldImpl(MessageDefn messageDefn, FieldDefn fieldDefn, SeparatorDefn.SeparatorType parentSeparator,
            InternalElement parentElement, int index, VariableFieldImplInfo varFldInfo)
            : base(messageDefn, fieldDefn, parentSeparator, parentElement, index, varFldInfo)
		{
		}

        /// <summary>
        /// Deserialization constructor; all state is restored by the base class.
        /// </summary>
        private CustomFieldImpl(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }

        #endregion

        /// <summary>
        /// DoValidate and EncodeValue dereference this without a null check, so both depend on it
        /// being non-null for this field's type. For a variable field, the answer depends on the
        /// type the field currently holds.
        /// </summary>
        internal PrimitiveType PrimitiveType
        {
            get
            {
                if (FieldDefn.DataType.Custom == FieldDefn.dataType)
                    return FieldDefn.primitiveType;
                else if (FieldDefn.DataType.Array == FieldDefn.dataType)
                    return FieldDefn.arrayType.PrimitiveType;
                else if (FieldDefn.DataType.Variable == FieldDefn.dataType)
                {
                    VariableFieldImplInfo varFldInfo = VariableFieldInfo;
                    if (VariableTypeField.Array == varFldInfo.CurrentFieldType)
                        return varFldInfo.ArrayType.PrimitiveType;
                    else
                        return varFldInfo.PrimitiveType;
                }
                else
                    return null;
            }
        }
		/// <summary>
		/// Returns true when something was appended to separators and false when the field produced
		/// no output.
		/// </summary>
		protected internal override bool ParseOutputInternal(bool bCanNotOutputEverything, SeparatorList separators, 
            bool bUseRawValues, bool updateValue, ref int nSegCount, bool isValidating)
		{
			string sField = null;
			bool bMandatory = Required;
			bool bAlign = false;
			// when outputting multiple message we can't output separators even if set since the MsgDelim and seg terminator
			//  appears in each segment and causes a lot fo extra delimiters in output - so we must remove any output of separators specified in ANSI output

            if (!bCanNotOutputEverything)
            {
                // Fixed-format or undefined separators mean positional output, so every field is
                // padded to its full width. When several messages are output together, alignment
                // stays off.
                if (separators.IsFixed() || !separators.IsDefined())
                    bAlign = true;
            }
 

            // When a validation equation applies to this field and its position, the value is
            // output even if empty.
            bool bExclusions = FieldDefn.HasValidationEquation && parentElement.HasValidationEquation(index);
            // A null field with a defined Null separator is written as that separator's text.
            if (isNull && separators.IsDefined(SeparatorDefn.SeparatorType.Null))
            {
                sField = separators.GetValue(SeparatorDefn.SeparatorType.Null);
            }
            else if (IsEmpty && (CountType == CountingTypes.None) && !FieldDefn.HasValidationEquation && !bUseRawValues)
            {
                // A required empty field first tries the message-type tag for this position before
                // falling back to a default value.
                if (bMandatory)
                    sField = GetMessageTypeFieldActualTag(segment.MessageDefn, separators);

                // A default is written when the field is required, when the warehouse outputs
                // defaults for optional fields, or when a syntax rule of the owning segment
                // requires this field (checked only if the segment is the direct parent).
                if ((sField == null || sField.Length == 0) && (bMandatory || 
                    FieldDefn.msgset.warehouse.OutputDefaultValuesForOptionalFields || 
                    (FieldDefn.msgset.warehouse.UseSyntaxRulesForSettingRequiredFlag && Object.ReferenceEquals(segment, parentElement) &&
                        segment.HasSyntaxRuleRequiringField(index))))
                {
                    // output default value
                    string sDefaultValue = DefaultValue;
					if (sDefaultValue.Length > 0)
					{
                        FieldDefn.DataType type = DataType;
                        // Default values are given in defined form, so after separator encoding
                        // they are converted to the actual separator characters.
                        if (separators.NeedsEncoding(sDefaultValue, type))
                            sField = separators.ConvertDefaultToActual(EncodeValue(separators, sDefaultValue));
                        else
						    sField = sDefaultValue;
					}
                }
            }            
			else if (bExclusions || ( (m_value != null) && !FieldDefn.isBinary && (((string)m_value).Length > 0) ||
                    ( (CountType != CountingTypes.None) || ( (m_value != null) && FieldDefn.isBinary && (((byte[])m_value).Length > 0)))
                    || (segment.SegmentDefn.NCPDPSegment && segment.SegmentDefn.IsFieldNCPDPCounter(segmentDescendantIndex))))
			{
				// Reached for a non-empty value, a counting field, a field with validation
				// exclusions, or an NCPDP counter position. Binary data is first turned into text
				// using the encoding that matches DataType.
				if (IsEncodedBinary)
				{
					string encoded;
					Dravonix.Utils.BinaryEncoder.encode((Dravonix.Utils.BinaryEncoder.EncodingTypes)DataType, ((byte[])m_value), out encoded);
                    if (separators.NeedsEncoding(encoded, DataType))
                        sField = EncodeValue(separators, encoded);
                    else
                        sField = encoded;
				}
				else
				{
                    // Raw-value output writes RawValue as stored and skips reformatting through
                    // Value. A counting field under ForceCountUpdate still takes the Value path so
                    // its count is refreshed.
                    if (bUseRawValues || GetMinimizeChanges())
                    {
                        if (!MessageSetDefn.warehouse.ForceCountUpdate || (CountType == CountingTypes.None))
                        {
                            sField = EncodeValue(separators, RawValue);
                            goto OutputDone;
                        }
                    }

					string str = Value;
                    FieldDefn.DataType dType = DataType;
                    // Binary fields are never separator-encoded on this path.
                    if (separators.NeedsEncoding(str, dType) && FieldDefn.dataType != FieldDefn.DataType.Binary)
                        sField = EncodeValue(separators, str);
                    else
						sField = str;
				}
			}
	
		// The goto from the raw-value branch joins here, so every path is truncated and processed
		// the same way.
		OutputDone:
            sField = OptionalTruncateField(sField, isValidating);

            bool bCheckPositions = separators.IsAnyUnprocessedSeparators;
            if (bCheckPositions)
            {
                // ProcessValue needs a string, so a field with no value is treated as empty here.
                if (sField == null)
                    sField = "";
                sField = separators.ProcessValue(this, sField);
            }

            // Empty output is skipped unless alignment is on, in which case an empty field still
            // writes its padding.
            if (((sField != null) && (sField.Length > 0)) || bAlign)
            {
                Alignment eAlignment = FieldDefn.alignment;
                // With alignment on, text longer than a non-zero MaxLength is cut to MaxLength and
                // no padding is added. MaxLength 0 means no limit.
                int nLen = sField == null ? 0 : sField.Length;

                // if we don't support separators we can't call AppendData with the increment length
                if (bAlign && (nLen > MaxLength) && (MaxLength != 0))
                {
                    // when we use special esacpe characters we need to know when data is entered between escape characters
                    //  to setup this we use the overload AppendData to let the separators know where the data is
                    if (bCheckPositions)
                        separators.AppendData(sField.Substring(0, MaxLength), this);
                    else
                        separators.AppendData(sField.Substring(0, MaxLength));
                }
                else if ((eAlignment == Alignment.ZeroMin) || (eAlignment == Alignment.ZeroMax))
                {
                    // Positional output always pads zeros to the maximum width.
                    if (bAlign)
                        eAlignment = Alignment.ZeroMax;

                    // handle signs - by outputing them immediately
                    int nOffset = 0;
                    // no escape check for signs since we can't contain escape characters
                    if (nLen != 0)
                    {
                        // A leading sign is written before the zeros so that padding goes between
                        // the sign and the digits.
                        if (sField[0] == '+' || sField[0] == '-')
                        {
                            separators.AppendData(sField.Substring(0, 1));
                            nOffset = 1;
                        }
                    }
                    // The sign counts toward the length. For example, "-42" with ZeroMax and
                    // MaxLength 6 writes "-", then "000", then "42", giving "-00042". An empty
                    // aligned field with MaxLength 4 gives "0000".
                    switch (eAlignment)
                    {
                        case Alignment.ZeroMin:
                            if (nLen < MinLength)
                                separators.AppendData('0', MinLength - nLen);
                            break;
                        case Alignment.ZeroMax:
                            if (nLen < MaxLength)
                                separators.AppendData('0', MaxLength - nLen);
                            break;
                    }

                    if (nOffset != 0)
                        separators.AppendData(sField.Substring(nOffset));
                    else
                    {
                        if (nLen != 0)
                            separators.AppendData(sField);
                    }
                }
                else
                {
                    // Filler padding applies only when a Filler separator is defined and the field
                    // is not binary. Otherwise the text is appended unpadded.
                    if (separators.IsDefined(SeparatorDefn.SeparatorType.Filler) && 
                        FieldDefn.dataType != FieldDefn.DataType.Binary)
                    {
                        // Positional output keeps the field's side but always pads to the maximum
                        // width.
                        if (bAlign)
                        {
                            if (eAlignment == Alignment.RightMin || eAlignment == Alignment.Right || eAlignment == Alignment.RightMax)
                                eAlignment = Alignment.RightMax;
                            else
                                eAlignment = Alignment.LeftMax;
                        }
                        // Padding uses the first character of the Filler value. For example,
                        // LeftMax "AB" with MaxLength 5 and a space filler writes "AB   ", and
                        // RightMax writes "   AB".
                        switch (eAlignment)
                        {
                            case Alignment.LeftMin:
                                separators.AppendData(sField);
                                if (nLen < MinLength)
                                    separators.AppendData(separators.GetValue(SeparatorDefn.SeparatorType.Filler)[0], MinLength - nLen);
                                break;
                            case Alignment.LeftMax:
                                if (nLen != 0)
                                    separators.AppendData(sField);
                                if (nLen < MaxLength)
                                    separators.AppendData(separators.GetValue(SeparatorDefn.SeparatorType.Filler)[0], MaxLength - nLen);
                                break;
                            case Alignment.RightMin:
                                if (nLen < MinLength)
                                    separators.AppendData(separators.GetValue(SeparatorDefn.SeparatorType.Filler)[0], MinLength - nLen);
                                if (bCheckPositions)
                                    separators.AppendData(sField, this);
                                else
                                    separators.AppendData(sField);
                                break;
                            case Alignment.RightMax:
                                if (nLen < MaxLength)
                                    separators.AppendData(separators.GetValue(SeparatorDefn.SeparatorType.Filler)[0], MaxLength - nLen);
                                if (nLen != 0)
                                {
                                    if (bCheckPositions)
                                        separators.AppendData(sField, this);
                                    else
                                        separators.AppendData(sField);
                                }
                                break;
                            default:
                                if (bCheckPositions)
                                    separators.AppendData(sField, this);
                                else
                                    separators.AppendData(sField);
                                break;
                        }
                    }
                    else
                    {
                        if (bCheckPositions)
                            separators.AppendData(sField, this);
                        else
                            separators.AppendData(sField);
                    }
                }
            
				// True tells the caller that data, possibly padding only, was appended for this
				// field.
				return true;
			}
			else
				return false;
		}

        /// <summary>
        /// The new field has the same parent. Binary bytes are copied into a fresh array so
        /// changing one field cannot change the other. Strings are shared, since they are
        /// immutable.
        /// </summary>
        public override object Clone()
        {
            VariableFieldImplInfo varFldInfo = VariableFieldInfo;
            // Variable-field info is copied through its copy constructor so that changing the
            // clone's current type leaves the source alone.
            if (varFldInfo != null)
                varFldInfo = new VariableFieldImplInfo(varFldInfo);
            CustomFieldImpl fld = new CustomFieldImpl(segment.MessageDefn, FieldDefn, (SeparatorDefn.SeparatorType)parentSeparator, parentElement, index, varFldInfo);
            fld.isNull = isNull;
            if (FieldDefn.isBinary)
            {
                if (m_value != null)
                {
                    byte[] bytes = (byte[])m_value;
                    byte[] newbytes = new byte[bytes.Length];
                    Array.Copy(bytes, 0, newbytes, 0, newbytes.Length);
                    fld.m_value = newbytes;
                }
                else
                    fld.m_value = null;
            }
            else
                fld.m_value = m_value;
            fld.formatRequired = formatRequired;
            return fld;
        }

        /// <summary>
        /// Same copy as Clone(), but the new field is attached to the given parent element.
        /// </summary>
        internal override InternalElement Clone(InternalElement parent)
		{
            VariableFieldImplInfo varFldInfo = VariableFieldInfo;
            if (varFldInfo != null)
                varFldInfo = new VariableFieldImplInfo(varFldInfo);
            CustomFieldImpl fld = new CustomFieldImpl(segment.MessageDefn, FieldDefn, (SeparatorDefn.SeparatorType)parentSeparator, parent, index, varFldInfo);
            fld.isNull = isNull;
			if (FieldDefn.isBinary)
			{
				if (m_value != null)
				{
					byte[] bytes = (byte[])m_value;
					byte[] newbytes = new byte[bytes.Length];
					Array.Copy(bytes, 0, newbytes, 0, newbytes.Length);
					fld.m_value = newbytes;
				}
                else
                    fld.m_value = null;
			}
			else
				fld.m_value = m_value;
			fld.formatRequired = formatRequired;
			return fld;
		}

		#region Validation
		/// <summary>
		/// The actual Validation done in this class
		/// </summary>
		internal override void DoValidate(SeparatorList separators, ArrayList errs, bool reportWarnings, ErrorPosition errorPosition,
            bool bInput)
		{
            // A null field written with the Null separator is not validated at all.
            if (IsNull && separators.IsDefined(SeparatorDefn.SeparatorType.Null))
                return;
			PrimitiveType pType = PrimitiveType;
			// The pattern check runs only on a non-empty string value. It is reported as an error,
			// or as a warning when reportWarnings is set.
			if (pType.RegExpr != null && pType.RegExpr.Length > 0)
			{
				string s = (string)m_value;
				if (s != null && s.Length > 0)
				{
					ErrorSeverity errSev = separators.GetValidErrSettingErrType(ErrorCode.FieldRegExpressionError);
					if (errSev == ErrorSeverity.Error || (errSev == ErrorSeverity.Warning && reportWarnings))
					{
						Dravonix.Symphonia3.Definition.StringValidator stringValidatior = new Dravonix.Symphonia3.Definition.StringValidator(pType.RegExpr);
						if (!stringValidatior.IsValid(s))
						{
							errorPosition.Path = Path;
							errorPosition.NumericalPath = NumericalPath;
							errs.Add(new ValidationError(errorPosition, "Field value violates validation regular expression", ErrorCode.FieldRegExpressionError, errSev));
						}
					}
				}
			}
			string sValue;
			// When the presence check fails, later checks are skipped. On success it supplies the
			// value text that the remaining checks use.
			if (!ValidateFieldPresence(separators, errs, reportWarnings, errorPosition, out sValue))
				return;

			CharacterRanges ranges = pType.CharacterRanges;
			if (ranges != null && m_value != null)
				ranges.Validate(this, sValue, errorPosition, separators, errs, reportWarnings);

			// Types marked NoValidate still get the regular expression, presence and character
			// range checks above, but no content check.
			if (pType.NoValidate)
				return;
			// Strings that may contain separators or escape pairs are checked by the separator
			// list, which falls through to the normal content check only when no special escapes
			// are found.
			if ((Dravonix.Symphonia3.Definition.FieldDefn.DataType.String == pType.BaseType || Dravonix.Symphonia3.Definition.FieldDefn.DataType.QuotedString == pType.BaseType) &&
                (pType.IsAnySeparatorsAllowed || pType.UsingSpecialEscapeCharacters))
			{
				// special validation to check for any separators contained in string - since we may need to check for special escape
				//  characters we need to call SeparatorList::validate - it basically calls validateInternal below only if we 
				//  did not find any special escapes
				if (m_value != null)
					separators.Validate(this, sValue, errs, reportWarnings, errorPosition, pType);
			}
			else
				ValidateFieldContents(sValue, separators, errs, reportWarnings, errorPosition);
		}

		#endregion

		#region Private Functions

		/// <summary>
		/// Builds the output text one character at a time. Wherever separator text occurs, its
		/// Replacement is written instead. In quoted types, quotes are doubled, and the result is
		/// wrapped in quotes when needed.
		/// </summary>
		private string EncodeValue(SeparatorList separators, string val)
		{
			// loop thru chars that need encoding and replace the appropriate chars with its encoded strings

            PrimitiveType pType = PrimitiveType;
			StringBuilder encodedVal = new StringBuilder();
			int strLen = val.Length;
			// get datatype to see if encoding needs to be done:
            bool bQuoted = FieldDefn.DataType.QuotedString == pType.BaseType;
			bool bFoundQuote = false;

            // The escape-aware pass runs only when the start or end escape character is not
            // allowed as a separator in this type. Otherwise the normal pass below handles the
            // escape characters like any other separator.
            if (pType.UsingSpecialEscapeCharacters)
            {
                if (!pType.AllowSeparator(pType.StartEscapeCharacter) || !pType.AllowSeparator(pType.EndEscapeCharacter))
                {
                    bool foundEscape = false;
                    int escapeStartPosition = -1;

                    // make sure special escape characters do not get changed; e.g. if we have separator chars '{' and '}' this would otherwise be changed

                    object[] repSeps = separators.EncodeSeparators;
                    // Text between a start and an end escape is copied unchanged, so separators
                    // inside an escaped section are not replaced.
                    for (int j = 0; j < strLen; j++)
                    {
                        if (bQuoted && '"' == val[j])
                        {
                            encodedVal.Append("\"\"");
                            bFoundQuote = true;
                        }
                        else
                        {
                            int i;
                            for (i = 0; i < repSeps.Length; i++)	// replace special separator chars with their escaped codes
                            {
                                SepEnc repSep = (SepEnc) repSeps[i];
                                string sConvert = repSep.Value;
                                string subVal = val.Substring(j);
                                // The start escape is copied as is and escapeStartPosition
                                // remembers where it went in the output, in case no end escape
                                // follows.
                                if (sConvert.Length > 0 && !foundEscape && pType.StartEscapeCharacter == repSep.eSep && subVal.StartsWith(sConvert))
                                {
                                    foundEscape = true;
                                    escapeStartPosition = encodedVal.Length;
                                    j += sConvert.Length - 1;
                                    encodedVal.Append(sConvert);
                                    break;	// do not do replacements now - because they would replace the above character
                                }
                                else if (sConvert.Length > 0 && foundEscape && pType.EndEscapeCharacter == repSep.eSep && subVal.StartsWith(sConvert))
                                {
                                    // A matching end escape closes the section and is also copied
                                    // as is.
                                    foundEscape = false;
                                    escapeStartPosition = -1;
                                    j += sConvert.Length - 1;
                                    encodedVal.Append(sConvert);
                                    break;	// do not do replacements now - because they would replace the above character
                                }
                                else if (!foundEscape)
                                {
                                    // Outside an escaped section every separator in the list is a
                                    // candidate for replacement, whether or not the type allows
                                    // it.
                                    string replaceWith = repSep.Replacement;
                                    if (sConvert.Length > 0)
                                    {
                                        if (replaceWith.Length > 0 && subVal.StartsWith(sConvert))	// make sure the character we are going to convert is really there
                                        {
                                            encodedVal.Append(replaceWith);
                                            j += sConvert.Length - 1;
                                            bFoundQuote = true;
                                            break;
                                        }
                                        else if (!bFoundQuote)
                                        {
                                            // In a quoted type, a separator with no replacement
                                            // (other than Filler, Decimal or Null) marks the value
                                            // for quoting, so the quotes protect it.
                                            if (bQuoted && repSep.eSep != SeparatorDefn.SeparatorType.Filler && repSep.eSep != SeparatorDefn.SeparatorType.Decimal &&
                                                repSep.eSep != SeparatorDefn.SeparatorType.Null &&
                                                replaceWith.Length == 0 && subVal.StartsWith(sConvert))
                                                bFoundQuote = true;
                                        }
                                    }
                                }
                            }
                            // The inner loop ran through every separator without a break, so no
                            // replacement happened and the character is copied.
                            if (repSeps.Length == i)	// no encoded value possible so just append character
                                encodedVal.Append(val[j]);
                        }
                    }
                    // If the last escape section was never closed, the start escape written at
                    // escapeStartPosition is swapped for its replacement text. This way an
                    // unpaired start character is encoded like an ordinary separator.
                    if (foundEscape)	// if the escape end was not found make sure we replace the start char back to original if needed
                    {
                        string origString = separators.GetSeparatorValue(pType.StartEscapeCharacter);
                        string replaceWith = separators.GetSeparatorReplacementValue(pType.StartEscapeCharacter);
                        if (replaceWith.Length > 0)
                        {
                            encodedVal.Remove(escapeStartPosition, origString.Length);
                            encodedVal.Insert(escapeStartPosition, replaceWith);
                        }
                    }
				    // Skips the normal pass so the escape-aware result is not encoded a second
				    // time.
				    goto FoundQuotes;
				}
			}
            {
                object[] repSeps = separators.EncodeSeparators;
                for (int j = 0; j < strLen; j++)
                {
                    if (bQuoted && '"' == val[j])
                    {
                        encodedVal.Append("\"\"");
                        bFoundQuote = true;
                    }
                    else
                    {
                        int i;
                        for (i = 0; i < repSeps.Length; i++)	// replace special separator chars with their escaped codes
                        {
                            SepEnc repSep = (SepEnc)repSeps[i];
                            // Separators that the type allows are left in the text unchanged.
                            if (!pType.AllowSeparator(repSep.eSep))
                            {
                                string sConvert = repSep.Value;
                                string replaceWith = repSep.Replacement;
                                if (sConvert.Length > 0)
                                {
                                    // Multi-character separators advance j past their full length.
                                    // For example, with separator "+" replaced by "?+", "a+b"
                                    // becomes "a?+b".
                                    if (replaceWith.Length > 0 && val.Substring(j).StartsWith(sConvert))	// make sure the character we are going to convert is really there
                                    {
                                        encodedVal.Append(replaceWith);
                                        j += sConvert.Length - 1;
                                        bFoundQuote = true;
                                        break;
                                    }
                                    else if (!bFoundQuote)
                                    {
                                        if (bQuoted && repSep.eSep != SeparatorDefn.SeparatorType.Filler && repSep.eSep != SeparatorDefn.SeparatorType.Decimal &&
                                            repSep.eSep != SeparatorDefn.SeparatorType.Null &&
                                            replaceWith.Length == 0 && val.Substring(j).StartsWith(sConvert))
                                            bFoundQuote = true;
                                    }
                                }
                            }
                        }
                        if (repSeps.Length == i)	// no encoded value possible so just append character
                            encodedVal.Append(val[j]);
                    }
                }
            }
		FoundQuotes:
			if (bFoundQuote)
			{
				// Only quoted types are wrapped. For example, a"b first becomes a""b and is then
				// written as "a""b".
				if (bQuoted)
				{
					encodedVal.Append('"');
					encodedVal.Insert(0, '"');
				}
			}
			return encodedVal.ToString();
		}

		#endregion

		#region RemoveInputErrors
		/// <summary>
		/// Removes all input errors recorded for this field from the collection.
		/// </summary>
		internal override void RemoveInputErrors(Parser.InputErrorCollection inputErrors)
		{
			inputErrors.RemoveErrors(this);
		}
		#endregion
	}
}

/*
 * Implements a single leaf field of a message and handles its output, cloning and validation.
 * ParseOutputInternal chooses the text to emit: a null marker, a default, encoded binary, or a raw
 * or computed value. It then lets pending separator callbacks process that text and pads or
 * truncates it by the field's alignment and filler. The Clone overloads build a new field on the
 * same definition and copy binary buffers. DoValidate checks presence before contents.
 */
namespace Dravonix.Symphonia3.MessageComponents
{
	using System;
	using System.Collections;

	using Dravonix.Symphonia3.Definition;
	using Dravonix.Symphonia3.Parser;
	using Dravonix.Symphonia3.Expressions;
	using Dravonix.Utils;

	using Dravonix.Symphonia3.MetaElements;

	[Serializable]
	internal sealed class FieldImpl : FieldImplBase
	{
		internal FieldImpl(MessageDefn messageDefn, FieldDefn fieldDefn, SeparatorDefn.SeparatorType parentSeparator,
			InternalElement parentElement, int index, VariableFieldImplInfo varFldInfo = null)
			: base(messageDefn, fieldDefn, parentSeparator, parentElement, index, varFldInfo)
		{
		}

		private FieldImpl(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
			: base(info, context)
		{
		}

		#region InternalElement Overrides
		/// <summary>
		/// Returns true when anything was appended to separators and false when the field produced
		/// no output.
		/// </summary>
		protected internal override bool ParseOutputInternal(bool bCanNotOutputEverything, SeparatorList separators, bool bUseRawValues, 
			bool updateValue, ref int nSegCount, bool isValidating)
		{
			string value = null;

			bool required = this.Required;
			if (required)
				bCanNotOutputEverything = false;

			bool bCalculatedTooLong = false;
			// This check needs to be made here because we can't output
			// MaxLength characters 
			if (!bCanNotOutputEverything)
			{
				// A field that must output everything, when separators are missing or fixed, is
				// written at exactly MaxLength width, even if it is empty.
				if (!separators.IsDefined() || separators.IsFixed())
					bCalculatedTooLong = true;
			}

			// A field driven by a validation equation takes the value path below even when it is
			// empty.
			bool bIsValEquation = this.FieldDefn.HasValidationEquation
				&& this.parentElement.HasValidationEquation(index);

			// An explicit null field is written as the null separator value when one is defined.
			if (isNull && separators.IsDefined(SeparatorDefn.SeparatorType.Null))
			{
				value = separators.GetValue(SeparatorDefn.SeparatorType.Null);
			}
			else if (IsEmpty && CountType == CountingTypes.None && !bIsValEquation
				&& !bUseRawValues)
			{
				// A required empty field first tries GetMessageTypeFieldActualTag; the default
				// value is considered only if that yields nothing.
				if (required)
				{
					value = GetMessageTypeFieldActualTag(this.segment.MessageDefn, separators);
				}
				if (value == null || value.Length == 0)
				{
					// The default is used for required fields, when the warehouse asks for
					// defaults on optional fields, or when the owning segment's syntax rules
					// require this direct child.
					if(required
						|| this.FieldDefn.msgset.warehouse.OutputDefaultValuesForOptionalFields
						|| (this.FieldDefn.msgset.warehouse.UseSyntaxRulesForSettingRequiredFlag
							&& this.segment == parentElement
							&& this.segment.HasSyntaxRuleRequiringField(this.index)))
					{
						string def = this.DefaultValue;
						if (0 < def.Length)
						{
							// A default that needs encoding is encoded and then passed through
							// ConvertDefaultToActual; any other default is used as is.
							if (separators.NeedsEncoding(def, this.DataType))
							{
								value = separators.ConvertDefaultToActual(separators.EncodeValue(def, this.DataType));
							}
							else
							{
								value = def;
							}
						}
					}
				}
			}
			else if (bIsValEquation || (((m_value != null) && (!FieldDefn.isBinary)
				&& (((string)m_value).Length > 0))
				|| ((CountType != CountingTypes.None)
					|| ((m_value != null && FieldDefn.isBinary && ((byte[])m_value).Length != 0)
						|| ((segment.SegmentDefn.NCPDPSegment
							&& segment.SegmentDefn.IsFieldNCPDPCounter(segmentDescendantIndex)))))))
			{
				// Binary data is first turned into text with the encoding chosen by the field's
				// data type, then separator-encoded if needed.
				if (IsEncodedBinary)
				{
					string retVal;
					BinaryEncoder.encode((BinaryEncoder.EncodingTypes)FieldDefn.dataType, (byte[])m_value, out retVal);
					if (separators.NeedsEncoding(retVal, this.DataType))
					{
						value = separators.EncodeValue(retVal, this.DataType);
					}
					else
					{
						value = retVal;
					}
				}
				else
				{
					// Raw values are used unless the warehouse forces count updates on a counting
					// field. In that case GetValueInternal recomputes the value, which also
					// updates the count.
					if(bUseRawValues && (!this.MessageSetDefn.warehouse.ForceCountUpdate || CountType == CountingTypes.None))
					{
						value = separators.EncodeValue(RawValue, this.DataType);
					}
					else
					{
						// the value update is actually causing the CountType to be updated
						// which otherwise would be incorrect
						string val = GetValueInternal(updateValue);
						// This will keep us from double-encoding
						if (separators.NeedsEncoding(val, this.DataType)
							&& this.FieldDefn.dataType != FieldDefn.DataType.Binary)
						{
							value = separators.EncodeValue(val, this.DataType);
						}
						else
						{
							value = val;
						}
					}
				}
			}
			value = OptionalTruncateField(value, isValidating);
			
			bool hasUnprocessedSep = separators.IsAnyUnprocessedSeparators;
			if (hasUnprocessedSep)
			{
				// Separator callbacks are given a non-null string, so a null value becomes empty
				// first.
				if(value == null)
					value = "";
				// Fire off the callback
				value = separators.ProcessValue(this, value);
			}

			if (((value != null) && (value.Length != 0)) || bCalculatedTooLong)
			{
				Alignment zfa = this.FieldDefn.alignment;

				int fieldValueLength = value != null ? value.Length : 0;

				// Example: fixed width, MaxLength 5 and value ABCDEFG emit ABCDE. A MaxLength of 0
				// turns this truncation off.
				if (bCalculatedTooLong && fieldValueLength > this.MaxLength && this.MaxLength != 0)
				{
					if (hasUnprocessedSep)
						separators.AppendData(value.Substring(0, this.MaxLength), (IFieldLocation)this);
					else
						separators.AppendData(value.Substring(0, this.MaxLength));
				}
				else if (zfa == Alignment.ZeroMin || zfa == Alignment.ZeroMax)
				{
					// Keep the sign InFront                        
					if (bCalculatedTooLong)
						zfa = Alignment.ZeroMax;

					// Example: ZeroMin, MinLength 4, value -1. The sign is written first, then
					// 4-2=2 zeros, then 1, giving -001. Fixed-width output pads to MaxLength
					// instead.
					int start = 0;
					if (fieldValueLength != 0)
					{
						if (value[0] == '+' || value[0] == '-')
						{
							separators.AppendData(value.Substring(0, 1));
							start = 1;
						}
					}
					switch (zfa)
					{
						case Alignment.ZeroMin:
							if (fieldValueLength < this.MinLength)
								separators.AppendData('0', this.MinLength - fieldValueLength);
							break;
						case Alignment.ZeroMax:
							if (fieldValueLength < this.MaxLength)
								separators.AppendData('0', this.MaxLength - fieldValueLength);
							break;
					}
					if (start != 0)
					{
						separators.AppendData(value.Substring(start));
					}
					else
					{
						if (fieldValueLength != 0)
							separators.AppendData(value);
					}
				}
				else
				{
					// Filler padding applies only when a filler separator is defined and the field
					// is not binary; otherwise the value is written without padding.
					if (separators.IsDefined(SeparatorDefn.SeparatorType.Filler)
						&& this.FieldDefn.dataType != FieldDefn.DataType.Binary)
					{
						// Adding fixed max field - can not truncate
						if (bCalculatedTooLong)
						{
							// Fixed-width output always pads to MaxLength: right alignments become
							// RightMax and all other alignments become LeftMax.
							if (zfa == Alignment.RightMin
								|| zfa == Alignment.Right
								|| zfa == Alignment.RightMax)
							{
								zfa = Alignment.RightMax;
							}
							else
							{
								zfa = Alignment.LeftMax;
							}
						}

						switch (zfa)
						{
							case Alignment.LeftMin:
							{
								separators.AppendData(value);
								if (fieldValueLength < this.MinLength)
								{
									separators.AppendData(separators.GetValue(
										SeparatorDefn.SeparatorType.Filler)[0], this.MinLength
										- fieldValueLength);
								}
								break;
							}
							// Example: MaxLength 6, filler space, value AB. AB is written first,
							// then 4 filler characters.
							case Alignment.LeftMax:
							{
								if (fieldValueLength != 0)
								{
									if (hasUnprocessedSep)
										separators.AppendData(value, (IFieldLocation)this);
									else
										separators.AppendData(value);
								}

								if (fieldValueLength < this.MaxLength)
								{
									separators.AppendData(separators.GetValue(
										SeparatorDefn.SeparatorType.Filler)[0], this.MaxLength
										- fieldValueLength);
								}
								break;
							}
							case Alignment.RightMin:
							{
								if (fieldValueLength < this.MinLength)
								{
									separators.AppendData(separators.GetValue(
										SeparatorDefn.SeparatorType.Filler)[0], this.MinLength
										- fieldValueLength);
								}
								if (hasUnprocessedSep)
									separators.AppendData(value, (IFieldLocation)this);
								else
									separators.AppendData(value);
								break;
							}
							case Alignment.RightMax:
							{
								// Padding goes before the value here, so the value ends flush with
								// MaxLength.
								if (fieldValueLength < this.MaxLength)
								{
									separators.AppendData(separators.GetValue(
										SeparatorDefn.SeparatorType.Filler)[0], this.MaxLength
										- fieldValueLength);
								}
								if (fieldValueLength != 0)
								{
									if (hasUnprocessedSep)
										separators.AppendData(value, (IFieldLocation)this);
									else
										separators.AppendData(value);
								}
								break;
							}
							default:
							{
								if (hasUnprocessedSep)
									separators.AppendData(value, (IFieldLocation)this);
								else
									separators.AppendData(value);
								break;
							}
						}
					}
					else
					{
						if (hasUnprocessedSep)
							separators.AppendData(value, (IFieldLocation)this);
						else
							separators.AppendData(value);
					}
				}
				return true;
			}
			return false;
		}


		/// <summary>
		/// The variable-field info is copied into a new object. Non-binary values are assigned by
		/// reference, while byte arrays are copied into a new array.
		/// </summary>
		public override object Clone()
		{
			VariableFieldImplInfo varFldInfo = VariableFieldInfo;
			if (varFldInfo != null)
				varFldInfo = new VariableFieldImplInfo(varFldInfo);

			FieldImpl fi = new FieldImpl(segment.MessageDefn, FieldDefn, (SeparatorDefn.SeparatorType)parentSeparator, parentElement, index, varFldInfo);
			fi.isNull = isNull;


			if (FieldDefn.isBinary)
			{
				if (m_value != null)
				{
					byte[] m_value_temp = (byte[])m_value;
					byte[] newVal = new byte[m_value_temp.Length];
					Array.Copy(m_value_temp, 0, newVal, 0, newVal.Length);
					fi.m_value = newVal;
				}
				else
				{
					fi.m_value = null;
				}
			}
			else
			{
				fi.m_value = m_value;
			}


			fi.formatRequired = formatRequired;

			return fi;
		}


		/// <summary>
		/// Builds the same copy as Clone but attaches it to the given parent instead of this
		/// field's parent.
		/// </summary>
		internal override InternalElement Clone(InternalElement parent)
		{
			VariableFieldImplInfo varFldInfo = VariableFieldInfo;
			if (varFldInfo != null)
				varFldInfo = new VariableFieldImplInfo(varFldInfo);

			FieldImpl fi = new FieldImpl(segment.MessageDefn, FieldDefn, (SeparatorDefn.SeparatorType)parentSeparator, parent, index, varFldInfo);
			fi.isNull = isNull;


			if (FieldDefn.isBinary)
			{
				if (m_value != null)
				{
					// deep copy of the binary value
					byte[] m_value_temp = (byte[])m_value;
					byte[] newVal = new byte[m_value_temp.Length];
					Array.Copy(m_value_temp, 0, newVal, 0, newVal.Length);
					fi.m_value = newVal;
				}
				else
				{
					fi.m_value = null;
				}
			}
			else
			{
				fi.m_value = m_value;
			}


			fi.formatRequired = formatRequired;

			return fi;
		}
    

		internal override void DoValidate(SeparatorList separators, ArrayList errs, 
			bool reportWarnings, ErrorPosition errorPosition, bool bInput) 
		{
			// A null field with a defined null separator skips validation altogether.
			if(IsNull && separators.IsDefined(SeparatorDefn.SeparatorType.Null))
					return;

			string value;
			// Contents are checked only when ValidateFieldPresence returns true; it also supplies
			// the value to check.
			if( ! ValidateFieldPresence(separators, errs, reportWarnings,
				errorPosition, out value))
			{
				return;
			}

			ValidateFieldContents(value, separators, errs,
				reportWarnings, errorPosition);
		}

		internal override void RemoveInputErrors(InputErrorCollection inputErrors)
		{
			// fields are always leaves, so only the errors of this
			// element itself are removed
			inputErrors.RemoveErrors(this);
		}
		#endregion
	}
}

using System;
using System.Runtime.Serialization;
using System.Collections;
using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.Serialization;
using Dravonix.Symphonia3.Utilities;
using Dravonix.Symphonia3.Parser;
using Dravonix.Symphonia3.Util;
using Dravonix.Symphonia3.Exceptions;
using Dravonix.Symphonia3.MessageComponents.Generic;
using Dravonix.Symphonia3.MessageComponents;
using Dravonix.Utils;

namespace Dravonix.Symphonia3.MessageComponents
{
	/// <summary>
	///  =====================================================================
	///		Class:		FPSegmentImpl
	///		Namespace:	Dravonix.Symphonia3.MessageComponents
	///		Created:	2003/06/05
	///		Description: Encapsulates all fixed position domain Segment objects.
	/// </summary>
	[Serializable()]
	internal sealed class FPSegmentImpl : SegmentImplBase
	{
		/// <summary>
		/// =====================================================================
		///		Method:		 Constructor - Default
		///		Created:	 2003/06/05
		///		Arguments:	 Serializer: The serializer.
		///					 MessageDefn: The message definition for this segment.
		///					 SegmentDefn: The segment definition for this segment.
		///					 MessageItem: The parent group definition.
		///					 SeparatorList: Separator args.
		///					 InternalElement parentElement: The parent element.
		///					 index: This segments index
		///					 segmentNumber: The segment number
		///		Description: 
		/// =====================================================================
		/// </summary>
		internal FPSegmentImpl(SegmentSerializer serializer,
							   MessageDefn messageDefn,
							   MessageItemDefn messageItemDefn,
							   SeparatorList separators,
							   InternalElement parentElement,
							   int index,
							   int segmentNumber) 
			: base(serializer,
			       messageDefn,
			       messageItemDefn,
			       separators,
			       parentElement,
			       index,
			       segmentNumber)
		{
		}

		/// <summary>
		/// =====================================================================
		///		Method:		 Constructor - Default
		///		Created:	 2004/06/24
		///		Arguments:	 Serializer:           The Serializer
		///					 messageDefn:          The message definition for this segment.
		///					 segmentDefn: The segment definition for this segment.
		///					 separators:            Separator Args
		///					 segmentNumber:         The segment number
		///		Description: 
		/// =====================================================================
		/// </summary>
		internal FPSegmentImpl(SegmentSerializer serializer,
							   MessageDefn messageDefn,
							   SegmentDefn segmentDefn,
							   SeparatorList separators,
							   int segmentNumber)
			: base(serializer,
			       messageDefn,
			       segmentDefn,
			       separators,
			       segmentNumber)
		{
		}


		/// <summary>
		///  =====================================================================
		///		Method:		 Constructor
		///		Created:	 2004/02/24
		///		Description: Construct this element for de-serialization
		///  =====================================================================
		/// </summary>
		private FPSegmentImpl(SerializationInfo info, StreamingContext context) 
			: base(info, context)
		{
		}


		/// <summary>
		/// =====================================================================
		///		Method:		 ParseOutput
		///		Created:	 2003/06/05
		///		Arguments:	 
		///					 separators:		    List ofseparators  to use
		///					 bUseRawValues:	        Whether to output raw values
		///     
		///		Return:		 bool:
		///		Description: Parse the output for this segment
		/// =====================================================================
		/// </summary>
		internal override bool ParseOutput(SeparatorList separators, bool bUseRawValues, ref int nSegCount)
		{
			bool bFieldWasWritten;
			int lastField;
			// When initialisation reports nothing to write, the segment produces no output.
			if (!ParseOutputInit(separators, out bFieldWasWritten, out lastField, ref nSegCount))
			{
				return false;
			}

			bool bTrimEnds = false;
			// Trimming applies while the separators are still undefined or fixed-width. It is
			// switched off below once writing a default field defines them.
			if (!separators.IsDefined() || separators.IsFixed())
			{
				// not yet set
				bTrimEnds = true;
			}
                
			bool bOutputDefaultValuesForOptionalFields = this.SegmentDefn.MessageSet.warehouse.OutputDefaultValuesForOptionalFields;

			bool useSyntaxRulesForSettingRequiredFlag = this.SegmentDefn.MessageSet.warehouse.UseSyntaxRulesForSettingRequiredFlag;

			string presenceSep;
			if (SegmentDefn.FieldPresenceSeparator != SeparatorDefn.SeparatorType.String)
			{
				presenceSep = separators.GetValue(SegmentDefn.FieldPresenceSeparator);
			}
			else
			{
				presenceSep = SegmentDefn.FieldPresenceSeparatorString;
			}

			// This starts from whether the initialisation already wrote a field. When trimming
			// applies, it is then recomputed so that only the last field counts as trailing, and
			// only when the message set trims segments.
			bool bTrailingField = !bFieldWasWritten;
			separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Initiator);
			bool bFieldWritten = true;
			for(int i = 0; i <= lastField; i++)
			{
				// After a skipped presence field, no field separator is written, so absent fields
				// take up no space.
				if (bFieldWritten)
				{
					if (i != 0)
					{
						separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Multiple);
					}
				}

				if (bTrimEnds)
				{
					bTrailingField = (i == lastField && SegmentDefn.MessageSet.trimSegments);
				}
                    
				FieldDefn fldDefn = SegmentDefn.getField(i);

				// here we check if we need to output the presence separator
				if (fldDefn.ExpectsPresenceIndicator)
				{
					bool bOutputPresenceSeparator = true;

					// An empty presence field still gets its marker only if a later presence field
					// with a value comes before any field without a presence indicator. If the run
					// reaches lastField without a value, no marker is written.
					if (messageElements[i] == null || messageElements[i].IsEmpty)
					{
						int endOFPresenceIndicatorSeq;
						for (endOFPresenceIndicatorSeq = i+1; endOFPresenceIndicatorSeq <= lastField; endOFPresenceIndicatorSeq++)
						{
							if (SegmentDefn.getField(endOFPresenceIndicatorSeq).ExpectsPresenceIndicator)
							{
								if (messageElements[endOFPresenceIndicatorSeq] == null || messageElements[endOFPresenceIndicatorSeq].IsEmpty)
								{
									continue;
								}
								break;
							}
							bOutputPresenceSeparator = false;
							break;
						}
						if (endOFPresenceIndicatorSeq > lastField)
						{
							// No remaining field has a value.
							bOutputPresenceSeparator = false;
						}
					}
					// When the composite's first field uses the same presence marker as the
					// segment, that inner marker stands for the outer one, so the outer one is not
					// written twice.
					if (bOutputPresenceSeparator && FieldDefn.FieldType.Composite == fldDefn.fieldType)
					{
						// Need to check if the last field of this composite is also a presence field, which would mean we shouldn't output the presence indicator for this outer composite, as the inner presence field indicator should be used.
						// Note that this is only done when the presentFieldSeparator for this segment is the same as the composite, or if both use the String separator
						if ((SegmentDefn.FieldPresenceSeparator != SeparatorDefn.SeparatorType.String && SegmentDefn.FieldPresenceSeparator == fldDefn.composite.FieldPresenceSeparator)
							|| (SegmentDefn.FieldPresenceSeparator == SeparatorDefn.SeparatorType.String && fldDefn.composite.FieldPresenceSeparator == SeparatorDefn.SeparatorType.String && SegmentDefn.FieldPresenceSeparatorString.Equals(fldDefn.composite.FieldPresenceString)))
						{
							if (fldDefn.composite.getField(0).ExpectsPresenceIndicator)
							{
								bOutputPresenceSeparator = false;
							}
						}
					}
					if (bOutputPresenceSeparator)
					{
						separators.AppendData(presenceSep);
						bFieldWritten = true;
					}
					else
					{
						bFieldWritten = false;
					}
                    
					if (messageElements[i] != null)
					{
						if (!messageElements[i].IsEmpty)
						{
							// Important to note that if we have a blank presence, we will output an empty string of data, followed by the separator of the composite which the presence indicator belongs too. This is to maintain the correct flatwire value, though may not seem 100% correct. 
							// The only time this would not be the case, i.e if we ever have blank data for fields where the presence indicator is set to false, is if the Composite has no 
							// value at all. 
							// e.g hl7 (data.33.2  \.br\) <<currently correct.>> instead of would have pervious behavior (data.33.2\.br\ )

						}
						else
						{
							// An empty or null presence field writes nothing beyond its marker.
							continue;
						}
					}
					else
					{
						continue;
					}
				}
				else
				{
					bFieldWritten = true;
				}

				bool bisFieldRequired = IsFieldRequired(i);
				separators.SetValueRequired(bisFieldRequired);
				bool bRetVal = false;
				if (messageElements[i] != null)
				{
					bRetVal = messageElements[i].ParseOutput(bTrailingField, separators, bUseRawValues, ref nSegCount);
				}
				else if (bOutputDefaultValuesForOptionalFields || bisFieldRequired || bTrimEnds || (useSyntaxRulesForSettingRequiredFlag && HasSyntaxRuleRequiringField(i)))
				{
					// Create default values if required
					if (!bUseRawValues)
					{
						if (fldDefn.maxRepeat == 1)
						{
							switch(fldDefn.fieldType)
							{
								case FieldDefn.FieldType.Basic:
									if (fldDefn.CustomArrayVariableType)
									{
										// The custom element exists only for this output. The slot
										// is reset to null so that producing output does not fill
										// the segment.
										InternalElement elem = CreateCustomElement(i);
										bRetVal = elem.ParseOutput(bTrailingField, separators, false, ref nSegCount);
										messageElements[i] = null;
									}
									else
									{
										bRetVal = new FieldImpl(this.MessageDefn, fldDefn, m_eSeparatorType, this, i, null).ParseOutput(bTrailingField, separators, false, ref nSegCount);
									}
									break;
								case FieldDefn.FieldType.Composite:
									bRetVal = new CompositeImpl(this.MessageDefn, fldDefn, separators, m_eSeparatorType, this, i, null).ParseOutput(bTrailingField, separators, false, ref nSegCount);
									break;
							}
						}
						else
						{
							bRetVal = new RepeatFieldImpl(this.MessageDefn, fldDefn, separators, m_eSeparatorType, this, i, null).ParseOutput(bTrailingField, separators, false, ref nSegCount);
						}
							
						// Once a written default has defined non-fixed separators, trimming stops
						// for the remaining fields.
						if (bTrimEnds && !bFieldWasWritten && separators.IsDefined() && !separators.IsFixed())
						{
							// not yet set
							bTrimEnds = false;
						}
					}
				}

				if (!bFieldWritten)
				{
					// A field that was not announced by a presence marker still counts as written
					// if its own output wrote something. The next field then gets a separator.
					if (bRetVal)
					{
						bFieldWritten = true;
					}
				}
			}

			// Without trimming, empty trailing fields are padded with separators. With lastField 3
			// and NumFields 6, separators for fields 4 and 5 are appended.
			if (!this.SegmentDefn.MessageSet.trimSegments)
			{
				// Add trailing separators to make up for empty items, if necessary
				lastField++;
				
				for (; lastField < SegmentDefn.NumFields; lastField++)
				{
					separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Multiple);
				}
			}
			
			separators.PerformSegmentOutputCleanup(SegmentDefn.Name);
			
			return true;
		}

		/// <summary>
		/// =====================================================================
		///		Method:		 ProcessCustomElementDuringParse
		///		Created:	 2003/06/05
		///		Arguments:	 
		///					 nIndex: Index.
		///					 elem:   Msg element.
		///					 sValue: The value to parse into the element.
		///     
		///		Description: Parse the value into the specified custom element,
		///                  or clear the field if the value is empty.
		/// =====================================================================
		/// </summary>
		protected  internal override void ProcessCustomElementDuringParse(int nIndex, IMessageElement elem, string sValue, InputErrorCollection errors, bool reportWarnings, ErrorPosition errorPosition)
		{
			// An empty or null value clears the slot instead of parsing, so it stays null.
			if (sValue != null && sValue.Length != 0)
			{
				StringParserStream sps = new StringParserStream (sValue);
				((InternalElement)elem).ParseStream(sps, errors, new ParseResult(), errorPosition);
			}
			else
			{
				this.messageElements[nIndex] = null;
			}
		}

		internal override InternalElement Clone(InternalElement parent)
		{
			// The clone takes its serializer and separators from the new parent, not from this
			// segment.
			FPSegmentImpl clone = new FPSegmentImpl(parent.Serializer, MessageDefn, MessageItem, parent.Separators, parent, index, SegmentNumber);
			CloneFields(clone);
			return clone;
		}

		private void CloneFields(FPSegmentImpl segment)
		{
			for (int i = 0; i < SegmentDefn.NumFields; i++)
			{
				// Null slots stay null in the clone.
				if (this.messageElements[i] != null)
				{
					segment.messageElements[i] = (FieldBase)messageElements[i].Clone(segment);
				}
			}
		}

		/// <summary>
		/// =====================================================================
		///		Method:		 ParseStreamInternal
		///		Created:	 2003/06/05
		///		Arguments:	 
		///					 stream:   IParserStream.
		///     
		///		Return:		 bool:			
		///		Description: See ParserStream. This parses this segment Only.
		/// =====================================================================
		/// </summary>
		internal override bool ParseStreamInternal(
			IParserStream			stream,
			InputErrorCollection	inputErrors,
			ParseResult				res,
			ErrorPosition			errorPosition)
		{
			// note message have already stepped  2 level to get it here.
			bool bErrorsInSegment = true;
			Hashtable currentVariableFields = null;
			bool bNoExtraSepsSinceLastField = true;
			int minSepsAtEnd;
			if (!ParseStreamInit(stream, res, out minSepsAtEnd, ref bNoExtraSepsSinceLastField))
			{
				return false;
			}

			bool bSegDefaultSegmentSep = m_separators.IsDefined (SeparatorDefn.SeparatorType.Segment);
			bool bSegmentInputIgnoreExtraFields = SegmentDefn.MessageSet.ignoreExtraComponents;

			// nCurStep tracks the separator nesting depth so StartsWithOuterSeparator can tell
			// when an outer level ends the segment. Every StepIn and StepOut must keep it in step.
			int nCurStep = 1;
			m_separators.StepIn (SegmentDefn.FieldPresenceSeparator, SegmentDefn.FieldPresenceSeparatorString, SegmentDefn.FixedWidth);
			nCurStep++;

			string presenceSep = null;
			if (SegmentDefn.FieldPresenceSeparator != SeparatorDefn.SeparatorType.String)
			{
				presenceSep = m_separators.GetValue(SegmentDefn.FieldPresenceSeparator);
			}
			else
			{
				presenceSep = SegmentDefn.FieldPresenceSeparatorString;
			}

			// Needed to handle outer composite presence field overrides.		
			bool compositeRemoved = false;
			bool firstFieldIsPresenceIndicator = false;

			ParseResult serializeRes = new ParseResult();

			for (int fieldCount = 0; (fieldCount < SegmentDefn.NumFields) && (!stream.IsEOF); fieldCount++)
			{
				try
				{
					errorPosition.FieldPosition = fieldCount + 1;
					FieldDefn fld = SegmentDefn.getField(fieldCount);
					// The previous field stepped out so a composite could read the shared presence
					// marker itself. The field level is stepped back in before this field.
					if (firstFieldIsPresenceIndicator)
					{
						// add back child
						m_separators.StepIn (SegmentDefn.FieldPresenceSeparator, SegmentDefn.FieldPresenceSeparatorString, SegmentDefn.FixedWidth);
						nCurStep++;
						firstFieldIsPresenceIndicator = false;
					}

					bool thisFieldHasSeperator = m_separators.IsDefined();
					string currentSep = m_separators.GetValue(m_eSeparatorType);

					string currentSepOrterm;
					if(m_separators.IsSeparatorGotDifferentSepAndTerm(m_eSeparatorType) )
					{
						currentSepOrterm = m_separators.GetTerminatorValue(m_eSeparatorType); 
					}
					else
					{
						currentSepOrterm = currentSep;
					}


					// On the last field without a terminator, text found after the value is not
					// read as a field separator. If the segment separator is not defined, the
					// field levels are popped now, and compositeRemoved stops them being popped
					// again at the end.
					if (fieldCount == SegmentDefn.NumFields -1 && !m_separators.IsDefined(SeparatorDefn.SeparatorType.NotSpecified, SeparatorDefn.SeparatorUsage.Terminator))
					{
						// This is the last separator, so if parsed only the seperator, there is no value for it, so mark the field as empty, but also make sure that if the segment separator was hard coded in the methodology we don't keep stepping in.
						// Segment breaks always come last, so we can''t post parse a composite to remove the new sep
						thisFieldHasSeperator = false;
						if (!m_separators.IsDefined(SeparatorDefn.SeparatorType.Segment))
						{
							if (!firstFieldIsPresenceIndicator)
							{
								m_separators.StepOut();
							}
							m_separators.StepOut();
							nCurStep--;
							compositeRemoved = true;
						}
					}

					if (stream.StartsWith (presenceSep))
					{
						// We should NOT remove the Field Presence Indicator, if the field Definition of the item is a composite, and OUR sep is the same as the fields presence indicator. 
						if (fld.fieldType == FieldDefn.FieldType.Composite && fld.composite.HasFieldPresenceIndicators)
						{
							if (((SegmentDefn.FieldPresenceSeparator != SeparatorDefn.SeparatorType.String && SegmentDefn.FieldPresenceSeparator == fld.composite.FieldPresenceSeparator) || (SegmentDefn.FieldPresenceSeparator == SeparatorDefn.SeparatorType.String && fld.composite.FieldPresenceSeparator == SeparatorDefn.SeparatorType.String && SegmentDefn.FieldPresenceSeparatorString.Equals(fld.composite.FieldPresenceString)))
								&& fld.composite.getField(0).ExpectsPresenceIndicator)
							{
								// Means we have to remove the field presence indicator of the current seperator.
								m_separators.StepOut();
								nCurStep--;
								firstFieldIsPresenceIndicator = true;
							}
						}
						else
						{
							// The marker belongs to this field and is consumed before the value.
							stream.SkipOverString(presenceSep);
						}
					}
					else if (fld.ExpectsPresenceIndicator)
					{
						// field is not present
						continue;
					}
					ParseSingleField(fieldCount, fld, stream, inputErrors, bSegmentInputIgnoreExtraFields, ref bNoExtraSepsSinceLastField, ref currentVariableFields, serializeRes, errorPosition);

					// A false result from post-processing ends the segment early.
					if (thisFieldHasSeperator && !PostParseSingleField(fieldCount, stream, bSegmentInputIgnoreExtraFields, inputErrors, currentSep, currentSepOrterm, ref bNoExtraSepsSinceLastField, errorPosition))
					{
						break;
					}
					// Meeting a higher-level separator ends the segment even if fields remain.
					if (m_separators.StartsWithOuterSeparator(stream, nCurStep))
					{
						break;
					}
				}
				finally
				{
					errorPosition.FieldPosition = -1;
				}
			}


			// Are there un-necessary separators at the end of the segment? If reportUnecessarySepErrors:YES and there are extra separators at the end of the segment, then add an error to the queue
			if (!bNoExtraSepsSinceLastField
				&& m_separators.GetValidErrSettingErrType(ErrorCode.UnnecessarySeparatorsFoundAtEndOfSegmentError) != ErrorSeverity.Ignore)
			{
				errorPosition.Path = errorPosition.NumericalPath = "";
				inputErrors.AddError (this, 
					new ValidationError (errorPosition, 
										 "Unnecessary separators found at end of segment", 
										 ErrorCode.UnnecessarySeparatorsFoundAtEndOfSegmentError, 
										 m_separators.GetValidErrSettingErrType(ErrorCode.UnnecessarySeparatorsFoundAtEndOfSegmentError))
				);
			}

			// This undoes the StepIn made at the start, plus the extra level when it was not
			// already removed. Skipping this would leave the separator list too deep for the next
			// segment.
			if (!compositeRemoved)
			{
				if (!firstFieldIsPresenceIndicator)
				{
					m_separators.StepOut();
				}
				m_separators.StepOut();
			}

			if (SegmentDefn.NumMatches > 0)
			{
				// When the segment definition has match rules and they fail, the segment is
				// rejected before cleanup.
				if (!CheckMatchList(res))
				{
					return false;
				}
			}

			ParseStreamCleanup(stream, bSegDefaultSegmentSep, minSepsAtEnd, bSegmentInputIgnoreExtraFields, res, inputErrors, bErrorsInSegment);
			if (currentVariableFields != null)
			{
				// Variable fields collected during parsing are resolved only after the whole
				// segment is read.
				ProcessVariableFields(currentVariableFields, inputErrors, errorPosition);
			}
			return true;
		}

		public override object Clone()
		{
			// This clone keeps this segment's parent and separators. Clone(parent) reattaches to a
			// new parent instead.
			FPSegmentImpl clone = new FPSegmentImpl(Serializer, MessageDefn, MessageItem, this.m_separators, parentElement, index, SegmentNumber);
			CloneFields(clone);
			return clone;
		}
	}
}

namespace Dravonix.Symphonia3.MessageComponents;

using System;
using System.Collections;
using System.Runtime.Serialization;
using Dravonix.Symphonia3;
using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.Parser;
using Dravonix.Symphonia3.Serialization;

using SeparatorType = Dravonix.Symphonia3.Definition.SeparatorDefn.SeparatorType;
using SeparatorUsage = Dravonix.Symphonia3.Definition.SeparatorDefn.SeparatorUsage;

[Serializable]
sealed class SegmentImpl : SegmentImplBase
{
	// creation for a MessageItemDefn
	internal SegmentImpl(SegmentSerializer serializer, MessageDefn messageDefn, MessageItemDefn messageItemDefn, SeparatorList separators, InternalElement parentElement, int index, int segmentNumber) : base(serializer, messageDefn, messageItemDefn, separators, parentElement, index, segmentNumber)
		{}

	// creation for a SegmentDefn
	internal SegmentImpl(SegmentSerializer serializer, MessageDefn messageDefn, SegmentDefn segmentDefn, SeparatorList separators, int segmentNumber) : base(serializer, messageDefn, segmentDefn, separators, segmentNumber)
		{}

	// Deserialization constructor
	SegmentImpl(SerializationInfo info, StreamingContext context) : base(info, context) {}

	internal override bool ParseOutput(SeparatorList separators, bool bUseRawValues,
	ref int nSegCount)
	{
		bool bSegmentRequiredBySyntax;
		int nMax;
		bool fBaseRet = ParseOutputInit(separators, out bSegmentRequiredBySyntax, out nMax, ref nSegCount);
		if (fBaseRet == false)
			return false;
		bool fTrimLastValues = false;
		if (separators.IsDefined() == false || separators.IsFixed())
			fTrimLastValues = true;

		bool bTrimThisSegment = (bSegmentRequiredBySyntax == false);
		bool bOutputDefaults = SegmentDefn.MessageSet.warehouse.OutputDefaultValuesForOptionalFields;
		bool bUseSyntaxRules = SegmentDefn.MessageSet.warehouse.UseSyntaxRulesForSettingRequiredFlag;

		separators.AppendSeparator(SeparatorUsage.Initiator);

		// Positions run from 0 to nMax inclusive; nMax comes from ParseOutputInit and can be -1,
		// in which case no field is written.
		for (int i = 0; i <= nMax; i++)
		{
			// A Multiple separator goes before every position except the first, so n positions
			// give n-1 separators.
			if (i != 0)
			{
				separators.AppendSeparator(SeparatorUsage.Multiple);
			}
			// When separators are undefined or fixed, only the last position may be trimmed, and
			// only if the message set trims segments.
			if (fTrimLastValues == true)
			{
				bTrimThisSegment = ((i == nMax) && SegmentDefn.MessageSet.trimSegments);
			}
			bool bRequired = IsFieldRequired(i);
			separators.SetValueRequired(bRequired);
			// A field that already holds a value is always written; the checks below apply only to
			// empty positions.
			if (messageElements[i] != null)
			{
				messageElements[i].
					ParseOutput(bTrimThisSegment, separators, bUseRawValues, ref nSegCount);
			}
			else
			{
				// we should only parse the field if the component-level options to 
				// output default values, or to output unset required fields, or
				// if we're nearer to the end of the element, and not to use syntax 
				// rules to determine if fields should be output
				if (bOutputDefaults == false && bRequired == false && fTrimLastValues == false && !(bUseSyntaxRules 
					&& HasSyntaxRuleRequiringField(i)))
				{
					continue;
				}
				// Raw output writes only values that are present, so an empty position adds
				// nothing beyond its separator.
				if (bUseRawValues)
				{
					continue;
				}
				FieldDefn field = SegmentDefn.getField(i);
				if (field.maxRepeat == 1)
				{
					if (field.fieldType == FieldDefn.FieldType.Basic)
					{
						if (field.CustomArrayVariableType)
						{
							// The temporary custom element is written and then removed again, so
							// writing does not leave a new child in the segment.
							InternalElement customElem = CreateCustomElement(i);
							customElem.ParseOutput(bTrimThisSegment, separators, false, 
									ref nSegCount);
							messageElements[i] = null;
						}
						else
						{
							// Empty positions are written through throwaway elements built from
							// the definition, so defaults and required placeholders come out
							// without changing the segment.
							new FieldImpl(MessageDefn, field, m_eSeparatorType, 
									this, i).
									ParseOutput(bTrimThisSegment, separators, false, 
									ref nSegCount);
						}
					}
					else if (field.fieldType == FieldDefn.FieldType.Composite)
					{
						new CompositeImpl(MessageDefn, field, separators, 
								m_eSeparatorType, this, i).
								ParseOutput(bTrimThisSegment, separators, 
								false, ref nSegCount);
					}
				}
				else
				{
					new RepeatFieldImpl(MessageDefn, field, separators, 
							m_eSeparatorType, this, i).
							ParseOutput(bTrimThisSegment, separators, false, 
							ref nSegCount);
				}
				// Once separators become defined and non-fixed after a field is written, the later
				// empty optional positions are skipped again.
				if (fTrimLastValues == true)
				{
					// we only need to recompute if we are fixed, and had a bad
					// terminator list at the beginning - ie if we had a bad set
					// of terminators at the the beginning, we now need to recompute
					// our new terminators based on whether or not we have any
					// outputted sub-elements.  The "bSegmentRequiredBySyntax" is 
					// checked here to make sure we have enough segments defined
					// to actually etermine if we need a segment - an MSH segment
					// should never be trimmed, that is why we check this.
					if (bSegmentRequiredBySyntax == false && separators.IsDefined() 
						&& !separators.IsFixed())
					{
						fTrimLastValues = false;
					}
				}
			}
		}
		// When we are not trimming segments, we add any extra terminators
		// here to the list
		if (SegmentDefn.MessageSet.trimSegments == false)
		{
			// With nMax at -1 nothing was written, and it is raised twice so padding starts at
			// position 1, because the first position gets no leading separator.
			if (-1 == nMax)
			{
				// okay we'll increment nMax since we didn't actually print
				// out anything, and we need to so that we generate enough
				// terminators
				nMax ++;
			}
			// This pads the segment to NumFields positions. With 5 fields and nMax 2, the loop
			// adds 2 separators, for positions 3 and 4.
			nMax ++;
			// finish printing out the terminators
			for ( ; nMax < SegmentDefn.NumFields; nMax ++)
			{
				separators.AppendSeparator(SeparatorUsage.Multiple);
			}
		}

		// do any of our cleanup on the separators
		separators.PerformSegmentOutputCleanup(SegmentDefn.Name);
		return true;
	}

	public override object Clone()
	{
		// Clone keeps this segment's parent and separators, while Clone(parent) takes them from
		// the new parent.
		SegmentImpl i = new SegmentImpl(Serializer, MessageDefn, MessageItem, 
				m_separators, parentElement, index, SegmentNumber);
		CloneFields(i);
		return i;
	}

	void CloneFields(SegmentImpl segment)
	{
		for (int i = 0; i < SegmentDefn.NumFields; i++)
		{
			if (messageElements[i] != null)
			{
				// Each child is cloned with the new segment as its parent, so the copy shares no
				// field objects with the original.
				segment.messageElements[i] = (FieldBase)messageElements[i].Clone(segment);
			}
		}
	}

	internal override InternalElement Clone(InternalElement parent)
	{
		SegmentImpl i = new SegmentImpl(parent.Serializer, MessageDefn, MessageItem, 
				parent.Separators, parent, index, SegmentNumber);
		CloneFields(i);
		return i;
	}

	internal override bool ParseStreamInternal(IParserStream stream, 
		InputErrorCollection inputErrors, ParseResult res, ErrorPosition errorPosition)
	{
		bool fResult = true;
		Hashtable variableFieldHash = null;
		// this assumes that segments don't overflow....we'll see
		bool bSegmentTrimmed = true;
		int count;
		
		if (!ParseStreamInit(stream, res, out count, ref bSegmentTrimmed))
			return false;

		// This is read before the loop, which may StepOut and change what the separator list
		// reports.
		bool bSegmentSepDefined = this.m_separators.IsDefined(SeparatorType.Segment);
		// true if we are trying to find the segment in a message set that ignores extra
		// extra components already.  If so, an override must be used to find the trailing
		// separator, since any extra field outputs could eat up this separator
		bool bIgnoreExtraComponentsAlreadySet = SegmentDefn.MessageSet.ignoreExtraComponents;
		bool bCalledStepOut = false;
		// may be used for MaxRepeating fields. It will not be necessary to re-seek ahead in the 
		// parse stream for finding if a max-repeated field is the last field in the segment.
		ParseResult tempParseResult = new ParseResult();

		// Parsing stops at end of stream, so a short segment leaves the trailing fields unset.
		for (int i = 0; i < SegmentDefn.NumFields && stream.IsEOF == false; i++)
		{
			// store whether we have a separator or not for whether or not we the current field
			// is optional or required
			bool bFieldHasSeparator = m_separators.IsDefined();
			// save the separator value for later use.
			string sSep = m_separators.GetValue();
			string sTerm = null;
			// need to check if our separator class actually has a different terminator.  this mean we 
			// are a stream state machine that has a different terminator for our state AND our child state.
			if (m_separators.IsSeparatorGotDifferentSepAndTerm(m_eSeparatorType))
			{
				sTerm = m_separators.GetTerminatorValue(m_eSeparatorType);
			}
			else
			{
				sTerm = sSep;
			}
			// On the last field, when no terminator is defined, it is treated as having no
			// separator so that a segment ending early is still accepted.
			if ((i == SegmentDefn.NumFields - 1)
				&& ( !m_separators.IsDefined(SeparatorType.NotSpecified, SeparatorUsage.Terminator)
				))
			{
				bFieldHasSeparator = false;
				// act as if there is no terminator for the last
				// position, since our segment could be terminated
				// with an optional last position...and to fail
				// for a message that proves well-formedness is 
				// inane and stupid and very stupid.
				// Also: we have to pretend that we don't have separator rules
				// because we could have an internal element with overridden
				// separator rules at the totally wrong level.  What we
				// want to go with is an overridden trailing separator,
				// that should reflect what we define as the trailing
				// separator for the segment.  Should the segment have no
				// trailing separator set, we should then use an empty
				// string.  We assume that our segment already has a
				// single position open for termin
				if ( !m_separators.IsDefined(SeparatorType.Segment))
				{
					// Stepping out here lets the segment's own trailing separator apply to the
					// last field; bCalledStepOut stops a second StepOut after the loop.
					m_separators.StepOut();
					bCalledStepOut = true;
				}
			}

			FieldDefn fd = SegmentDefn.getField(i);
			errorPosition.FieldPosition = i + 1;
			ParseSingleField(i, fd, stream, inputErrors, 
				bIgnoreExtraComponentsAlreadySet, ref bSegmentTrimmed, ref variableFieldHash,
				tempParseResult, errorPosition
			);

			// Without a separator there is nothing to check after the field; the position is reset
			// so later errors are not tied to this field.
			if (!(bFieldHasSeparator))
			{
				errorPosition.FieldPosition = -1;
			}
			else
			{
				if (!PostParseSingleField(i, stream, bIgnoreExtraComponentsAlreadySet,
					inputErrors, sSep, sTerm, ref bSegmentTrimmed, errorPosition))
				{
					errorPosition.FieldPosition = -1;
					break;
				}
				errorPosition.FieldPosition = -1;
			}
			// An outer separator here means the segment has ended, so the remaining fields stay
			// unset.
			if (m_separators.StartsWithOuterSeparator(stream, 1))
			{
				break;
			}
		}

		// bSegmentTrimmed false means empty fields were left trailing at the end of the segment.
		if (bSegmentTrimmed == false)
		{
			ErrorSeverity actionLocation = m_separators.GetValidErrSettingErrType(
				ErrorCode.UnnecessarySeparatorsFoundAtEndOfSegmentError
			);
			if (actionLocation != ErrorSeverity.Ignore)
			{
				// The error is reported at segment level, so any field path is cleared.
				errorPosition.Path = errorPosition.NumericalPath = "";
				inputErrors.AddError(this,
					new ValidationError(errorPosition,
					"Unnecessary separators found at end of segment",
					ErrorCode.UnnecessarySeparatorsFoundAtEndOfSegmentError,
					actionLocation
				));
			}
		}

		// if the stream goes to EOF without us having parsed a segment, it could be because
		// we need to ignore the segment.  In this case, we don't step out of our separators
		// since we didn't step in, hence the bProcessStepOut parameter.
		if (!bCalledStepOut)
		{
			m_separators.StepOut();
		}

		// validation rules must be processed after we step out
		// since our indices match up to our element number and
		// this depends on whether the segments are trimmed
		// (otherwise, we would process the indices with a designated
		// index offset)
		if ((SegmentDefn.NumMatches > 0) && (!CheckMatchList(res)))
		{
			return false;
		}

		ParseStreamCleanup(stream, bSegmentSepDefined, count, 
			bIgnoreExtraComponentsAlreadySet, res, inputErrors, fResult);

		// Variable fields are gathered during the field loop and resolved only after the whole
		// segment is parsed.
		if (variableFieldHash != null)
		{
			ProcessVariableFields(variableFieldHash, inputErrors, errorPosition);
		}

		return true;
	}

	protected override internal void ProcessCustomElementDuringParse(int nIndex,
		IMessageElement elem, string sValue, InputErrorCollection errors, 
		bool reportWarnings, ErrorPosition errorPosition)
	{
		// don't bother parsing if we don't have to
		if ((sValue != null) && (sValue.Length != 0))
		{
			StringParserStream s = new StringParserStream(sValue);
			// should we trim the segment? bTrimLastSegment=true
			((InternalElement) elem).ParseStream(s, errors, new ParseResult(), errorPosition);
		}
		else
		{
			messageElements[nIndex] = null;
		}
	}

}

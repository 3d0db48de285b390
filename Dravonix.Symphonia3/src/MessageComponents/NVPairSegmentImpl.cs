namespace Dravonix.Symphonia3.MessageComponents
{
	using System;
	using System.Runtime.Serialization;
	using Dravonix.Symphonia3.Document;
	using Dravonix.Symphonia3.Definition;
	using Dravonix.Symphonia3.Serialization;
	using Dravonix.Symphonia3.Parser;

	/// <summary>
	/// A segment implementation that is otherwise identical to SegmentImpl, except that it expects fields to have field names
	/// (e.g., "F1.1~Value1*F1.2~Value2*F1.3~Value3") and attaches field names to fields during output.
	/// </summary>
	[Serializable]
	internal sealed class NVPairSegmentImpl : SegmentImplBase
	{
		#region Constructors and Destructors

		/// <summary>
		/// Initializes a new instance of the <see cref="NVPairSegmentImpl"/> class.
		/// </summary>
		/// <param name="serializer">The serializer.</param>
		/// <param name="messageDefn">The message defn.</param>
		/// <param name="messageItemDefn">The message item defn.</param>
		/// <param name="separators">The separators.</param>
		/// <param name="parentElement">The parent element.</param>
		/// <param name="index">The index.</param>
		/// <param name="segmentNumber">The segment number.</param>
		internal NVPairSegmentImpl(
			SegmentSerializer serializer,
			MessageDefn messageDefn,
			MessageItemDefn messageItemDefn,
			SeparatorList separators,
			InternalElement parentElement,
			int index,
			int segmentNumber) :
			base(
				serializer,
				messageDefn,
				messageItemDefn,
				separators,
				parentElement,
				index,
				segmentNumber)
		{
			return;
		}

		internal NVPairSegmentImpl(SegmentSerializer serializer, MessageDefn messageDefn, SegmentDefn segmentDefn, SeparatorList separators, int segmentNumber) : base(serializer, messageDefn, segmentDefn, separators, segmentNumber) { }
		#endregion

		#region Serialization Constructor

		/// <summary>
		/// Initializes a new instance of the <see cref="NVPairSegmentImpl"/> class from serialized data.
		/// </summary>
		/// <param name="info">The serialization information.</param>
		/// <param name="context">The streaming context.</param>
		private NVPairSegmentImpl(SerializationInfo info, StreamingContext context)
			: base(info, context) { return; }
		#endregion

		#region ProcessCustomElementDuringParse

		/// <summary>
		/// Process the value extracted for a generic field (not a custom arrayed field) (e.g., line this one).
		/// This method is only called if the field value is non-blank, or if the field is blank and contains any optional or repeated
		/// subitems.
		/// Override and use CreateCustomElement to place a special element type in this position of the segment tree (see DateField).
		/// This default version sets the value of the field.
		/// </summary>
		/// <param name="nIndex">The field index.</param>
		/// <param name="elem">The element at this position in the tree that needs to be processed.</param>
		/// <param name="sValue">The parsed string value, this, argument, if passed to someone else processing this method.</param>
		/// <param name="errors">The error report buffer.</param>
		/// <param name="reportWarnings">Whether warnings are to be reported or not.</param>
		/// <param name="errorPosition">Item which contains details about the position from where this element was parsed.</param>
		protected internal override void ProcessCustomElementDuringParse(int nIndex,
		                                                                 IMessageElement elem,
		                                                                 string sValue,
		                                                                 InputErrorCollection errors,
		                                                                 bool reportWarnings,
		                                                                 ErrorPosition errorPosition)
		{
			// An empty value leaves the slot alone unless the element is also empty, in which case
			// the slot is cleared so output treats the field as absent.
			if (sValue == null || sValue.Length == 0)
			{
				if (elem.IsEmpty)
				{
					messageElements[nIndex] = null;
				}
			}
			else
			{
				// The name/value separator is either one of the separator list's characters or,
				// when its type is String, a literal string taken from the segment definition.
				string fieldNameSep = SegmentDefn.NameValuePairSeparator != SeparatorDefn.SeparatorType.String ? m_separators.GetValue(SegmentDefn.NameValuePairSeparator) : SegmentDefn.NameValuePairSeparatorString;

				int pos = 0;
				// With no separator the field name is found by prefix match against the segment's
				// sorted field names; the first match wins, so the sort order decides which of two
				// overlapping names is used. If nothing matches, pos stays 0 and is reported as a
				// missing field name.
				if (fieldNameSep.Length == 0)
				{
					foreach (string sField in SegmentDefn.SortedFieldNames)
					{
						if (sField.Length <= sValue.Length && sValue.StartsWith(sField))
						{
							pos = sField.Length;
							break;
						}
					}
				}
				else
				{
					// IndexOf returns -1 when the separator is absent, which is handled below as a
					// value that may be a lone field name.
					pos = sValue.IndexOf(fieldNameSep);
				}

				// No separator at all: the whole value is accepted only if it is itself a field
				// name of this segment; GetElementAt throws ArgumentException otherwise.
				if (pos < 0)
				{
					try
					{
						// See if the lone string we got is a field in this segment. If so, this is ok.
						GetElementAt(sValue);
					}
					catch (ArgumentException /* argEx */)
					{
						// This means it is not a field found in this segment; report and issue.
						ErrorSeverity severity = Separators.GetValidErrSettingErrType(ErrorCode.FieldNotFoundInNVPairSegment);
						// An error is recorded unless its severity is Off, or it is a Warning and
						// warnings are not being reported.
						if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || reportWarnings != false))
						{
							errorPosition.Path = Path;
							// Name/value fields have no fixed numeric position, so the numerical
							// path is left blank.
							errorPosition.NumericalPath = "";

							// Create an error item.
							ValidationError error = new ValidationError(
								errorPosition,
								"Field not found in name/value pair segment: " + sValue,
								ErrorCode.FieldNotFoundInNVPairSegment,
								severity);

							// Add the error item and quit.
							errors.AddError(this, error);
						}
					}
				}
				else if (pos == 0)
				{
					// This means no field name provided.
					ErrorSeverity severity = Separators.GetValidErrSettingErrType(ErrorCode.NoFieldNameProvidedInNVPairSegment);
					if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || reportWarnings != false))
					{
						errorPosition.Path = Path;
						errorPosition.NumericalPath = "";

						// Create an error item.
						ValidationError error = new ValidationError(
							errorPosition,
							"No field name provided in name/value pair segment",
							ErrorCode.NoFieldNameProvidedInNVPairSegment,
							severity);

						// Add the error item and quit.
						errors.AddError(this, error);
					}
				}
				else if (pos + fieldNameSep.Length >= sValue.Length)
				{
					string sFieldName = sValue.Substring(0, pos);

					try
					{
						// See if the lone string we got is a field in this segment. If so, this is ok.
						GetElementAt(sFieldName);
					}
					catch (ArgumentException /* argEx */)
					{
						// This means it is not a field found in this segment; report and issue.
						ErrorSeverity severity = Separators.GetValidErrSettingErrType(ErrorCode.FieldNotFoundInNVPairSegment);
						if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || reportWarnings != false))
						{
							errorPosition.Path = Path;
							errorPosition.NumericalPath = "";

							// Create an error item.
							ValidationError error = new ValidationError(
								errorPosition,
								"Field not found in name/value pair segment: " + sFieldName,
								ErrorCode.FieldNotFoundInNVPairSegment,
								severity);

							// Add the error item and quit.
							errors.AddError(this, error);
						}
					}

					// Lone field name without separator.
					return;
				}
				else
				{
					// Build the parameters for this field.
					string sFieldName = sValue.Substring(0, pos);
					// An unknown field name makes GetElementAt throw ArgumentException, which is
					// turned into a FieldNotFoundInNVPairSegment error rather than aborting the
					// parse.
					try
					{
						IMessageElement msgElemField = GetElementAt(sFieldName);

						// Form a temporary parser stream out of the text.
						StringParserStream myStream =
							new StringParserStream(sValue.Substring(pos + fieldNameSep.Length));

						// Call parse stream.
						((InternalElement)msgElemField).ParseStream(myStream, errors, new ParseResult(), errorPosition);
					}
					catch (ArgumentException /* argEx */)
					{
						// This means it is not a field found in this segment; report and issue.
						ErrorSeverity severity = Separators.GetValidErrSettingErrType(ErrorCode.FieldNotFoundInNVPairSegment);
						if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || reportWarnings != false))
						{
							errorPosition.Path = Path;
							errorPosition.NumericalPath = "";

							// Create an error item.
							ValidationError error = new ValidationError(
								errorPosition,
								"Field not found in name/value pair segment: " + sFieldName,
								ErrorCode.FieldNotFoundInNVPairSegment,
								severity);

							// Add the error item and quit.
							errors.AddError(this, error);
						}
					}
				}
			}
		}
		#endregion

		#region Clone

		/// <summary>
		/// Clone this segment, and return the cloned copy.
		/// </summary>
		/// <param name="parent">The parent element.</param>
		/// <returns>
		/// The clone method.
		/// </returns>
		internal override InternalElement Clone(InternalElement parent)
		{
			// The clone takes serializer and separators from the new parent, not from this
			// segment, so it matches the tree it is attached to.
			NVPairSegmentImpl ret = new NVPairSegmentImpl(
				parent.Serializer,
				MessageDefn,
				MessageItem,
				parent.Separators,
				parent,
				index,
				SegmentNumber);

			CloneFields(ret);
			return ret;
		}

		/// <summary>
		/// Clone fields for the SegmentImpl.
		/// </summary>
		/// <param name="segment">The segment.</param>
		private void CloneFields(NVPairSegmentImpl segment)
		{
			// Only non-null slots are cloned; null slots stay null in the copy, preserving which
			// fields were absent.
			for (int i = 0; i < SegmentDefn.NumFields; i++)
			{
				if (messageElements[i] != null)
				{
					segment.messageElements[i] = (FieldBase) messageElements[i].Clone(segment);
				}
			}
		}
		#endregion

		#region ParseStreamInternal
		/// <summary>
		/// Parses the stream internal.
		/// </summary>
		/// <param name="stream">The stream.</param>
		/// <param name="inputErrors">The input errors.</param>
		/// <param name="res">The result.</param>
		/// <param name="errorPosition">The error position.</param>
		/// <returns>
		/// A value indicating the succes of the operation.
		/// </returns>
		internal override bool ParseStreamInternal(
			IParserStream stream,
			InputErrorCollection inputErrors,
			ParseResult res,
			ErrorPosition errorPosition)
		{
			bool reportWarnings = true;
			bool reportErrors = true;

			int columnsParsed;
			// A false result from ParseStreamInit ends the parse before any field is read.
			if (!ParseStreamInit(stream, res, out columnsParsed, ref reportErrors))
			{
				return false;
			}

			bool outerSeparators = m_separators.IsDefined(SeparatorDefn.SeparatorType.Segment);

			bool ignoreExtraCharsUsedSynonomIgnoreExtraComps =
				SegmentDefn.MessageSet.ignoreExtraComponents;

			bool separatorOptimizationApplied = false;

			ParseResult myResult = new ParseResult();

			// The loop index is only a slot counter; each chunk names its own field, so the chunk
			// parsed at slot i may fill a different field.
			for (int i = 0; i < SegmentDefn.NumFields && !stream.IsEOF; i++)
			{
				try
				{
					errorPosition.FieldPosition = i + 1;

					// See if another separator appears at this field level.
					bool containsFieldSep = m_separators.IsDefined();

					// Get the separator for this field.
					string sep = m_separators.GetValue();
					string terminatorSep = null;

					// Determine the terminator separator, if any.
					if (m_separators.IsSeparatorGotDifferentSepAndTerm(m_eSeparatorType))
					{
						// Get terminator character.
						terminatorSep = m_separators.GetTerminatorValue(m_eSeparatorType);
					}
					else
					{
						terminatorSep = sep;
					}

					// In the case of the last item, ignore the presence of a segment separator when deciding whether or not to apply
					// the separator as a terminator.
					if (i == (SegmentDefn.NumFields - 1) &&
					    !m_separators.IsDefined(
					    	SeparatorDefn.SeparatorType.NotSpecified,
					    	SeparatorDefn.SeparatorUsage.Terminator))
					{
						containsFieldSep = false;

						// Step out separator here if no explicit rule exists requiring not to apply the segment terminator as a separator.
						if (!m_separators.IsDefined(SeparatorDefn.SeparatorType.Segment))
						{
							// The separator level is left early here; the flag stops the second
							// StepOut after the loop so the stack is popped exactly once.
							m_separators.StepOut();
							separatorOptimizationApplied = true;
						}
					}

					// Get the field defn from the stream.
					FieldDefn fieldDefn = SegmentDefn.getField(i);

					if (fieldDefn.CustomArrayVariableType)
					{
						CustomParseStream(stream, inputErrors, i, ignoreExtraCharsUsedSynonomIgnoreExtraComps, reportWarnings, ref reportErrors, errorPosition);
					}
					else
					{
						string data = null;
						SeparatorDefn.SeparatorType customField = SeparatorDefn.SeparatorType.NotSpecified;

						// With performance in mind, we need to use a fast parse method when possible. Just scan
						// for the current character untill you see it or a terminator.  Then parse off that type.
						// If it is the last field, forget about the separator and grab all the stream.
						if (!m_separators.OnStack(m_eSeparatorType))
						{
							data = m_separators.GetToFirstSeparator(
								stream,
								fieldDefn.MaxLength,
								true,
								ignoreExtraCharsUsedSynonomIgnoreExtraComps,
								out customField);
						}
						else
						{
							data = m_separators.GetToFirstSeparator(
								stream,
								0,
								true,
								ignoreExtraCharsUsedSynonomIgnoreExtraComps,
								out customField);
						}

						// Check for empty string.
						if (data != null && data.Length > 0)
						{
							// Items in this segment are field names followed by values (e.g., "F1.1~Value1*F1.2~Value2*F1.3~Value3")
							ProcessCustomElementDuringParse(
								i,
								GetElementAtSegment(i),
								data,
								inputErrors,
								reportWarnings,
								errorPosition);
						}
					}

					// Process special things post the basic element parse.
					if (containsFieldSep && !PostParseSingleField(
						i,
						stream,
						ignoreExtraCharsUsedSynonomIgnoreExtraComps,
						inputErrors,
						sep,
						terminatorSep,
						ref reportErrors,
						errorPosition))
					{
						break;
					}

					// Stop parsing on outside separators.  The outside separator is a multiple case where the last repeat is terminted
					// with a segment separator rather than a separator.
					if (m_separators.StartsWithOuterSeparator(stream, 1))
					{
						break;
					}
				}
				finally
				{
					// Reset in finally so a field position never stays set after this field, even
					// if parsing throws.
					errorPosition.FieldPosition = -1;
				}
			}

			// Balances the separator level entered during init when the last-field branch did not
			// already step out.
			if (!separatorOptimizationApplied)
			{
				m_separators.StepOut();
			}

			if (SegmentDefn.NumMatches > 0)
			{
				// When the segment has match rules and they fail, the parse reports failure and
				// cleanup is skipped.
				if (!CheckMatchList(res))
				{
					return false;
				}
			}

			ParseStreamCleanup(stream, outerSeparators, columnsParsed, ignoreExtraCharsUsedSynonomIgnoreExtraComps, res, inputErrors, reportWarnings);

			return true;
		}
		#endregion

		#region ParseOutput

		/// <summary>
		/// Serialize this object to a separator list.
		/// </summary>
		/// <param name="separators">The separators.</param>
		/// <param name="bUseRawValues">if set to <c>true</c> raw values are used.</param>
		/// <param name="nSegCount">The number of segments output so far.</param>
		/// <returns>
		/// Success indicator.
		/// </returns>
		internal override bool ParseOutput(SeparatorList separators, bool bUseRawValues, ref int nSegCount)
		{
			bool weOuterizedSeparators;
			int i;

			if (!ParseOutputInit(separators, out weOuterizedSeparators, out i, ref nSegCount))
			{
				return false;
			}

			bool outermostField = false;

			// Determine if this is the first field of the outermost segment.
			if (!separators.IsDefined() || separators.IsFixed())
			{
				outermostField = true;
			}

			// Alias for easier access.
			bool outputDefaultValues = SegmentDefn.MessageSet.warehouse.OutputDefaultValuesForOptionalFields;
			bool useSyntaxRules = SegmentDefn.MessageSet.warehouse.UseSyntaxRulesForSettingRequiredFlag;

			// Name/value pair separator.
			string sNameFieldSep = SegmentDefn.NameValuePairSeparator != SeparatorDefn.SeparatorType.String ? separators.GetValue(
				SegmentDefn.NameValuePairSeparator) : SegmentDefn.NameValuePairSeparatorString;

			separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Initiator);

			bool bNonTrailingData = true;
			for (int iIndex = 0; iIndex <= i; iIndex++)
			{
				// A separator comes before each field except the first, and only when the previous
				// field wrote something; skipped optional fields therefore leave no empty
				// positions.
				if (bNonTrailingData && iIndex != 0)
				{
					separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Multiple);
				}

				bNonTrailingData = true;

				// Determine if required here.
				bool fieldIsRequired = IsFieldRequired(iIndex);
				separators.SetValueRequired(fieldIsRequired);

				// Get the field defn from the stream.
				FieldDefn fieldDefn = SegmentDefn.getField(iIndex);

				if (messageElements[iIndex] != null &&
				    !messageElements[iIndex].IsEmpty)
				{
					// Each written field is prefixed by its name and the name/value separator,
					// e.g. "F1.1~Value1".
					separators.AppendData(fieldDefn.name);
					separators.AppendData(sNameFieldSep);
					messageElements[iIndex].ParseOutput(
						!weOuterizedSeparators,
						separators,
						bUseRawValues,
						ref nSegCount);
				}
				else
				{
					// OK, because this is a name/value pair we may actually have empty elements in the middle of the segment (as opposed to always having elements in a regular segment).

					// Bailout here if this is an element we don't need to build an element for.
					bool specialOutput = outputDefaultValues || fieldIsRequired || outermostField ||
					                     (useSyntaxRules && HasSyntaxRuleRequiringField(iIndex));

					// With raw values the empty field is never written, whatever the rules above
					// say.
					if (specialOutput && bUseRawValues == false)
					{
						// Output the name first
						separators.AppendData(fieldDefn.name);
						separators.AppendData(sNameFieldSep);

						if (fieldDefn.CustomArrayVariableType)
						{
							// DateField uses space delimited format dates for (e.g.) "DT1.4~20081023" while the standard is to use YYY-mm-dd (e.g., "DT1.4~2008-10-23"), so do a serialize on this thing then output it, and then get rid of it
							InternalElement fieldElement2 = CreateCustomElement(iIndex);
							fieldElement2.ParseOutput(!weOuterizedSeparators, separators, /*bUseRawValues=*/ false, ref nSegCount);
							// The custom element created just for output is dropped again so the
							// segment's content is unchanged by writing it.
							messageElements[iIndex] = null;
						}
						else
						{
							// A temporary field is written to get the field's default form without
							// storing it in the segment.
							FieldImpl temporaryField = new FieldImpl(
								MessageDefn,
								fieldDefn,
								m_eSeparatorType,
								this,
								iIndex);

							temporaryField.ParseOutput(
								!weOuterizedSeparators,
								separators,
								/*bUseRawValues=*/ false,
								ref nSegCount);
						}

						if (outermostField && weOuterizedSeparators == false && separators.IsDefined() && !separators.IsFixed())
						{
							// Once real separators are in use, later empty fields lose the
							// outermost exception.
							outermostField = false;
						}
					}
					else
					{
						bNonTrailingData = false;
					}
				}
			}

			// Process any remaining elements.
			if (!SegmentDefn.MessageSet.trimSegments)
			{
				// Without segment trimming, one separator is written for each field position after
				// the last output index, up to the field count.
				i++;

				for (; i < SegmentDefn.NumFields; i++)
				{
					separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Multiple);
				}
			}

			separators.PerformSegmentOutputCleanup(SegmentDefn.Name);
			return true;
		}
		#endregion

		#region ICloneable Implementation

		/// <summary>
		/// Clones this instance.
		/// </summary>
		/// <returns>
		/// The clone.
		/// </returns>
		public override object Clone()
		{
			NVPairSegmentImpl ret = new NVPairSegmentImpl(
				Serializer,
				MessageDefn,
				MessageItem,
				m_separators,
				parentElement,
				index,
				SegmentNumber);
			CloneFields(ret);
			return ret;
		}
		#endregion
	}
}

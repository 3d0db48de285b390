using System;

using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.Parser;
using Dravonix.Symphonia3.Serialization;

namespace Dravonix.Symphonia3.MessageComponents
{
	/// <summary>
	/// NCPDP Segment specific fields and logic.
	/// </summary>
	[System.Serializable]
	internal sealed class NCPDPSegmentImpl : SegmentImplBase
	{
        #region Constructors

		/// <summary>
		/// Initialize an instance of the NCPDP segment.
		/// </summary>
		/// <param name="serializer"></param>
		/// <param name="messageDefn"></param>
		/// <param name="messageItemDefn"></param>
		/// <param name="separators"></param>
		/// <param name="parentElement"></param>
		/// <param name="index"></param>
        /// <param name="segmentNumber"></param>
		///
		internal NCPDPSegmentImpl(SegmentSerializer serializer, MessageDefn messageDefn, MessageItemDefn messageItemDefn, SeparatorList separators, InternalElement parentElement, int index, int segmentNumber)
			: base(serializer, messageDefn, messageItemDefn, separators, parentElement, index, segmentNumber)
		{
		}

		/// <summary>
		/// Initialize an instance of the NCPDP segment.
		/// </summary>
		/// <param name="serializer"></param>
		/// <param name="messageDefn"></param>
		/// <param name="segmentDefn"></param>
		/// <param name="separators"></param>
        /// <param name="segmentNumber"></param>
		///
		internal NCPDPSegmentImpl(SegmentSerializer serializer, MessageDefn messageDefn, SegmentDefn segmentDefn, SeparatorList separators, int segmentNumber)
			: base(serializer, messageDefn, segmentDefn, separators, segmentNumber)
		{
		}

		/// <summary>
		/// Deserializes an instance of the NCPDPSegment class.
		/// </summary>
		/// <param name="info"></param>
		/// <param name="context"></param>
		///
		private NCPDPSegmentImpl(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
			: base (info, context)
		{
		}

		#endregion // Constructors

		#region Parse Output

		/// <summary>
		/// Parse output method for NCPDPSegmentImpl.
		/// </summary>
		/// <param name="separators"></param>
		/// <param name="bUseRawValues"></param>
		/// <param name="nSegCount"></param>
		/// <returns></returns>
		///
		internal sealed override bool ParseOutput(SeparatorList separators, bool bUseRawValues, ref int nSegCount)
		{
			// Call a protected method in order to do most of the work.
			bool bSkipped;
			// A false return from ParseOutputInit means nothing is written for this segment, not
			// even the initiator.
			int nLastRequiredField;
			if (!base.ParseOutputInit(separators, out bSkipped, out nLastRequiredField, ref nSegCount))
				return false;

			// Go ahead and fetch the initiator.  We definitely need it, and that way we don't need
			// to check every field we put out to see if it is the first one or not.
			separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Initiator);
			// The initiator is already appended, so firstFld only decides whether a field
			// separator goes before the next tag.
			bool firstFld = true;
			for (int i = 0; i < SegmentDefn.NumFields; i++)
			{
				// A repeatingIndex of -1 marks a top-level field that does not sit inside a repeat
				// group.
				if (OutputField(i, ref messageElements[i], separators, bUseRawValues, ref firstFld, ref nSegCount, -1))
				{
					// A counter that was written carries the number of repeat groups that follow
					// it, so those fields are written here rather than by this loop.
					if(SegmentDefn.IsFieldNCPDPCounter(i))
					{
						try
						{
							// A count that is not an integer, or does not fit in an int, lands in
							// the catches below. The loop then moves on to the field after the
							// counter.
							int repeats = System.Convert.ToInt32(GetElementAtSegment(i).Value);
							// OutputRepeatingFields leaves i on the first field after the group.
							// For example, with a counter at 3 and repeats at 4 to 6, i comes back
							// as 7.
							OutputRepeatingFields(ref i, repeats, separators, bUseRawValues, ref nSegCount, -1);

							// The i has been moved forward already, so subtract 1 as we go for loop will increment it again
							i--;
						}
						catch (OverflowException)
						{
							// Causes the field to be considered empty, so the fields are just skipped
						}
						catch (FormatException)
						{
							// Causes the field to be considered empty, so the fields are just skipped
						}
					}
				}
				else
				{
					// When the counter was not written (unset and not materialised, or "0" with no
					// required field in its group), its repeat group is skipped as well.
					if(SegmentDefn.IsFieldNCPDPCounter(i))
					{
						// Step past the counter and the repeating fields after it. For example,
						// with a counter at 3 and repeats at 4 to 6, i stops at 7, and the i--
						// below makes the loop's increment land on 7.
						i++;
						// Skip until the next field marked repeatable, and treat it as though it is not a repeating field
						for (; i < SegmentDefn.NumFields && SegmentDefn.Fields[i].maxRepeat != 1; i++) {}
						i--;
					}
				}
			}

			// Do any final of cleanups such as counters and such.
			separators.PerformSegmentOutputCleanup(SegmentDefn.Name);
			return true;
		}

		/// <summary>
		/// Output the specified field in this segment
		/// </summary>
		/// <param name="fldIndex"></param>
		/// <param name="fld"></param>
		/// <param name="separators"></param>
		/// <param name="bUseRawValues"></param>
		/// <param name="first"></param>
		/// <param name="nSegCount"></param>
		/// <param name="repeatingIndex"></param>
		private bool OutputField(int fldIndex, ref FieldBase fld, SeparatorList separators, bool bUseRawValues, ref bool first, ref int nSegCount, int repeatingIndex)
		{
			// A required field is written even when it is empty, so its tag still appears.
			bool required = this.SegmentDefn.Fields[fldIndex].Required;

			// First we need to make sure that the field is not set.  If it is not set and is required, or if it is part of
			// an NCPDP counting system, then we need to "create" it so that the field is output between separators.
			if (fld == null)
			{
                // Counter fields are always created, so a count is emitted even if the caller
                // never set it.
                if (required || this.SegmentDefn.IsFieldNCPDPCounter(fldIndex))
				{
					// A non-repeating field uses the segment-level element directly.
					if (1 == this.SegmentDefn.Fields[fldIndex].maxRepeat)
					{
						fld = this.GetElementAtSegment(fldIndex);
					}
					else
					{
						FieldBase repeatField = this.GetElementAtSegment(fldIndex);
						// Pad the repeat list with empty elements until repeatingIndex is valid.
						// For example, with Count 1 and repeatingIndex 2, two elements are
						// appended.
						while(repeatingIndex >= repeatField.Count)
						{
							repeatField.AppendElement();
						}
						fld = (FieldBase) repeatField[repeatingIndex];
					}
				}
			}

			// Check to see if we need to output this field.
			if (fld != null)
			{
				// An optional field that is empty is not written and returns false. The caller
				// treats that as "not output".
				if (required || !(fld.IsEmpty))
				{
					// If we are a count field and the count parsed is 0, then we need to check to see if the
					// repeating fields are required.  If they are not, then there is no point in outputting.
					if(SegmentDefn.IsFieldNCPDPCounter(fldIndex) && fld.Value.Equals("0"))
					{
						// Scan the counter's own group: stop at the first non-repeating field, or
						// at the next counter.
						bool foundReq = false;
						for(int iRep = fldIndex + 1; iRep < this.SegmentDefn.NumFields && this.SegmentDefn.Fields[iRep].maxRepeat != 1; iRep++)
						{
							if(this.SegmentDefn.IsFieldNCPDPCounter(iRep))
							{
								// Another repeating field means we are done here, we didn't find a required field between counts
								break;
							}
							else if(this.SegmentDefn.Fields[iRep].Required)
							{
								foundReq = true;
								break;
							}
						}

						if(!foundReq)
						{
							// A zero count whose group holds no required field is dropped
							// completely. The caller then skips the group.
							return false;
						}
					}

					// Output the usual "prefix" i.e., separators and tags.
					if (!first)
						separators.AppendSeparator(SeparatorDefn.SeparatorUsage.Multiple);	// Leading field separator between fields
					else
						first = false;

                    // The tag goes right before the value. DetermineField strips it again on
                    // input.
                    separators.AppendData(SegmentDefn.Fields[fldIndex].Tag);

					// Call the field's serialization routine.
					fld.ParseOutput(false, separators, bUseRawValues, ref nSegCount);

					return true;
				}
			}
			// Returns false when the field was null and not created, or was optional and empty.
			return false;
		}

		/// <summary>
		/// Output the repeating fields that occur after a numeric counter
		/// </summary>
		/// <param name="counterIndex"></param>
		/// <param name="numRepeats"></param>
		/// <param name="separators"></param>
		/// <param name="bUseRawValues"></param>
		/// <param name="nSegCount"></param>
		/// <param name="firstRepeat"></param>
		private void OutputRepeatingFields(ref int counterIndex, int numRepeats, SeparatorList separators, bool bUseRawValues, ref int nSegCount, int firstRepeat)
		{
			// Zero repeats: move past the group. The loop stops at the next non-repeating field or
			// at the next counter, so a nested counter is still visited by the caller.
			if(numRepeats == 0)
			{
				// There are no fields to output, increment counterIndex to be the next non-repeating or counter field, and exit
				counterIndex++;
				while(counterIndex < SegmentDefn.NumFields && SegmentDefn.Fields[counterIndex].maxRepeat != 1 && !SegmentDefn.IsFieldNCPDPCounter(counterIndex))
				{
					counterIndex++;
				}
				return;
			}

			// If no non-repeating field follows, the group runs to the end of the segment.
			int nextNonRepeating = this.SegmentDefn.NumFields;
			for (int iRepeat = 0; iRepeat < numRepeats; iRepeat++)
			{
				for (int i = counterIndex + 1; i < SegmentDefn.NumFields; i++)
				{
					// A group ends at a non-repeating field. Inside a nested call (firstRepeat !=
					// -1) it also ends at the next counter, which starts a sibling group.
					if (1 == SegmentDefn.Fields[i].maxRepeat || (firstRepeat != -1 && SegmentDefn.IsFieldNCPDPCounter(i)))
					{
						nextNonRepeating = i;
						break;
					}

					FieldBase repeatField = this.GetElementAtSegment(i);
					// In a nested group the values sit under repeat firstRepeat of the outer
					// group. If that repeat does not exist, the field-level list is used instead.
					if(firstRepeat != -1 && firstRepeat < repeatField.Count)
					{
						repeatField = (FieldBase) repeatField[firstRepeat];
					}

					FieldBase fld = null;
					// When fewer repeats are stored than the count says, fld stays null and the
					// field is skipped, unless it is a counter.
					if(iRepeat < repeatField.Count)
					{
						fld = (FieldBase) repeatField[iRepeat];
					}

					if (fld != null || this.SegmentDefn.IsFieldNCPDPCounter(i))
					{
						// The counter or an earlier field has already been written, so a separator
						// always goes before this field.
						bool first = false;
						OutputField(i, ref fld, separators, bUseRawValues, ref first, ref nSegCount, iRepeat);
						if(this.SegmentDefn.IsFieldNCPDPCounter(i))
						{
							try
							{
								// fld is passed by ref, so OutputField has filled it in for a
								// counter that was null.
								int repeats = System.Convert.ToInt32(fld.Value);
								OutputRepeatingFields(ref i, repeats, separators, bUseRawValues, ref nSegCount, iRepeat);

								// The i has been moved forward already, so subtract 1 as we go for loop will increment it again
								i--;
							}
							catch (FormatException)
							{
								// Causes the field to be considered empty, so the fields are just skipped
							}
							catch (OverflowException)
							{
								// Causes the field to be considered empty, so the fields are just skipped
							}
						}
					}
				}
			}
			// nextNonRepeating comes from the last pass's scan. It is left at NumFields if no
			// non-repeating field was found.
			counterIndex = nextNonRepeating;
		}

		#endregion // Parse Output

		#region Serialization

		/// <summary>
		/// Creates a copy of this object.
		/// </summary>
		///
		/// <returns></returns>
		///
		public sealed override System.Object Clone()
		{
			// The copy shares the definitions and separators. Only the child fields are copied,
			// through CloneChildren.
			NCPDPSegmentImpl retVal = new NCPDPSegmentImpl(Serializer, MessageDefn, MessageItem, Separators, parentElement, index, SegmentNumber);

			CloneChildren(retVal);
			return retVal;
		}

		internal sealed override InternalElement Clone(InternalElement parentElement)
		{
			// The copy takes its serializer and separators from the new parent, not from this
			// segment.
			NCPDPSegmentImpl retVal = new NCPDPSegmentImpl (parentElement.Serializer, MessageDefn, MessageItem, parentElement.Separators, parentElement, index, SegmentNumber);

			CloneChildren(retVal);
			return retVal;
		}

		/// <summary>
		/// Clone all the child elements.
		/// </summary>
		/// <param name="elem"></param>
		///
		private void CloneChildren(NCPDPSegmentImpl elem)
		{
			for (int i = 0; i < messageElements.Length; i++)
			{
				if (messageElements[i] != null)
				{
					// Each child is cloned with the copy as its parent. Null slots stay null.
					elem.messageElements[i] = (FieldBase)messageElements[i].Clone(elem);
				}
			}
		}

		#endregion // Serialization

		#region Parse Input

		/// <summary>
		/// Protected worker method for parsing.
		/// </summary>
		///
		/// <param name="stream"></param>
		/// <param name="inputErrors"></param>
		/// <param name="res"></param>
		/// <param name="errorPosition"></param>
		/// <returns></returns>
		///
		internal sealed override bool ParseStreamInternal(IParserStream stream, InputErrorCollection inputErrors, ParseResult res, ErrorPosition errorPosition)
		{
			try
			{
				bool caseSensitive = true;
				bool reportErrors = true;

				int opts;
				if (!this.ParseStreamInit(stream, res, out opts, ref reportErrors))
					return false;

				// Read before parsing moves the separator state, because ParseStreamCleanup needs
				// the value as it was at the start.
				bool skippedCrLf = m_separators.IsDefined(SeparatorDefn.SeparatorType.Segment);
				bool bIgnoreExtraComponents = SegmentDefn.MessageSet.ignoreExtraComponents;

				// segInit is the separator skipped between fields. Only its text is needed, not
				// its position.
				string segInit = m_separators.GetValue();
				bool stopFound = false;
				while (!stream.IsEOF)
				{
					SeparatorDefn.SeparatorType eSep;
					string val = m_separators.GetToFirstSeparator(stream, 0, true, bIgnoreExtraComponents, out eSep, null);
					if (val != null && val.Length != 0)
					{
						// The field tag needs to be removed from the value, and the field's index needs to be determined.
						int nID = DetermineField(ref val);

						if (nID >= 0)
						{
							// Fill in the value based on what was parsed.
							try
							{
								// A field that cannot take an atomic value throws. In that case
								// the value goes into a new child, or into a grandchild for an
								// Array field.
								StoreFieldValue(nID, val);
							}
							catch(InvalidOperationException)
							{
								// If the conversion there fails, then we need to make it an element or an array element that can
								// be used for the field.
								FieldDefn fld = SegmentDefn.Fields[nID];
								if(FieldDefn.DataType.Array == fld.dataType)
									GetElementAtSegment(nID).AppendElement().AppendElement().Value = val;
								else
									GetElementAtSegment(nID).AppendElement().Value = val;
							}

							// NCPDP specific, need to handle counts and extra fields
							if(SegmentDefn.IsFieldNCPDPCounter(nID))
							{
								try
								{
									// The fields after a counter are read as repeat groups of the
									// given count.
									int repeats = System.Convert.ToInt32(val);
									int nextRepIndex = 0;
									ParseRepeatingFields(stream, repeats, bIgnoreExtraComponents, -1, nID, ref nextRepIndex, inputErrors, errorPosition);
								}
								catch (FormatException)
								{
									if (this.m_separators.GetValidErrSettingErrType(ErrorCode.RepeatCounterValueWasNotAnInteger) != ErrorSeverity.Ignore)
									{
										errorPosition.Path = this.SegmentDefn.Fields[nID].name;
										errorPosition.NumericalPath = ((nID + 1).ToString());
										inputErrors.AddError(this, new ValidationError(errorPosition, "Specified repeat count is not a valid integer: "+val, ErrorCode.RepeatCounterValueWasNotAnInteger, this.m_separators.GetValidErrSettingErrType(ErrorCode.RepeatCounterValueWasNotAnInteger)));
									}
									int nextRepIndex = 0;
									// A bad count is reported and int.MaxValue is used. Groups are
									// then read until a non-repeating field, an outer separator or
									// EOF ends them.
									ParseRepeatingFields(stream, int.MaxValue, bIgnoreExtraComponents, -1, nID, ref nextRepIndex, inputErrors, errorPosition);
								}
								catch (OverflowException)
								{
									if (this.m_separators.GetValidErrSettingErrType(ErrorCode.RepeatCounterValueWasNotAnInteger) != ErrorSeverity.Ignore)
									{
										errorPosition.Path = this.SegmentDefn.Fields[nID].name;
										errorPosition.NumericalPath = ((nID + 1).ToString());
										inputErrors.AddError(this, new ValidationError(errorPosition, "Specified repeat count is not a valid integer: "+val, ErrorCode.RepeatCounterValueWasNotAnInteger, this.m_separators.GetValidErrSettingErrType(ErrorCode.RepeatCounterValueWasNotAnInteger)));
									}
									int nextRepIndex = 0;
									ParseRepeatingFields(stream, int.MaxValue, bIgnoreExtraComponents, -1, nID, ref nextRepIndex, inputErrors, errorPosition);
								}
							}

						}
						else if (this.m_separators.GetValidErrSettingErrType(ErrorCode.FieldNotFoundInNVPairSegment) != ErrorSeverity.Ignore)
						{
							// No field matched, so no field path can be given.
							errorPosition.Path = errorPosition.NumericalPath = "";
							inputErrors.AddError(this, new ValidationError(errorPosition, "Unable to determine field for value in tagged segment: "+ val, ErrorCode.FieldNotFoundInNVPairSegment, this.m_separators.GetValidErrSettingErrType(ErrorCode.FieldNotFoundInNVPairSegment)));
						}
					}

					// This check assumes that the segment separator always occurs in between fields, never directly
					// before or after.  Thus, after we read a value, we can only hit a field separator or a segment end.
					// Since we never need to back up to the field separator itself (we only need the length of it) we
					// skip over it.
					stream.SkipOverString(segInit);
					// An outer separator (for example a segment end) ends this segment's fields.
					if(this.m_separators.StartsWithOuterSeparator(stream, 1))
					{
						break;
					}
				}

				if (!stopFound)
					m_separators.StepOut();

				// End of the message, so run the match checks if there are any.
				if(SegmentDefn.NumMatches > 0 && !CheckMatchList(res))
					return false;

				// Do all the little things to wrap up.
				ParseStreamCleanup(stream, skippedCrLf, opts, bIgnoreExtraComponents, res, inputErrors, caseSensitive);

				return true;
			}
			catch(ArgumentException)
			{
				// Simple to deal with it by returning false as that seems reasonable given the current flow.
				return false;
			}
			catch(InvalidOperationException)
			{
				// StoreFieldValue throws an InvalidOperationException if we are not trying to set an atomic
				// value to an atomic value.  Malformed messages can still cause this.
				return false;
			}
		}

		/// <summary>
		/// Parse a string as NCPDP countable fields
		/// </summary>
		/// <param name="stream">the stream containing the input</param>
		/// <param name="repeats">the number of times to repeat</param>
		/// <param name="bIgnoreExtraComponents">useExtension parameter for Message sets</param>
		/// <param name="repFld">The index of the current repeat, or -1 if the repeats are not embedded below another one</param>
		/// <param name="repIndex">The field index, from SegmentDefn, for the field gathering this many repeating fields</param>
		/// <param name="lastFieldParsed">A reference to allow the first field index not part of these repeats to be communicated back up the call stack</param>
		/// <param name="inputErrors">the errors that have built up so far</param>
		/// <param name="errorPosition">the current location within the message</param>
		private void ParseRepeatingFields(IParserStream stream, int repeats, bool bIgnoreExtraComponents, int repFld, int repIndex, ref int lastFieldParsed, InputErrorCollection inputErrors, ErrorPosition errorPosition)
		{
			// Skip the separator that follows the counter value.
			string segInit = m_separators.GetValue();
			stream.SkipOverString(segInit);

			int iRep;
			// Stops after the counted number of groups, or at EOF, whichever comes first.
			for(iRep = 0; iRep < repeats && !stream.IsEOF; iRep++)
			{
				// nLastRepeated is reset for each group. A field id at or below it means the data
				// has moved on to the next group.
				int nLastRepeated = -1;

				for(int i = repIndex + 1; i < SegmentDefn.NumFields; i++)
				{
					// Looks for the first field marked as not repeating
					if (1 == SegmentDefn.Fields[i].maxRepeat)
						break;

					int nID;
					SeparatorDefn.SeparatorType eSep;
					string val = m_separators.GetToFirstSeparator(stream, 0, true, bIgnoreExtraComponents, out eSep, null);
					if (val != null && val.Length != 0)
					{
						// The field tag needs to be removed from the value, and the field's index needs to be determined.
						nID = DetermineField(ref val);

						if (nID != -1)
						{
							// If this is not a repeating field, the segment is probably out of order, so return without much fanfare
							if (1 == SegmentDefn.Fields[nID].maxRepeat && repIndex + 1 == i)
							{
								StoreFieldValue(nID, val);
								stream.SkipOverString(segInit);

								return;
							}

							// If The field parsed comes after the iterator, there were missing items in the repeat, so they must all be added as blanks
							if(nID > i)
							{
								// Add blank entries for the group fields that were absent before
								// nID, so that repeat indices stay aligned. For example, with i =
								// 5 and nID = 7, blanks go into 5 and 6.
								for(int iCur = i; iCur < SegmentDefn.NumFields && iCur < nID && SegmentDefn.Fields[iCur].maxRepeat != 1; iCur++)
								{
									if(repFld != -1)
									{
										StoreRepeatingField(iCur, "", repFld);
									}
									else
									{
										GetElementAtSegment(iCur).AppendElement();
									}
								}
							}

							// If the found field id comes before we started parsing this set again, then we have skipped to a repeat
							if(nID <= nLastRepeated)
							{
								// A new group started early: pad the rest of the current group
								// with blanks (stopping at a nested counter), then count one more
								// repeat with iRep++.
								for(int iCur = nLastRepeated+1; iCur < SegmentDefn.NumFields && SegmentDefn.Fields[iCur].maxRepeat != 1; iCur++)
								{
									if(repFld != -1)
									{
										if(this.SegmentDefn.IsFieldNCPDPCounter(iCur))
										{
											// Counter field indicates we are moving onto another group of repeats
											break;
										}
										StoreRepeatingField(iCur, "", repFld);
									}
									else
									{
										GetElementAtSegment(iCur).AppendElement();
									}
								}

								// A new repeat, increment so we can tell other groups of repeats apart
								iRep++;
							}

							// Jump the setting to point at the found item, so we don't repeatedly add blank items for the non-present items
							i = nID;
							// Passed back by ref, so a nested call moves the caller's field index
							// past what it consumed.
							lastFieldParsed = nID;

							// Keep track of the last non-counting field we found data for
							nLastRepeated = nID;

							if(1 != SegmentDefn.Fields[nID].maxRepeat)
							{
								try
								{
									// A counter is appended at field level (-1), while other
									// fields go under the outer repeat repFld.
									if(this.SegmentDefn.IsFieldNCPDPCounter(nID))
									{
										// Create repeats off the embedded segment, since it is not handling it for us
										StoreRepeatingField(nID, val, -1);
									}
									else
									{
										StoreRepeatingField(nID, val, repFld);
									}
								}
								catch(InvalidOperationException)
								{
									// If the conversion there fails, then we need to make it an element or an array element that can
									// be used for the field.
									FieldDefn fld = SegmentDefn.Fields[nID];
									if(FieldDefn.DataType.Array == fld.dataType)
										GetElementAtSegment(nID).AppendElement().AppendElement().Value = val;
									else
										GetElementAtSegment(nID).AppendElement().Value = val;
								}
							}
							else
							{
								// A non-repeating field ends the repeat region. It is stored as a
								// plain field and the method returns.
								StoreFieldValue(nID, val);
								stream.SkipOverString(segInit);
								return;
							}

							// NCPDP specific, need to handle counts and extra fields
							if(SegmentDefn.IsFieldNCPDPCounter(nID))
							{
								try
								{
									int nestedRepeats = System.Convert.ToInt32(val);
									// A nested count of 0 still appends one blank element to each
									// field in the group, so the repeats stay aligned.
									if(nestedRepeats == 0)
									{
										// Skip to the next field that can repeat and add blank items for them if there is nothing to parse, because the segment repeats are not handled
										// by our code in the segment
										for(int iBlank = nID+1; iBlank < SegmentDefn.NumFields && SegmentDefn.Fields[iBlank].maxRepeat != 1; iBlank++)
										{
											GetElementAt(iBlank).AppendElement();
										}
									}
									else
									{
										// Nested groups are attached to the outermost repeat
										// index: repFld if already nested, otherwise this call's
										// iRep.
										ParseRepeatingFields(stream, nestedRepeats, bIgnoreExtraComponents, repFld != -1 ? repFld : iRep, nID, ref i, inputErrors, errorPosition);
									}
								}
								catch (FormatException)
								{
									if (this.m_separators.GetValidErrSettingErrType(ErrorCode.RepeatCounterValueWasNotAnInteger) != ErrorSeverity.Ignore)
									{
										errorPosition.Path = this.SegmentDefn.Fields[nID].name;
										errorPosition.NumericalPath = ((nID + 1).ToString());
										inputErrors.AddError(this, new ValidationError(errorPosition, "Specified repeat count is not a valid integer: "+val, ErrorCode.RepeatCounterValueWasNotAnInteger, this.m_separators.GetValidErrSettingErrType(ErrorCode.RepeatCounterValueWasNotAnInteger)));
									}
									ParseRepeatingFields(stream, int.MaxValue, bIgnoreExtraComponents, repFld != -1 ? repFld : iRep, nID, ref i, inputErrors, errorPosition);
								}
								catch (OverflowException)
								{
									if (this.m_separators.GetValidErrSettingErrType(ErrorCode.RepeatCounterValueWasNotAnInteger) != ErrorSeverity.Ignore)
									{
										errorPosition.Path = this.SegmentDefn.Fields[nID].name;
										errorPosition.NumericalPath = ((nID + 1).ToString());
										inputErrors.AddError(this, new ValidationError(errorPosition, "Specified repeat count is not a valid integer: "+val, ErrorCode.RepeatCounterValueWasNotAnInteger, this.m_separators.GetValidErrSettingErrType(ErrorCode.RepeatCounterValueWasNotAnInteger)));
									}
									ParseRepeatingFields(stream, int.MaxValue, bIgnoreExtraComponents, repFld != -1 ? repFld : iRep, nID, ref i, inputErrors, errorPosition);
								}

								// Counters are already parsed out after this function ends, so return, as this is just the remainder of that function
								if(repFld != -1)
								{
									// A nested call has already consumed the rest of this group,
									// so there is nothing more to read here.
									return;
								}
							}
						}
						else if (this.m_separators.GetValidErrSettingErrType(ErrorCode.FieldNotFoundInNVPairSegment) != ErrorSeverity.Ignore)
						{
							errorPosition.Path = errorPosition.NumericalPath = "";
							inputErrors.AddError(this, new ValidationError(errorPosition, "Unable to determine field for value in tagged segment: "+ val, ErrorCode.FieldNotFoundInNVPairSegment, this.m_separators.GetValidErrSettingErrType(ErrorCode.FieldNotFoundInNVPairSegment)));
						}
					}

					// This check assumes that the segment separator always occurs in between fields, never directly
					// before or after.  Thus, after we read a value, we can only hit a field separator or a segment end.
					// Since we never need to back up to the field separator itself (we only need the length of it) we
					// skip over it.
					stream.SkipOverString(segInit);
					if(this.m_separators.StartsWithOuterSeparator(stream, 1))
					{
						return;
					}
				}
			}
		}

		/// <summary>
		/// Store the value in the fldIndex position of
		/// the segment messageElements array, as if
		/// it was a repeatable item.  If repeatIndex
		/// is specified, then it will be stored in that
		/// location within the repeat, otherwise,
		/// the field will be appended to the list of
		/// repeats.
		///
		/// Returns the FieldBase that was allocated for storing the repeating field.
		/// </summary>
		private FieldBase StoreRepeatingField(int fldIndex, string val, int repeatIndex)
		{
			FieldBase newField = null;
			// -1 appends a new top-level repeat. Otherwise a child is appended under repeat
			// repeatIndex. If repeatIndex is at or past Count, only one new repeat is created,
			// whatever the gap.
			if (-1 == repeatIndex)
			{
				newField = (FieldBase) GetElementAtSegment(fldIndex).AppendElement();
			}
			else
			{
				FieldBase fld = GetElementAtSegment(fldIndex);
				if(repeatIndex < fld.Count)
				{
					newField = (FieldBase)fld[repeatIndex].AppendElement();
				}
				else
				{
					newField = (FieldBase) fld.AppendElement().AppendElement();
				}
			}
			newField.Value = val;
			return newField;
		}

		/// <summary>
		/// Store the value in the fldIndex position of
		/// the segment messageElements array.
		///
		/// Returns the FieldBase that was allocated for storing the field.
		/// </summary>
		private FieldBase StoreFieldValue(int fldIndex, string val)
		{
			FieldBase fld = GetElementAtSegment(fldIndex);
			fld.Value = val;
			return fld;
		}

		/// <summary>
		/// Determine the field for a value encountered in the stream, by using the tag.
		/// </summary>
		/// <param name="val">Measured from the beginning of the tag to the end of the value</param>
		/// <returns>index into messageElements, or -1 if none could be found</returns>
		///
		private int DetermineField(ref string val)
		{
			for (int i = 0; i < SegmentDefn.NumFields; i++)
			{
				FieldDefn field = SegmentDefn.Fields[i];
				// Tags are tried in definition order and the first prefix match wins. An earlier
				// tag that is a prefix of a later tag takes its values.
				if(val.Length >= field.Tag.Length && val.StartsWith(field.Tag))
				{
					if(val.Length == field.Tag.Length)
					{
						// The tag is the entire value, so just set the value to empty
						val = "";
					}
					else
					{
						val = val.Substring(field.Tag.Length);
					}
					return i;
				}
			}
			return -1;
		}

		/// <summary>
		/// A custom element has been parsed, do something with it
		/// </summary>
		/// <param name="nIndex">The field's index in the message</param>
		/// <param name="elem">The custom field</param>
		/// <param name="sValue">The parsed value of the element</param>
		/// <param name="errors">An error collection to report errors in</param>
		/// <param name="reportWarnings">whether warnings should be reported</param>
		/// <param name="errorPosition">the current location within the message</param>
		protected internal sealed override void ProcessCustomElementDuringParse(int nIndex, IMessageElement elem, string sValue,
			InputErrorCollection errors, bool reportWarnings, ErrorPosition errorPosition)
		{
			// NCPDP does nothing special with custom elements
		}

        #endregion // Parse Input

		/// <summary>
		/// Returns the number of groups a counter should report: the largest Count among the fields
		/// of its group. For example, fields with 2 and 3 repeats give 3.
		/// </summary>
		internal int UpdateCountingFieldValueForOutput(FieldBase fld, int index)
		{
			bool bRepeating = (SegmentDefn.Fields[index].maxRepeat != 1);

			int count = 0;

			for(int i = index+1; i < SegmentDefn.NumFields && SegmentDefn.Fields[i].maxRepeat != 1; i++)
			{
				// For a counter that is itself inside a repeat, the count stops at the next
				// counter and reads the entries under fld.index.
				if(bRepeating && SegmentDefn.IsFieldNCPDPCounter(i))
				{
					// Field repeat is done here
					break;
				}
				else if(bRepeating)
				{
					// Number of iterations = Number of children that occur below the same grandchild element (child elements of replicating children of repeats)
					if(this.messageElements[i] != null && fld.index < this.messageElements[i].Count && this.messageElements[i][fld.index].Count > count)
					{
						count = this.messageElements[i][fld.index].Count;
					}
				}
				else
				{
					// Repeats come from the leaves, children of the actual segment
					if(messageElements[i] != null && messageElements[i].Count > count)
					{
						count = messageElements[i].Count;
					}
				}
			}

			return count;
		}
    }
}

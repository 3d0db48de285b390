/*
 * Holds the working state of every separator slot for one message set and drives both parsing an
 * input stream and building the flat wire text of an outgoing message. Each slot carries a
 * definition, a current value, a replacement string, and Processed and Defined flags. ParseInit
 * fills the slots from the parent list or from definition defaults, and the header, trailer, field
 * and segment methods then fix the actual values as they are read or written. A separator stack, a
 * parallel fixed-width stack and a token tree (rebuilt lazily when regenerateTree is set) follow
 * nesting through StepIn and StepOut. On output, separators wait in a SepList and reach the
 * flatwire buffer only when more data or a terminator follows. ParseInit must run before stepping,
 * encoding or reading, because it builds encodeSeparators, the encode character sets and the three
 * base stack levels.
 */
using System;
using System.Collections;
using System.Text;
using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.Parser;
using Dravonix.Utils;
namespace Dravonix.Symphonia3.MessageComponents
{
	
	/// <summary> This class represents a list of separators with maintainable values.
	/// It also provides a collection of miscellaneous state information used to
	/// describe the parsing state of a stream, or output state of a message, segment,
	/// group, etc... It provides a mechanism by which a stream is parsed, and a flattened
	/// wire message is generated.
	/// </summary>
	internal sealed class SeparatorList
	{
		/// <summary>
		/// Exclusive upper bound of every loop that starts at Segment and visits all separator
		/// slots.
		/// </summary>
		private const int MaxNumSeparators = 22;
		/// <summary>
		/// Exclusive bound for loops over parent separators only (the encoding table in ParseInit,
		/// DecodeValue and the CRLF lookup), so they skip the slot at index 21.
		/// </summary>
		private const int MaxNumParentSeparators = 21;
		/// <summary>
		/// Copied from the message set definition. In AppendSeparator, a false value keeps a
		/// pending Field1 separator in the queue when a Segment separator is appended, instead of
		/// dropping it.
		/// </summary>
		private bool trimSegments;
		/// <summary>
		/// Set to true by ParseInit and PerformSegmentOutputCleanup, and swapped by
		/// SetValueRequired, which returns the previous value to the caller.
		/// </summary>
		private bool valueRequired;
		/// <summary> describes this separator list is of a fixed width message, or using all fixed width separators</summary>
		private bool setIsFixedWidth;
		//true if the last process value was a data value (private field type), set to false by Append Seps/
		private bool lastIsData;
		/// <summary> Describes the parent SeparatorList.</summary>
		private SeparatorList parentSeparators;
		//to keep store the separators between parse segments.
		private SeparatorImplArray save_separators;
		/// <summary> Describes the current state of the separators.</summary>
		private SeparatorImplArray separators;
		/// <summary>
		/// Cached copy of the top of sepstack. StepIn sets it and StepOut re-reads it from the
		/// stack. The values None and String are handled specially by GetValue and IsDefined.
		/// </summary>
		private SeparatorDefn.SeparatorType sepstacktop;
		//used for processing quoted strings.
		private SepStackModifier sepstackmodifier;
		/// <summary> Describes where we are in relation to the segment, field, component
		/// hierarchy.
		/// </summary>
		private SeparatorStack sepstack;
		/// <summary>
		/// Snapshot taken by SaveSeparatorStack. RestoreSeparatorStack and PopSeparatorStack
		/// rebuild sepstack from it, bottom entry first.
		/// </summary>
		private SeparatorStack save_sepstack;
		/// <summary> Describes state of the <code>sepval</code> top data component.</summary>
		private Stack sepvalue;
		/// <summary> Holds the pending separators to be inserted into the flatwire buffer.</summary>
		private SepList seplist;
		/// <summary> Describes if the corresponding depth of the separator stack has a fixed width format or not</summary>
		private Stack fixedstack;
		/// <summary>
		/// Recomputed by SetIfAnyUnprocessedSeparators and cleared by ParseComplete.
		/// PerformSegmentOutputCleanup writes trailer separator values only while it is true.
		/// </summary>
		private bool bAnyUnprocessedSeparators;
		//true if we are currently parsing a message, move next alg is slightly different if we are not parsing a message.
		private bool msgParsing;
		private MessageSetDefn msgSet;
		/// <Summary>Holds the validation error settings</Summary>
		private VESettingList veSettingList;
		/// <summary>
		/// One shared comparator instance, created by the static constructor. It has no state, so
		/// all lists can use it.
		/// </summary>
		private static SepEncComparator sepEncComparator;
		/// <summary> Holds the separators in sorted order for encoding as current separator value.</summary>
		private SepEnc[] encodeSeparators;
		/// <Summary>Holds a tree representation of the current separators, in order that they
		/// should be parsed.  Starting with token, escaped token, end.  If token then go
		/// deeper into tree and parse again.  If endtoken return value, if escaped token
		/// continue parsing without depth change
		/// </Summary>
		private ParserStreamNode parserNode;
		/// <summary>
		/// Second token tree, used by GetToFirstSeparator when bIgnoreExtraComponents is set. It
		/// exists only when the message set sets ignoreExtraComponents, and it is recreated on each
		/// ParseInit.
		/// </summary>
		private ParserStreamNode ignoreTree;
		/// <summary>
		/// Set by every method that changes a separator value or its processed state. The two
		/// GetToFirstSeparator methods call GenerateTree when it is set, and GenerateTree clears
		/// it.
		/// </summary>
		private bool regenerateTree;
		/// <summary>
		/// Output buffer. ParseInit replaces it with a new instance, so a StringBuilder taken
		/// earlier from FlatwireRef no longer receives output. ClearFlatwire empties it in place
		/// instead.
		/// </summary>
		private StringBuilder flatwire;
		/// <summary>
		/// First characters of the defined separators that have a replacement. NeedsEncoding
		/// screens a value against these before EncodeValue does the full scan.
		/// </summary>
		private char[] encodeChars;
		/// <summary>
		/// First characters of every defined separator except Null, Decimal and Filler, plus the
		/// double quote. Used to screen quoted-string values.
		/// </summary>
		private char[] qstringEncodeChars;
		/// <summary>
		/// Separator type whose value a CR LF pair in the stream stands for, or NotSpecified when
		/// there is none. ParseInit sets it through FindSeparatorToReplaceCRLFSeparator.
		/// </summary>
		private SeparatorDefn.SeparatorType crlfReplaceSep;
		/// <summary>
		/// Called first by both constructors to create empty collections. The tree root is a Token
		/// node for character 0. The SepStackModifier holds this same sepstack instance, and
		/// sepstack is only ever cleared and never reassigned, so the modifier always works on the
		/// live stack.
		/// </summary>
		private void  InitBlock()
		{
			separators = new SeparatorImplArray();
			save_separators = new SeparatorImplArray();
			sepstack = new SeparatorStack();
			save_sepstack = new SeparatorStack();
			sepvalue = new Stack();
			seplist = new SepList();
			fixedstack = new Stack();
			veSettingList = new VESettingList();
			// Root of the token tree. StepIn and StepOut move its level, and tokens are added
			// beneath it.
			parserNode = new ParserStreamNode((char) 0, (int)ParserStreamNode.NodeType.Token, 0);
			flatwire = new StringBuilder();
			// The modifier needs both this list and the live stack, because its Save and Restore
			// call StepOut and StepIn here.
			sepstackmodifier = new SepStackModifier(this, sepstack);
		}
		/// <summary> flag to indicate there are unprocessed separators - speeds up processing.
		/// 
		/// </summary>
		/// <value> true if any of the mandatory separators have not been processed.
		/// </value>
		internal bool IsAnyUnprocessedSeparators
		{
			get
			{
				return bAnyUnprocessedSeparators;
			}
			
		}
		internal MessageSetDefn MessageSetDefn
		{
			get
			{
				return msgSet;
			}
		}
		internal bool IsParsingMsg
		{
			get
			{
				return msgParsing;
			}
		}
		
		/// <summary> Check to see if the current field describes is a fixed format field. 
		/// 
		/// </summary>
		/// <returns> true if the current field is fixed format
		/// </returns>
		internal bool IsFixed()
		{
			// Reads the top of fixedstack. ParseInit pushes three entries, and each StepIn pushes
			// its own flag ORed with the current top, so once a level is fixed width every deeper
			// level is too.
			return (bool) fixedstack.Peek();
		}
		
		/// <summary> Returns the current <c>Value</c> of the top separator on the
		/// separator stack.  If the separator stack was empty an empty String is returned.
		/// 
		/// </summary>
		/// <returns> current separator value below the separator stack, may be empty
		/// </returns>
		internal string GetValue()
		{
			// With no level on the stack, the value is empty.
			if (sepstacktop == SeparatorDefn.SeparatorType.None)
				return "";
			
			// String levels take their value from sepvalue, where StepIn pushed it, instead of
			// from a separator slot.
			if (sepstacktop == SeparatorDefn.SeparatorType.String)
				return (string) sepvalue.Peek();
			
			return separators[sepstacktop].Value;
		}
		
		internal string Flatwire
		{
			get
			{
				// Returns only what has been flushed. Separators still waiting in seplist are not
				// included.
				return flatwire.ToString();
			}
		}
		
		internal StringBuilder FlatwireRef
		{
			get
			{
				// Hands out the live buffer. It stays valid only until the next ParseInit replaces
				// flatwire.
				return flatwire;
			}
		}
		
		/// <summary> Usually be used to set the segment processed flag as being processed. 
		/// 
		/// </summary>
		internal void  SetSegmentAsProcessed(string segment)
		{
			// Uses a prefix test on the separator's field path. A segment name "AB" also matches
			// paths that begin "ABC". Slots that are already processed are left untouched.
			for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int) i < MaxNumSeparators; i++)
			{
				if (!separators[i].Processed && FieldPathString(i).StartsWith(segment))
				{
					separators[i].Processed = true;
				}
			}
			// Recomputes the Defined flags, the unprocessed flag and the encode character sets
			// after the change.
			SetIfAnyUnprocessedSeparators();
		}
		
        internal SeparatorDefn.SeparatorType CrlfReplaceSeparator
        {
            get
            {
                return crlfReplaceSep;
            }
        }

		/// <summary> Returns the current separator stack at the top
		/// 
		/// </summary>
		/// <returns> current separator stack top
		/// </returns>
		internal SeparatorDefn.SeparatorType GetSeparatorType()
		{
			return sepstacktop;
		}

        internal int ValidErrSettingCount
        {
            get
            {
                // Number of error codes from MinErrorCode to MaxErrorCode inclusive. ParseInit
                // compares this with the parent's count before copying settings.
                return veSettingList.Count;
            }
        }

        internal object[] EncodeSeparators
        {
            get
            {
                // Returns the live array, which stays null until ParseInit has built it.
                return encodeSeparators;
            }
        }

        /// <summary>
        /// Builds each slot from the message set definition's separator at the same index.
        /// fixed_Renamed becomes the fixed-width flag for the three base stack levels. The
        /// separators parameter is the parent list, which ParseInit copies from when the message
        /// set sets useParentSeparators.
        /// </summary>
        internal SeparatorList(MessageSetDefn messageSetDefn, bool fixed_Renamed, SeparatorList separators)
        {
            InitBlock();
            trimSegments = messageSetDefn.trimSegments;
            bAnyUnprocessedSeparators = false;
            msgSet = messageSetDefn;
            if (msgSet.ignoreExtraComponents)
                ignoreTree = new ParserStreamNode((char)0, (int)ParserStreamNode.NodeType.Token, 0);
            for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
            {
                // "this." is required because the parameter named separators hides the field.
                this.separators[i] = new SeparatorImpl(messageSetDefn.separators[(int)i]);
            }
            setIsFixedWidth = fixed_Renamed;
            // May be null. ParseInit and the validation settings code then fall back to definition
            // defaults.
            parentSeparators = separators;
        }

        /// <summary>
        /// Copies the flags, parent, message set and every slot into new SeparatorImpl objects. The
        /// stacks, seplist, sepvalue and flatwire start empty, and encodeSeparators stays null, so
        /// ParseInit must run before this copy is used.
        /// </summary>
        internal SeparatorList(SeparatorList sep)
        {
            InitBlock();
            // The copy starts with an empty tree, so the tree must be built before the first read.
            regenerateTree = true;
            trimSegments = sep.trimSegments;
            msgParsing = sep.msgParsing;
            valueRequired = sep.valueRequired;
            setIsFixedWidth = sep.setIsFixedWidth;
            parentSeparators = sep.parentSeparators;
            msgSet = sep.msgSet;
            if (msgSet.ignoreExtraComponents)
                ignoreTree = new ParserStreamNode((char)0, (int)ParserStreamNode.NodeType.Token, 0);

            for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
            {
                separators[i] = new SeparatorImpl(sep.separators[i]);
                // save_separators is filled only by ProcessSegment, so the source may hold null
                // slots, and those stay null here.
                if (sep.save_separators[i] != null)
                {
                    save_separators[i] = new SeparatorImpl(sep.save_separators[i]);
                }
            }
            bAnyUnprocessedSeparators = sep.bAnyUnprocessedSeparators;
            // Both encode character arrays are shared by reference with the source list until
            // initEncodeChars builds new ones.
            encodeChars = sep.encodeChars;
            qstringEncodeChars = sep.qstringEncodeChars;
        }

        /// <summary> Check to see if we have any unprocessed separators left in the unprocessed
        /// array. And as such will set a flag to be used in the move next location of this
        /// separator list.
        /// </summary>
        private void SetIfAnyUnprocessedSeparators()
        {
            // assume that all default values should have been set by now - could be an issue in case of fixwidth, or rest of message takenover by a field.

            for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
            {
                // A slot counts as Defined when it has a non-empty value and it is either
                // processed or the list is not parsing a message. For example, while parsing, an
                // unprocessed slot that holds its default "|" is still not Defined, so it stays
                // out of encoding, decoding and tree building.
                if (separators[i].Processed || !msgParsing)
                {
                    if (separators[i].Value.Length != 0)
                    {
                        separators[i].Defined = true;
                        continue;
                    }
                }
                // Any slot that fails the test above loses Defined, including a processed slot
                // whose value is empty.
                separators[i].Defined = false;
            }

            for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
            {
                // Any unprocessed slot not marked Unused means more values must still come from
                // the stream. The method returns before sorting, so encodeSeparators keeps its
                // earlier order until all slots are known.
                if (!separators[i].Processed && 0 == (separators[i].Defn.Type & SeparatorDefn.SeparatorUsage.Unused))
                {
                    // The character sets are still rebuilt so that Defined changes take effect at
                    // once.
                    bAnyUnprocessedSeparators = true;
                    initEncodeChars();
                    return ;
                }
            }
            // Every used slot is processed at this point, so the final values decide the order.
            // The comparator puts longer tokens first.
            bAnyUnprocessedSeparators = false;

            // seeing as we know all the separator values the order in which we do the string comparing will be important 
            // eg group sep must be checked before repeat sep, field sep must be checked before rept, group and repeat sep
            Array.Sort(encodeSeparators, sepEncComparator);
            // Rebuilds encodeChars and qstringEncodeChars from the newly ordered table.
            initEncodeChars();
        }

        /// <summary> Resets the separator list in preparation for creating one of the two parsing style objects.
        /// The IMessage form and the Streaming form.
        /// 
        /// </summary>
        /// <param name="msgParse">true if this is IMessage form, false if streaming form
        /// </param>
        internal void ParseInit(bool msgParse)
        {
            // Full reset that reinitialises the separator values but leaves the validation error
            // settings as they are.
            ParseInit(msgParse, true, false);
        }

        /// <summary>
        /// Passing false for bInitialiseSeparators keeps the current slot values, processed flags
        /// and replacements, and resets only the stacks, buffer and tree.
        /// </summary>
        internal void ParseInit(bool msgParse, bool bInitialiseSeparators)
        {
            ParseInit(msgParse, bInitialiseSeparators, false);
        }

        /// <summary>
        /// Prepares the list for one parse or output run. It optionally reseeds the slots, builds
        /// the sorted encoding table and the CRLF mapping, optionally loads error settings, resets
        /// the stacks and buffers, and finally recomputes the Defined flags. Every other method
        /// depends on this having run.
        /// </summary>
        internal void ParseInit(bool msgParse, bool bInitialiseSeparators, bool initialiseValErrs)
        {
            // Chooses between reseeding the separator values and keeping the current ones.
            if (bInitialiseSeparators)
            {
                // With a parent list, each slot copies the parent's slot and counts as processed
                // exactly when the copied value is non-empty.
                if (msgSet.useParentSeparators && parentSeparators != null)
                {
                    for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
                    {
                        separators[i].copySeparator(parentSeparators.separators[i]);
                        separators[i].Processed = (separators[i].Value.Length != 0);
                    }
                }
                else
                {
                    // grab default separators <nulls for filler and decimal>.
                    for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
                    {
                        // Fixed-usage separators are known from the start: they are marked
                        // processed and reset to their default unless SetSeparatorValue has
                        // cleared RetrieveDefaultValue.
                        if (0 != (separators[i].Defn.Type & SeparatorDefn.SeparatorUsage.Fixed))
                        {
                            separators[i].Processed = true;
                            if (separators[i].RetrieveDefaultValue)
                                separators[i].Value = separators[i].Defn.Value;
                        }
                        else
                        {
                            // Other separators must be read from the data. They start unprocessed
                            // and take the default only when no value is present, so an earlier
                            // value survives.
                            separators[i].Processed = false;
                            if (separators[i].Value.Length == 0)
                                separators[i].Value = separators[i].Defn.Value;
                        }

                        // Translated through ConvertDefaultToActual. During message parsing, only
                        // processed slots (the fixed ones at this point) take part in that
                        // translation.
                        separators[i].Replacement = ConvertDefaultToActual(separators[i].Defn.Replacement);

                        // Changes-type separators have a separate terminator, so its replacement
                        // is translated as well.
                        if (0 != (separators[i].Defn.Type & SeparatorDefn.SeparatorUsage.Changes))
                        {
                            separators[i].ReplacementTerminator = ConvertDefaultToActual(separators[i].Defn.ReplacementTerminator);
                        }
                    }
                }
            }

            // Initial capacity only. The list can hold up to two entries per parent separator.
            ArrayList sepsencs = new ArrayList(30);

            //Create list of separators for checking encoding clashes
            for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumParentSeparators; i++)
            {
                // One entry per parent separator, plus a second entry with bTerm set for Changes
                // types, so that terminators are also matched when encoding.
                sepsencs.Add(new SepEnc(i, separators[i], false));
                if ((separators[i].Defn.Type & SeparatorDefn.SeparatorUsage.Changes) == SeparatorDefn.SeparatorUsage.Changes)
                {
                    sepsencs.Add(new SepEnc(i, separators[i], true));
                }
            }
            // Sorted with the shared comparator: processed entries before unprocessed ones, and
            // longer tokens before shorter ones within each group.
            encodeSeparators = (SepEnc[]) sepsencs.ToArray(typeof(SepEnc));
            Array.Sort(encodeSeparators, sepEncComparator);

            //Find the separator (if any) to replace the CRLF separator
            crlfReplaceSep = FindSeparatorToReplaceCRLFSeparator();
            // Get the parents validation error settings
            if (initialiseValErrs)
            {
                // Parent settings are copied only when both lists cover the same number of codes.
                // Otherwise the existing settings stay.
                if (msgSet.useParentVErrSettings && parentSeparators != null)
                {
                    if (parentSeparators.ValidErrSettingCount == veSettingList.Count)
                    {
                        // The loop bounds are fixed in the code. Each code is read from the parent
                        // and written here, and the indexer ignores codes outside its range.
                        for (int i = (int)ErrorCode.MinErrorCode; i <= 1053; i++)
                        {
                            ErrorSeverity vet = parentSeparators.GetValidErrSettingErrType((ErrorCode)i);
                            veSettingList[(ErrorCode)i] = vet;
                        }
                    }
                }
                else
                {
                    // Definition setting i is stored under error code 1001 + i, for at most 53
                    // settings and no more than the message set holds. For example, setting 0 goes
                    // to code 1001.
                    int num = msgSet.ErrorSettingCount;
                    for (int i = 0; i <= 52 && i < num; i++)
                    {
                        ErrorSeverity vet = msgSet.getErrorSetting(i).ErrorSeverity;
                        veSettingList[(ErrorCode)(1001 + i)] = vet;
                    }
                }
            }

            // define separator stack, message segment group evidently
            sepstack.Clear();
            // Rebuilds the three base levels Message, Group and Segment. Each push follows a
            // parserNode.StepIn, so the tree depth matches the stack depth, and Segment becomes
            // the top.
            parserNode.Level = 0;
            parserNode.StepIn();
            sepstack.Push(SeparatorDefn.SeparatorType.Message);
            parserNode.StepIn();
            sepstack.Push(SeparatorDefn.SeparatorType.Group);
            parserNode.StepIn();
            sepstack.Push(SeparatorDefn.SeparatorType.Segment);
            sepstacktop = SeparatorDefn.SeparatorType.Segment;

            sepvalue.Clear();

            fixedstack.Clear();
            // One fixed-width entry per base level, so IsFixed and StepIn always find an entry to
            // peek at.
            fixedstack.Push(setIsFixedWidth);
            fixedstack.Push(setIsFixedWidth);
            fixedstack.Push(setIsFixedWidth);
            // Every run starts by requiring a value.
            valueRequired = true;

            msgParsing = msgParse;
            lastIsData = false;
            // A new buffer rather than a cleared one, so text obtained earlier through FlatwireRef
            // is left intact.
            flatwire = new StringBuilder();
            // it would be efficient to reserve some space here, however it causes bugs in streaming mode
            // see issue db 261 - when you switch between message mode and streaming mode.

            seplist.Clear();
            // Forces the token trees to be rebuilt from the new values on the next read.
            regenerateTree = true;
            bAnyUnprocessedSeparators = true;
            if (msgSet.ignoreExtraComponents)
                ignoreTree = new ParserStreamNode((char)0, (int)ParserStreamNode.NodeType.Token, 0);

            // Sets the final Defined flags, the unprocessed flag, the sort order and the encode
            // character sets.
            SetIfAnyUnprocessedSeparators();

        }

        /// <summary>
        /// Fallback used when no separator shares the CRLF value: Segment if the warehouse setting
        /// asks for CR LF to replace the segment separator, otherwise NotSpecified.
        /// </summary>
        private SeparatorDefn.SeparatorType DefaultCRLFSep()
        {
            if (msgSet.warehouse.ReplaceCRLFWithSegmentSeparator)
                return SeparatorDefn.SeparatorType.Segment;
            else
                return SeparatorDefn.SeparatorType.NotSpecified;
        }

        /// <summary>
        /// Chooses which separator a CR LF pair stands for.
        /// </summary>
        private SeparatorDefn.SeparatorType FindSeparatorToReplaceCRLFSeparator()
        {
            SeparatorDefn.SeparatorType crlfSep = SeparatorDefn.SeparatorType.NotSpecified;
            // Only a defined CRLF separator is matched. The first parent slot in type order whose
            // value equals it is chosen.
            if (IsDefined(SeparatorDefn.SeparatorType.CRLF))
            {
                for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumParentSeparators; i++)
                {
                    if (separators[i].Value.Equals(separators[SeparatorDefn.SeparatorType.CRLF].Value))
                    {
                        crlfSep = i;
                        break;
                    }
                }
            }
            if (crlfSep == SeparatorDefn.SeparatorType.NotSpecified)
                crlfSep = DefaultCRLFSep();
            return crlfSep;
        }

        /// <summary>
        /// Runs a full reset, then takes separator values from a message that already exists. For
        /// each Variable separator whose defining field comes earlier than elem, it reads that
        /// field's value through ProcessValue, so output from elem onwards uses the values set
        /// earlier in the message.
        /// </summary>
        internal void ParseInit(bool msgParse, InternalElement elem)
        {
            ParseInit(msgParse, true, false);
            try
            {
                // Climbs to the nearest ancestor that is a message. Only a MessageImpl is then
                // processed.
                InternalElement pElem = elem.parentElement;
                while (!(pElem is IInternalMessage))
                    pElem = pElem.parentElement;
                // Other message kinds keep the default values set by the reset above.
                if (pElem is MessageImpl)
                {
                    MessageImpl msg = (MessageImpl)pElem;
                    Hashtable paths = new Hashtable();
                    // go through all variable separators, gather the set of values, only store value is on the same path as element
                    for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
                    {
                        // A path is collected only when ElemPreceedsPath returns false, meaning
                        // the defining element lies before elem in document order. Repeated paths
                        // simply overwrite the same Hashtable key.
                        if ((0 != (separators[i].Defn.Type & SeparatorDefn.SeparatorUsage.Variable)) && !paths.ContainsKey(FieldPath(i)) && !ElemPreceedsPath(elem, msg, FieldPathString(i)))
                        {
                            paths[FieldPathString(i)] = msg;
                        }
                    }
                    // Hashtable enumeration order is unspecified, so the separators are processed
                    // in no particular order.
                    foreach (DictionaryEntry ent in paths)
                    {
                        string path = (string)ent.Key;
                        IMessageElement imsgElem = msg.GetElementAt(path);
                        if (imsgElem is FieldImplBase)
                        {
                            string val = imsgElem.Value;
                            ProcessValue((FieldImplBase)imsgElem, val);
                        }
                    }
                }
            }
            catch (System.ArgumentException)
            {
            }
            catch (System.InvalidOperationException)
            {
            }
        }

        /// <summary>
        /// Returns true when elem is the element at path, or when elem's branch comes first under
        /// the nearest common ancestor. Returns false when the element at path comes first.
        /// </summary>
        private bool ElemPreceedsPath(InternalElement elem, MessageImpl msg, string path)
        {
            InternalElement other = (InternalElement)msg.GetElementAt(path);
            // Same element: it counts as preceding.
            if (other == elem)
            {
                return true;
            }
            // Maps each ancestor of elem, up to and including msg, to the child through which elem
            // is reached.
            Hashtable pathtotest = new Hashtable();
            InternalElement pElem = elem.parentElement;
            InternalElement child = elem;
            while (pElem != msg)
            {
                pathtotest[pElem] = child;
                child = pElem;

                pElem = pElem.parentElement;
            }
            pathtotest[pElem] = child;

            // we have an elementtree to search for both
            pElem = other;
            child = null;
            InternalElement sibling = null;
            // Climbs from the other element until it reaches an ancestor of elem. sibling ends as
            // that ancestor's child on the other side, and child as the child on elem's side.
            while (child == null)
            {
                sibling = pElem;
                pElem = pElem.parentElement;
                child = (InternalElement)pathtotest[pElem];
            }
            // pelem is the node for the element we are searching against
            if (pElem is IElementContainer)
            {
                // Children are visited in order, so whichever branch appears first decides the
                // result. For example, with elem under child 2 and the other element under child
                // 5, the result is true.
                InternalElement[] children = ((IElementContainer)pElem).Children;
                for (int i = 0; i < children.Length; i++)
                {
                    if (children[i] == child)
                        return true;

                    // otherwise is it defined relative to the test element
                    if (children[i] == sibling)
                        return false;
                }
            }
            return false;
        }

        /// <Summary>We must assume that all segments are either defined or not processed, otherwise they are copied forwards/backwards in the message.
        /// since the separator is output based on processed status decide if this is a problem. <p>
        /// 				it will be in some cases - if we process massive segment a, followed by a field in the header sep A can only be set to its value once
        /// that massive segment is processed.<p>
        /// We can assume reasonable consistency in the layout of the message [defined, processed, !processed]
        /// Messages - can be useful for |~| worst case the output of |~| will just be the default value since all its default values will be processed...maybe should read them in parsing even if they will not be used in the output
        /// </Summary>
        internal void ParseComplete()
        {
            // reparse messages so segment separators appropriate for next segment
            for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
            {
                // Every unprocessed separator that is not Unused falls back to its definition's
                // replacement and default value and is marked processed.
                if (!separators[i].Processed && 0 == (separators[i].Defn.Type & SeparatorDefn.SeparatorUsage.Unused))
                {
                    separators[i].Replacement = ConvertDefaultToActual(separators[i].Defn.Replacement);

                    // means we have correction to parse - f.e. indicates we have new segment assume same message for now being used - shouldnt be a problem
                    separators[i].Value = separators[i].Defn.Value;
                    separators[i].Processed = true;
                    regenerateTree = true;
                }
            }
            // Leaving message-parsing mode makes later Defined checks accept any slot that has a
            // value, whether processed or not.
            bAnyUnprocessedSeparators = false;
            msgParsing = false;

        }

        /// <summary>
        /// Quick test that uses only the first character of each separator, so it can answer true
        /// for a value that EncodeValue leaves unchanged. It needs the character sets that
        /// ParseInit builds.
        /// </summary>
        internal bool NeedsEncoding(string val, FieldDefn.DataType dataType)
        {
            if (FieldDefn.DataType.QuotedString == dataType)
            {
                if (val.IndexOfAny(qstringEncodeChars) == -1)
                    return false;
            }
            else
            {
                if (val.IndexOfAny(encodeChars) == -1)
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Characters of token past the end of val are not compared, so a token that runs off the
        /// end counts as found when the part that fits matches. For example, val "ab|" with token
        /// "|~" at position 2 gives true. An empty token always matches.
        /// </summary>
        private bool SearchStringAtPos(string val, string token, int pos)
        {
            for (int i = 0; i != token.Length && i + pos < val.Length; i++)
            {
                if (val[i + pos] != token[i])
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Escapes separator text inside a field value for output. It walks the value once, trying
        /// separators in the sorted encodeSeparators order at each position. For example, if "+" is
        /// defined with replacement "?+", then "a+b" becomes "a?+b". For a quoted-string field, a"b
        /// becomes "a""b" with surrounding quotes.
        /// </summary>
        internal string EncodeValue(string val, FieldDefn.DataType dataType)
        {
            StringBuilder valbuf = new StringBuilder();

            bool bIsQS = (FieldDefn.DataType.QuotedString == dataType);
            bool bEncodedQS = false;

            int _len = val.Length;

            for (int i = 0; i < _len;)
            {
                // Each quote inside a quoted string is doubled, and the value will be wrapped in
                // quotes.
                if (bIsQS && '"' == val[i])
                {
                    valbuf.Append("\"\"");
                    ++i;
                    bEncodedQS = true;
                }
                else
                {
                    bool bAppend = true;
                    // Longer separators come first in the sorted order, so a separator is replaced
                    // before any shorter separator that is its prefix.
                    for (int j = 0; j < encodeSeparators.Length; j++)
                    {
                        SeparatorImpl pSep = encodeSeparators[j].pSep;
                        if (pSep.Defined && pSep.Value.Length != 0 && SearchStringAtPos(val, pSep.Value, i))
                        {
                            // Only the first separator with a replacement that matches is applied.
                            // The position then moves past the whole separator.
                            if (pSep.Replacement.Length != 0)
                            {
                                valbuf.Append(pSep.Replacement);
                                i += pSep.Value.Length;
                                bAppend = false;
                                bEncodedQS = true;
                                break;
                            }
                            else
                            {
                                // A quoted string containing a separator that has no replacement
                                // (other than Filler, Decimal or Null) is marked for quoting. The
                                // scan does not stop here, so later separators can still match at
                                // this position.
                                if (!bEncodedQS && bIsQS)
                                {
                                    if (encodeSeparators[j].eSep != SeparatorDefn.SeparatorType.Filler && encodeSeparators[j].eSep != SeparatorDefn.SeparatorType.Decimal && encodeSeparators[j].eSep != SeparatorDefn.SeparatorType.Null && pSep.Replacement.Length == 0)
                                    {
                                        bEncodedQS = true;
                                    }

                                }
                            }
                        }
                    }
                    if (bAppend)
                    {
                        valbuf.Append(val[i]);
                        ++i;
                    }
                }
            }
            // Quotes are added only for quoted-string types. For other types the flag has no
            // effect.
            if (bEncodedQS)
            {
                if (bIsQS)
                {
                    valbuf.Append('"');
                    valbuf.Insert(0, '"');
                }
            }

            return valbuf.ToString();
        }

        /// <summary>
        /// Reverses EncodeValue. It strips the quotes of a quoted string, turns "" back into ", and
        /// turns each replacement back into its separator value. For example, with "+" replaced by
        /// "?+", "a?+b" becomes "a+b".
        /// </summary>
        internal string DecodeValue(string val, FieldDefn.DataType dataType)
        {
            StringBuilder sb = new StringBuilder();
            int _len = val.Length;
            int _pos = 0;

            bool bIsQS = false;
            if (FieldDefn.DataType.QuotedString == dataType)
            {
                // Only a value that starts with a quote is treated as quoted. Otherwise the quote
                // characters are copied as they are.
                if (_len != 0 && '\"' == val[_pos])
                {
                    bIsQS = true;
                    ++_pos;
                }
            }
            while (_pos < _len)
            {
                // A quote in the last position closes the value and is dropped.
                if (bIsQS && _pos == _len - 1 && '\"' == val[_pos])
                {
                    //at the end
                    break;
                }
                // The check above guarantees a quote here is not the last character, so reading
                // the next character stays in range.
                if (bIsQS && '\"' == val[_pos] && '\"' == val[_pos + 1])
                {
                    sb.Append('\"');
                    _pos += 2;
                }
                else
                {
                    bool bAppend = true;
                    // Parent separators are tried in type order, not length order. The first
                    // defined one whose replacement matches is restored.
                    for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumParentSeparators; i++)
                    {
                        if (separators[i].Defined && separators[i].Replacement.Length != 0 && separators[i].Value.Length != 0)
                        {
                            if (SearchStringAtPos(val, separators[i].Replacement, _pos))
                            {
                                sb.Append(separators[i].Value);
                                _pos += separators[i].Replacement.Length;
                                bAppend = false;
                                break;
                            }
                        }
                    }
                    if (bAppend)
                    {
                        sb.Append(val[_pos]);
                        ++_pos;
                    }
                }
            }
            return sb.ToString();
        }

        /// <summary>
        /// Takes separator values from a field value that defines them, such as a header field.
        /// Each separator on the field's path reads Defn.Value.Length characters at Defn.Position.
        /// For example, position 3, length 2 and value "ABC#*XYZ" give "#*". The method returns the
        /// value, padded and patched where the field was too short to hold the separator.
        /// </summary>
        internal string ProcessValue(IFieldLocation field, string sValue)
        {
            int _count = 0;
            for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
            {
                if (FieldPath(i).OnPath(field))
                {
                    // Position and length come from the separator definition. The length of the
                    // default value is the width of the separator.
                    int position = separators[i].Defn.Position;
                    int reg_sep_val_size = separators[i].Defn.Value.Length;
                    // An empty default leaves nothing to read. A value too short to reach the
                    // position keeps the current value, or the default if there is none.
                    if (reg_sep_val_size == 0)
                        separators[i].Value = separators[i].Defn.Value;
                    else if (position < sValue.Length)
                        separators[i].Value = sValue.Substring(position, (position + reg_sep_val_size) - (position));
                    else if (separators[i].Value.Length == 0)
                        separators[i].Value = separators[i].Defn.Value;
                    separators[i].Processed = true;
                    _count++;
                }
            }

            // When any separator was read, the replacements are recomputed and too-short values
            // are patched so the returned text contains every separator.
            if (_count > 0)
            {
                regenerateTree = true;
                StringBuilder fixedValue = new StringBuilder(sValue);

                // Every replacement is recomputed here, not only those of the separators just
                // read, because they depend on the new actual values.
                for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
                {
                    if (separators[i].Defn.Replacement.Length != 0)
                    {
                        separators[i].Replacement = ConvertDefaultToActual(separators[i].Defn.Replacement);
                    }
                    //only one of these will be true, but need to check both for fixed width etc...
                    if (FieldPath(i).OnPath(field))
                    {
                        int position = separators[i].Defn.Position;
                        int reg_sep_val_size = separators[i].Defn.Value.Length;
                        // Patched when the value did not reach the position or the default is
                        // empty. The default is written in and also becomes the slot value.
                        if (position >= sValue.Length || reg_sep_val_size == 0)
                        {
                            // add extra fillers to value if neccesary...
                            if (fixedValue.Length < position + reg_sep_val_size)
                            {
                                // Pads with the first character of the Filler value, so the Filler
                                // separator must have a non-empty value here. For example, "AB"
                                // with position 3 and a default of length 2 is padded to 5
                                // characters.
                                fixedValue.Append(StringUtils.MakeString(GetValue(SeparatorDefn.SeparatorType.Filler)[0], position + reg_sep_val_size - fixedValue.Length));
                            }
                            // copy new sep_value in place
                            string end = new string(fixedValue.ToString().ToCharArray()).Substring(position + reg_sep_val_size);
                            // The text after the separator's span is saved, the default is written
                            // at the position, and the buffer is cut back and the saved tail
                            // added. In the example, "ABfff" becomes "ABf#*", where f is the
                            // filler character.
                            fixedValue.Insert(position, separators[i].Defn.Value);
                            fixedValue.Length = position + separators[i].Defn.Value.Length;
                            fixedValue.Append(end);
                            separators[i].Value = separators[i].Defn.Value;
                        }
                    }
                }

                SetIfAnyUnprocessedSeparators();

                return fixedValue.ToString();
            }

            return sValue;
        }

        /// <summary> Returns a corrected separator for the next state transition.  This is done by using
        /// the rules of each grammer state to properly determine the correct transition
        /// type which is then returned to the calling state machine.</summary>
        internal SeparatorDefn.SeparatorType NextStep(SeparatorDefn.SeparatorType parentsep, SeparatorDefn.SeparatorType sep)
        {
            // Auto picks the level directly inside the parent: Segment leads to Field1, Repeat
            // leads to Field2, and any other parent leads to the type numbered one higher. An
            // explicit separator is returned unchanged.
            if (sep == SeparatorDefn.SeparatorType.Auto)
            {
                if (parentsep == SeparatorDefn.SeparatorType.Segment)
                    return SeparatorDefn.SeparatorType.Field1;
                else if (parentsep == SeparatorDefn.SeparatorType.Repeat)
                    return SeparatorDefn.SeparatorType.Field2;
                else
                    return (SeparatorDefn.SeparatorType)((int)parentsep + 1);
            }
            else
            {
                return sep;
            }
        }

        // this forms part of the interface with the parsing/generating state table - as such it is part of the algorithm described in the state table, and hence is protocol driven rather than performant
        /// <summary> Take the current error separator and convert a stepIn, stepOut
        /// transition to a Separator Enum.  This is used as a transformation
        /// between the coded world and the real world.  This keeps the state table
        /// code clean of our separator state representations.  The stepIn handles
        /// many different points in the various grammers.  Many of which are invalid
        /// states and will fail to find the correct separator enum to return.  This
        /// will cause the code to be out of sync with the understanding of the state
        /// table as defined in the transitions.
        /// 
        /// </summary>
        /// <returns> the new separator
        /// 
        /// </returns>
        internal SeparatorDefn.SeparatorType StepIn(SeparatorDefn.SeparatorType sep, string sepval, bool fixedWidth)
        {
            // String levels bring their own value, which is kept on sepvalue until the matching
            // StepOut pops it.
            if (sep == SeparatorDefn.SeparatorType.String)
            {
                // these are isolated only to use in the parsing mechanism, not the output.
                sepstacktop = sep;
                sepstack.Push(sep);
                sepvalue.Push(sepval);
            }
            else
            {
                // For other types the passed sepval is ignored and the slot's current value is
                // used.
                sepstacktop = sep;
                sepstack.Push(sep);
                sepval = separators[sepstacktop].Value;
            }
            // A level is fixed width if requested here or if its parent level is.
            fixedstack.Push(fixedWidth || (bool) fixedstack.Peek());

            // The tree moves in one level, and the new level's token, plus its terminator for
            // Changes types, is added only when the separator is defined.
            parserNode.StepIn();
            if (IsDefined(sepstacktop))
            {
                parserNode.AddChild(sepstacktop, sepval, ParserStreamNode.NodeType.Token, null);
                if (0 != (separators[sepstacktop].Defn.Type & SeparatorDefn.SeparatorUsage.Changes))
                {
                    parserNode.AddChild(sepstacktop, separators[sepstacktop].Terminator, ParserStreamNode.NodeType.Token, null);
                }
            }
            return sepstacktop;
        }
        /// <summary>
        /// Undoes one StepIn: the tree moves out a level and the tokens of the level being left are
        /// added again with 999 as level. Then the fixed and separator stacks are popped and the
        /// new top is cached. StepIn and StepOut must stay paired, or the three stacks fall out of
        /// step.
        /// </summary>
        internal SeparatorDefn.SeparatorType StepOut()
        {
            parserNode.StepOut();
            bool defined = IsDefined(sepstacktop);
            string val = separators[sepstacktop].Value;
            // A String level's value must be popped from sepvalue here so that sepvalue stays
            // aligned with the separator stack.
            if (sepstacktop == SeparatorDefn.SeparatorType.String)
            {
                // this needs to be done first to handle defined nicelish.
                val = (string) sepvalue.Pop(); // the value to look for, empty string is the value to expect.
            }
            if (defined)
            {
                parserNode.AddChild(sepstacktop, val, 999, ParserStreamNode.NodeType.Token, null);
                if (0 != (separators[sepstacktop].Defn.Type & SeparatorDefn.SeparatorUsage.Changes))
                {
                    parserNode.AddChild(sepstacktop, separators[sepstacktop].Terminator, 999, ParserStreamNode.NodeType.Token, null);
                }
            }

            // Both stacks lose one entry, matching the two pushes in StepIn.
            fixedstack.Pop();
            sepstack.Pop();
            return sepstacktop = sepstack.Peek();
        }
        /// <summary> loops through separators, grabbing the associated fieldpath
        /// 
        /// </summary>
        /// <returns> true if that field has a separator
        /// </returns>
        internal bool DefinesSep(FieldBase field)
        {
            // True when any separator definition's field path lies on the given field, meaning the
            // field carries separator values.
            for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
            {
                if (FieldPath(i).OnPath(field))
                    return true;
            }
            return false;
        }
        /// <summary> Checks to see if the current <code>Separator.SeparatorType</code> is either
        /// not defined or that <code>Value.length()</code> for that separator is zero.
        /// If the <code>Value</code> of the <code>Defn</code> has a
        /// length of zero it is not defined.
        /// 
        /// </summary>
        /// <returns> true if current separator is defined
        /// </returns>
        /// <seealso cref="IsDefined(SeparatorDefn.SeparatorType)">
        /// </seealso>
        internal bool IsDefined()
        {
            // No level on the stack means nothing is defined. A String level counts as defined
            // when its pushed value is non-empty.
            if (SeparatorDefn.SeparatorType.None == sepstacktop)
                return false;
            if (sepstacktop == SeparatorDefn.SeparatorType.String)
            {
                // this needs to be done first to handle defined nicelish.
                return ((string) sepvalue.Peek()).Length != 0;
            }
            return separators[sepstacktop].Defined;
        }
        /// <summary> Checks to see if the specified <code>Separator.SeparatorType</code> is either
        /// not defined or that <code>Value.length()</code> for that separator is zero.
        /// If the <code>Value</code> of the <code>Defn</code> has a
        /// length of zero it is not defined.
        /// 
        /// </summary>
        /// <param name="sep">the separator to check
        /// </param>
        /// <returns> true if the specified separator is defined
        /// </returns>
        /// <seealso cref="IsDefined()">
        /// </seealso>
        internal bool IsDefined(SeparatorDefn.SeparatorType sep)
        {
            // NotSpecified stands for the current top. Otherwise this uses the same rules as the
            // parameterless overload.
            if (SeparatorDefn.SeparatorType.NotSpecified == sep)
                sep = sepstacktop;
            if (SeparatorDefn.SeparatorType.None == sep)
                return false;
            if (sep == SeparatorDefn.SeparatorType.String)
            {
                return ((string) sepvalue.Peek()).Length != 0;
            }

            return separators[sep].Defined;
        }

        internal bool IsDefined(SeparatorDefn.SeparatorType sep, SeparatorDefn.SeparatorUsage where)
        {
            // Adds a check that the separator's usage flags share at least one bit with where, for
            // example Initiator or Terminator.
            if (sep == SeparatorDefn.SeparatorType.NotSpecified)
                sep = sepstacktop;
            if (SeparatorDefn.SeparatorType.None == sep)
                return false;
            if (sep == SeparatorDefn.SeparatorType.None)
            {
                return ((string) sepvalue.Peek()).Length != 0;
            }
            // Both the Defined flag and the usage match are required.
            return separators[sep].Defined && 0 != (separators[sep].Defn.Type & where);
        }
        /// <summary> Returns the current <code>Value</code> of the specified
        /// <code>Separator.SeparatorType</code>.  There is not test to see if the
        /// speicifed separator is defined or not nor is there a test to verify
        /// that the specified separator actually exists as an active element in the
        /// separator model (not legally existing in the separator transition grammer).
        /// 
        /// </summary>
        /// <param name="sep">the separator to return the value of
        /// </param>
        /// <returns> the value for the specified separator
        /// </returns>
        internal string GetValue(SeparatorDefn.SeparatorType sep)
        {
            // NotSpecified resolves to the current top. Unlike the parameterless GetValue, a
            // String top is not read from sepvalue here.
            if (SeparatorDefn.SeparatorType.NotSpecified == sep)
            {
                sep = GetSeparatorType();
            }

            return separators[sep].Value;
        }


        internal string GetInitiatorValue(SeparatorDefn.SeparatorType eSep)
        {
            return separators[eSep].Initiator;
        }

        internal string GetTerminatorValue(SeparatorDefn.SeparatorType eSep)
        {
            return separators[eSep].Terminator;
        }

        internal SeparatorDefn GetSeparatorDefn(SeparatorDefn.SeparatorType eSep)
        {
            return separators[eSep].Defn;
        }

        /// <summary>
        /// True when the separator has a separate terminator (the Changes usage flag). Such
        /// separators get a second encoding entry and a second token.
        /// </summary>
        internal bool IsSeparatorGotDifferentSepAndTerm(SeparatorDefn.SeparatorType eSep)
        {
            return 0 != (separators[eSep].Defn.Type & SeparatorDefn.SeparatorUsage.Changes);
        }

        /// <summary>
        /// Adds one "Invalid characters in field" error to errs when the value contains separator
        /// text that would break the output. Nothing is checked unless the severity setting is
        /// Error, or is Warning with reportWarnings set. The method never adds more than one error
        /// per call.
        /// </summary>
        internal void Validate(FieldImplBase field, string val, ArrayList errs, bool reportWarnings, ErrorPosition errorPosition, PrimitiveType primType)
        {
            ErrorSeverity errlevel = GetValidErrSettingErrType(ErrorCode.InvalidCharInFieldError);
            // A severity of Ignore, or Warning without reportWarnings, skips all checks.
            if ((errlevel == ErrorSeverity.Error) || ((errlevel == ErrorSeverity.Warning) && true == reportWarnings))
            {
                // Primitives with escape characters are scanned position by position, so
                // separators inside an escaped run can be allowed.
                if (primType != null && primType.UsingSpecialEscapeCharacters)
                {
                    bool escapePrimitiveChars = false;
                    int _len = val.Length;
                    for (int i = 0; i < _len; i++)
                    {
                        // starting from current _pos.
                        string search = val.Substring(i);
                        for (SeparatorDefn.SeparatorType j = SeparatorDefn.SeparatorType.Segment; (int)j < MaxNumSeparators; j++)
                        {
                            // quoted strings are only checked for segment, group and message separators
                            if (FieldDefn.DataType.QuotedString != field.DataType || SeparatorDefn.SeparatorType.Segment == j || SeparatorDefn.SeparatorType.Group == j || SeparatorDefn.SeparatorType.Message == j)
                            {
                                // Filler, Decimal and Null are never treated as invalid inside a
                                // value.
                                if (SeparatorDefn.SeparatorType.Filler != j && SeparatorDefn.SeparatorType.Decimal != j && SeparatorDefn.SeparatorType.Null != j)
                                {
                                    string sepVal = GetSeparatorValue(j);
                                    // Escape start and end separators switch the escaped state on
                                    // and off. Inside an escaped run, the other separator checks
                                    // are skipped.
                                    if (sepVal.Length != 0 && !escapePrimitiveChars && primType.StartEscapeCharacter == j && search.StartsWith(sepVal))
                                        escapePrimitiveChars = true;
                                    else if (sepVal.Length != 0 && true == escapePrimitiveChars && primType.EndEscapeCharacter == j && search.StartsWith(sepVal))
                                        escapePrimitiveChars = false;
                                    else if (!escapePrimitiveChars)
                                    {
                                        // Outside escapes, a separator the primitive does not
                                        // allow is invalid unless it has a replacement, in which
                                        // case the next separator is tried.
                                        if (sepVal.Length != 0 && !primType.AllowSeparator(j) && search.StartsWith(sepVal))
                                        {
                                            // A separator with a replacement is escaped on output,
                                            // so it is not reported.
                                            if (separators[j].Replacement.Length != 0)
                                            {
                                                continue;
                                            }
                                            string fieldPath = field.Path;
                                            if (!DoesPathMatchSeparatorsPath(fieldPath, j))
                                            {
                                                errorPosition.Path = fieldPath;
                                                errorPosition.NumericalPath = field.NumericalPath;
                                                errs.Add(new ValidationError(errorPosition, "Invalid characters in field", ErrorCode.InvalidCharInFieldError, errlevel));
                                            }
                                            // Once such a separator is found, the whole scan
                                            // stops, whether or not an error was added. An error
                                            // is skipped when the field is the separator's own
                                            // defining field.
                                            i = _len; // exit both loops
                                            break;
                                        }
                                        // For Changes types, the terminator is also checked when
                                        // it has no replacement.
                                        if (SeparatorDefn.SeparatorUsage.Changes == (separators[j].Defn.Type & SeparatorDefn.SeparatorUsage.Changes))
                                        {
                                            string terminator = separators[j].Terminator;
                                            if (terminator.Length != 0 && search.StartsWith(terminator) && separators[j].Replacement.Length == 0)
                                            {
                                                string fieldPath = field.Path;
                                                if (!DoesPathMatchSeparatorsPath(fieldPath, j))
                                                {
                                                    errorPosition.Path = fieldPath;
                                                    errorPosition.NumericalPath = field.NumericalPath;
                                                    errs.Add(new ValidationError(errorPosition, "Invalid characters in field", ErrorCode.InvalidCharInFieldError, errlevel));
                                                    i = _len; //exit both loops
                                                    break;
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                    // An escaped run still open at the end of the value is reported unless the
                    // start escape has a replacement or the field defines it.
                    if (escapePrimitiveChars)
                    {
                        SeparatorDefn.SeparatorType sepVal = primType.StartEscapeCharacter;
                        if (separators[sepVal].Replacement.Length == 0)
                        {
                            string fieldPath = field.Path;
                            if (!DoesPathMatchSeparatorsPath(fieldPath, sepVal))
                            {
                                errorPosition.Path = fieldPath;
                                errorPosition.NumericalPath = field.NumericalPath;
                                errs.Add(new ValidationError(errorPosition, "Invalid characters in field", ErrorCode.InvalidCharInFieldError, errlevel));
                                return ;
                            }
                        }
                    }
                }
                else
                {
                    // Without escape characters, each separator type is searched anywhere in the
                    // value. Quoted strings are checked only for Segment, Group and Message.
                    for (SeparatorDefn.SeparatorType sepCode = SeparatorDefn.SeparatorType.Segment; (int)sepCode < MaxNumSeparators; sepCode++)
                    {
                        // quoted strings are only checked for segment, group and message separators
                        if (FieldDefn.DataType.QuotedString == field.DataType && SeparatorDefn.SeparatorType.Segment != sepCode && SeparatorDefn.SeparatorType.Group != sepCode && SeparatorDefn.SeparatorType.Message != sepCode)
                        {
                            continue;
                        }
                        if (SeparatorDefn.SeparatorType.Filler != sepCode && SeparatorDefn.SeparatorType.Decimal != sepCode)
                        {
                            // Only defined separators without a replacement count. The first one
                            // found (unless the field defines it) adds the error and ends
                            // validation.
                            if (separators[sepCode].Defined && 0 == separators[sepCode].Replacement.Length && -1 != val.IndexOf(separators[sepCode].Value))
                            {
                                string fieldPath = field.Path;
                                if (!DoesPathMatchSeparatorsPath(fieldPath, sepCode))
                                {
                                    errorPosition.Path = fieldPath;
                                    errorPosition.NumericalPath = field.NumericalPath;
                                    errs.Add(new ValidationError(errorPosition, "Invalid characters in field", ErrorCode.InvalidCharInFieldError, errlevel));

                                    return ;
                                }
                            }
                        }
                        // Changes terminators are checked against their own replacement
                        // terminator.
                        if (SeparatorDefn.SeparatorUsage.Changes == (separators[sepCode].Defn.Type & SeparatorDefn.SeparatorUsage.Changes))
                        {
                            if (separators[sepCode].ReplacementTerminator.Length == 0 && -1 != val.IndexOf(separators[sepCode].Terminator))
                            {
                                string fieldPath = field.Path;
                                if (!DoesPathMatchSeparatorsPath(fieldPath, sepCode))
                                {
                                    errorPosition.Path = fieldPath;
                                    errorPosition.NumericalPath = field.NumericalPath;
                                    errs.Add(new ValidationError(errorPosition, "Invalid characters in field", ErrorCode.InvalidCharInFieldError, errlevel));
                                    return ;
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Rewrites text written with default separator characters (such as a replacement string
        /// from a definition) into the actual values. For example, if a slot's default is "+" and
        /// its value is ":", then "?+" becomes "?:". Null or empty input is returned as it is.
        /// </summary>
        internal string ConvertDefaultToActual(string val)
        {
            if (val == null || val.Length == 0)
                return val;

            // Translation happens only when some usable slot with a replacement has its default
            // inside val. Otherwise the input is returned untouched.
            bool bTransformNecessary = false;
            for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; ++i)
            {
                if (separators[i].Processed || !msgParsing)
                {
                    if (separators[i].Defn.Value.Length != 0 && separators[i].Replacement.Length != 0 && -1 != val.IndexOf(separators[i].Defn.Value))
                    {
                        bTransformNecessary = true;
                        break;
                    }
                }
            }

            if (bTransformNecessary == false)
                return val;

            // Scans left to right. The first usable slot, in type order, whose default begins at
            // the position is replaced by its actual value. Any other character is copied one at a
            // time.
            StringBuilder tx = new StringBuilder();
            int _pos = 0;
            while (_pos < val.Length)
            {
                int _increment = 1;
                string add = val.Substring(_pos, _pos + 1 - (_pos)); //just a char
                string search = val.Substring(_pos);
                for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; ++i)
                {
                    if (separators[i].Processed || !msgParsing)
                    {
                        // During message parsing only processed slots are used, so a value not yet
                        // read is never substituted.
                        if (separators[i].Value.Length > 0 && separators[i].Defn.Value.Length > 0 && val.Length >= _pos + separators[i].Defn.Value.Length && search.StartsWith(separators[i].Defn.Value))
                        {
                            add = separators[i].Value;
                            _increment = separators[i].Defn.Value.Length;
                            break;
                        }
                    }
                }
                tx.Append(add);
                _pos += _increment;
            }

            return tx.ToString();
        }
        /// <summary>
        /// Inverse of ConvertDefaultToActual: actual separator values in the text are turned back
        /// into their defaults, for example ":" back to "+". Empty input is returned as it is.
        /// </summary>
        internal string ConvertActualToDefault(string value_Renamed)
        {
            if (value_Renamed.Length == 0)
                return value_Renamed;

            // As in the forward direction, nothing changes unless a defined slot that has a
            // replacement shows up in the value.
            bool bTransformNecessary = false;
            for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
            {
                if (separators[i].Defined && separators[i].Replacement.Length != 0 && -1 != value_Renamed.IndexOf(separators[i].Value))
                {
                    bTransformNecessary = true;
                    break;
                }
            }
            if (bTransformNecessary == false)
                return value_Renamed;

            StringBuilder tx = new StringBuilder();
            int _pos = 0;
            // Defined slots always have a non-empty value, so each match moves forward by at least
            // one character and the loop ends.
            while (_pos < value_Renamed.Length)
            {
                int _increment = 1;
                string add = value_Renamed.Substring(_pos, _pos + 1 - (_pos));//just a char
                for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
                {
                    if (separators[i].Defined && value_Renamed.Length >= _pos + separators[i].Value.Length && value_Renamed.Substring(_pos).StartsWith(separators[i].Value))
                    {
                        add = separators[i].Defn.Value;
                        _increment = separators[i].Value.Length;
                        break;
                    }
                }
                tx.Append(add);
                _pos += _increment;
            }

            return tx.ToString();
        }
        /// <summary> This takes all the sep_value's for the segment, orders them, and copies them into buffer; they are replaced in processValue ... but should NOT be replaced if !processed??
        /// 
        /// </summary>
        /// <param name="segment">the segment to verify
        /// </param>
        internal string GetHeaderValue(string segment)
        {
            // Builds, for output, the header separator text of a segment. The slots whose
            // unindexed path is exactly the segment name are emitted in order of ascending
            // positive position, and any unprocessed one is fixed to its default first.
            StringBuilder _buffer = new StringBuilder();
            int next_sep_pos = 0;
            bool bProcessedSomething = false;
            // The outer loop runs once per qualifying slot. Each pass picks the next position
            // after the last one emitted, so positions 3, 1 and 5 come out in the order 1, 3, 5.
            for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
            {
                SeparatorDefn defn = separators[i].Defn;
                if (!defn.FieldPath.UsingIndexes && defn.FieldPath.ItemPath.Equals(segment))
                {
                    // starts appropriate separator
                    int min_pos = 999;
                    // 999 marks that nothing was found, so only positions from 1 to 998 are
                    // picked. A position of 0 or below is never emitted here.
                    SeparatorDefn.SeparatorType type = SeparatorDefn.SeparatorType.Segment;
                    for (SeparatorDefn.SeparatorType j = SeparatorDefn.SeparatorType.Segment; (int)j < MaxNumSeparators; j++)
                    {
                        SeparatorDefn tempDefn = separators[j].Defn;
                        int tmp_pos = tempDefn.Position;
                        // Only positions strictly greater than the last one qualify, so when two
                        // slots share a position, only the first in type order is emitted.
                        if ((tempDefn.FieldPath.ItemPath.Equals(segment)) && (!tempDefn.FieldPath.UsingIndexes) && (tmp_pos > next_sep_pos) && (tmp_pos < min_pos))
                        {
                            min_pos = tmp_pos;
                            type = j;
                        }
                    }

                    if (min_pos != 999)
                    {
                        // A header separator reached for the first time becomes processed with its
                        // default, after the replacements have been translated with the values
                        // known so far.
                        if (!separators[type].Processed)
                        {
                            //only convert the separators which we're using
                            for (SeparatorDefn.SeparatorType s = SeparatorDefn.SeparatorType.Segment; (int)s < MaxNumSeparators; s++)
                            {
                                if (separators[s].Defn.Replacement.Length != 0)
                                {
                                    separators[s].Replacement = ConvertDefaultToActual(separators[s].Defn.Replacement);
                                }
                                if (0 != (separators[s].Defn.Type & SeparatorDefn.SeparatorUsage.Changes) && separators[s].Defn.ReplacementTerminator.Length != 0)
                                {
                                    separators[s].ReplacementTerminator = ConvertDefaultToActual(separators[s].Defn.ReplacementTerminator);
                                }
                            }

                            separators[type].Processed = true;
                            if (separators[type].Value.Length == 0)
                                separators[type].Value = separators[type].Defn.Value;
                            regenerateTree = true;
                            bProcessedSomething = true;
                        }
                        // Processed slots contribute their current value, which may have been read
                        // earlier.
                        _buffer.Append(separators[type].Value);
                        next_sep_pos = min_pos;
                    }
                }
            }
            // Flags and tables are recomputed only if something changed.
            if (bProcessedSomething)
            {
                SetIfAnyUnprocessedSeparators();
            }
            return _buffer.ToString();
        }

        internal StringBuilder GetTrailerValue(string segment)
        {
            // Trailer counterpart of GetHeaderValue. Positions are negated, so trailer slots with
            // negative positions are emitted in order of growing distance: -1 before -3. Only
            // Replacement is recomputed here, not ReplacementTerminator.
            StringBuilder _buffer = new StringBuilder();
            int next_sep_pos = 0;
            bool bProcessedSomething = false;
            for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
            {
                SeparatorDefn defn = separators[i].Defn;
                if (!defn.FieldPath.UsingIndexes && defn.FieldPath.ItemPath.Equals(segment))
                {
                    // starts appropriate separator
                    int min_pos = 999;
                    SeparatorDefn.SeparatorType type = SeparatorDefn.SeparatorType.Segment;
                    for (SeparatorDefn.SeparatorType j = SeparatorDefn.SeparatorType.Segment; (int)j < MaxNumSeparators; j++)
                    {
                        SeparatorDefn tempDefn = separators[j].Defn;
                        // Negation turns trailer positions positive, so the same search picks
                        // them. Header slots with positive positions become negative and never
                        // qualify.
                        int tmp_pos = -tempDefn.Position;
                        if ((tempDefn.FieldPath.ItemPath.Equals(segment)) && (!tempDefn.FieldPath.UsingIndexes) && (tmp_pos > next_sep_pos) && (tmp_pos < min_pos))
                        {
                            min_pos = tmp_pos;
                            type = j;
                        }
                    }

                    if (min_pos != 999)
                    {
                        if (!separators[type].Processed)
                        {
                            //only convert the separators which we're using
                            for (SeparatorDefn.SeparatorType s = SeparatorDefn.SeparatorType.Segment; (int)s < MaxNumSeparators; s++)
                            {
                                if (separators[s].Defn.Replacement.Length != 0)
                                {
                                    separators[s].Replacement = ConvertDefaultToActual(separators[s].Defn.Replacement);
                                }
                            }

                            separators[type].Processed = true;
                            if (separators[type].Value.Length == 0)
                                separators[type].Value = separators[type].Defn.Value;
                            regenerateTree = true;
                            bProcessedSomething = true;
                        }
                        _buffer.Append(separators[type].Value);
                        next_sep_pos = min_pos;
                    }
                }
            }
            if (bProcessedSomething)
            {
                SetIfAnyUnprocessedSeparators();
            }
            return _buffer;
        }

        /// <summary>
        /// Closes a segment during message parsing. Any separator on a path beginning with the
        /// segment name that was never read falls back to its default and is marked processed.
        /// </summary>
        internal void FinishSegment(string segment)
        {
            bool bProcessedSomething = false;
            int segLen = segment.Length;
            // assume that all defaults are now defined...? !processed = default value, but if not processed then the default value should be used
            for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
            {
                // Prefix test on the field path string, as in SetSegmentAsProcessed.
                if (!separators[i].Processed && FieldPathString(i).Length >= segLen && FieldPathString(i).StartsWith(segment))
                {
                    separators[i].Replacement = ConvertDefaultToActual(separators[i].Defn.Replacement);
                    separators[i].Value = separators[i].Defn.Value;
                    separators[i].Processed = true;
                    regenerateTree = true;
                    bProcessedSomething = true;
                }
            }
            if (bProcessedSomething)
            {
                SetIfAnyUnprocessedSeparators();
            }
        }

        /// <summary> This sets the validRequired flag to true or false, depending
        /// upon whether moving from a fixed width segment to another segment
        /// a field or component was parsed from a fixed format field, or a delimited
        /// field.. (f.e. right now all d segments are fixed, but the moving on from one
        /// to the next means the new segment is now fixed. 
        /// </summary>
        internal bool SetValueRequired(bool required)
        {
            // Returns the previous value so the caller can restore it later.
            bool bOrig = valueRequired;
            valueRequired = required;
            return bOrig;
        }
        /// <summary> This approach overloads the setting of the separators to be the default
        /// ones - assumes that this is called before a message segment is written to the buffer.
        /// Default setting only happens when message parsing.
        /// </summary>
        internal void ProcessSegment(MessageSetDefn messageSetDefn, MessageDefn messageDefn, string segment)
        {
            // Saves every slot into save_separators so RestoreSeparators can undo this segment.
            // Variable separators are marked unprocessed so this segment can supply them again.
            for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
            {
                save_separators[i] = new SeparatorImpl(separators[i]);
                if (0 != (separators[i].Defn.Type & SeparatorDefn.SeparatorUsage.Variable))
                {
                    separators[i].Processed = false;
                }
            }
            //NOTE: maybe?? we dont want to replace header & trailer separators in special groups which are not repeated in the message, leads to lots of undefined seps
            for (int i = 0; i < messageSetDefn.numHeaderSegments; i++)
            {
                // Walks the header segments in the message definition up to, but not including,
                // the segment now being written.
                if (messageDefn.items[i].segment.Name.Equals(segment))
                    break;

                //checks field for being a subpath of messagesegment
                string messageSegmentName = messageDefn.items[i].segment.Name;
                for (SeparatorDefn.SeparatorType j = SeparatorDefn.SeparatorType.Segment; (int)j < MaxNumSeparators; j++)
                {
                    if (FieldPathString(j).StartsWith(messageSegmentName))
                    {
                        // Slots belonging to an earlier header segment go back to the saved
                        // object, which now serves both as the slot and as the saved copy. If
                        // still unprocessed, they take their defaults.
                        separators[j] = save_separators[j];
                        if (!separators[j].Processed)
                        {
                            separators[j].Replacement = ConvertDefaultToActual(separators[j].Defn.Replacement);
                            separators[j].Value = separators[j].Defn.Value;
                            separators[j].Processed = true;
                        }
                    }
                }
                // Set on every pass through a header segment, so the tree is rebuilt even when no
                // slot changed.
                regenerateTree = true;
            }
            // Refreshes the Defined flags and encode tables after the processed flags changed.
            SetIfAnyUnprocessedSeparators();
        }

        /// <summary>
        /// Puts back the slots saved by ProcessSegment, so ProcessSegment must have run first.
        /// PerformSegmentOutputCleanup calls this when not parsing a message.
        /// </summary>
        internal void RestoreSeparators()
        {
            for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
            {
                separators[i] = save_separators[i];
            }
            regenerateTree = true;
        }

        internal string GetSeparatorValue(SeparatorDefn.SeparatorType sep)
        {
            return separators[sep].Value;
        }
        internal string GetSeparatorReplacementValue(SeparatorDefn.SeparatorType sep)
        {
            return separators[sep].Replacement;
        }
        /// <summary>
        /// Sets a value directly, with a range check on the index. Clearing RetrieveDefaultValue
        /// stops ParseInit from overwriting a Fixed separator with its default. The processed flag
        /// and the tables are not updated here.
        /// </summary>
        internal void SetSeparatorValue(SeparatorDefn.SeparatorType sep, string val)
        {
            if (sep < 0)
                throw new System.ArgumentOutOfRangeException("sep", sep, "Separator " + sep + " is too low");
            if ((int)sep >= MaxNumSeparators)
                throw new System.ArgumentOutOfRangeException("sep", sep, "Separator " + sep + " is too high");

            separators[sep].Value = val;
            separators[sep].RetrieveDefaultValue = false;
        }
        internal Path GetSeparatorFieldPath(SeparatorDefn.SeparatorType sep)
        {
            // Same index range check as SetSeparatorValue: from 0 up to, but not including,
            // MaxNumSeparators.
            if (sep < 0)
                throw new System.ArgumentOutOfRangeException("sep", sep, "Separator " + sep + " is too low");
            if ((int)sep >= MaxNumSeparators)
                throw new System.ArgumentOutOfRangeException("sep", sep, "Separator " + sep + " is too high");

            return FieldPath(sep);
        }
        internal int GetSeparatorFieldPosition(SeparatorDefn.SeparatorType sep)
        {
            if (sep < 0)
                throw new System.ArgumentOutOfRangeException("sep", sep, "Separator " + sep + " is too low");
            if ((int)sep >= MaxNumSeparators)
                throw new System.ArgumentOutOfRangeException("sep", sep, "Separator " + sep + " is too high");

            return separators[sep].Defn.Position;
        }
        /// <summary>
        /// The flags and encode tables are recomputed immediately after the change.
        /// </summary>
        internal void SetSeparatorProcessed(SeparatorDefn.SeparatorType eSep, bool bProcessed)
        {
            separators[eSep].Processed = bProcessed;
            SetIfAnyUnprocessedSeparators();
        }
        /// <summary>
        /// Uses the separator at the top of the stack.
        /// </summary>
        internal void AppendSeparator(SeparatorDefn.SeparatorUsage where)
        {
            AppendSeparator(where, SeparatorDefn.SeparatorType.NotSpecified);
        }
        /// <summary>
        /// Queues a separator for output rather than writing it, so that separators with no data
        /// after them can be dropped. Nothing is queued for an undefined separator, or when where
        /// does not match the separator's usage. A terminator usage forces the queue to be written.
        /// </summary>
        internal void AppendSeparator(SeparatorDefn.SeparatorUsage where, SeparatorDefn.SeparatorType sep)
        {
            if (sep == SeparatorDefn.SeparatorType.NotSpecified)
                sep = GetSeparatorType();

            // An undefined separator changes nothing, not even lastIsData.
            if (!IsDefined(sep))
            {
                return ;
            }
            // A usage mismatch still resets lastIsData, because a separator position has been
            // passed.
            if (0 == (where & separators[sep].Defn.Type))
            {
                lastIsData = false;
                return ;
            }

            string sepval;
            // Picks the initiator, the terminator or the plain value according to where. Combined
            // flags fall through to the plain value.
            if (SeparatorDefn.SeparatorUsage.Initiator == where)
                sepval = separators[sep].Initiator;
            else if (SeparatorDefn.SeparatorUsage.Terminator == where)
                sepval = separators[sep].Terminator;
            else
                sepval = separators[sep].Value;
            if (sepval.Length != 0)
            {
                // Drops queued entries ranked above the new separator by SeparatorPos. Queued
                // terminators are kept, and a queued Field1 before a Segment is kept when
                // trimSegments is false.
                while (seplist.Count != 0)
                {
                    SeparatorDefn.SeparatorType prior = seplist.BackSep;
                    // The loop stops at the first queued entry that must stay, so entries below it
                    // are never removed.
                    if ((prior == SeparatorDefn.SeparatorType.Field1 && SeparatorDefn.SeparatorType.Segment == sep && trimSegments == false)
                            || 0 != (separators[prior].Defn.Type & SeparatorDefn.SeparatorUsage.Terminator)
                            || SeparatorDefn.SeparatorPos[(int) sep] >= SeparatorDefn.SeparatorPos[(int) prior])
                        break;
                    seplist.Remove();
                }
                // Skipped when the data just written already ends with this separator's text, so
                // the text is not doubled.
                if (seplist.Count == 0)
                {
                    // lastIsData is set only by AppendData for fields that carry Variable
                    // separators, or for data with no field.
                    if (!lastIsData || !StringUtils.sbEndsWith(flatwire, sepval))
                    {

                        seplist.Add(sep, sepval);
                    }
                }
                else
                {
                    // A repeat at the same rank as the queued last entry is dropped, unless that
                    // rank is above Segment's.
                    SeparatorDefn.SeparatorType prior = seplist.BackSep;
                    if (SeparatorDefn.SeparatorPos[(int) prior] != SeparatorDefn.SeparatorPos[(int) sep] || SeparatorDefn.SeparatorPos[(int) sep] > SeparatorDefn.SeparatorPos[(int) SeparatorDefn.SeparatorType.Segment])
                    {
                        if (!lastIsData || !StringUtils.sbEndsWith(flatwire, sepval))
                        {
                            seplist.Add(sep, sepval);
                        }
                    }
                }
            }
            // Terminator output is written at once when both the request and the separator's usage
            // include Terminator.
            if (SeparatorDefn.SeparatorUsage.Terminator == (where & SeparatorDefn.SeparatorUsage.Terminator) && SeparatorDefn.SeparatorUsage.Terminator == (separators[sep].Defn.Type & SeparatorDefn.SeparatorUsage.Terminator))
            {
                FlushSeparators();
            }
            lastIsData = false;
        }

        /// <summary>
        /// Writes any queued separators, then count copies of the character. A count of 0 writes
        /// nothing and leaves the queue waiting.
        /// </summary>
        internal void AppendData(char data, int count)
        {
            if (count == 0)
                return ;
            // lazily append any un-flushed separators to the buffer.
            this.FlushSeparators();
            // Counts down to zero, so count must not be negative.
            while (count-- != 0)
            {
                flatwire.Append(data);
            }
        }

        /// <summary>
        /// Writes queued separators, then the data. Null or empty data leaves the queue waiting,
        /// which lets trailing separators be trimmed later.
        /// </summary>
        internal void AppendData(string data)
        {
            if (data == null || data.Length == 0)
                return ;
            // Doubles the capacity when fewer than twice the incoming length remain free.
            if (flatwire.Capacity < flatwire.Length + data.Length * 2)
                flatwire.EnsureCapacity(flatwire.Capacity * 2);
            // lazily append any un-flushed separators to the buffer.
            this.FlushSeparatorsWithoutLengthCheck();
            flatwire.Append(data);
        }

        /// <summary>
        /// Like AppendData(string), but also records whether the text came from data that may
        /// contain separator text, which AppendSeparator uses to avoid doubling it.
        /// </summary>
        internal void AppendData(string data, IFieldLocation field)
        {
            if (data == null || data.Length == 0)
                return ;

            AppendData(data);

            // Data with no field always counts as data for the doubling check.
            if (field == null)
            {
                lastIsData = true;
                return ;
            }
            // Otherwise only a field on the path of a Variable separator sets the flag. For any
            // other field the flag keeps its previous value.
            for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
            {
                if ((0 != (separators[i].Defn.Type & SeparatorDefn.SeparatorUsage.Variable)) && FieldPath(i).OnPath(field))
                {
                    lastIsData = true;
                    return ;
                }
            }
        }

        /// <summary> flushes all the pending separator objects to the buffer.   Typically
        /// called when data is placed into a field.
        /// </summary>
        private void FlushSeparatorsWithoutLengthCheck()
        {
            // Writes the queued values in order and empties the queue. The caller has already
            // grown the buffer.
            for (int i = 0; i != seplist.Count; i++)
            {
                flatwire.Append(seplist.ItemValue(i));
            }
            seplist.Clear();
        }
        /// <summary>
        /// Same as above but grows the buffer first. An empty queue does nothing.
        /// </summary>
        private void FlushSeparators()
        {
            if (seplist.Count != 0)
            {
                if (flatwire.Capacity < flatwire.Length + seplist.Count * 2)
                    flatwire.EnsureCapacity(flatwire.Capacity * 2);
                for (int i = 0; i != seplist.Count; i++)
                {
                    flatwire.Append(seplist.ItemValue(i));
                }
                seplist.Clear();
            }
        }

        /// <summary>
        /// Empties the same buffer instance, so a reference taken through FlatwireRef stays
        /// attached, and drops the queued separators.
        /// </summary>
        internal void ClearFlatwire()
        {
            flatwire.Length = 0;
            seplist.Clear();
        }

        /// <summary>
        /// Reads from the stream up to the first separator token of the current level or an outer
        /// one. The tree is rebuilt first if values changed. eSep reports which separator ended the
        /// read.
        /// </summary>
        internal string GetToFirstSeparator(IParserStream stream, int maxLength, bool bDecodeValues, bool bIgnoreExtraComponents, out SeparatorDefn.SeparatorType eSep, PrimitiveType pType = null)
        {
            if (regenerateTree)
                GenerateTree();
            if (pType != null)
            {
                return GetToFirstSeparatorWithEscapes(stream, maxLength, bDecodeValues, bIgnoreExtraComponents, out eSep, pType);
            }
            else
            {
                // The ignore tree is used when extra components are to be skipped. It exists only
                // when the message set enables that option.
                ParserStreamNode curNode = bIgnoreExtraComponents ? ignoreTree : parserNode;
                return stream.GetToFirstOf(curNode, maxLength, bDecodeValues, out eSep);
            }
        }

        internal bool StartsWithOuterSeparator(IParserStream stream)
        {
            return StartsWithOuterSeparator(stream, 1);
        }

        /// <summary>
        /// Tells whether the stream begins with the separator of an enclosing level, skipping the
        /// top iIgnore levels. For example, with stack Message, Group, Segment, Field1 and iIgnore
        /// 1, the Segment, Group and Message values are tested, in that order.
        /// </summary>
        internal bool StartsWithOuterSeparator(IParserStream stream, int iIgnore)
        {
            //must check for all for iIgnore to work properly
            int top = sepstack.Count - 1;
            // A CR LF pair counts only when the separator it stands for sits at a stack position
            // above iIgnore and below the top. No other separator is tested in that case.
            if (crlfReplaceSep != SeparatorDefn.SeparatorType.NotSpecified && stream.StartsWith("\r\n"))
            {
                for (int i = top - 1; i > iIgnore; i--)
                {
                    if (crlfReplaceSep == sepstack[i])
                        return true;
                }
                return false;
            }
            // Walks from the level below the skipped ones down to the bottom of the stack, and
            // stops at the first defined value that begins the stream.
            for (int i = top - iIgnore; i >= 0; --i)
            {
                SeparatorDefn.SeparatorType sep = sepstack[i];
                if (IsDefined(sep))
                {
                    if (separators[sep].Value.Length != 0 && stream.StartsWith(separators[sep].Value))
                    {
                        return true;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Requires both that the type is somewhere on the stack and that it is currently defined.
        /// </summary>
        internal bool OnStack(SeparatorDefn.SeparatorType sep)
        {
            return sepstack.OnStack(sep) && IsDefined(sep);
        }

        /// <summary>Sets the header separator in the separator list
        /// </summary>
        internal void SetHeaderValue(string segment, IParserStream stream)
        {
            // Parsing counterpart of GetHeaderValue. In the same position order, it reads each
            // header separator's width of characters from the stream. Only unprocessed slots take
            // the text read, while processed ones still consume their characters. Nothing is read
            // at end of stream.
            if (stream.IsEOF)
                return;
            int next_sep_pos = 0;
            bool modified = false;
            for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
            {
                SeparatorDefn defn = separators[i].Defn;
                if (!defn.FieldPath.UsingIndexes && defn.FieldPath.ItemPath.Equals(segment))
                {
                    // starts appropriate separator
                    int min_pos = 999;
                    SeparatorDefn.SeparatorType type = SeparatorDefn.SeparatorType.Segment;
                    for (SeparatorDefn.SeparatorType j = SeparatorDefn.SeparatorType.Segment; (int)j < MaxNumSeparators; j++)
                    {
                        SeparatorDefn tempDefn = separators[j].Defn;
                        int tmp_pos = tempDefn.Position;
                        if ((tempDefn.FieldPath.ItemPath.Equals(segment)) && (!tempDefn.FieldPath.UsingIndexes) && (tmp_pos > next_sep_pos) && (tmp_pos < min_pos))
                        {
                            min_pos = tmp_pos;
                            type = j;
                        }
                    }
                    if (min_pos != 999)
                    {
                        // The characters are consumed even when the slot is already processed, so
                        // the stream stays aligned with the header layout.
                        string sep = stream.GetStringLen(separators[type].Defn.Value.Length);
                        if (!separators[type].Processed)
                        {
                            //only convert the separators which we're using
                            for (SeparatorDefn.SeparatorType s = SeparatorDefn.SeparatorType.Segment; (int)s < MaxNumSeparators; s++)
                            {
                                if (separators[s].Defn.Replacement.Length != 0)
                                {
                                    separators[s].Replacement = ConvertDefaultToActual(separators[s].Defn.Replacement);
                                }
                            }

                            separators[type].Processed = true;
                            separators[type].Value = sep;
                            regenerateTree = true;
                            modified = true;
                        }
                        next_sep_pos = min_pos;
                    }
                }
            }
            if (modified)
            {
                SetIfAnyUnprocessedSeparators();
            }
        }

        /// <summary>
        /// Trailer counterpart of SetHeaderValue. It uses negated positions, so slots are read in
        /// order of growing distance from the end (-1 before -3).
        /// </summary>
        internal void SetTrailerValue(string segment, IParserStream stream)
        {
            if (stream.IsEOF)
                return;
            int next_sep_pos = 0;
            bool modified = false;
            for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
            {
                SeparatorDefn defn = separators[i].Defn;
                if (!defn.FieldPath.UsingIndexes && defn.FieldPath.ItemPath.Equals(segment))
                {
                    // starts appropriate separator
                    int min_pos = 999;
                    SeparatorDefn.SeparatorType type = SeparatorDefn.SeparatorType.Segment;
                    for (SeparatorDefn.SeparatorType j = SeparatorDefn.SeparatorType.Segment; (int)j < MaxNumSeparators; j++)
                    {
                        SeparatorDefn tempDefn = separators[j].Defn;
                        // Negation selects trailer slots and excludes header slots, as in
                        // GetTrailerValue.
                        int tmp_pos = -tempDefn.Position;
                        if ((tempDefn.FieldPath.ItemPath.Equals(segment)) && (!tempDefn.FieldPath.UsingIndexes) && (tmp_pos > next_sep_pos) && (tmp_pos < min_pos))
                        {
                            min_pos = tmp_pos;
                            type = j;
                        }
                    }
                    if (min_pos != 999)
                    {
                        string sep = stream.GetStringLen(separators[type].Defn.Value.Length);
                        if (!separators[type].Processed)
                        {
                            //only convert the separators which we're using
                            for (SeparatorDefn.SeparatorType s = SeparatorDefn.SeparatorType.Segment; (int)s < MaxNumSeparators; s++)
                            {
                                if (separators[s].Defn.Replacement.Length != 0)
                                {
                                    separators[s].Replacement = ConvertDefaultToActual(separators[s].Defn.Replacement);
                                }
                            }

                            separators[type].Processed = true;
                            separators[type].Value = sep;
                            regenerateTree = true;
                            modified = true;
                        }
                        next_sep_pos = min_pos;
                    }
                }
            }
            if (modified)
            {
                SetIfAnyUnprocessedSeparators();
            }
        }

        /// <summary>
        /// Adds to the parse tree one token for each defined level on the stack, with level i + 1,
        /// and then every processed replacement as a SkipToken that yields the separator value.
        /// When extra components are ignored, the ignore tree also gets the parent separators and
        /// replacements.
        /// </summary>
        private void GenerateTree()
        {
            int size = sepstack.Count;
            // String levels are left out, because their values come from sepvalue and StepIn adds
            // their tokens.
            for (int i = 0; i < size; i++)
            {
                SeparatorDefn.SeparatorType stepOut = sepstack[i];
                if (IsDefined(stepOut) && (stepOut != SeparatorDefn.SeparatorType.String))
                {
                    parserNode.AddChild(stepOut, separators[stepOut].Value, i + 1, ParserStreamNode.NodeType.Token, null);
                }
            }
            // The ignore tree gets the processed parent separators at level 0, then the
            // replacements, and finally a level of 200.
            if (msgSet.ignoreExtraComponents)
            {
                SeparatorDefn.SeparatorType[] tokenarray = {
                                                               SeparatorDefn.SeparatorType.Segment, SeparatorDefn.SeparatorType.Repeat,
                                                               SeparatorDefn.SeparatorType.Field1, SeparatorDefn.SeparatorType.Field2,
                                                               SeparatorDefn.SeparatorType.Field3, SeparatorDefn.SeparatorType.Field4,
                                                               SeparatorDefn.SeparatorType.Field5, SeparatorDefn.SeparatorType.Group,
                                                               SeparatorDefn.SeparatorType.Message
                                                           };
                // override starting seg, repeat, field[x], group, message defaults...
                foreach (SeparatorDefn.SeparatorType sep in tokenarray)
                {
                    // restring starting parent separators
                    if (separators[sep].Processed && separators[sep].Value.Length != 0)
                        ignoreTree.AddChild(sep, separators[sep].Value, 0, ParserStreamNode.NodeType.Token, null);
                }

                //end ignoretree initilisation
                for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
                {
                    // A replacement becomes a skip token whose output is the real separator value,
                    // so escaped text decodes while it is being read.
                    if (separators[i].Processed && separators[i].Replacement.Length != 0)
                    {
                        ignoreTree.AddChild(i, separators[i].Replacement, 0, ParserStreamNode.NodeType.SkipToken, separators[i].Value);
                        if (i == SeparatorDefn.SeparatorType.CRLF)
                        {
                            // For the CRLF slot, the node reached by '\r' then '\n' is flagged as
                            // a CRLF node.
                            ignoreTree.FindChild('\r').FindChild('\n').CrlfNode = true;
                        }
                    }
                }
                ignoreTree.Level = 200;  //Infinity...
            }
            {
                for (SeparatorDefn.SeparatorType i = SeparatorDefn.SeparatorType.Segment; (int)i < MaxNumSeparators; i++)
                {
                    // The main tree always gets the replacement skip tokens, whatever the ignore
                    // setting.
                    if (separators[i].Processed && separators[i].Replacement.Length != 0)
                    {
                        parserNode.AddChild(i, separators[i].Replacement, ParserStreamNode.NodeType.SkipToken, separators[i].Value);
                        if (i == SeparatorDefn.SeparatorType.CRLF)
                        {
                            parserNode.FindChild('\r').FindChild('\n').CrlfNode = true;
                        }
                    }
                }
            }
            // Cleared only after both trees are rebuilt.
            regenerateTree = false;
        }
        /// <summary> This function SETS all current parent separators to be processed if they describe a field which
        /// is defined as being on an index path prior to the index.
        /// </summary>
        /// <param name="segment">This is the defn for a particular segment
        /// </param>
        /// <param name="index">This is the upper bound of fields which we wish to reset.
        /// </param>
        internal void SetProcessedComponentsBeforeIndex(SegmentDefn segment, int index)
        {
            // Marks as processed every unprocessed separator of the segment whose field comes
            // before the given field index, so those separators are not expected later in the
            // data.
            bool modified = false;
            SeparatorDefn.SeparatorType sep;
            for (sep = SeparatorDefn.SeparatorType.Segment; (int)sep < MaxNumSeparators; sep++)
            {
                SeparatorDefn defn = separators[sep].Defn;
                if (!separators[sep].Processed && defn.FieldPath.ItemPath.StartsWith(segment.Name))
                {
                    if (defn.FieldPath.UsingIndexes)
                    {
                        // Indexed paths compare their first field index directly. For example,
                        // index 2 covers fields 0 and 1.
                        if (defn.FieldPath.FieldIndexes[0] < index)
                        {
                            modified = true;
                            separators[sep].Processed = true;
                        }
                    }
                    else
                    {
                        // Named paths compare the text after the segment name with the names of
                        // fields 0 to index - 1.
                        string rest = FieldPathString(sep);
                        if (rest.Length > segment.Name.Length)
                        {
                            // Skips the segment name and the one character that follows it, so
                            // "SEG/F1/x" becomes "F1/x". The field names are then tested as
                            // prefixes.
                            rest = rest.Substring((segment.Name.Length + 1) - (0));
                            for (int i = 0; i < index; i++)
                            {
                                if (rest.StartsWith(segment.getField(i).name))
                                {
                                    modified = true;
                                    separators[sep].Processed = true;
                                }
                            }
                        }
                    }
                }
            }
            if (modified)
                SetIfAnyUnprocessedSeparators();
        }

        /// <summary>
        /// Closes a segment on output. The steps are: write the queued separators, add the segment
        /// terminator, add trailer values if any separators are unprocessed, step out, add the
        /// outer level's initiator or terminator, then either fix the defaults (message parsing) or
        /// restore the separators saved by ProcessSegment.
        /// </summary>
        internal void PerformSegmentOutputCleanup(string segment)
        {
            FlushSeparators();
            // Without an explicit type, this uses the segment level still at the top of the stack,
            // before StepOut.
            AppendSeparator(SeparatorDefn.SeparatorUsage.Terminator);
            if (bAnyUnprocessedSeparators == true)
                AppendData(GetTrailerValue(segment).ToString(), null);
            // From here on the top is the level that encloses the segment.
            StepOut();
            SetValueRequired(true);
            AppendSeparator(SeparatorDefn.SeparatorUsage.Initiator | SeparatorDefn.SeparatorUsage.Terminator);
            // Message parsing keeps the values found, using defaults for any still missing.
            // Otherwise the per-segment changes are undone.
            if (IsParsingMsg)
                FinishSegment(segment);
            else
                RestoreSeparators();
        }
        /// <summary>
        /// Copies from the bottom up, so the snapshot keeps the original order.
        /// </summary>
        internal void SaveSeparatorStack()
        {
            save_sepstack.Clear();
            for (int i = sepstack.Count, j = 0; j < i; j++)
            {
                save_sepstack.Push(sepstack[j]);
            }
        }

        internal void RestoreSeparatorStack()
        {
            sepstack.Clear();
            for (int i = save_sepstack.Count, j = 0; j < i; j++)
            {
                sepstack.Push(save_sepstack[j]);
            }
        }

        /// <summary>
        /// Rebuilds the stack from the snapshot, leaving out every type whose index is true in
        /// allowSeparators. sepstacktop and the trees are left as they are.
        /// </summary>
        internal void PopSeparatorStack(bool[] allowSeparators)
        {
            sepstack.Clear();
            for (int i = 0; i < save_sepstack.Count; i++)
            {
                SeparatorDefn.SeparatorType pt = save_sepstack[i];
                if (false == allowSeparators[(int)pt])
                {
                    sepstack.Push(pt);
                }
            }
        }

        /// <summary>
        /// Codes outside MinErrorCode to MaxErrorCode are treated as Error.
        /// </summary>
        internal ErrorSeverity GetValidErrSettingErrType(ErrorCode errNum)
        {
            if ((int)errNum >= (int)ErrorCode.MinErrorCode && (int)errNum <= (int)ErrorCode.MaxErrorCode)
                return veSettingList[errNum];
            return ErrorSeverity.Error;
        }

        /// <summary>
        /// The change is ignored when either the code or the severity is out of range.
        /// </summary>
        internal void SetValidErrSettingErrType(ErrorCode errNum, ErrorSeverity errType)
        {
            if ((int)errNum >= (int)ErrorCode.MinErrorCode && (int)errNum <= (int)ErrorCode.MaxErrorCode && (int)errType >= (int)ErrorSeverity.Error && (int)errType <= (int)ErrorSeverity.Ignore)
                veSettingList[errNum] = errType;
        }

        /// <summary>
        /// The field path a separator's value is read from or written to, taken from its
        /// definition.
        /// </summary>
        private Path FieldPath(SeparatorDefn.SeparatorType separatorIndex)
        {
            return separators[separatorIndex].Defn.FieldPath;
        }

        private string FieldPathString(SeparatorDefn.SeparatorType separatorIndex)
        {
            return FieldPath(separatorIndex).ItemPath;
        }

        /// <summary>
        /// True when the field is the one that defines the separator, so the separator's own text
        /// is allowed in it. The separator's path must equal the field path or be its final
        /// segments after a "/". For example, field "MSG/HDR/F2" matches path "HDR/F2".
        /// </summary>
        private bool DoesPathMatchSeparatorsPath(string fieldPath, SeparatorDefn.SeparatorType sep)
        {
            //Does the separator apply to this message set defn.?
            string sepFieldPath = FieldPathString(sep);
            //All the messages separators apply
            //If required there has to be an index buried in field Path somewhere
            if (sepFieldPath.Length < fieldPath.Length)
            {
                // The character just before the matching tail must be "/", so "HDR/F2" does not
                // match "XHDR/F2".
                return (fieldPath[fieldPath.Length - sepFieldPath.Length - 1] == '/' && fieldPath.EndsWith(sepFieldPath));
            }
            else
                return (sepFieldPath == fieldPath);
        }

        /// <summary>
        /// Builds both quick-check character sets from encodeSeparators, which ParseInit must have
        /// created.
        /// </summary>
        private void initEncodeChars()
        {
            ArrayList charlist = new ArrayList();
            ArrayList qscharlist = new ArrayList();
            // Only Defined slots contribute, and these always have a non-empty value, so Value[0]
            // is in range.
            for (int i = 0; i < encodeSeparators.Length; i++)
            {
                SeparatorImpl sep = encodeSeparators[i].pSep;
                if (sep.Defined)
                {
                    if (sep.Replacement.Length != 0)
                        charlist.Add(sep.Value[0]);
                    SeparatorDefn.SeparatorType t = encodeSeparators[i].eSep;
                    if (t != SeparatorDefn.SeparatorType.Null && t != SeparatorDefn.SeparatorType.Decimal && t != SeparatorDefn.SeparatorType.Filler)
                        qscharlist.Add(sep.Value[0]);
                }
            }
            // The quote character is always included for quoted strings, because EncodeValue
            // doubles it.
            qscharlist.Add('"');
            encodeChars = new Char[charlist.Count];
            charlist.CopyTo(encodeChars);
            qstringEncodeChars = new Char[qscharlist.Count];
            qscharlist.CopyTo(qstringEncodeChars);
        }

        /// <summary>
        /// When the primitive uses escape characters, the start and end escape tokens are added to
        /// the tree for this one read. The same tokens are added again with 999 as level
        /// afterwards, the level StepOut also uses for tokens of a level being left.
        /// </summary>
        private string GetToFirstSeparatorWithEscapes(IParserStream stream, int maxLength, bool bDecodeValues, bool bIgnoreExtraComponents, out SeparatorDefn.SeparatorType eSep, PrimitiveType pType)
        {
            ParserStreamNode curNode = bIgnoreExtraComponents ? ignoreTree : parserNode;
            if (pType.UsingSpecialEscapeCharacters)
            {
                // Level 0 is passed while the read is in progress.
                curNode.AddChild(pType.StartEscapeCharacter, separators[pType.StartEscapeCharacter].Value, 0, ParserStreamNode.NodeType.EscapeStart, null);
                curNode.AddChild(pType.EndEscapeCharacter, separators[pType.EndEscapeCharacter].Value, 0, ParserStreamNode.NodeType.EscapeEnd, null);
                // The read itself is done by the stream walking the tree.
                string val = stream.GetToFirstOf(curNode, maxLength, bDecodeValues, out eSep);
                curNode.AddChild(pType.StartEscapeCharacter, separators[pType.StartEscapeCharacter].Value, 999, ParserStreamNode.NodeType.EscapeStart, null);
                curNode.AddChild(pType.EndEscapeCharacter, separators[pType.EndEscapeCharacter].Value, 999, ParserStreamNode.NodeType.EscapeEnd, null);
                return val;
            }
            else
            {
                return stream.GetToFirstOf(curNode, maxLength, bDecodeValues, out eSep);
            }
        }

        /// <summary>
        /// Reads a quoted-string field. If the next character is a quote, it is consumed, the stack
        /// is temporarily cut back to the Segment level, the closing quote and the doubled-quote
        /// skip token are added, the value is read, and the added tokens and the stack are undone.
        /// The closing quote is then skipped.
        /// </summary>
        internal string GetToFirstSeparatorForQuotedString(IParserStream stream, int maxLength, bool bDecodeValues, bool bIgnoreExtraComponents, out SeparatorDefn.SeparatorType eSep, PrimitiveType pType = null)
        {
            if (regenerateTree)
                GenerateTree();
            ParserStreamNode curNode = bIgnoreExtraComponents ? ignoreTree : parserNode;
            if (pType != null && pType.UsingSpecialEscapeCharacters)
            {
                curNode.AddChild(pType.StartEscapeCharacter, separators[pType.StartEscapeCharacter].Value, 0, ParserStreamNode.NodeType.EscapeStart, null);
                curNode.AddChild(pType.StartEscapeCharacter, separators[pType.EndEscapeCharacter].Value, 0, ParserStreamNode.NodeType.EscapeEnd, null);
            }
            string val;
            // Peeks without consuming, so an unquoted value is read in the usual way.
            string peek = stream.PeekStringLen(1);
            if (peek.Length != 0 && '"' == peek[0])
            {
                stream.GetStringLen(1);
                // Inside quotes only Segment and the levels outside it end the value, matching the
                // rule in Validate that quoted strings are checked only for segment, group and
                // message separators.
                sepstackmodifier.Save(SeparatorDefn.SeparatorType.Segment);
                // The single quote ends the value, and the doubled quote is read as one quote.
                curNode.AddChild(SeparatorDefn.SeparatorType.NotSpecified, "\"", 0, ParserStreamNode.NodeType.Token, null);
                curNode.AddChild(SeparatorDefn.SeparatorType.NotSpecified, "\"\"", 0, ParserStreamNode.NodeType.SkipToken, "\"");
                // Reads up to the closing quote or an outer separator. Afterwards the quote tokens
                // are added again with 999 as level.
                val = stream.GetToFirstOf(curNode, maxLength, bDecodeValues, out eSep);
                curNode.AddChild(SeparatorDefn.SeparatorType.NotSpecified, "\"", 999, ParserStreamNode.NodeType.Token, null);
                curNode.AddChild(SeparatorDefn.SeparatorType.NotSpecified, "\"\"", 999, ParserStreamNode.NodeType.SkipToken, "\"");
                sepstackmodifier.Restore();
                // Consumes the closing quote, which the read stopped at.
                stream.SkipOverString("\"");
            }
            else
            {
                val = stream.GetToFirstOf(curNode, maxLength, bDecodeValues, out eSep);
            }
            if (pType != null && pType.UsingSpecialEscapeCharacters)
            {
                curNode.AddChild(pType.StartEscapeCharacter, separators[pType.StartEscapeCharacter].Value, 999, ParserStreamNode.NodeType.EscapeStart, null);
                curNode.AddChild(pType.StartEscapeCharacter, separators[pType.EndEscapeCharacter].Value, 999, ParserStreamNode.NodeType.EscapeEnd, null);
            }
            return val;
        }

        /// <summary>
        /// Creates the shared comparator once for all instances.
        /// </summary>
        static SeparatorList()
        {
            sepEncComparator = new SepEncComparator();
        }

        /// <summary>
        /// Growable queue of pending separators, made of two parallel arrays for type and text.
        /// Capacity starts at 32 and doubles when full.
        /// </summary>
        private sealed class SepList
        {
            private SeparatorDefn.SeparatorType[] sepElements;
            private string[] valElements;
            private int count;
            internal SepList()
            {
                /* Default separator capacity */
                valElements = new string[32];
                sepElements = new SeparatorDefn.SeparatorType [32];
            }
            internal int Count
            {
                get
                {
                    return count;
                }
            }

            /// <summary>
            /// Resets the count only. The arrays keep their size and old entries are overwritten
            /// later.
            /// </summary>
            internal void Clear()
            {
                count = 0;
            }
            /// <summary>
            /// When the arrays are full, both are doubled together and the existing entries copied,
            /// so index i refers to the same entry in both.
            /// </summary>
            internal void Add(SeparatorDefn.SeparatorType s, string v)
            {
                if (count == sepElements.Length)
                {
                    SeparatorDefn.SeparatorType[] newSEP = new SeparatorDefn.SeparatorType[count * 2];
                    Array.Copy(sepElements, 0, newSEP, 0, count);
                    sepElements = newSEP;
                    string[] newVALStr = new String[count * 2];
                    Array.Copy(valElements, 0, newVALStr, 0, count);
                    valElements = newVALStr;
                }
                sepElements[count] = s;
                valElements[count] = v;
                count++;
            }
            /// <summary>
            /// Drops the last entry. The caller checks Count first.
            /// </summary>
            internal void Remove()
            {
                count--;
            }
            /// <summary>
            /// Type of the last queued entry. Count must be above zero.
            /// </summary>
            internal SeparatorDefn.SeparatorType BackSep
            {
                get
                {
                    return sepElements[count - 1];
                }
                
            }
            internal string ItemValue(int index)
            {
                return valElements[index];
            }
        }

        /// <summary>
        /// Temporarily steps the owning list out to a chosen level and later steps back in with the
        /// same types, values and fixed flags. The quoted-string read uses it to hide inner
        /// separators.
        /// </summary>
        private sealed class SepStackModifier
        {
            private SeparatorList separators;
	        private SeparatorStack sepstack;
	        private SeparatorDefn.SeparatorType sep = SeparatorDefn.SeparatorType.NotSpecified;
	        private bool bFixed;
	        private string sSep;
	        private Stack fixedStack;
	        private Stack stringStack;
	        private Stack eSepStack;
	
	
	        internal SepStackModifier(SeparatorList separators, SeparatorStack sepstack)
            {
		        this.separators = separators;
		        this.sepstack = sepstack;
		        fixedStack = new Stack();
		        stringStack = new Stack();
		        eSepStack = new Stack();
	        }
	
	        /// <summary>
	        /// Handles three cases: the target is already on top (nothing to undo), the target is
	        /// directly below the top (one level remembered in fields), or deeper (each level
	        /// pushed onto the modifier's own stacks). If the target is missing, every level is
	        /// removed.
	        /// </summary>
	        internal void Save(SeparatorDefn.SeparatorType eSep) {
		        // sSep null tells Restore there is no single saved level. The stacks left empty by
		        // an earlier Restore mean nothing is replayed.
		        if (sepstack.Peek() == eSep)
                {
			        sSep = null; //we don't need to Restore...
		        }
		        else if (sepstack.Count > 1 && sepstack[sepstack.Count - 2] == eSep)
                {
			        //shortcut
			        bFixed = separators.IsFixed();
			        // The value, type and fixed flag are captured before StepOut pops them. For a
			        // String level the value comes from sepvalue.
			        sSep = separators.GetValue();
			        sep = sepstack.Peek();
			        separators.StepOut();
		        }
                else
                {
			        //stack actually has bits on it...
			        //put stuff on our stack...
			        sSep = null;
			        // Levels are saved innermost first, so the last one saved is the one just
			        // above the target.
			        while (sepstack.Count != 0 && sepstack.Peek() != eSep)
                    {
				        fixedStack.Push(separators.IsFixed());
				        stringStack.Push(separators.GetValue());
				        eSepStack.Push(sepstack.Peek());
				        separators.StepOut();
			        }
		        }
	        }
	
	        /// <summary>
	        /// Replays the saved levels through StepIn, so that the tree and the fixed stack are
	        /// rebuilt along with the separator stack.
	        /// </summary>
	        internal void Restore()
            {
		        if(sSep != null)
                {
			        separators.StepIn(sep, sSep, bFixed);
			        sSep = null;
			        return ; //shortcut, don't Reset because we don't need to
		        }
		        // The most recently saved level is re-entered first, which restores the original
		        // nesting order.
		        while (eSepStack.Count != 0)
                {
			        separators.StepIn((SeparatorDefn.SeparatorType) eSepStack.Peek(), (string) stringStack.Peek(), (bool) fixedStack.Peek());
			        eSepStack.Pop();
			        stringStack.Pop();
			        fixedStack.Pop();
		        }
	        }
        }

        /// <summary>
        /// Orders encoding entries: processed before unprocessed, and within each group longer
        /// first (terminator length for terminator entries, value length otherwise). For example,
        /// processed values "||" and "|" put "||" first, so EncodeValue matches it before its
        /// prefix.
        /// </summary>
        private sealed class SepEncComparator : IComparer
        {
	        /// <summary>
	        /// Returning -1 when only the second entry is unprocessed puts the processed entry
	        /// first.
	        /// </summary>
	        public int Compare(Object pFirst, Object pSecond)
	        {
		        // Entries are SepEnc objects built by ParseInit, so the casts match.
		        SepEnc first = (SepEnc) pFirst;
		        SepEnc second = (SepEnc) pSecond;
		        // we can keep doing this cause by design there is now way to delete or add
		        // separators to the list.
		        if (ReferenceEquals(first, second))
			        return 0;
		        // fields should be encoded after initiators/terminators containing the same
		        // chars this is why I've added the extra test.
		        if (((first.pSep.Processed && second.pSep.Processed) || (!first.pSep.Processed && !second.pSep.Processed)))
			        return ((second.bTerm)?second.pSep.Terminator.Length:second.pSep.Value.Length) - ((first.bTerm)?first.pSep.Terminator.Length:first.pSep.Value.Length);
		        else
        			return ((!second.pSep.Processed)?-1:1);
	        }
        }

        /// <summary>
        /// Fixed-size table of error severities, one entry per code from MinErrorCode to
        /// MaxErrorCode, indexed by code minus MinErrorCode.
        /// </summary>
        private sealed class VESettingList
        {
            private ErrorSeverity[] errTypes;
            private int count;
            internal VESettingList()
            {
                // Every code starts as Error.
                count = (int)ErrorCode.MaxErrorCode - (int)ErrorCode.MinErrorCode + 1;
                errTypes = new ErrorSeverity[count];
                for (int i = 0; i < count; i++)
                {
                    errTypes[i] = ErrorSeverity.Error;
                }

                // The entries at offsets 42 and 43 start as Ignore instead.
                errTypes[42] = ErrorSeverity.Ignore;
                errTypes[43] = ErrorSeverity.Ignore;
            }

            internal int Count
            {
                get
                {
                    return count;
                }
            }

            /// <summary>
            /// Reads outside the range return Error.
            /// </summary>
            internal ErrorSeverity this[ErrorCode errNum]
            {
                get 
                {
                    if ((int)errNum >= (int)ErrorCode.MinErrorCode && (int)errNum <= (int)ErrorCode.MaxErrorCode && ((int)errNum - (int)ErrorCode.MinErrorCode) >= 0 && ((int)errNum - (int)ErrorCode.MinErrorCode) < count)
                        return errTypes[(int)errNum - (int)ErrorCode.MinErrorCode];
                    return ErrorSeverity.Error;
                }
                // Writes with an out-of-range code or severity are ignored silently.
                set
                {
                    if ((int)errNum >= (int)ErrorCode.MinErrorCode && (int)errNum <= (int)ErrorCode.MaxErrorCode && ((int)value >= (int)ErrorSeverity.Error) && ((int)value <= (int)ErrorSeverity.Ignore) && ((int)errNum - (int)ErrorCode.MinErrorCode) >= 0 && ((int)errNum - (int)ErrorCode.MinErrorCode) < count)
                        errTypes[(int)errNum - (int)ErrorCode.MinErrorCode] = value;
                }
            }
        }
    }
}

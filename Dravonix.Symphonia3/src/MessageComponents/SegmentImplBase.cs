/*
 * Models one segment of a parsed message as a fixed-size array of field elements, with one slot
 * per field in the segment definition. Field elements are created only when first reached, and the
 * same class carries the shared logic that every concrete segment kind uses for encoding,
 * validation, path navigation and parsing. The CreateSegment factories pick the concrete subclass
 * from flags on the definition. Output and validation both walk a SeparatorList in the same
 * pattern: step into the segment's separator level, handle fields in order, then step out and
 * either finish the segment or restore the separators. Setting UserModified reports the segment to
 * the serializer's recently-modified tracking.
 */
using System;
using System.Text;
using System.Collections;
using System.Globalization;
using System.Runtime.Serialization;
using System.Security.Permissions;
using System.Runtime.CompilerServices;

using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.Exceptions;
using Dravonix.Symphonia3.MetaElements;
using Dravonix.Symphonia3.Parser;
using Dravonix.Symphonia3.Serialization;
using Dravonix.Utils;

namespace Dravonix.Symphonia3.MessageComponents
{
    using SeparatorType = Dravonix.Symphonia3.Definition.SeparatorDefn.SeparatorType;
    using SeparatorUsage = Dravonix.Symphonia3.Definition.SeparatorDefn.SeparatorUsage;

    /// <summary>
    /// Serialization is custom. GetObjectData writes only the separator type and the field elements
    /// that exist, and the deserialization constructor reads them back. The definitions, parent and
    /// index are not serialized, so PostLoadUpdate must be called after loading before the segment
    /// is used.
    /// </summary>
    [Serializable]
    internal abstract class SegmentImplBase: SegmentElement, IFieldContainer, IElementContainer, ISerializable
    {
        #region Variables

        /// <summary>
        /// Used as the second argument to SkipLongString whenever carriage-return/line-feed is
        /// configured to stand in for a separator, so either form can be skipped.
        /// </summary>
        protected internal static readonly string s_crlfValue = "\r\n";

        /// <summary>
        /// Null when the segment was built from a bare SegmentDefn by the empty-element
        /// constructor. Many members test it and then fall back to segment-level settings: Name,
        /// MetaData, required flags, default values, syntax rules and situational rules.
        /// </summary>
        private Definition.MessageItemDefn m_messageItemDefn;
        private SegmentDefn                m_segmentDefn;
        private Definition.MessageDefn     m_messageDefn;
        /// <summary>
        /// Set once in the constructors by NextStep, starting from the Segment level and this
        /// definition's separator. It is the separator level the fields are parsed and written at,
        /// and it is handed to every child field this class creates.
        /// </summary>
        protected internal SeparatorType   m_eSeparatorType;
        /// <summary>
        /// Indexed by field position, with length NumFields from the definition. A null slot means
        /// the field has not been created. GetElementAtSegment fills slots on demand, while
        /// DoesElementCurrentlyExist and the loops that skip null read them without creating
        /// anything.
        /// </summary>
        protected internal FieldBase[]     messageElements;
        /// <summary>
        /// Caches the computed path string through a WeakReference, so the garbage collector may
        /// drop it at any time. Every reader therefore checks Target for null and rebuilds the path
        /// if needed, and ClearPath discards the cache for this segment and its fields.
        /// </summary>
        private WeakReference              m_path;
	
        #endregion


#region serialization stuff

        /// <summary>
        /// Created in both building constructors. It ties the segment to its SegmentSerializer,
        /// which the Serializer property and the UserModified setter depend on.
        /// </summary>
        private SegmentToken token;


        internal SegmentToken Token
        {
            get { return token; }
            set { token = value; }
        }

        /// <summary>
        /// Reads through Token, so it requires a token, which both building constructors assign.
        /// </summary>
        internal sealed override SegmentSerializer Serializer
        {
            get { return Token.Serializer; }
        }

        /// <summary>
        /// Indicates the element has been modified.  Segments are cached to prevent writes,
        /// but they do not have to be explicitly modified unlike fields, which need to have value
        /// setXXX called.  This routine is override to support automatically writes segments to "dirty" segment cache.
        /// </summary>
        internal sealed override bool UserModified
        {
            // Each assignment registers the segment with the serializer as recently modified, even
            // when the value assigned is false. Fields only change through explicit setters, but a
            // segment is marked through this property instead.
            set
            {
                base.UserModified = value;
                this.Token.Serializer.SetSegmentRecentlyModified(this);
            }

            get
            {
                return base.UserModified;
            }
        }
#endregion
        
    #region Internal Methods
        /// <summary>
        /// Called at the end of CustomParseStream with the raw string cut out for a field, so that
        /// the subclass can load it into the element. It is not called for quoted-string arrays,
        /// which parse themselves.
        /// </summary>
        protected internal abstract void ProcessCustomElementDuringParse(int nIndex, IMessageElement elem, string sValue, InputErrorCollection errors, bool reportWarnings, ErrorPosition errorPosition);
		/// <summary>
		/// The subclass's actual parse of the segment body. ParseStream wraps it: it fills in the
		/// error position first, and if the result is false it removes the errors recorded for this
		/// segment.
		/// </summary>
		internal abstract bool ParseStreamInternal(IParserStream stream, InputErrorCollection inputErrors,
                                                   ParseResult res, ErrorPosition errorPosition);

        /// <summary>
        /// Builds a segment placed under a parent at a given index. The segment definition comes
        /// from the message item. The new segment registers itself as recently modified at once,
        /// and all field slots start out null.
        /// </summary>
        protected internal SegmentImplBase(SegmentSerializer serializer, MessageDefn messageDefn,
                                           MessageItemDefn messageItemDefn, SeparatorList separators,
                                           InternalElement parentElement, int index, int segmentNumber)
            : base(parentElement, index, separators, segmentNumber)
        {
            this.token = new SegmentToken(serializer, this);
            m_messageDefn = messageDefn;
            m_messageItemDefn = messageItemDefn;
            m_segmentDefn = messageItemDefn.segment;
            serializer.SetSegmentRecentlyModified(this);
            messageElements = new FieldBase[m_segmentDefn.NumFields];
            m_eSeparatorType = separators.NextStep(SeparatorType.Segment, m_segmentDefn.Separator);
        }

		// constructor for an empty element.
		protected internal SegmentImplBase(SegmentSerializer serializer, MessageDefn messageDefn, SegmentDefn segmentDefn,
                                    SeparatorList separators, int segmentNumber)
            : base(null, 0, separators, segmentNumber)
        {
            // Empty-element constructor: there is no parent, the index is 0 and there is no
            // message item. The segment definition is given directly, so every later lookup that
            // prefers the message item falls back to it.
            this.token = new SegmentToken(serializer, this);
            m_messageDefn = messageDefn;
            m_messageItemDefn = null;
            m_segmentDefn = segmentDefn;
            serializer.SetSegmentRecentlyModified(this);
            messageElements = new FieldBase[m_segmentDefn.NumFields];
            m_eSeparatorType = separators.NextStep(SeparatorType.Segment, m_segmentDefn.Separator);
        }

        /// <summary>
        /// The flags are tested in a fixed order: name-value pair first, then field presence
        /// indicators, then NCPDPSegment, then the plain SegmentImpl. A definition that has more
        /// than one flag set gets the class of the first flag checked, so a segment with both the
        /// name-value and presence flags becomes an NVPairSegmentImpl.
        /// </summary>
        internal static SegmentImplBase CreateSegment(SegmentSerializer serializer, MessageDefn messageDefn,
        											 Definition.MessageItemDefn messageItemDefn,
        											 SeparatorList separators,
        											 InternalElement parentElement,
                                                     int index, int segmentNumber)
        {
            if (messageItemDefn.segment.NameValuePairSegment)
            {
                return new NVPairSegmentImpl(serializer, messageDefn, messageItemDefn, separators, parentElement, index, segmentNumber);
            }
            else if (messageItemDefn.segment.HasFieldPresenceIndicators)
            {
                return new FPSegmentImpl(serializer, messageDefn, messageItemDefn, separators, parentElement, index, segmentNumber);
            }
            else if (messageItemDefn.segment.NCPDPSegment)
            {
                return new NCPDPSegmentImpl(serializer, messageDefn, messageItemDefn, separators, parentElement, index, segmentNumber);
            }
            else
            {
                return new SegmentImpl(serializer, messageDefn, messageItemDefn, separators, parentElement, index, segmentNumber);
            }
        }

        /// <summary>
        /// Uses the same order of flag checks as the overload above, but builds segments through
        /// the empty-element constructors, so they have no parent and no message item.
        /// </summary>
        internal static SegmentImplBase CreateSegment(SegmentSerializer serializer, MessageDefn messageDefn,
                                                       SegmentDefn segmentDefn, SeparatorList separators, int segmentNumber)
        {
            if (segmentDefn.NameValuePairSegment)
            {
                return new NVPairSegmentImpl(serializer, messageDefn, segmentDefn, separators, segmentNumber);
            }
            else if (segmentDefn.HasFieldPresenceIndicators)
            {
                return new FPSegmentImpl(serializer, messageDefn, segmentDefn, separators, segmentNumber);
            }
            else if (segmentDefn.NCPDPSegment)
            {
                return new NCPDPSegmentImpl(serializer, messageDefn, segmentDefn, separators, segmentNumber);
            }
            else
            {
                return new SegmentImpl(serializer, messageDefn, segmentDefn, separators, segmentNumber);
            }
        }

        #endregion // Internal methods
	
        #region ISerializable

        /// <summary>
        /// ISerializable implementation - write the instance data to the serialization object.
        /// </summary>
        /// <param name="info">The object to which to write serialized data.</param>
        /// <param name="context">The serialized data's destination.</param>
        [SecurityPermissionAttribute(SecurityAction.Demand, SerializationFormatter = true)]
        public void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            // Base element data is written first. The deserialization constructor reads through
            // base(info, context) in the same order.
            GetSegmentElementObjectData(info, context);

            info.AddValue("separator", (int)m_eSeparatorType);

            // count records the full array length, but only non-null slots get a key. For example,
            // a three-field segment with fields 0 and 2 created writes count 3, Fld0 and Fld2, and
            // no Fld1.
            info.AddValue("count", messageElements.Length);
            for (int x = 0; x < messageElements.Length; x++)
            {
                if (messageElements[x] != null)
                    info.AddValue("Fld" + x, messageElements[x]);
            }
        }

        /// <summary>
        /// This constructor is required by the ISerializable interface.
        /// It is used when deserializing an instance of this class.
        /// </summary>
        /// <param name="info">SerializationInfo</param>
        /// <param name="context">StreamingContext</param>
        protected SegmentImplBase(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
            // The separator type is stored as an int and cast back to the enum.
            m_eSeparatorType = (SeparatorType)info.GetInt32("separator");

            int count = info.GetInt32("count");
            // The array is sized from the stored count, so each field returns to its original
            // index even when earlier slots were not stored.
            messageElements = new FieldBase[count];
            for (int x = 0; x < count; x++)
            {
                try {
                    // GetValue throws SerializationException for a key that is absent. Catching it
                    // leaves the slot null, which matches the null slots that GetObjectData
                    // skipped.
                    messageElements[x] = (FieldBase)info.GetValue("Fld" + x, typeof(FieldBase));
                }
                catch (SerializationException) {
                    // Fields that were not stored are left empty.
                }
            }
        }
	
        #endregion ISerializable
        
        #region IMessageElementContainer
        /// <summary>
        /// Reattaches the state that serialization leaves out. It copies the separator list from
        /// the new parent and passes each existing field its FieldDefn from the same position. It
        /// relies on the stored field count fitting within the supplied definition's Fields array.
        /// </summary>
        internal void PostLoadUpdate(MessageWarehouseDefn warehouse, SegmentDefn segmentDefn,
                                     MessageItemDefn messageItemDefn, MessageDefn messageDefn,
                                     InternalElement parent, int index)
        {
            parentElement = parent;
            this.index = index;
            this.m_separators = parent.Separators;
            this.m_messageDefn = messageDefn;
            this.m_messageItemDefn = messageItemDefn;
            this.m_segmentDefn = segmentDefn;

            for (int x = 0; x < this.messageElements.Length; x++)
            {
                if (messageElements[x] != null)
                    messageElements[x].PostLoadUpdate(warehouse, m_segmentDefn.Fields[x], this, x);
            }

        }


        /// <summary>
		/// Object does not support binary values.
		/// </summary>
		public override void SetBinaryValue(byte[] binValue)
		{
			// Segments are composite, so binary access always throws.
			throw new InvalidOperationException("setValue(byte[]) can only be called on primitive binary fields");	
		}

		#endregion // IMessageElementContainer

		#region IFieldCommon
		public override string GetEncodedValue()
		{
			// Passes false so fields contribute their encoded values. RawValue passes true to get
			// raw values instead.
			return GetEncodedValueInternal(false);
		}

        internal sealed override string RawValue
        {
            get { return GetEncodedValueInternal(true); }
        }


		public override string Name
		{
			// A name from the message item takes precedence over the segment definition's name.
			// The same preference applies to MetaData.
			get
			{
                if (m_messageItemDefn != null)
                    return m_messageItemDefn.name;
                else
                    return m_segmentDefn.Name;
			}
		}
		
		public override ElementNodeType NodeType
		{
			get { return ElementNodeType.Composite; }
		}		

		public override bool IsNull
		{
			// A segment is never null; SetNull below does nothing to match. Emptiness is reported
			// through IsEmpty instead.
			get
			{
				return false;
			}
		}

		public override bool IsEmpty
		{
			get
			{
                // The segment is empty when every slot up to NumFields is either null or reports
                // IsEmpty. A freshly built segment with no fields created is therefore empty, and
                // IsPresent is simply the negation of this.
                for (int j = 0; j < m_segmentDefn.NumFields; j++)
                {
                    if ((messageElements[j] != null) && (! messageElements[j].IsEmpty))
                        return false;
                }
                return true;
			}
		}

		public override bool IsPresent
		{
			get
			{
				return (! this.IsEmpty);
			}
		}

		public override string Path
		{
			get
			{
				// The cache is read before and after GetPath, because GetPath stores a string for
				// non-root segments. When the second read succeeds, that stored string is
				// returned; when it does not, as for a root segment that GetPath does not cache,
				// the builder's content is returned.
				string path = this.m_path == null ? null : (string)this.m_path.Target;
				if (path != null)
					return path;
				StringBuilder pathb = this.GetPath(new StringBuilder());
				path = this.m_path == null ? null : (string)this.m_path.Target;
				if (path != null)
					return path;
				return pathb.ToString();
			}
		}

		/// <summary>
		/// Always returns SegmentDefn.NumFields
		/// </summary>
		public override int Count
		{
            // The count is the number of defined fields, whether or not their slots have been
            // created yet.
            get { return m_segmentDefn.NumFields; }
		}


        public override IMetaData MetaData
        {
            get
            {
                // Metadata falls back to the segment definition when there is no message item.
                if (m_messageItemDefn != null)
                    return m_messageItemDefn.MetaData;
                else
                    return m_segmentDefn.MetaData;
            }
        }

        internal sealed override SeparatorList Separators
        {
            // The getter is synchronized, so concurrent reads of the separator list go through
            // this object's lock.
            [MethodImplAttribute(MethodImplOptions.Synchronized)]
            get { return base.Separators; }
    		
            // Setting the list also pushes it to every field that already exists. Fields created
            // later receive m_separators through their constructors where those constructors take
            // it.
            set {
                this.m_separators = value;
                for (int x=0; x < m_segmentDefn.NumFields; x++)
                    if (messageElements[x] != null)
                        messageElements[x].Separators = value;
            }
        }


        internal override void SetMessage(MessageDefn message)
        {
            // Propagates the new message definition to existing fields only. Fields created later
            // get m_messageDefn at construction.
            this.m_messageDefn = message;
            for (int x=0; x < m_segmentDefn.NumFields; x++)
                if (messageElements[x] != null)
                    messageElements[x].SetMessage(message);
        }


		#endregion // IFieldCommon
		
		#region IFieldBinary
		/// <summary>
		/// Object does not support binary values.
		/// </summary>
		public override byte[] GetBinaryValue()
		{
			// Binary reads are not supported on segments and always throw.
			throw new InvalidOperationException("getBinaryValue() can only be called on primitive binary fields");
		}
		#endregion // IFieldBinary

        internal Definition.MessageItemDefn MessageItem
        {
            get { return m_messageItemDefn; }
            set { 
                // Accepts only a message item whose segment is the same definition object already
                // held, so the item can be replaced without changing which fields exist. Any other
                // item throws SystemException.
                if (m_segmentDefn != value.segment)
                    throw new SystemException();
                m_messageItemDefn = value; 
            }
        }

        internal Definition.SegmentDefn SegmentDefn
        {
            get { return m_segmentDefn; }
        }
        internal Definition.MessageDefn MessageDefn
        {
            get { return m_messageDefn; }
        }

        internal override Definition.MessageSetDefn MessageSetDefn
        {
            get { return m_segmentDefn.MessageSet; }
        }

        public Definition.FieldDefn[] Fields
        {
            get { return m_segmentDefn.Fields; }
        }

        public InternalElement[] Children
        {
            // Returns the live field array itself. Callers see null for fields not yet created,
            // and anything written into it changes this segment directly.
            get { return messageElements; }
        }

        internal bool IsFieldRequired(int index)
        {
            // Fields with instances can have per-message settings. The order checked is: an
            // existing element's own Required flag, then the segment definition when there is no
            // message item, then the message item's instances, queried with a one-entry IntList
            // path. For example, index 3 builds the list [3] and queries from start 0.
            if (m_segmentDefn.getField(index).hasInstances)
            {
                if (messageElements[index] != null)
                    return messageElements[index].Required;
                else if (m_messageItemDefn == null)
                    return m_segmentDefn.getField(index).Required;
                else {
                    IntList list = new IntList();
                    list.AddTail(index);
                    return m_messageItemDefn.instances.isRequired(list, 0);
                }
            }
            else
                return m_segmentDefn.getField(index).Required;
        }

        internal bool HasFieldDefaultValue(int nIndex)
        {
            // Uses the same lookup order as IsFieldRequired. A field counts as having a default
            // when the chosen DefaultValue string is non-empty. If there are instances but neither
            // an element nor a message item, it falls through to the segment definition.
            if (m_segmentDefn.getField(nIndex).hasInstances) {
                if (messageElements[nIndex] != null) {
                    return (messageElements[nIndex].DefaultValue.Length != 0);
                }
                else if (m_messageItemDefn != null) {
                    return (m_messageItemDefn.instances.getDefaultValue(nIndex).Length != 0);
                }
            }
            return (m_segmentDefn.getField(nIndex).DefaultValue.Length != 0);
        }

        internal bool HasSyntaxRuleRequiringField(int nFldIndex)
        {
            // Syntax rules on the message item take precedence. The segment definition's rules are
            // consulted only when there is no item or the item has none. DoValidate chooses rules
            // the same way.
            if ((m_messageItemDefn != null) && (m_messageItemDefn.SyntaxRules != null))
                return m_messageItemDefn.SyntaxRules.IsFieldRequiredBySyntaxRules(nFldIndex, this, messageElements);
            else
                return ((m_segmentDefn.SyntaxRules != null) && (m_segmentDefn.SyntaxRules.IsFieldRequiredBySyntaxRules(nFldIndex, this, messageElements)));
        }

        internal string GetEncodedValueInternal(bool bUseRawValues)
        {
            // create a separator list so we don't mess up the case where
            // there are user created segments (that do not have the units set)
            SeparatorList tempSeparators = CreateTempSeparators();

            tempSeparators.ClearFlatwire();
            // ParseOutputInit renumbers the segment only when this counter is 0 or more, so -1
            // keeps the current SegmentNumber.
            int nSegCount = -1; // Don't adjust segment count.  This is a throwaway sepArray
            this.ParseOutput(tempSeparators, bUseRawValues, ref nSegCount);
            // Flatwire was cleared before ParseOutput, so it now holds only this segment's output.
            return tempSeparators.Flatwire;
        }

        protected internal SeparatorList CreateTempSeparators()
        {
            // Copies the current separator list, initialises the copy for parsing, and marks the
            // segments before this one as processed on the copy. Encoding and validation can then
            // run on it without touching m_separators.
            SeparatorList tempSeparators = new SeparatorList(this.Separators);
            tempSeparators.ParseInit(true, true);
            SetPreceedingSegmentsAsProcessed(tempSeparators, m_segmentDefn.MessageSet, m_segmentDefn);
            return tempSeparators;
        }

        public override string SetEncodedValue(string value)
        {
            // Marks the segment modified and clears it before parsing. A null or empty value
            // therefore leaves an empty segment, and that value is returned unchanged.
            UserModified = true;
            SetEmpty();

            if ((value != null) && (value.Length != 0))
            {
                // Unlike encoding, this reinitialises the segment's own m_separators rather than a
                // copy, because the parse runs against m_separators.
                m_separators.ParseInit(true, true);
                SetPreceedingSegmentsAsProcessed(m_separators, m_messageDefn.messageSet, m_segmentDefn);
                InputErrorCollection inputErrors = new InputErrorCollection();
                // The return value is whatever text the parse did not consume.
                return this.DoSetEncodedValue(value, inputErrors);
            }
            return value;
        }

        internal override string DoSetEncodedValue(string value, InputErrorCollection inputErrors)
        {
            // Clears again because DoSetEncodedValue can also be called directly. It then parses
            // from a string stream and returns the unread remainder through GetToEOF.
            SetEmpty();
            StringParserStream stream = new StringParserStream(value);
            this.ParseStream(stream, inputErrors, new ParseResult(), this.CreateErrorPosition());
            return stream.GetToEOF();
        }

        private ErrorPosition CreateErrorPosition()
        {
            // The position is keyed by the segment tag and the current SegmentNumber.
            return new ErrorPosition(this.SegmentDefn.Tag, SegmentNumber);
        }

        /// <summary>
        /// Do nothing.
        /// </summary>
        public override void SetNull()
        {
        }

        /// <summary>
        /// Existing fields are emptied but stay in their slots, so the slots remain non-null. The
        /// segment is then flagged as modified, which also registers it with the serializer.
        /// </summary>
        public override void SetEmpty()
        {
            for (int x=0; x < m_segmentDefn.NumFields; x++)
                if (messageElements[x] != null)
                    messageElements[x].SetEmpty();

            UserModified = true;
        }

        internal override System.Collections.ArrayList ValidateInternal(bool reportWarnings)
        {
            // bInput is true only when the segment has not been flagged as modified. Errors are
            // gathered into a new list, using temporary separators so the segment's own separators
            // are not changed.
            SeparatorList tempSeparators = this.CreateTempSeparators();
            ArrayList errs = new ArrayList();
            this.DoValidate(tempSeparators, errs, reportWarnings, this.CreateErrorPosition(), ! UserModified);
            return errs;
        }

        internal override void DoValidate(SeparatorList separators,
                                          System.Collections.ArrayList errs, bool reportWarnings,
                                          ErrorPosition errorPosition, bool bInput)
        {
            try
            {
                // The segment number and ID are set here for nested errors. The outer finally
                // resets them to -1 and "" so they do not leak into the next segment's reports.
                errorPosition.SegmentNumber = SegmentNumber;
                errorPosition.SegmentID = this.SegmentDefn.Tag;
                // When validation is not part of a message parse, the separator list is first
                // advanced to this segment by name.
                if (! separators.IsParsingMsg)
                {
                    separators.ProcessSegment(m_messageDefn.messageSet, m_messageDefn, Name);
                }

                // An empty segment that is optional, meaning it has no message item or the item is
                // not required, skips all field checks. Only its situational rule is checked: a
                // rule that evaluates true on the empty segment means it should have been present.
                if (IsEmpty && ((m_messageItemDefn == null) || (! m_messageItemDefn.required)))
                {
                    if (m_messageItemDefn != null)
                    {
                        if ((m_messageItemDefn.m_situationalRule != null)
                            && (m_messageItemDefn.m_situationalRule.evaluate(this)))
                        {
                            ErrorSeverity severity = separators.GetValidErrSettingErrType(ErrorCode.RequiredSituationalRuleError);
                            // Severity filter used throughout: Error is always recorded, and
                            // Warning only when reportWarnings is true. Any other severity is
                            // dropped.
                            if ((severity == ErrorSeverity.Error) || ((ErrorSeverity.Warning == severity) && (reportWarnings != false)))
                            {
                                errs.Add(new ValidationError(this.Path, "Required According to Situational Rule",
                                                ErrorCode.RequiredSituationalRuleError, severity));
                            }
                        }
                    }
                    // Leaves the separator list in the same state as the end of the non-empty path
                    // below, so the next segment starts correctly.
                    if (separators.IsParsingMsg)
                        separators.FinishSegment(m_segmentDefn.Name);
                    else
                        separators.RestoreSeparators();
                    return;
                }

                // Enters this segment's separator level before the fields and reads the header,
                // matching the StepOut and trailer after the loop.
                separators.StepIn(m_eSeparatorType, m_segmentDefn.SeparatorString, m_segmentDefn.FixedWidth);
                separators.GetHeaderValue(m_segmentDefn.Tag);
                for (int x=0; x < m_segmentDefn.NumFields; x++)
                {
                    try
                    {
                        // Field positions are 1-based, while x is 0-based. The inner finally sets
                        // position and repetition back to -1 after each field.
                        errorPosition.FieldPosition = x+1;
                        errorPosition.FieldRepetition = 1;
                        if (messageElements[x] != null)
                        {
                            // An existing field is validated fully only if it is required or holds
                            // data. An empty optional field gets just its situational-rule check,
                            // and only when there is a message item.
                            if (this.IsFieldRequired(x) || ! messageElements[x].IsEmpty)
                            {
                                messageElements[x].DoValidate(separators, errs, reportWarnings, errorPosition, bInput);
                            }
                            else if (m_messageItemDefn != null)
                            {
                                this.ValidateFieldSituationalRule(x, separators, errs, reportWarnings, errorPosition);
                            }
                        }
                        else if (this.IsFieldRequired(x))
                        {
                            // A required field that was never created is checked through a
                            // temporary element, so the element's own missing-value checks report
                            // the error. The temporary element is not kept in its slot.
                            FieldDefn fieldDefn = this.SegmentDefn.getField(x);
                            if (1 == fieldDefn.maxRepeat)
                            {
                                switch (fieldDefn.fieldType)
                                {
                                case FieldDefn.FieldType.Basic:
                                    if (fieldDefn.CustomArrayVariableType)
                                    {
                                        InternalElement mElem = this.CreateCustomElement(x);
                                        mElem.DoValidate(separators, errs, reportWarnings, errorPosition, bInput);
                                        this.messageElements[x] = null;
                                        // we have already done validation so avoid doing it twice
                                    }
                                    else
                                    {
                                        FieldImpl elem = new FieldImpl(this.m_messageDefn, fieldDefn, m_eSeparatorType, this, x, null);
                                        elem.DoValidate(separators, errs, reportWarnings, errorPosition, bInput);
                                    }
                                    break;
                                case FieldDefn.FieldType.Composite:
                                    CompositeImpl elemComp = new CompositeImpl(this.m_messageDefn, fieldDefn, m_separators, m_eSeparatorType, this, x, null);
                                    elemComp.DoValidate(separators, errs, reportWarnings, errorPosition, bInput);
                                    break;
                                }
                            }
                            else
                            {
                                // A repeating required field with no element is reported directly
                                // as missing. For example, x = 4 gives the path "segment
                                // path/field name" and NumericalPath "4".
                                ErrorSeverity severity = separators.GetValidErrSettingErrType(ErrorCode.RequiredFieldMissingError);
                                if ((severity == ErrorSeverity.Error) || ((ErrorSeverity.Warning == severity) && (reportWarnings != false)))
                                {
                                    errorPosition.Path = this.Path + "/" + fieldDefn.name;
                                    errorPosition.NumericalPath = x.ToString();
                                    errs.Add(new ValidationError(errorPosition, "Required field missing",
                                                    ErrorCode.RequiredFieldMissingError, severity));
                                }
                            }
                        }
                        else
                        {
                            // A field that does not exist and is not required can still break a
                            // situational rule.
                            this.ValidateFieldSituationalRule(x, separators, errs, reportWarnings, errorPosition);
                        }
                    }
                    finally
                    {
                        errorPosition.FieldPosition = -1;
                        errorPosition.FieldRepetition = -1;
                    }
                }
                if ((m_messageItemDefn != null) && m_messageItemDefn.SyntaxRules != null)
                {
                    m_messageItemDefn.SyntaxRules.Validate(this.m_segmentDefn.Fields, this, messageElements, separators, errs, reportWarnings, errorPosition);
                }
                else if (this.m_segmentDefn.SyntaxRules != null)
                {
                    m_segmentDefn.SyntaxRules.Validate(this.m_segmentDefn.Fields, this, messageElements, separators, errs, reportWarnings, errorPosition);
                }
                // For a non-empty segment, the situational rule is violated when it evaluates
                // false. This is the reverse of the empty case above, where true meant the segment
                // was required.
                if ((m_messageItemDefn != null) && (m_messageItemDefn.m_situationalRule != null)
                    && (! m_messageItemDefn.m_situationalRule.evaluate(this)))
                {
                    ErrorSeverity severity = separators.GetValidErrSettingErrType(ErrorCode.SituationalRuleError);
                    if ((severity == ErrorSeverity.Error) || ((ErrorSeverity.Warning == severity) && (reportWarnings != false)))
                    {
                        errorPosition.Path = this.Path;
                        errorPosition.NumericalPath = "";
                        errs.Add(new ValidationError(errorPosition, "Situational Rule Violated",
                                        ErrorCode.SituationalRuleError, severity));
                    }
                }
                // Reads the trailer, leaves the segment's separator level and sets the
                // value-required flag. It then finishes or restores the separators, as the empty
                // path does.
                separators.GetTrailerValue(m_segmentDefn.Tag);
                separators.StepOut();
                separators.SetValueRequired(true);
                if (separators.IsParsingMsg)
                    separators.FinishSegment(m_segmentDefn.Name);
                else
                    separators.RestoreSeparators();
            }
            finally
            {
                errorPosition.SegmentNumber = -1;
                errorPosition.SegmentID = "";
            }
        }

        /// <summary>
        /// A root segment returns just its Name and does not cache it. Otherwise the cached string
        /// is reused, or the path is built from the parent's path plus either "[index]" when the
        /// parent repeats or "/Name", and the whole builder content is cached.
        /// </summary>
        internal override System.Text.StringBuilder GetPath(StringBuilder path)
        {
            if (this.parentElement == null)
            {
                path.Append(this.Name);
                return path;
            }
            string path0 = this.m_path == null ? null : (string)this.m_path.Target;
            if (path0 == null)
            {
                parentElement.GetPath(path);
                if (parentElement.NodeType == ElementNodeType.Repeating)
                {
                    path.Append('[');
                    // The index is written as digit characters without formatting for values below
                    // 100, and with Append(int) above that. For example, 7 gives "[7]" and 42
                    // gives '4' then '2', so "[42]".
                    if (this.index < 10)
                        path.Append((char)('0' + index));
                    else if (this.index < 100)
                    {
                        path.Append((char)('0' + index/10));
                        path.Append((char)('0' + index%10));
                    }
                    else
                    	path.Append(this.index);
                    path.Append(']');
                }
                else
                {
                    // The slash is added only when something precedes it, so a path never starts
                    // with "/".
                    if (path.Length > 0) path.Append('/');
                    path.Append(Name);
                }
                path0 = path.ToString();
                this.m_path = new WeakReference(path0);
            }
            else
            {
                path.Append(path0);
            }
            return path;
        }

        public override IMessageElement GetElementAt(int nIndex)
        {
            // Valid indexes are 0 to NumFields - 1. Looking up a valid index creates the field if
            // its slot is empty.
            if (nIndex < 0)
                throw new ArgumentOutOfRangeException("nIndex", nIndex, "Specified index "+nIndex+" is less than zero");
            else if (nIndex >= m_segmentDefn.NumFields)
                throw new ArgumentOutOfRangeException("nIndex", nIndex, "Specified index "+nIndex+" is too high");

            return GetElementAtSegment(nIndex);
        }

        protected internal FieldBase GetElementAtSegment(int nIndex)
        {
            // Creates the field element on first access and stores it in its slot. Single fields
            // become FieldImpl, CompositeImpl or a custom element. Repeating fields become
            // RepeatFieldImpl, given type information when the field's data type is Variable.
            FieldDefn fieldDefn = m_segmentDefn.getField(nIndex);
            if (messageElements[nIndex] == null)
            {
                FieldBase elem = null;
                if (1 == fieldDefn.maxRepeat)
                {
                    switch (fieldDefn.fieldType)
                    {
                    case FieldDefn.FieldType.Basic:
                        if (fieldDefn.CustomArrayVariableType)
                        {
                            elem = CreateCustomElement(nIndex);
                        }
                        else
                        {
                            elem = new FieldImpl(this.m_messageDefn,fieldDefn, m_eSeparatorType, this, nIndex, null);
                        }
                        break;
                    case FieldDefn.FieldType.Composite:
                        elem = new CompositeImpl(this.m_messageDefn,fieldDefn, m_separators, m_eSeparatorType, this, nIndex, null);
                        break;
                    // Any other field type leaves elem null, and null is stored and returned.
                    default:
                        break;
                    }
                }
                else
                {
                    if (FieldDefn.DataType.Variable == fieldDefn.dataType)
                    {
                        VariableFieldImplInfo varFldInfo;
                        GetCustomDataType(fieldDefn, out varFldInfo);
                        elem = new RepeatFieldImpl(this.m_messageDefn,fieldDefn, m_separators, m_eSeparatorType, this, nIndex, varFldInfo);
                    }
                    else
                        elem = new RepeatFieldImpl(this.m_messageDefn,fieldDefn, m_separators, m_eSeparatorType, this, nIndex, null);
                }
                messageElements[nIndex] = elem;
                return elem;
            }
            else
            {
                // A field whose type is Variable depends on a separate type field. If that type
                // field's value no longer matches the element's recorded type, the element is
                // rebuilt.
                if (FieldDefn.DataType.Variable == fieldDefn.dataType)
                {
                    int typeFldIndex = messageElements[nIndex].FieldDefn.variableField.TypeFieldIndex;
                    // The check runs only when the type field or this field is non-repeating. For
                    // two repeating fields, TypeFieldChanged recreates the individual repeats
                    // instead.
                    if ((1 == this.m_segmentDefn.getField(typeFldIndex).maxRepeat) || (1 == fieldDefn.maxRepeat))
                    {
                        IMessageElement elemTypeFld = messageElements[typeFldIndex];
                        VariableFieldImplInfo varFldInfo = messageElements[nIndex].VariableFieldInfo;
                        if (varFldInfo.IsTypeChanged(elemTypeFld.Value))
                        {
                            // The rebuilt element replaces the old one, so data held under the old
                            // type is dropped.
                            messageElements[nIndex] = null;
                            messageElements[nIndex] = CreateCustomElement(nIndex);
                        }
                    }
                }
            }

            return messageElements[nIndex];
        }

        public override IMessageElement GetElementAt(String path)
        {
            string head, remainder = "";

            // A null path throws, and an empty path refers to the segment itself.
            if(path == null)
                throw new ArgumentNullException("path", "path is null");

            if(path.Length == 0)
                return this;

            // Parse path
            string tmpPath = path;
            // The path is split at the first position FindFirstOf returns for the set "./[". A '/'
            // or '.' is consumed, but a '[' stays on the remainder so the child can read its
            // index. For example, "A/B" gives head "A" and remainder "B", and "A[2]" gives head
            // "A" and remainder "[2]".
            int nNext = StringUtils.FindFirstOf(tmpPath, "./[");
            if (nNext == -1)
            {
                // final component of path
                head = tmpPath;        // string before separator
            }
            else
            {
                head = tmpPath.Substring(0, (nNext));    // string before separator
                if (tmpPath[nNext] != '[') // remove '/', but not '['
                    nNext++;
                remainder = tmpPath.Substring(nNext); // rest of string
            }

            // The parent keyword is matched without regard to case, and only when there is a
            // parent. A hidden segment group is passed over to its own parent, so hidden groups
            // are never a step in navigation.
            if(this.parentElement != null && head.ToUpper().Equals(InternalElement.strParent.ToUpper()))
            {
                InternalElement parentElem;
                if ((this.parentElement is SegmentGroupImpl) && ((SegmentGroupImpl)this.parentElement).MessageItem.hidden)
                    parentElem = this.parentElement.parentElement;
                else
                    parentElem = this.parentElement;
                if (remainder.Length > 0)
                    return parentElem.GetElementAt(remainder);
                else
                    return parentElem;
            }

            // Field names are compared without regard to case, and the first match wins.
            // GetElementAt(i) creates the field, so navigating a path can add elements.
            for(int i=0;i<this.m_segmentDefn.NumFields;i++)
                if(head.ToUpper().Equals(this.m_segmentDefn.getField(i).name.ToUpper()))
                {
                    if(remainder.Length == 0)
                        return this.GetElementAt(i);
                    else
                    {
                        try
                        {
                            return this.GetElementAt(i).GetElementAt(remainder);
                        }
                        catch (InvalidOperationException e)
                        {
                            // A child that cannot navigate further throws
                            // InvalidOperationException. That is rethrown as ArgumentException so
                            // callers see a bad-path error.
                            throw new ArgumentException("Path has too many components: "+path, "path", e);
                        }
                    }
                }
            throw new ArgumentException("Child "+head+" not found in segment "+m_segmentDefn.Name);
        }

        public override IList GetElementCollection(String pathspec)
        {
            string head, remainder = "";

            // Parse path
            string tmpPath = pathspec;
            // Splits the path with the same rule as GetElementAt(string).
            int nNext = StringUtils.FindFirstOf(tmpPath, "./[");
            if (nNext == -1)
            {
                // final component of path
                head = tmpPath;        // string before separator
            }
            else
            {
                head = tmpPath.Substring(0, (nNext));    // string before separator
                if (tmpPath[nNext] != '[') // remove '/', but not '['
                    nNext++;
                remainder = tmpPath.Substring(nNext); // rest of string
            }
			
            IList coll = new ElementCollection();
			
            // NOTE: "BEGN/*" will not return empty elements.
            if (head.Equals("*"))
            {
                // The wildcard lists only fields that already exist. With a remainder, a field is
                // followed only if it is non-empty or required, and each child's result is added
                // as one item, not merged in.
                for (int x = 0; x < this.m_segmentDefn.NumFields; x++)
                {
                    if (messageElements[x] != null)
                    {
                        if (remainder.Length == 0)
                            coll.Add(GetElementAt(x));
                        else if ((GetElementAt(x).IsEmpty == false) || (IsFieldRequired(x)))
                            coll.Add(GetElementAt(x).GetElementCollection(remainder));
                    }
                }
                return coll;
            }
            // With a named field, the method returns after the first match. If that field does not
            // exist, the result is an empty collection, and nothing is created.
            for(int x=0;x<this.m_segmentDefn.NumFields;x++)
                if(head.ToUpper().Equals(this.m_segmentDefn.getField(x).name.ToUpper()))
                {
                    if (messageElements[x] != null)
                    {
                        if(remainder.Length == 0)
                            coll.Add(this.GetElementAt(x));
                        else if ((! GetElementAt(x).IsEmpty) || IsFieldRequired(x))
                            coll.Add(this.GetElementAt(x).GetElementCollection(remainder));
                    }
                    return coll;
                }
            throw new ArgumentException("Child "+head+" not found in segment "+m_segmentDefn.Name);
        }


		/// <summary>
		/// Object does not support this method
		/// </summary>
		public override void RemoveElementAt(int index)
		{
			// A segment's field count is fixed by its definition, so every remove and append
			// operation throws.
			throw new InvalidOperationException("RemoveElementAt() can only be called on repeating items");
		}
		/// <summary>
		/// Object does not support this method
		/// </summary>
		public override void RemoveAllElements()
		{
			throw new InvalidOperationException("RemoveAllElements() can only be called on repeating items");
		}
		
		/// <summary>
		/// Object does not support this method
		/// </summary>
		public override IMessageElement AppendElement(String messageType)
		{
			throw new InvalidOperationException("AppendElement() can only be called on repeating items");
		}

		/// <summary>
		/// Object does not support this method
		/// </summary>
		public override IMessageElement AppendElement()
		{
			throw new InvalidOperationException("AppendElement() can only be called on repeating items");
		}

        internal override bool AttachSegment(SegmentImplBase segment, int index, InputErrorCollection inputErrors)
        {
            // Segments do not contain other segments, so this call always throws.
            throw new InvalidOperationException("Internal element");
        }

        internal override bool IsRequired(IntList list, int start)
        {
            throw new InvalidOperationException("Internal element");
        }

        internal override bool IsChildRepeating(int child)
        {
            // Any maxRepeat other than 1 counts as repeating.
            return (this.m_segmentDefn.getField(child).maxRepeat != 1);
        }


        #region Parsing Methods

        /// <summary>
        /// Cuts out and loads the value of a custom, array or variable field. The element is
        /// created first, and its kind decides how the stream is read. The cut-out value is handed
        /// to ProcessCustomElementDuringParse, and bLastFieldHadData is set for the caller.
        /// </summary>
        protected internal void CustomParseStream(IParserStream stream, InputErrorCollection inputErrors, int index,
                                                  bool bIgnoreExtraComponents, bool reportWarnings,
                                                  ref bool bLastFieldHadData, ErrorPosition errorPosition)
        {
            string sValue = null;
            FieldDefn fieldDefn = m_segmentDefn.getField(index);
            FieldBase elem = GetElementAtSegment(index);
            // An array of quoted strings, either directly or through a custom type whose base is
            // QuotedString, parses itself from the stream. It returns early and skips
            // ProcessCustomElementDuringParse.
            if ((elem is ArrayFieldImpl) &&
                ((((ArrayFieldImpl)elem).ArrayType.DataType == FieldDefn.DataType.QuotedString) ||
                 ((((ArrayFieldImpl)elem).ArrayType.DataType == FieldDefn.DataType.Custom) &&
                  (((ArrayFieldImpl)elem).ArrayType.PrimitiveType.BaseType == FieldDefn.DataType.QuotedString))))
            {
                bLastFieldHadData = elem.ParseStream(stream, inputErrors, new ParseResult(), errorPosition);
                return;
            }
            else if ((elem is ArrayFieldImpl) || (elem is CustomFieldImpl))
            {
                // For custom or array fields, the separator stack may first be narrowed to the
                // separators the type allows. bModifiedStack records whether RestoreSeparatorStack
                // must undo that afterwards.
                bool bModifiedStack = ModifySeparatorStackForParsing(fieldDefn, elem);
                bool bSepStacked = false;	 
                SeparatorType delim;
                PrimitiveType type = null;
                if (elem is CustomFieldImpl)
                {
                    type = ((CustomFieldImpl)elem).PrimitiveType;
                }
                else if (((index == (m_segmentDefn.NumFields - 1)) && (m_eSeparatorType ==
                        ((ArrayFieldImpl)elem).ArrayType.Separator) && (m_separators.OnStack(m_eSeparatorType))))
                {
                    m_separators.StepOut(); // strip off the separator if we are an array element like the last element will have been.
                    bSepStacked = true;
                }
                // The field's MaxLength is passed only when this segment's separator is not on the
                // stack. Otherwise the read is given 0. Custom quoted-string types use the
                // quoted-string reader.
                if ((! bSepStacked) && (! m_separators.OnStack(m_eSeparatorType)))
                    sValue = m_separators.GetToFirstSeparator(stream, fieldDefn.MaxLength, true, false, out delim, type);
                else
                {
                    if ((type != null) && (FieldDefn.DataType.QuotedString == type.BaseType)) {
                        sValue = m_separators.GetToFirstSeparatorForQuotedString(stream, 0, true, false, out delim, type);
                    }
                    else {
                        sValue = m_separators.GetToFirstSeparator(stream, 0, true, false, out delim, type);
                    }
                }

                // Undoes the changes in reverse order: first the temporary StepOut, then the
                // narrowed stack.
                if (bSepStacked)
                {
                    m_separators.StepIn(m_eSeparatorType, m_segmentDefn.SeparatorString, m_segmentDefn.FixedWidth);
                }
                if (bModifiedStack)
                    m_separators.RestoreSeparatorStack();
            }
            else if (elem is CompositeImpl)
            {
                SeparatorType sep;
                if (! m_separators.OnStack(m_eSeparatorType))
                    sValue = m_separators.GetToFirstSeparator(stream, fieldDefn.MaxLength, false, false, out sep, null);
                else
                    sValue = m_separators.GetToFirstSeparator(stream, 0, false, false, out sep, null);
            }
            else if (! m_separators.OnStack(m_eSeparatorType))
            {
                SeparatorType delim;
                sValue = m_separators.GetToFirstSeparator(stream, fieldDefn.MaxLength, true, bIgnoreExtraComponents, out delim, null);
            }
            else
            {
                SeparatorType delim;
                if (FieldDefn.DataType.QuotedString == ((FieldImplBase)elem).DataType)
                    sValue = m_separators.GetToFirstSeparatorForQuotedString(stream, 0, true, bIgnoreExtraComponents, out delim, null);
                else
                    sValue = m_separators.GetToFirstSeparator(stream, 0, true, bIgnoreExtraComponents, out delim, null);
            }

            // A field counts as having had data only when a non-empty string was read.
            bLastFieldHadData = (sValue != null) && (sValue.Length != 0);
            ProcessCustomElementDuringParse(index, elem, sValue, inputErrors, reportWarnings, errorPosition);
        }

        #endregion // Parsing Methods

        internal override void ClearPath()
        {
            // Drops the cached path here and in every existing field, so paths are rebuilt after
            // the parent or index changes.
            this.m_path = null;
            for (int x = 0; x < m_segmentDefn.NumFields; x++)
            {
                if (messageElements[x] != null)
                    messageElements[x].ClearPath();
            }
        }
        internal override bool DoesElementCurrentlyExist(int nIndex)
        {
            // Only checks the slot, unlike GetElementAt, which would create the field.
            return (messageElements[nIndex] != null);
        }
        internal override bool HasValidationEquation(int fieldIndex)
        {
            // Validation equations come only from the message item. Without an item, none exist,
            // and GetEquationValue and GetStringEquationValue return 0 and "".
            if (null != m_messageItemDefn)
            {
                return (null != m_messageItemDefn.getValidationEquation(fieldIndex));
            }
            return false;
        }
        internal override double GetEquationValue(int fieldIndex)
        {
            if (null != m_messageItemDefn)
            {
                ValidationEquation equation = (m_messageItemDefn.getValidationEquation(fieldIndex));
                if (null != equation)
                {
                    return equation.GetValue(this.m_segmentDefn.Fields, this, this.messageElements);
                }
            }
            return 0;
        }
        internal override string GetStringEquationValue(int fieldIndex)
        {
            if (null != m_messageItemDefn)
            {
                ValidationEquation equation = (m_messageItemDefn.getValidationEquation(fieldIndex));
                if (null != equation)
                {
                    return equation.getStringValue(this.m_segmentDefn.Fields, this, this.messageElements);
                }
            }
            return "";
        }

        protected internal FieldBase CreateCustomElement(int index)
        {
            // Builds, but does not store, the element for a field whose concrete kind may depend
            // on a type field. Callers put the result into the slot themselves. Repeating fields
            // always become RepeatFieldImpl, carrying the type information.
            FieldDefn fieldDefn = this.SegmentDefn.getField(index);
            VariableFieldImplInfo varFldInfo;
            VariableTypeField type = GetCustomDataType(fieldDefn, out varFldInfo);
            FieldBase elem = null;
            if (fieldDefn.maxRepeat != 1)
            {
                elem = new RepeatFieldImpl(this.m_messageDefn,this.m_segmentDefn.getField(index), this.m_separators,
                                            m_eSeparatorType, this, index, varFldInfo);
            }
            else {
                // Creates a single element of the kind returned by GetCustomDataType.
                switch (type)
                {
                    case VariableTypeField.Basic:
                        elem = new FieldImpl(this.m_messageDefn, this.m_segmentDefn.getField(index), m_eSeparatorType,
                            this, index, varFldInfo);
                        break;
                    case VariableTypeField.Custom:
                        elem = new CustomFieldImpl(this.m_messageDefn, this.m_segmentDefn.getField(index),
                            m_eSeparatorType, this, index, varFldInfo);
                        break;
                    case VariableTypeField.Array:
                        elem = new ArrayFieldImpl(this.m_messageDefn, this.m_segmentDefn.getField(index),
                            m_separators, m_eSeparatorType, this, index, varFldInfo);
                        break;
                    case VariableTypeField.Composite:
                        elem = new CompositeImpl(this.m_messageDefn, this.m_segmentDefn.getField(index),
                            m_separators, m_eSeparatorType, this, index, varFldInfo);
                        break;
                }

            }
            return elem;
        }
        public override string GetUserData(string key)
        {
            // The key is turned into an index by the warehouse, and that index is used to read the
            // segment definition's UserData. An unknown key, missing UserData or a null entry all
            // throw ArgumentException.
            int index = SegmentDefn.MessageSet.warehouse.GetUserDataIndex(key);
            if ((-1 != index) && (SegmentDefn.UserData != null))
            {
                string userData = (string)(SegmentDefn.UserData[index]);
                if (userData != null)
                    return userData;
            }
            throw new ArgumentException("No user data found for specified key '" + key + "'", "key");
        }
        
        protected internal VariableTypeField GetCustomDataType(FieldDefn fieldDefn, out VariableFieldImplInfo varFldInfo)
        {
            // For a Variable field, the type field is read and VariableFieldImplInfo decides the
            // kind from its value: a primitive's Value, otherwise its encoded text. Reading it
            // through GetElementAtSegment creates the type field if needed.
            FieldDefn.DataType dataType = fieldDefn.dataType;
            if (FieldDefn.DataType.Variable == dataType)
            {
                IMessageElement elem = GetElementAtSegment(fieldDefn.variableField.TypeFieldIndex);
                varFldInfo = new VariableFieldImplInfo(fieldDefn.variableField);
                return varFldInfo.DetermineFieldType(((elem.NodeType == ElementNodeType.Primitive) ? elem.Value : elem.GetEncodedValue()), this.SegmentDefn.MessageSet);
            }
            else
            {
                // Non-variable fields get no type information. Array maps to Array, a custom type
                // that is not simple maps to Custom, and everything else maps to Basic.
                varFldInfo = null;
                if (FieldDefn.DataType.Array == dataType)
                {
                    return VariableTypeField.Array;
                }
                else if ((FieldDefn.DataType.Custom == dataType) && !fieldDefn.primitiveType.SimpleType)
                {
                    return VariableTypeField.Custom;
                }
                else
                { 
                    return VariableTypeField.Basic;
                }
            }
        }

        protected internal bool ModifySeparatorStackForParsing(FieldDefn fieldDefn, FieldBase elem)
        {
            // Finds the primitive type whose AllowedSeparators should limit parsing: the element
            // type of an array when it is a non-simple custom type, a variable field's current
            // primitive, or a custom field's primitive.
            PrimitiveType type = null;
            if (elem is ArrayFieldImpl)
            {
                ArrayType aType = null;
                if (FieldDefn.DataType.Variable == fieldDefn.dataType)
                {
                    aType = elem.VariableFieldInfo.ArrayType;
                }
                else if (FieldDefn.DataType.Array == fieldDefn.dataType)
                {
                    aType = fieldDefn.arrayType;
                }
                if ((FieldDefn.DataType.Custom == aType.DataType) && !aType.PrimitiveType.SimpleType)
                {
                    type = aType.PrimitiveType;
                }
            }
            else if (FieldDefn.DataType.Variable == fieldDefn.dataType)
            {
                type = elem.VariableFieldInfo.PrimitiveType;
            }
            else if (FieldDefn.DataType.Custom == fieldDefn.dataType)
            {
                type = fieldDefn.primitiveType;
            }

            // When a type is found, the stack is saved before it is narrowed. The true result
            // tells the caller it must restore the stack after the read.
            if (type != null)
            {
                m_separators.SaveSeparatorStack();
                m_separators.PopSeparatorStack(type.AllowedSeparators);
                return true;
            }
            return false;
        }


        internal override void TypeFieldChanged(int typeFieldIndex, int repeatIndex, bool deleted)
        {
            // TypeFields maps a type-field index to the variable field that depends on it. Nothing
            // happens if the index is not a key, or if the variable field does not exist yet.
            if (this.m_segmentDefn.TypeFields.ContainsKey(typeFieldIndex))
            {
                int varFieldIndex = (int)this.m_segmentDefn.TypeFields[typeFieldIndex];
                InternalElement varFieldElem = messageElements[varFieldIndex];
                if (null != varFieldElem)
                {
                    if ((this.m_segmentDefn.getField(typeFieldIndex).maxRepeat == 1)
                        || (repeatIndex == -1))
                    {
                        // The current value is saved before the slot is cleared. GetElementAt then
                        // builds an element of the new kind, and the value is reapplied only if it
                        // was non-empty.
                        string value = messageElements[varFieldIndex].NodeType == ElementNodeType.Primitive
                            ? messageElements[varFieldIndex].Value : messageElements[varFieldIndex].GetEncodedValue();
                        messageElements[varFieldIndex] = null;
                        if (value.Length > 0)
                        {
                            IMessageElement elem = this.GetElementAt(varFieldIndex);
                            if (elem.NodeType == ElementNodeType.Primitive)
                            {
                                elem.Value = value;
                            }
                            else
                            {
                                elem.SetEncodedValue(value);
                            }
                        }
                    }
                    else
                    {
                        // For a repeating type field with a specific repeat, the repeats from
                        // repeatIndex on are recreated. A change recreates only that one repeat; a
                        // deletion recreates every later repeat, since the following positions
                        // shift.
                        int max = varFieldElem.Count;
                        for (int repeatPos = repeatIndex; repeatPos < max; repeatPos++)
                        {
                            InternalElement element = (InternalElement)varFieldElem.GetElementAt(repeatPos);
                            ((RepeatFieldImpl)varFieldElem).RecreateElement(repeatPos);
                            if (deleted == false)
                                break;
                        }
                    }
                }
            }
        }

        #region Parsing Methods


        protected internal bool ParseStreamInit(IParserStream stream, ParseResult res, out int startSeps, ref bool bLastFieldHadData)
        {
            // When the message set's first separator is used as an initiator, the segment
            // separator that comes before the tag is skipped first.
            if ((m_segmentDefn.MessageSet.separators[0].Type & SeparatorUsage.Initiator) != 0)
                stream.SkipOverString(m_separators.GetValue(SeparatorType.Segment));

            // The tag must be found at this point, or the parse fails, with the out and ref values
            // set to 0 and false. Segments with an empty tag skip this check.
            if ((this.m_segmentDefn.Tag.Length != 0) && (!stream.SkipOverString(m_segmentDefn.Tag)))
            {
                res.bParseFailed = true;
                startSeps = 0;
                bLastFieldHadData = false;
                return false;
            }

            // If separators are still being learned from the input, the header is read from the
            // stream now.
            if (m_separators.IsAnyUnprocessedSeparators)
            {
                m_separators.SetHeaderValue(m_segmentDefn.Name, stream);
                SetPreceedingSegmentsAsProcessed(m_separators, SegmentDefn.MessageSet, SegmentDefn);
            }

            if (m_separators.IsDefined(m_eSeparatorType, SeparatorUsage.Initiator))
            {
                bool bFoundInit = false;
                // The CRLF variant is used when CRLF stands in for the current separator. Finding
                // an initiator resets bLastFieldHadData.
                if (m_separators.CrlfReplaceSeparator != m_separators.GetSeparatorType())
                    bFoundInit = stream.SkipOverString(m_separators.GetInitiatorValue(m_eSeparatorType));
                else    // special case for Crlf
                    bFoundInit = stream.SkipLongString(m_separators.GetInitiatorValue(m_eSeparatorType), s_crlfValue);
                if (bFoundInit)
                    bLastFieldHadData = false;
            }
            // Builds a bitmask of the outer separators that are defined: 1 for message, 2 for
            // group, 4 for segment. For example, with group and segment separators defined,
            // startSeps is 6. ParseStreamCleanup uses this mask to decide which separators to
            // skip.
            startSeps = 0;
            if (m_separators.IsDefined(SeparatorType.Message))
                startSeps |= 1;
            if (m_separators.IsDefined(SeparatorType.Group))
                startSeps |= 2;
            if (m_separators.IsDefined(SeparatorType.Segment))
                startSeps |= 4;
            m_separators.StepIn(m_eSeparatorType, m_segmentDefn.SeparatorString, m_segmentDefn.FixedWidth);
            return true;
        }

        protected internal bool CheckMatchList(ParseResult res)
        {
            // Each match entry with a non-empty field path must hold a value that passes its
            // validator, or, if it has no validator, must not be empty. Entries with an empty path
            // are skipped.
            for (int x = 0; x < m_segmentDefn.NumMatches; x++)
            {
                try
                {
                    MatchDefn entry = m_segmentDefn.getMatchEntry(x);
                    if (entry.FieldPath.Length != 0)
                    {
                        InternalElement fld = (InternalElement)GetElementAt(entry.FieldPath);
                        String val = fld.RawValue;
                        if ((entry.Validator != null) && (! entry.Validator.IsValid(val)))
                        {
                            res.bParseFailed = true;
                            return false;
                        }
                        else if ((entry.Validator == null) && (val.Length == 0))
                        {
                            res.bParseFailed = true;
                            return false;
                        }
                    }
                }
                catch (ArgumentException)
                {
                    res.bParseFailed = true;
                    return false;
                }
            }
            return true;
        }

        protected internal void ParseStreamCleanup(IParserStream stream, bool bSegmentSep, int startSeps,
                                                       bool bIgnoreExtraComponents, ParseResult res,
                                                       InputErrorCollection errors, bool reportWarnings)
        {
            SeparatorList tmpSeparators = this.Separators;
            if (tmpSeparators.IsAnyUnprocessedSeparators)
            {
                tmpSeparators.SetTrailerValue(m_segmentDefn.Name, stream);
            }
            tmpSeparators.FinishSegment(m_segmentDefn.Name);
            
            // bSkipSeg is true when no segment separator was seen and one is defined. In that
            // case, trailing data is not read as leftover.
            bool bSkipSeg = ((! bSegmentSep) && (tmpSeparators.IsDefined(SeparatorType.Segment)));
            // Leftover data is read and outer separators are skipped only when some outer
            // separator is defined and the first separator is not used as an initiator.
            if ((0 != startSeps) &&
                ((m_segmentDefn.MessageSet.separators[0].Type & SeparatorUsage.Initiator) == 0))
            {
                string msgSeparator = m_separators.GetValue(SeparatorType.Message);
                string grpSeparator = m_separators.GetValue(SeparatorType.Group);
                string segSeparator = m_separators.GetValue(SeparatorType.Segment);

                string junk = null;
                if (! bSkipSeg)
                {
                    SeparatorType delim;
                    junk = m_separators.GetToFirstSeparator(stream, 0, true, false, out delim, null);
                }

                // Each outer separator named in the mask is skipped if present, and its flag is
                // set on the result. The CrlfReplaceSeparator setting decides whether
                // SkipOverString or SkipLongString with CRLF is used.
                if ((4 == (startSeps & 4)))
                {
                    if (m_separators.CrlfReplaceSeparator != SeparatorType.NotSpecified) {
                        if (stream.SkipOverString(segSeparator))
                            res.bSegmentSeparator = true;
                    }
                    else {
                        if (stream.SkipLongString(segSeparator, s_crlfValue))
                            res.bSegmentSeparator = true;
                    }
                }
                if ((2 == (startSeps & 2)))
                {
                    if (m_separators.CrlfReplaceSeparator != SeparatorType.Group) {
                        if (stream.SkipOverString(grpSeparator))
                            res.bGroupSeparator = true;
                    }
                    else {
                        if (stream.SkipLongString(grpSeparator, s_crlfValue))
                            res.bGroupSeparator = true;
                    }
                }
                if ((1 == (startSeps & 1)))
                {
                    if (m_separators.CrlfReplaceSeparator != SeparatorType.Message) {
                        if (stream.SkipOverString(msgSeparator))
                            res.bMessageSeparator = true;
                    }
                    else {
                        if (stream.SkipLongString(msgSeparator, s_crlfValue))
                            res.bMessageSeparator = true;
                    }
                }
   
                // Leftover data is reported only when extra components are not being ignored.
                // bGarbageFound is set whatever the severity, but the error is filtered by
                // severity.
                if ((!bIgnoreExtraComponents) && (junk != null) && (junk.Length != 0))
                {
                	res.bGarbageFound = true;
                    ErrorSeverity severity = Separators.GetValidErrSettingErrType(ErrorCode.SegmentExtraDataError);
                    if ((severity == ErrorSeverity.Error) || ((ErrorSeverity.Warning == severity) && (reportWarnings != false)))
                    {
                    	errors.AddError(this, new ValidationError("", "Extra data found at end of segment: "+junk, ErrorCode.SegmentExtraDataError, severity));
                	}
                }
            }
        }

        protected internal bool ParseOutputInit(SeparatorList separators, out bool bFixedWidth, out int nLastField,
                                                    ref int nSegCount)
        {
            // Prepares output of the segment. An optional empty segment writes nothing and returns
            // false after finishing or restoring the separators. Otherwise the method writes the
            // initiator, tag and header, steps in, and works out the last field to write.
            if (! separators.IsParsingMsg)
            {
                separators.ProcessSegment(m_messageDefn.messageSet, m_messageDefn, Name);
            }
            if ((m_messageItemDefn == null) || (! m_messageItemDefn.required))
            {
                if (IsEmpty)
                {
                    if (separators.IsParsingMsg)
                        separators.FinishSegment(m_segmentDefn.Name);
                    else
                        separators.RestoreSeparators();
                    bFixedWidth = false;
                    nLastField = 0;
                    return false;
                }
            }
			
            bFixedWidth = m_segmentDefn.FixedWidth;
            // If no separators are defined, output the segment as fixed width.
            if (! separators.IsDefined())
            {
                bFixedWidth = true;
            }
			
            separators.AppendSeparator(SeparatorUsage.Initiator);
            separators.AppendData(m_segmentDefn.Tag);
            separators.StepIn(m_eSeparatorType, m_segmentDefn.SeparatorString, m_segmentDefn.FixedWidth);
			
            if (separators.IsAnyUnprocessedSeparators)
            {
            	separators.AppendData(separators.GetHeaderValue(m_segmentDefn.Tag), null);
            }

            nLastField = -1;
            if (bFixedWidth)
            {
                // Fixed-width output writes every field, so nLastField is the last index.
                nLastField = m_segmentDefn.NumFields - 1;
            }
            else
            {
                bool outputDefaults = SegmentDefn.MessageSet.warehouse.OutputDefaultValuesForOptionalFields;
                bool useReqFlag = SegmentDefn.MessageSet.warehouse.UseSyntaxRulesForSettingRequiredFlag;
                // Scans backwards for the last field that must be written: required (unless
                // minimize changes is on), non-empty, having a default when defaults are written,
                // or required by a syntax rule. Trailing optional fields are left off. For
                // example, with 5 fields and only field 2 set, nLastField is 2, and it stays -1 if
                // nothing qualifies.
                for (int i=m_segmentDefn.NumFields-1; i >= 0; i--)
                {
                    
                    if ((IsFieldRequired(i) && ! GetMinimizeChanges())
                        || ((messageElements[i] != null) && (! messageElements[i].IsEmpty))
                        || ((outputDefaults) && (HasFieldDefaultValue(i)))
                        || ((useReqFlag) && (HasSyntaxRuleRequiringField(i)))
                        )
                    {
                        nLastField = i;
                        break;
                    }
                }
            }
            // Renumbers the segment and moves the caller's counter forward. A negative counter
            // means no renumbering.
            if (nSegCount >= 0)
                SetSegmentNumber(nSegCount++);
            return true;
        }

        protected internal void ValidateFieldSituationalRule(int nIndex, SeparatorList separators, ArrayList errors,
                                                              bool reportWarnings, ErrorPosition errorPosition)
        {
            // Checks a field's situational condition from the message item's instances. If the
            // field is missing, a temporary element is built and its slot is cleared again
            // afterwards. A true evaluation is reported as a violation.
            if ((m_segmentDefn.getField(nIndex).hasInstances) && (m_messageItemDefn != null))
            {
                BooleanExpression equation = m_messageItemDefn.instances.getCondition(nIndex);
                if (equation != null)
                {
                    InternalElement elem = messageElements[nIndex];
                    bool bTemp = false;
                    if (elem == null)
                    {
                        elem = (InternalElement)GetElementAtSegment(nIndex);
                        bTemp = true;
                    }
                    // For a repeating field, every repeat is evaluated and reported with "[j]" in
                    // its path. An empty repeat list gets one temporary repeat, so the condition
                    // is still evaluated once, and that repeat is removed afterwards.
                    if (elem.IsChildRepeating(0))
                    {
                        InternalElement i;
                        bool bTemp2 = false;
                        int nCount = elem.Count;
                        if (nCount == 0)
                        {
                            elem.AppendElement();
                            bTemp2 = true;
                            nCount = 1;
                        }
                        for (int j = 0; j < nCount; j++)
                        {
                            i = (InternalElement)elem.GetElementAt(j);
                            if (equation.evaluate(i))
                            {
                                ErrorSeverity severity = separators.GetValidErrSettingErrType(ErrorCode.SituationalRuleError);
                                if ((severity == ErrorSeverity.Error) || ((ErrorSeverity.Warning == severity) && (reportWarnings != false)))
                                {
                                    errorPosition.Path = this.Path+"/"+this.m_segmentDefn.getField(nIndex).name + "[" + j + "]";
                                    errorPosition.NumericalPath = nIndex.ToString();
                                    errors.Add(new ValidationError(errorPosition, "Situational rule violated",
                                                        ErrorCode.SituationalRuleError, severity));
                                }
                            }
                        }
                        if (bTemp2)
                        {
                            elem.RemoveElementAt(0);
                        }
                    }
                    else
                    {
                        if (equation.evaluate(elem))
                        {
                            ErrorSeverity severity = separators.GetValidErrSettingErrType(ErrorCode.SituationalRuleError);
                            if ((severity == ErrorSeverity.Error) || ((ErrorSeverity.Warning == severity) && (reportWarnings != false)))
                            {
                                errorPosition.Path = this.Path+"/"+this.m_segmentDefn.getField(nIndex).name;
                                errorPosition.NumericalPath = nIndex.ToString();
                                errors.Add(new ValidationError(errorPosition, "Situational rule violated",
                                                ErrorCode.SituationalRuleError, severity));
                            }
                        }
                    }
                    if (bTemp)
                        this.messageElements[nIndex] = null;
                }
            }
        }

        internal override bool ParseStream(IParserStream stream, InputErrorCollection inputErrors,
                                                ParseResult res, ErrorPosition errorPosition)
        {
            // The error position is set before the subclass parse. If the parse fails, errors
            // already recorded for this segment and its fields are withdrawn, and the position is
            // told which tag failed.
            errorPosition.SegmentNumber = SegmentNumber;
            errorPosition.SegmentID = this.SegmentDefn.Tag;
            bool bParsed = ParseStreamInternal(stream, inputErrors, res, errorPosition);
            if (! bParsed)
            {
                RemoveInputErrors(inputErrors);
                errorPosition.SegmentFailedParse(SegmentDefn.Tag);
            }
            return bParsed;
        }

        internal override void RemoveInputErrors(InputErrorCollection inputErrors)
        {
            // Removes errors for this segment, then for each existing field, which handle their
            // own children.
            inputErrors.RemoveErrors(this);
            for (int x = 0; x < SegmentDefn.NumFields; x++)
            {
                if (messageElements[x] != null)
                    messageElements[x].RemoveInputErrors(inputErrors);
            }
        }

        protected void ParseSingleField(int nFld, FieldDefn fieldDefn, IParserStream stream,
                                             InputErrorCollection inputErrors, bool bIgnoreExtraComponents,
                                             ref bool bLastFieldHadData,
                                             ref Hashtable mapVariableFieldValues, ParseResult res,
                                             ErrorPosition errorPosition)
        {
            // A variable field that comes before its type field cannot be built yet. Its raw text
            // is therefore kept in the map under its index, the map being created on first use,
            // and ProcessVariableFields parses it after all fields are read.
            if (fieldDefn.HasTypeFieldAfterVariableField)
            {
                String sValue = null;
                SeparatorType delim;
                if (! m_separators.OnStack(m_eSeparatorType))
                    sValue = m_separators.GetToFirstSeparator(stream, fieldDefn.MaxLength, false, false, out delim, null);
                else
                    sValue = m_separators.GetToFirstSeparator(stream, 0, false, false, out delim, null);

                if ((sValue != null) && (sValue.Length != 0))
                {
                    if (mapVariableFieldValues == null)
                        mapVariableFieldValues = new Hashtable();
                    mapVariableFieldValues[nFld] = sValue;
                    bLastFieldHadData = true;
                }
                else
                {
                    bLastFieldHadData = false;
                }
                return;
            }

            if (fieldDefn.maxRepeat != 1)
            {
                // A repeating field parses straight from the stream. If it ends up empty, its slot
                // is cleared, so empty repeat containers do not remain.
                IMessageElement fld = GetElementAt(nFld);
                bLastFieldHadData = ((InternalElement)fld).ParseStream(stream, inputErrors, res, errorPosition);
                if (fld.IsEmpty)
                    messageElements[nFld] = null;
            }
            else if (fieldDefn.CustomArrayVariableType)
            {
                CustomParseStream(stream, inputErrors, nFld,
                                  bIgnoreExtraComponents, true, ref bLastFieldHadData, errorPosition);
            }
            else
            {
                bool bDoRecordField = false;
                String sValue = null;
                if (FieldDefn.FieldType.Composite == fieldDefn.fieldType)
                {
                    // A composite is parsed straight from the stream in two cases: when the
                    // segment's separator is not on the stack and there is no MaxLength, or when
                    // it contains quoted strings. Otherwise its text is cut out first and parsed
                    // below.
                    if (! m_separators.OnStack(m_eSeparatorType))
                    {
                        if (fieldDefn.MaxLength == 0)
                        {
                            bLastFieldHadData = ((InternalElement)GetElementAt(nFld)).ParseStream(stream, inputErrors, res, errorPosition);
                            bDoRecordField = true;
                        }
                        else
                        {
                            SeparatorType delim;
                            sValue = m_separators.GetToFirstSeparator(stream, fieldDefn.MaxLength, false,
                                                                         false, out delim, null);
                        }
                    }
                    else if (fieldDefn.composite.HasQuotedStrings)
                    {
                        bLastFieldHadData = ((InternalElement)GetElementAt(nFld)).ParseStream(stream, inputErrors, res, errorPosition);
                        bDoRecordField = true;
                    }
                    else
                    {
                        SeparatorType delim;
                        sValue = m_separators.GetToFirstSeparator(stream, 0, false, false, out delim, null);
                    }
                }
                else
                {
                    FieldDefn.DataType dataType = fieldDefn.dataType;
                    if (FieldDefn.DataType.Custom == dataType)
                        dataType = fieldDefn.primitiveType.BaseType;
                    if (FieldDefn.DataType.Binary == dataType)
                    {
                    	// Initialize this to empty so that no garbage shows up in the data.
                    	sValue = "";
                    	
                    	// A binary field's length comes from an earlier field whose name equals
                    	// LengthField, compared without regard to case; the last match before this
                    	// field wins. Int32.Parse throws on a non-numeric value, and a length of 0
                    	// or no match leaves the value empty.
                    	string lengthName = fieldDefn.LengthField.ToUpper(CultureInfo.CurrentCulture);
                        int length = 0;
                        for (int x = 0; x < nFld; x++)
                        {
                            if ((SegmentDefn.getField(x).name.ToUpper(CultureInfo.CurrentCulture).Equals(lengthName)) &&
                                (messageElements[x] != null))
                            {
                                length = Int32.Parse(messageElements[x].Value);
                            }
                        }
                        if (length > 0)
                        {
                            // Exactly length characters are read, so separators inside binary data
                            // are not treated as separators.
                            sValue = stream.GetStringLen(length);
                        }
                    }
                    else if (! m_separators.OnStack(m_eSeparatorType))
                    {
                        SeparatorType delim;
                        sValue = m_separators.GetToFirstSeparator(stream, fieldDefn.MaxLength, true,
                                                                     bIgnoreExtraComponents, out delim, null);
                    }
                    else if (FieldDefn.DataType.QuotedString == dataType)
                    {
                        SeparatorType delim;
                        sValue = m_separators.GetToFirstSeparatorForQuotedString(stream, 0, true,
                                                                     bIgnoreExtraComponents, out delim, null);
                    }
                    else
                    {
                        SeparatorType delim;
                        sValue = m_separators.GetToFirstSeparator(stream, 0, true, bIgnoreExtraComponents, out delim, null);
                    }
                }

                // A cut-out value is parsed through its own string stream. An empty value clears
                // bLastFieldHadData, except for field 0, where the caller's value is kept.
                if (! bDoRecordField)
                {
                    if ((sValue != null) && (sValue.Length > 0))
                    {
                        IMessageElement fld = GetElementAt(nFld);
                        StringParserStream prsstr = new StringParserStream(sValue);
                        ((InternalElement)fld).ParseStream(prsstr, inputErrors, res, errorPosition);
                        bLastFieldHadData = true;
                    }
                    else if (nFld != 0)
                    {
                        bLastFieldHadData = false;
                    }
                }
            }
        }

        internal bool PostParseSingleField(int nFld, IParserStream stream, bool bIgnoreExtraComponents,
                                             InputErrorCollection inputErrors,
                                             string sFldSep, string sFldTerm, ref bool bLastFieldHadData, ErrorPosition errorPosition)
        {
            SeparatorType delim;
            // Reads anything left before the next separator. It is reported only when extra
            // components are being ignored, and then only if the configured severity is not Error.
            String junk = m_separators.GetToFirstSeparator(stream, 0, false, false, out delim, null);
            if (bIgnoreExtraComponents && (junk != null) && (junk.Length > 0))
            {
                ErrorSeverity severity = Separators.GetValidErrSettingErrType(ErrorCode.FieldExtraDataError);
                if (severity != ErrorSeverity.Error)
                {            	
                    errorPosition.Path = this.Path+"/"+this.SegmentDefn.getField(nFld).name;
                    errorPosition.NumericalPath = nFld.ToString();
                    inputErrors.AddError(this, new ValidationError(errorPosition, "Extra data found after field: "+junk,
                                    ErrorCode.FieldExtraDataError, severity));
                }
            }
            // When the delimiter found is this segment's field separator, or CRLF standing in for
            // it, that separator is skipped. If no separator is skipped but the field terminator
            // is, false tells the caller that the fields have ended.
            if ((m_eSeparatorType == delim) ||
                ((delim == SeparatorType.CRLF) && (m_separators.CrlfReplaceSeparator == m_eSeparatorType)))
            {
                bool bSeparator = false;
                if (m_separators.CrlfReplaceSeparator != m_separators.GetSeparatorType())
                    bSeparator = stream.SkipOverString(sFldSep);
                else    // special case where sep is a CRLF
                    bSeparator = stream.SkipLongString(sFldSep, s_crlfValue);
                if ((! bSeparator) && (sFldTerm.Length != 0) && (stream.SkipOverString(sFldTerm)))
                    return false;
                // When this field separator is also used as an initiator or terminator,
                // bLastFieldHadData is reset.
                if ((this.SegmentDefn.MessageSet.separators[(int)m_eSeparatorType].Type & (SeparatorUsage.Initiator|SeparatorUsage.Terminator)) != 0)
                    bLastFieldHadData = false;
            }
            return true;
        }

        internal void ProcessVariableFields(Hashtable mapVariableFieldValues, InputErrorCollection inputErrors, ErrorPosition errorPosition)
        {
            // Runs after all fields are read, so the type fields now hold values. Each stored raw
            // value is parsed into an element built for the current type. Array, custom and basic
            // values are decoded first, under the narrowed separator stack when it applies, and
            // one ParseResult is shared by all these parses.
            ParseResult res = new ParseResult();
            foreach (DictionaryEntry entry in mapVariableFieldValues)
            {
                int nFld = (int)entry.Key;
                FieldBase fld = GetElementAtSegment(nFld);
                VariableFieldImplInfo varFldInfo = fld.VariableFieldInfo;
                VariableTypeField type = varFldInfo.CurrentFieldType;
                String rawData = (String)entry.Value;
                if ((VariableTypeField.Array == type) ||
                    (VariableTypeField.Custom == type) ||
                    (VariableTypeField.Basic == type))
                {
                    bool bModifiedStack = false;
                    if ((VariableTypeField.Array == type) || (VariableTypeField.Custom == type))
                    {
                        bModifiedStack = ModifySeparatorStackForParsing(SegmentDefn.getField(nFld), fld);
                    }
                    rawData = m_separators.DecodeValue(rawData, FieldDefn.DataType.String);
                    if (bModifiedStack)
                        m_separators.RestoreSeparators();
                }
                StringParserStream prsstr = new StringParserStream(rawData);
                fld.ParseStream(prsstr, inputErrors, res, errorPosition);
            }
        }

        #endregion // Parsing Methods
    }
}

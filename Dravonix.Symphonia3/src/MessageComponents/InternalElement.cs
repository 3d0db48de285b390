/*
 * Abstract base for every node of a parsed message tree. Each node keeps a link to its parent and
 * its position there, and several state queries (ErrorsModified, UserModified, GetMinimizeChanges,
 * Serializer) pass up that parent chain until a type that overrides them answers. It declares the
 * IMessageElement surface for subclasses to implement. Operations that only make sense for certain
 * node kinds throw InvalidOperationException or do nothing here. Concrete logic lives in the
 * hidden-group index calculation, separator writing, error-severity lookup through the
 * SeparatorList, and a child enumerator that walks GetElementAt and Count by position.
 */
using System;
using System.Collections;
using System.Diagnostics;
using System.Text;

using Dravonix.Symphonia3.Serialization;
using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.Parser;
using Dravonix.Utils;
using Dravonix.Symphonia3.Primitives;
using System.Collections.Generic;

namespace Dravonix.Symphonia3.MessageComponents
{
    /// <summary>
    /// Marked serializable so whole trees, with their parent links, can be serialized together;
    /// subclasses such as SegmentElement add their own fields through serialization constructors.
    /// </summary>
    [Serializable]
    internal abstract class InternalElement : IMessageElement
    {
        #region data members

        /// <summary>Reference back to the parent element</summary>
        protected internal InternalElement parentElement = null;

        /// <summary>Index of this element on the parent element</summary>
        protected internal int index = 0;

        /// <summary>Reference back to the separators object</summary>
        internal abstract SeparatorList Separators { get; set; }

        /// <summary>
        /// A single shared read-only instance used by every element; it is static, so no element
        /// carries its own copy.
        /// </summary>
        protected internal static readonly string strParent = @"(parent)";

        #endregion

        #region abstract methods

        internal abstract MessageSetDefn MessageSetDefn { get; }

        /// <summary>
        /// Tells GetSpecifiedElementCount what kind of element is being counted; in SegmentElement,
        /// an empty spec with Specific or Segment counts as 1 and every other combination throws
        /// ArgumentException.
        /// </summary>
        internal enum CountingTypes : int
        {
            None = 0,
            Specific = 1,
            Segment = 2,
            Group = 3,
            Message = 4,
        };

        /// <summary>
        /// SegmentElement seals this and the next two counters to throw InvalidOperationException,
        /// so only container types give real counts.
        /// </summary>
        internal abstract int GetSegmentCount (bool bInput);

        internal abstract int GetGroupCount (bool bInput);

        internal abstract int GetMessageCount (bool bInput);

        internal abstract string RawValue { get; }

        /// <summary>
        /// Counts the elements that match spec, filtered by elemType; the bInput flag is passed
        /// through unchanged to the implementation.
        /// </summary>
        internal abstract int GetSpecifiedElementCount (String spec, CountingTypes elemType, bool bInput);

        internal abstract bool IsChildRepeating (int child);
        
        internal abstract InternalElement Clone (InternalElement parentElement);
        
        internal abstract StringBuilder GetPath (StringBuilder path);

        /// <summary>
        /// Each read starts from a fresh StringBuilder and hands it to GetPath, which appends to it
        /// and returns it, so repeated reads never share a buffer.
        /// </summary>
        public virtual string Path
        {
            get
            {
                return GetPath(new StringBuilder()).ToString();
            }
        }

        /// <summary>
        /// Relies on GetNumericalPath, whose base version returns the builder untouched, so a type
        /// that does not override it yields an empty string.
        /// </summary>
        internal virtual string NumericalPath
        {
            get
            {
                return GetNumericalPath(new StringBuilder()).ToString();
            }
        }

        /// <summary>
        /// Base version ignores the definition; only overriding types react to a message definition
        /// being assigned.
        /// </summary>
        internal virtual void SetMessage(MessageDefn messageDefn)
        {
        }

        internal abstract ArrayList ValidateInternal(bool reportWarnings);

        /// <summary>
        /// Reads and writes go up the parent chain; on a root that does not override this, the
        /// getter returns false and the setter discards the value.
        /// </summary>
        internal virtual bool ErrorsModified
        {
            get
            {
                if (parentElement != null)
                    return parentElement.ErrorsModified;
                return false;
            }
            set
            {
                if (parentElement != null)
                    parentElement.ErrorsModified = value;
            }
        }

        /// <summary>
        /// Same upward delegation as ErrorsModified; an element with no parent reports false.
        /// </summary>
        internal virtual bool GetMinimizeChanges()
        {
            if (parentElement == null)
                return false;
            return parentElement.GetMinimizeChanges();
        }


        /// <summary>
        /// A write on any child lands on the first ancestor that overrides this property, so one
        /// flag is shared by the whole tree.
        /// </summary>
        internal virtual bool UserModified
        {
            get
            {
                if (parentElement != null)
                    return parentElement.UserModified;
                return false;
            }
            set
            {
                if (parentElement != null)
                    parentElement.UserModified = value;
            }
        }

        /// <summary>
        /// Returns this element if it is a message; otherwise it climbs through parentElement until
        /// it meets a message, and returns null if it reaches an element without a parent first.
        /// </summary>
        internal virtual InternalElement ParentMessage
        {
            get
            {
                if (this is IInternalMessage)
                    return this;
                InternalElement parent = parentElement;
                while (true)
                {
                    if (parent is IInternalMessage)
                        return parent;
                    if (!parent.HasParent)
                        break;
                    parent = parent.parentElement;
                }
                return null;
            }
        }

        /// <summary>
        /// This property is only applicable to Message and SegmentGroup elements and
        /// will throw an InvalidOperationException if called on another element type.
        /// Returns the number of segments in the message which are not part of the
        /// message definition.
        /// </summary>
        public virtual int UnknownSegmentCount
        {
            get { throw new InvalidOperationException("getUnknownSegmentCount may only be called on messages and segment groups"); }
        }

        /// <summary>
        /// Returns the index of this element as far as the overall message is concerned.
        /// This function is used to work with 'hidden' segment groups correctly.
        /// </summary>
        public virtual int ElementIndex
        {
            // With a hidden group as parent, the result is the parent's offset among the
            // grandparent's children plus this element's own index. Otherwise, when the parent has
            // hidden groups, the result is this element's offset among its siblings. In every
            // other case it is the plain index.
            get
            {
                if (parentElement != null)
                {
                    // The parent is a segment group flagged hidden in its definition item, so its
                    // children must be numbered as if they belonged directly to the grandparent.
                    if (parentElement is SegmentGroupImpl && ((SegmentGroupImpl)parentElement).MessageItem.hidden)
                    {
                        SegmentGroupImpl group;
                        SHiddenGroups hiddenGroups = null;
                        // The grandparent is cast to IElementContainer to read its children; an
                        // element whose grandparent is not a container fails with
                        // InvalidCastException here.
                        InternalElement[] items = ((IElementContainer)parentElement.parentElement).Children;
                        int itemSize = 0;
                        // The definition data comes from the grandparent's message definition, or
                        // from its group definition when it is not a MessageImpl; the else branch
                        // casts, so any other grandparent type throws.
                        if (parentElement.parentElement is MessageImpl)
                        {
                            MessageImpl message = (MessageImpl)parentElement.parentElement;
                            hiddenGroups = message.MessageDefn.m_hiddenGroups;
                            itemSize = message.MessageDefn.items.Length;
                        }
                        else
                        {
                            group = (SegmentGroupImpl)parentElement.parentElement;
                            hiddenGroups = group.MessageItem.segmentGroup.m_hiddenGroups;
                            itemSize = group.MessageItem.segmentGroup.items.Length;
                        }
                        int newIndex = 0;
                        // The loop runs over definition item positions, so it assumes child i
                        // lines up with definition item i. For example, arrChildren of 1, 3, …
                        // with the hidden parent at position 2 gives 1 + 3 = 4, and an index of 1
                        // returns 5.
                        for (int i = 0; i < itemSize; i++)
                        {
                            if (items[i] == parentElement)
                                break;
                            newIndex += hiddenGroups.arrChildren[i];
                        }
                        return newIndex + index;
                    }
                    else
                    {
                        // This branch handles a visible parent; for parents that are neither
                        // MessageImpl nor SegmentGroupImpl, hiddenGroups stays null and the code
                        // falls through to index.
                        SHiddenGroups hiddenGroups = null;
                        int itemSize = 0;
                        if (parentElement is MessageImpl)
                        {
                            MessageImpl message = (MessageImpl)parentElement;
                            hiddenGroups = message.MessageDefn.m_hiddenGroups;
                            itemSize = message.MessageDefn.items.Length;
                        }
                        else if (parentElement is SegmentGroupImpl)
                        {
                            SegmentGroupImpl group = (SegmentGroupImpl)parentElement;
                            hiddenGroups = group.MessageItem.segmentGroup.m_hiddenGroups;
                            itemSize = group.MessageItem.segmentGroup.items.Length;
                        }
                        // Hidden-group counts only matter when the parent definition actually has
                        // hidden groups; with zero, the stored index is already correct.
                        if (hiddenGroups != null && hiddenGroups.nNumHiddenGroups != 0)
                        {
                            InternalElement[] items = ((IElementContainer)parentElement).Children;
                            int newIndex = 0;
                            for (int i = 0; i < itemSize; i++)
                            {
                                // Unlike the hidden-parent branch, the offset is returned without
                                // adding index. For example, arrChildren of 1, 2, 1 with this
                                // element at position 2 returns 3.
                                if (this == items[i])
                                    break;
                                newIndex += hiddenGroups.arrChildren[i];
                            }
                            return newIndex;
                        }
                    }
                }
                return index;
            }
        }

        #endregion

        #region base implementation

        /// <summary>
        /// Parent and position are fixed at construction; a root element is created with a null
        /// parent.
        /// </summary>
        protected internal InternalElement (InternalElement parent, int nIndex)
        {
            parentElement = parent;
            index = nIndex;
        }
        
        internal bool HasParent
        {
            get { return (parentElement != null); }
        }

        #endregion

        #region IMessageElement

        /// <summary>
        /// Exposes the parent through the public interface; it is null for a root element.
        /// </summary>
        public IMessageElement Parent
        {
            get { return parentElement; }
        }
        public abstract IMessageElement AppendElement ();
        public abstract IMessageElement AppendElement (String msg);

        public abstract byte[] GetBinaryValue ();

        /// <summary>
        /// Only primitive elements override Value; ToString relies on that override for primitives.
        /// </summary>
        public virtual String Value
        {
            get { throw new InvalidOperationException ("The Value property can only be retrieved for primitive elements - call GetEncodedValue()"); }
            set { throw new InvalidOperationException ("The Value property can only be set for primitive elements - call SetEncodedValue()"); }
        }

        public abstract int Count { get; }

        public abstract IMessageElement GetElementAt (int index);

        /// <summary>
        /// Only messages and segment groups override this and UnknownSegmentCount.
        /// </summary>
        public virtual IMessageElement GetUnknownSegment(int nIndex)
        {
            throw new InvalidOperationException("getUnknownSegment may only be called on messages and segment groups");
        }

        /// <summary>
        /// Base version discards the segment and leaves inputErrors untouched; containers that
        /// accept unknown segments override it.
        /// </summary>
        internal virtual void AttachUnknownSegment(SegmentElement pSegment, InputErrorCollection inputErrors)
        {
        }

        /// <summary>
        /// Base version ignores the change notification.
        /// </summary>
        internal virtual void TypeFieldChanged(int typeFieldindex, int repeatIndex, bool deleted)
        {
        }

        /// <summary>
        /// Positional indexer that forwards to GetElementAt(int), so it has the same range rules
        /// and exceptions.
        /// </summary>
        public IMessageElement this [int index]
        {
            get { return GetElementAt(index); }
        }

        public abstract IMessageElement GetElementAt (String child);

        public abstract IList GetElementCollection (String spec);
        
        public abstract String GetEncodedValue ();

        public abstract bool IsEmpty { get; }

        public abstract bool IsPresent { get; }

        public abstract bool IsNull { get; }

        /// <summary>
        /// Both public validators share ValidateInternal; this one passes true so warnings are
        /// reported along with errors.
        /// </summary>
        public IList Validate()
        {
            return ValidateInternal(true);
        }

        /// <summary>
        /// Passes false, so only errors are collected.
        /// </summary>
        public IList ValidateWithErrorsOnly()
        {
            return ValidateInternal(false);
        }

        internal virtual void RemoveInputErrors (InputErrorCollection inputErrors)
        {
        }

        /// <summary>
        /// Each call creates a new enumerator positioned before the first child.
        /// </summary>
        public IEnumerator GetEnumerator()
        {
            return new ElementEnumerator(this);
        }

        /// <summary>
        /// Sealed so every element renders the same way: primitives give their plain Value, and all
        /// other node types give their encoded form.
        /// </summary>
        public sealed override String ToString()
        {
            if (NodeType == ElementNodeType.Primitive)
                return Value;
            return GetEncodedValue ();
        }

        public abstract String GetUserData (String key);

        public abstract void RemoveAllElements ();

        public abstract void RemoveElementAt (int index);

        public abstract void SetEmpty ();

        public abstract void SetNull ();

        public abstract void SetBinaryValue(byte [] binValue);

        public abstract String SetEncodedValue(String encodedValue);

        public abstract String Name { get; }

        public abstract IMetaData MetaData { get; }

        public abstract ElementNodeType NodeType { get; }

        public abstract int SegmentNumber { get; }

        public abstract int SegmentNumberInMessage { get; }

        /// <summary>
        /// Returning false means this element did not take the segment; container types override
        /// this to attach it.
        /// </summary>
        internal virtual bool AttachSegment(SegmentImplBase segment, int index, InputErrorCollection inputErrors)
        {
            return false;
        }

        /// <summary>
        /// Default false, so callers that check this first never reach the throwing
        /// GetEquationValue or GetStringEquationValue on the base.
        /// </summary>
        internal virtual bool HasValidationEquation (int fieldIndex)
        {
            return false;
        }

        internal virtual double GetEquationValue (int fieldIndex)
        {
            throw new InvalidOperationException ("Internal error");
        }

        internal virtual String GetStringEquationValue (int fieldIndex)
        {
            throw new InvalidOperationException ("Internal error");
        }

        /// <summary>
        /// Only overriding types can answer this; the base treats any call as an internal error.
        /// </summary>
        internal virtual bool DoesElementCurrentlyExist (int nIndex)
        {
            throw new InvalidOperationException ("Internal error");
        }

        // Given a list of items and a starting index which indicates the next
        // item in the list being looked at, returns true if, given the processed
        // input, that item seems to have been provided in the message.
        internal virtual bool IsRequired (IntList list, int start)
        {
            // Base version never reports an item as provided.
            return false;
        }

        /// <summary>
        /// Both ParseOutput overloads throw here; only types that override them can produce output.
        /// </summary>
        internal virtual bool ParseOutput (SeparatorList separators, bool bUseRawValues, ref int nSegCount)
        {
            throw new InvalidOperationException ("Internal error");
        }

        internal virtual bool ParseOutput (bool bCanNotOutputEverything, SeparatorList separators,
            bool bUseRawValues, ref int nSegCount)
        {
            throw new InvalidOperationException ("Internal error");
        }
        internal abstract void DoValidate (SeparatorList separators, ArrayList errs,
            bool reportWarnings, ErrorPosition errorPosition, bool bInput);

        /// <summary>
        /// Base version accepts the text unchanged and records no input errors; the returned string
        /// is the value kept.
        /// </summary>
        internal virtual string DoSetEncodedValue(string encodedValue, InputErrorCollection inputErrors)
        {
            return encodedValue;
        }

        /// <summary>
        /// Passes -1 so the named segment itself gets no partial component marking.
        /// </summary>
        protected internal void SetPreceedingSegmentsAsProcessed(SeparatorList separators,
            MessageSetDefn messageSetDefn, SegmentDefn segment)
        {
            SetPreceedingSegmentsAsProcessed(separators, messageSetDefn, segment, -1);
        }

        /// <summary>
        /// Marks header segments as processed in the separator list, using the first message
        /// definition's items. Each header before the one named by segment is marked whole. At the
        /// named one, the components before index are marked only if index &gt; 0, and the loop
        /// stops. For example, with headers A, B, C, segment B and index 3, A is marked, B's first
        /// components are marked, and C is untouched. A null segment marks every header; an empty
        /// message list marks nothing.
        /// </summary>
        protected internal void SetPreceedingSegmentsAsProcessed(SeparatorList separators,
            MessageSetDefn messageSetDefn, SegmentDefn segment, int index)
        {
            if (messageSetDefn.messages.Length > 0)
            {
                // all headers for all message types should be the same
                MessageDefn messageDefn = messageSetDefn.messages[0];
                for (int i = 0; i < messageSetDefn.numHeaderSegments; i++)
                {
                    if (segment != null && messageDefn.items[i].name.Equals(segment.Name))
                    {
                        if (index > 0)
                        {
                            separators.SetProcessedComponentsBeforeIndex(segment,
                            index);
                        }
                        break;
                    }
                    else
                    {
                        separators.SetSegmentAsProcessed(messageDefn.items[i].name);
                    }
                }
            }
        }

        /// <summary>
        /// Accepts only values from Segment to Data inclusive, then converts to
        /// SeparatorDefn.SeparatorType through the integer value, so the two enums must share
        /// numbering over that range.
        /// </summary>
        public String GetSeparatorValue(SeparatorType sep)
        {
            if ((int)sep < (int)(SeparatorType.Segment) ||
                (int)sep > (int)(SeparatorType.Data))
            {
                throw new ArgumentException("sep is not a valid separator", "sep");
            }
            return Separators.GetSeparatorValue((SeparatorDefn.SeparatorType)sep);
        }

        /// <summary>
        /// Stores the new separator in the separator list, then copies it into the message field
        /// whose characters define that separator, so the encoded message agrees with the list.
        /// </summary>
        public void SetSeparatorValue(SeparatorType sep, String newValue)
        {
            if ((int)sep < (int)(SeparatorType.Segment) ||
                (int)sep > (int)(SeparatorType.Data))
            {
                throw new ArgumentException("sep is not a valid separator", "sep");
            }
            if (newValue == null)
            {
                throw new ArgumentNullException("newValue", "newValue is null");
            }

            SeparatorList separators = Separators;
            separators.SetSeparatorValue((SeparatorDefn.SeparatorType)sep,
                newValue);
            // Path is where the separator lives in the message, and pos is its character offset
            // inside that field.
            Path p = separators.GetSeparatorFieldPath((SeparatorDefn.SeparatorType)sep);
            int pos = separators.GetSeparatorFieldPosition((SeparatorDefn.SeparatorType)sep);
            // see if the value overlaps into any subsequent fields with separators
            if (p.ItemPath.Length > 0)
            {
                IMessageElement fieldElem = GetElementAt(p.ItemPath);
                if (p.UsingIndexes)
                {
                    // An ArgumentException or InvalidOperationException while descending stops the
                    // walk, leaving fieldElem at the deepest element reached; if that is not a
                    // field, nothing is written.
                    try
                    {
                        IntList list = p.FieldIndexes;
                        int size = list.Count;
                        for (int i = 0; i < size; i++)
                        {
                            fieldElem = fieldElem.GetElementAt(list[i]);
                        }
                    }
                    catch (ArgumentException)
                    {
                    }
                    catch (InvalidOperationException)
                    {
                    }
                }

                Debug.Assert(fieldElem is FieldImpl);
                if (fieldElem is FieldImplBase)
                {
                    FieldImplBase f = (FieldImplBase)fieldElem;
                    int endPos = pos + 1;
                    bool foundMatch = false;
                    SeparatorDefn.SeparatorType sepType;
                    // Among all separator types stored in the same field, this finds the nearest
                    // position after pos; that becomes endPos, so the write never overruns the
                    // next separator. With none found, endPos stays pos + 1. For example, pos 1
                    // with others at 2 and 4 gives endPos 2.
                    for (sepType = SeparatorDefn.SeparatorType.Segment;
                        (int)sepType < (int)(SeparatorDefn.SeparatorType.Count); sepType++)
                    {
                        // see if this separator type is at same place in message
                        if (separators.GetSeparatorFieldPath(sepType).OnPath(f))
                        {
                            // see if separator is after the one being manipulated and
                            // also fits within the check field
                            int tempPos = separators.GetSeparatorFieldPosition(sepType);
                            // The separator being set has tempPos equal to pos, so the strict
                            // comparison excludes it.
                            if (tempPos > pos && !foundMatch)
                            {
                                // first one found
                                endPos = tempPos;
                                foundMatch = true;
                            }
                            else if (tempPos > pos)
                            {
                                if (foundMatch && tempPos < endPos)
                                {
                                    endPos = tempPos;
                                }
                            }
                        }
                    }
                    StringBuilder sb = new StringBuilder(fieldElem.Value);
                    // Extends the text to reach pos, padding with '\0' characters, so a short or
                    // empty field can still receive the separator.
                    if (sb.Length < (pos + 1))
                    {
                        sb.Length = (pos + 1);
                    }
                    // Writes endPos − pos characters taken from the start of newValue, so newValue
                    // must hold at least that many characters.
                    for (int i = 0; i < (endPos - pos); ++i)
                    {
                        sb[i + pos] = newValue[i];
                    }
                    // The change goes back through the field's Value setter rather than being left
                    // in the copy.
                    fieldElem.Value = sb.ToString();
                }
            }
        }

        #region IDisposable

        /// <summary>
        /// Base version holds nothing to release; overriding types can free resources.
        /// </summary>
        public virtual void Dispose()
        {
        }

        #endregion

        #endregion

        /// <summary>
        /// Delegates to the parent, so the top of any chain must override this; with a null parent
        /// the access throws NullReferenceException.
        /// </summary>
        internal virtual SegmentSerializer Serializer
        {
            get
            {
                return parentElement.Serializer;
            }
        }

        /// <summary>
        /// Casts the public result back to InternalElement, so every child returned by GetElementAt
        /// must derive from this class.
        /// </summary>
        internal virtual InternalElement GetElementAtInternal(int nIndex)
        {
            return (InternalElement)GetElementAt(nIndex);
        }

        /// <summary>
        /// Returns the error severity associated with the specified error for
        /// this message (which may override the value from the site file).
        /// </summary>
        public ErrorSeverity GetErrorSeverity(ErrorCode err)
        {
            // The valid codes run from MinErrorCode to MaxErrorCode,
            // inclusive, so the ErrorCode enum must keep that range contiguous.
            if ((int)err < (int)ErrorCode.MinErrorCode)
            {
                // Codes below MinErrorCode are rejected, and the message includes the numeric
                // code.
                throw new ArgumentOutOfRangeException("err", err, @"Specified error number " + (int)err +
                    " is too low");
            }
            if ((int)err > (int)ErrorCode.MaxErrorCode)
            {
                throw new ArgumentOutOfRangeException("err", err, @"Specified error number " + (int)err +
                    " is too high");
            }
            // Severities are stored per message in the separator list; without one, every code
            // reports Error.
            SeparatorList separators = Separators;
            if (separators != null)
            {
                return separators.GetValidErrSettingErrType(err);
            }
            return ErrorSeverity.Error;
        }


        /// <summary>
        /// Sets the error severity of the specified error for this message only
        /// (overriding the value from the site file.)
        /// </summary>
        public void SetErrorSeverity(ErrorCode err, ErrorSeverity errType)
        {
            if ((int)err < (int)ErrorCode.MinErrorCode)
            {
                throw new ArgumentOutOfRangeException("err", err, @"Specified error number " + (int)err +
                    " is too low");
            }
            if ((int)err > (int)ErrorCode.MaxErrorCode)
            {
                throw new ArgumentOutOfRangeException("err", err, @"Specified error number " + (int)err +
                    " is too high");
            }
            // With no separator list, the new severity is silently dropped rather than raising an
            // error.
            SeparatorList separators = Separators;
            if (separators != null)
            {
                separators.SetValidErrSettingErrType(err, errType);
            }
        }

        /// <summary>
        /// Returns an identical copy of this element and all of its children.
        /// The returned element and all of its children are completely
        /// independent of this element and its children.
        /// </summary>
        public abstract object Clone ();

        /// <summary>
        /// Returns true if the value passed in is a reference to this element
        /// </summary>
        public sealed override bool Equals (Object o)
        {
            // Identity comparison only: two structurally equal elements are unequal.
            return this == o;
        }

        /// <summary>
        /// Returns true if the given element is identically the same object as this 
        /// element. Note that this is a reference only comparison so that two 
        /// elements that are structurally or semantically identical will return false.
        /// </summary>
        public bool Equals(IMessageElement elem)
        {
            return this == elem;
        }

        /// <summary>
        /// Uses the object-identity hash, which matches the reference-based Equals above.
        /// </summary>
        public override int GetHashCode()
        {
            return base.GetHashCode();
        }

        internal abstract void ClearPath();

        internal virtual StringBuilder GetNumericalPath(StringBuilder path)
        {
            return path;
        }

        /// <summary>
        /// Each subclass reads its own part of the input stream here, records problems in
        /// inputErrors, and fills in res.
        /// </summary>
        internal abstract bool ParseStream(IParserStream stream, InputErrorCollection inputErrors, ParseResult res, ErrorPosition errorPosition);
        /// <summary>
        /// SegmentElement overrides this to return true for a segment that has segment number -1
        /// and is empty.
        /// </summary>
        internal virtual bool OnlyUsedForReading
        {
            get
            {
                return false;
            }
        }

        /// <summary>
        /// Walks children by position through the element's own Count and GetElementAt, so changes
        /// made during iteration are seen at the next step.
        /// </summary>
        [Serializable]
        private class ElementEnumerator : IEnumerator
        {
            private InternalElement elem;
            private int index;

            /// <summary>
            /// Starts at -1, before the first child, as IEnumerator requires.
            /// </summary>
            internal ElementEnumerator (InternalElement elem)
            {
                this.elem = elem;
                index = -1;
            }

            public object Current
            {
                get { 
                    // Bounds are checked against the live Count, so Current throws both before the
                    // first MoveNext and after the last one.
                    if (index < 0 || index >= elem.Count)
                        throw new InvalidOperationException ("Enumerator is before the start or after the end of the collection");
                    return elem.GetElementAt (index); 
                }
            }
            

            public void Reset()
            {
                index = -1;
            }

            public bool MoveNext()
            {
                // The index advances even past the end, and the result is true only while it is
                // still below Count; with no children, the first call returns false.
                return ((index = index + 1) < elem.Count);
            }
        }
    }
}

using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    //
    // InsuranceTypeCodeType
    //
    #region InsuranceTypeCodeType
    /// <summary>
    /// A class that represents the "InsuranceTypeCodeType" simple type in the schema.
    /// xml:doc = "Insurance type code - P (primary), S (secondary), T (tertiary), U (default - unknown), and PP (Pre-pay)."
    /// </summary>
    internal class InsuranceTypeCodeType : SchemaString
    {
        /// <summary>
        /// Creates a null instance of <see cref="InsuranceTypeCodeType"/>.
        /// </summary>
        internal InsuranceTypeCodeType(): base()
        {
        }

        /// <summary>
        /// Creates an instance of <c>InsuranceTypeCodeType</c>
        /// from a <see cref="string"/>
        /// instance.
        /// </summary>
        /// <param name="newValue">
        /// The <c>string</c> value to use.
        /// </param>
        internal InsuranceTypeCodeType(string newValue) : base(newValue)
        {
            // Validate is called after the base constructor has stored the value, so it sees the
            // string as given.
            Validate();
        }

        /// <summary>
        /// Creates an instance of <c>InsuranceTypeCodeType</c>
        /// from a <see cref="SchemaString"/>
        /// instance.
        /// </summary>
        /// <param name="newValue">
        /// The <c>SchemaString</c> value to use.
        /// </param>
        internal InsuranceTypeCodeType(SchemaString newValue) : base(newValue)
        {
            // Validate is called after the base constructor has copied from the other
            // SchemaString.
            Validate();
        }

        ///	<summary>
        ///	A static array of regex strings that contain all the regex patterns for
        ///	this <c>InsuranceTypeCodeType</c> type.
        ///	</summary>
        internal static string[] sPatternValues = {"P|S|T|U|PP"};

        ///	<summary>
        ///	Gets the number of regex patterns for this
        ///	<c>InsuranceTypeCodeType</c> type.
        ///	</summary>
        internal static int GetPatternCount()
        {
            // This is always 1 for this type, because the array holds one pattern.
            return sPatternValues.Length;
        }

        ///	<summary>
        ///	Gets a regex pattern string by ordinal index for this
        ///	<c>InsuranceTypeCodeType</c> type.
        ///	</summary>
        internal static string GetPatternValue(int index)
        {
            // The only valid index is 0; any other index throws IndexOutOfRangeException from the
            // array access.
            return sPatternValues[index];
        }

        ///	<summary>
        /// Check to see that this value is valid for this type.
        ///	</summary>
        internal void Validate()
        {
        }
    }
    #endregion

    //
    // MailAddressType
    //
    #region MailAddressType
    /// <summary>
    /// A class that represents the "MailAddressType" simple type in the schema.
    /// xml:doc = " may be site or user "
    /// </summary>
    internal class MailAddressType : SchemaString
    {
        /// <summary>
        /// Creates a null instance of <see cref="MailAddressType"/>.
        /// </summary>
        internal MailAddressType(): base()
        {
        }

        /// <summary>
        /// Creates an instance of <c>MailAddressType</c>
        /// from a <see cref="string"/>
        /// instance.
        /// </summary>
        /// <param name="newValue">
        /// The <c>string</c> value to use.
        /// </param>
        internal MailAddressType(string newValue) : base(newValue)
        {
            // Validate is called after the base constructor has stored the value.
            Validate();
        }

        /// <summary>
        /// Creates an instance of <c>MailAddressType</c>
        /// from a <see cref="SchemaString"/>
        /// instance.
        /// </summary>
        /// <param name="newValue">
        /// The <c>SchemaString</c> value to use.
        /// </param>
        internal MailAddressType(SchemaString newValue) : base(newValue)
        {
            // Validate is called after the base constructor has copied from the other
            // SchemaString.
            Validate();
        }

        ///	<summary>
        ///	A static array of regex strings that contain all the regex patterns for
        ///	this <c>MailAddressType</c> type.
        ///	</summary>
        internal static string[] sPatternValues = {"(mailto:)?[^\\.]{1,35}(\\.[^@]{1,3})?(@[A-Za-z0-9]+\\.[A-Za-z]{2,4})?"};

        ///	<summary>
        ///	Gets the number of regex patterns for this
        ///	<c>MailAddressType</c> type.
        ///	</summary>
        internal static int GetPatternCount()
        {
            // This is always 1 for this type.
            return sPatternValues.Length;
        }

        ///	<summary>
        ///	Gets a regex pattern string by ordinal index for this
        ///	<c>MailAddressType</c> type.
        ///	</summary>
        internal static string GetPatternValue(int index)
        {
            // The only valid index is 0; any other index throws IndexOutOfRangeException.
            return sPatternValues[index];
        }

        ///	<summary>
        /// Check to see that this value is valid for this type.
        ///	</summary>
        internal void Validate()
        {
        }
    }
    #endregion

    //
    // MailboxType
    //
    #region MailboxType
    /// <summary>
    /// A class that represents the "MailboxType" type in the schema.
    /// </summary>
    /// <remarks>
    /// <para>
    /// <b>Declared Elements:</b>
    /// </para>
    /// <list type="bullet">
    /// <item>Element: <b>MailboxID</b> [0..1] and of type an__35</item>
    /// <item>Element: <b>DeliveredID</b> [0..1] and of type an__35</item>
    /// <item>Element: <b>AdditionalTraceNumber</b> [0..1] and of type an__3</item>
    /// <item>Element: <b>AcknowledgementID</b> [0..1] and of type an__35</item>
    /// </list>
    /// </remarks>
    internal class MailboxType : Node
    {

        ///	<summary>
        ///	A reference to the <c>MailboxID</c> child element.
        ///	</summary>
        internal MailboxIDCollection MyMailboxIDs = new MailboxIDCollection();

        ///	<summary>
        ///	A reference to the <c>DeliveredID</c> child element.
        ///	</summary>
        internal DeliveredIDCollection MyDeliveredIDs = new DeliveredIDCollection();

        ///	<summary>
        ///	A reference to the <c>AdditionalTraceNumber</c> child element.
        ///	</summary>
        internal AdditionalTraceNumberCollection MyAdditionalTraceNumbers = new AdditionalTraceNumberCollection();

        ///	<summary>
        ///	A reference to the <c>AcknowledgementID</c> child element.
        ///	</summary>
        internal AcknowledgementIDCollection MyAcknowledgementIDs = new AcknowledgementIDCollection();

        internal MailboxType(XmlDocument doc) : base(doc)
        {
            // Every constructor must wire the four collections back to this instance. Without it
            // their enumerators are built with a null parent and fail on the first MoveNext.
            SetCollectionParents();
        }

        internal MailboxType(XmlNode node) :  base(node)
        {
            SetCollectionParents();
        }

        internal MailboxType(Node node) :  base(node)
        {
            SetCollectionParents();
        }

        internal MailboxType(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// This walks each of the four declared child elements in the messaging namespace and
        /// re-applies the prefix to every occurrence. Elements that are not in that namespace, or
        /// that have other names, are left alone.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // The next sibling is looked up from the current node after it has been adjusted, so
            // the walk relies on adjusting a prefix not moving the node out of the sibling chain.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MailboxID"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MailboxID", curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }

            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredID"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredID", curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }

            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "AdditionalTraceNumber"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "AdditionalTraceNumber", curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }

            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementID"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementID", curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }

        }

        // This sets a type attribute (xsi:type) to be the name of this type
        internal void SetXsiType()
        {
            // The cast assumes this wrapper sits on an element, since only an element can carry
            // attributes.
            XmlElement el = (XmlElement) domNode;
            // This writes the attribute "type" in the XML Schema instance namespace, so a
            // serializer emits it as xsi:type with whatever prefix that namespace has in the
            // document. The value is the schema type name, written without a prefix.
            el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "MailboxType");
        }

        /// <summary>
        /// This links each child-element collection to this node so that foreach over MyMailboxIDs
        /// and the others reads this element's DOM. It must be repeated in any new constructor.
        /// </summary>
        void SetCollectionParents()
        {
            MyMailboxIDs.Parent = this;
            MyDeliveredIDs.Parent = this;
            MyAdditionalTraceNumbers.Parent = this;
            MyAcknowledgementIDs.Parent = this;
        }
        
        internal class MailboxIDCollection: System.Collections.IEnumerable
        {
            private MailboxType parent;
            internal MailboxType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal MailboxIDEnumerator GetEnumerator()
            {
                return new MailboxIDEnumerator(parent);
            }
        }

        internal class MailboxIDEnumerator: System.Collections.IEnumerator
        {
            readonly MailboxType parent;
            private int nIndex;
            internal MailboxIDEnumerator(MailboxType par)
            {
                parent = par;
                // The index starts one before the first occurrence, so the first MoveNext lands on
                // index 0. Reading Current before MoveNext asks for occurrence -1.
                nIndex = -1;
            }

            internal an__35 Current
            {
                get
                {
                    // Each read of Current builds a fresh value from the DOM node at this index,
                    // so changing the returned value does not change the document.
                    return parent.GetMailboxIDAt(nIndex);
                }
            }

            public void Reset()
            {
                // Reset only rewinds the index. The parent and the live DOM count are left as they
                // are.
                nIndex = -1;
            }

            public bool MoveNext()
            {
                // The count is read from the DOM on every step, not captured up front. Children
                // added or removed while iterating change where the loop stops. For example, with
                // 1 MailboxID the first MoveNext gives 0 < 1 (true) and the second gives 1 < 1
                // (false).
                nIndex++;
                return(nIndex < parent.MailboxIDCount);
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    // The non-generic Current forwards to the typed property, so both paths read
                    // the same DOM node.
                    return(Current);
                }
            }

        }

        internal class DeliveredIDCollection: System.Collections.IEnumerable
        {
            private MailboxType parent;
            internal MailboxType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal DeliveredIDEnumerator GetEnumerator()
            {
                return new DeliveredIDEnumerator(parent);
            }
        }

        internal class DeliveredIDEnumerator: System.Collections.IEnumerator
        {
            readonly MailboxType parent;
            private int nIndex;
            internal DeliveredIDEnumerator(MailboxType par)
            {
                parent = par;
                // This has the same start-before-first rule as the MailboxID enumerator: MoveNext
                // must be called before Current.
                nIndex = -1;
            }

            internal an__35 Current
            {
                get
                {
                    // Each call returns a new value read from the DOM, not a cached one.
                    return parent.GetDeliveredIDAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                // The DeliveredID count is re-read on each step, so edits made during iteration
                // shift the end point.
                nIndex++;
                return(nIndex < parent.DeliveredIDCount);
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }

        }

        internal class AdditionalTraceNumberCollection: System.Collections.IEnumerable
        {
            private MailboxType parent;
            internal MailboxType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal AdditionalTraceNumberEnumerator GetEnumerator()
            {
                return new AdditionalTraceNumberEnumerator(parent);
            }
        }

        internal class AdditionalTraceNumberEnumerator: System.Collections.IEnumerator
        {
            readonly MailboxType parent;
            private int nIndex;
            internal AdditionalTraceNumberEnumerator(MailboxType par)
            {
                parent = par;
                // The index starts at -1 so that the first MoveNext moves to occurrence 0.
                nIndex = -1;
            }

            internal an__3 Current
            {
                get
                {
                    // This yields the AdditionalTraceNumber value type rather than the one used by
                    // the other three elements.
                    return parent.GetAdditionalTraceNumberAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                // The AdditionalTraceNumber count is re-read on each step; the loop ends when the
                // index equals the live count.
                nIndex++;
                return(nIndex < parent.AdditionalTraceNumberCount);
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }

        }

        internal class AcknowledgementIDCollection: System.Collections.IEnumerable
        {
            private MailboxType parent;
            internal MailboxType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal AcknowledgementIDEnumerator GetEnumerator()
            {
                return new AcknowledgementIDEnumerator(parent);
            }
        }

        internal class AcknowledgementIDEnumerator: System.Collections.IEnumerator
        {
            readonly MailboxType parent;
            private int nIndex;
            internal AcknowledgementIDEnumerator(MailboxType par)
            {
                parent = par;
                // The index starts at -1 so that the first MoveNext moves to occurrence 0.
                nIndex = -1;
            }

            internal an__35 Current
            {
                get
                {
                    // Each call returns a new value read from the DOM, not a cached one.
                    return parent.GetAcknowledgementIDAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                // The AcknowledgementID count is re-read on each step; the loop ends when the
                // index equals the live count.
                nIndex++;
                return(nIndex < parent.AcknowledgementIDCount);
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }

        }

        //
        // MailboxID Accessor Methods
        //

        /// <summary>
        /// Gets the minimum number of times the <c>MailboxID</c>
        /// child element can occur within a <c>MailboxType</c> element.
        /// </summary>
        internal static int MailboxIDMinCount
        {
            // This matches GetMailboxIDMinCount; both must change together.
            get { return 0; }
        }

        /// <summary>
        /// Gets the maximum number of times the <c>MailboxID</c>
        /// child element can occur within a <c>MailboxType</c> element.
        /// </summary>
        internal static int MailboxIDMaxCount
        {
            // This matches GetMailboxIDMaxCount; both must change together.
            get { return 1; }
        }

        /// <summary>
        /// Gets the actual number of times the <c>MailboxID</c>
        /// child element occurs within this <c>MailboxType</c> element.
        /// </summary>
        internal int MailboxIDCount
        {
            // This is counted live from the DOM on each access, and it may exceed
            // MailboxIDMaxCount if the input held duplicates.
            get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MailboxID"); }
        }

        /// <summary>
        /// Gets the value of the <c>MailboxID</c> child element.
        /// This is a convenience property for when the <c>MailboxID</c> element
        /// is known to occur exactly zero (0) or one (1) time.
        /// </summary>
        internal an__35 MailboxID
        {
            // This is the same as GetMailboxIDAt(0), so it reads the first occurrence only.
            get { return GetMailboxIDAt(0); }
        }

        /// <summary>
        /// Gets the minimum number of times the <c>MailboxID</c>
        /// child element can occur within a <c>MailboxType</c> element.
        /// </summary>
        internal static int GetMailboxIDMinCount()
        {
            return 0;
        }

        /// <summary>
        /// Gets the maximum number of times the <c>MailboxID</c>
        /// child element can occur within a <c>MailboxType</c> element.
        /// </summary>
        internal static int GetMailboxIDMaxCount()
        {
            return 1;
        }

        /// <summary>
        /// Gets the actual number of times the <c>MailboxID</c>
        /// child element occurs within this <c>MailboxType</c> element.
        /// </summary>
        internal int GetMailboxIDCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MailboxID");
        }

        /// <summary>
        /// Check to see if the <c>MailboxID</c> child element occurs 
        /// within this <c>MailboxType</c> element.
        /// </summary>
        internal bool HasMailboxID()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MailboxID");
        }

        /// <summary>
        /// Creates a new instance of the <c>MailboxID</c> child element.
        /// </summary>
        internal an__35 NewMailboxID()
        {
            // The returned value is detached: nothing is added to the document until it is passed
            // to Add or Insert.
            return new an__35();
        }

        /// <summary>
        /// Gets the value of the <c>MailboxID</c> child element.
        /// </summary>
        /// <param name="index">
        /// In which occurance of the <c>MailboxID</c> element to retrieve the value from this
        /// <c>MailboxType</c> instance. 
        /// </param>
        /// <remarks>
        /// <para>
        /// The value returned is not directly modifiable; to
        /// change the value, use the method
        /// <see cref="ReplaceMailboxIDAt(an__35,int)"/>.
        /// </para>
        /// </remarks>
        internal an__35 GetMailboxIDAt(int index)
        {
    		// The index counts only MailboxID elements in the messaging namespace, not all
    		// children. For example, index 0 is the first MailboxID even if a DeliveredID comes
    		// before it.
    		return new an__35(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MailboxID", index)));
    	}

        /// <summary>
        /// Gets a cursor to be used with iterating occurances of the <c>MailboxID</c> element.
        /// </summary>
        /// <remarks>
        /// <para>
        /// All of the Iterator methods are to be used as a set.
        /// </para>
        /// <para>
        /// Note that this cursor is invalidated after any modifications
        /// are made to the contents of the containing <c>MailboxType</c> element.
        /// </para>
        /// </remarks>
        internal XmlNode GetStartingMailboxIDCursor()
        {
            // This returns null when no MailboxID child exists, which means an empty iteration.
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MailboxID");
        }

        /// <summary>
        /// Gets the next available occurance of the <c>MailboxID</c> element
        ///  given the end of an iteration of the same type.
        /// </summary>
        /// <param name="curNode">
        /// The <c>MailboxID</c> element to use as the current node in the iteration.
        /// </param>
        /// <remarks>
        /// <para>
        /// All of the Iterator methods are to be used as a set.
        /// </para>
        /// <para>
        /// Note that this cursor is invalidated after any modifications
        /// are made to the contents of the containing <c>MailboxType</c> element.
        /// </para>
        /// </remarks>
        internal XmlNode GetAdvancedMailboxIDCursor(XmlNode curNode)
        {
            // This returns null after the last MailboxID, which ends the cursor loop.
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MailboxID", curNode);
        }

        /// <summary>
        /// Gets a value of the <c>MailboxID</c> element given the current element
        /// in an iteration of the same.
        /// </summary>
        /// <remarks>
        /// <para>
        /// The value returned is not directly modifiable; to
        /// change the value, use the method
        /// <see cref="ReplaceMailboxIDAt(an__35,int)"/>.
        /// </para>
        /// <para>
        /// All of the Iterator methods are to be used as a set.
        /// </para>
        /// <para>
        /// Note that this cursor is invalidated after any modifications
        /// are made to the contents of the containing <c>MailboxType</c> element.
        /// </para>
        /// </remarks>
        internal an__35 GetMailboxIDValueAtCursor(XmlNode curNode)
        {
            // A null cursor, as returned once iteration passes the last occurrence, raises
            // XmlException rather than yielding an empty value.
            if (curNode == null) throw new XmlException("Out of range");
            // The value is taken from InnerText, so text from any descendants is concatenated. The
            // indexed getter goes through GetDomNodeValue instead.
            return new an__35(curNode.InnerText);
        }

        /// <summary>
        /// Gets the value of the <c>MailboxID</c> child element.
        /// This is a convenience method for when the <c>MailboxID</c> element 
        /// is known to occur either zero (0) or one (1) time.
        /// </summary>
        internal an__35 GetMailboxID()
        {
            return GetMailboxIDAt(0);
        }

        /// <summary>
        /// Deletes a single occurance of the <c>MailboxID</c> element
        /// from this <c>MailboxType</c> element.
        /// </summary>
        /// <param name="index">
        /// In which occurance of the <c>MailboxID</c> element to delete.
        /// </param>
        internal void RemoveMailboxIDAt(int index)
        {
            // The index is zero based over MailboxID occurrences only. Later occurrences shift
            // down by one after removal.
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MailboxID", index);
        }

        /// <summary>
        /// Deletes the first occurance of the <c>MailboxID</c> element
        /// from this <c>MailboxType</c> element.
        /// </summary>
        internal void RemoveMailboxID()
        {
            // This always removes occurrence 0, the first MailboxID in document order.
            RemoveMailboxIDAt(0);
        }

        /// <summary>
        /// Adds an instance of a
        /// <c>MailboxID</c> element.
        /// </summary>
        /// <param name="newValue">
        /// The value to add.
        /// </param>
        /// <returns>
        /// The node added.
        /// </returns>
        internal XmlNode AddMailboxID(an__35 newValue)
        {
            // A null value appends nothing and returns null, so callers must check the result
            // before using the node. Nothing here stops a second MailboxID being appended past
            // MailboxIDMaxCount.
            if (!newValue.IsNull())
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MailboxID", newValue.ToString());
            else return null;
        }

        /// <summary>
        /// Inserts an instance of a <c>MailboxID</c> element
        /// before an instance of an existing
        /// <c>MailboxID</c> element.
        /// </summary>
        /// <param name="newValue">
        /// The value to insert.
        /// </param>
        /// <param name="index">
        /// The ordinal location to insert to
        /// <c>newValue</c> before.
        /// </param>
        internal void InsertMailboxIDAt(an__35 newValue, int index)
        {
            // A null value is skipped silently, so the child count stays unchanged and no error is
            // raised.
            if (!newValue.IsNull())
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MailboxID", index, newValue.ToString());
        }

        /// <summary>
        /// Replaces an instance of an existing
        /// <c>MailboxID</c> element.
        /// </summary>
        /// <param name="newValue">
        /// The value to replace the current value with.
        /// </param>
        /// <param name="index">
        /// The (zero based) ordinal location to replace
        /// <c>newValue</c> with.
        /// </param>
        internal void ReplaceMailboxIDAt(an__35 newValue, int index)
        {
            // Unlike Add and Insert, this has no IsNull check, so newValue.ToString() is written
            // as it stands.
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MailboxID", index, newValue.ToString());
        }

        //
        // DeliveredID Accessor Methods
        //

        /// <summary>
        /// Gets the minimum number of times the <c>DeliveredID</c>
        /// child element can occur within a <c>MailboxType</c> element.
        /// </summary>
        internal static int DeliveredIDMinCount
        {
            // This matches GetDeliveredIDMinCount.
            get { return 0; }
        }

        /// <summary>
        /// Gets the maximum number of times the <c>DeliveredID</c>
        /// child element can occur within a <c>MailboxType</c> element.
        /// </summary>
        internal static int DeliveredIDMaxCount
        {
            // This matches GetDeliveredIDMaxCount.
            get { return 1; }
        }

        /// <summary>
        /// Gets the actual number of times the <c>DeliveredID</c>
        /// child element occurs within this <c>MailboxType</c> element.
        /// </summary>
        internal int DeliveredIDCount
        {
            // This is counted live from the DOM on each access.
            get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredID"); }
        }

        /// <summary>
        /// Gets the value of the <c>DeliveredID</c> child element.
        /// This is a convenience property for when the <c>DeliveredID</c> element
        /// is known to occur exactly zero (0) or one (1) time.
        /// </summary>
        internal an__35 DeliveredID
        {
            // This is the same as GetDeliveredIDAt(0).
            get { return GetDeliveredIDAt(0); }
        }

        /// <summary>
        /// Gets the minimum number of times the <c>DeliveredID</c>
        /// child element can occur within a <c>MailboxType</c> element.
        /// </summary>
        internal static int GetDeliveredIDMinCount()
        {
            return 0;
        }

        /// <summary>
        /// Gets the maximum number of times the <c>DeliveredID</c>
        /// child element can occur within a <c>MailboxType</c> element.
        /// </summary>
        internal static int GetDeliveredIDMaxCount()
        {
            return 1;
        }

        /// <summary>
        /// Gets the actual number of times the <c>DeliveredID</c>
        /// child element occurs within this <c>MailboxType</c> element.
        /// </summary>
        internal int GetDeliveredIDCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredID");
        }

        /// <summary>
        /// Check to see if the <c>DeliveredID</c> child element occurs 
        /// within this <c>MailboxType</c> element.
        /// </summary>
        internal bool HasDeliveredID()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredID");
        }

        /// <summary>
        /// Creates a new instance of the <c>DeliveredID</c> child element.
        /// </summary>
        internal an__35 NewDeliveredID()
        {
            // The returned value is detached until it is passed to Add or Insert.
            return new an__35();
        }

        /// <summary>
        /// Gets the value of the <c>DeliveredID</c> child element.
        /// </summary>
        /// <param name="index">
        /// In which occurance of the <c>DeliveredID</c> element to retrieve the value from this
        /// <c>MailboxType</c> instance. 
        /// </param>
        /// <remarks>
        /// <para>
        /// The value returned is not directly modifiable; to
        /// change the value, use the method
        /// <see cref="ReplaceDeliveredIDAt(an__35,int)"/>.
        /// </para>
        /// </remarks>
        internal an__35 GetDeliveredIDAt(int index)
        {
    		// The index counts only DeliveredID elements in the messaging namespace.
    		return new an__35(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredID", index)));
    	}

        /// <summary>
        /// Gets a cursor to be used with iterating occurances of the <c>DeliveredID</c> element.
        /// </summary>
        /// <remarks>
        /// <para>
        /// All of the Iterator methods are to be used as a set.
        /// </para>
        /// <para>
        /// Note that this cursor is invalidated after any modifications
        /// are made to the contents of the containing <c>MailboxType</c> element.
        /// </para>
        /// </remarks>
        internal XmlNode GetStartingDeliveredIDCursor()
        {
            // This returns null when no DeliveredID child exists.
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredID");
        }

        /// <summary>
        /// Gets the next available occurance of the <c>DeliveredID</c> element
        ///  given the end of an iteration of the same type.
        /// </summary>
        /// <param name="curNode">
        /// The <c>DeliveredID</c> element to use as the current node in the iteration.
        /// </param>
        /// <remarks>
        /// <para>
        /// All of the Iterator methods are to be used as a set.
        /// </para>
        /// <para>
        /// Note that this cursor is invalidated after any modifications
        /// are made to the contents of the containing <c>MailboxType</c> element.
        /// </para>
        /// </remarks>
        internal XmlNode GetAdvancedDeliveredIDCursor(XmlNode curNode)
        {
            // This returns null after the last DeliveredID.
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredID", curNode);
        }

        /// <summary>
        /// Gets a value of the <c>DeliveredID</c> element given the current element
        /// in an iteration of the same.
        /// </summary>
        /// <remarks>
        /// <para>
        /// The value returned is not directly modifiable; to
        /// change the value, use the method
        /// <see cref="ReplaceDeliveredIDAt(an__35,int)"/>.
        /// </para>
        /// <para>
        /// All of the Iterator methods are to be used as a set.
        /// </para>
        /// <para>
        /// Note that this cursor is invalidated after any modifications
        /// are made to the contents of the containing <c>MailboxType</c> element.
        /// </para>
        /// </remarks>
        internal an__35 GetDeliveredIDValueAtCursor(XmlNode curNode)
        {
            // A null cursor marks the end of iteration and raises XmlException.
            if (curNode == null) throw new XmlException("Out of range");
            // The value is taken from InnerText, whereas the indexed getter uses GetDomNodeValue.
            return new an__35(curNode.InnerText);
        }

        /// <summary>
        /// Gets the value of the <c>DeliveredID</c> child element.
        /// This is a convenience method for when the <c>DeliveredID</c> element 
        /// is known to occur either zero (0) or one (1) time.
        /// </summary>
        internal an__35 GetDeliveredID()
        {
            return GetDeliveredIDAt(0);
        }

        /// <summary>
        /// Deletes a single occurance of the <c>DeliveredID</c> element
        /// from this <c>MailboxType</c> element.
        /// </summary>
        /// <param name="index">
        /// In which occurance of the <c>DeliveredID</c> element to delete.
        /// </param>
        internal void RemoveDeliveredIDAt(int index)
        {
            // The index is zero based over DeliveredID occurrences only.
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredID", index);
        }

        /// <summary>
        /// Deletes the first occurance of the <c>DeliveredID</c> element
        /// from this <c>MailboxType</c> element.
        /// </summary>
        internal void RemoveDeliveredID()
        {
            // This always removes the first DeliveredID.
            RemoveDeliveredIDAt(0);
        }

        /// <summary>
        /// Adds an instance of a
        /// <c>DeliveredID</c> element.
        /// </summary>
        /// <param name="newValue">
        /// The value to add.
        /// </param>
        /// <returns>
        /// The node added.
        /// </returns>
        internal XmlNode AddDeliveredID(an__35 newValue)
        {
            // A null value appends nothing and returns null. The maximum of 1 is not checked here.
            if (!newValue.IsNull())
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredID", newValue.ToString());
            else return null;
        }

        /// <summary>
        /// Inserts an instance of a <c>DeliveredID</c> element
        /// before an instance of an existing
        /// <c>DeliveredID</c> element.
        /// </summary>
        /// <param name="newValue">
        /// The value to insert.
        /// </param>
        /// <param name="index">
        /// The ordinal location to insert to
        /// <c>newValue</c> before.
        /// </param>
        internal void InsertDeliveredIDAt(an__35 newValue, int index)
        {
            // A null value is skipped silently, so the child count is left unchanged.
            if (!newValue.IsNull())
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredID", index, newValue.ToString());
        }

        /// <summary>
        /// Replaces an instance of an existing
        /// <c>DeliveredID</c> element.
        /// </summary>
        /// <param name="newValue">
        /// The value to replace the current value with.
        /// </param>
        /// <param name="index">
        /// The (zero based) ordinal location to replace
        /// <c>newValue</c> with.
        /// </param>
        internal void ReplaceDeliveredIDAt(an__35 newValue, int index)
        {
            // This has no IsNull check before the value is written.
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredID", index, newValue.ToString());
        }

        //
        // AdditionalTraceNumber Accessor Methods
        //

        /// <summary>
        /// Gets the minimum number of times the <c>AdditionalTraceNumber</c>
        /// child element can occur within a <c>MailboxType</c> element.
        /// </summary>
        internal static int AdditionalTraceNumberMinCount
        {
            // This matches GetAdditionalTraceNumberMinCount.
            get { return 0; }
        }

        /// <summary>
        /// Gets the maximum number of times the <c>AdditionalTraceNumber</c>
        /// child element can occur within a <c>MailboxType</c> element.
        /// </summary>
        internal static int AdditionalTraceNumberMaxCount
        {
            // This matches GetAdditionalTraceNumberMaxCount.
            get { return 1; }
        }

        /// <summary>
        /// Gets the actual number of times the <c>AdditionalTraceNumber</c>
        /// child element occurs within this <c>MailboxType</c> element.
        /// </summary>
        internal int AdditionalTraceNumberCount
        {
            // This is counted live from the DOM on each access.
            get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "AdditionalTraceNumber"); }
        }

        /// <summary>
        /// Gets the value of the <c>AdditionalTraceNumber</c> child element.
        /// This is a convenience property for when the <c>AdditionalTraceNumber</c> element
        /// is known to occur exactly zero (0) or one (1) time.
        /// </summary>
        /// <remarks>
        /// xml:doc = "Used to retain each Trace number that comes through on these messages"
        /// </remarks>
        internal an__3 AdditionalTraceNumber
        {
            // This is the same as GetAdditionalTraceNumberAt(0).
            get { return GetAdditionalTraceNumberAt(0); }
        }

        /// <summary>
        /// Gets the minimum number of times the <c>AdditionalTraceNumber</c>
        /// child element can occur within a <c>MailboxType</c> element.
        /// </summary>
        internal static int GetAdditionalTraceNumberMinCount()
        {
            return 0;
        }

        /// <summary>
        /// Gets the maximum number of times the <c>AdditionalTraceNumber</c>
        /// child element can occur within a <c>MailboxType</c> element.
        /// </summary>
        internal static int GetAdditionalTraceNumberMaxCount()
        {
            return 1;
        }

        /// <summary>
        /// Gets the actual number of times the <c>AdditionalTraceNumber</c>
        /// child element occurs within this <c>MailboxType</c> element.
        /// </summary>
        internal int GetAdditionalTraceNumberCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "AdditionalTraceNumber");
        }

        /// <summary>
        /// Check to see if the <c>AdditionalTraceNumber</c> child element occurs 
        /// within this <c>MailboxType</c> element.
        /// </summary>
        internal bool HasAdditionalTraceNumber()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "AdditionalTraceNumber");
        }

        /// <summary>
        /// Creates a new instance of the <c>AdditionalTraceNumber</c> child element.
        /// </summary>
        internal an__3 NewAdditionalTraceNumber()
        {
            // The returned value is detached until it is passed to Add or Insert.
            return new an__3();
        }

        /// <summary>
        /// Gets the value of the <c>AdditionalTraceNumber</c> child element.
        /// </summary>
        /// <param name="index">
        /// In which occurance of the <c>AdditionalTraceNumber</c> element to retrieve the value from this
        /// <c>MailboxType</c> instance. 
        /// </param>
        /// <remarks>
        /// <para>
        /// The value returned is not directly modifiable; to
        /// change the value, use the method
        /// <see cref="ReplaceAdditionalTraceNumberAt(an__3,int)"/>.
        /// </para>
        /// <para>
        /// xml:doc = "Used to retain each Trace number that comes through on these messages"
        /// </para>
        /// </remarks>
        internal an__3 GetAdditionalTraceNumberAt(int index)
        {
    		// The index counts only AdditionalTraceNumber elements in the messaging namespace.
    		return new an__3(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AdditionalTraceNumber", index)));
    	}

        /// <summary>
        /// Gets a cursor to be used with iterating occurances of the <c>AdditionalTraceNumber</c> element.
        /// </summary>
        /// <remarks>
        /// <para>
        /// All of the Iterator methods are to be used as a set.
        /// </para>
        /// <para>
        /// Note that this cursor is invalidated after any modifications
        /// are made to the contents of the containing <c>MailboxType</c> element.
        /// </para>
        /// xml:doc = "Used to retain each Trace number that comes through on these messages"
        /// </remarks>
        internal XmlNode GetStartingAdditionalTraceNumberCursor()
        {
            // This returns null when no AdditionalTraceNumber child exists.
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "AdditionalTraceNumber");
        }

        /// <summary>
        /// Gets the next available occurance of the <c>AdditionalTraceNumber</c> element
        ///  given the end of an iteration of the same type.
        /// </summary>
        /// <param name="curNode">
        /// The <c>AdditionalTraceNumber</c> element to use as the current node in the iteration.
        /// </param>
        /// <remarks>
        /// <para>
        /// All of the Iterator methods are to be used as a set.
        /// </para>
        /// <para>
        /// Note that this cursor is invalidated after any modifications
        /// are made to the contents of the containing <c>MailboxType</c> element.
        /// </para>
        /// </remarks>
        internal XmlNode GetAdvancedAdditionalTraceNumberCursor(XmlNode curNode)
        {
            // This returns null after the last AdditionalTraceNumber.
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "AdditionalTraceNumber", curNode);
        }

        /// <summary>
        /// Gets a value of the <c>AdditionalTraceNumber</c> element given the current element
        /// in an iteration of the same.
        /// </summary>
        /// <remarks>
        /// <para>
        /// The value returned is not directly modifiable; to
        /// change the value, use the method
        /// <see cref="ReplaceAdditionalTraceNumberAt(an__3,int)"/>.
        /// </para>
        /// <para>
        /// All of the Iterator methods are to be used as a set.
        /// </para>
        /// <para>
        /// Note that this cursor is invalidated after any modifications
        /// are made to the contents of the containing <c>MailboxType</c> element.
        /// </para>
        /// xml:doc = "Used to retain each Trace number that comes through on these messages"
        /// </remarks>
        internal an__3 GetAdditionalTraceNumberValueAtCursor(XmlNode curNode)
        {
            // A null cursor marks the end of iteration and raises XmlException.
            if (curNode == null) throw new XmlException("Out of range");
            // The value is taken from InnerText, whereas the indexed getter uses GetDomNodeValue.
            return new an__3(curNode.InnerText);
        }

        /// <summary>
        /// Gets the value of the <c>AdditionalTraceNumber</c> child element.
        /// This is a convenience method for when the <c>AdditionalTraceNumber</c> element 
        /// is known to occur either zero (0) or one (1) time.
        /// </summary>
        internal an__3 GetAdditionalTraceNumber()
        {
            return GetAdditionalTraceNumberAt(0);
        }

        /// <summary>
        /// Deletes a single occurance of the <c>AdditionalTraceNumber</c> element
        /// from this <c>MailboxType</c> element.
        /// </summary>
        /// <param name="index">
        /// In which occurance of the <c>AdditionalTraceNumber</c> element to delete.
        /// </param>
        internal void RemoveAdditionalTraceNumberAt(int index)
        {
            // The index is zero based over AdditionalTraceNumber occurrences only.
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AdditionalTraceNumber", index);
        }

        /// <summary>
        /// Deletes the first occurance of the <c>AdditionalTraceNumber</c> element
        /// from this <c>MailboxType</c> element.
        /// </summary>
        internal void RemoveAdditionalTraceNumber()
        {
            // This always removes the first AdditionalTraceNumber.
            RemoveAdditionalTraceNumberAt(0);
        }

        /// <summary>
        /// Adds an instance of a
        /// <c>AdditionalTraceNumber</c> element.
        /// </summary>
        /// <param name="newValue">
        /// The value to add.
        /// </param>
        /// <returns>
        /// The node added.
        /// </returns>
        /// <remarks>
        /// xml:doc = "Used to retain each Trace number that comes through on these messages"
        /// </remarks>
        internal XmlNode AddAdditionalTraceNumber(an__3 newValue)
        {
            // A null value appends nothing and returns null. The maximum of 1 is not checked here.
            if (!newValue.IsNull())
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "AdditionalTraceNumber", newValue.ToString());
            else return null;
        }

        /// <summary>
        /// Inserts an instance of a <c>AdditionalTraceNumber</c> element
        /// before an instance of an existing
        /// <c>AdditionalTraceNumber</c> element.
        /// </summary>
        /// <param name="newValue">
        /// The value to insert.
        /// </param>
        /// <param name="index">
        /// The ordinal location to insert to
        /// <c>newValue</c> before.
        /// </param>
        /// <remarks>
        /// xml:doc = "Used to retain each Trace number that comes through on these messages"
        /// </remarks>
        internal void InsertAdditionalTraceNumberAt(an__3 newValue, int index)
        {
            // A null value is skipped silently, so the child count is left unchanged.
            if (!newValue.IsNull())
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AdditionalTraceNumber", index, newValue.ToString());
        }

        /// <summary>
        /// Replaces an instance of an existing
        /// <c>AdditionalTraceNumber</c> element.
        /// </summary>
        /// <param name="newValue">
        /// The value to replace the current value with.
        /// </param>
        /// <param name="index">
        /// The (zero based) ordinal location to replace
        /// <c>newValue</c> with.
        /// </param>
        /// <remarks>
        /// xml:doc = "Used to retain each Trace number that comes through on these messages"
        /// </remarks>
        internal void ReplaceAdditionalTraceNumberAt(an__3 newValue, int index)
        {
            // This has no IsNull check before the value is written.
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AdditionalTraceNumber", index, newValue.ToString());
        }

        //
        // AcknowledgementID Accessor Methods
        //

        /// <summary>
        /// Gets the minimum number of times the <c>AcknowledgementID</c>
        /// child element can occur within a <c>MailboxType</c> element.
        /// </summary>
        internal static int AcknowledgementIDMinCount
        {
            // This matches GetAcknowledgementIDMinCount.
            get { return 0; }
        }

        /// <summary>
        /// Gets the maximum number of times the <c>AcknowledgementID</c>
        /// child element can occur within a <c>MailboxType</c> element.
        /// </summary>
        internal static int AcknowledgementIDMaxCount
        {
            // This matches GetAcknowledgementIDMaxCount.
            get { return 1; }
        }

        /// <summary>
        /// Gets the actual number of times the <c>AcknowledgementID</c>
        /// child element occurs within this <c>MailboxType</c> element.
        /// </summary>
        internal int AcknowledgementIDCount
        {
            // This is counted live from the DOM on each access.
            get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementID"); }
        }

        /// <summary>
        /// Gets the value of the <c>AcknowledgementID</c> child element.
        /// This is a convenience property for when the <c>AcknowledgementID</c> element
        /// is known to occur exactly zero (0) or one (1) time.
        /// </summary>
        internal an__35 AcknowledgementID
        {
            // This is the same as GetAcknowledgementIDAt(0).
            get { return GetAcknowledgementIDAt(0); }
        }

        /// <summary>
        /// Gets the minimum number of times the <c>AcknowledgementID</c>
        /// child element can occur within a <c>MailboxType</c> element.
        /// </summary>
        internal static int GetAcknowledgementIDMinCount()
        {
            return 0;
        }

        /// <summary>
        /// Gets the maximum number of times the <c>AcknowledgementID</c>
        /// child element can occur within a <c>MailboxType</c> element.
        /// </summary>
        internal static int GetAcknowledgementIDMaxCount()
        {
            return 1;
        }

        /// <summary>
        /// Gets the actual number of times the <c>AcknowledgementID</c>
        /// child element occurs within this <c>MailboxType</c> element.
        /// </summary>
        internal int GetAcknowledgementIDCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementID");
        }

        /// <summary>
        /// Check to see if the <c>AcknowledgementID</c> child element occurs 
        /// within this <c>MailboxType</c> element.
        /// </summary>
        internal bool HasAcknowledgementID()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementID");
        }

        /// <summary>
        /// Creates a new instance of the <c>AcknowledgementID</c> child element.
        /// </summary>
        internal an__35 NewAcknowledgementID()
        {
            // The returned value is detached until it is passed to Add or Insert.
            return new an__35();
        }

        /// <summary>
        /// Gets the value of the <c>AcknowledgementID</c> child element.
        /// </summary>
        /// <param name="index">
        /// In which occurance of the <c>AcknowledgementID</c> element to retrieve the value from this
        /// <c>MailboxType</c> instance. 
        /// </param>
        /// <remarks>
        /// <para>
        /// The value returned is not directly modifiable; to
        /// change the value, use the method
        /// <see cref="ReplaceAcknowledgementIDAt(an__35,int)"/>.
        /// </para>
        /// </remarks>
        internal an__35 GetAcknowledgementIDAt(int index)
        {
    		// The index counts only AcknowledgementID elements in the messaging namespace.
    		return new an__35(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementID", index)));
    	}

        /// <summary>
        /// Gets a cursor to be used with iterating occurances of the <c>AcknowledgementID</c> element.
        /// </summary>
        /// <remarks>
        /// <para>
        /// All of the Iterator methods are to be used as a set.
        /// </para>
        /// <para>
        /// Note that this cursor is invalidated after any modifications
        /// are made to the contents of the containing <c>MailboxType</c> element.
        /// </para>
        /// </remarks>
        internal XmlNode GetStartingAcknowledgementIDCursor()
        {
            // This returns null when no AcknowledgementID child exists.
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementID");
        }

        /// <summary>
        /// Gets the next available occurance of the <c>AcknowledgementID</c> element
        ///  given the end of an iteration of the same type.
        /// </summary>
        /// <param name="curNode">
        /// The <c>AcknowledgementID</c> element to use as the current node in the iteration.
        /// </param>
        /// <remarks>
        /// <para>
        /// All of the Iterator methods are to be used as a set.
        /// </para>
        /// <para>
        /// Note that this cursor is invalidated after any modifications
        /// are made to the contents of the containing <c>MailboxType</c> element.
        /// </para>
        /// </remarks>
        internal XmlNode GetAdvancedAcknowledgementIDCursor(XmlNode curNode)
        {
            // This returns null after the last AcknowledgementID.
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementID", curNode);
        }

        /// <summary>
        /// Gets a value of the <c>AcknowledgementID</c> element given the current element
        /// in an iteration of the same.
        /// </summary>
        /// <remarks>
        /// <para>
        /// The value returned is not directly modifiable; to
        /// change the value, use the method
        /// <see cref="ReplaceAcknowledgementIDAt(an__35,int)"/>.
        /// </para>
        /// <para>
        /// All of the Iterator methods are to be used as a set.
        /// </para>
        /// <para>
        /// Note that this cursor is invalidated after any modifications
        /// are made to the contents of the containing <c>MailboxType</c> element.
        /// </para>
        /// </remarks>
        internal an__35 GetAcknowledgementIDValueAtCursor(XmlNode curNode)
        {
            // A null cursor marks the end of iteration and raises XmlException.
            if (curNode == null) throw new XmlException("Out of range");
            // The value is taken from InnerText, whereas the indexed getter uses GetDomNodeValue.
            return new an__35(curNode.InnerText);
        }

        /// <summary>
        /// Gets the value of the <c>AcknowledgementID</c> child element.
        /// This is a convenience method for when the <c>AcknowledgementID</c> element 
        /// is known to occur either zero (0) or one (1) time.
        /// </summary>
        internal an__35 GetAcknowledgementID()
        {
            return GetAcknowledgementIDAt(0);
        }

        /// <summary>
        /// Deletes a single occurance of the <c>AcknowledgementID</c> element
        /// from this <c>MailboxType</c> element.
        /// </summary>
        /// <param name="index">
        /// In which occurance of the <c>AcknowledgementID</c> element to delete.
        /// </param>
        internal void RemoveAcknowledgementIDAt(int index)
        {
            // The index is zero based over AcknowledgementID occurrences only.
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementID", index);
        }

        /// <summary>
        /// Deletes the first occurance of the <c>AcknowledgementID</c> element
        /// from this <c>MailboxType</c> element.
        /// </summary>
        internal void RemoveAcknowledgementID()
        {
            // This always removes the first AcknowledgementID.
            RemoveAcknowledgementIDAt(0);
        }

        /// <summary>
        /// Adds an instance of a
        /// <c>AcknowledgementID</c> element.
        /// </summary>
        /// <param name="newValue">
        /// The value to add.
        /// </param>
        /// <returns>
        /// The node added.
        /// </returns>
        internal XmlNode AddAcknowledgementID(an__35 newValue)
        {
            // A null value appends nothing and returns null. The maximum of 1 is not checked here.
            if (!newValue.IsNull())
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementID", newValue.ToString());
            else return null;
        }

        /// <summary>
        /// Inserts an instance of a <c>AcknowledgementID</c> element
        /// before an instance of an existing
        /// <c>AcknowledgementID</c> element.
        /// </summary>
        /// <param name="newValue">
        /// The value to insert.
        /// </param>
        /// <param name="index">
        /// The ordinal location to insert to
        /// <c>newValue</c> before.
        /// </param>
        internal void InsertAcknowledgementIDAt(an__35 newValue, int index)
        {
            // A null value is skipped silently, so the child count is left unchanged.
            if (!newValue.IsNull())
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementID", index, newValue.ToString());
        }

        /// <summary>
        /// Replaces an instance of an existing
        /// <c>AcknowledgementID</c> element.
        /// </summary>
        /// <param name="newValue">
        /// The value to replace the current value with.
        /// </param>
        /// <param name="index">
        /// The (zero based) ordinal location to replace
        /// <c>newValue</c> with.
        /// </param>
        internal void ReplaceAcknowledgementIDAt(an__35 newValue, int index)
        {
            // This has no IsNull check before the value is written.
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementID", index, newValue.ToString());
        }

    }
    #endregion

}

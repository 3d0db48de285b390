/*
 * Wraps one XML element that, going by its declared counts, holds exactly one
 * SigSequencePositionNumber child and at most one MultipleSigModifier child, both in the messaging
 * namespace. Every getter reads the element's current DOM children through inherited Node helpers,
 * and no field holds a child value, so results reflect any edit made to the same node. Add,
 * Insert, Replace and Remove methods write or drop child elements by their text form. The nested
 * collection and enumerator pairs let callers iterate each child kind with foreach. They work only
 * once a constructor has linked them back to this wrapper.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using System.Collections;
    using System.Xml;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

    /// <summary>
    /// The two collection fields are the only state of this class, and each exists only to give
    /// foreach access to one child kind.
    /// </summary>
    class RepeatingSIGType : Node
    {
        /// <summary>
        /// Built by the field initializer before any constructor body runs, but its parent link
        /// stays empty until SetCollectionParents assigns it.
        /// </summary>
        internal SigSequencePositionNumberCollection MySigSequencePositionNumbers = new SigSequencePositionNumberCollection();
        internal MultipleSigModifierCollection MyMultipleSigModifiers = new MultipleSigModifierCollection();

        /// <summary>
        /// Each of the four constructors forwards to the matching Node constructor and then links
        /// the collections, so every way of building the wrapper leaves enumeration usable.
        /// </summary>
        internal RepeatingSIGType(XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }

        internal RepeatingSIGType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        internal RepeatingSIGType(Node node) : base(node)
        {
            SetCollectionParents();
        }

        internal RepeatingSIGType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Visits every SigSequencePositionNumber child first, then every MultipleSigModifier
        /// child, handing each one to InternalAdjustPrefix with true. The next sibling is looked up
        /// from the node just processed, so each walk follows document order and stops when the
        /// lookup returns null.
        /// </summary>
        override internal void AdjustPrefix()
        {
            XmlNode InstanceLast;
            XmlNode InstanceTest;

            InstanceLast = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SigSequencePositionNumber");
            while (InstanceLast != null)
            {
                InternalAdjustPrefix(InstanceLast, true);
                InstanceTest = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SigSequencePositionNumber", InstanceLast);
                InstanceLast = InstanceTest;
            }

            InstanceLast = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleSigModifier");
            while (InstanceLast != null)
            {
                InternalAdjustPrefix(InstanceLast, true);
                InstanceTest = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleSigModifier", InstanceLast);
                InstanceLast = InstanceTest;
            }
        }

        /// <summary>
        /// Sets an xsi:type attribute of RepeatingSIG in the XML Schema instance namespace. The
        /// cast throws InvalidCastException if the wrapped node is not an element.
        /// </summary>
        internal void SetXsiType()
        {
            XmlElement DomElement = (XmlElement)this.domNode;
            DomElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "RepeatingSIG");
        }

        /// <summary>
        /// Must run after the base constructor. Without it, GetEnumerator on either collection
        /// would hand out enumerators whose parent is null, and their first MoveNext would throw
        /// NullReferenceException.
        /// </summary>
        private void SetCollectionParents()
        {
            MySigSequencePositionNumbers.Parent = this;
            MyMultipleSigModifiers.Parent = this;
        }

        /// <summary>
        /// The Min/Max values, exposed both as properties and as static methods, are fixed numbers:
        /// one SigSequencePositionNumber is required and at most one is allowed. Add and Insert do
        /// not consult them.
        /// </summary>
        internal static int SigSequencePositionNumberMinCount
        {
            get { return 1; }
        }

        internal static int SigSequencePositionNumberMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Counted afresh from the DOM on every read, so it changes as soon as children are added
        /// or removed; the enumerator bounds rely on this.
        /// </summary>
        internal int SigSequencePositionNumberCount
        {
            get { return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SigSequencePositionNumber"); }
        }

        /// <summary>
        /// Same as GetSigSequencePositionNumberAt(0), the first matching child.
        /// </summary>
        internal n__2M SigSequencePositionNumber
        {
            get { return GetSigSequencePositionNumberAt(0); }
        }

        internal static int GetSigSequencePositionNumberMinCount()
        {
            return 1;
        }

        internal static int GetSigSequencePositionNumberMaxCount()
        {
            return 1;
        }

        internal int GetSigSequencePositionNumberCount()
        {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SigSequencePositionNumber");
        }

        internal bool HasSigSequencePositionNumber()
        {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SigSequencePositionNumber");
        }

        /// <summary>
        /// Builds a value that is not attached to any element; it enters the DOM only when passed
        /// to AddSigSequencePositionNumber or InsertSigSequencePositionNumberAt.
        /// </summary>
        internal n__2M NewSigSequencePositionNumber()
        {
            return new n__2M();
        }

        /// <summary>
        /// Finds the index-th child with this name, reads it through GetDomNodeValue and wraps the
        /// result in a new n__2M. The enumerator uses indexes 0 to Count - 1.
        /// </summary>
        internal n__2M GetSigSequencePositionNumberAt(int index)
        {
            return new n__2M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SigSequencePositionNumber", index)));
        }

        /// <summary>
        /// Begins cursor-style iteration. Pass each node to
        /// GetAdvancedSigSequencePositionNumberCursor to get the next one and read it with
        /// GetSigSequencePositionNumberValueAtCursor; a null cursor marks the end, as in
        /// AdjustPrefix.
        /// </summary>
        internal XmlNode GetStartingSigSequencePositionNumberCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SigSequencePositionNumber");
        }

        internal XmlNode GetAdvancedSigSequencePositionNumberCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SigSequencePositionNumber", curNode);
        }

        /// <summary>
        /// Reads the node's InnerText directly, whereas the indexed getter goes through
        /// GetDomNodeValue.
        /// </summary>
        internal n__2M GetSigSequencePositionNumberValueAtCursor(XmlNode curNode)
        {
            // A null cursor, which is what the advance call returns past the last child, is turned
            // into an XmlException.
            if (curNode == null)
                throw new XmlException("Out of range");
            return new n__2M(curNode.InnerText);
        }

        internal n__2M GetSigSequencePositionNumber()
        {
            return GetSigSequencePositionNumberAt(0);
        }

        internal void RemoveSigSequencePositionNumberAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SigSequencePositionNumber", index);
        }

        internal void RemoveSigSequencePositionNumber()
        {
            RemoveSigSequencePositionNumberAt(0);
        }

        /// <summary>
        /// A value whose IsNull is true is skipped and null is returned, so a null result means
        /// nothing was appended. Otherwise the new child carries newValue.ToString() and is
        /// returned.
        /// </summary>
        internal XmlNode AddSigSequencePositionNumber(n__2M newValue)
        {
            if (!newValue.IsNull())
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SigSequencePositionNumber", newValue.ToString());
            return null;
        }

        /// <summary>
        /// Like Add, this does nothing for an IsNull value, but it gives the caller no sign that it
        /// was skipped.
        /// </summary>
        internal void InsertSigSequencePositionNumberAt(n__2M newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SigSequencePositionNumber", index, newValue.ToString());
        }

        /// <summary>
        /// Has no IsNull check: the replacement text is newValue.ToString(), whatever the value
        /// holds.
        /// </summary>
        internal void ReplaceSigSequencePositionNumberAt(n__2M newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SigSequencePositionNumber", index, newValue.ToString());
        }

        /// <summary>
        /// Optional child: zero or one MultipleSigModifier, by the fixed counts below.
        /// </summary>
        internal static int MultipleSigModifierMinCount
        {
            get { return 0; }
        }

        internal static int MultipleSigModifierMaxCount
        {
            get { return 1; }
        }

        internal int MultipleSigModifierCount
        {
            get { return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleSigModifier"); }
        }

        internal ANDORTHEN MultipleSigModifier
        {
            get { return GetMultipleSigModifierAt(0); }
        }

        internal static int GetMultipleSigModifierMinCount()
        {
            return 0;
        }

        internal static int GetMultipleSigModifierMaxCount()
        {
            return 1;
        }

        internal int GetMultipleSigModifierCount()
        {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleSigModifier");
        }

        internal bool HasMultipleSigModifier()
        {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleSigModifier");
        }

        internal ANDORTHEN NewMultipleSigModifier()
        {
            return new ANDORTHEN();
        }

        /// <summary>
        /// Same lookup as GetSigSequencePositionNumberAt, but the text is wrapped in ANDORTHEN.
        /// </summary>
        internal ANDORTHEN GetMultipleSigModifierAt(int index)
        {
            return new ANDORTHEN(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleSigModifier", index)));
        }

        internal XmlNode GetStartingMultipleSigModifierCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleSigModifier");
        }

        internal XmlNode GetAdvancedMultipleSigModifierCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleSigModifier", curNode);
        }

        internal ANDORTHEN GetMultipleSigModifierValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new ANDORTHEN(curNode.InnerText);
        }

        internal ANDORTHEN GetMultipleSigModifier()
        {
            return GetMultipleSigModifierAt(0);
        }

        internal void RemoveMultipleSigModifierAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleSigModifier", index);
        }

        internal void RemoveMultipleSigModifier()
        {
            RemoveMultipleSigModifierAt(0);
        }

        internal XmlNode AddMultipleSigModifier(ANDORTHEN newValue)
        {
            if (!newValue.IsNull())
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleSigModifier", newValue.ToString());
            return null;
        }

        internal void InsertMultipleSigModifierAt(ANDORTHEN newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleSigModifier", index, newValue.ToString());
        }

        internal void ReplaceMultipleSigModifierAt(ANDORTHEN newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleSigModifier", index, newValue.ToString());
        }

        /// <summary>
        /// Exists only so foreach can be used: each GetEnumerator call starts a fresh enumerator on
        /// the linked parent, so several loops can run side by side.
        /// </summary>
        internal class SigSequencePositionNumberCollection : IEnumerable
        {
            private RepeatingSIGType parent;

            internal RepeatingSIGType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal SigSequencePositionNumberEnumerator GetEnumerator() { return new SigSequencePositionNumberEnumerator(parent); }
        }

        /// <summary>
        /// Walks the children by index: MoveNext compares against the live count, and Current
        /// rereads the child at nIndex on every access.
        /// </summary>
        internal class SigSequencePositionNumberEnumerator : IEnumerator
        {
            private readonly RepeatingSIGType parent;
            private int nIndex;

            internal SigSequencePositionNumberEnumerator(RepeatingSIGType par)
            {
                parent = par;
                // Starts before the first child, as IEnumerator requires; Reset returns the
                // enumerator to this position.
                nIndex = -1;
            }

            internal n__2M Current { get { return parent.GetSigSequencePositionNumberAt(nIndex); } }
            public void Reset() { nIndex = -1; }

            /// <summary>
            /// With one child, the first call moves nIndex to 0 and returns 0 &lt; 1, true; the
            /// second call moves it to 1 and returns 1 &lt; 1, false. Removing a child mid-loop
            /// shortens the range at the next call.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.SigSequencePositionNumberCount);
            }

            object IEnumerator.Current { get { return Current; } }

        }

        /// <summary>
        /// Same pattern as the SigSequencePositionNumber pair, bounded by MultipleSigModifierCount
        /// and yielding ANDORTHEN values.
        /// </summary>
        internal class MultipleSigModifierCollection : IEnumerable
        {
            private RepeatingSIGType parent;

            internal RepeatingSIGType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal MultipleSigModifierEnumerator GetEnumerator() { return new MultipleSigModifierEnumerator(parent); }
        }

        internal class MultipleSigModifierEnumerator : IEnumerator
        {
            private readonly RepeatingSIGType parent;
            private int nIndex;

            internal MultipleSigModifierEnumerator(RepeatingSIGType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal ANDORTHEN Current { get { return parent.GetMultipleSigModifierAt(nIndex); } }
            public void Reset() { nIndex = -1; }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.MultipleSigModifierCount);
            }

            object IEnumerator.Current { get { return Current; } }

        }
    }
}

/*
 * Gives typed read, write and walk access to the twelve kinds of child element of a Direction
 * element in the urn:astm-org:CCR namespace, following the schema fragment quoted below. No child
 * values are kept in fields. Every count, getter, remover and adder goes to the wrapped DOM node
 * through the inherited node helpers, and each getter builds a new object from the child it finds.
 * Each child kind has a small collection whose enumerator re-reads the live count on every step,
 * and every constructor links those collections back to this instance before they can be used.
 * AdjustPrefix walks the children kind by kind in schema order and recurses into the complex ones.
 */
using System;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
    /*
  <xs:complexType name="DirectionType">
    <xs:sequence>
      <xs:element name="Description" type="CodedDescriptionType" minOccurs="0"/>
      <xs:element name="DoseIndicator" type="CodedDescriptionType" minOccurs="0"/>
      <xs:element name="DeliveryMethod" type="CodedDescriptionType" minOccurs="0"/>
      <xs:element name="Dose" type="DoseType" minOccurs="0" maxOccurs="unbounded"/>
      <xs:element name="Route" type="RouteType" minOccurs="0" maxOccurs="unbounded"/>
      <xs:element name="Frequency" type="FrequencyType" minOccurs="0" maxOccurs="unbounded"/>
      <xs:element name="Interval" type="IntervalType" minOccurs="0" maxOccurs="unbounded"/>
      <xs:element name="Duration" type="DurationType" minOccurs="0" maxOccurs="unbounded"/>
      <xs:element name="Indication" type="IndicationType" minOccurs="0" maxOccurs="unbounded"/>
      <xs:element name="StopIndicator" type="CodedDescriptionType" minOccurs="0"/>
      <xs:element name="DirectionSequencePosition" type="xs:long" minOccurs="0"/>
      <xs:element name="MultipleDirectionModifier" type="CodedDescriptionType" minOccurs="0"/>
    </xs:sequence>
  </xs:complexType>
  <xs:element name="Direction" type="DirectionType"/>
  */

    internal class DirectionType : Utils.Xml.Node
    {
        #region Constructors

        /// <summary>
        /// The four constructors accept the different ways a node can be supplied and pass it
        /// unchanged to the base. Each one then calls SetCollectionParents. The twelve collection
        /// fields are created by their initializers with no parent, so an enumerator made from an
        /// unlinked collection would throw NullReferenceException on its first MoveNext when it
        /// reads the count from a null parent.
        /// </summary>
        internal DirectionType(XmlDocument doc)
            : base(doc)
        {
            SetCollectionParents();
        }

        internal DirectionType(XmlNode node)
            : base(node)
        {
            SetCollectionParents();
        }

        internal DirectionType(Utils.Xml.Node node)
            : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Used to create a new Direction element from a document, namespace, prefix and local
        /// name. All four arguments go straight to the base constructor, and the collections are
        /// then linked as in the other constructors.
        /// </summary>
        internal DirectionType(Utils.Xml.Document doc, string namespaceURI, String prefix, String name)
            : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        #endregion

        // Routines to deal with namespaces and prefixes

        internal override void AdjustPrefix()
        {
            // This variable is reused as the cursor by every loop below. Each loop starts at the
            // first child element in the CCR namespace with the given local name and advances with
            // GetDomNextChild from the current node until it returns null. A kind with no children
            // is therefore skipped without entering the loop body.
            XmlNode tmpNode;

            // Children are visited one kind at a time in the order the schema lists them, not in
            // document order. For example, children Route, Dose, Route are handled as the Dose
            // first and then both Routes, because the Dose loop runs to completion before the
            // Route loop starts.
            for (tmpNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Description");
                 tmpNode != null;
                 tmpNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Description", tmpNode))
            {
                // The child node itself is adjusted first through the static helper with the flag
                // set to true. Only after that is it wrapped, so the wrapper's own AdjustPrefix
                // starts from an already adjusted node.
                DirectionType.InternalAdjustPrefix(tmpNode, true);

                // The wrapper is built on the child node found by the cursor, so the nested
                // AdjustPrefix runs the CodedDescriptionType walk against that child.
                var oDescription = new CodedDescriptionType(tmpNode);

                oDescription.AdjustPrefix();
            }

            for (tmpNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "DoseIndicator");
                 tmpNode != null;
                 tmpNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "DoseIndicator", tmpNode))
            {
                DirectionType.InternalAdjustPrefix(tmpNode, true);

                var oDoseIndicator = new CodedDescriptionType(tmpNode);

                oDoseIndicator.AdjustPrefix();
            }

            for (tmpNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "DeliveryMethod");
                 tmpNode != null;
                 tmpNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "DeliveryMethod", tmpNode))
            {
                DirectionType.InternalAdjustPrefix(tmpNode, true);

                var oDeliveryMethod = new CodedDescriptionType(tmpNode);

                oDeliveryMethod.AdjustPrefix();
            }

            // Dose may repeat, so this loop body can run once per Dose sibling, and each sibling
            // gets its own DoseType wrapper and recursive call.
            for (tmpNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Dose");
                 tmpNode != null;
                 tmpNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Dose", tmpNode))
            {
                DirectionType.InternalAdjustPrefix(tmpNode, true);

                var oDose = new DoseType(tmpNode);

                oDose.AdjustPrefix();
            }

            for (tmpNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Route");
                 tmpNode != null;
                 tmpNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Route", tmpNode))
            {
                DirectionType.InternalAdjustPrefix(tmpNode, true);

                var oRoute = new RouteType(tmpNode);

                oRoute.AdjustPrefix();
            }

            for (tmpNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Frequency");
                 tmpNode != null;
                 tmpNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Frequency", tmpNode))
            {
                DirectionType.InternalAdjustPrefix(tmpNode, true);

                var oFrequency = new FrequencyType(tmpNode);

                oFrequency.AdjustPrefix();
            }

            for (tmpNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Interval");
                 tmpNode != null;
                 tmpNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Interval", tmpNode))
            {
                DirectionType.InternalAdjustPrefix(tmpNode, true);

                var oInterval = new IntervalType(tmpNode);

                oInterval.AdjustPrefix();
            }

            for (tmpNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Duration");
                 tmpNode != null;
                 tmpNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Duration", tmpNode))
            {
                DirectionType.InternalAdjustPrefix(tmpNode, true);

                var oDuration = new DurationType(tmpNode);

                oDuration.AdjustPrefix();
            }

            for (tmpNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Indication");
                 tmpNode != null;
                 tmpNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Indication", tmpNode))
            {
                DirectionType.InternalAdjustPrefix(tmpNode, true);

                var oIndication = new IndicationType(tmpNode);

                oIndication.AdjustPrefix();
            }

            for (tmpNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "StopIndicator");
                 tmpNode != null;
                 tmpNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "StopIndicator", tmpNode))
            {
                DirectionType.InternalAdjustPrefix(tmpNode, true);

                var oStopIndicator = new CodedDescriptionType(tmpNode);

                oStopIndicator.AdjustPrefix();
            }

            // DirectionSequencePosition carries only a long value as text and has no wrapper type,
            // so the element is adjusted but there is nothing to recurse into.
            for (tmpNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "DirectionSequencePosition");
                 tmpNode != null;
                 tmpNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "DirectionSequencePosition", tmpNode))
            {
                DirectionType.InternalAdjustPrefix(tmpNode, true);
            }

            // This is the last kind in the schema sequence. Once this loop ends, every matching
            // child of the twelve kinds has been visited exactly once.
            for (tmpNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "MultipleDirectionModifier");
                 tmpNode != null;
                 tmpNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "MultipleDirectionModifier", tmpNode))
            {
                DirectionType.InternalAdjustPrefix(tmpNode, true);

                var oMultipleDirectionModifier = new CodedDescriptionType(tmpNode);

                oMultipleDirectionModifier.AdjustPrefix();
            }
        }

        // Routines to deal with member elements

        private void SetCollectionParents()
        {
            // Each collection must point back to this instance before anything enumerates it. The
            // field initializers run before any constructor body, so the collections already exist
            // at this point but still hold a null parent until these assignments. A new child kind
            // needs its collection added to this list too.
            MyDescriptions.Parent = this;
            MyDoseIndicators.Parent = this;
            MyDeliveryMethods.Parent = this;
            MyDoses.Parent = this;
            MyRoutes.Parent = this;
            MyFrequencys.Parent = this;
            MyIntervals.Parent = this;
            MyDurations.Parent = this;
            MyIndications.Parent = this;
            MyStopIndicators.Parent = this;
            MyDirectionSequencePositions.Parent = this;
            MyMultipleDirectionModifiers.Parent = this;
        }

        /// <summary>
        /// An enumerable view over the Description children that holds nothing but the parent
        /// reference. Each GetEnumerator call starts an independent enumerator at the beginning, so
        /// the collection can be walked repeatedly or by two loops at once.
        /// </summary>
        internal class DescriptionCollection : System.Collections.IEnumerable
        {
            private DirectionType parent;

            /// <summary>
            /// Write-only. It is set by SetCollectionParents, and the enumerators receive it when
            /// they are created.
            /// </summary>
            internal DirectionType Parent
            {
                set { parent = value; }
            }

            /// <summary>
            /// Explicit interface member that lets the collection act as a plain IEnumerable. It
            /// hands out the same typed enumerator, so callers then reach its Current through the
            /// object-typed interface property.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }

            /// <summary>
            /// Typed entry point for code that wants CodedDescriptionType items without a cast.
            /// Each call returns a new enumerator positioned before the first element.
            /// </summary>
            internal DescriptionEnumerator GetEnumerator()
            {
                return new DescriptionEnumerator(parent);
            }
        }

        /// <summary>
        /// Created together with the instance but only usable once the constructor has linked it.
        /// The same holds for the other eleven collection fields.
        /// </summary>
        internal DescriptionCollection MyDescriptions = new DescriptionCollection();

        /// <summary>
        /// Positions by index rather than by DOM node. nIndex starts at -1, so Current is
        /// meaningful only after MoveNext has returned true. Because each step asks the parent
        /// again, removing a child during the walk shifts later siblings down one index: removing
        /// index 0 while at index 0 makes the next step land on what was index 2.
        /// </summary>
        internal class DescriptionEnumerator : System.Collections.IEnumerator
        {
            readonly private DirectionType parent;
            private int nIndex;

            internal DescriptionEnumerator(DirectionType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal CodedDescriptionType Current
            {
                get { return (parent.GetDescriptionAt(nIndex)); }
            }

            /// <summary>
            /// Goes back before the first element, the same state the constructor sets up, so the
            /// next MoveNext looks at index 0 again.
            /// </summary>
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Advances first and compares second. With one Description child, the first call moves
            /// to index 0 and returns true, and the second moves to index 1 and returns false.
            /// Later calls keep returning false because the index only grows.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.DescriptionCount);
            }

            /// <summary>
            /// Object-typed form required by IEnumerator. It forwards to the typed Current, so
            /// every read builds a new wrapper for the child at the current index.
            /// </summary>
            object System.Collections.IEnumerator.Current
            {
                get { return (Current); }
            }
        }

        /// <summary>
        /// The schema's minOccurs for Description. Together with the maximum below, it describes
        /// what is allowed, but none of the add or insert methods here compare against these
        /// numbers.
        /// </summary>
        internal static int DescriptionMinCount
        {
            get { return (0); }
        }

        /// <summary>
        /// The schema allows at most one Description. Keeping to that is up to the caller, because
        /// AddDescription appends whether or not one is already present.
        /// </summary>
        internal static int DescriptionMaxCount
        {
            get { return (1); }
        }

        /// <summary>
        /// Counts only child elements with local name Description in the CCR namespace. A
        /// Description in any other namespace is not included. GetDescriptionCount returns the same
        /// number.
        /// </summary>
        internal int DescriptionCount
        {
            get
            {
                return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Description"));
            }
        }

        /// <summary>
        /// Shorthand for index 0, the only position the schema allows for this element. It gives
        /// the same result as GetDescription and GetDescriptionAt(0).
        /// </summary>
        internal CodedDescriptionType Description
        {
            get
            {
                return (GetDescriptionAt(0));
            }
        }

        /// <summary>
        /// Method forms of the fixed limits above. They return the same numbers as the static
        /// properties.
        /// </summary>
        internal static int GetDescriptionMinCount()
        {
            return (0);
        }

        internal static int GetDescriptionMaxCount()
        {
            return (1);
        }

        internal int GetDescriptionCount()
        {
            return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Description"));
        }

        /// <summary>
        /// Lets callers test for presence before using the index-0 getters. What those getters do
        /// when no matching child exists is decided by the inherited GetDomChildAt.
        /// </summary>
        internal Boolean HasDescription()
        {
            return (this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Description"));
        }

        /// <summary>
        /// Builds a new Description element in the CCR namespace from this node's owner document.
        /// XmlDocument.CreateElement does not place it in the tree, so it becomes a child only
        /// after it is passed to AddDescription, InsertDescriptionAt or ReplaceDescriptionAt.
        /// </summary>
        internal CodedDescriptionType NewDescription()
        {
            return (new CodedDescriptionType(domNode.OwnerDocument.CreateElement("Description", "urn:astm-org:CCR")));
        }

        /// <summary>
        /// The index counts only Description elements in the CCR namespace and skips other
        /// siblings. For example, with children Dose, Description, Route, index 0 finds the
        /// Description.
        /// </summary>
        internal CodedDescriptionType GetDescriptionAt(int index)
        {
            return (new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Description", index)));
        }

        /// <summary>
        /// Cursor walk: start with this node, pass each result to GetAdvancedDescriptionCursor,
        /// stop when it returns null, and read each item with GetDescriptionValueAtCursor. Unlike
        /// the enumerator, this steps from the current node to its next matching sibling instead of
        /// looking items up by position.
        /// </summary>
        internal XmlNode GetStartingDescriptionCursor()
        {
            return (GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Description"));
        }

        internal XmlNode GetAdvancedDescriptionCursor(XmlNode curNode)
        {
            return (GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Description", curNode));
        }

        /// <summary>
        /// A null cursor marks the end of a walk. Reading from it raises an XmlException rather
        /// than wrapping null.
        /// </summary>
        internal CodedDescriptionType GetDescriptionValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw (new XmlException("Out of range"));
            return (new CodedDescriptionType(curNode));
        }

        internal CodedDescriptionType GetDescription()
        {
            return (GetDescriptionAt(0));
        }

        internal void RemoveDescriptionAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Description", index);
        }

        /// <summary>
        /// Description can occur at most once, so removing index 0 is enough to clear it. Compare
        /// RemoveDose further down, which loops until none are left.
        /// </summary>
        internal void RemoveDescription()
        {
            RemoveDescriptionAt(0);
        }

        /// <summary>
        /// Appends after any existing Description children through the inherited helper, which is
        /// given the wrapper rather than a raw node.
        /// </summary>
        internal void AddDescription(CodedDescriptionType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "Description", newValue);
        }

        /// <summary>
        /// The position counts Description elements only, as in GetDescriptionAt. What an index
        /// beyond the current count does is left to the inherited InsertDomElementAt.
        /// </summary>
        internal void InsertDescriptionAt(CodedDescriptionType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
        }

        /// <summary>
        /// Puts newValue in place of the Description found at the given position among Description
        /// children. Name and namespace are passed again because the inherited helper is shared by
        /// all child kinds.
        /// </summary>
        internal void ReplaceDescriptionAt(CodedDescriptionType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
        }

        /// <summary>
        /// Same shape as the Description collection, but over DoseIndicator children. Its
        /// enumerator yields CodedDescriptionType items built by GetDoseIndicatorAt.
        /// </summary>
        internal class DoseIndicatorCollection : System.Collections.IEnumerable
        {
            private DirectionType parent;

            internal DirectionType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }

            internal DoseIndicatorEnumerator GetEnumerator()
            {
                return new DoseIndicatorEnumerator(parent);
            }
        }

        internal DoseIndicatorCollection MyDoseIndicators = new DoseIndicatorCollection();

        internal class DoseIndicatorEnumerator : System.Collections.IEnumerator
        {
            readonly private DirectionType parent;
            private int nIndex;

            internal DoseIndicatorEnumerator(DirectionType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal CodedDescriptionType Current
            {
                get { return (parent.GetDoseIndicatorAt(nIndex)); }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Bounded by the live DoseIndicatorCount, so a walk over a Direction without a
            /// DoseIndicator ends on the first call with false.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.DoseIndicatorCount);
            }

            object System.Collections.IEnumerator.Current
            {
                get { return (Current); }
            }
        }

        internal static int DoseIndicatorMinCount
        {
            get { return (0); }
        }

        internal static int DoseIndicatorMaxCount
        {
            // DoseIndicator is optional and single in the schema. Like Description, it shares the
            // CodedDescriptionType wrapper, so only the element name tells the two apart.
            get { return (1); }
        }

        internal int DoseIndicatorCount
        {
            get
            {
                return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "DoseIndicator"));
            }
        }

        internal CodedDescriptionType DoseIndicator
        {
            get
            {
                return (GetDoseIndicatorAt(0));
            }
        }

        internal static int GetDoseIndicatorMinCount()
        {
            return (0);
        }

        internal static int GetDoseIndicatorMaxCount()
        {
            return (1);
        }

        internal int GetDoseIndicatorCount()
        {
            return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "DoseIndicator"));
        }

        internal Boolean HasDoseIndicator()
        {
            return (this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "DoseIndicator"));
        }

        /// <summary>
        /// The element is created with the local name DoseIndicator and no prefix, because the name
        /// given to CreateElement contains no colon. It stays outside the tree until it is added.
        /// </summary>
        internal CodedDescriptionType NewDoseIndicator()
        {
            return (new CodedDescriptionType(domNode.OwnerDocument.CreateElement("DoseIndicator", "urn:astm-org:CCR")));
        }

        internal CodedDescriptionType GetDoseIndicatorAt(int index)
        {
            return (new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "DoseIndicator", index)));
        }

        internal XmlNode GetStartingDoseIndicatorCursor()
        {
            return (GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "DoseIndicator"));
        }

        internal XmlNode GetAdvancedDoseIndicatorCursor(XmlNode curNode)
        {
            return (GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "DoseIndicator", curNode));
        }

        /// <summary>
        /// Same end-of-walk rule as the Description cursor: a null node raises an XmlException
        /// instead of producing a wrapper.
        /// </summary>
        internal CodedDescriptionType GetDoseIndicatorValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw (new XmlException("Out of range"));
            return (new CodedDescriptionType(curNode));
        }

        internal CodedDescriptionType GetDoseIndicator()
        {
            return (GetDoseIndicatorAt(0));
        }

        internal void RemoveDoseIndicatorAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "DoseIndicator", index);
        }

        /// <summary>
        /// Removes only the first DoseIndicator. If a document holds two, one remains and
        /// HasDoseIndicator still returns true afterwards.
        /// </summary>
        internal void RemoveDoseIndicator()
        {
            RemoveDoseIndicatorAt(0);
        }

        internal void AddDoseIndicator(CodedDescriptionType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "DoseIndicator", newValue);
        }

        internal void InsertDoseIndicatorAt(CodedDescriptionType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "DoseIndicator", index, newValue);
        }

        internal void ReplaceDoseIndicatorAt(CodedDescriptionType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "DoseIndicator", index, newValue);
        }

        /// <summary>
        /// Collection over DeliveryMethod children. It follows the same pattern as the two
        /// CodedDescriptionType kinds above and is linked to its parent in SetCollectionParents.
        /// </summary>
        internal class DeliveryMethodCollection : System.Collections.IEnumerable
        {
            private DirectionType parent;

            internal DirectionType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }

            internal DeliveryMethodEnumerator GetEnumerator()
            {
                return new DeliveryMethodEnumerator(parent);
            }
        }

        internal DeliveryMethodCollection MyDeliveryMethods = new DeliveryMethodCollection();

        internal class DeliveryMethodEnumerator : System.Collections.IEnumerator
        {
            readonly private DirectionType parent;
            private int nIndex;

            internal DeliveryMethodEnumerator(DirectionType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal CodedDescriptionType Current
            {
                get { return (parent.GetDeliveryMethodAt(nIndex)); }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Re-reads DeliveryMethodCount on every call, so a DeliveryMethod added during a walk
            /// is reached if it lands after the current index.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.DeliveryMethodCount);
            }

            object System.Collections.IEnumerator.Current
            {
                get { return (Current); }
            }
        }

        internal static int DeliveryMethodMinCount
        {
            get { return (0); }
        }

        internal static int DeliveryMethodMaxCount
        {
            get { return (1); }
        }

        internal int DeliveryMethodCount
        {
            get
            {
                return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "DeliveryMethod"));
            }
        }

        /// <summary>
        /// Returns the first DeliveryMethod only, matching the schema's limit of one.
        /// </summary>
        internal CodedDescriptionType DeliveryMethod
        {
            get
            {
                return (GetDeliveryMethodAt(0));
            }
        }

        internal static int GetDeliveryMethodMinCount()
        {
            return (0);
        }

        internal static int GetDeliveryMethodMaxCount()
        {
            return (1);
        }

        internal int GetDeliveryMethodCount()
        {
            return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "DeliveryMethod"));
        }

        internal Boolean HasDeliveryMethod()
        {
            return (this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "DeliveryMethod"));
        }

        internal CodedDescriptionType NewDeliveryMethod()
        {
            return (new CodedDescriptionType(domNode.OwnerDocument.CreateElement("DeliveryMethod", "urn:astm-org:CCR")));
        }

        /// <summary>
        /// Wraps the DeliveryMethod at the given position among DeliveryMethod siblings. The call
        /// is split over two lines only for width.
        /// </summary>
        internal CodedDescriptionType GetDeliveryMethodAt(int index)
        {
            return (new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "DeliveryMethod",
                                                           index)));
        }

        internal XmlNode GetStartingDeliveryMethodCursor()
        {
            return (GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "DeliveryMethod"));
        }

        internal XmlNode GetAdvancedDeliveryMethodCursor(XmlNode curNode)
        {
            return (GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "DeliveryMethod", curNode));
        }

        internal CodedDescriptionType GetDeliveryMethodValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw (new XmlException("Out of range"));
            return (new CodedDescriptionType(curNode));
        }

        internal CodedDescriptionType GetDeliveryMethod()
        {
            return (GetDeliveryMethodAt(0));
        }

        internal void RemoveDeliveryMethodAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "DeliveryMethod", index);
        }

        /// <summary>
        /// Single-occurrence removal: only index 0 is removed, as with DoseIndicator.
        /// </summary>
        internal void RemoveDeliveryMethod()
        {
            RemoveDeliveryMethodAt(0);
        }

        internal void AddDeliveryMethod(CodedDescriptionType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "DeliveryMethod", newValue);
        }

        internal void InsertDeliveryMethodAt(CodedDescriptionType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "DeliveryMethod", index, newValue);
        }

        internal void ReplaceDeliveryMethodAt(CodedDescriptionType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "DeliveryMethod", index, newValue);
        }

        /// <summary>
        /// Collection over Dose children, the first kind here that the schema allows to repeat. Its
        /// enumerator yields DoseType wrappers.
        /// </summary>
        internal class DoseCollection : System.Collections.IEnumerable
        {
            private DirectionType parent;

            internal DirectionType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }

            internal DoseEnumerator GetEnumerator()
            {
                return new DoseEnumerator(parent);
            }
        }

        internal DoseCollection MyDoses = new DoseCollection();

        internal class DoseEnumerator : System.Collections.IEnumerator
        {
            readonly private DirectionType parent;
            private int nIndex;

            internal DoseEnumerator(DirectionType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal DoseType Current
            {
                get { return (parent.GetDoseAt(nIndex)); }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// With three Dose children, MoveNext returns true for indices 0, 1 and 2 and false at
            /// 3, since DoseCount is 3.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.DoseCount);
            }

            object System.Collections.IEnumerator.Current
            {
                get { return (Current); }
            }
        }

        internal static int DoseMinCount
        {
            get { return (0); }
        }

        /// <summary>
        /// Unbounded in the schema, written here as Int32.MaxValue. A test like DoseCount &lt;
        /// DoseMaxCount therefore allows another Dose for any count an int can hold below that
        /// value.
        /// </summary>
        internal static int DoseMaxCount
        {
            get { return (Int32.MaxValue); }
        }

        internal int DoseCount
        {
            get
            {
                return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Dose"));
            }
        }

        /// <summary>
        /// Returns only the first Dose even though several may exist. Use GetDoseAt, the enumerator
        /// or the cursor methods to reach the others.
        /// </summary>
        internal DoseType Dose
        {
            get
            {
                return (GetDoseAt(0));
            }
        }

        internal static int GetDoseMinCount()
        {
            return (0);
        }

        internal static int GetDoseMaxCount()
        {
            return (Int32.MaxValue);
        }

        internal int GetDoseCount()
        {
            return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Dose"));
        }

        internal Boolean HasDose()
        {
            return (this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Dose"));
        }

        /// <summary>
        /// Creates a detached Dose element in the CCR namespace and wraps it as DoseType so it can
        /// be filled in before it is attached.
        /// </summary>
        internal DoseType NewDose()
        {
            return (new DoseType(domNode.OwnerDocument.CreateElement("Dose", "urn:astm-org:CCR")));
        }

        internal DoseType GetDoseAt(int index)
        {
            return (new DoseType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Dose", index)));
        }

        internal XmlNode GetStartingDoseCursor()
        {
            return (GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Dose"));
        }

        internal XmlNode GetAdvancedDoseCursor(XmlNode curNode)
        {
            return (GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Dose", curNode));
        }

        /// <summary>
        /// Ends a cursor walk over Doses. Passing the null that GetAdvancedDoseCursor returns after
        /// the last Dose raises an XmlException.
        /// </summary>
        internal DoseType GetDoseValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw (new XmlException("Out of range"));
            return (new DoseType(curNode));
        }

        internal DoseType GetDose()
        {
            return (GetDoseAt(0));
        }

        internal void RemoveDoseAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Dose", index);
        }

        /// <summary>
        /// Clears every Dose, not just one. Removing index 0 shifts the next Dose into position 0,
        /// so with three Doses the loop runs three times and stops when HasDose turns false.
        /// </summary>
        internal void RemoveDose()
        {
            while (HasDose())
            {
                RemoveDoseAt(0);
            }
        }

        /// <summary>
        /// Adds another Dose after the existing ones. Since Dose repeats, this does not replace an
        /// earlier one.
        /// </summary>
        internal void AddDose(DoseType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "Dose", newValue);
        }

        internal void InsertDoseAt(DoseType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "Dose", index, newValue);
        }

        internal void ReplaceDoseAt(DoseType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "Dose", index, newValue);
        }

        /// <summary>
        /// Collection over Route children, which repeat like Dose. Its enumerator yields RouteType
        /// wrappers.
        /// </summary>
        internal class RouteCollection : System.Collections.IEnumerable
        {
            private DirectionType parent;

            internal DirectionType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }

            internal RouteEnumerator GetEnumerator()
            {
                return new RouteEnumerator(parent);
            }
        }

        /// <summary>
        /// Linked to this instance by SetCollectionParents together with the other collections.
        /// </summary>
        internal RouteCollection MyRoutes = new RouteCollection();

        internal class RouteEnumerator : System.Collections.IEnumerator
        {
            readonly private DirectionType parent;
            private int nIndex;

            internal RouteEnumerator(DirectionType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal RouteType Current
            {
                get { return (parent.GetRouteAt(nIndex)); }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.RouteCount);
            }

            object System.Collections.IEnumerator.Current
            {
                get { return (Current); }
            }
        }

        internal static int RouteMinCount
        {
            get { return (0); }
        }

        internal static int RouteMaxCount
        {
            get { return (Int32.MaxValue); }
        }

        internal int RouteCount
        {
            get
            {
                return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Route"));
            }
        }

        /// <summary>
        /// First Route only. Routes after index 0 are reached by index, enumerator or cursor.
        /// </summary>
        internal RouteType Route
        {
            get
            {
                return (GetRouteAt(0));
            }
        }

        internal static int GetRouteMinCount()
        {
            return (0);
        }

        internal static int GetRouteMaxCount()
        {
            return (Int32.MaxValue);
        }

        internal int GetRouteCount()
        {
            return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Route"));
        }

        internal Boolean HasRoute()
        {
            return (this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Route"));
        }

        internal RouteType NewRoute()
        {
            return (new RouteType(domNode.OwnerDocument.CreateElement("Route", "urn:astm-org:CCR")));
        }

        /// <summary>
        /// The index counts Route elements only. With children Route, Dose, Route, index 1 gives
        /// the second Route.
        /// </summary>
        internal RouteType GetRouteAt(int index)
        {
            return (new RouteType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Route", index)));
        }

        internal XmlNode GetStartingRouteCursor()
        {
            return (GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Route"));
        }

        internal XmlNode GetAdvancedRouteCursor(XmlNode curNode)
        {
            return (GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Route", curNode));
        }

        internal RouteType GetRouteValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw (new XmlException("Out of range"));
            return (new RouteType(curNode));
        }

        internal RouteType GetRoute()
        {
            return (GetRouteAt(0));
        }

        internal void RemoveRouteAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Route", index);
        }

        /// <summary>
        /// Uses the same clearing loop as RemoveDose. With no Route present, HasRoute is false at
        /// once and nothing is removed.
        /// </summary>
        internal void RemoveRoute()
        {
            while (HasRoute())
            {
                RemoveRouteAt(0);
            }
        }

        internal void AddRoute(RouteType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "Route", newValue);
        }

        /// <summary>
        /// Inserts among Route siblings at the given position. Later Routes move up one index,
        /// which changes what GetRouteAt returns for them.
        /// </summary>
        internal void InsertRouteAt(RouteType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "Route", index, newValue);
        }

        internal void ReplaceRouteAt(RouteType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "Route", index, newValue);
        }

        /// <summary>
        /// Collection over Frequency children. Frequency repeats, and its enumerator yields
        /// FrequencyType wrappers.
        /// </summary>
        internal class FrequencyCollection : System.Collections.IEnumerable
        {
            private DirectionType parent;

            internal DirectionType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }

            internal FrequencyEnumerator GetEnumerator()
            {
                return new FrequencyEnumerator(parent);
            }
        }

        /// <summary>
        /// The field is spelled MyFrequencys and is referenced by that name in
        /// SetCollectionParents, so renaming it means changing both places.
        /// </summary>
        internal FrequencyCollection MyFrequencys = new FrequencyCollection();

        internal class FrequencyEnumerator : System.Collections.IEnumerator
        {
            readonly private DirectionType parent;
            private int nIndex;

            internal FrequencyEnumerator(DirectionType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal FrequencyType Current
            {
                get { return (parent.GetFrequencyAt(nIndex)); }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.FrequencyCount);
            }

            object System.Collections.IEnumerator.Current
            {
                get { return (Current); }
            }
        }

        internal static int FrequencyMinCount
        {
            get { return (0); }
        }

        internal static int FrequencyMaxCount
        {
            get { return (Int32.MaxValue); }
        }

        internal int FrequencyCount
        {
            get
            {
                return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Frequency"));
            }
        }

        /// <summary>
        /// Shorthand for index 0 among Frequency children. It gives the same result as
        /// GetFrequency.
        /// </summary>
        internal FrequencyType Frequency
        {
            get
            {
                return (GetFrequencyAt(0));
            }
        }

        internal static int GetFrequencyMinCount()
        {
            return (0);
        }

        internal static int GetFrequencyMaxCount()
        {
            return (Int32.MaxValue);
        }

        internal int GetFrequencyCount()
        {
            return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Frequency"));
        }

        internal Boolean HasFrequency()
        {
            return (this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Frequency"));
        }

        /// <summary>
        /// A new Frequency element is created in the owner document of this node, so it can be
        /// appended here without being imported from another document.
        /// </summary>
        internal FrequencyType NewFrequency()
        {
            return (new FrequencyType(domNode.OwnerDocument.CreateElement("Frequency", "urn:astm-org:CCR")));
        }

        internal FrequencyType GetFrequencyAt(int index)
        {
            return (new FrequencyType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Frequency", index)));
        }

        internal XmlNode GetStartingFrequencyCursor()
        {
            return (GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Frequency"));
        }

        internal XmlNode GetAdvancedFrequencyCursor(XmlNode curNode)
        {
            return (GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Frequency", curNode));
        }

        internal FrequencyType GetFrequencyValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw (new XmlException("Out of range"));
            return (new FrequencyType(curNode));
        }

        internal FrequencyType GetFrequency()
        {
            return (GetFrequencyAt(0));
        }

        internal void RemoveFrequencyAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Frequency", index);
        }

        /// <summary>
        /// Loops until no Frequency is left, removing index 0 each time because earlier removals
        /// move the remaining children down.
        /// </summary>
        internal void RemoveFrequency()
        {
            while (HasFrequency())
            {
                RemoveFrequencyAt(0);
            }
        }

        internal void AddFrequency(FrequencyType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "Frequency", newValue);
        }

        internal void InsertFrequencyAt(FrequencyType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "Frequency", index, newValue);
        }

        internal void ReplaceFrequencyAt(FrequencyType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "Frequency", index, newValue);
        }

        /// <summary>
        /// Collection over Interval children, another repeating kind. Its enumerator yields
        /// IntervalType wrappers.
        /// </summary>
        internal class IntervalCollection : System.Collections.IEnumerable
        {
            private DirectionType parent;

            internal DirectionType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }

            internal IntervalEnumerator GetEnumerator()
            {
                return new IntervalEnumerator(parent);
            }
        }

        /// <summary>
        /// Linked to its parent in SetCollectionParents. Without that link, enumerating MyIntervals
        /// would fail in MoveNext.
        /// </summary>
        internal IntervalCollection MyIntervals = new IntervalCollection();

        internal class IntervalEnumerator : System.Collections.IEnumerator
        {
            readonly private DirectionType parent;
            private int nIndex;

            internal IntervalEnumerator(DirectionType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal IntervalType Current
            {
                get { return (parent.GetIntervalAt(nIndex)); }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.IntervalCount);
            }

            object System.Collections.IEnumerator.Current
            {
                get { return (Current); }
            }
        }

        internal static int IntervalMinCount
        {
            get { return (0); }
        }

        internal static int IntervalMaxCount
        {
            get { return (Int32.MaxValue); }
        }

        internal int IntervalCount
        {
            get
            {
                return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Interval"));
            }
        }

        /// <summary>
        /// First Interval only. The others stay reachable by index.
        /// </summary>
        internal IntervalType Interval
        {
            get
            {
                return (GetIntervalAt(0));
            }
        }

        internal static int GetIntervalMinCount()
        {
            return (0);
        }

        internal static int GetIntervalMaxCount()
        {
            return (Int32.MaxValue);
        }

        internal int GetIntervalCount()
        {
            return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Interval"));
        }

        internal Boolean HasInterval()
        {
            return (this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Interval"));
        }

        internal IntervalType NewInterval()
        {
            return (new IntervalType(domNode.OwnerDocument.CreateElement("Interval", "urn:astm-org:CCR")));
        }

        internal IntervalType GetIntervalAt(int index)
        {
            return (new IntervalType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Interval", index)));
        }

        internal XmlNode GetStartingIntervalCursor()
        {
            return (GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Interval"));
        }

        internal XmlNode GetAdvancedIntervalCursor(XmlNode curNode)
        {
            return (GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Interval", curNode));
        }

        internal IntervalType GetIntervalValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw (new XmlException("Out of range"));
            return (new IntervalType(curNode));
        }

        internal IntervalType GetInterval()
        {
            return (GetIntervalAt(0));
        }

        internal void RemoveIntervalAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Interval", index);
        }

        /// <summary>
        /// Removes every Interval. If none exist, the loop body never runs and the call has no
        /// effect.
        /// </summary>
        internal void RemoveInterval()
        {
            while (HasInterval())
            {
                RemoveIntervalAt(0);
            }
        }

        /// <summary>
        /// Appends one more Interval after any existing ones. The maximum of Int32.MaxValue is not
        /// consulted.
        /// </summary>
        internal void AddInterval(IntervalType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "Interval", newValue);
        }

        internal void InsertIntervalAt(IntervalType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "Interval", index, newValue);
        }

        internal void ReplaceIntervalAt(IntervalType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "Interval", index, newValue);
        }

        /// <summary>
        /// Collection over Duration children, which repeat. Its enumerator yields DurationType
        /// wrappers.
        /// </summary>
        internal class DurationCollection : System.Collections.IEnumerable
        {
            private DirectionType parent;

            internal DirectionType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }

            internal DurationEnumerator GetEnumerator()
            {
                return new DurationEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerable field over the Duration children, filled in with its parent by the
        /// constructors.
        /// </summary>
        internal DurationCollection MyDurations = new DurationCollection();

        internal class DurationEnumerator : System.Collections.IEnumerator
        {
            readonly private DirectionType parent;
            private int nIndex;

            internal DurationEnumerator(DirectionType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal DurationType Current
            {
                get { return (parent.GetDurationAt(nIndex)); }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.DurationCount);
            }

            object System.Collections.IEnumerator.Current
            {
                get { return (Current); }
            }
        }

        internal static int DurationMinCount
        {
            get { return (0); }
        }

        internal static int DurationMaxCount
        {
            get { return (Int32.MaxValue); }
        }

        internal int DurationCount
        {
            get
            {
                return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Duration"));
            }
        }

        /// <summary>
        /// Returns the Duration at index 0. When several exist, the rest are reachable through
        /// GetDurationAt or the cursor.
        /// </summary>
        internal DurationType Duration
        {
            get
            {
                return (GetDurationAt(0));
            }
        }

        internal static int GetDurationMinCount()
        {
            return (0);
        }

        internal static int GetDurationMaxCount()
        {
            return (Int32.MaxValue);
        }

        internal int GetDurationCount()
        {
            return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Duration"));
        }

        internal Boolean HasDuration()
        {
            return (this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Duration"));
        }

        internal DurationType NewDuration()
        {
            return (new DurationType(domNode.OwnerDocument.CreateElement("Duration", "urn:astm-org:CCR")));
        }

        internal DurationType GetDurationAt(int index)
        {
            return (new DurationType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Duration", index)));
        }

        internal XmlNode GetStartingDurationCursor()
        {
            return (GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Duration"));
        }

        internal XmlNode GetAdvancedDurationCursor(XmlNode curNode)
        {
            return (GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Duration", curNode));
        }

        internal DurationType GetDurationValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw (new XmlException("Out of range"));
            return (new DurationType(curNode));
        }

        internal DurationType GetDuration()
        {
            return (GetDurationAt(0));
        }

        internal void RemoveDurationAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Duration", index);
        }

        /// <summary>
        /// Clears all Durations with the same index-0 loop used by the other repeating kinds.
        /// </summary>
        internal void RemoveDuration()
        {
            while (HasDuration())
            {
                RemoveDurationAt(0);
            }
        }

        /// <summary>
        /// The DurationType wrapper is handed to the inherited append helper under the local name
        /// Duration in the CCR namespace.
        /// </summary>
        internal void AddDuration(DurationType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "Duration", newValue);
        }

        internal void InsertDurationAt(DurationType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "Duration", index, newValue);
        }

        internal void ReplaceDurationAt(DurationType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "Duration", index, newValue);
        }

        /// <summary>
        /// Collection over Indication children. This is the last repeating kind, and its enumerator
        /// yields IndicationType wrappers.
        /// </summary>
        internal class IndicationCollection : System.Collections.IEnumerable
        {
            private DirectionType parent;

            internal DirectionType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }

            internal IndicationEnumerator GetEnumerator()
            {
                return new IndicationEnumerator(parent);
            }
        }

        /// <summary>
        /// Linked to this instance by SetCollectionParents before any caller can enumerate it.
        /// </summary>
        internal IndicationCollection MyIndications = new IndicationCollection();

        internal class IndicationEnumerator : System.Collections.IEnumerator
        {
            readonly private DirectionType parent;
            private int nIndex;

            internal IndicationEnumerator(DirectionType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal IndicationType Current
            {
                get { return (parent.GetIndicationAt(nIndex)); }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.IndicationCount);
            }

            object System.Collections.IEnumerator.Current
            {
                get { return (Current); }
            }
        }

        internal static int IndicationMinCount
        {
            get { return (0); }
        }

        internal static int IndicationMaxCount
        {
            get { return (Int32.MaxValue); }
        }

        internal int IndicationCount
        {
            get
            {
                return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Indication"));
            }
        }

        /// <summary>
        /// First Indication only, equal to GetIndicationAt(0).
        /// </summary>
        internal IndicationType Indication
        {
            get
            {
                return (GetIndicationAt(0));
            }
        }

        internal static int GetIndicationMinCount()
        {
            return (0);
        }

        internal static int GetIndicationMaxCount()
        {
            return (Int32.MaxValue);
        }

        internal int GetIndicationCount()
        {
            return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Indication"));
        }

        internal Boolean HasIndication()
        {
            return (this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Indication"));
        }

        internal IndicationType NewIndication()
        {
            return (new IndicationType(domNode.OwnerDocument.CreateElement("Indication", "urn:astm-org:CCR")));
        }

        internal IndicationType GetIndicationAt(int index)
        {
            return (new IndicationType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Indication", index)));
        }

        internal XmlNode GetStartingIndicationCursor()
        {
            return (GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Indication"));
        }

        internal XmlNode GetAdvancedIndicationCursor(XmlNode curNode)
        {
            return (GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Indication", curNode));
        }

        internal IndicationType GetIndicationValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw (new XmlException("Out of range"));
            return (new IndicationType(curNode));
        }

        internal IndicationType GetIndication()
        {
            return (GetIndicationAt(0));
        }

        internal void RemoveIndicationAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Indication", index);
        }

        /// <summary>
        /// Removes each Indication in turn from position 0 until HasIndication reports none.
        /// </summary>
        internal void RemoveIndication()
        {
            while (HasIndication())
            {
                RemoveIndicationAt(0);
            }
        }

        internal void AddIndication(IndicationType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "Indication", newValue);
        }

        /// <summary>
        /// Inserts among Indication siblings only. Other child kinds do not count toward the index.
        /// </summary>
        internal void InsertIndicationAt(IndicationType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "Indication", index, newValue);
        }

        internal void ReplaceIndicationAt(IndicationType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "Indication", index, newValue);
        }

        /// <summary>
        /// Collection over StopIndicator children. StopIndicator is single and optional again, and
        /// reuses the CodedDescriptionType wrapper.
        /// </summary>
        internal class StopIndicatorCollection : System.Collections.IEnumerable
        {
            private DirectionType parent;

            internal DirectionType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }

            internal StopIndicatorEnumerator GetEnumerator()
            {
                return new StopIndicatorEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerable field over StopIndicator children, linked by the constructors.
        /// </summary>
        internal StopIndicatorCollection MyStopIndicators = new StopIndicatorCollection();

        internal class StopIndicatorEnumerator : System.Collections.IEnumerator
        {
            readonly private DirectionType parent;
            private int nIndex;

            internal StopIndicatorEnumerator(DirectionType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal CodedDescriptionType Current
            {
                get { return (parent.GetStopIndicatorAt(nIndex)); }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.StopIndicatorCount);
            }

            object System.Collections.IEnumerator.Current
            {
                get { return (Current); }
            }
        }

        internal static int StopIndicatorMinCount
        {
            get { return (0); }
        }

        internal static int StopIndicatorMaxCount
        {
            get { return (1); }
        }

        internal int StopIndicatorCount
        {
            get
            {
                return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "StopIndicator"));
            }
        }

        /// <summary>
        /// Returns the StopIndicator at index 0, the only position the schema allows.
        /// </summary>
        internal CodedDescriptionType StopIndicator
        {
            get
            {
                return (GetStopIndicatorAt(0));
            }
        }

        internal static int GetStopIndicatorMinCount()
        {
            return (0);
        }

        internal static int GetStopIndicatorMaxCount()
        {
            return (1);
        }

        internal int GetStopIndicatorCount()
        {
            return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "StopIndicator"));
        }

        internal Boolean HasStopIndicator()
        {
            return (this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "StopIndicator"));
        }

        internal CodedDescriptionType NewStopIndicator()
        {
            return (new CodedDescriptionType(domNode.OwnerDocument.CreateElement("StopIndicator", "urn:astm-org:CCR")));
        }

        /// <summary>
        /// Wraps the StopIndicator at the given position. The call is split over two lines only for
        /// width.
        /// </summary>
        internal CodedDescriptionType GetStopIndicatorAt(int index)
        {
            return (new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "StopIndicator",
                                                           index)));
        }

        internal XmlNode GetStartingStopIndicatorCursor()
        {
            return (GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "StopIndicator"));
        }

        internal XmlNode GetAdvancedStopIndicatorCursor(XmlNode curNode)
        {
            return (GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "StopIndicator", curNode));
        }

        internal CodedDescriptionType GetStopIndicatorValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw (new XmlException("Out of range"));
            return (new CodedDescriptionType(curNode));
        }

        internal CodedDescriptionType GetStopIndicator()
        {
            return (GetStopIndicatorAt(0));
        }

        internal void RemoveStopIndicatorAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "StopIndicator", index);
        }

        /// <summary>
        /// Removes only index 0, so a second StopIndicator, if present, remains afterwards.
        /// </summary>
        internal void RemoveStopIndicator()
        {
            RemoveStopIndicatorAt(0);
        }

        internal void AddStopIndicator(CodedDescriptionType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "StopIndicator", newValue);
        }

        internal void InsertStopIndicatorAt(CodedDescriptionType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "StopIndicator", index, newValue);
        }

        /// <summary>
        /// Replaces the StopIndicator at the given position with newValue, leaving the count
        /// unchanged.
        /// </summary>
        internal void ReplaceStopIndicatorAt(CodedDescriptionType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "StopIndicator", index, newValue);
        }

        /// <summary>
        /// Collection over DirectionSequencePosition children, the only simple-valued kind here.
        /// Its enumerator yields SchemaLong values read from text instead of node wrappers.
        /// </summary>
        internal class DirectionSequencePositionCollection : System.Collections.IEnumerable
        {
            private DirectionType parent;

            internal DirectionType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }

            internal DirectionSequencePositionEnumerator GetEnumerator()
            {
                return new DirectionSequencePositionEnumerator(parent);
            }
        }

        /// <summary>
        /// Linked by SetCollectionParents like the others, even though its items are values rather
        /// than wrappers.
        /// </summary>
        internal DirectionSequencePositionCollection MyDirectionSequencePositions = new DirectionSequencePositionCollection();

        internal class DirectionSequencePositionEnumerator : System.Collections.IEnumerator
        {
            readonly private DirectionType parent;
            private int nIndex;

            internal DirectionSequencePositionEnumerator(DirectionType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Each read parses the text of the current child again into a new SchemaLong, so
            /// reading Current twice gives two separate objects.
            /// </summary>
            internal Utils.SchemaLong Current
            {
                get { return (parent.GetDirectionSequencePositionAt(nIndex)); }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.DirectionSequencePositionCount);
            }

            object System.Collections.IEnumerator.Current
            {
                get { return (Current); }
            }
        }

        internal static int DirectionSequencePositionMinCount
        {
            get { return (0); }
        }

        internal static int DirectionSequencePositionMaxCount
        {
            get { return (1); }
        }

        internal int DirectionSequencePositionCount
        {
            get
            {
                return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "DirectionSequencePosition"));
            }
        }

        /// <summary>
        /// Value of the first DirectionSequencePosition, parsed from its text.
        /// </summary>
        internal Utils.SchemaLong DirectionSequencePosition
        {
            get
            {
                return (GetDirectionSequencePositionAt(0));
            }
        }

        internal static int GetDirectionSequencePositionMinCount()
        {
            return (0);
        }

        internal static int GetDirectionSequencePositionMaxCount()
        {
            return (1);
        }

        internal int GetDirectionSequencePositionCount()
        {
            return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "DirectionSequencePosition"));
        }

        internal Boolean HasDirectionSequencePosition()
        {
            return (this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "DirectionSequencePosition"));
        }

        /// <summary>
        /// Returns a SchemaLong from its parameterless constructor, not an element. Unlike the New
        /// methods of the complex kinds, nothing is created in the DOM until
        /// AddDirectionSequencePosition writes the value's text.
        /// </summary>
        internal Utils.SchemaLong NewDirectionSequencePosition()
        {
            return (new Utils.SchemaLong());
        }

        /// <summary>
        /// Fetches the index-th DirectionSequencePosition, takes its text through GetDomNodeValue
        /// and hands that to the SchemaLong string constructor. Parsing, including text that is not
        /// a number, is left to SchemaLong.
        /// </summary>
        internal Utils.SchemaLong GetDirectionSequencePositionAt(int index)
        {
            return (new Utils.SchemaLong(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "DirectionSequencePosition", index))));
        }

        internal XmlNode GetStartingDirectionSequencePositionCursor()
        {
            return (GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "DirectionSequencePosition"));
        }

        internal XmlNode GetAdvancedDirectionSequencePositionCursor(XmlNode curNode)
        {
            return (GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "DirectionSequencePosition", curNode));
        }

        /// <summary>
        /// Reads InnerText straight from the cursor node, while GetDirectionSequencePositionAt goes
        /// through GetDomNodeValue. Both feed the same SchemaLong string constructor.
        /// </summary>
        internal Utils.SchemaLong GetDirectionSequencePositionValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw (new XmlException("Out of range"));
            return (new Utils.SchemaLong(curNode.InnerText));
        }

        internal Utils.SchemaLong GetDirectionSequencePosition()
        {
            return (GetDirectionSequencePositionAt(0));
        }

        internal void RemoveDirectionSequencePositionAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "DirectionSequencePosition", index);
        }

        /// <summary>
        /// Removes only the first DirectionSequencePosition, in line with the schema's limit of
        /// one.
        /// </summary>
        internal void RemoveDirectionSequencePosition()
        {
            RemoveDirectionSequencePositionAt(0);
        }

        /// <summary>
        /// A value whose IsNull reports true is dropped without error, so the count stays
        /// unchanged. Otherwise ToString supplies the text of a new DirectionSequencePosition child
        /// appended after any existing one.
        /// </summary>
        internal void AddDirectionSequencePosition(Utils.SchemaLong newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "DirectionSequencePosition", newValue.ToString());
        }

        /// <summary>
        /// Same IsNull filter as AddDirectionSequencePosition. The text form goes in at the given
        /// position among DirectionSequencePosition siblings.
        /// </summary>
        internal void InsertDirectionSequencePositionAt(Utils.SchemaLong newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "DirectionSequencePosition", index, newValue.ToString());
        }

        /// <summary>
        /// Unlike add and insert, no IsNull test is made here. The existing child receives whatever
        /// text ToString returns for newValue.
        /// </summary>
        internal void ReplaceDirectionSequencePositionAt(Utils.SchemaLong newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "DirectionSequencePosition", index, newValue.ToString());
        }

        /// <summary>
        /// Collection over MultipleDirectionModifier children, the last kind in the schema
        /// sequence. It is single and optional and yields CodedDescriptionType wrappers.
        /// </summary>
        internal class MultipleDirectionModifierCollection : System.Collections.IEnumerable
        {
            private DirectionType parent;

            internal DirectionType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }

            internal MultipleDirectionModifierEnumerator GetEnumerator()
            {
                return new MultipleDirectionModifierEnumerator(parent);
            }
        }

        /// <summary>
        /// Last of the twelve collection fields linked in SetCollectionParents.
        /// </summary>
        internal MultipleDirectionModifierCollection MyMultipleDirectionModifiers = new MultipleDirectionModifierCollection();

        internal class MultipleDirectionModifierEnumerator : System.Collections.IEnumerator
        {
            readonly private DirectionType parent;
            private int nIndex;

            internal MultipleDirectionModifierEnumerator(DirectionType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal CodedDescriptionType Current
            {
                get { return (parent.GetMultipleDirectionModifierAt(nIndex)); }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.MultipleDirectionModifierCount);
            }

            object System.Collections.IEnumerator.Current
            {
                get { return (Current); }
            }
        }

        internal static int MultipleDirectionModifierMinCount
        {
            get { return (0); }
        }

        internal static int MultipleDirectionModifierMaxCount
        {
            get { return (1); }
        }

        internal int MultipleDirectionModifierCount
        {
            get
            {
                return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "MultipleDirectionModifier"));
            }
        }

        /// <summary>
        /// Returns the MultipleDirectionModifier at index 0, which gives the same result as
        /// GetMultipleDirectionModifier.
        /// </summary>
        internal CodedDescriptionType MultipleDirectionModifier
        {
            get
            {
                return (GetMultipleDirectionModifierAt(0));
            }
        }

        internal static int GetMultipleDirectionModifierMinCount()
        {
            return (0);
        }

        internal static int GetMultipleDirectionModifierMaxCount()
        {
            return (1);
        }

        internal int GetMultipleDirectionModifierCount()
        {
            return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "MultipleDirectionModifier"));
        }

        internal Boolean HasMultipleDirectionModifier()
        {
            return (this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "MultipleDirectionModifier"));
        }

        /// <summary>
        /// Creates a detached MultipleDirectionModifier element in the CCR namespace with an empty
        /// prefix, ready to be filled in and then added.
        /// </summary>
        internal CodedDescriptionType NewMultipleDirectionModifier()
        {
            return (new CodedDescriptionType(domNode.OwnerDocument.CreateElement("MultipleDirectionModifier", "urn:astm-org:CCR")));
        }

        internal CodedDescriptionType GetMultipleDirectionModifierAt(int index)
        {
            return (new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "MultipleDirectionModifier", index)));
        }

        internal XmlNode GetStartingMultipleDirectionModifierCursor()
        {
            return (GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "MultipleDirectionModifier"));
        }

        internal XmlNode GetAdvancedMultipleDirectionModifierCursor(XmlNode curNode)
        {
            return (GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "MultipleDirectionModifier", curNode));
        }

        internal CodedDescriptionType GetMultipleDirectionModifierValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw (new XmlException("Out of range"));
            return (new CodedDescriptionType(curNode));
        }

        internal CodedDescriptionType GetMultipleDirectionModifier()
        {
            return (GetMultipleDirectionModifierAt(0));
        }

        internal void RemoveMultipleDirectionModifierAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "MultipleDirectionModifier", index);
        }

        /// <summary>
        /// Single-occurrence removal: only index 0 is removed, and a call on a Direction with
        /// several modifiers leaves the rest in place.
        /// </summary>
        internal void RemoveMultipleDirectionModifier()
        {
            RemoveMultipleDirectionModifierAt(0);
        }

        /// <summary>
        /// Appends without checking MultipleDirectionModifierMaxCount, so the one-item limit is
        /// kept only if the caller checks HasMultipleDirectionModifier first.
        /// </summary>
        internal void AddMultipleDirectionModifier(CodedDescriptionType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "MultipleDirectionModifier", newValue);
        }

        internal void InsertMultipleDirectionModifierAt(CodedDescriptionType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "MultipleDirectionModifier", index, newValue);
        }

        /// <summary>
        /// Swaps the MultipleDirectionModifier at the given position for newValue. The position
        /// counts only MultipleDirectionModifier children.
        /// </summary>
        internal void ReplaceMultipleDirectionModifierAt(CodedDescriptionType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "MultipleDirectionModifier", index, newValue);
        }
    }
}

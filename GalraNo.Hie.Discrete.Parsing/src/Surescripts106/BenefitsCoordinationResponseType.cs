/*
 * Wraps one benefits-coordination response element from the messaging namespace and gives typed
 * access to its ten kinds of child element. Each child kind has the same set of members: min and
 * max counts, a live count, indexed and cursor-based reads, and add, insert, replace and remove.
 * Four children (PayerIdentification, ResponsibleParty, EffectiveDate, ExpirationDate) are handed
 * back as wrapper types built on the child node. The other six are read from node text into value
 * types and written back through ToString. Every constructor points the ten nested collections
 * back at this instance, and their enumerators re-read the child count on each step.
 */
#region

using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

#endregion

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    /// <summary>
    /// Derives from Node, which holds the underlying domNode and the child lookup and edit helpers
    /// that every member here calls with the messaging namespace and an element local name.
    /// </summary>
    class BenefitsCoordinationResponseType : Node
    {
        /// <summary>
        /// Each of the ten collection fields only enables foreach over one child kind. It stores no
        /// elements of its own; it asks this parent for the count and the item at each step, so the
        /// DOM stays the single source of data.
        /// </summary>
        internal PayerIdentificationCollection MyPayerIdentifications = new PayerIdentificationCollection();
        internal PayerNameCollection MyPayerNames = new PayerNameCollection();

        internal ServiceTypeCodedCollection MyServiceTypeCodeds = new ServiceTypeCodedCollection();
        internal CardholderIDCollection MyCardholderIDs = new CardholderIDCollection();

        internal ResponsiblePartyCollection MyResponsiblePartys = new ResponsiblePartyCollection();
        internal GroupIDCollection MyGroupIDs = new GroupIDCollection();

        /// <summary>
        /// EffectiveDates and ExpirationDates cover the only two child kinds whose reported minimum
        /// count is 1; every other child kind reports 0.
        /// </summary>
        internal EffectiveDateCollection MyEffectiveDates = new EffectiveDateCollection();
        internal ExpirationDateCollection MyExpirationDates = new ExpirationDateCollection();

        internal ConsentCollection MyConsents = new ConsentCollection();
        internal PBMMemberIDCollection MyPBMMemberIDs = new PBMMemberIDCollection();

        /// <summary>
        /// Field initializers run before the base constructor, so all ten collections exist by the
        /// time SetCollectionParents runs here. Every constructor repeats that call because an
        /// unset parent makes each enumerator fail with a null reference on its first MoveNext.
        /// </summary>
        internal BenefitsCoordinationResponseType(XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Wraps an existing DOM node; the base class decides how the node is stored, and
        /// afterwards the collections are linked back to this wrapper.
        /// </summary>
        internal BenefitsCoordinationResponseType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Builds from another Node wrapper, so a generic Node can be viewed as this type; the
        /// collection wiring has to follow just as in the other constructors.
        /// </summary>
        internal BenefitsCoordinationResponseType(Node node) : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Builds a fresh element from a namespace URI, prefix and local name in the given
        /// Document, then wires the collections like every other constructor.
        /// </summary>
        internal BenefitsCoordinationResponseType(Document doc, String namespaceURI, String prefix, String name)
            : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Walks every child kind in turn and passes each matching element to InternalAdjustPrefix.
        /// For the four structured kinds it then wraps the child and calls that wrapper's own
        /// AdjustPrefix, so elements nested inside those children are reached as well. Text-only
        /// children get the single InternalAdjustPrefix call and nothing more.
        /// </summary>
        internal override void AdjustPrefix()
        {
            XmlNode vChild;
            // Cursor loop: it starts at the first matching child and stops when GetDomNextChild
            // returns null. Every other loop in this method and every Get...Cursor pair below
            // relies on the same end condition.
            for (vChild = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification"); vChild != null; vChild = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification", vChild))
            {
                InternalAdjustPrefix(vChild, true);
                // The PayerIDType wrapper is built only to recurse into the child; it is discarded
                // once its AdjustPrefix returns.
                new PayerIDType(vChild).AdjustPrefix();
            }

            // PayerName and the other text-valued children have no nested elements, so this loop
            // does not recurse.
            for (vChild = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName"); vChild != null; vChild = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", vChild))
            {
                InternalAdjustPrefix(vChild, true);
            }

            for (vChild = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded"); vChild != null; vChild = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded", vChild))
            {
                InternalAdjustPrefix(vChild, true);
            }

            for (vChild = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID"); vChild != null; vChild = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", vChild))
            {
                InternalAdjustPrefix(vChild, true);
            }

            for (vChild = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty"); vChild != null; vChild = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty", vChild))
            {
                InternalAdjustPrefix(vChild, true);
                // ResponsibleParty is wrapped as OptionalNameType so that its own child elements
                // get the same prefix handling.
                new OptionalNameType(vChild).AdjustPrefix();
            }

            for (vChild = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID"); vChild != null; vChild = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", vChild))
            {
                InternalAdjustPrefix(vChild, true);
            }

            for (vChild = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate"); vChild != null; vChild = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", vChild))
            {
                InternalAdjustPrefix(vChild, true);
                // EffectiveDate and ExpirationDate both recurse through DateType, so a change to
                // DateType.AdjustPrefix affects both loops.
                new DateType(vChild).AdjustPrefix();
            }

            for (vChild = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate"); vChild != null; vChild = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", vChild))
            {
                InternalAdjustPrefix(vChild, true);
                new DateType(vChild).AdjustPrefix();
            }

            for (vChild = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Consent"); vChild != null; vChild = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Consent", vChild))
            {
                InternalAdjustPrefix(vChild, true);
            }

            for (vChild = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID"); vChild != null; vChild = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID", vChild))
            {
                InternalAdjustPrefix(vChild, true);
            }
        }

        /// <summary>
        /// Marks the element with an xsi:type attribute whose value is this type's name, in the XML
        /// Schema instance namespace.
        /// </summary>
        internal void SetXsiType()
        {
            // The explicit cast throws InvalidCastException if domNode is not an XmlElement, for
            // example when the wrapper was built on a document node. Call this only on instances
            // that wrap an element.
            var vDomElem = (XmlElement) domNode;
            // SetAttribute with a namespace URI overwrites any existing type attribute in that
            // namespace rather than adding a second one.
            vDomElem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "BenefitsCoordinationResponseType");
        }

        /// <summary>
        /// Gives each nested collection a back-reference to this instance. The collections expose
        /// only a setter, so this is the one place the link is made; a new child kind needs its
        /// collection added here too.
        /// </summary>
        private void SetCollectionParents()
        {
            MyPayerIdentifications.Parent = this;
            MyPayerNames.Parent = this;
            MyServiceTypeCodeds.Parent = this;
            MyCardholderIDs.Parent = this;
            MyResponsiblePartys.Parent = this;
            MyGroupIDs.Parent = this;
            MyEffectiveDates.Parent = this;
            MyExpirationDates.Parent = this;
            MyConsents.Parent = this;
            MyPBMMemberIDs.Parent = this;
        }

        #region Class PayerIdentification Methods

        /// <summary>
        /// The reported lower bound for PayerIdentification children. It is a constant for callers,
        /// and no method in this class consults it.
        /// </summary>
        internal static int PayerIdentificationMinCount
        {
            get { return 0; }
        }

        /// <summary>
        /// The reported upper bound is 1. AddPayerIdentification does not compare against it, so a
        /// caller wanting at most one should check PayerIdentificationCount first.
        /// </summary>
        internal static int PayerIdentificationMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Recomputed through DomChildCount on every read, so it always reflects the current DOM.
        /// Enumerators rely on that freshness.
        /// </summary>
        internal int PayerIdentificationCount
        {
            get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification"); }
        }

        /// <summary>
        /// Same result as GetPayerIdentification(): the element at index 0. With zero children,
        /// what comes back depends on how GetDomChildAt handles a missing index, so check
        /// HasPayerIdentification first.
        /// </summary>
        internal PayerIDType PayerIdentification
        {
            get { return GetPayerIdentificationAt(0); }
        }

        /// <summary>
        /// The method form returns the same constant as the PayerIdentificationMinCount property;
        /// the two have to be kept in step by hand.
        /// </summary>
        internal static int GetPayerIdentificationMinCount()
        {
            return 0;
        }

        internal static int GetPayerIdentificationMaxCount()
        {
            return 1;
        }

        /// <summary>
        /// The method twin of PayerIdentificationCount, with the same live DOM query.
        /// </summary>
        internal int GetPayerIdentificationCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification");
        }

        /// <summary>
        /// A cheaper existence test than comparing the count with zero, and the guard to use before
        /// the index-0 accessors.
        /// </summary>
        internal bool HasPayerIdentification()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification");
        }

        /// <summary>
        /// Creates an unattached PayerIdentification element in the messaging namespace, owned by
        /// this node's document, and wraps it. Fill it in, then pass it to AddPayerIdentification,
        /// InsertPayerIdentificationAt or ReplacePayerIdentificationAt to place it in the tree.
        /// </summary>
        internal PayerIDType NewPayerIdentification()
        {
            // The element is created from the owner document so it can later be inserted under
            // domNode without an import step. It carries no prefix at this point.
            return new PayerIDType(domNode.OwnerDocument.CreateElement("PayerIdentification", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Returns the index-th PayerIdentification child wrapped as PayerIDType. The index counts
        /// only children matched by the element type, namespace and name passed here, starting from
        /// 0.
        /// </summary>
        internal PayerIDType GetPayerIdentificationAt(int index)
        {
            return new PayerIDType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification", index));
        }

        /// <summary>
        /// Starts a cursor walk over PayerIdentification children and returns null if there are
        /// none. Pair it with GetAdvancedPayerIdentificationCursor and stop on null, as
        /// AdjustPrefix does.
        /// </summary>
        internal XmlNode GetStartingPayerIdentificationCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification");
        }

        /// <summary>
        /// Steps from curNode to the next matching sibling, and returns null after the last one.
        /// </summary>
        internal XmlNode GetAdvancedPayerIdentificationCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification", curNode);
        }

        /// <summary>
        /// Turns a cursor node into a typed value. Reading a null cursor throws, so test the cursor
        /// for null before each read, not after.
        /// </summary>
        internal PayerIDType GetPayerIdentificationValueAtCursor(XmlNode curNode)
        {
            // A null cursor means the walk ran past the last child, or there never was one; the
            // error reports this as out of range.
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            // The cursor node itself is wrapped, with no second lookup by index, so reading at a
            // cursor costs nothing extra.
            return new PayerIDType(curNode);
        }

        /// <summary>
        /// Method form of the PayerIdentification property; both read index 0.
        /// </summary>
        internal PayerIDType GetPayerIdentification()
        {
            return GetPayerIdentificationAt(0);
        }

        /// <summary>
        /// Removes the index-th matching child through RemoveDomChildAt; later matching siblings
        /// then move down one index.
        /// </summary>
        internal void RemovePayerIdentificationAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification", index);
        }

        /// <summary>
        /// Removes the first PayerIdentification. Because the max count is 1, this normally clears
        /// the field.
        /// </summary>
        internal void RemovePayerIdentification()
        {
            RemovePayerIdentificationAt(0);
        }

        /// <summary>
        /// Appends the wrapped element after existing children through AppendDomElement and returns
        /// the resulting DOM node. The value is normally built with NewPayerIdentification.
        /// </summary>
        internal XmlNode AddPayerIdentification(PayerIDType newValue)
        {
            return AppendDomElement("http://www.surescripts.com/messaging", "PayerIdentification", newValue);
        }

        /// <summary>
        /// Positions the element among the PayerIdentification children by index, through
        /// InsertDomElementAt.
        /// </summary>
        internal void InsertPayerIdentificationAt(PayerIDType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "PayerIdentification", index, newValue);
        }

        /// <summary>
        /// Swaps the index-th PayerIdentification for the given element, through
        /// ReplaceDomElementAt.
        /// </summary>
        internal void ReplacePayerIdentificationAt(PayerIDType newValue, int index)
        {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "PayerIdentification", index, newValue);
        }

        /// <summary>
        /// Makes foreach possible over this element's PayerIdentification children. The set-only
        /// Parent means the link can only come from the owning instance's SetCollectionParents.
        /// </summary>
        internal class PayerIdentificationCollection : IEnumerable
        {
            /// <summary>
            /// Stays null until SetCollectionParents runs; every constructor of the owner calls it.
            /// </summary>
            private BenefitsCoordinationResponseType parent;

            internal BenefitsCoordinationResponseType Parent
            {
                set { parent = value; }
            }

            /// <summary>
            /// The non-generic interface method forwards to the typed GetEnumerator, so foreach
            /// over an IEnumerable reference still yields PayerIDType items.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            /// <summary>
            /// Each call returns a new enumerator starting before the first item, so several loops
            /// over the same collection do not interfere.
            /// </summary>
            internal PayerIdentificationEnumerator GetEnumerator()
            {
                return new PayerIdentificationEnumerator(parent);
            }
        }

        /// <summary>
        /// Walks by index, not by DOM cursor: every MoveNext re-reads the live count and every
        /// Current does a fresh indexed lookup.
        /// </summary>
        internal class PayerIdentificationEnumerator : IEnumerator
        {
            private readonly BenefitsCoordinationResponseType parent;
            /// <summary>
            /// Position among matching children; -1 means before the first item.
            /// </summary>
            private int nIndex;

            /// <summary>
            /// Holds the owner so that both the count and the items come from the current DOM.
            /// </summary>
            internal PayerIdentificationEnumerator(BenefitsCoordinationResponseType par)
            {
                parent = par;
                // Starting at -1 lets the first MoveNext land on index 0, as IEnumerator requires.
                nIndex = -1;
            }

            /// <summary>
            /// Looks up the child afresh on each read, so reading Current twice does two DOM
            /// lookups and two new wrappers.
            /// </summary>
            internal PayerIDType Current
            {
                get
                {
                    return parent.GetPayerIdentificationAt(nIndex);
                }
            }

            /// <summary>
            /// Goes back to before the first item; the next MoveNext returns index 0 again.
            /// </summary>
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Example with one child: the first call gives nIndex 0, and 0 &lt; 1 is true; the
            /// second gives nIndex 1, and 1 &lt; 1 is false. If the only child is removed during
            /// the loop, the next call compares 1 &lt; 0 and ends.
            /// </summary>
            public bool MoveNext()
            {
                // The increment comes before the bounds test, so a false result still leaves
                // nIndex past the end; Reset is the only way back.
                nIndex++;
                // The count is read here on every step, not once at creation, so adding or
                // removing children while looping changes where the loop stops.
                return nIndex < parent.PayerIdentificationCount;
            }

            #region IEnumerator Members

            /// <summary>
            /// Explicit interface member that boxes the typed Current as object for non-generic
            /// consumers.
            /// </summary>
            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

            #endregion
        }

        #endregion

        #region Class PayerName Methods

        /// <summary>
        /// PayerName is optional and single: the reported range is 0 to 1, and as with every child
        /// kind, nothing here enforces it.
        /// </summary>
        internal static int PayerNameMinCount
        {
            get { return 0; }
        }

        internal static int PayerNameMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// A live count of PayerName children, re-queried on each access.
        /// </summary>
        internal int PayerNameCount
        {
            get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName"); }
        }

        /// <summary>
        /// Reads index 0 as an an__35 value. The same guard applies as for PayerIdentification:
        /// check HasPayerName when the child may be absent.
        /// </summary>
        internal an__35 PayerName
        {
            get { return GetPayerNameAt(0); }
        }

        internal static int GetPayerNameMinCount()
        {
            return 0;
        }

        internal static int GetPayerNameMaxCount()
        {
            return 1;
        }

        internal int GetPayerNameCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName");
        }

        internal bool HasPayerName()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName");
        }

        /// <summary>
        /// Returns a default an__35 that is not tied to the DOM. It enters the tree only when
        /// passed to AddPayerName, InsertPayerNameAt or ReplacePayerNameAt, which write its
        /// ToString text.
        /// </summary>
        internal an__35 NewPayerName()
        {
            return new an__35();
        }

        /// <summary>
        /// A two-step read: GetDomChildAt finds the element, then GetDomNodeValue takes its value,
        /// and an__35 is constructed from that. Unlike the structured children, no node wrapper is
        /// returned.
        /// </summary>
        internal an__35 GetPayerNameAt(int index)
        {
            return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", index)));
        }

        internal XmlNode GetStartingPayerNameCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName");
        }

        internal XmlNode GetAdvancedPayerNameCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", curNode);
        }

        /// <summary>
        /// Same null check as the other cursor readers; a null cursor throws an XmlException
        /// reporting out of range.
        /// </summary>
        internal an__35 GetPayerNameValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            // Reads InnerText straight from the cursor node instead of going through
            // GetDomNodeValue as GetPayerNameAt does. Keep this in mind if either path is changed.
            return new an__35(curNode.InnerText);
        }

        internal an__35 GetPayerName()
        {
            return GetPayerNameAt(0);
        }

        internal void RemovePayerNameAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", index);
        }

        internal void RemovePayerName()
        {
            RemovePayerNameAt(0);
        }

        /// <summary>
        /// Adds a PayerName only when newValue reports a value. The text written is
        /// newValue.ToString(), placed as element content by AppendDomChild.
        /// </summary>
        internal XmlNode AddPayerName(an__35 newValue)
        {
            // An an__35 for which IsNull() is true adds nothing, which keeps an empty PayerName
            // element out of the document.
            if (!newValue.IsNull())
            {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", newValue.ToString());
            }

            // Null is returned when nothing was appended, so callers can tell that case apart from
            // a real new node.
            return null;
        }

        /// <summary>
        /// Like AddPayerName, this skips a value whose IsNull() is true; it returns nothing, so a
        /// skipped insert is silent.
        /// </summary>
        internal void InsertPayerNameAt(an__35 newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Unlike Add and Insert, this has no IsNull check; whatever newValue.ToString() returns is
        /// written at the index.
        /// </summary>
        internal void ReplacePayerNameAt(an__35 newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", index, newValue.ToString());
        }

        /// <summary>
        /// A foreach view over PayerName text values, built the same way as the PayerIdentification
        /// collection.
        /// </summary>
        internal class PayerNameCollection : IEnumerable
        {
            private BenefitsCoordinationResponseType parent;

            internal BenefitsCoordinationResponseType Parent
            {
                set { parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal PayerNameEnumerator GetEnumerator()
            {
                return new PayerNameEnumerator(parent);
            }
        }

        /// <summary>
        /// Yields an__35 values by index, re-reading PayerNameCount on each MoveNext.
        /// </summary>
        internal class PayerNameEnumerator : IEnumerator
        {
            private readonly BenefitsCoordinationResponseType parent;
            private int nIndex;

            internal PayerNameEnumerator(BenefitsCoordinationResponseType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal an__35 Current
            {
                get
                {
                    return parent.GetPayerNameAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Example with no PayerName children: the first call gives nIndex 0, and 0 &lt; 0 is
            /// false, so the loop body never runs.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.PayerNameCount;
            }

            #region IEnumerator Members

            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

            #endregion
        }

        #endregion

        #region Class ServiceTypeCoded Methods

        /// <summary>
        /// ServiceTypeCoded is optional and single, with a reported range of 0 to 1.
        /// </summary>
        internal static int ServiceTypeCodedMinCount
        {
            get { return 0; }
        }

        internal static int ServiceTypeCodedMaxCount
        {
            get { return 1; }
        }

        internal int ServiceTypeCodedCount
        {
            get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded"); }
        }

        /// <summary>
        /// Reads index 0 as a ServiceTypeCodedType built from the child's value, not as a node
        /// wrapper.
        /// </summary>
        internal ServiceTypeCodedType ServiceTypeCoded
        {
            get { return GetServiceTypeCodedAt(0); }
        }

        internal static int GetServiceTypeCodedMinCount()
        {
            return 0;
        }

        internal static int GetServiceTypeCodedMaxCount()
        {
            return 1;
        }

        internal int GetServiceTypeCodedCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded");
        }

        internal bool HasServiceTypeCoded()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded");
        }

        /// <summary>
        /// Creates a default ServiceTypeCodedType with no DOM element. Set its value before adding,
        /// because a value whose IsNull() is true is dropped by Add and Insert.
        /// </summary>
        internal ServiceTypeCodedType NewServiceTypeCoded()
        {
            return new ServiceTypeCodedType();
        }

        /// <summary>
        /// Like the PayerName reader, this takes the child's value through GetDomNodeValue and
        /// constructs ServiceTypeCodedType from it.
        /// </summary>
        internal ServiceTypeCodedType GetServiceTypeCodedAt(int index)
        {
            return new ServiceTypeCodedType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded", index)));
        }

        internal XmlNode GetStartingServiceTypeCodedCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded");
        }

        internal XmlNode GetAdvancedServiceTypeCodedCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded", curNode);
        }

        internal ServiceTypeCodedType GetServiceTypeCodedValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            // The cursor path builds the value from InnerText instead.
            return new ServiceTypeCodedType(curNode.InnerText);
        }

        internal ServiceTypeCodedType GetServiceTypeCoded()
        {
            return GetServiceTypeCodedAt(0);
        }

        internal void RemoveServiceTypeCodedAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded", index);
        }

        internal void RemoveServiceTypeCoded()
        {
            RemoveServiceTypeCodedAt(0);
        }

        /// <summary>
        /// Writes ServiceTypeCoded as element text from ToString(); a value whose IsNull() is true
        /// appends nothing, and null is returned.
        /// </summary>
        internal XmlNode AddServiceTypeCoded(ServiceTypeCodedType newValue)
        {
            if (!newValue.IsNull())
            {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded", newValue.ToString());
            }

            return null;
        }

        internal void InsertServiceTypeCodedAt(ServiceTypeCodedType newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Replacement always writes ToString() with no IsNull check, unlike Add and Insert.
        /// </summary>
        internal void ReplaceServiceTypeCodedAt(ServiceTypeCodedType newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ServiceTypeCoded", index, newValue.ToString());
        }

        internal class ServiceTypeCodedCollection : IEnumerable
        {
            private BenefitsCoordinationResponseType parent;

            internal BenefitsCoordinationResponseType Parent
            {
                set { parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal ServiceTypeCodedEnumerator GetEnumerator()
            {
                return new ServiceTypeCodedEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerates ServiceTypeCodedType values by index and stops once nIndex reaches the live
        /// ServiceTypeCodedCount.
        /// </summary>
        internal class ServiceTypeCodedEnumerator : IEnumerator
        {
            private readonly BenefitsCoordinationResponseType parent;
            private int nIndex;

            internal ServiceTypeCodedEnumerator(BenefitsCoordinationResponseType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal ServiceTypeCodedType Current
            {
                get
                {
                    return parent.GetServiceTypeCodedAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Re-reads the count on every step, so edits made during iteration move the stopping
            /// point.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.ServiceTypeCodedCount;
            }

            #region IEnumerator Members

            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

            #endregion
        }

        #endregion

        #region  Class CardholderID Methods

        /// <summary>
        /// CardholderID is optional and single, with a reported range of 0 to 1; it uses the same
        /// an__35 value type as PayerName and GroupID.
        /// </summary>
        internal static int CardholderIDMinCount
        {
            get { return 0; }
        }

        internal static int CardholderIDMaxCount
        {
            get { return 1; }
        }

        internal int CardholderIDCount
        {
            get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID"); }
        }

        /// <summary>
        /// Reads index 0 as an an__35 value; check HasCardholderID first when the child may be
        /// missing.
        /// </summary>
        internal an__35 CardholderID
        {
            get { return GetCardholderIDAt(0); }
        }

        internal static int GetCardholderIDMinCount()
        {
            return 0;
        }

        internal static int GetCardholderIDMaxCount()
        {
            return 1;
        }

        internal int GetCardholderIDCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID");
        }

        internal bool HasCardholderID()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID");
        }

        /// <summary>
        /// A default an__35 that is not yet in the document; it is placed there only by the Add,
        /// Insert or Replace methods below.
        /// </summary>
        internal an__35 NewCardholderID()
        {
            return new an__35();
        }

        /// <summary>
        /// Element lookup by index, then value extraction through GetDomNodeValue, wrapped in
        /// an__35.
        /// </summary>
        internal an__35 GetCardholderIDAt(int index)
        {
            return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", index)));
        }

        internal XmlNode GetStartingCardholderIDCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID");
        }

        internal XmlNode GetAdvancedCardholderIDCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", curNode);
        }

        /// <summary>
        /// The cursor must be non-null; a null cursor throws an XmlException. A valid cursor's
        /// InnerText becomes the value.
        /// </summary>
        internal an__35 GetCardholderIDValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new an__35(curNode.InnerText);
        }

        internal an__35 GetCardholderID()
        {
            return GetCardholderIDAt(0);
        }

        internal void RemoveCardholderIDAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", index);
        }

        internal void RemoveCardholderID()
        {
            RemoveCardholderIDAt(0);
        }

        /// <summary>
        /// Appends a CardholderID text element only if newValue is not null by its own IsNull test;
        /// otherwise it returns null and the DOM is untouched.
        /// </summary>
        internal XmlNode AddCardholderID(an__35 newValue)
        {
            if (!newValue.IsNull())
            {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", newValue.ToString());
            }

            return null;
        }

        /// <summary>
        /// The insert mirrors the add guard and has no return value, so a skipped insert cannot be
        /// detected here.
        /// </summary>
        internal void InsertCardholderIDAt(an__35 newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Writes ToString() at the index unconditionally, with no IsNull check.
        /// </summary>
        internal void ReplaceCardholderIDAt(an__35 newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", index, newValue.ToString());
        }

        /// <summary>
        /// A foreach view over CardholderID values; its parent is linked in SetCollectionParents.
        /// </summary>
        internal class CardholderIDCollection : IEnumerable
        {
            private BenefitsCoordinationResponseType parent;

            internal BenefitsCoordinationResponseType Parent
            {
                set { parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal CardholderIDEnumerator GetEnumerator()
            {
                return new CardholderIDEnumerator(parent);
            }
        }

        internal class CardholderIDEnumerator : IEnumerator
        {
            private readonly BenefitsCoordinationResponseType parent;
            private int nIndex;

            internal CardholderIDEnumerator(BenefitsCoordinationResponseType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Each read is a fresh indexed lookup in the live DOM.
            /// </summary>
            internal an__35 Current
            {
                get
                {
                    return parent.GetCardholderIDAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Moves one position and compares against the current CardholderIDCount.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.CardholderIDCount;
            }

            #region IEnumerator Members

            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

            #endregion
        }

        #endregion

        #region Class ResponsibleParty Methods

        /// <summary>
        /// ResponsibleParty is optional and single, with a reported range of 0 to 1, and is one of
        /// the four children handled as structured elements.
        /// </summary>
        internal static int ResponsiblePartyMinCount
        {
            get { return 0; }
        }

        internal static int ResponsiblePartyMaxCount
        {
            get { return 1; }
        }

        internal int ResponsiblePartyCount
        {
            get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty"); }
        }

        /// <summary>
        /// Returns the first ResponsibleParty wrapped as OptionalNameType, not a text value.
        /// </summary>
        internal OptionalNameType ResponsibleParty
        {
            get { return GetResponsiblePartyAt(0); }
        }

        internal static int GetResponsiblePartyMinCount()
        {
            return 0;
        }

        internal static int GetResponsiblePartyMaxCount()
        {
            return 1;
        }

        internal int GetResponsiblePartyCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty");
        }

        internal bool HasResponsibleParty()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty");
        }

        /// <summary>
        /// Creates an unattached ResponsibleParty element in the messaging namespace, owned by this
        /// node's document. Populate it through the OptionalNameType wrapper before adding it.
        /// </summary>
        internal OptionalNameType NewResponsibleParty()
        {
            return new OptionalNameType(domNode.OwnerDocument.CreateElement("ResponsibleParty", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Wraps the index-th matching element as OptionalNameType; no text extraction happens
        /// here.
        /// </summary>
        internal OptionalNameType GetResponsiblePartyAt(int index)
        {
            return new OptionalNameType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty", index));
        }

        internal XmlNode GetStartingResponsiblePartyCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty");
        }

        internal XmlNode GetAdvancedResponsiblePartyCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty", curNode);
        }

        /// <summary>
        /// A null cursor throws an XmlException; otherwise the cursor node is wrapped directly.
        /// </summary>
        internal OptionalNameType GetResponsiblePartyValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            // Wrapping the cursor node avoids a second scan of the children by index.
            return new OptionalNameType(curNode);
        }

        internal OptionalNameType GetResponsibleParty()
        {
            return GetResponsiblePartyAt(0);
        }

        internal void RemoveResponsiblePartyAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ResponsibleParty", index);
        }

        internal void RemoveResponsibleParty()
        {
            RemoveResponsiblePartyAt(0);
        }

        /// <summary>
        /// Appends the wrapped element with AppendDomElement; there is no IsNull guard on this
        /// path, unlike the text-valued children.
        /// </summary>
        internal XmlNode AddResponsibleParty(OptionalNameType newValue)
        {
            return AppendDomElement("http://www.surescripts.com/messaging", "ResponsibleParty", newValue);
        }

        internal void InsertResponsiblePartyAt(OptionalNameType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "ResponsibleParty", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th ResponsibleParty element with the given wrapper's element.
        /// </summary>
        internal void ReplaceResponsiblePartyAt(OptionalNameType newValue, int index)
        {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "ResponsibleParty", index, newValue);
        }

        internal class ResponsiblePartyCollection : IEnumerable
        {
            private BenefitsCoordinationResponseType parent;

            internal BenefitsCoordinationResponseType Parent
            {
                set { parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal ResponsiblePartyEnumerator GetEnumerator()
            {
                return new ResponsiblePartyEnumerator(parent);
            }
        }

        /// <summary>
        /// Yields OptionalNameType wrappers by index against the live ResponsiblePartyCount.
        /// </summary>
        internal class ResponsiblePartyEnumerator : IEnumerator
        {
            private readonly BenefitsCoordinationResponseType parent;
            private int nIndex;

            internal ResponsiblePartyEnumerator(BenefitsCoordinationResponseType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal OptionalNameType Current
            {
                get
                {
                    return parent.GetResponsiblePartyAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Increments first, then compares, so with one child exactly one item is produced.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.ResponsiblePartyCount;
            }

            #region IEnumerator Members

            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

            #endregion
        }

        #endregion

        #region Class GroupID Methods

        /// <summary>
        /// GroupID is optional and single, with a reported range of 0 to 1, and holds an an__35
        /// value.
        /// </summary>
        internal static int GroupIDMinCount
        {
            get { return 0; }
        }

        internal static int GroupIDMaxCount
        {
            get { return 1; }
        }

        internal int GroupIDCount
        {
            get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID"); }
        }

        /// <summary>
        /// Index-0 read; returns an an__35 built from the first GroupID child's value.
        /// </summary>
        internal an__35 GroupID
        {
            get { return GetGroupIDAt(0); }
        }

        internal static int GetGroupIDMinCount()
        {
            return 0;
        }

        internal static int GetGroupIDMaxCount()
        {
            return 1;
        }

        internal int GetGroupIDCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID");
        }

        internal bool HasGroupID()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID");
        }

        /// <summary>
        /// A default an__35 that is not tied to the DOM; until a value is set, Add and Insert skip
        /// it if IsNull() reports true.
        /// </summary>
        internal an__35 NewGroupID()
        {
            return new an__35();
        }

        /// <summary>
        /// Finds the element by index, extracts its value with GetDomNodeValue, and wraps it in
        /// an__35.
        /// </summary>
        internal an__35 GetGroupIDAt(int index)
        {
            return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", index)));
        }

        internal XmlNode GetStartingGroupIDCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID");
        }

        internal XmlNode GetAdvancedGroupIDCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", curNode);
        }

        /// <summary>
        /// Null-cursor check first, then an__35 is built from the node's InnerText.
        /// </summary>
        internal an__35 GetGroupIDValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new an__35(curNode.InnerText);
        }

        internal an__35 GetGroupID()
        {
            return GetGroupIDAt(0);
        }

        internal void RemoveGroupIDAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", index);
        }

        internal void RemoveGroupID()
        {
            RemoveGroupIDAt(0);
        }

        /// <summary>
        /// Appends a GroupID text element from ToString() only when IsNull() is false; otherwise it
        /// returns null.
        /// </summary>
        internal XmlNode AddGroupID(an__35 newValue)
        {
            if (!newValue.IsNull())
            {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", newValue.ToString());
            }

            return null;
        }

        /// <summary>
        /// Positional insert with the same IsNull guard; a skipped value leaves the DOM unchanged.
        /// </summary>
        internal void InsertGroupIDAt(an__35 newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Replacement has no IsNull guard, so the value's ToString() is written in all cases.
        /// </summary>
        internal void ReplaceGroupIDAt(an__35 newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", index, newValue.ToString());
        }

        internal class GroupIDCollection : IEnumerable
        {
            private BenefitsCoordinationResponseType parent;

            internal BenefitsCoordinationResponseType Parent
            {
                set { parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal GroupIDEnumerator GetEnumerator()
            {
                return new GroupIDEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerates GroupID values by index with fresh lookups on every Current.
        /// </summary>
        internal class GroupIDEnumerator : IEnumerator
        {
            private readonly BenefitsCoordinationResponseType parent;
            private int nIndex;

            internal GroupIDEnumerator(BenefitsCoordinationResponseType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal an__35 Current
            {
                get
                {
                    return parent.GetGroupIDAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Example with one GroupID child: the first call gives 0 &lt; 1 and continues; the
            /// second gives 1 &lt; 1 and stops.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.GroupIDCount;
            }

            #region IEnumerator Members

            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

            #endregion
        }

        #endregion

        #region Class EffectiveDate Methods

        /// <summary>
        /// Reports a minimum of 1, which marks EffectiveDate as a required child. Nothing here
        /// checks it, so RemoveEffectiveDate can leave the element without one.
        /// </summary>
        internal static int EffectiveDateMinCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Max 1 as well, so the reported range is exactly one occurrence.
        /// </summary>
        internal static int EffectiveDateMaxCount
        {
            get { return 1; }
        }

        internal int EffectiveDateCount
        {
            get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate"); }
        }

        /// <summary>
        /// Returns the first EffectiveDate wrapped as DateType, as a structured element rather than
        /// text.
        /// </summary>
        internal DateType EffectiveDate
        {
            get { return GetEffectiveDateAt(0); }
        }

        internal static int GetEffectiveDateMinCount()
        {
            return 1;
        }

        internal static int GetEffectiveDateMaxCount()
        {
            return 1;
        }

        internal int GetEffectiveDateCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }

        internal bool HasEffectiveDate()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }

        /// <summary>
        /// Creates an unattached EffectiveDate element in the messaging namespace and wraps it as
        /// DateType for filling in before it is added.
        /// </summary>
        internal DateType NewEffectiveDate()
        {
            return new DateType(domNode.OwnerDocument.CreateElement("EffectiveDate", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Wraps the index-th EffectiveDate element as DateType.
        /// </summary>
        internal DateType GetEffectiveDateAt(int index)
        {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index));
        }

        internal XmlNode GetStartingEffectiveDateCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }

        internal XmlNode GetAdvancedEffectiveDateCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode);
        }

        /// <summary>
        /// A null cursor throws an XmlException; a valid one is wrapped directly as DateType.
        /// </summary>
        internal DateType GetEffectiveDateValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new DateType(curNode);
        }

        internal DateType GetEffectiveDate()
        {
            return GetEffectiveDateAt(0);
        }

        internal void RemoveEffectiveDateAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index);
        }

        internal void RemoveEffectiveDate()
        {
            RemoveEffectiveDateAt(0);
        }

        /// <summary>
        /// Appends through AppendDomElement with no IsNull check. Adding when one already exists
        /// goes beyond the reported max of 1.
        /// </summary>
        internal XmlNode AddEffectiveDate(DateType newValue)
        {
            return AppendDomElement("http://www.surescripts.com/messaging", "EffectiveDate", newValue);
        }

        internal void InsertEffectiveDateAt(DateType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
        }

        internal void ReplaceEffectiveDateAt(DateType newValue, int index)
        {
            // Replacing index 0 swaps the date element in one call, where a remove followed by an
            // add would change its position among siblings.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
        }

        internal class EffectiveDateCollection : IEnumerable
        {
            private BenefitsCoordinationResponseType parent;

            internal BenefitsCoordinationResponseType Parent
            {
                set { parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal EffectiveDateEnumerator GetEnumerator()
            {
                return new EffectiveDateEnumerator(parent);
            }
        }

        /// <summary>
        /// Yields DateType wrappers for EffectiveDate children by index.
        /// </summary>
        internal class EffectiveDateEnumerator : IEnumerator
        {
            private readonly BenefitsCoordinationResponseType parent;
            private int nIndex;

            internal EffectiveDateEnumerator(BenefitsCoordinationResponseType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal DateType Current
            {
                get
                {
                    return parent.GetEffectiveDateAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Compares against the live EffectiveDateCount after each increment.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.EffectiveDateCount;
            }

            #region IEnumerator Members

            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

            #endregion
        }

        #endregion

        #region Class ExpirationDate Methods

        /// <summary>
        /// ExpirationDate also reports a minimum of 1 and a maximum of 1, the same required-single
        /// rule as EffectiveDate.
        /// </summary>
        internal static int ExpirationDateMinCount
        {
            get { return 1; }
        }

        internal static int ExpirationDateMaxCount
        {
            get { return 1; }
        }

        internal int ExpirationDateCount
        {
            get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate"); }
        }

        /// <summary>
        /// Reads the first ExpirationDate wrapped as DateType.
        /// </summary>
        internal DateType ExpirationDate
        {
            get { return GetExpirationDateAt(0); }
        }

        internal static int GetExpirationDateMinCount()
        {
            return 1;
        }

        internal static int GetExpirationDateMaxCount()
        {
            return 1;
        }

        internal int GetExpirationDateCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }

        internal bool HasExpirationDate()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }

        /// <summary>
        /// Builds an unattached ExpirationDate element from the owner document and wraps it as
        /// DateType.
        /// </summary>
        internal DateType NewExpirationDate()
        {
            return new DateType(domNode.OwnerDocument.CreateElement("ExpirationDate", "http://www.surescripts.com/messaging"));
        }

        internal DateType GetExpirationDateAt(int index)
        {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index));
        }

        internal XmlNode GetStartingExpirationDateCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }

        internal XmlNode GetAdvancedExpirationDateCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode);
        }

        /// <summary>
        /// A null cursor throws an XmlException; otherwise the cursor node is wrapped as DateType.
        /// </summary>
        internal DateType GetExpirationDateValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new DateType(curNode);
        }

        internal DateType GetExpirationDate()
        {
            return GetExpirationDateAt(0);
        }

        internal void RemoveExpirationDateAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index);
        }

        internal void RemoveExpirationDate()
        {
            RemoveExpirationDateAt(0);
        }

        /// <summary>
        /// Appends the DateType's element as an ExpirationDate child; it does not check the current
        /// count.
        /// </summary>
        internal XmlNode AddExpirationDate(DateType newValue)
        {
            return AppendDomElement("http://www.surescripts.com/messaging", "ExpirationDate", newValue);
        }

        internal void InsertExpirationDateAt(DateType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th ExpirationDate with the given DateType's element.
        /// </summary>
        internal void ReplaceExpirationDateAt(DateType newValue, int index)
        {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
        }

        internal class ExpirationDateCollection : IEnumerable
        {
            private BenefitsCoordinationResponseType parent;

            internal BenefitsCoordinationResponseType Parent
            {
                set { parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal ExpirationDateEnumerator GetEnumerator()
            {
                return new ExpirationDateEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerates ExpirationDate wrappers by index with a fresh lookup per read.
        /// </summary>
        internal class ExpirationDateEnumerator : IEnumerator
        {
            private readonly BenefitsCoordinationResponseType parent;
            private int nIndex;

            internal ExpirationDateEnumerator(BenefitsCoordinationResponseType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal DateType Current
            {
                get
                {
                    return parent.GetExpirationDateAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// The stop condition tracks the live count, so removing during the loop shortens it.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.ExpirationDateCount;
            }

            #region IEnumerator Members

            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

            #endregion
        }

        #endregion

        #region Class Consent Methods

        /// <summary>
        /// Consent is optional and single, with a reported range of 0 to 1, and holds a ConsentType
        /// value.
        /// </summary>
        internal static int ConsentMinCount
        {
            get { return 0; }
        }

        internal static int ConsentMaxCount
        {
            get { return 1; }
        }

        internal int ConsentCount
        {
            get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Consent"); }
        }

        /// <summary>
        /// Index-0 read of Consent as a ConsentType built from the node's value.
        /// </summary>
        internal ConsentType Consent
        {
            get { return GetConsentAt(0); }
        }

        internal static int GetConsentMinCount()
        {
            return 0;
        }

        internal static int GetConsentMaxCount()
        {
            return 1;
        }

        internal int GetConsentCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Consent");
        }

        internal bool HasConsent()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Consent");
        }

        /// <summary>
        /// Returns a default ConsentType that is not in the DOM; the Add, Insert and Replace
        /// methods write its ToString text.
        /// </summary>
        internal ConsentType NewConsent()
        {
            return new ConsentType();
        }

        /// <summary>
        /// Finds the index-th Consent element, takes its value through GetDomNodeValue, and
        /// constructs ConsentType from it.
        /// </summary>
        internal ConsentType GetConsentAt(int index)
        {
            return new ConsentType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Consent", index)));
        }

        internal XmlNode GetStartingConsentCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Consent");
        }

        internal XmlNode GetAdvancedConsentCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Consent", curNode);
        }

        internal ConsentType GetConsentValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            // The cursor path builds ConsentType from InnerText after the null check.
            return new ConsentType(curNode.InnerText);
        }

        internal ConsentType GetConsent()
        {
            return GetConsentAt(0);
        }

        internal void RemoveConsentAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Consent", index);
        }

        internal void RemoveConsent()
        {
            RemoveConsentAt(0);
        }

        /// <summary>
        /// Appends Consent text only for a value whose IsNull() is false; otherwise it returns null
        /// and adds no element.
        /// </summary>
        internal XmlNode AddConsent(ConsentType newValue)
        {
            if (!newValue.IsNull())
            {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Consent", newValue.ToString());
            }

            return null;
        }

        /// <summary>
        /// Positional insert guarded by IsNull; there is no return value.
        /// </summary>
        internal void InsertConsentAt(ConsentType newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Consent", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Replacement writes ToString() without the IsNull guard used by Add and Insert.
        /// </summary>
        internal void ReplaceConsentAt(ConsentType newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Consent", index, newValue.ToString());
        }

        internal class ConsentCollection : IEnumerable
        {
            private BenefitsCoordinationResponseType parent;

            internal BenefitsCoordinationResponseType Parent
            {
                set { parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal ConsentEnumerator GetEnumerator()
            {
                return new ConsentEnumerator(parent);
            }
        }

        /// <summary>
        /// Yields ConsentType values by index against the live ConsentCount.
        /// </summary>
        internal class ConsentEnumerator : IEnumerator
        {
            private readonly BenefitsCoordinationResponseType parent;
            private int nIndex;

            internal ConsentEnumerator(BenefitsCoordinationResponseType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal ConsentType Current
            {
                get
                {
                    return parent.GetConsentAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Example with no Consent children: 0 &lt; 0 is false on the first call, so nothing is
            /// yielded.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.ConsentCount;
            }

            #region IEnumerator Members

            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

            #endregion
        }

        #endregion

        #region Class PBMMemberID Methods

        /// <summary>
        /// PBMMemberID is optional and single, with a reported range of 0 to 1, and is the only
        /// child kind typed as an__80.
        /// </summary>
        internal static int PBMMemberIDMinCount
        {
            get { return 0; }
        }

        internal static int PBMMemberIDMaxCount
        {
            get { return 1; }
        }

        internal int PBMMemberIDCount
        {
            get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID"); }
        }

        /// <summary>
        /// Reads index 0 as an an__80 built from the child's value.
        /// </summary>
        internal an__80 PBMMemberID
        {
            get { return GetPBMMemberIDAt(0); }
        }

        internal static int GetPBMMemberIDMinCount()
        {
            return 0;
        }

        internal static int GetPBMMemberIDMaxCount()
        {
            return 1;
        }

        internal int GetPBMMemberIDCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID");
        }

        internal bool HasPBMMemberID()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID");
        }

        /// <summary>
        /// A default an__80 that is not yet in the document; it is written only through the Add,
        /// Insert or Replace methods.
        /// </summary>
        internal an__80 NewPBMMemberID()
        {
            return new an__80();
        }

        /// <summary>
        /// Looks up by index, extracts the value with GetDomNodeValue, and wraps it in an__80.
        /// </summary>
        internal an__80 GetPBMMemberIDAt(int index)
        {
            return new an__80(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID", index)));
        }

        internal XmlNode GetStartingPBMMemberIDCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID");
        }

        internal XmlNode GetAdvancedPBMMemberIDCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID", curNode);
        }

        internal an__80 GetPBMMemberIDValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            // The cursor path constructs an__80 from InnerText after rejecting a null cursor.
            return new an__80(curNode.InnerText);
        }

        internal an__80 GetPBMMemberID()
        {
            return GetPBMMemberIDAt(0);
        }

        internal void RemovePBMMemberIDAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID", index);
        }

        internal void RemovePBMMemberID()
        {
            RemovePBMMemberIDAt(0);
        }

        /// <summary>
        /// Appends PBMMemberID text from ToString() unless IsNull() is true, in which case it
        /// returns null and the DOM is unchanged.
        /// </summary>
        internal XmlNode AddPBMMemberID(an__80 newValue)
        {
            if (!newValue.IsNull())
            {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID", newValue.ToString());
            }

            return null;
        }

        /// <summary>
        /// Inserts at the index under the same IsNull guard; a skipped value goes unreported.
        /// </summary>
        internal void InsertPBMMemberIDAt(an__80 newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Writes ToString() at the index with no IsNull check.
        /// </summary>
        internal void ReplacePBMMemberIDAt(an__80 newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PBMMemberID", index, newValue.ToString());
        }

        /// <summary>
        /// A foreach view over PBMMemberID values; its parent is linked by SetCollectionParents in
        /// every constructor.
        /// </summary>
        internal class PBMMemberIDCollection : IEnumerable
        {
            private BenefitsCoordinationResponseType parent;

            internal BenefitsCoordinationResponseType Parent
            {
                set { parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal PBMMemberIDEnumerator GetEnumerator()
            {
                return new PBMMemberIDEnumerator(parent);
            }
        }

        /// <summary>
        /// Walks PBMMemberID children by index, yielding an__80 values.
        /// </summary>
        internal class PBMMemberIDEnumerator : IEnumerator
        {
            private readonly BenefitsCoordinationResponseType parent;
            private int nIndex;

            internal PBMMemberIDEnumerator(BenefitsCoordinationResponseType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal an__80 Current
            {
                get
                {
                    return parent.GetPBMMemberIDAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Increments, then tests against the live PBMMemberIDCount; once it returns false,
            /// only Reset restarts the walk.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.PBMMemberIDCount;
            }

            #region IEnumerator Members

            /// <summary>
            /// The explicit object-typed Current forwards to the typed property, so each read does
            /// one indexed DOM lookup.
            /// </summary>
            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

            #endregion
        }

        #endregion
    }
}

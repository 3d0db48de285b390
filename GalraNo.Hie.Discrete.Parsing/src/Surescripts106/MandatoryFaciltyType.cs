/*
 * Wraps one XML element and gives typed access to four kinds of child element in the messaging
 * namespace: Identification, FacilityName, Address and CommunicationNumbers. Each accessor passes
 * the namespace and local name to the inherited DOM helpers. The DOM tree is the only store of
 * data, so counts and values are read fresh on every call. Every constructor calls
 * SetCollectionParents, which gives this instance to four foreach-able collections; their
 * enumerators walk the children by index against the live count. Complex children come back as new
 * wrapper objects over their nodes, while FacilityName content is turned into an an__35 value.
 */
using System.Collections;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    /// <summary>
    /// Beyond the node held by the base class, the only state here is the four collection fields,
    /// and each of them only remembers this instance so foreach can reach the indexed getters.
    /// </summary>
    internal class MandatoryFaciltyType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
    {
        /// <summary>
        /// Enumerable view of the Identification children. Its parent is assigned by
        /// SetCollectionParents in the constructor body, which runs after this field initializer
        /// has created the collection.
        /// </summary>
        internal MandatoryFaciltyType.IdentificationCollection MyIdentifications = new MandatoryFaciltyType.IdentificationCollection();
        /// <summary>
        /// Stores only a back-reference. Each GetEnumerator call builds an independent enumerator
        /// with its own index, so repeated or nested foreach loops over the same element do not
        /// interfere.
        /// </summary>
        internal class IdentificationCollection : IEnumerable
        {
            private MandatoryFaciltyType parent;
            /// <summary>
            /// Write-only so the owning instance can bind itself. Until it is set, GetEnumerator
            /// passes a null parent to the enumerator.
            /// </summary>
            internal MandatoryFaciltyType Parent
            {
                set
                {
                    parent = value;
                }
            }

            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            /// <summary>
            /// The strongly typed overload is the one foreach binds to, so it yields
            /// MandatoryProviderIDType items without a cast. The explicit interface version above
            /// forwards here for non-generic callers.
            /// </summary>
            internal IdentificationEnumerator GetEnumerator()
            {
                return new IdentificationEnumerator(parent);
            }
        }

        /// <summary>
        /// Index-based cursor over the parent's Identification children. It keeps no snapshot, so
        /// every step asks the DOM again.
        /// </summary>
        internal class IdentificationEnumerator : IEnumerator
        {
            private readonly MandatoryFaciltyType parent;
            private int nIndex;
            internal IdentificationEnumerator(MandatoryFaciltyType par)
            {
                parent = par;
                // Starts before the first element so that the first MoveNext lands on index 0.
                nIndex = -1;
            }
            internal MandatoryProviderIDType Current
            {
                get
                {
                    // Builds a new wrapper on every read, so two reads at the same position give
                    // two distinct wrapper objects.
                    return (parent.GetIdentificationAt(nIndex));
                }
            }
            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                // Increments first, then compares with the count read now from the DOM. With one
                // Identification child, the first call moves to 0 and 0 < 1 is true; the second
                // moves to 1 and 1 < 1 is false, which ends the loop. Adding or removing children
                // during the loop changes this bound.
                nIndex++;
                return (nIndex < parent.IdentificationCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }
        /// <summary>
        /// Same collection and enumerator pattern as the Identification pair, but it yields an__35
        /// values taken from the FacilityName children.
        /// </summary>
        internal MandatoryFaciltyType.FacilityNameCollection MyFacilityNames = new MandatoryFaciltyType.FacilityNameCollection();
        internal class FacilityNameCollection : IEnumerable
        {
            private MandatoryFaciltyType parent;
            internal MandatoryFaciltyType Parent
            {
                set
                {
                    parent = value;
                }
            }

            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal FacilityNameEnumerator GetEnumerator()
            {
                return new FacilityNameEnumerator(parent);
            }
        }

        internal class FacilityNameEnumerator : IEnumerator
        {
            private readonly MandatoryFaciltyType parent;
            private int nIndex;
            internal FacilityNameEnumerator(MandatoryFaciltyType par)
            {
                parent = par;
                nIndex = -1;
            }
            /// <summary>
            /// Goes through GetFacilityNameAt, so each read yields an an__35 built from the
            /// element's value rather than a node wrapper.
            /// </summary>
            internal an__35 Current
            {
                get
                {
                    return (parent.GetFacilityNameAt(nIndex));
                }
            }
            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // The bound is FacilityNameCount, read afresh at each step. With no FacilityName
                // child, the first call returns false and the loop body never runs.
                return (nIndex < parent.FacilityNameCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }
        /// <summary>
        /// Same pattern for the Address children, yielding AddressType wrappers.
        /// </summary>
        internal MandatoryFaciltyType.AddressCollection MyAddresss = new MandatoryFaciltyType.AddressCollection();
        internal class AddressCollection : IEnumerable
        {
            private MandatoryFaciltyType parent;
            internal MandatoryFaciltyType Parent
            {
                set
                {
                    parent = value;
                }
            }

            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal AddressEnumerator GetEnumerator()
            {
                return new AddressEnumerator(parent);
            }
        }

        internal class AddressEnumerator : IEnumerator
        {
            private readonly MandatoryFaciltyType parent;
            private int nIndex;
            internal AddressEnumerator(MandatoryFaciltyType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal AddressType Current
            {
                get
                {
                    return (parent.GetAddressAt(nIndex));
                }
            }
            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // Compared with AddressCount at each step. While the single-occurrence bound of
                // AddressMaxCount holds, a loop yields zero or one item.
                return (nIndex < parent.AddressCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }
        /// <summary>
        /// Same pattern for the CommunicationNumbers children, yielding CommunicationNumbersType
        /// wrappers.
        /// </summary>
        internal MandatoryFaciltyType.CommunicationNumbersCollection MyCommunicationNumberss = new MandatoryFaciltyType.CommunicationNumbersCollection();
        internal class CommunicationNumbersCollection : IEnumerable
        {
            private MandatoryFaciltyType parent;
            internal MandatoryFaciltyType Parent
            {
                set
                {
                    parent = value;
                }
            }

            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal CommunicationNumbersEnumerator GetEnumerator()
            {
                return new CommunicationNumbersEnumerator(parent);
            }
        }

        internal class CommunicationNumbersEnumerator : IEnumerator
        {
            private readonly MandatoryFaciltyType parent;
            private int nIndex;
            internal CommunicationNumbersEnumerator(MandatoryFaciltyType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal CommunicationNumbersType Current
            {
                get
                {
                    return (parent.GetCommunicationNumbersAt(nIndex));
                }
            }
            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.CommunicationNumbersCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }

        /// <summary>
        /// The four constructors mirror the ways the base class can obtain its node. Any added
        /// constructor must also call SetCollectionParents so the collection fields point back at
        /// this instance.
        /// </summary>
        internal MandatoryFaciltyType(XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }

        internal MandatoryFaciltyType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        internal MandatoryFaciltyType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node ) : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Passes the document, namespace, prefix and local name on to the base constructor, then
        /// binds the collections like the other constructors.
        /// </summary>
        internal MandatoryFaciltyType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Handles the children grouped by kind in a fixed order: every Identification, then
        /// FacilityName, then Address, then CommunicationNumbers. Each matching node goes through
        /// the base InternalAdjustPrefix. The complex kinds are also wrapped in their own types so
        /// that their AdjustPrefix handles their descendants in turn.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // Cursor loop: it starts at the first matching child and continues from curNode until
            // the next-child helper returns null.
            for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); curNode != null;
                curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                // The wrapper is temporary; it exists only to run the nested adjustment on this
                // child's subtree.
                MandatoryProviderIDType tmpNode = new MandatoryProviderIDType(curNode);
                tmpNode.AdjustPrefix();
            }

            for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName"); curNode != null;
                curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName", curNode))
            {
                // FacilityName gets no wrapper type here, so only the element itself is adjusted.
                InternalAdjustPrefix(curNode, true);
            }

            for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address"); curNode != null;
                curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                AddressType tmpNode = new AddressType(curNode);
                tmpNode.AdjustPrefix();
            }

            for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); curNode != null;
                curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                CommunicationNumbersType tmpNode = new CommunicationNumbersType(curNode);
                tmpNode.AdjustPrefix();
            }
        }

        /// <summary>
        /// Writes a type attribute in the XML Schema instance namespace whose value is this type's
        /// name, spelled as the class is. The cast requires domNode to be an XmlElement; any other
        /// node type raises InvalidCastException.
        /// </summary>
        internal void SetXsiType()
        {
            XmlElement elem = (XmlElement) this.domNode;
            elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "MandatoryFaciltyType" );
        }

        /// <summary>
        /// Binds each of the four collections to this instance. Every constructor body calls this
        /// after the field initializers have created the collections.
        /// </summary>
        private void SetCollectionParents()
        {
            MyIdentifications.Parent = this;
            MyFacilityNames.Parent = this;
            MyAddresss.Parent = this;
            MyCommunicationNumberss.Parent = this;
        }

        //
        // Accessor methods for Identification
        //

        internal static int IdentificationMinCount
        {
            get
            {
                return 1;
            }
        }
        /// <summary>
        /// Identification must occur exactly once: both the minimum above and this maximum are 1.
        /// These values are only reported to callers; AddIdentification and InsertIdentificationAt
        /// here do not consult them.
        /// </summary>
        internal static int IdentificationMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Counted from the DOM on each access rather than cached. GetIdentificationCount below
        /// returns the same number.
        /// </summary>
        internal int IdentificationCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
            }
        }

        /// <summary>
        /// Shortcut for the first Identification; same result as GetIdentification and
        /// GetIdentificationAt(0).
        /// </summary>
        internal MandatoryProviderIDType Identification
        {
            get
            {
                return GetIdentificationAt(0);
            }
        }
        /// <summary>
        /// Method forms of the static bounds, returning the same 1 and 1 as the properties.
        /// </summary>
        internal static int GetIdentificationMinCount()
        {
            return 1;
        }
        internal static int GetIdentificationMaxCount()
        {
            return 1;
        }

        internal int GetIdentificationCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
        }

        /// <summary>
        /// Answers presence through HasDomChild without counting, for callers that need only a yes
        /// or no before reading index 0.
        /// </summary>
        internal bool HasIdentification()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
        }

        /// <summary>
        /// Creates an Identification element in the messaging namespace from the owning document
        /// but does not attach it. It joins this element only when passed to AddIdentification,
        /// InsertIdentificationAt or ReplaceIdentificationAt.
        /// </summary>
        internal MandatoryProviderIDType NewIdentification()
        {
            return new MandatoryProviderIDType((XmlNode) this.domNode.OwnerDocument.CreateElement("Identification", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Looks up the index-th Identification child through GetDomChildAt and wraps whatever that
        /// returns in a new MandatoryProviderIDType.
        /// </summary>
        internal MandatoryProviderIDType GetIdentificationAt(int index)
        {
            return new MandatoryProviderIDType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index));
        }

        /// <summary>
        /// Cursor API for walking without indexes: start here, step with
        /// GetAdvancedIdentificationCursor and read with GetIdentificationValueAtCursor, stopping
        /// when the cursor becomes null.
        /// </summary>
        internal XmlNode GetStartingIdentificationCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
        }

        internal XmlNode GetAdvancedIdentificationCursor(XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode);
        }

        /// <summary>
        /// A null cursor raises XmlException with the message Out of range instead of producing a
        /// wrapper around null.
        /// </summary>
        internal MandatoryProviderIDType GetIdentificationValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            else
            {
                return new MandatoryProviderIDType(curNode);
            }
        }

        internal MandatoryProviderIDType GetIdentification()
        {
            return GetIdentificationAt(0);
        }

        /// <summary>
        /// The index is passed together with the Identification name, as in GetIdentificationAt, so
        /// both methods use the same numbering.
        /// </summary>
        internal void RemoveIdentificationAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index);
        }

        /// <summary>
        /// Removes index 0, the single occurrence that IdentificationMaxCount allows.
        /// </summary>
        internal void RemoveIdentification()
        {
            RemoveIdentificationAt(0);
        }

        /// <summary>
        /// Hands the wrapper to AppendDomElement under the Identification name and returns the
        /// XmlNode it yields.
        /// </summary>
        internal XmlNode AddIdentification(MandatoryProviderIDType newValue)
        {
            return (AppendDomElement("http://www.surescripts.com/messaging", "Identification", newValue));
        }

        /// <summary>
        /// Watch the argument order: the value comes first in this signature, but the index comes
        /// before the value in the InsertDomElementAt call.
        /// </summary>
        internal void InsertIdentificationAt(MandatoryProviderIDType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
        }

        internal void ReplaceIdentificationAt(MandatoryProviderIDType newValue, int index)
        {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
        }


        //
        // Accessor methods for FacilityName
        //

        internal static int FacilityNameMinCount
        {
            get
            {
                return 0;
            }
        }
        /// <summary>
        /// FacilityName is optional, with a minimum of 0 and a maximum of 1. An element without one
        /// is within these bounds, so callers check HasFacilityName or FacilityNameCount before
        /// reading index 0.
        /// </summary>
        internal static int FacilityNameMaxCount
        {
            get
            {
                return 1;
            }
        }

        internal int FacilityNameCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName");
            }
        }

        /// <summary>
        /// Returns an an__35 value made from the first FacilityName child's content, not a node
        /// wrapper.
        /// </summary>
        internal an__35 FacilityName
        {
            get
            {
                return GetFacilityNameAt(0);
            }
        }
        internal static int GetFacilityNameMinCount()
        {
            return 0;
        }
        internal static int GetFacilityNameMaxCount()
        {
            return 1;
        }

        internal int GetFacilityNameCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName");
        }

        internal bool HasFacilityName()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName");
        }

        /// <summary>
        /// Unlike the other New methods, this creates no DOM element. It returns a fresh an__35
        /// from its parameterless constructor, which reaches the tree only through AddFacilityName,
        /// InsertFacilityNameAt or ReplaceFacilityNameAt.
        /// </summary>
        internal an__35 NewFacilityName()
        {
            return new an__35();
        }

        /// <summary>
        /// Fetches the index-th FacilityName element, reads it with the static GetDomNodeValue
        /// helper and wraps the result in a new an__35.
        /// </summary>
        internal an__35 GetFacilityNameAt(int index)
        {
            return new an__35(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName", index)));
        }

        internal XmlNode GetStartingFacilityNameCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName");
        }

        internal XmlNode GetAdvancedFacilityNameCursor(XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName", curNode);
        }

        /// <summary>
        /// Reads curNode.InnerText directly, while GetFacilityNameAt goes through GetDomNodeValue.
        /// The two read paths use different calls, so a change to how values are read touches both.
        /// </summary>
        internal an__35 GetFacilityNameValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            else
            {
                return new an__35(curNode.InnerText);
            }
        }

        internal an__35 GetFacilityName()
        {
            return GetFacilityNameAt(0);
        }

        internal void RemoveFacilityNameAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName", index);
        }

        internal void RemoveFacilityName()
        {
            RemoveFacilityNameAt(0);
        }

        /// <summary>
        /// Appends only when newValue.IsNull() is false, writing newValue.ToString() as the child's
        /// content. When IsNull() is true nothing is added and null is returned, so callers must
        /// not assume a node comes back.
        /// </summary>
        internal XmlNode AddFacilityName(an__35 newValue)
        {
            if (newValue.IsNull() == false)
            {
                return AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName", newValue.ToString());
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Same IsNull() guard as AddFacilityName, but with no return value the skipped case is
        /// silent and the child count stays the same.
        /// </summary>
        internal void InsertFacilityNameAt(an__35 newValue, int index)
        {
            if (newValue.IsNull() == false)
            {
                InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName", index, newValue.ToString());
            }
        }

        /// <summary>
        /// No IsNull() check here: newValue.ToString() is passed to ReplaceDomChildAt whatever
        /// IsNull() reports.
        /// </summary>
        internal void ReplaceFacilityNameAt(an__35 newValue, int index)
        {
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName", index, newValue.ToString());
        }


        //
        // Accessor methods for Address
        //

        internal static int AddressMinCount
        {
            get
            {
                return 0;
            }
        }
        /// <summary>
        /// Address is optional with at most one occurrence. GetAddress, the Address property and
        /// RemoveAddress all act on index 0, so callers check HasAddress first when the element may
        /// be absent.
        /// </summary>
        internal static int AddressMaxCount
        {
            get
            {
                return 1;
            }
        }

        internal int AddressCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
            }
        }

        internal AddressType Address
        {
            get
            {
                return GetAddressAt(0);
            }
        }
        internal static int GetAddressMinCount()
        {
            return 0;
        }
        internal static int GetAddressMaxCount()
        {
            return 1;
        }

        internal int GetAddressCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
        }

        internal bool HasAddress()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
        }

        /// <summary>
        /// Builds a detached Address element from the owning document. AddAddress, InsertAddressAt
        /// or ReplaceAddressAt attaches it.
        /// </summary>
        internal AddressType NewAddress()
        {
            return new AddressType((XmlNode) this.domNode.OwnerDocument.CreateElement("Address", "http://www.surescripts.com/messaging"));
        }

        internal AddressType GetAddressAt(int index)
        {
            return new AddressType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", index));
        }

        internal XmlNode GetStartingAddressCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
        }

        internal XmlNode GetAdvancedAddressCursor(XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode);
        }

        /// <summary>
        /// Throws XmlException with the message Out of range for a null cursor, which is where a
        /// GetAdvancedAddressCursor walk ends after the last Address.
        /// </summary>
        internal AddressType GetAddressValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            else
            {
                return new AddressType(curNode);
            }
        }

        internal AddressType GetAddress()
        {
            return GetAddressAt(0);
        }

        internal void RemoveAddressAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", index);
        }

        internal void RemoveAddress()
        {
            RemoveAddressAt(0);
        }

        /// <summary>
        /// Hands the AddressType to AppendDomElement under the Address name and returns the node it
        /// yields. The maximum of one is not checked here.
        /// </summary>
        internal XmlNode AddAddress(AddressType newValue)
        {
            return (AppendDomElement("http://www.surescripts.com/messaging", "Address", newValue));
        }

        internal void InsertAddressAt(AddressType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
        }

        internal void ReplaceAddressAt(AddressType newValue, int index)
        {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
        }


        //
        // Accessor methods for CommunicationNumbers
        //

        internal static int CommunicationNumbersMinCount
        {
            get
            {
                return 0;
            }
        }
        /// <summary>
        /// CommunicationNumbers is optional with at most one occurrence, like Address.
        /// </summary>
        internal static int CommunicationNumbersMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Read live from the DOM. CommunicationNumbersEnumerator uses it as the bound for its
        /// loop.
        /// </summary>
        internal int CommunicationNumbersCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
            }
        }

        internal CommunicationNumbersType CommunicationNumbers
        {
            get
            {
                return GetCommunicationNumbersAt(0);
            }
        }
        internal static int GetCommunicationNumbersMinCount()
        {
            return 0;
        }
        internal static int GetCommunicationNumbersMaxCount()
        {
            return 1;
        }

        internal int GetCommunicationNumbersCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
        }

        internal bool HasCommunicationNumbers()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
        }

        /// <summary>
        /// Creates a detached CommunicationNumbers element. Attach it with AddCommunicationNumbers,
        /// InsertCommunicationNumbersAt or ReplaceCommunicationNumbersAt.
        /// </summary>
        internal CommunicationNumbersType NewCommunicationNumbers()
        {
            return new CommunicationNumbersType((XmlNode) this.domNode.OwnerDocument.CreateElement("CommunicationNumbers", "http://www.surescripts.com/messaging"));
        }

        internal CommunicationNumbersType GetCommunicationNumbersAt(int index)
        {
            return new CommunicationNumbersType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index));
        }

        internal XmlNode GetStartingCommunicationNumbersCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
        }

        internal XmlNode GetAdvancedCommunicationNumbersCursor(XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode);
        }

        /// <summary>
        /// A null cursor raises XmlException with the message Out of range. Otherwise the node is
        /// wrapped as it is, with no check of its name.
        /// </summary>
        internal CommunicationNumbersType GetCommunicationNumbersValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            else
            {
                return new CommunicationNumbersType(curNode);
            }
        }

        internal CommunicationNumbersType GetCommunicationNumbers()
        {
            return GetCommunicationNumbersAt(0);
        }

        internal void RemoveCommunicationNumbersAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index);
        }

        /// <summary>
        /// Removes the first CommunicationNumbers child, the single occurrence that
        /// CommunicationNumbersMaxCount allows.
        /// </summary>
        internal void RemoveCommunicationNumbers()
        {
            RemoveCommunicationNumbersAt(0);
        }

        internal XmlNode AddCommunicationNumbers(CommunicationNumbersType newValue)
        {
            return (AppendDomElement("http://www.surescripts.com/messaging", "CommunicationNumbers", newValue));
        }

        internal void InsertCommunicationNumbersAt(CommunicationNumbersType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
        }

        /// <summary>
        /// Replaces by position, using the same name-based numbering as GetCommunicationNumbersAt.
        /// The value comes before the index in this signature but after it in the
        /// ReplaceDomElementAt call.
        /// </summary>
        internal void ReplaceCommunicationNumbersAt(CommunicationNumbersType newValue, int index)
        {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
        }

    }
}

/*
 * Gives typed access to an insurance element of a CCR document, held as an XmlNode, for two
 * optional child elements in the urn:astm-org:CCR namespace. These are PaymentProvider and
 * Subscriber, both read and written as ActorReferenceType wrappers. Counts, getters and
 * enumerators query the DOM on each call through inherited helpers, so no state is kept beyond the
 * node and the two collection objects. The constructors link those collections to this instance.
 * AdjustPrefix treats both kinds of child alike before passing to CCRCodedDataObjectType for the
 * rest.
 */
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Model;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
    internal class InsuranceType : CCRCodedDataObjectType
    {
        /// <summary>
        /// As in every constructor here, SetCollectionParents runs after the base constructor. The
        /// collections come from field initializers, which have already run.
        /// </summary>
        internal InsuranceType(XmlDocument doc) : base(doc) {
            SetCollectionParents();
        }

        internal InsuranceType(XmlNode node) : base(node) {
            SetCollectionParents();
        }

        internal InsuranceType(Node node) : base(node) {
            SetCollectionParents();
        }

        internal InsuranceType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {
            SetCollectionParents();
        }

        /// <summary>
        /// PaymentProvider children are processed before Subscriber children, and both before the
        /// base content. Each child goes to InternalAdjustPrefix with true and is then wrapped as
        /// ActorReferenceType, so its own AdjustPrefix reaches its descendants.
        /// </summary>
        internal override void AdjustPrefix() {
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "PaymentProvider"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "PaymentProvider", curNode)) {
                InternalAdjustPrefix(curNode, true);
                new ActorReferenceType(curNode).AdjustPrefix();
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Subscriber"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Subscriber", curNode)) {
                InternalAdjustPrefix(curNode, true);
                new ActorReferenceType(curNode).AdjustPrefix();
            }
            base.AdjustPrefix();
        }



        /// <summary>
        /// This foreach target holds only the back reference. Each GetEnumerator call returns a new
        /// enumerator, so separate loops keep separate positions.
        /// </summary>
        internal class PaymentProviderCollection : System.Collections.IEnumerable {
            InsuranceType parent;
            internal InsuranceType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return (System.Collections.IEnumerator) GetEnumerator(); }
            internal PaymentProviderEnumerator GetEnumerator() { return new PaymentProviderEnumerator(parent); }
        }

        internal class PaymentProviderEnumerator : System.Collections.IEnumerator {
            readonly InsuranceType parent;
            int nIndex;
            internal PaymentProviderEnumerator(InsuranceType par) {
                parent = par;
                nIndex = -1;
            }
            internal ActorReferenceType Current {
                get { return parent.GetPaymentProviderAt(nIndex); }
            }
            public void Reset() { nIndex = -1; }

            /// <summary>
            /// Starting from -1, each call advances first and then compares with the live
            /// PaymentProviderCount. With no providers the first call yields 0 &lt; 0, which is
            /// false, so a foreach body never runs.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.PaymentProviderCount);
            }
            object System.Collections.IEnumerator.Current { get { return Current; } }
        }


        internal class SubscriberCollection : System.Collections.IEnumerable {
            InsuranceType parent;
            internal InsuranceType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return (System.Collections.IEnumerator) GetEnumerator(); }
            internal SubscriberEnumerator GetEnumerator() { return new SubscriberEnumerator(parent); }
        }

        /// <summary>
        /// Works like PaymentProviderEnumerator, but is bounded by SubscriberCount and yields
        /// GetSubscriberAt results.
        /// </summary>
        internal class SubscriberEnumerator : System.Collections.IEnumerator {
            readonly InsuranceType parent;
            int nIndex;
            internal SubscriberEnumerator(InsuranceType par) {
                parent = par;
                nIndex = -1;
            }
            internal ActorReferenceType Current {
                get { return parent.GetSubscriberAt(nIndex); }
            }
            public void Reset() { nIndex = -1; }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.SubscriberCount);
            }
            object System.Collections.IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// This must run in each constructor. A collection whose parent was never set would pass
        /// null to its enumerator, and the first MoveNext would throw a NullReferenceException.
        /// </summary>
        private void SetCollectionParents () {
            MyPaymentProviders.Parent = this;
            MySubscribers.Parent = this;
        }
        internal PaymentProviderCollection MyPaymentProviders = new PaymentProviderCollection();
        internal SubscriberCollection MySubscribers = new SubscriberCollection();


        /// <summary>
        /// The 0 and 1 limits are reported values only. AddPaymentProvider does not read these
        /// limits or the count before appending.
        /// </summary>
        internal static int PaymentProviderMinCount { get { return 0; } }
        internal static int PaymentProviderMaxCount { get { return 1; } }
        internal int PaymentProviderCount { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "PaymentProvider"); } }
        internal ActorReferenceType PaymentProvider { get { return GetPaymentProviderAt(0); } }
        internal static int GetPaymentProviderMinCount() { return 0; }
        internal static int GetPaymentProviderMaxCount() { return 1; }
        internal int GetPaymentProviderCount() { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "PaymentProvider"); }
        internal bool HasPaymentProvider() { return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "PaymentProvider"); }
        /// <summary>
        /// CreateElement leaves the new element without a parent. It is made from this node's owner
        /// document, with no prefix.
        /// </summary>
        internal ActorReferenceType NewPaymentProvider() { return new ActorReferenceType(domNode.OwnerDocument.CreateElement("PaymentProvider", "urn:astm-org:CCR")); }
        /// <summary>
        /// Returns a fresh wrapper on each call, so PaymentProvider and GetPaymentProvider, which
        /// both use index 0, return distinct ActorReferenceType objects for the same element.
        /// </summary>
        internal ActorReferenceType GetPaymentProviderAt(int index) { return new ActorReferenceType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "PaymentProvider", index)); }
        internal System.Xml.XmlNode GetStartingPaymentProviderCursor() { return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "PaymentProvider");}
        internal System.Xml.XmlNode GetAdvancedPaymentProviderCursor(System.Xml.XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "PaymentProvider", curNode); }
        /// <summary>
        /// A null cursor, the value that ends a walk started by GetStartingPaymentProviderCursor,
        /// is turned into an XmlException. Any other node is wrapped as it is, with no check that
        /// it is a PaymentProvider element.
        /// </summary>
        internal ActorReferenceType GetPaymentProviderValueAtCursor(System.Xml.XmlNode curNode) {
            if (curNode == null) { throw new System.Xml.XmlException("Out of range"); }
            return new ActorReferenceType(curNode);
        }
        internal ActorReferenceType GetPaymentProvider() { return GetPaymentProviderAt(0); }
        internal void RemovePaymentProviderAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "PaymentProvider", index); }
        internal void RemovePaymentProvider() { RemovePaymentProviderAt(0); }
        /// <summary>
        /// Append, insert and replace pass the wrapper to the inherited element helpers under the
        /// PaymentProvider name. Unlike the text-valued position in InstructionType, no IsNull test
        /// filters the value.
        /// </summary>
        internal void AddPaymentProvider(ActorReferenceType newValue) { AppendDomElement("urn:astm-org:CCR", "PaymentProvider", newValue); }
        internal void InsertPaymentProviderAt(ActorReferenceType newValue, int index) { InsertDomElementAt("urn:astm-org:CCR", "PaymentProvider", index, newValue); }
        internal void ReplacePaymentProviderAt(ActorReferenceType newValue, int index) { ReplaceDomElementAt("urn:astm-org:CCR", "PaymentProvider", index, newValue); }
        /// <summary>
        /// The Subscriber members mirror the PaymentProvider ones above, differing only in the
        /// element name used for every DOM lookup.
        /// </summary>
        internal static int SubscriberMinCount { get { return 0; } }
        internal static int SubscriberMaxCount { get { return 1; } }
        internal int SubscriberCount { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Subscriber"); } }
        internal ActorReferenceType Subscriber { get { return GetSubscriberAt(0); } }
        internal static int GetSubscriberMinCount() { return 0; }
        internal static int GetSubscriberMaxCount() { return 1; }
        internal int GetSubscriberCount() { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Subscriber"); }
        internal bool HasSubscriber() { return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Subscriber"); }
        internal ActorReferenceType NewSubscriber() { return new ActorReferenceType(domNode.OwnerDocument.CreateElement("Subscriber", "urn:astm-org:CCR")); }
        internal ActorReferenceType GetSubscriberAt(int index) { return new ActorReferenceType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Subscriber", index)); }
        internal System.Xml.XmlNode GetStartingSubscriberCursor() { return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Subscriber");}
        internal System.Xml.XmlNode GetAdvancedSubscriberCursor(System.Xml.XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Subscriber", curNode); }
        /// <summary>
        /// Throws an XmlException on a null cursor, so callers stepping with
        /// GetAdvancedSubscriberCursor must test for null before reading.
        /// </summary>
        internal ActorReferenceType GetSubscriberValueAtCursor(System.Xml.XmlNode curNode) {
            if (curNode == null) { throw new System.Xml.XmlException("Out of range"); }
            return new ActorReferenceType(curNode);
        }
        internal ActorReferenceType GetSubscriber() { return GetSubscriberAt(0); }
        internal void RemoveSubscriberAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Subscriber", index); }
        internal void RemoveSubscriber() { RemoveSubscriberAt(0); }
        /// <summary>
        /// Add, Insert and Replace go through AppendDomElement, InsertDomElementAt and
        /// ReplaceDomElementAt with the Subscriber name. Index handling for Insert and Replace is
        /// left to those helpers.
        /// </summary>
        internal void AddSubscriber(ActorReferenceType newValue) { AppendDomElement("urn:astm-org:CCR", "Subscriber", newValue); }
        internal void InsertSubscriberAt(ActorReferenceType newValue, int index) { InsertDomElementAt("urn:astm-org:CCR", "Subscriber", index, newValue); }
        internal void ReplaceSubscriberAt(ActorReferenceType newValue, int index) { ReplaceDomElementAt("urn:astm-org:CCR", "Subscriber", index, newValue); }
    }
}

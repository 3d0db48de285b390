/*
 * Wraps a CCR element whose child "Reaction" elements in the urn:astm-org:CCR namespace are
 * counted, read, added, inserted, replaced and removed through the base class's DOM helpers. Each
 * read wraps the matching XmlNode in a new ReactionType, so changes through that wrapper land in
 * the same document. Every constructor points MyReactions back at this object, which lets foreach
 * visit the Reaction children by index through a ReactionEnumerator. AdjustPrefix fixes each
 * Reaction child and its contents first, then hands the rest to the base class.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
    using System.Xml;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

    // <Reaction>
    internal class AlertType
        :   CCRCodedDataObjectType
    {

        /// <summary>
        /// Holds no items itself; it only lets foreach run over the live Reaction children, and
        /// needs its Parent set before use.
        /// </summary>
        internal AlertType.ReactionCollection MyReactions = new AlertType.ReactionCollection();


        #region Construction

        internal AlertType(XmlDocument doc) : base(doc)
        {
            // Each constructor sets the parent, because an enumerator made with no parent would
            // fail on its first MoveNext when it reads parent.ReactionCount.
            SetCollectionParents();
        }

        internal AlertType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        internal AlertType(Node node) : base(node)
        {
            SetCollectionParents();
        }

        internal AlertType(Document doc, string namespaceURI, string prefix, string name)
            : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        #endregion


        #region Prefix Adjustment

        internal override void AdjustPrefix()
        {
            // A cursor loop over the Reaction children in document order; a fresh ReactionType is
            // built for each node so that its own child elements get their prefixes adjusted too.
            for (
                XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Reaction");
                curNode != null;
                curNode = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Reaction", curNode)
            )
            {
                Node.InternalAdjustPrefix(curNode, true);
                ReactionType tmpReactionType = new ReactionType(curNode);
                tmpReactionType.AdjustPrefix();
            }

            // The base call runs after the Reaction children have been handled.
            base.AdjustPrefix();
        }

        #endregion


        #region Collection Parent Setting

        private void SetCollectionParents()
        {
            MyReactions.Parent = this;
        }

        #endregion


        #region Reaction Element

        /// <summary>
        /// Reaction may appear zero or more times, bounded only by int.MaxValue.
        /// </summary>
        internal static int ReactionMinCount { get { return 0; } }
        internal static int ReactionMaxCount { get { return int.MaxValue; } }

        internal int ReactionCount
        {
            get { return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Reaction"); }
        }

        /// <summary>
        /// Same result as GetReaction() and GetReactionAt(0): the first Reaction child.
        /// </summary>
        internal ReactionType Reaction { get { return GetReactionAt(0); } }

        internal static int GetReactionMinCount()
        {
            return 0;
        }

        internal static int GetReactionMaxCount()
        {
            return int.MaxValue;
        }

        internal int GetReactionCount()
        {
            return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Reaction");
        }

        internal bool HasReaction()
        {
            return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Reaction");
        }

        internal ReactionType NewReaction()
        {
            // The element is created in the owner document but not attached; pass it to
            // AddReaction, InsertReactionAt or ReplaceReactionAt to place it.
            return new ReactionType(domNode.OwnerDocument.CreateElement("Reaction", "urn:astm-org:CCR"));
        }

        internal ReactionType GetReactionAt(int index)
        {
            return new ReactionType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Reaction", index));
        }

        internal XmlNode GetStartingReactionCursor()
        {
            return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Reaction");
        }

        internal XmlNode GetAdvancedReactionCursor(XmlNode curNode)
        {
            return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Reaction", curNode);
        }

        internal ReactionType GetReactionValueAtCursor(XmlNode curNode)
        {
            // A null cursor means GetAdvancedReactionCursor has moved past the last Reaction
            // child.
            if (curNode == null) throw new XmlException("Out of range");
            return new ReactionType(curNode);
        }

        internal ReactionType GetReaction()
        {
            return GetReactionAt(0);
        }

        internal void RemoveReactionAt(int index)
        {
            RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Reaction", index);
        }

        internal void RemoveReaction()
        {
            // Always removes index 0, since the remaining children shift down after each removal;
            // with no Reaction children the loop does nothing.
            while (HasReaction())
            {
                RemoveReactionAt(0);
            }
        }

        internal void AddReaction(ReactionType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "Reaction", newValue);
        }

        internal void InsertReactionAt(
            ReactionType newValue,
            int index
        )
        {
            InsertDomElementAt("urn:astm-org:CCR", "Reaction", index, newValue);
        }

        internal void ReplaceReactionAt(
            ReactionType newValue,
            int index
        )
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "Reaction", index, newValue);
        }
        internal class ReactionCollection : System.Collections.IEnumerable
        {
            private AlertType parent;
            internal AlertType Parent { set { parent = value; } }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal AlertType.ReactionEnumerator GetEnumerator()
            {
                return new AlertType.ReactionEnumerator(parent);
            }
        }

        internal class ReactionEnumerator : System.Collections.IEnumerator
        {
            private readonly AlertType parent;
            private int nIndex;

            internal ReactionEnumerator(AlertType par)
            {
                parent = par;
                // Starting at -1 makes the first MoveNext land on index 0.
                nIndex = -1;
            }

            /// <summary>
            /// Builds a new wrapper around the child at nIndex on every read.
            /// </summary>
            internal ReactionType Current { get { return parent.GetReactionAt(nIndex); } }

            #region IEnumerator Members

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // The count is read again on every call, so children added or removed while
                // iterating change what is visited; with two Reaction children MoveNext returns
                // true for indexes 0 and 1, then false at 2.
                return nIndex < parent.ReactionCount;
            }

            object System.Collections.IEnumerator.Current
            {
                get { return Current; }
            }

            #endregion
        }

        #endregion

    }
}

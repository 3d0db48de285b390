/*
 * Wraps a CCR dose element held in an XML DOM and exposes three kinds of child element in the
 * "urn:astm-org:CCR" namespace: repeatable Rate children, at most one DoseSequencePosition holding
 * a long value, and at most one VariableDoseModifier. The class keeps no copies of its children.
 * Every count, getter, add, insert, replace and remove re-queries or edits the underlying DOM
 * through helpers inherited from MeasureType, so each read builds a fresh wrapper over the current
 * node. The nested collection and enumerator pairs let callers use foreach; they depend on every
 * constructor linking them back to this instance. AdjustPrefix walks all three child kinds, then
 * hands the inherited content to the base class.
 */
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Types;
using T = GalraNo.Hie.Discrete.Parsing.Types;
using GalraNo.Hie.Discrete.Parsing.Types.CCR20051109;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using StdXml = System.Xml;
using GalraNo.Hie.Discrete.Parsing.Exceptions;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
    /// <summary>
    /// Child elements are found by namespace URI and local name, so two elements with the same
    /// local name in another namespace are not counted or returned by any accessor here.
    /// </summary>
    internal class DoseType : MeasureType
    {

        /// <summary>
        /// Enumerable view over the Rate children. It holds only a back reference and reads nothing
        /// until enumeration starts, so it always reflects the DOM at the time GetEnumerator is
        /// called.
        /// </summary>
        internal class RateCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// Stays null until SetCollectionParents runs. An enumerator built from a collection
            /// with no parent would fail on its first MoveNext, when it reads parent.RateCount.
            /// </summary>
            private DoseType parent;
            internal DoseType Parent
            {
                set
                {
                    parent = value;
                }
            }
            /// <summary>
            /// The non-generic interface member forwards to the typed GetEnumerator. A foreach over
            /// MyRates therefore binds to the typed method and gets RateType items without casts.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }

            internal RateEnumerator GetEnumerator()
            {
                return new RateEnumerator(parent);
            }
        }

        /// <summary>
        /// Initialized by a field initializer, so it already exists when the constructor body calls
        /// SetCollectionParents.
        /// </summary>
        internal RateCollection MyRates = new RateCollection();

        /// <summary>
        /// Index-based enumerator over the Rate children. Each step asks the parent for the live
        /// count, and Current asks it for a new wrapper at the current index.
        /// </summary>
        internal class RateEnumerator : System.Collections.IEnumerator
        {
            private readonly DoseType parent;
            /// <summary>
            /// Starts at -1 so that the first MoveNext lands on index 0, the pattern IEnumerator
            /// expects.
            /// </summary>
            private int nIndex;

            internal RateEnumerator(DoseType par)
            {
                this.parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Builds a new RateType on every read rather than caching one. Two reads of Current
            /// return distinct wrapper objects over the same node.
            /// </summary>
            internal RateType Current
            {
                get
                {
                    return (parent.GetRateAt(nIndex));
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Increments first, then compares with the live count. With two Rate children the
            /// calls give 0&lt;2 true, 1&lt;2 true, then 2&lt;2 false. Adding or removing Rate
            /// children during the loop changes where it stops.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.RateCount);
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }

        }

        /// <summary>
        /// Same pattern as RateCollection, yielding SchemaLong values read from
        /// DoseSequencePosition children.
        /// </summary>
        internal class DoseSequencePositionCollection : System.Collections.IEnumerable
        {
            private DoseType parent;
            internal DoseType Parent
            {
                set
                {
                    parent = value;
                }
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }

            internal DoseSequencePositionEnumerator GetEnumerator()
            {
                return new DoseSequencePositionEnumerator(parent);
            }
        }

        /// <summary>
        /// Linked to this instance by SetCollectionParents, like MyRates.
        /// </summary>
        internal DoseSequencePositionCollection MyDoseSequencePositions = new DoseSequencePositionCollection();

        /// <summary>
        /// Each Current parses the element's text anew through GetDoseSequencePositionAt. With the
        /// schema maximum of one, a well-formed document yields at most one item.
        /// </summary>
        internal class DoseSequencePositionEnumerator : System.Collections.IEnumerator
        {
            private readonly DoseType parent;
            private int nIndex;

            internal DoseSequencePositionEnumerator(DoseType par)
            {
                this.parent = par;
                nIndex = -1;
            }

            internal SchemaLong Current
            {
                get
                {
                    return (parent.GetDoseSequencePositionAt(nIndex));
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.DoseSequencePositionCount);
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }

        }

        /// <summary>
        /// Same pattern as RateCollection, yielding CodedDescriptionType wrappers over
        /// VariableDoseModifier children.
        /// </summary>
        internal class VariableDoseModifierCollection : System.Collections.IEnumerable
        {
            private DoseType parent;
            internal DoseType Parent
            {
                set
                {
                    parent = value;
                }
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }

            internal VariableDoseModifierEnumerator GetEnumerator()
            {
                return new VariableDoseModifierEnumerator(parent);
            }
        }

        /// <summary>
        /// Linked to this instance by SetCollectionParents, like the other two collections.
        /// </summary>
        internal VariableDoseModifierCollection MyVariableDoseModifiers = new VariableDoseModifierCollection();

        /// <summary>
        /// Bounded by the live VariableDoseModifierCount, which the schema limits to one.
        /// </summary>
        internal class VariableDoseModifierEnumerator : System.Collections.IEnumerator
        {
            private readonly DoseType parent;
            private int nIndex;

            internal VariableDoseModifierEnumerator(DoseType par)
            {
                this.parent = par;
                nIndex = -1;
            }

            internal CodedDescriptionType Current
            {
                get
                {
                    return (parent.GetVariableDoseModifierAt(nIndex));
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.VariableDoseModifierCount);
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }

        }

        /// <summary>
        /// Each of the four constructors passes its source to the base class and then links the
        /// three collections. A new constructor must also call SetCollectionParents, or foreach
        /// over the collections breaks.
        /// </summary>
        internal DoseType( System.Xml.XmlDocument doc ) : 
            base( doc )
        {
            SetCollectionParents();
        }

        internal DoseType( System.Xml.XmlNode node ) : 
            base( node )
        {
            SetCollectionParents();
        }

        internal DoseType( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node ) : 
            base( node )
        {
            SetCollectionParents();
        }
        internal DoseType( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name ) : 
            base( doc, namespaceURI, prefix, name )
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Rewrites namespace prefixes across this subtree. Rate and VariableDoseModifier are
        /// complex types, so each node gets its own prefix adjusted and is then wrapped so its own
        /// AdjustPrefix can recurse into its children.
        /// </summary>
        internal override void AdjustPrefix()
        {
            for (System.Xml.XmlNode tmpNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Rate"); tmpNode != null; tmpNode = this.GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Rate", tmpNode))
            {
                // The flag true is passed for each child kind handled in this method.
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(tmpNode, true);
                RateType tmpObj;
                tmpObj = new RateType(tmpNode);
                tmpObj.AdjustPrefix();
            }

        for (System.Xml.XmlNode tmpNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "DoseSequencePosition"); tmpNode != null; tmpNode = this.GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "DoseSequencePosition", tmpNode))
            {
                // DoseSequencePosition holds only text, so there is no wrapper to recurse into;
                // adjusting the element itself is enough.
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(tmpNode, true);
            }
        
        for (System.Xml.XmlNode tmpNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "VariableDoseModifier"); tmpNode != null; tmpNode = this.GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "VariableDoseModifier", tmpNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(tmpNode, true);
                CodedDescriptionType tmpObj;
                tmpObj = new CodedDescriptionType(tmpNode);
                tmpObj.AdjustPrefix();
            }

            // Runs after the three loops, so the members inherited from MeasureType are adjusted
            // last.
            base.AdjustPrefix();

        }
        /// <summary>
        /// Points each collection at this instance. Called from every constructor.
        /// </summary>
        private void SetCollectionParents()
        {
            MyRates.Parent = this;
            MyDoseSequencePositions.Parent = this;
            MyVariableDoseModifiers.Parent = this;
        }

        /// <summary>
        /// Schema bounds for Rate: optional and unbounded. The add and insert methods do not check
        /// these bounds.
        /// </summary>
        internal static int RateMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int RateMaxCount
        {
            get
            {
                return int.MaxValue;
            }
        }

        /// <summary>
        /// Counted from the DOM on every call, with no cache. Same result as GetRateCount.
        /// </summary>
        internal int RateCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Rate");
            }
        }

        /// <summary>
        /// Shortcut for the first Rate, the same as GetRate() and GetRateAt(0).
        /// </summary>
        internal RateType Rate
        {
            get
            {
                return (GetRateAt(0));
            }
        }

        internal static int GetRateMinCount()
        {
            return 0;
        }

        internal static int GetRateMaxCount()
        {
            return (int.MaxValue);
        }

        internal int GetRateCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Rate");
        }

        internal bool HasRate()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Rate");
        }

        /// <summary>
        /// Creates a detached element in the owning document. It is not yet a child of this node
        /// and only enters the tree when passed to AddRate, InsertRateAt or ReplaceRateAt.
        /// </summary>
        internal RateType NewRate()
        {
            return new RateType((StdXml.XmlNode)this.domNode.OwnerDocument.CreateElement("Rate", "urn:astm-org:CCR"));
        }

        /// <summary>
        /// Wraps the indexed matching child. How an index at or beyond RateCount is handled is left
        /// to GetDomChildAt.
        /// </summary>
        internal RateType GetRateAt(int index)
        {
            return new RateType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Rate", index));
        }

        /// <summary>
        /// Cursor walk: start here, then call GetAdvancedRateCursor until it returns null, which
        /// marks the end. AdjustPrefix walks the children the same way.
        /// </summary>
        internal StdXml.XmlNode GetStartingRateCursor()
        {
            return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Rate");
        }

        internal StdXml.XmlNode GetAdvancedRateCursor(StdXml.XmlNode curNode)
        {
            return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Rate", curNode);
        }

        /// <summary>
        /// The null check turns the end-of-walk null into an XmlException, so callers must stop the
        /// walk before reading a null cursor.
        /// </summary>
        internal RateType GetRateValueAtCursor(StdXml.XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new RateType(curNode);
        }

        internal RateType GetRate()
        {
            return (GetRateAt(0));
        }

        internal void RemoveRateAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Rate", index);
        }

        /// <summary>
        /// Removes every Rate child by deleting index 0 until HasRate is false. Each removal shifts
        /// the rest down, so three children take three passes.
        /// </summary>
        internal void RemoveRate()
        {
            while (HasRate())
            {
                RemoveRateAt(0);
            }
        }

        /// <summary>
        /// Appends after any existing Rate children.
        /// </summary>
        internal void AddRate( RateType newValue )
        {
            AppendDomElement("urn:astm-org:CCR", "Rate", newValue);
        }

        /// <summary>
        /// Places newValue at the given position among the Rate children.
        /// </summary>
        internal void InsertRateAt(RateType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "Rate", index, newValue);
        }

        /// <summary>
        /// Puts newValue in place of the Rate child at the given index.
        /// </summary>
        internal void ReplaceRateAt(RateType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "Rate", index, newValue);
        }

        internal static int DoseSequencePositionMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// At most one DoseSequencePosition by schema. Callers must check HasDoseSequencePosition
        /// before adding to stay within it.
        /// </summary>
        internal static int DoseSequencePositionMaxCount
        {
            get
            {
                return 1;
            }
        }

        internal int DoseSequencePositionCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DoseSequencePosition");
            }
        }

        internal SchemaLong DoseSequencePosition
        {
            get
            {
                return (GetDoseSequencePositionAt(0));
            }
        }

        internal static int GetDoseSequencePositionMinCount()
        {
            return 0;
        }

        internal static int GetDoseSequencePositionMaxCount()
        {
            return (1);
        }

        internal int GetDoseSequencePositionCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DoseSequencePosition");
        }

        internal bool HasDoseSequencePosition()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DoseSequencePosition");
        }

        /// <summary>
        /// Returns only a value object with no DOM node. It reaches the document only through
        /// AddDoseSequencePosition, InsertDoseSequencePositionAt or ReplaceDoseSequencePositionAt.
        /// </summary>
        internal SchemaLong NewDoseSequencePosition()
        {
            return new SchemaLong();
        }

        /// <summary>
        /// Reads the element's node value through Node.GetDomNodeValue and parses it into a new
        /// SchemaLong. Later changes to the returned value do not write back to the DOM.
        /// </summary>
        internal SchemaLong GetDoseSequencePositionAt(int index)
        {
            return new SchemaLong(Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DoseSequencePosition", index)));
        }

        internal StdXml.XmlNode GetStartingDoseSequencePositionCursor()
        {
            return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "DoseSequencePosition");
        }

        internal StdXml.XmlNode GetAdvancedDoseSequencePositionCursor(StdXml.XmlNode curNode)
        {
            return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "DoseSequencePosition", curNode);
        }

        /// <summary>
        /// Unlike GetDoseSequencePositionAt, this reads curNode.InnerText directly, and it throws
        /// on a null cursor.
        /// </summary>
        internal SchemaLong GetDoseSequencePositionValueAtCursor(StdXml.XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new SchemaLong(curNode.InnerText);
        }

        internal SchemaLong GetDoseSequencePosition()
        {
            return GetDoseSequencePositionAt(0);
        }

        internal void RemoveDoseSequencePositionAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DoseSequencePosition", index);
        }

        /// <summary>
        /// Removes only index 0, which covers the single element the schema allows.
        /// </summary>
        internal void RemoveDoseSequencePosition()
        {
            RemoveDoseSequencePositionAt(0);
        }

        /// <summary>
        /// When newValue reports IsNull, nothing is written and the call has no effect. Otherwise
        /// its ToString text becomes the new element's content.
        /// </summary>
        internal void AddDoseSequencePosition(SchemaLong newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DoseSequencePosition", newValue.ToString());
        }

        internal void InsertDoseSequencePositionAt(SchemaLong newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DoseSequencePosition", index, newValue.ToString());
        }

        /// <summary>
        /// Unlike Add and Insert, this has no IsNull check. newValue.ToString() is always written
        /// into the indexed element.
        /// </summary>
        internal void ReplaceDoseSequencePositionAt(SchemaLong newValue, int index)
        {
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DoseSequencePosition", index, newValue.ToString());
        }

        internal static int VariableDoseModifierMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// At most one VariableDoseModifier by schema. The add and insert methods do not enforce
        /// this.
        /// </summary>
        internal static int VariableDoseModifierMaxCount
        {
            get
            {
                return 1;
            }
        }

        internal int VariableDoseModifierCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableDoseModifier");
            }
        }

        internal CodedDescriptionType VariableDoseModifier
        {
            get
            {
                return (GetVariableDoseModifierAt(0));
            }
        }

        internal static int GetVariableDoseModifierMinCount()
        {
            return 0;
        }

        internal static int GetVariableDoseModifierMaxCount()
        {
            return (1);
        }

        internal int GetVariableDoseModifierCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableDoseModifier");
        }

        internal bool HasVariableDoseModifier()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableDoseModifier");
        }

        /// <summary>
        /// Detached element in the owning document, like NewRate; it must be attached with
        /// AddVariableDoseModifier, InsertVariableDoseModifierAt or ReplaceVariableDoseModifierAt.
        /// </summary>
        internal CodedDescriptionType NewVariableDoseModifier()
        {
            return new CodedDescriptionType((StdXml.XmlNode)this.domNode.OwnerDocument.CreateElement("VariableDoseModifier", "urn:astm-org:CCR"));
        }

        internal CodedDescriptionType GetVariableDoseModifierAt(int index)
        {
            return new CodedDescriptionType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableDoseModifier", index));
        }

        internal StdXml.XmlNode GetStartingVariableDoseModifierCursor()
        {
            return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "VariableDoseModifier");
        }

        internal StdXml.XmlNode GetAdvancedVariableDoseModifierCursor(StdXml.XmlNode curNode)
        {
            return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "VariableDoseModifier", curNode);
        }

        internal CodedDescriptionType GetVariableDoseModifierValueAtCursor(StdXml.XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new CodedDescriptionType(curNode);
        }

        internal CodedDescriptionType GetVariableDoseModifier()
        {
            return (GetVariableDoseModifierAt(0));
        }

        internal void RemoveVariableDoseModifierAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableDoseModifier", index);
        }

        /// <summary>
        /// Removes only index 0. That clears the element when the schema maximum of one is
        /// respected.
        /// </summary>
        internal void RemoveVariableDoseModifier()
        {
            RemoveVariableDoseModifierAt(0);
        }

        /// <summary>
        /// Appends after any existing VariableDoseModifier, so callers should check
        /// HasVariableDoseModifier first to keep within the maximum of one.
        /// </summary>
        internal void AddVariableDoseModifier( CodedDescriptionType newValue )
        {
            AppendDomElement("urn:astm-org:CCR", "VariableDoseModifier", newValue);
        }

        internal void InsertVariableDoseModifierAt(CodedDescriptionType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "VariableDoseModifier", index, newValue);
        }

        internal void ReplaceVariableDoseModifierAt(CodedDescriptionType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "VariableDoseModifier", index, newValue);
        }

    }

}

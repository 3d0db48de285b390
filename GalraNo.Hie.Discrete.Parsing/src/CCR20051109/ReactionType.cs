/*
 * Wraps one reaction XML element and exposes its five optional child elements in the
 * "urn:astm-org:CCR" namespace. Description, Status, Severity and MultipleReactionModifier are
 * returned as CodedDescriptionType wrappers around the child element, and ReactionSequencePosition
 * as a SchemaLong parsed from the child's text. Every count, getter and mutator calls a base Node
 * helper on the DOM instead of storing values, so results follow the current tree. Each child kind
 * has a nested collection and enumerator pair, and each constructor must call SetCollectionParents
 * before those collections are enumerated. AdjustPrefix walks every matching child and recurses
 * into the coded-description children.
 */
#pragma warning disable 1591

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109 {
    using System.Collections;
    using System.Xml;
    

    using GalraNo.Hie.Discrete.Parsing.Types.CCR20051109;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
    using GalraNo.Hie.Discrete.Parsing.Utils;

    internal class ReactionType: Node  {
        /// <summary>
        /// Holds no items of its own, only a reference to the owning ReactionType; each enumeration
        /// reads the parent's Description children. The parent stays null until
        /// SetCollectionParents runs, and enumerating then would throw NullReferenceException on
        /// the first MoveNext.
        /// </summary>
        internal class DescriptionCollection: IEnumerable {
            private ReactionType parent;
            internal ReactionType Parent {
            set {
                parent = value;
            }
            }
            /// <summary>
            /// The explicit non-generic version lets plain IEnumerable consumers work, while the
            /// internal overload below returns the concrete enumerator so foreach over a
            /// DescriptionCollection variable gets a typed Current.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
            internal DescriptionEnumerator GetEnumerator() {
                return new DescriptionEnumerator(parent);
            }
        }

        /// <summary>
        /// Index-based cursor over the parent's Description children, starting at -1, which means
        /// "before the first item".
        /// </summary>
        internal class DescriptionEnumerator: System.Collections.IEnumerator {
            private readonly ReactionType parent;
            private int nIndex;
            internal DescriptionEnumerator(ReactionType par) {
                this.parent = par;
                nIndex = -1;
            }
            /// <summary>
            /// Builds a new wrapper on each read instead of caching one. Read before the first
            /// MoveNext, it passes index -1 to GetDescriptionAt.
            /// </summary>
            internal CodedDescriptionType Current {
                get {
                    return parent.GetDescriptionAt(nIndex);
                }
            }
            public void Reset() {
                nIndex = -1;
            }
            /// <summary>
            /// Increments first and then compares with the live count. With one Description child,
            /// the first call moves to 0 and returns true (0 &lt; 1), and the second moves to 1 and
            /// returns false. Children added or removed during enumeration change the bound
            /// straight away.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.DescriptionCount);
            }
            /// <summary>
            /// Returns the typed Current as object for non-generic IEnumerator callers.
            /// </summary>
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Same pattern as DescriptionCollection, over the parent's Status children.
        /// </summary>
        internal class StatusCollection: IEnumerable {
            private ReactionType parent;
            internal ReactionType Parent {
            set {
                parent = value;
            }
            }
            IEnumerator IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
            internal StatusEnumerator GetEnumerator() {
                return new StatusEnumerator(parent);
            }
        }

        /// <summary>
        /// Same cursor scheme as DescriptionEnumerator, bounded by the parent's StatusCount at each
        /// MoveNext.
        /// </summary>
        internal class StatusEnumerator: System.Collections.IEnumerator {
            private readonly ReactionType parent;
            private int nIndex;
            internal StatusEnumerator(ReactionType par) {
                this.parent = par;
                nIndex = -1;
            }
            internal CodedDescriptionType Current {
                get {
                    return parent.GetStatusAt(nIndex);
                }
            }
            public void Reset() {
                nIndex = -1;
            }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.StatusCount);
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Same pattern as DescriptionCollection, over the parent's Severity children.
        /// </summary>
        internal class SeverityCollection: IEnumerable {
            private ReactionType parent;
            internal ReactionType Parent {
            set {
                parent = value;
            }
            }
            IEnumerator IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
            internal SeverityEnumerator GetEnumerator() {
                return new SeverityEnumerator(parent);
            }
        }

        /// <summary>
        /// Same cursor scheme, bounded by SeverityCount and yielding wrappers from GetSeverityAt.
        /// </summary>
        internal class SeverityEnumerator: System.Collections.IEnumerator {
            private readonly ReactionType parent;
            private int nIndex;
            internal SeverityEnumerator(ReactionType par) {
                this.parent = par;
                nIndex = -1;
            }
            internal CodedDescriptionType Current {
                get {
                    return parent.GetSeverityAt(nIndex);
                }
            }
            public void Reset() {
                nIndex = -1;
            }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.SeverityCount);
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Same pattern, over ReactionSequencePosition children, whose items are numeric values
        /// rather than element wrappers.
        /// </summary>
        internal class ReactionSequencePositionCollection: IEnumerable {
            private ReactionType parent;
            internal ReactionType Parent {
            set {
                parent = value;
            }
            }
            IEnumerator IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
            internal ReactionSequencePositionEnumerator GetEnumerator() {
                return new ReactionSequencePositionEnumerator(parent);
            }
        }

        /// <summary>
        /// Same cursor scheme, but Current yields a SchemaLong parsed from the child's text, not a
        /// node wrapper.
        /// </summary>
        internal class ReactionSequencePositionEnumerator: System.Collections.IEnumerator {
            private readonly ReactionType parent;
            private int nIndex;
            internal ReactionSequencePositionEnumerator(ReactionType par) {
                this.parent = par;
                nIndex = -1;
            }
            /// <summary>
            /// Parses again on every read, so two reads of Current at one position give two
            /// separate SchemaLong instances.
            /// </summary>
            internal SchemaLong Current {
                get {
                    return parent.GetReactionSequencePositionAt(nIndex);
                }
            }
            public void Reset() {
                nIndex = -1;
            }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.ReactionSequencePositionCount);
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Same pattern as DescriptionCollection, over MultipleReactionModifier children.
        /// </summary>
        internal class MultipleReactionModifierCollection: IEnumerable {
            private ReactionType parent;
            internal ReactionType Parent {
            set {
                parent = value;
            }
            }
            IEnumerator IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
            internal MultipleReactionModifierEnumerator GetEnumerator() {
                return new MultipleReactionModifierEnumerator(parent);
            }
        }

        /// <summary>
        /// Same cursor scheme, bounded by MultipleReactionModifierCount.
        /// </summary>
        internal class MultipleReactionModifierEnumerator: System.Collections.IEnumerator {
            private readonly ReactionType parent;
            private int nIndex;
            internal MultipleReactionModifierEnumerator(ReactionType par) {
                this.parent = par;
                nIndex = -1;
            }
            internal CodedDescriptionType Current {
                get {
                    return parent.GetMultipleReactionModifierAt(nIndex);
                }
            }
            public void Reset() {
                nIndex = -1;
            }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.MultipleReactionModifierCount);
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        /// <summary>
        /// The five collection objects are created by field initializers before any constructor
        /// body runs. Their parent links are filled in only by SetCollectionParents.
        /// </summary>
        internal DescriptionCollection MyDescriptions = new DescriptionCollection();
        internal StatusCollection MyStatuss = new StatusCollection();
        internal SeverityCollection MySeveritys = new SeverityCollection();
        internal ReactionSequencePositionCollection MyReactionSequencePositions = new ReactionSequencePositionCollection();
        internal MultipleReactionModifierCollection MyMultipleReactionModifiers = new MultipleReactionModifierCollection();
        /// <summary>
        /// Each of the four constructors hands its argument to the matching Node base constructor
        /// and then links the collections. A new constructor must keep that call, or enumerating
        /// the collections will fail.
        /// </summary>
        internal ReactionType(XmlDocument doc): base(doc) {
            this.SetCollectionParents();
        }
        internal ReactionType(XmlNode node): base(node) {
            this.SetCollectionParents();
        }
        internal ReactionType(Node node): base(node) {
            this.SetCollectionParents();
        }
        internal ReactionType(Document doc, string namespaceURI, string prefix, string name): base(doc, namespaceURI, prefix, name) {
            this.SetCollectionParents();
        }
        /// <summary>
        /// Visits every Description, Status, Severity, ReactionSequencePosition and
        /// MultipleReactionModifier child in that order. It applies InternalAdjustPrefix to each
        /// and, for the coded-description kinds, calls AdjustPrefix on a temporary wrapper so the
        /// nested content is adjusted too.
        /// </summary>
        internal override void AdjustPrefix() {
            // The loop uses the same first/next child helpers as the public cursor methods, so it
            // stops when GetDomNextChild returns null after the last match.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Description"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Description", curNode)) {
                InternalAdjustPrefix(curNode, true);
                // The wrapper is created around the existing node only to reach its own
                // AdjustPrefix; the result is not kept.
                CodedDescriptionType tmpDescription = new CodedDescriptionType(curNode);
                tmpDescription.AdjustPrefix();
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Status"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Status", curNode)) {
                InternalAdjustPrefix(curNode, true);
                CodedDescriptionType tmpStatus = new CodedDescriptionType(curNode);
                tmpStatus.AdjustPrefix();
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Severity"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Severity", curNode)) {
                InternalAdjustPrefix(curNode, true);
                CodedDescriptionType tmpSeverity = new CodedDescriptionType(curNode);
                tmpSeverity.AdjustPrefix();
            }
            // ReactionSequencePosition holds plain text, so there is no nested element to recurse
            // into and only the element itself is adjusted.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ReactionSequencePosition"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ReactionSequencePosition", curNode)) {
                InternalAdjustPrefix(curNode, true);
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "MultipleReactionModifier"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "MultipleReactionModifier", curNode)) {
                InternalAdjustPrefix(curNode, true);
                CodedDescriptionType tmpMultipleReactionModifier = new CodedDescriptionType(curNode);
                tmpMultipleReactionModifier.AdjustPrefix();
            }
        }
        /// <summary>
        /// Points every collection at this instance. All four constructors call it last.
        /// </summary>
        private void SetCollectionParents() {
            MyDescriptions.Parent = this;
            MyStatuss.Parent = this;
            MySeveritys.Parent = this;
            MyReactionSequencePositions.Parent = this;
            MyMultipleReactionModifiers.Parent = this;
        }
        /// <summary>
        /// Static schema bounds: each child kind here has a minimum of 0 and a maximum of 1. The
        /// add and insert methods in this class do not consult these values.
        /// </summary>
        internal static int DescriptionMinCount {
            get {
                return 0;
            }
        }
        internal static int DescriptionMaxCount {
            get {
                return 1;
            }
        }
        /// <summary>
        /// Counts the Description element children in the CCR namespace at the moment of the call.
        /// </summary>
        internal int DescriptionCount {
            get {
                return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Description");
            }
        }
        /// <summary>
        /// Shorthand for index 0, the only position the 0..1 bound allows.
        /// </summary>
        internal CodedDescriptionType Description {
            get {
                return GetDescriptionAt(0);
            }
        }
				/// <summary>
				/// These method forms return the same values as the static properties and the count
				/// property above them.
				/// </summary>
				internal static int GetDescriptionMinCount() {
						return 0;
				}
				internal static int GetDescriptionMaxCount() {
						return 1;
				}
				internal int GetDescriptionCount() {
						return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Description");
				}
				/// <summary>
				/// Presence test on the live DOM, so it can be used before calling the index-0
				/// getter.
				/// </summary>
				internal bool HasDescription() {
						return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Description");
				}
        /// <summary>
        /// Creates a namespaced Description element in the owner document but does not attach it.
        /// The caller fills the wrapper and then passes it to AddDescription, InsertDescriptionAt
        /// or ReplaceDescriptionAt.
        /// </summary>
        internal CodedDescriptionType NewDescription() {
            return new CodedDescriptionType(domNode.OwnerDocument.CreateElement("Description", "urn:astm-org:CCR"));
        }
        /// <summary>
        /// Wraps the node that GetDomChildAt returns for this index. What happens for an index past
        /// the end depends on that helper.
        /// </summary>
        internal CodedDescriptionType GetDescriptionAt(int index) {
            return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Description", index));
        }
        /// <summary>
        /// Cursor walk: start here, pass each node to GetDescriptionValueAtCursor, then advance
        /// with GetAdvancedDescriptionCursor until it returns null.
        /// </summary>
        internal XmlNode GetStartingDescriptionCursor() {
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Description");
        }
        internal XmlNode GetAdvancedDescriptionCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Description", curNode);
        }
        /// <summary>
        /// A null cursor, which is what advancing past the last child returns, is rejected with an
        /// XmlException instead of producing a wrapper around nothing.
        /// </summary>
        internal CodedDescriptionType GetDescriptionValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new CodedDescriptionType(curNode);
        }
        internal CodedDescriptionType GetDescription() {
            return GetDescriptionAt(0);
        }
        /// <summary>
        /// Removes the child at this position among Description children only; other child kinds do
        /// not count toward the index.
        /// </summary>
        internal void RemoveDescriptionAt(int index) {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Description", index);
        }
        internal void RemoveDescription() {
            this.RemoveDescriptionAt(0);
        }
        /// <summary>
        /// Appends after existing children through AppendDomElement, using newValue's element
        /// content.
        /// </summary>
        internal void AddDescription(CodedDescriptionType newValue) {
            AppendDomElement("urn:astm-org:CCR", "Description", newValue);
        }
        /// <summary>
        /// Same as AddDescription, but the new element goes at the given position among Description
        /// children.
        /// </summary>
        internal void InsertDescriptionAt(CodedDescriptionType newValue, int index) {
            InsertDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
        }
        /// <summary>
        /// Replaces the Description child at the given position with newValue through
        /// ReplaceDomElementAt.
        /// </summary>
        internal void ReplaceDescriptionAt(CodedDescriptionType newValue, int index) {
            ReplaceDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
        }
        internal static int StatusMinCount {
            get {
                return 0;
            }
        }
        internal static int StatusMaxCount {
            get {
                return 1;
            }
        }
        /// <summary>
        /// Live count of Status children, the bound used by StatusEnumerator.
        /// </summary>
        internal int StatusCount {
            get {
                return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Status");
            }
        }
        /// <summary>
        /// Shorthand for the Status child at index 0.
        /// </summary>
        internal CodedDescriptionType Status {
            get {
                return GetStatusAt(0);
            }
        }
				internal static int GetStatusMinCount() {
						return 0;
				}
				internal static int GetStatusMaxCount() {
						return 1;
				}
				internal int GetStatusCount() {
						return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Status");
				}
				/// <summary>
				/// Presence check for a Status child on the current tree.
				/// </summary>
				internal bool HasStatus() {
						return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Status");
				}
        /// <summary>
        /// Unattached Status element; attach it with AddStatus, InsertStatusAt or ReplaceStatusAt.
        /// </summary>
        internal CodedDescriptionType NewStatus() {
            return new CodedDescriptionType(domNode.OwnerDocument.CreateElement("Status", "urn:astm-org:CCR"));
        }
        internal CodedDescriptionType GetStatusAt(int index) {
            return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Status", index));
        }
        /// <summary>
        /// The start, advance and value-at-cursor trio works like the Description cursor methods
        /// and throws XmlException on a null cursor.
        /// </summary>
        internal XmlNode GetStartingStatusCursor() {
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Status");
        }
        internal XmlNode GetAdvancedStatusCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Status", curNode);
        }
        internal CodedDescriptionType GetStatusValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new CodedDescriptionType(curNode);
        }
        internal CodedDescriptionType GetStatus() {
            return GetStatusAt(0);
        }
        /// <summary>
        /// Index counts Status children only.
        /// </summary>
        internal void RemoveStatusAt(int index) {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Status", index);
        }
        internal void RemoveStatus() {
            this.RemoveStatusAt(0);
        }
        /// <summary>
        /// Append, insert and replace for Status mirror the Description mutators, with the element
        /// name "Status".
        /// </summary>
        internal void AddStatus(CodedDescriptionType newValue) {
            AppendDomElement("urn:astm-org:CCR", "Status", newValue);
        }
        internal void InsertStatusAt(CodedDescriptionType newValue, int index) {
            InsertDomElementAt("urn:astm-org:CCR", "Status", index, newValue);
        }
        internal void ReplaceStatusAt(CodedDescriptionType newValue, int index) {
            ReplaceDomElementAt("urn:astm-org:CCR", "Status", index, newValue);
        }
        internal static int SeverityMinCount {
            get {
                return 0;
            }
        }
        internal static int SeverityMaxCount {
            get {
                return 1;
            }
        }
        /// <summary>
        /// Live count of Severity children, the bound used by SeverityEnumerator.
        /// </summary>
        internal int SeverityCount {
            get {
                return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Severity");
            }
        }
        /// <summary>
        /// Shorthand for the Severity child at index 0.
        /// </summary>
        internal CodedDescriptionType Severity {
            get {
                return GetSeverityAt(0);
            }
        }
				internal static int GetSeverityMinCount() {
						return 0;
				}
				internal static int GetSeverityMaxCount() {
						return 1;
				}
				internal int GetSeverityCount() {
						return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Severity");
				}
				internal bool HasSeverity() {
						return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Severity");
				}
        /// <summary>
        /// Unattached Severity element in the owner document, to be attached by AddSeverity,
        /// InsertSeverityAt or ReplaceSeverityAt.
        /// </summary>
        internal CodedDescriptionType NewSeverity() {
            return new CodedDescriptionType(domNode.OwnerDocument.CreateElement("Severity", "urn:astm-org:CCR"));
        }
        internal CodedDescriptionType GetSeverityAt(int index) {
            return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Severity", index));
        }
        /// <summary>
        /// Cursor methods for Severity mirror the Description ones; the value accessor throws
        /// XmlException on null.
        /// </summary>
        internal XmlNode GetStartingSeverityCursor() {
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Severity");
        }
        internal XmlNode GetAdvancedSeverityCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Severity", curNode);
        }
        internal CodedDescriptionType GetSeverityValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new CodedDescriptionType(curNode);
        }
        internal CodedDescriptionType GetSeverity() {
            return GetSeverityAt(0);
        }
        /// <summary>
        /// Index counts Severity children only.
        /// </summary>
        internal void RemoveSeverityAt(int index) {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Severity", index);
        }
        internal void RemoveSeverity() {
            this.RemoveSeverityAt(0);
        }
        /// <summary>
        /// Append, insert and replace for Severity mirror the Description mutators.
        /// </summary>
        internal void AddSeverity(CodedDescriptionType newValue) {
            AppendDomElement("urn:astm-org:CCR", "Severity", newValue);
        }
        internal void InsertSeverityAt(CodedDescriptionType newValue, int index) {
            InsertDomElementAt("urn:astm-org:CCR", "Severity", index, newValue);
        }
        internal void ReplaceSeverityAt(CodedDescriptionType newValue, int index) {
            ReplaceDomElementAt("urn:astm-org:CCR", "Severity", index, newValue);
        }
        internal static int ReactionSequencePositionMinCount {
            get {
                return 0;
            }
        }
        internal static int ReactionSequencePositionMaxCount {
            get {
                return 1;
            }
        }
        /// <summary>
        /// Live count of ReactionSequencePosition children, the bound used by its enumerator.
        /// </summary>
        internal int ReactionSequencePositionCount {
            get {
                return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ReactionSequencePosition");
            }
        }
        /// <summary>
        /// Shorthand for the value at index 0.
        /// </summary>
        internal SchemaLong ReactionSequencePosition {
            get {
                return GetReactionSequencePositionAt(0);
            }
        }
				internal static int GetReactionSequencePositionMinCount() {
						return 0;
				}
				internal static int GetReactionSequencePositionMaxCount() {
						return 1;
				}
				internal int GetReactionSequencePositionCount() {
						return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ReactionSequencePosition");
				}
				internal bool HasReactionSequencePosition() {
						return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "ReactionSequencePosition");
				}
        /// <summary>
        /// Unlike the element-based New methods, this returns a fresh SchemaLong built with its
        /// default constructor, with no DOM element behind it.
        /// </summary>
        internal SchemaLong NewReactionSequencePosition() {
            return new SchemaLong();
        }
        /// <summary>
        /// Reads the child's node value through GetDomNodeValue and parses it as a SchemaLong, so
        /// the result is a detached value and changing it does not update the XML.
        /// </summary>
        internal SchemaLong GetReactionSequencePositionAt(int index) {
            return new SchemaLong(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReactionSequencePosition", index)));
        }
        internal XmlNode GetStartingReactionSequencePositionCursor() {
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ReactionSequencePosition");
        }
        internal XmlNode GetAdvancedReactionSequencePositionCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ReactionSequencePosition", curNode);
        }
        /// <summary>
        /// Parses the cursor node's InnerText directly, and rejects a null cursor with XmlException
        /// as the other value-at-cursor methods do.
        /// </summary>
        internal SchemaLong GetReactionSequencePositionValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new SchemaLong(curNode.InnerText);
        }
        internal SchemaLong GetReactionSequencePosition() {
            return GetReactionSequencePositionAt(0);
        }
        /// <summary>
        /// Index counts ReactionSequencePosition children only.
        /// </summary>
        internal void RemoveReactionSequencePositionAt(int index) {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReactionSequencePosition", index);
        }
        internal void RemoveReactionSequencePosition() {
            this.RemoveReactionSequencePositionAt(0);
        }
        /// <summary>
        /// Writes the value's string form as the text of a new child. A value whose IsNull() is
        /// true is skipped without error, so the count stays the same.
        /// </summary>
        internal void AddReactionSequencePosition(SchemaLong newValue) {
            if (!newValue.IsNull()) {
                AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "ReactionSequencePosition", newValue.ToString());
            }
        }
        /// <summary>
        /// Same null rule as AddReactionSequencePosition: a value whose IsNull() is true leaves the
        /// tree unchanged.
        /// </summary>
        internal void InsertReactionSequencePositionAt(SchemaLong newValue, int index) {
            if (!newValue.IsNull()) {
                InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReactionSequencePosition", index, newValue.ToString());
            }
        }
        /// <summary>
        /// Has no IsNull check, so the existing child's text is replaced with whatever
        /// newValue.ToString() produces.
        /// </summary>
        internal void ReplaceReactionSequencePositionAt(SchemaLong newValue, int index) {
            ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReactionSequencePosition", index, newValue.ToString());
        }
        internal static int MultipleReactionModifierMinCount {
            get {
                return 0;
            }
        }
        internal static int MultipleReactionModifierMaxCount {
            get {
                return 1;
            }
        }
        /// <summary>
        /// Live count of MultipleReactionModifier children, the bound used by its enumerator.
        /// </summary>
        internal int MultipleReactionModifierCount {
            get {
                return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "MultipleReactionModifier");
            }
        }
        /// <summary>
        /// Shorthand for the MultipleReactionModifier child at index 0.
        /// </summary>
        internal CodedDescriptionType MultipleReactionModifier {
            get {
                return GetMultipleReactionModifierAt(0);
            }
        }
				internal static int GetMultipleReactionModifierMinCount() {
						return 0;
				}
				internal static int GetMultipleReactionModifierMaxCount() {
						return 1;
				}
				internal int GetMultipleReactionModifierCount() {
						return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "MultipleReactionModifier");
				}
				internal bool HasMultipleReactionModifier() {
						return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "MultipleReactionModifier");
				}
        /// <summary>
        /// Unattached MultipleReactionModifier element; attach it with the add, insert or replace
        /// methods below.
        /// </summary>
        internal CodedDescriptionType NewMultipleReactionModifier() {
            return new CodedDescriptionType(domNode.OwnerDocument.CreateElement("MultipleReactionModifier", "urn:astm-org:CCR"));
        }
        internal CodedDescriptionType GetMultipleReactionModifierAt(int index) {
            return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "MultipleReactionModifier", index));
        }
        /// <summary>
        /// Cursor methods mirror the Description ones; the value accessor throws XmlException on
        /// null.
        /// </summary>
        internal XmlNode GetStartingMultipleReactionModifierCursor() {
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "MultipleReactionModifier");
        }
        internal XmlNode GetAdvancedMultipleReactionModifierCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "MultipleReactionModifier", curNode);
        }
        internal CodedDescriptionType GetMultipleReactionModifierValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new CodedDescriptionType(curNode);
        }
        internal CodedDescriptionType GetMultipleReactionModifier() {
            return GetMultipleReactionModifierAt(0);
        }
        /// <summary>
        /// Index counts MultipleReactionModifier children only.
        /// </summary>
        internal void RemoveMultipleReactionModifierAt(int index) {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "MultipleReactionModifier", index);
        }
        internal void RemoveMultipleReactionModifier() {
            this.RemoveMultipleReactionModifierAt(0);
        }
        /// <summary>
        /// Append, insert and replace mirror the Description mutators, with the element name
        /// "MultipleReactionModifier".
        /// </summary>
        internal void AddMultipleReactionModifier(CodedDescriptionType newValue) {
            AppendDomElement("urn:astm-org:CCR", "MultipleReactionModifier", newValue);
        }
        internal void InsertMultipleReactionModifierAt(CodedDescriptionType newValue, int index) {
            InsertDomElementAt("urn:astm-org:CCR", "MultipleReactionModifier", index, newValue);
        }
        internal void ReplaceMultipleReactionModifierAt(CodedDescriptionType newValue, int index) {
            ReplaceDomElementAt("urn:astm-org:CCR", "MultipleReactionModifier", index, newValue);
        }
    }
}
#pragma warning restore 1591

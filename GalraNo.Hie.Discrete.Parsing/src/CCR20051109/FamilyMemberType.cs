/*
 * Wraps an XML element in the urn:astm-org:CCR namespace and gives typed access to six kinds of
 * child elements: HealthStatus, Source, InternalCCRLink, ReferenceID, CommentID and Signature. No
 * child data is cached here: every count, getter and mutator asks the underlying DOM again through
 * the base-class helpers, so the DOM is the state that all members share. Each child kind has a
 * nested collection and enumerator pair that holds a back-reference to this object.
 * SetCollectionParents sets that reference from every constructor, and enumeration runs by index
 * against the live count. Complex children come back as fresh wrapper objects around their nodes,
 * while ReferenceID and CommentID are read and written as plain text.
 */
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.Interfaces;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	/// <summary>
	/// Adds the six child-element kinds on top of the fields handled by ActorReferenceType. The
	/// only per-instance state it adds is the six collection objects declared further down.
	/// </summary>
	internal class FamilyMemberType : ActorReferenceType, ISourceAddable
	{
		#region Constructors
		internal FamilyMemberType(XmlDocument doc)
			: base(doc)
		{
			// Field initializers run before the base constructor, so the six collection objects
			// already exist here. This call gives each of them its parent; if it were skipped,
			// enumerating a collection would build an enumerator with a null parent and fail on
			// its first MoveNext.
			SetCollectionParents();
		}
		internal FamilyMemberType(XmlNode node)
			: base(node)
		{
			SetCollectionParents();
		}
		internal FamilyMemberType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
			: base(node)
		{
			SetCollectionParents();
		}
		internal FamilyMemberType(Document doc, String namespaceURI, string prefix, String name)
			: base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		#endregion


		# region Collections
		/// <summary>
		/// Gives foreach support over the HealthStatus children without copying them. It only
		/// stores the parent, and each GetEnumerator call starts a new, independent pass over the
		/// parent's DOM.
		/// </summary>
		internal class HealthStatusCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Write-only back-reference, assigned once by SetCollectionParents in the owning
			/// object's constructor.
			/// </summary>
			private FamilyMemberType parent;
			internal FamilyMemberType Parent
			{
				set
				{
					parent = value;
				}
			}
			/// <summary>
			/// The non-generic interface method forwards to the typed overload. A C# foreach over
			/// this collection picks the typed GetEnumerator, so Current comes back as
			/// CurrentHealthStatusType without a cast.
			/// </summary>
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal HealthStatusEnumerator GetEnumerator()
			{
				return new HealthStatusEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks the HealthStatus children by position, starting before the first element. Because
		/// both MoveNext and Current query the parent each time, children that are added or removed
		/// mid-loop change what the remaining steps see; nothing records or checks the count at
		/// creation.
		/// </summary>
		internal class HealthStatusEnumerator : System.Collections.IEnumerator
		{
			private readonly FamilyMemberType parent;
			/// <summary>
			/// Position of the current child; -1 means before the first, so Current is only
			/// meaningful after a MoveNext that returned true.
			/// </summary>
			private int nIndex;
			internal HealthStatusEnumerator(FamilyMemberType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			/// <summary>
			/// Builds a new wrapper on every read. Two reads of Current at the same position give
			/// two distinct objects over the same DOM node.
			/// </summary>
			internal CurrentHealthStatusType Current
			{
				get
				{
					return parent.GetHealthStatusAt(nIndex);
				}
			}
			public void Reset()
			{
				this.nIndex = -1;
			}
			/// <summary>
			/// Advances first and then compares with the live count. With zero children, the first
			/// call moves to 0 and returns false because 0 &lt; 0 fails. With one child it returns
			/// true once (index 0) and then false (index 1).
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.HealthStatusCount);
			}
			object IEnumerator.Current
			{
				get { return Current; }
			}
		}

		/// <summary>
		/// Same shape as HealthStatusCollection, but for the Source children, whose schema range
		/// declared below is one or more.
		/// </summary>
		internal class SourceCollection : System.Collections.IEnumerable
		{
			private FamilyMemberType parent;
			internal FamilyMemberType Parent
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
			internal SourceEnumerator GetEnumerator()
			{
				return new SourceEnumerator(parent);
			}
		}
		/// <summary>
		/// Index-based walk over Source children; the same live-count behaviour and the
		/// before-first start at -1 apply.
		/// </summary>
		internal class SourceEnumerator : System.Collections.IEnumerator
		{
			private readonly FamilyMemberType parent;
			private int nIndex;
			internal SourceEnumerator(FamilyMemberType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			internal SourceType Current
			{
				get
				{
					return parent.GetSourceAt(nIndex);
				}
			}
			public void Reset()
			{
				this.nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.SourceCount);
			}
			object IEnumerator.Current
			{
				get { return Current; }
			}
		}

		/// <summary>
		/// Collection view over InternalCCRLink children, following the same pattern as the other
		/// collections.
		/// </summary>
		internal class InternalCCRLinkCollection : System.Collections.IEnumerable
		{
			private FamilyMemberType parent;
			internal FamilyMemberType Parent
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
			internal InternalCCRLinkEnumerator GetEnumerator()
			{
				return new InternalCCRLinkEnumerator(parent);
			}
		}
		/// <summary>
		/// Enumerates InternalCCRLink children by index, reading the count from the parent on each
		/// MoveNext.
		/// </summary>
		internal class InternalCCRLinkEnumerator : System.Collections.IEnumerator
		{
			private readonly FamilyMemberType parent;
			private int nIndex;
			internal InternalCCRLinkEnumerator(FamilyMemberType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			internal InternalCCRLinkType Current
			{
				get
				{
					return parent.GetInternalCCRLinkAt(nIndex);
				}
			}
			public void Reset()
			{
				this.nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.InternalCCRLinkCount);
			}
			object IEnumerator.Current
			{
				get { return Current; }
			}
		}

		/// <summary>
		/// Collection view over ReferenceID children; unlike the element-typed collections, its
		/// items are text values.
		/// </summary>
		internal class ReferenceIDCollection : System.Collections.IEnumerable
		{
			private FamilyMemberType parent;
			internal FamilyMemberType Parent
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
			internal ReferenceIDEnumerator GetEnumerator()
			{
				return new ReferenceIDEnumerator(parent);
			}
		}
		internal class ReferenceIDEnumerator : System.Collections.IEnumerator
		{
			private readonly FamilyMemberType parent;
			private int nIndex;
			internal ReferenceIDEnumerator(FamilyMemberType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			/// <summary>
			/// Returns the element's value as a SchemaString rather than a node wrapper, so
			/// changing the returned value does not touch the DOM; use ReplaceReferenceIDAt to
			/// write back.
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get
				{
					return parent.GetReferenceIDAt(nIndex);
				}
			}
			public void Reset()
			{
				this.nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.ReferenceIDCount);
			}
			object IEnumerator.Current
			{
				get { return Current; }
			}
		}

		/// <summary>
		/// Collection view over CommentID children, which are text values in the same way as
		/// ReferenceID.
		/// </summary>
		internal class CommentIDCollection : System.Collections.IEnumerable
		{
			private FamilyMemberType parent;
			internal FamilyMemberType Parent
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
			internal CommentIDEnumerator GetEnumerator()
			{
				return new CommentIDEnumerator(parent);
			}
		}
		internal class CommentIDEnumerator : System.Collections.IEnumerator
		{
			private readonly FamilyMemberType parent;
			private int nIndex;
			internal CommentIDEnumerator(FamilyMemberType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get
				{
					return parent.GetCommentIDAt(nIndex);
				}
			}
			public void Reset()
			{
				this.nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.CommentIDCount);
			}
			object IEnumerator.Current
			{
				get { return Current; }
			}
		}

		/// <summary>
		/// Collection view over Signature children, whose items are wrapped as SignatureType2.
		/// </summary>
		internal class SignatureCollection : System.Collections.IEnumerable
		{
			private FamilyMemberType parent;
			internal FamilyMemberType Parent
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
			internal SignatureEnumerator GetEnumerator()
			{
				return new SignatureEnumerator(parent);
			}
		}
		internal class SignatureEnumerator : System.Collections.IEnumerator
		{
			private readonly FamilyMemberType parent;
			private int nIndex;
			internal SignatureEnumerator(FamilyMemberType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			internal SignatureType2 Current
			{
				get
				{
					return parent.GetSignatureAt(nIndex);
				}
			}
			public void Reset()
			{
				this.nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.SignatureCount);
			}
			object IEnumerator.Current
			{
				get { return Current; }
			}
		}

		# endregion

		/// <summary>
		/// Ready-made collections for foreach use, one per child kind. All six share this object as
		/// parent, so they always reflect the current DOM and not a snapshot.
		/// </summary>
		internal HealthStatusCollection MyHealthStatuss = new HealthStatusCollection(); 

		internal SourceCollection MySources = new SourceCollection(); 

		internal InternalCCRLinkCollection MyInternalCCRLinks = new InternalCCRLinkCollection(); 

		internal ReferenceIDCollection MyReferenceIDs = new ReferenceIDCollection(); 

		internal CommentIDCollection MyCommentIDs = new CommentIDCollection(); 

		internal SignatureCollection MySignatures = new SignatureCollection(); 

		#region Support Methods
		/// <summary>
		/// Normalizes prefixes on every child element of the six kinds, and then on this element
		/// through the base class. Each loop uses the first-child and next-sibling cursor helpers,
		/// with the kind's namespace and local name, until the helper returns null.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// The InternalAdjustPrefix call handles the child node itself. The wrapper's own
			// AdjustPrefix then carries the adjustment down into that child's subtree, since
			// HealthStatus is a complex type.
			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "HealthStatus"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "HealthStatus", curNode))
			{
				// The true argument is passed the same way for all six kinds; its meaning lies in
				// the Node helper.
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				CurrentHealthStatusType tmpObj = new CurrentHealthStatusType(curNode);
				tmpObj.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				SourceType tmpObj = new SourceType(curNode);
				tmpObj.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				InternalCCRLinkType tmpObj = new InternalCCRLinkType(curNode);
				tmpObj.AdjustPrefix();
			}
			// ReferenceID and CommentID hold only text, so their loops adjust the node itself and
			// create no wrapper to recurse into.
			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				SignatureType2 tmpObj = new SignatureType2(curNode);
				tmpObj.AdjustPrefix();
			}
			// Runs after the child loops, so the inherited ActorReferenceType children are handled
			// last.
			base.AdjustPrefix();
		}

		/// <summary>
		/// Links each collection to this instance. Every constructor calls it, and no other member
		/// assigns Parent, so each collection is tied to the object that created it.
		/// </summary>
		private void SetCollectionParents()
		{
			MyHealthStatuss.Parent = this;
			MySources.Parent = this;
			MyInternalCCRLinks.Parent = this;
			MyReferenceIDs.Parent = this;
			MyCommentIDs.Parent = this;
			MySignatures.Parent = this;
		}
		#endregion

		#region Schema Properties
		/// <summary>
		/// Schema bounds for HealthStatus: none or one. These static values are reported only; none
		/// of the add, insert or remove methods in this class consult them.
		/// </summary>
		internal static int HealthStatusMinCount { get { return 0; } }
		internal static int HealthStatusMaxCount { get { return 1; } }
		/// <summary>
		/// Counts live DOM children, so the value changes right away after any add or remove. The
		/// GetHealthStatusCount method further down does the same query.
		/// </summary>
		internal int HealthStatusCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "HealthStatus");
			}
		}
		/// <summary>
		/// Shortcut for the child at index 0, equivalent to GetHealthStatus().
		/// </summary>
		internal CurrentHealthStatusType HealthStatus
		{
			get
			{
				return GetHealthStatusAt(0);
			}
		}

		internal static int GetHealthStatusMinCount()
		{
			return 0;
		}

		internal static int GetHealthStatusMaxCount()
		{
			return 1;
		}

		internal int GetHealthStatusCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "HealthStatus");
		}

		internal Boolean HasHealthStatus()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "HealthStatus");
		}

		/// <summary>
		/// Creates a detached HealthStatus element owned by the same XmlDocument as this node,
		/// which is required before it can be appended there. It is not yet in the tree; pass it to
		/// AddHealthStatus, InsertHealthStatusAt or ReplaceHealthStatusAt to attach it.
		/// </summary>
		internal CurrentHealthStatusType NewHealthStatus()
		{
			return new CurrentHealthStatusType((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("HealthStatus", "urn:astm-org:CCR")));
		}

		/// <summary>
		/// Locates the index-th HealthStatus child among matching elements only, ignoring other
		/// siblings, and wraps it in a new CurrentHealthStatusType.
		/// </summary>
		internal CurrentHealthStatusType GetHealthStatusAt(int index)
		{
			return new CurrentHealthStatusType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "HealthStatus", index));
		}

		/// <summary>
		/// Start of a cursor walk that avoids re-scanning by index: take this node, read it with
		/// GetHealthStatusValueAtCursor, then move on with GetAdvancedHealthStatusCursor until the
		/// cursor is null.
		/// </summary>
		internal XmlNode GetStartingHealthStatusCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "HealthStatus");
		}

		/// <summary>
		/// Returns the next HealthStatus sibling after curNode, or the null that the walk loop in
		/// AdjustPrefix uses as its end signal.
		/// </summary>
		internal XmlNode GetAdvancedHealthStatusCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "HealthStatus", curNode);
		}

		/// <summary>
		/// A null cursor means the walk has run past the last child, so reading it raises an
		/// XmlException instead of wrapping null.
		/// </summary>
		internal CurrentHealthStatusType GetHealthStatusValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CurrentHealthStatusType(curNode);
		}

		internal CurrentHealthStatusType GetHealthStatus()
		{
			return GetHealthStatusAt(0);
		}

		/// <summary>
		/// Removes by position among HealthStatus children only; the children after it shift down
		/// by one.
		/// </summary>
		internal void RemoveHealthStatusAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "HealthStatus", index);
		}

		/// <summary>
		/// Removes only the first child. That is enough to clear the element under its maximum of
		/// one, unlike the Remove methods for the unbounded kinds, which loop.
		/// </summary>
		internal void RemoveHealthStatus()
		{
			RemoveHealthStatusAt(0);
		}
		/// <summary>
		/// Appends at the end of the existing HealthStatus children. The value should come from
		/// NewHealthStatus, or otherwise belong to this document.
		/// </summary>
		internal void AddHealthStatus(CurrentHealthStatusType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "HealthStatus", newValue);
		}
		/// <summary>
		/// Places the new element at the given position among HealthStatus children. Note that this
		/// method takes the value first and the index second.
		/// </summary>
		internal void InsertHealthStatusAt(CurrentHealthStatusType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "HealthStatus", index, newValue);
		}
		/// <summary>
		/// Swaps out the HealthStatus child at index for the given element.
		/// </summary>
		internal void ReplaceHealthStatusAt(CurrentHealthStatusType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "HealthStatus", index, newValue);
		}
		/// <summary>
		/// Schema bounds for Source: at least one, with Int32.MaxValue standing for no upper limit.
		/// As with the other kinds, nothing here enforces them when children are added or removed.
		/// </summary>
		internal static int SourceMinCount { get { return 1; } }
		internal static int SourceMaxCount { get { return System.Int32.MaxValue; } }
		internal int SourceCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Source");
			}
		}
		internal SourceType Source
		{
			get
			{
				return GetSourceAt(0);
			}
		}

		/// <summary>
		/// Builds a detached Source element in this node's owner document; AddSource or
		/// InsertSourceAt must follow to place it in the tree.
		/// </summary>
		public SourceType NewSource()
		{
			return new SourceType((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("Source", "urn:astm-org:CCR")));
		}

		/// <summary>
		/// Appends the wrapped element after any existing Source children.
		/// </summary>
		public void AddSource(SourceType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Source", newValue);
		}

		internal static int GetSourceMinCount()
		{
			return 1;
		}

		internal static int GetSourceMaxCount()
		{
			return System.Int32.MaxValue;
		}

		internal int GetSourceCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Source");
		}

		/// <summary>
		/// True when at least one Source child exists; RemoveSource uses this as its loop
		/// condition.
		/// </summary>
		internal Boolean HasSource()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Source");
		}

		internal SourceType GetSourceAt(int index)
		{
			return new SourceType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Source", index));
		}

		internal XmlNode GetStartingSourceCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source");
		}

		internal XmlNode GetAdvancedSourceCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source", curNode);
		}

		/// <summary>
		/// Converts a cursor from GetStartingSourceCursor or GetAdvancedSourceCursor into a
		/// wrapper, throwing XmlException once the cursor is null.
		/// </summary>
		internal SourceType GetSourceValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SourceType(curNode);
		}

		internal SourceType GetSource()
		{
			return GetSourceAt(0);
		}

		internal void RemoveSourceAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Source", index);
		}

		/// <summary>
		/// Clears every Source child by removing index 0 until none remain. Removing at 0 sidesteps
		/// the index shift that a forward loop over increasing indices would hit. For example, with
		/// three children the loop runs three times and HasSource then returns false.
		/// </summary>
		internal void RemoveSource()
		{
			while (HasSource())
				RemoveSourceAt(0);
		}
		internal void InsertSourceAt(SourceType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Source", index, newValue);
		}
		internal void ReplaceSourceAt(SourceType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Source", index, newValue);
		}
		/// <summary>
		/// InternalCCRLink may occur zero or more times, without an upper limit.
		/// </summary>
		internal static int InternalCCRLinkMinCount { get { return 0; } }
		internal static int InternalCCRLinkMaxCount { get { return System.Int32.MaxValue; } }
		internal int InternalCCRLinkCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
			}
		}
		internal InternalCCRLinkType InternalCCRLink
		{
			get
			{
				return GetInternalCCRLinkAt(0);
			}
		}

		internal static int GetInternalCCRLinkMinCount()
		{
			return 0;
		}

		internal static int GetInternalCCRLinkMaxCount()
		{
			return System.Int32.MaxValue;
		}

		internal int GetInternalCCRLinkCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
		}

		internal Boolean HasInternalCCRLink()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
		}

		/// <summary>
		/// Detached element created in the owner document; attach it with AddInternalCCRLink,
		/// InsertInternalCCRLinkAt or ReplaceInternalCCRLinkAt.
		/// </summary>
		internal InternalCCRLinkType NewInternalCCRLink()
		{
			return new InternalCCRLinkType((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("InternalCCRLink", "urn:astm-org:CCR")));
		}

		internal InternalCCRLinkType GetInternalCCRLinkAt(int index)
		{
			return new InternalCCRLinkType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", index));
		}

		internal XmlNode GetStartingInternalCCRLinkCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
		}

		internal XmlNode GetAdvancedInternalCCRLinkCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", curNode);
		}

		internal InternalCCRLinkType GetInternalCCRLinkValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new InternalCCRLinkType(curNode);
		}

		internal InternalCCRLinkType GetInternalCCRLink()
		{
			return GetInternalCCRLinkAt(0);
		}

		internal void RemoveInternalCCRLinkAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", index);
		}

		/// <summary>
		/// Deletes all InternalCCRLink children by removing the first one until HasInternalCCRLink
		/// turns false.
		/// </summary>
		internal void RemoveInternalCCRLink()
		{
			while (HasInternalCCRLink())
				RemoveInternalCCRLinkAt(0);
		}
		internal void AddInternalCCRLink(InternalCCRLinkType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "InternalCCRLink", newValue);
		}
		internal void InsertInternalCCRLinkAt(InternalCCRLinkType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "InternalCCRLink", index, newValue);
		}
		internal void ReplaceInternalCCRLinkAt(InternalCCRLinkType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "InternalCCRLink", index, newValue);
		}
		/// <summary>
		/// ReferenceID may appear any number of times, including none. Its values are plain text
		/// rather than nested elements.
		/// </summary>
		internal static int ReferenceIDMinCount { get { return 0; } }
		internal static int ReferenceIDMaxCount { get { return System.Int32.MaxValue; } }
		internal int ReferenceIDCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
			}
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString ReferenceID
		{
			get
			{
				return GetReferenceIDAt(0);
			}
		}

		internal static int GetReferenceIDMinCount()
		{
			return 0;
		}

		internal static int GetReferenceIDMaxCount()
		{
			return System.Int32.MaxValue;
		}

		internal int GetReferenceIDCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}

		internal Boolean HasReferenceID()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}

		/// <summary>
		/// Unlike the element kinds, this creates no DOM node; it returns an empty SchemaString for
		/// the caller to fill in before passing it to AddReferenceID or InsertReferenceIDAt.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewReferenceID()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}

		/// <summary>
		/// Reads the text of the index-th ReferenceID child through GetDomNodeValue. The cursor
		/// variant below reads InnerText directly instead.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetReferenceIDAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index)));
		}

		internal XmlNode GetStartingReferenceIDCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}

		internal XmlNode GetAdvancedReferenceIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", curNode);
		}

		/// <summary>
		/// Takes the element's InnerText, which joins all descendant text, and throws XmlException
		/// when the cursor has moved past the last ReferenceID.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetReferenceIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetReferenceID()
		{
			return GetReferenceIDAt(0);
		}

		internal void RemoveReferenceIDAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index);
		}

		internal void RemoveReferenceID()
		{
			while (HasReferenceID())
				RemoveReferenceIDAt(0);
		}

		/// <summary>
		/// A value whose IsNull reports true is silently skipped, so no empty element is written.
		/// Otherwise a new ReferenceID element is appended with the value's ToString text as its
		/// content.
		/// </summary>
		internal void AddReferenceID(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", newValue.ToString());
		}
		internal void InsertReferenceIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString());
		}
		/// <summary>
		/// Unlike Add and Insert, this has no IsNull check, so the value's ToString text is always
		/// written into the existing child at index.
		/// </summary>
		internal void ReplaceReferenceIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString());
		}
		/// <summary>
		/// CommentID uses the same zero-or-more, text-only rules as ReferenceID.
		/// </summary>
		internal static int CommentIDMinCount { get { return 0; } }
		internal static int CommentIDMaxCount { get { return System.Int32.MaxValue; } }
		internal int CommentIDCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CommentID");
			}
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString CommentID
		{
			get
			{
				return GetCommentIDAt(0);
			}
		}

		internal static int GetCommentIDMinCount()
		{
			return 0;
		}

		internal static int GetCommentIDMaxCount()
		{
			return System.Int32.MaxValue;
		}

		internal int GetCommentIDCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}

		internal Boolean HasCommentID()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewCommentID()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}

		/// <summary>
		/// Returns the index-th CommentID's value as a detached SchemaString; changing it does not
		/// update the document.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCommentIDAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index)));
		}

		internal XmlNode GetStartingCommentIDCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}

		internal XmlNode GetAdvancedCommentIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", curNode);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCommentIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCommentID()
		{
			return GetCommentIDAt(0);
		}

		internal void RemoveCommentIDAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index);
		}

		internal void RemoveCommentID()
		{
			while (HasCommentID())
				RemoveCommentIDAt(0);
		}

		/// <summary>
		/// Appends a CommentID only when the value is not null, so a freshly made NewCommentID()
		/// that was never set adds nothing.
		/// </summary>
		internal void AddCommentID(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "CommentID", newValue.ToString());
		}
		internal void InsertCommentIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString());
		}
		/// <summary>
		/// Writes the value's text into the CommentID at index with no null check, matching
		/// ReplaceReferenceIDAt.
		/// </summary>
		internal void ReplaceCommentIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString());
		}
		/// <summary>
		/// Signature children may occur zero or more times and are wrapped as SignatureType2.
		/// </summary>
		internal static int SignatureMinCount { get { return 0; } }
		internal static int SignatureMaxCount { get { return System.Int32.MaxValue; } }
		internal int SignatureCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Signature");
			}
		}
		internal SignatureType2 Signature
		{
			get
			{
				return GetSignatureAt(0);
			}
		}

		internal static int GetSignatureMinCount()
		{
			return 0;
		}

		internal static int GetSignatureMaxCount()
		{
			return System.Int32.MaxValue;
		}

		internal int GetSignatureCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Signature");
		}

		internal Boolean HasSignature()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Signature");
		}

		/// <summary>
		/// Creates a Signature element in the owner document without attaching it; follow with
		/// AddSignature, InsertSignatureAt or ReplaceSignatureAt.
		/// </summary>
		internal SignatureType2 NewSignature()
		{
			return new SignatureType2((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("Signature", "urn:astm-org:CCR")));
		}

		internal SignatureType2 GetSignatureAt(int index)
		{
			return new SignatureType2(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Signature", index));
		}

		internal XmlNode GetStartingSignatureCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature");
		}

		internal XmlNode GetAdvancedSignatureCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature", curNode);
		}

		internal SignatureType2 GetSignatureValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SignatureType2(curNode);
		}

		internal SignatureType2 GetSignature()
		{
			return GetSignatureAt(0);
		}

		internal void RemoveSignatureAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Signature", index);
		}

		/// <summary>
		/// Clears all Signature children by repeatedly removing the first; after it returns,
		/// SignatureCount is zero.
		/// </summary>
		internal void RemoveSignature()
		{
			while (HasSignature())
				RemoveSignatureAt(0);
		}
		internal void AddSignature(SignatureType2 newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Signature", newValue);
		}
		internal void InsertSignatureAt(SignatureType2 newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Signature", index, newValue);
		}
		/// <summary>
		/// Puts the given element in place of the Signature child at index, leaving the other
		/// Signature children where they were.
		/// </summary>
		internal void ReplaceSignatureAt(SignatureType2 newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Signature", index, newValue);
		}

		#endregion

	}
}

/*
 * Wraps one XML element and exposes its DenialReasonCode, ReferenceNumber and Note children in the
 * messaging namespace as typed values. Every getter, counter and mutator goes straight to the live
 * child nodes through the base Node helpers, so counts and indexes always reflect the document's
 * current state. Each constructor links the three collection fields back to this instance, and
 * their enumerators read the parent by index on each step. AdjustPrefix walks all three child
 * kinds in turn and hands each to InternalAdjustPrefix.
 */
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using Node = GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	internal class ApprovedWithChangesType : Node
	{
		/// <summary>
		/// Enumerable views over the matching child elements; they hold no items of their own and
		/// only work once SetCollectionParents has given them this instance.
		/// </summary>
		internal DenialReasonCodeCollection MyDenialReasonCodes = new DenialReasonCodeCollection();
		internal ReferenceNumberCollection MyReferenceNumbers = new ReferenceNumberCollection();
		internal NoteCollection MyNotes = new NoteCollection();

		/// <summary>
		/// Each constructor forwards to the matching base constructor and then wires the
		/// collections, so no instance exists with a collection whose parent is unset.
		/// </summary>
		internal ApprovedWithChangesType( XmlDocument doc ) : base( doc )
		{
			SetCollectionParents();
		}
		internal ApprovedWithChangesType( XmlNode node) : base( node)
		{
			SetCollectionParents();
		}
		internal ApprovedWithChangesType(Node node) : base(node)
		{
			SetCollectionParents();
		}
		internal ApprovedWithChangesType(Utils.Xml.Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Visits every DenialReasonCode, then every ReferenceNumber, then every Note child,
		/// calling InternalAdjustPrefix with true on each; other children are not touched here.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// The cursor is advanced from the node just handled, so the loop ends when
			// GetDomNextChild finds no further sibling of this name and returns null.
			for (XmlNode childSS106 = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging","DenialReasonCode"); childSS106 != null; childSS106 = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode", childSS106))
			{
				InternalAdjustPrefix(childSS106, true);
			}
			for (XmlNode childSS106 = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging","ReferenceNumber"); childSS106 != null; childSS106 = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", childSS106))
			{
				InternalAdjustPrefix(childSS106, true);
			}
			for (XmlNode childSS106 = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging","Note"); childSS106 != null; childSS106 = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", childSS106))
			{
				InternalAdjustPrefix(childSS106, true);
			}
		}

		/// <summary>
		/// Marks the element with an xsi:type attribute naming this type; the cast assumes the
		/// wrapped node is an element.
		/// </summary>
		internal void SetXsiType()
		{
			XmlElement eleSS106 = (XmlElement) domNode;
			eleSS106.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance","ApprovedWithChangesType");
		}

		/// <summary>
		/// Called from every constructor; without it the collections' enumerators would be built
		/// with a null parent.
		/// </summary>
		private void SetCollectionParents()
		{
			MyDenialReasonCodes.Parent = this;
			MyReferenceNumbers.Parent = this;
			MyNotes.Parent = this;
		}

		/// <summary>
		/// The schema bounds for DenialReasonCode are 0 to 10 occurrences; the getter methods below
		/// return the same values.
		/// </summary>
		internal static int DenialReasonCodeMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int DenialReasonCodeMaxCount
		{
			get
			{
				return 10;
			}
		}

		/// <summary>
		/// Counted from the DOM on each call, so it changes as children are added or removed.
		/// </summary>
		internal int DenialReasonCodeCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode");
			}
		}

		/// <summary>
		/// Shortcut for the first code, the same as GetDenialReasonCodeAt(0).
		/// </summary>
		internal DenialReasonCodeType DenialReasonCode
		{
			get
			{
				return GetDenialReasonCodeAt(0);
			}
		}

		internal static int GetDenialReasonCodeMinCount()
		{
			return 0;
		}

		internal static int GetDenialReasonCodeMaxCount()
		{
			return 10;
		}

		internal int GetDenialReasonCodeCount()
		{
			return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode");
		}

		internal bool HasDenialReasonCode()
		{
			return HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode");
		}

		internal DenialReasonCodeType NewDenialReasonCode()
		{
			return new DenialReasonCodeType();
		}

		/// <summary>
		/// The index counts only DenialReasonCode elements in the namespace, not all children; the
		/// text of the chosen node is wrapped in a new DenialReasonCodeType.
		/// </summary>
		internal DenialReasonCodeType GetDenialReasonCodeAt(int index)
		{
			return new DenialReasonCodeType(GetDomNodeValue(GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode",index)));
		}

		/// <summary>
		/// The start, advance and read-at-cursor methods let a caller step through the codes node
		/// by node without re-indexing from the start on each access.
		/// </summary>
		internal XmlNode GetStartingDenialReasonCodeCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode");
		}

		internal XmlNode GetAdvancedDenialReasonCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode", curNode);
		}

		internal DenialReasonCodeType GetDenialReasonCodeValueAtCursor(XmlNode curNode)
		{
			// A null cursor means iteration has passed the last matching child, so it is reported
			// as out of range rather than read.
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new DenialReasonCodeType(curNode.InnerText);
		}

		internal DenialReasonCodeType GetDenialReasonCode()
		{
			return GetDenialReasonCodeAt(0);
		}

		internal void RemoveDenialReasonCodeAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode",index);
		}

		/// <summary>
		/// Always removes index 0 because the remaining children shift down after each removal;
		/// with three codes the loop runs three times and stops when HasDenialReasonCode turns
		/// false.
		/// </summary>
		internal void RemoveDenialReasonCode()
		{
			while (HasDenialReasonCode())
			{
				RemoveDenialReasonCodeAt(0);
			}
		}

		/// <summary>
		/// A value whose IsNull is true is not written, and the caller gets null instead of the new
		/// node.
		/// </summary>
		internal XmlNode AddDenialReasonCode(DenialReasonCodeType newValue)
		{
			if (!newValue.IsNull())
			{
				return AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode",newValue.ToString()); 
			}
			return null;
		}

		/// <summary>
		/// As with Add, a value whose IsNull is true is silently skipped and nothing is inserted.
		/// </summary>
		internal void InsertDenialReasonCodeAt(DenialReasonCodeType newValue, int index)
		{
			if (!newValue.IsNull())
			{ 
				InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode",index,newValue.ToString());
			}
		}

		/// <summary>
		/// Unlike Add and Insert, this writes newValue.ToString() with no IsNull check.
		/// </summary>
		internal void ReplaceDenialReasonCodeAt(DenialReasonCodeType newValue, int index)
		{
			ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DenialReasonCode",index,newValue.ToString());
		}

		/// <summary>
		/// IEnumerable wrapper so the codes can be used in foreach; each GetEnumerator call returns
		/// a fresh enumerator over the parent.
		/// </summary>
		internal class DenialReasonCodeCollection : IEnumerable
		{
			private ApprovedWithChangesType parent;

			internal ApprovedWithChangesType Parent
			{
				set
				{
					parent = value;
				}
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal DenialReasonCodeEnumerator GetEnumerator()
			{
				return new DenialReasonCodeEnumerator(parent);
			}
		}
		/// <summary>
		/// Starts before the first item at -1; Current re-reads the parent at nIndex, so it must
		/// follow a MoveNext that returned true.
		/// </summary>
		internal class DenialReasonCodeEnumerator : IEnumerator
		{
			private readonly ApprovedWithChangesType parent;
			private int nIndex;

			internal DenialReasonCodeEnumerator(ApprovedWithChangesType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DenialReasonCodeType Current
			{
				get
				{
					return (parent.GetDenialReasonCodeAt(nIndex  ));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				// With two codes, MoveNext yields index 0 true, index 1 true, then index 2 false,
				// since the count is re-read from the DOM each time.
				nIndex++;
				return (nIndex < parent.DenialReasonCodeCount);
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current );
				}
			}
		}

		internal static int ReferenceNumberMinCount
		{
			get
			{
				return 0;
			}
		}

		/// <summary>
		/// ReferenceNumber may appear at most once, so the indexed members mostly serve index 0.
		/// </summary>
		internal static int ReferenceNumberMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int ReferenceNumberCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber");
			}
		}

		/// <summary>
		/// Returns the first ReferenceNumber wrapped as an__35, the same as
		/// GetReferenceNumberAt(0).
		/// </summary>
		internal an__35 ReferenceNumber
		{
			get
			{
				return GetReferenceNumberAt(0);
			}
		}

		internal static int GetReferenceNumberMinCount()
		{
			return 0;
		}

		internal static int GetReferenceNumberMaxCount()
		{
			return 1;
		}

		internal int GetReferenceNumberCount()
		{
			return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber");
		}

		internal bool HasReferenceNumber()
		{
			return HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber");
		}

		internal an__35 NewReferenceNumber()
		{
			return new an__35();
		}

		/// <summary>
		/// Reads the text of the indexth ReferenceNumber child and wraps it in a new an__35.
		/// </summary>
		internal an__35 GetReferenceNumberAt(int index)
		{
			return new an__35(GetDomNodeValue(GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber",index)));
		}

		internal XmlNode GetStartingReferenceNumberCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber");
		}

		internal XmlNode GetAdvancedReferenceNumberCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", curNode);
		}

		/// <summary>
		/// Null cursor is rejected the same way as for the denial codes.
		/// </summary>
		internal an__35 GetReferenceNumberValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new an__35(curNode.InnerText);
		}

		internal an__35 GetReferenceNumber()
		{
			return GetReferenceNumberAt(0);
		}

		internal void RemoveReferenceNumberAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber",index);
		}

		/// <summary>
		/// Removes only the first ReferenceNumber child, unlike RemoveDenialReasonCode, which loops
		/// until none remain.
		/// </summary>
		internal void RemoveReferenceNumber()
		{
			RemoveReferenceNumberAt(0);
		}

		/// <summary>
		/// Appends only when newValue.IsNull is false; otherwise nothing is written and null is
		/// returned.
		/// </summary>
		internal XmlNode AddReferenceNumber(an__35 newValue)
		{
			if (!newValue.IsNull())
			{
				return AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber",newValue.ToString()); 
			}
			return null;
		}

		internal void InsertReferenceNumberAt(an__35 newValue, int index)
		{
			if (!newValue.IsNull())
			{ 
				InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber",index,newValue.ToString());
			}
		}

		internal void ReplaceReferenceNumberAt(an__35 newValue, int index)
		{
			ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber",index,newValue.ToString());
		}

		internal class ReferenceNumberCollection : IEnumerable
		{
			private ApprovedWithChangesType parent;

			internal ApprovedWithChangesType Parent
			{
				set
				{
					parent = value;
				}
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal ReferenceNumberEnumerator GetEnumerator()
			{
				return new ReferenceNumberEnumerator(parent);
			}
		}
		/// <summary>
		/// Same index-driven pattern as the denial code enumerator, bounded by the live
		/// ReferenceNumberCount.
		/// </summary>
		internal class ReferenceNumberEnumerator : IEnumerator
		{
			private readonly ApprovedWithChangesType parent;
			private int nIndex;

			internal ReferenceNumberEnumerator(ApprovedWithChangesType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__35 Current
			{
				get
				{
					return (parent.GetReferenceNumberAt(nIndex  ));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.ReferenceNumberCount);
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current );
				}
			}
		}

		internal static int NoteMinCount
		{
			get
			{
				return 0;
			}
		}

		/// <summary>
		/// Note may appear at most once; the min and max getters below return the same 0 and 1.
		/// </summary>
		internal static int NoteMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int NoteCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note");
			}
		}

		/// <summary>
		/// Returns the first Note wrapped as an__70.
		/// </summary>
		internal an__70 Note
		{
			get
			{
				return GetNoteAt(0);
			}
		}

		internal static int GetNoteMinCount()
		{
			return 0;
		}

		internal static int GetNoteMaxCount()
		{
			return 1;
		}

		internal int GetNoteCount()
		{
			return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note");
		}

		internal bool HasNote()
		{
			return HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note");
		}

		internal an__70 NewNote()
		{
			return new an__70();
		}

		/// <summary>
		/// Reads the text of the indexth Note child and wraps it in a new an__70.
		/// </summary>
		internal an__70 GetNoteAt(int index)
		{
			return new an__70(GetDomNodeValue(GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note",index)));
		}

		internal XmlNode GetStartingNoteCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note");
		}

		internal XmlNode GetAdvancedNoteCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode);
		}

		internal an__70 GetNoteValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new an__70(curNode.InnerText);
		}

		internal an__70 GetNote()
		{
			return GetNoteAt(0);
		}

		internal void RemoveNoteAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note",index);
		}

		/// <summary>
		/// Removes only the first Note child, the one the count bounds allow.
		/// </summary>
		internal void RemoveNote()
		{
			RemoveNoteAt(0);
		}

		/// <summary>
		/// Appends a Note only when newValue.IsNull is false, returning the new node or null.
		/// </summary>
		internal XmlNode AddNote(an__70 newValue)
		{
			if (!newValue.IsNull())
			{
				return AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note",newValue.ToString()); 
			}
			return null;
		}

		internal void InsertNoteAt(an__70 newValue, int index)
		{
			if (!newValue.IsNull())
			{ 
				InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note",index,newValue.ToString());
			}
		}

		internal void ReplaceNoteAt(an__70 newValue, int index)
		{
			ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note",index,newValue.ToString());
		}

		internal class NoteCollection : IEnumerable
		{
			private ApprovedWithChangesType parent;

			internal ApprovedWithChangesType Parent
			{
				set
				{
					parent = value;
				}
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal NoteEnumerator GetEnumerator()
			{
				return new NoteEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks the Note children by index from -1, ending when nIndex reaches the live NoteCount.
		/// </summary>
		internal class NoteEnumerator : IEnumerator
		{
			private readonly ApprovedWithChangesType parent;
			private int nIndex;

			internal NoteEnumerator(ApprovedWithChangesType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal an__70 Current
			{
				get
				{
					return (parent.GetNoteAt(nIndex  ));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.NoteCount);
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current );
				}
			}
		}
	}
}

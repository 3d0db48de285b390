/*
 * Gives typed access to the children of one XML element in the "urn:astm-org:CCR" namespace:
 * Number, Frequency, Source, InternalCCRLink, ReferenceID, CommentID and Signature. Each accessor
 * queries or edits the DOM through the Node base helpers at call time and caches nothing, so
 * counts and values always reflect the document as it is now. Text children (Number, ReferenceID,
 * CommentID) come back as SchemaString values built from element text. Structured children come
 * back as fresh wrapper objects over the child node. Each child kind also has a nested collection
 * and enumerator that read by index back through this instance, which is why every constructor
 * binds them with SetCollectionParents.
 */
#pragma warning disable 1591

using System;
using System.Collections;
using System.Xml;
using System.Collections.Generic;
using GalraNo.Hie.Discrete.Parsing.Codegen;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	/// <summary>
	/// The static min and max counts only report bounds. None of the Add, Insert or Remove methods
	/// here checks them, so callers must keep the document within those bounds themselves.
	/// </summary>
	internal class EpisodesType : Node
	{
		/// <summary>
		/// Each of the four constructors hands its argument to the matching base constructor and
		/// then binds the collections. The collection fields are created by their initializers
		/// before the constructor body runs, so they exist at this point. Skipping
		/// SetCollectionParents would leave each collection with a null parent, and the first
		/// MoveNext of any enumerator would throw.
		/// </summary>
		internal EpisodesType(XmlDocument doc) : base(doc)
			{
			SetCollectionParents();
		}
		
		internal EpisodesType(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}

		internal EpisodesType(Node node) : base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Same binding step as the other constructors. The namespace, prefix and local name are
		/// passed straight to the base constructor.
		/// </summary>
		internal EpisodesType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		
		/// <summary>
		/// Handles each child kind in a fixed order. Every matching child gets
		/// InternalAdjustPrefix(curNode, true). For Frequency, Source, InternalCCRLink and
		/// Signature, a temporary wrapper is also created over the node so that type's own
		/// AdjustPrefix runs on that child's subtree. Number, Episode, ReferenceID and CommentID
		/// are adjusted only at their own level. A new structured child kind would need both steps
		/// added here.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Cursor loop: start at the first matching child and advance from the current node. It
			// ends when the helper returns null, so a kind with no children is skipped without
			// error.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Number"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Number", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Frequency"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Frequency", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// The wrapper is dropped right after the call. It exists only to run MeasureType's
				// prefix pass on curNode.
				MeasureType tmpNode = new MeasureType(curNode);
				tmpNode.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Episode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Episode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Source"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Source", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				SourceType tmpNode = new SourceType(curNode);
				tmpNode.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				InternalCCRLinkType tmpNode = new InternalCCRLinkType(curNode);
				tmpNode.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "CommentID"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "CommentID", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}

			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Signature"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Signature", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				SignatureType2 tmpNode = new SignatureType2(curNode);
				tmpNode.AdjustPrefix();
			}
		}

		/// <summary>
		/// Binds each collection to this instance so its enumerators can call back for counts and
		/// items. No Episode collection exists, so Episode children are reached only by
		/// AdjustPrefix.
		/// </summary>
		private void SetCollectionParents()
		{
			MyNumbers.Parent = this;
			MyFrequencys.Parent = this;
			MySources.Parent = this;
			MyInternalCCRLinks.Parent = this;
			MyReferenceIDs.Parent = this;
			MyCommentIDs.Parent = this;
			MySignatures.Parent = this;
		}

		/// <summary>
		/// These collections hold no items of their own. They are views that enumerate this
		/// element's DOM children on demand, so they never go stale after edits.
		/// </summary>
		internal NumberCollection MyNumbers = new NumberCollection();
		internal FrequencyCollection MyFrequencys = new FrequencyCollection();
		internal SourceCollection MySources = new SourceCollection();
		internal InternalCCRLinkCollection MyInternalCCRLinks = new InternalCCRLinkCollection();
		internal ReferenceIDCollection MyReferenceIDs = new ReferenceIDCollection();
		internal CommentIDCollection MyCommentIDs = new CommentIDCollection();
		internal SignatureCollection MySignatures = new SignatureCollection();

		/// <summary>
		/// Lets foreach run over Number children. Each GetEnumerator call returns a new enumerator
		/// starting before the first item, so repeated or nested loops do not share a position.
		/// </summary>
		internal class NumberCollection : IEnumerable
		{
			private EpisodesType parent;
			internal EpisodesType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal NumberEnumerator GetEnumerator()
			{
				return new NumberEnumerator(parent);
			}
		}

		/// <summary>
		/// The index starts at -1 so the first MoveNext lands on 0. The count is read again from
		/// the DOM on every MoveNext, so removing children during a loop shortens it. Example: with
		/// one Number child, MoveNext goes from -1 to 0 and returns true, then from 0 to 1 and
		/// returns false.
		/// </summary>
		internal class NumberEnumerator : IEnumerator
		{
			private readonly EpisodesType parent;
			private int nIndex;

			internal NumberEnumerator(EpisodesType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			object IEnumerator.Current { get { return Current; } }
			
			/// <summary>
			/// Builds a new SchemaString from the DOM on every access. Reading Current twice
			/// queries the document twice.
			/// </summary>
			internal SchemaString Current { get { return parent.GetNumberAt(nIndex); } }

			public void Reset()
			{ 
				nIndex = -1;
			}
			
			/// <summary>
			/// The index keeps growing after the end is reached. Later calls keep returning false
			/// until Reset sets it back to -1.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.NumberCount);
			}
		}

		/// <summary>
		/// Schema bounds for Number are zero to one. They duplicate GetNumberMinCount and
		/// GetNumberMaxCount below.
		/// </summary>
		internal static int NumberMinCount { get { return 0; } }
		internal static int NumberMaxCount { get { return 1; } }

		/// <summary>
		/// Counts only element children with local name Number in the CCR namespace. Elements in
		/// other namespaces are ignored. GetNumberCount runs the same query.
		/// </summary>
		internal int NumberCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Number");
			}
		}

		/// <summary>
		/// Shorthand for the element at index 0. GetNumber does the same.
		/// </summary>
		internal SchemaString Number { get { return GetNumberAt(0); } }

		internal static int GetNumberMinCount()
		{
			return 0;
		}

		internal static int GetNumberMaxCount()
		{
			return 1;
		}

		internal int GetNumberCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Number");
		}

		internal bool HasNumber()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Number");
		}

		/// <summary>
		/// Returns a standalone SchemaString that is not linked to the document. Nothing is written
		/// until it is passed to AddNumber, InsertNumberAt or ReplaceNumberAt.
		/// </summary>
		internal SchemaString NewNumber()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Locates the index-th Number child, reads its value with GetDomNodeValue and wraps the
		/// string in a new SchemaString. To change the stored text, write back with
		/// ReplaceNumberAt.
		/// </summary>
		internal SchemaString GetNumberAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Number", index)));
		}

		/// <summary>
		/// Use this with GetAdvancedNumberCursor as a cheaper alternative to indexing: start here
		/// and keep advancing until the cursor is null, as the loops in AdjustPrefix do.
		/// </summary>
		internal XmlNode GetStartingNumberCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Number");
		}
		
		internal XmlNode GetAdvancedNumberCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Number", curNode);
		}
		
		/// <summary>
		/// A null cursor, which is what advancing past the last child yields, is reported as an
		/// XmlException. Unlike GetNumberAt, this reads InnerText directly rather than going
		/// through GetDomNodeValue.
		/// </summary>
		internal SchemaString GetNumberValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new SchemaString(curNode.InnerText);
		}

		internal SchemaString GetNumber()
		{
			return GetNumberAt(0);
		}

		/// <summary>
		/// The index counts Number children only, not all child nodes. Index 0 is the first Number
		/// element even if other elements come before it.
		/// </summary>
		internal void RemoveNumberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Number", index);
		}

		/// <summary>
		/// Removes just the first Number child. The unbounded kinds below instead loop until none
		/// remain.
		/// </summary>
		internal void RemoveNumber()
		{
			RemoveNumberAt(0);
		}

		/// <summary>
		/// A value whose IsNull is true is dropped silently, so no empty element is added.
		/// Otherwise its string form becomes the text of a new Number element appended after the
		/// existing children.
		/// </summary>
		internal void AddNumber(SchemaString newValue)
		{
			if (!newValue.IsNull())
			{
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "Number", newValue.ToString());
			}
		}

		/// <summary>
		/// Same null rule as AddNumber. The index is a position among Number children.
		/// </summary>
		internal void InsertNumberAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Number", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Unlike Add and Insert, this makes no IsNull check. The replacement text is whatever
		/// ToString returns.
		/// </summary>
		internal void ReplaceNumberAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Number", index, newValue.ToString());
		}

		/// <summary>
		/// foreach support for Frequency children. It follows the same fresh-enumerator pattern as
		/// NumberCollection.
		/// </summary>
		internal class FrequencyCollection : IEnumerable
		{
			private EpisodesType parent;
			internal EpisodesType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal FrequencyEnumerator GetEnumerator()
			{
				return new FrequencyEnumerator(parent);
			}
		}

		/// <summary>
		/// Same index walk as NumberEnumerator. Each step yields a new MeasureType wrapper over the
		/// child node at that index.
		/// </summary>
		internal class FrequencyEnumerator : IEnumerator
		{
			private readonly EpisodesType parent;
			private int nIndex;

			internal FrequencyEnumerator(EpisodesType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			object IEnumerator.Current { get { return Current; } }
			
			internal MeasureType Current { get { return parent.GetFrequencyAt(nIndex); } }

			public void Reset()
			{ 
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.FrequencyCount);
			}
		}

		/// <summary>
		/// Schema bounds for Frequency are zero to one.
		/// </summary>
		internal static int FrequencyMinCount { get { return 0; } }
		internal static int FrequencyMaxCount { get { return 1; } }

		internal int FrequencyCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Frequency");
			}
		}

		/// <summary>
		/// Wrapper over the first Frequency child, fetched through GetFrequencyAt(0).
		/// </summary>
		internal MeasureType Frequency { get { return GetFrequencyAt(0); } }

		internal static int GetFrequencyMinCount()
		{
			return 0;
		}

		internal static int GetFrequencyMaxCount()
		{
			return 1;
		}

		internal int GetFrequencyCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Frequency");
		}

		internal bool HasFrequency()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Frequency");
		}

		/// <summary>
		/// Creates a detached, unprefixed Frequency element in this node's owner document. It must
		/// come from the same document so it can later be inserted into this tree. It is not
		/// attached until passed to AddFrequency, InsertFrequencyAt or ReplaceFrequencyAt.
		/// </summary>
		internal MeasureType NewFrequency()
		{
			  return new MeasureType((XmlNode)domNode.OwnerDocument.CreateElement("Frequency", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Returns a MeasureType wrapper built over the located child node, not a copy of its
		/// value.
		/// </summary>
		internal MeasureType GetFrequencyAt(int index)
		{
			return new MeasureType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Frequency", index));
		}

		internal XmlNode GetStartingFrequencyCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Frequency");
		}
		
		internal XmlNode GetAdvancedFrequencyCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Frequency", curNode);
		}
		
		/// <summary>
		/// Null cursors are rejected with an XmlException, the same as for Number. Otherwise the
		/// node is wrapped directly.
		/// </summary>
		internal MeasureType GetFrequencyValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new MeasureType(curNode);
		}

		internal MeasureType GetFrequency()
		{
			return GetFrequencyAt(0);
		}

		internal void RemoveFrequencyAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Frequency", index);
		}

		internal void RemoveFrequency()
		{
			// Removes only the first Frequency child, matching its maximum of one.
			RemoveFrequencyAt(0);
		}

		/// <summary>
		/// The element-valued mutators take the whole wrapper and hand it to AppendDomElement
		/// together with the target name. There is no IsNull filter here, unlike the string-valued
		/// Add methods.
		/// </summary>
		internal void AddFrequency(MeasureType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Frequency", newValue);
		}

		internal void InsertFrequencyAt(MeasureType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Frequency", index, newValue);
		}

		internal void ReplaceFrequencyAt(MeasureType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Frequency", index, newValue);
		}

		/// <summary>
		/// foreach support for Source children, using the same view pattern as the other
		/// collections.
		/// </summary>
		internal class SourceCollection : IEnumerable
		{
			private EpisodesType parent;
			internal EpisodesType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal SourceEnumerator GetEnumerator()
			{
				return new SourceEnumerator(parent);
			}
		}

		/// <summary>
		/// Yields a new SourceType for each index until SourceCount is reached.
		/// </summary>
		internal class SourceEnumerator : IEnumerator
		{
			private readonly EpisodesType parent;
			private int nIndex;

			internal SourceEnumerator(EpisodesType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			object IEnumerator.Current { get { return Current; } }
			
			internal SourceType Current { get { return parent.GetSourceAt(nIndex); } }

			public void Reset()
			{ 
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.SourceCount);
			}
		}

		/// <summary>
		/// Source is the only kind here with a minimum of one. RemoveSource can still leave zero,
		/// because nothing in this class enforces the minimum.
		/// </summary>
		internal static int SourceMinCount { get { return 1; } }
		internal static int SourceMaxCount { get { return Int32.MaxValue; } }

		internal int SourceCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Source");
			}
		}

		/// <summary>
		/// First Source child only. Use the collection or the cursor methods to reach the rest.
		/// </summary>
		internal SourceType Source { get { return GetSourceAt(0); } }

		internal static int GetSourceMinCount()
		{
			return 1;
		}

		internal static int GetSourceMaxCount()
		{
			return Int32.MaxValue;
		}

		internal int GetSourceCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Source");
		}

		internal bool HasSource()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Source");
		}

		/// <summary>
		/// Detached Source element created in the owner document, ready for AddSource or
		/// InsertSourceAt.
		/// </summary>
		internal SourceType NewSource()
		{
			  return new SourceType((XmlNode)domNode.OwnerDocument.CreateElement("Source", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Wraps the index-th Source child.
		/// </summary>
		internal SourceType GetSourceAt(int index)
		{
			return new SourceType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Source", index));
		}

		internal XmlNode GetStartingSourceCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Source");
		}
		
		internal XmlNode GetAdvancedSourceCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Source", curNode);
		}
		
		/// <summary>
		/// Throws XmlException on a null cursor. Otherwise it wraps the node as a SourceType.
		/// </summary>
		internal SourceType GetSourceValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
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
		/// Removes every Source child. It always deletes index 0 because the remaining children
		/// shift down after each removal. Example: with three Source children, the loop runs three
		/// times and HasSource then returns false. Removing at a rising index would instead skip
		/// every other child.
		/// </summary>
		internal void RemoveSource()
		{
			while (HasSource())
			{
				RemoveSourceAt(0);
			}
		}

		/// <summary>
		/// Appends after any existing Source children, so their order is preserved.
		/// </summary>
		internal void AddSource(SourceType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Source", newValue);
		}

		internal void InsertSourceAt(SourceType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Source", index, newValue);
		}

		/// <summary>
		/// Puts newValue in place of the index-th Source child.
		/// </summary>
		internal void ReplaceSourceAt(SourceType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Source", index, newValue);
		}

		/// <summary>
		/// foreach support for InternalCCRLink children.
		/// </summary>
		internal class InternalCCRLinkCollection : IEnumerable
		{
			private EpisodesType parent;
			internal EpisodesType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal InternalCCRLinkEnumerator GetEnumerator()
			{
				return new InternalCCRLinkEnumerator(parent);
			}
		}

		/// <summary>
		/// Yields a new InternalCCRLinkType for each index while the live count allows.
		/// </summary>
		internal class InternalCCRLinkEnumerator : IEnumerator
		{
			private readonly EpisodesType parent;
			private int nIndex;

			internal InternalCCRLinkEnumerator(EpisodesType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			object IEnumerator.Current { get { return Current; } }
			
			internal InternalCCRLinkType Current { get { return parent.GetInternalCCRLinkAt(nIndex); } }

			public void Reset()
			{ 
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.InternalCCRLinkCount);
			}
		}

		/// <summary>
		/// Schema bounds for InternalCCRLink are zero to unbounded, with Int32.MaxValue standing
		/// for unbounded.
		/// </summary>
		internal static int InternalCCRLinkMinCount { get { return 0; } }
		internal static int InternalCCRLinkMaxCount { get { return Int32.MaxValue; } }

		internal int InternalCCRLinkCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
			}
		}

		internal InternalCCRLinkType InternalCCRLink { get { return GetInternalCCRLinkAt(0); } }

		internal static int GetInternalCCRLinkMinCount()
		{
			return 0;
		}

		internal static int GetInternalCCRLinkMaxCount()
		{
			return Int32.MaxValue;
		}

		internal int GetInternalCCRLinkCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
		}

		internal bool HasInternalCCRLink()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
		}

		/// <summary>
		/// Detached InternalCCRLink element in the owner document.
		/// </summary>
		internal InternalCCRLinkType NewInternalCCRLink()
		{
			  return new InternalCCRLinkType((XmlNode)domNode.OwnerDocument.CreateElement("InternalCCRLink", "urn:astm-org:CCR"));
		}

		internal InternalCCRLinkType GetInternalCCRLinkAt(int index)
		{
			return new InternalCCRLinkType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", index));
		}

		internal XmlNode GetStartingInternalCCRLinkCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
		}
		
		internal XmlNode GetAdvancedInternalCCRLinkCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", curNode);
		}
		
		/// <summary>
		/// Null cursor handling is the same as for the other kinds.
		/// </summary>
		internal InternalCCRLinkType GetInternalCCRLinkValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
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
		/// Clears all InternalCCRLink children by repeatedly removing index 0 until none are left.
		/// </summary>
		internal void RemoveInternalCCRLink()
		{
			while (HasInternalCCRLink())
			{
				RemoveInternalCCRLinkAt(0);
			}
		}

		/// <summary>
		/// Appends the wrapped element after any existing InternalCCRLink children.
		/// </summary>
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
		/// foreach support for ReferenceID children. Items are text values.
		/// </summary>
		internal class ReferenceIDCollection : IEnumerable
		{
			private EpisodesType parent;
			internal EpisodesType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal ReferenceIDEnumerator GetEnumerator()
			{
				return new ReferenceIDEnumerator(parent);
			}
		}

		/// <summary>
		/// Yields a new SchemaString per ReferenceID child, read back through GetReferenceIDAt.
		/// </summary>
		internal class ReferenceIDEnumerator : IEnumerator
		{
			private readonly EpisodesType parent;
			private int nIndex;

			internal ReferenceIDEnumerator(EpisodesType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			object IEnumerator.Current { get { return Current; } }
			
			internal SchemaString Current { get { return parent.GetReferenceIDAt(nIndex); } }

			public void Reset()
			{ 
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.ReferenceIDCount);
			}
		}

		/// <summary>
		/// Zero to unbounded ReferenceID children.
		/// </summary>
		internal static int ReferenceIDMinCount { get { return 0; } }
		internal static int ReferenceIDMaxCount { get { return Int32.MaxValue; } }

		internal int ReferenceIDCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
			}
		}

		internal SchemaString ReferenceID { get { return GetReferenceIDAt(0); } }

		internal static int GetReferenceIDMinCount()
		{
			return 0;
		}

		internal static int GetReferenceIDMaxCount()
		{
			return Int32.MaxValue;
		}

		internal int GetReferenceIDCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}

		internal bool HasReferenceID()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}

		/// <summary>
		/// Standalone value not linked to the document until added.
		/// </summary>
		internal SchemaString NewReferenceID()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Reads the index-th ReferenceID child's value into a new SchemaString, the same way
		/// GetNumberAt does.
		/// </summary>
		internal SchemaString GetReferenceIDAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index)));
		}

		internal XmlNode GetStartingReferenceIDCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}
		
		internal XmlNode GetAdvancedReferenceIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", curNode);
		}
		
		/// <summary>
		/// Reads InnerText of the cursor node and throws XmlException when the cursor is null.
		/// </summary>
		internal SchemaString GetReferenceIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new SchemaString(curNode.InnerText);
		}

		internal SchemaString GetReferenceID()
		{
			return GetReferenceIDAt(0);
		}

		internal void RemoveReferenceIDAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index);
		}

		/// <summary>
		/// Removes every ReferenceID child, always at index 0, until none remain.
		/// </summary>
		internal void RemoveReferenceID()
		{
			while (HasReferenceID())
			{
				RemoveReferenceIDAt(0);
			}
		}

		/// <summary>
		/// Null values are skipped, so adding one is a silent no-op.
		/// </summary>
		internal void AddReferenceID(SchemaString newValue)
		{
			if (!newValue.IsNull())
			{
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", newValue.ToString());
			}
		}

		internal void InsertReferenceIDAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Writes ToString of newValue with no IsNull check.
		/// </summary>
		internal void ReplaceReferenceIDAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString());
		}

		/// <summary>
		/// foreach support for CommentID children. Items are text values.
		/// </summary>
		internal class CommentIDCollection : IEnumerable
		{
			private EpisodesType parent;
			internal EpisodesType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal CommentIDEnumerator GetEnumerator()
			{
				return new CommentIDEnumerator(parent);
			}
		}

		/// <summary>
		/// Walks CommentID children by index, reading the live count on each step.
		/// </summary>
		internal class CommentIDEnumerator : IEnumerator
		{
			private readonly EpisodesType parent;
			private int nIndex;

			internal CommentIDEnumerator(EpisodesType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			object IEnumerator.Current { get { return Current; } }
			
			internal SchemaString Current { get { return parent.GetCommentIDAt(nIndex); } }

			public void Reset()
			{ 
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.CommentIDCount);
			}
		}

		/// <summary>
		/// Zero to unbounded CommentID children.
		/// </summary>
		internal static int CommentIDMinCount { get { return 0; } }
		internal static int CommentIDMaxCount { get { return Int32.MaxValue; } }

		internal int CommentIDCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CommentID");
			}
		}

		internal SchemaString CommentID { get { return GetCommentIDAt(0); } }

		internal static int GetCommentIDMinCount()
		{
			return 0;
		}

		internal static int GetCommentIDMaxCount()
		{
			return Int32.MaxValue;
		}

		internal int GetCommentIDCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}

		internal bool HasCommentID()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}

		internal SchemaString NewCommentID()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Wraps the index-th CommentID child's value in a new SchemaString.
		/// </summary>
		internal SchemaString GetCommentIDAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index)));
		}

		internal XmlNode GetStartingCommentIDCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}
		
		internal XmlNode GetAdvancedCommentIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "CommentID", curNode);
		}
		
		/// <summary>
		/// Null cursor raises XmlException. Otherwise returns the node's InnerText.
		/// </summary>
		internal SchemaString GetCommentIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new SchemaString(curNode.InnerText);
		}

		internal SchemaString GetCommentID()
		{
			return GetCommentIDAt(0);
		}

		internal void RemoveCommentIDAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index);
		}

		/// <summary>
		/// Removes all CommentID children, using index 0 each time for the same shifting reason as
		/// RemoveSource.
		/// </summary>
		internal void RemoveCommentID()
		{
			while (HasCommentID())
			{
				RemoveCommentIDAt(0);
			}
		}

		/// <summary>
		/// Appends only when the value is not null.
		/// </summary>
		internal void AddCommentID(SchemaString newValue)
		{
			if (!newValue.IsNull())
			{
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "CommentID", newValue.ToString());
			}
		}

		internal void InsertCommentIDAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString());
			}
		}

		/// <summary>
		/// No null check before the value is written.
		/// </summary>
		internal void ReplaceCommentIDAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString());
		}

		/// <summary>
		/// foreach support for Signature children.
		/// </summary>
		internal class SignatureCollection : IEnumerable
		{
			private EpisodesType parent;
			internal EpisodesType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal SignatureEnumerator GetEnumerator()
			{
				return new SignatureEnumerator(parent);
			}
		}

		/// <summary>
		/// Yields a new SignatureType2 wrapper for each Signature child.
		/// </summary>
		internal class SignatureEnumerator : IEnumerator
		{
			private readonly EpisodesType parent;
			private int nIndex;

			internal SignatureEnumerator(EpisodesType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			object IEnumerator.Current { get { return Current; } }
			
			internal SignatureType2 Current { get { return parent.GetSignatureAt(nIndex); } }

			public void Reset()
			{ 
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.SignatureCount);
			}
		}

		/// <summary>
		/// Zero to unbounded Signature children.
		/// </summary>
		internal static int SignatureMinCount { get { return 0; } }
		internal static int SignatureMaxCount { get { return Int32.MaxValue; } }

		internal int SignatureCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Signature");
			}
		}

		internal SignatureType2 Signature { get { return GetSignatureAt(0); } }

		internal static int GetSignatureMinCount()
		{
			return 0;
		}

		internal static int GetSignatureMaxCount()
		{
			return Int32.MaxValue;
		}

		internal int GetSignatureCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Signature");
		}

		internal bool HasSignature()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Signature");
		}

		/// <summary>
		/// Detached Signature element created in the owner document, wrapped as SignatureType2.
		/// </summary>
		internal SignatureType2 NewSignature()
		{
			  return new SignatureType2((XmlNode)domNode.OwnerDocument.CreateElement("Signature", "urn:astm-org:CCR"));
		}

		internal SignatureType2 GetSignatureAt(int index)
		{
			return new SignatureType2(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Signature", index));
		}

		internal XmlNode GetStartingSignatureCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Signature");
		}
		
		internal XmlNode GetAdvancedSignatureCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Signature", curNode);
		}
		
		/// <summary>
		/// Wraps the cursor node as SignatureType2 and throws XmlException when it is null.
		/// </summary>
		internal SignatureType2 GetSignatureValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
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
		/// Removes every Signature child, deleting index 0 until HasSignature returns false.
		/// </summary>
		internal void RemoveSignature()
		{
			while (HasSignature())
			{
				RemoveSignatureAt(0);
			}
		}

		/// <summary>
		/// Appends the wrapped Signature element after any existing ones.
		/// </summary>
		internal void AddSignature(SignatureType2 newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Signature", newValue);
		}

		internal void InsertSignatureAt(SignatureType2 newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Signature", index, newValue);
		}

		internal void ReplaceSignatureAt(SignatureType2 newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Signature", index, newValue);
		}
	}
}

#pragma warning restore 1591

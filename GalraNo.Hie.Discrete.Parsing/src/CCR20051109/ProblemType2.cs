/*
 * Gives typed, live read and write access to the child elements of one problem element in an
 * XmlDocument. The children are Type, Description, Episodes, Source, InternalCCRLink, ReferenceID,
 * CommentID and Signature, all in the urn:astm-org:CCR namespace. Nothing is cached: every count,
 * get, insert, replace and remove goes straight to the DOM through helpers inherited from Node,
 * and each getter wraps the XmlNode it finds in a new object. Each of the eight kinds has the same
 * set of members: fixed min and max counts, a live count, index access, a cursor walk, edits, and
 * a nested collection for foreach whose enumerator rereads the count on every step. AdjustPrefix
 * walks the same eight kinds in a fixed order and recurses into the complex ones.
 */
using System;
using System.Xml;
using System.Collections;

using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	/// <summary>
	/// Wraps one problem element; the Node base holds the XmlNode (domNode) that every accessor
	/// below searches under and whose OwnerDocument creates new children.
	/// </summary>
	internal class ProblemType2: Node, Interfaces.ISourceAddable
	{
		/// <summary>
		/// Each of these eight fields is only a foreach entry point and stores no elements. Its
		/// parent stays null until SetCollectionParents runs, which is why all four constructors
		/// call it.
		/// </summary>
		internal Type2Collection MyType2s = new Type2Collection();
		internal DescriptionCollection MyDescriptions = new DescriptionCollection();
		internal EpisodesCollection MyEpisodess = new EpisodesCollection();
		internal SourceCollection MySources = new SourceCollection();
		internal InternalCCRLinkCollection MyInternalCCRLinks = new InternalCCRLinkCollection();
		internal ReferenceIDCollection MyReferenceIDs = new ReferenceIDCollection();
		internal CommentIDCollection MyCommentIDs = new CommentIDCollection();
		internal SignatureCollection MySignatures = new SignatureCollection();

		/// <summary>
		/// The four constructors differ only in what they pass to Node; each then points the
		/// collections at this instance so foreach works on any of them.
		/// </summary>
		internal ProblemType2(XmlDocument doc) : base(doc) 
		{
			SetCollectionParents();
		}

		internal ProblemType2(XmlNode node) : base(node)  
		{
			SetCollectionParents();
		}

		internal ProblemType2(Node node) : base(node)
		{
			SetCollectionParents();
		}

		internal ProblemType2(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Visits the children kind by kind in a fixed order: Type, Description, Episodes, Source,
		/// InternalCCRLink, ReferenceID, CommentID, Signature. Each matching element gets
		/// InternalAdjustPrefix with true. For complex kinds, a new wrapper is then built on that
		/// element so its own AdjustPrefix handles the descendants in turn.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// The loop ends when GetDomNextChild returns null, so a kind with no elements is
			// passed over without error; Type and Description are both wrapped as
			// CodedDescriptionType.
			for(XmlNode tmpNode_list = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Type"); tmpNode_list != null; tmpNode_list = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Type", tmpNode_list))
			{
				InternalAdjustPrefix(tmpNode_list, true);
				new CodedDescriptionType(tmpNode_list).AdjustPrefix();
			}
			for(XmlNode tmpNode_list = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Description"); tmpNode_list != null; tmpNode_list = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Description", tmpNode_list))
			{
				InternalAdjustPrefix(tmpNode_list, true);
				new CodedDescriptionType(tmpNode_list).AdjustPrefix();
			}
			for(XmlNode tmpNode_list = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Episodes"); tmpNode_list != null; tmpNode_list = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Episodes", tmpNode_list))
			{
				InternalAdjustPrefix(tmpNode_list, true);
				new EpisodesType(tmpNode_list).AdjustPrefix();
			}
			for(XmlNode tmpNode_list = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Source"); tmpNode_list != null; tmpNode_list = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Source", tmpNode_list))
			{
				InternalAdjustPrefix(tmpNode_list, true);
				new SourceType(tmpNode_list).AdjustPrefix();
			}
			for(XmlNode tmpNode_list = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink"); tmpNode_list != null; tmpNode_list = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", tmpNode_list))
			{
				InternalAdjustPrefix(tmpNode_list, true);
				new InternalCCRLinkType(tmpNode_list).AdjustPrefix();
			}
			// ReferenceID and CommentID hold only text, so there is no wrapper to recurse into and
			// only the element itself is adjusted.
			for(XmlNode tmpNode_list = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID"); tmpNode_list != null; tmpNode_list = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", tmpNode_list))
			{
				InternalAdjustPrefix(tmpNode_list, true);
			}
			for(XmlNode tmpNode_list = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "CommentID"); tmpNode_list != null; tmpNode_list = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", tmpNode_list))
			{
				InternalAdjustPrefix(tmpNode_list, true);
			}
			for(XmlNode tmpNode_list = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Signature"); tmpNode_list != null; tmpNode_list = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Signature", tmpNode_list))
			{
				InternalAdjustPrefix(tmpNode_list, true);
				new SignatureType2(tmpNode_list).AdjustPrefix();
			}
		}

		/// <summary>
		/// Gives each collection a back reference so its enumerators can call this instance's count
		/// and index methods; this must run before any foreach over a collection.
		/// </summary>
		private void SetCollectionParents()
		{
			MyType2s.Parent = this;
			MyDescriptions.Parent = this;
			MyEpisodess.Parent = this;
			MySources.Parent = this;
			MyInternalCCRLinks.Parent = this;
			MyReferenceIDs.Parent = this;
			MyCommentIDs.Parent = this;
			MySignatures.Parent = this;
		}

		/// <summary>
		/// Schema bounds for Type are zero or one. These are fixed numbers; Type2Count is the
		/// number actually found in the DOM right now.
		/// </summary>
		internal static int Type2MinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int Type2MaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Counted fresh on every read by scanning for Type elements in the CCR namespace. The C#
		/// member name carries a 2, but the XML element it counts is named Type.
		/// </summary>
		internal int Type2Count
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Type");
			}
		}
		/// <summary>
		/// Shorthand for GetType2At(0). It makes no presence check of its own, so test HasType2
		/// first, because the element is optional.
		/// </summary>
		internal CodedDescriptionType Type2
		{
			get
			{
				return GetType2At(0);
			}
		}
		/// <summary>
		/// Method forms of the bounds and count above; they return the same values as the matching
		/// properties.
		/// </summary>
		internal static int GetType2MinCount()
		{
			return 0;
		}
		internal static int GetType2MaxCount()
		{
			return 1;
		}
		internal int GetType2Count()
		{
			return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Type");
		}
		internal bool HasType2()
		{
			return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Type");
		}
		/// <summary>
		/// Creates a Type element in this node's owner document and wraps it, but does not attach
		/// it. Nothing appears under this problem until the wrapper is passed to AddType2,
		/// InsertType2At or ReplaceType2At.
		/// </summary>
		internal CodedDescriptionType NewType2()
		{
			return new CodedDescriptionType((XmlNode) this.domNode.OwnerDocument.CreateElement("Type", "urn:astm-org:CCR"));
		}
		/// <summary>
		/// The index counts only Type elements in the CCR namespace, not all children, so index 0
		/// is the first such element in document order even if other kinds come before it.
		/// </summary>
		internal CodedDescriptionType GetType2At(int index)
		{
			return new CodedDescriptionType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Type", index));
		}
		/// <summary>
		/// Cursor walk: start here, read each node with GetType2ValueAtCursor, and step with
		/// GetAdvancedType2Cursor until it yields null. AdjustPrefix uses the same pattern through
		/// the base helpers.
		/// </summary>
		internal XmlNode GetStartingType2Cursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Type");
		}
		internal XmlNode GetAdvancedType2Cursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Type", curNode);
		}
		/// <summary>
		/// A null cursor means the walk ran past the last Type element, so an XmlException is
		/// thrown rather than wrapping null.
		/// </summary>
		internal CodedDescriptionType GetType2ValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CodedDescriptionType(curNode);
		}
		internal CodedDescriptionType GetType2()
		{
			return GetType2At(0);
		}
		internal void RemoveType2At(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Type", index);
		}
		/// <summary>
		/// Removes only the element at index 0. That empties this kind only while the count is
		/// within its maximum of one; compare RemoveSource, which loops.
		/// </summary>
		internal void RemoveType2()
		{
			RemoveType2At(0);
		}
		/// <summary>
		/// Passes the wrapper, usually one from NewType2, to AppendDomElement under the Type name
		/// in the CCR namespace.
		/// </summary>
		internal void AddType2(CodedDescriptionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Type", newValue);
		}
		internal void InsertType2At(CodedDescriptionType newValue, int index)
		{
			// Here the index is counted among Type elements only, just as in GetType2At.
			InsertDomElementAt("urn:astm-org:CCR", "Type", index, newValue);
		}
		internal void ReplaceType2At(CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Type", index, newValue);
		}

		/// <summary>
		/// Holds no items itself. Each GetEnumerator call starts a new index over the live DOM, so
		/// two foreach loops over the same problem run independently.
		/// </summary>
		internal class Type2Collection: IEnumerable 
		{
			private ProblemType2 parent;
			internal ProblemType2 Parent {set {parent = value;}}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {return (System.Collections.IEnumerator) GetEnumerator();}
			internal Type2Enumerator GetEnumerator() {return new Type2Enumerator(parent);}
		}
		/// <summary>
		/// Index-based enumerator. nIndex starts at -1; MoveNext raises it and compares it with
		/// Type2Count read at that moment; Current fetches that index anew. With one Type child,
		/// MoveNext first gives 0 &lt; 1, true, and then 1 &lt; 1, false.
		/// </summary>
		internal class Type2Enumerator: System.Collections.IEnumerator
		{
			private readonly ProblemType2 parent;
			private int nIndex;

			internal Type2Enumerator(ProblemType2 par)
			{
				parent = par;
				nIndex = -1;
			}

			object System.Collections.IEnumerator.Current {get {return (object)Current;}}
			/// <summary>
			/// Meaningful only after MoveNext has returned true. Every read builds a new wrapper,
			/// so two reads at the same index give two objects over the same node.
			/// </summary>
			internal CodedDescriptionType Current {get {return parent.GetType2At(nIndex);}}
			public void Reset() {nIndex = -1;}
			public bool MoveNext() {nIndex ++; return nIndex < parent.Type2Count;}
		}
		/// <summary>
		/// Description follows the Type pattern: zero or one element, wrapped as
		/// CodedDescriptionType.
		/// </summary>
		internal static int DescriptionMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int DescriptionMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// This is a live count of Description children; it is reread by DescriptionEnumerator on
		/// every step.
		/// </summary>
		internal int DescriptionCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Description");
			}
		}
		internal CodedDescriptionType Description
		{
			get
			{
				return GetDescriptionAt(0);
			}
		}
		internal static int GetDescriptionMinCount()
		{
			return 0;
		}
		internal static int GetDescriptionMaxCount()
		{
			return 1;
		}
		internal int GetDescriptionCount()
		{
			return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Description");
		}
		internal bool HasDescription()
		{
			return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Description");
		}
		/// <summary>
		/// As with NewType2, the Description element is created unattached and must be placed with
		/// AddDescription, InsertDescriptionAt or ReplaceDescriptionAt.
		/// </summary>
		internal CodedDescriptionType NewDescription()
		{
			return new CodedDescriptionType((XmlNode) this.domNode.OwnerDocument.CreateElement("Description", "urn:astm-org:CCR"));
		}
		internal CodedDescriptionType GetDescriptionAt(int index)
		{
			return new CodedDescriptionType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Description", index));
		}
		internal XmlNode GetStartingDescriptionCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Description");
		}
		internal XmlNode GetAdvancedDescriptionCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Description", curNode);
		}
		/// <summary>
		/// Throws on a null cursor, which is what GetAdvancedDescriptionCursor yields after the
		/// last Description.
		/// </summary>
		internal CodedDescriptionType GetDescriptionValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CodedDescriptionType(curNode);
		}
		internal CodedDescriptionType GetDescription()
		{
			return GetDescriptionAt(0);
		}
		internal void RemoveDescriptionAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Description", index);
		}
		/// <summary>
		/// Removes only the first Description, which is all there is while the count stays within
		/// its maximum of one.
		/// </summary>
		internal void RemoveDescription()
		{
			RemoveDescriptionAt(0);
		}
		internal void AddDescription(CodedDescriptionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Description", newValue);
		}
		internal void InsertDescriptionAt(CodedDescriptionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
		}
		internal void ReplaceDescriptionAt(CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
		}

		/// <summary>
		/// Like the other collections, this is only a foreach source bound to the parent by
		/// SetCollectionParents.
		/// </summary>
		internal class DescriptionCollection: IEnumerable 
		{
			private ProblemType2 parent;
			internal ProblemType2 Parent {set {parent = value;}}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {return (System.Collections.IEnumerator) GetEnumerator();}
			internal DescriptionEnumerator GetEnumerator() {return new DescriptionEnumerator(parent);}
		}
		internal class DescriptionEnumerator: System.Collections.IEnumerator
		{
			private readonly ProblemType2 parent;
			private int nIndex;

			internal DescriptionEnumerator(ProblemType2 par)
			{
				parent = par;
				nIndex = -1;
			}

			object System.Collections.IEnumerator.Current {get {return (object)Current;}}
			internal CodedDescriptionType Current {get {return parent.GetDescriptionAt(nIndex);}}
			public void Reset() {nIndex = -1;}
			/// <summary>
			/// The count is reread on every step, so adding or removing Description elements during
			/// a foreach changes where it stops.
			/// </summary>
			public bool MoveNext() {nIndex ++; return nIndex < parent.DescriptionCount;}
		}
		/// <summary>
		/// Episodes is zero or one element, wrapped as EpisodesType, which AdjustPrefix also
		/// recurses into.
		/// </summary>
		internal static int EpisodesMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int EpisodesMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int EpisodesCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Episodes");
			}
		}
		internal EpisodesType Episodes
		{
			get
			{
				return GetEpisodesAt(0);
			}
		}
		internal static int GetEpisodesMinCount()
		{
			return 0;
		}
		internal static int GetEpisodesMaxCount()
		{
			return 1;
		}
		internal int GetEpisodesCount()
		{
			return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Episodes");
		}
		internal bool HasEpisodes()
		{
			return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Episodes");
		}
		/// <summary>
		/// This creates an unattached Episodes element in the owner document; AddEpisodes or an
		/// insert or replace is needed to place it.
		/// </summary>
		internal EpisodesType NewEpisodes()
		{
			return new EpisodesType((XmlNode) this.domNode.OwnerDocument.CreateElement("Episodes", "urn:astm-org:CCR"));
		}
		internal EpisodesType GetEpisodesAt(int index)
		{
			return new EpisodesType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Episodes", index));
		}
		internal XmlNode GetStartingEpisodesCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Episodes");
		}
		internal XmlNode GetAdvancedEpisodesCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Episodes", curNode);
		}
		/// <summary>
		/// A null cursor here means the walk has run past the last Episodes element.
		/// </summary>
		internal EpisodesType GetEpisodesValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new EpisodesType(curNode);
		}
		internal EpisodesType GetEpisodes()
		{
			return GetEpisodesAt(0);
		}
		internal void RemoveEpisodesAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Episodes", index);
		}
		/// <summary>
		/// Removes only index 0, matching the maximum of one.
		/// </summary>
		internal void RemoveEpisodes()
		{
			RemoveEpisodesAt(0);
		}
		internal void AddEpisodes(EpisodesType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Episodes", newValue);
		}
		internal void InsertEpisodesAt(EpisodesType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Episodes", index, newValue);
		}
		internal void ReplaceEpisodesAt(EpisodesType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Episodes", index, newValue);
		}

		internal class EpisodesCollection: IEnumerable 
		{
			private ProblemType2 parent;
			internal ProblemType2 Parent {set {parent = value;}}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {return (System.Collections.IEnumerator) GetEnumerator();}
			internal EpisodesEnumerator GetEnumerator() {return new EpisodesEnumerator(parent);}
		}
		internal class EpisodesEnumerator: System.Collections.IEnumerator
		{
			private readonly ProblemType2 parent;
			private int nIndex;

			internal EpisodesEnumerator(ProblemType2 par)
			{
				parent = par;
				nIndex = -1;
			}

			object System.Collections.IEnumerator.Current {get {return (object)Current;}}
			internal EpisodesType Current {get {return parent.GetEpisodesAt(nIndex);}}
			public void Reset() {nIndex = -1;}
			/// <summary>
			/// Stops once nIndex reaches the live EpisodesCount, which is at most one while the
			/// schema bound holds.
			/// </summary>
			public bool MoveNext() {nIndex ++; return nIndex < parent.EpisodesCount;}
		}
		/// <summary>
		/// Source is the one required kind here: at least one element, with int.MaxValue as the
		/// upper bound, so no practical limit.
		/// </summary>
		internal static int SourceMinCount
		{
			get
			{
				return 1;
			}
		}

		internal static int SourceMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}

		internal int SourceCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Source");
			}
		}
		/// <summary>
		/// Returns only the first of possibly many Source elements; use GetSourceAt or the
		/// collection to reach the rest.
		/// </summary>
		internal SourceType Source
		{
			get
			{
				return GetSourceAt(0);
			}
		}
		/// <summary>
		/// NewSource and AddSource are public, unlike the other accessors in this class. Together
		/// they let a caller build a Source element in this document and append it under the
		/// problem.
		/// </summary>
		public SourceType NewSource()
		{
			return new SourceType((XmlNode) this.domNode.OwnerDocument.CreateElement("Source", "urn:astm-org:CCR"));
		}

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
			return int.MaxValue;
		}
		internal int GetSourceCount()
		{
			return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Source");
		}
		/// <summary>
		/// True when at least one Source exists. RemoveSource also uses it as its loop test.
		/// </summary>
		internal bool HasSource()
		{
			return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Source");
		}
		internal SourceType GetSourceAt(int index)
		{
			return new SourceType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Source", index));
		}
		internal XmlNode GetStartingSourceCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Source");
		}
		internal XmlNode GetAdvancedSourceCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Source", curNode);
		}
		/// <summary>
		/// Wraps the cursor node as SourceType; a null cursor throws instead.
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
			RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Source", index);
		}
		/// <summary>
		/// Unlike RemoveType2, this removes every Source by deleting index 0 until HasSource is
		/// false, so three Sources take three passes. Afterwards the count is below SourceMinCount
		/// of one until a new Source is added.
		/// </summary>
		internal void RemoveSource()
		{
			while(HasSource()) RemoveSourceAt(0);
		}
		/// <summary>
		/// The index counts Source elements only, as in GetSourceAt.
		/// </summary>
		internal void InsertSourceAt(SourceType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Source", index, newValue);
		}
		internal void ReplaceSourceAt(SourceType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Source", index, newValue);
		}

		internal class SourceCollection: IEnumerable 
		{
			private ProblemType2 parent;
			internal ProblemType2 Parent {set {parent = value;}}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {return (System.Collections.IEnumerator) GetEnumerator();}
			internal SourceEnumerator GetEnumerator() {return new SourceEnumerator(parent);}
		}
		/// <summary>
		/// With three Sources, MoveNext yields indices 0, 1 and 2, then false at 3 &lt; 3. Removing
		/// the current Source mid-loop shifts the later ones down by one, so the next step passes
		/// over one element.
		/// </summary>
		internal class SourceEnumerator: System.Collections.IEnumerator
		{
			private readonly ProblemType2 parent;
			private int nIndex;

			internal SourceEnumerator(ProblemType2 par)
			{
				parent = par;
				nIndex = -1;
			}

			object System.Collections.IEnumerator.Current {get {return (object)Current;}}
			internal SourceType Current {get {return parent.GetSourceAt(nIndex);}}
			public void Reset() {nIndex = -1;}
			public bool MoveNext() {nIndex ++; return nIndex < parent.SourceCount;}
		}
		/// <summary>
		/// InternalCCRLink allows zero or more elements, wrapped as InternalCCRLinkType, which
		/// AdjustPrefix recurses into.
		/// </summary>
		internal static int InternalCCRLinkMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int InternalCCRLinkMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}

		internal int InternalCCRLinkCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
			}
		}
		/// <summary>
		/// Returns the first link only; there may be more, or none, so check InternalCCRLinkCount
		/// or HasInternalCCRLink.
		/// </summary>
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
			return int.MaxValue;
		}
		internal int GetInternalCCRLinkCount()
		{
			return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
		}
		internal bool HasInternalCCRLink()
		{
			return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
		}
		/// <summary>
		/// This creates an unattached element that must be placed with AddInternalCCRLink or an
		/// insert or replace.
		/// </summary>
		internal InternalCCRLinkType NewInternalCCRLink()
		{
			return new InternalCCRLinkType((XmlNode) this.domNode.OwnerDocument.CreateElement("InternalCCRLink", "urn:astm-org:CCR"));
		}
		internal InternalCCRLinkType GetInternalCCRLinkAt(int index)
		{
			return new InternalCCRLinkType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", index));
		}
		internal XmlNode GetStartingInternalCCRLinkCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
		}
		internal XmlNode GetAdvancedInternalCCRLinkCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", curNode);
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
			RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", index);
		}
		/// <summary>
		/// Clears all links by repeatedly removing index 0 while any remain.
		/// </summary>
		internal void RemoveInternalCCRLink()
		{
			while(HasInternalCCRLink()) RemoveInternalCCRLinkAt(0);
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

		internal class InternalCCRLinkCollection: IEnumerable 
		{
			private ProblemType2 parent;
			internal ProblemType2 Parent {set {parent = value;}}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {return (System.Collections.IEnumerator) GetEnumerator();}
			internal InternalCCRLinkEnumerator GetEnumerator() {return new InternalCCRLinkEnumerator(parent);}
		}
		/// <summary>
		/// Same live-index scheme as the other enumerators; the bound comes from
		/// InternalCCRLinkCount on every MoveNext.
		/// </summary>
		internal class InternalCCRLinkEnumerator: System.Collections.IEnumerator
		{
			private readonly ProblemType2 parent;
			private int nIndex;

			internal InternalCCRLinkEnumerator(ProblemType2 par)
			{
				parent = par;
				nIndex = -1;
			}

			object System.Collections.IEnumerator.Current {get {return (object)Current;}}
			internal InternalCCRLinkType Current {get {return parent.GetInternalCCRLinkAt(nIndex);}}
			public void Reset() {nIndex = -1;}
			public bool MoveNext() {nIndex ++; return nIndex < parent.InternalCCRLinkCount;}
		}
		/// <summary>
		/// ReferenceID is zero or more text-only elements. Values are read and written as
		/// SchemaString rather than as node wrappers.
		/// </summary>
		internal static int ReferenceIDMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int ReferenceIDMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}

		internal int ReferenceIDCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
			}
		}
		internal SchemaString ReferenceID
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
			return int.MaxValue;
		}
		internal int GetReferenceIDCount()
		{
			return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}
		internal bool HasReferenceID()
		{
			return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}
		/// <summary>
		/// Returns an empty SchemaString with no link to any node; unlike the element kinds,
		/// nothing is created in the document.
		/// </summary>
		internal SchemaString NewReferenceID()
		{
			return new SchemaString();
		}
		/// <summary>
		/// The SchemaString is built from the element's value alone and holds no reference to the
		/// node, so changing it leaves the XML as it was; write back with ReplaceReferenceIDAt.
		/// </summary>
		internal SchemaString GetReferenceIDAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index)));
		}
		internal XmlNode GetStartingReferenceIDCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}
		internal XmlNode GetAdvancedReferenceIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", curNode);
		}
		/// <summary>
		/// Reads the cursor node's InnerText directly, whereas GetReferenceIDAt goes through
		/// GetDomNodeValue.
		/// </summary>
		internal SchemaString GetReferenceIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.InnerText);
		}
		internal SchemaString GetReferenceID()
		{
			return GetReferenceIDAt(0);
		}
		internal void RemoveReferenceIDAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index);
		}
		/// <summary>
		/// Deletes every ReferenceID, one index-0 removal per pass, until none are left.
		/// </summary>
		internal void RemoveReferenceID()
		{
			while(HasReferenceID()) RemoveReferenceIDAt(0);
		}
		/// <summary>
		/// A null SchemaString is passed over, so no ReferenceID element is appended for it.
		/// Otherwise its ToString text is handed to AppendDomChild as the value.
		/// </summary>
		internal void AddReferenceID(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", newValue.ToString());
		}
		/// <summary>
		/// Follows the same null rule as AddReferenceID: a null value inserts nothing.
		/// </summary>
		internal void InsertReferenceIDAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString());
		}
		internal void ReplaceReferenceIDAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString());
		}

		internal class ReferenceIDCollection: IEnumerable 
		{
			private ProblemType2 parent;
			internal ProblemType2 Parent {set {parent = value;}}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {return (System.Collections.IEnumerator) GetEnumerator();}
			internal ReferenceIDEnumerator GetEnumerator() {return new ReferenceIDEnumerator(parent);}
		}
		/// <summary>
		/// Current yields a new SchemaString for each read, taken from the element's value at that
		/// index.
		/// </summary>
		internal class ReferenceIDEnumerator: System.Collections.IEnumerator
		{
			private readonly ProblemType2 parent;
			private int nIndex;

			internal ReferenceIDEnumerator(ProblemType2 par)
			{
				parent = par;
				nIndex = -1;
			}

			object System.Collections.IEnumerator.Current {get {return (object)Current;}}
			internal SchemaString Current {get {return parent.GetReferenceIDAt(nIndex);}}
			public void Reset() {nIndex = -1;}
			public bool MoveNext() {nIndex ++; return nIndex < parent.ReferenceIDCount;}
		}
		/// <summary>
		/// CommentID mirrors ReferenceID: zero or more text-only elements handled as SchemaString.
		/// </summary>
		internal static int CommentIDMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int CommentIDMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}

		internal int CommentIDCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "CommentID");
			}
		}
		internal SchemaString CommentID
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
			return int.MaxValue;
		}
		internal int GetCommentIDCount()
		{
			return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}
		internal bool HasCommentID()
		{
			return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}
		internal SchemaString NewCommentID()
		{
			return new SchemaString();
		}
		internal SchemaString GetCommentIDAt(int index)
		{
			// This reads the value through GetDomNodeValue; the result is detached from the node,
			// just as in GetReferenceIDAt.
			return new SchemaString(GetDomNodeValue(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", index)));
		}
		internal XmlNode GetStartingCommentIDCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}
		internal XmlNode GetAdvancedCommentIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", curNode);
		}
		internal SchemaString GetCommentIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			// Takes InnerText straight from the cursor node and throws above when the walk has run
			// past the end.
			return new SchemaString(curNode.InnerText);
		}
		internal SchemaString GetCommentID()
		{
			return GetCommentIDAt(0);
		}
		internal void RemoveCommentIDAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", index);
		}
		/// <summary>
		/// Removes every CommentID by looping on index 0.
		/// </summary>
		internal void RemoveCommentID()
		{
			while(HasCommentID()) RemoveCommentIDAt(0);
		}
		/// <summary>
		/// A null value is passed over, so only a non-null value adds a CommentID element, carrying
		/// its ToString text.
		/// </summary>
		internal void AddCommentID(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", newValue.ToString());
		}
		internal void InsertCommentIDAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString());
		}
		internal void ReplaceCommentIDAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString());
		}

		internal class CommentIDCollection: IEnumerable 
		{
			private ProblemType2 parent;
			internal ProblemType2 Parent {set {parent = value;}}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {return (System.Collections.IEnumerator) GetEnumerator();}
			internal CommentIDEnumerator GetEnumerator() {return new CommentIDEnumerator(parent);}
		}
		/// <summary>
		/// As with the other enumerators, Current is only meaningful after MoveNext has returned
		/// true.
		/// </summary>
		internal class CommentIDEnumerator: System.Collections.IEnumerator
		{
			private readonly ProblemType2 parent;
			private int nIndex;

			internal CommentIDEnumerator(ProblemType2 par)
			{
				parent = par;
				nIndex = -1;
			}

			object System.Collections.IEnumerator.Current {get {return (object)Current;}}
			internal SchemaString Current {get {return parent.GetCommentIDAt(nIndex);}}
			public void Reset() {nIndex = -1;}
			public bool MoveNext() {nIndex ++; return nIndex < parent.CommentIDCount;}
		}
		/// <summary>
		/// Signature allows zero or more elements, wrapped as SignatureType2, which AdjustPrefix
		/// recurses into last.
		/// </summary>
		internal static int SignatureMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int SignatureMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}

		internal int SignatureCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Signature");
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
			return int.MaxValue;
		}
		internal int GetSignatureCount()
		{
			return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Signature");
		}
		internal bool HasSignature()
		{
			return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Signature");
		}
		/// <summary>
		/// This creates an unattached Signature element in the owner document; AddSignature or an
		/// insert or replace is needed to place it.
		/// </summary>
		internal SignatureType2 NewSignature()
		{
			return new SignatureType2((XmlNode) this.domNode.OwnerDocument.CreateElement("Signature", "urn:astm-org:CCR"));
		}
		internal SignatureType2 GetSignatureAt(int index)
		{
			return new SignatureType2(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Signature", index));
		}
		internal XmlNode GetStartingSignatureCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Signature");
		}
		internal XmlNode GetAdvancedSignatureCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Signature", curNode);
		}
		/// <summary>
		/// A null cursor, which marks the end of a walk over Signature elements, throws
		/// XmlException.
		/// </summary>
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
			RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Signature", index);
		}
		/// <summary>
		/// Clears all Signature children by removing index 0 until HasSignature is false.
		/// </summary>
		internal void RemoveSignature()
		{
			while(HasSignature()) RemoveSignatureAt(0);
		}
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

		internal class SignatureCollection: IEnumerable 
		{
			private ProblemType2 parent;
			internal ProblemType2 Parent {set {parent = value;}}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {return (System.Collections.IEnumerator) GetEnumerator();}
			internal SignatureEnumerator GetEnumerator() {return new SignatureEnumerator(parent);}
		}
		/// <summary>
		/// Reads SignatureCount afresh on every MoveNext, so the number of steps tracks the DOM as
		/// it is at each step.
		/// </summary>
		internal class SignatureEnumerator: System.Collections.IEnumerator
		{
			private readonly ProblemType2 parent;
			private int nIndex;

			internal SignatureEnumerator(ProblemType2 par)
			{
				parent = par;
				nIndex = -1;
			}

			object System.Collections.IEnumerator.Current {get {return (object)Current;}}
			internal SignatureType2 Current {get {return parent.GetSignatureAt(nIndex);}}
			public void Reset() {nIndex = -1;}
			public bool MoveNext() {nIndex ++; return nIndex < parent.SignatureCount;}
		}
	}
}

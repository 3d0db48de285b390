/*
 * Reads and edits one procedure element of an XML document by working directly on its child
 * elements in the urn:astm-org:CCR namespace, each picked out by local name. Nothing is cached:
 * counts, reads, inserts and removals all go to the live DOM through helpers inherited from Node,
 * so every wrapper over the same node sees the same data. For each child kind the class offers
 * fixed minimum and maximum bounds, count and presence checks, index-based get, insert, replace
 * and remove, a null-terminated cursor walk, and an enumerable collection for foreach. Every
 * constructor ends by calling SetCollectionParents, which the enumerators rely on to reach this
 * instance. AdjustPrefix walks every listed child kind and hands complex children to their own
 * wrapper types, so a single call covers the whole subtree.
 */
using System;
using System.Xml;

using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	/// <summary>
	/// Holds no child data of its own. Apart from whatever Node keeps, its only instance state is
	/// the twenty collection fields, and each of those stores nothing but a back-reference to this
	/// object. Any two ProcedureType objects built over the same node read and change the same
	/// children.
	/// </summary>
	internal class ProcedureType : Node,
		Interfaces.ITypeAddable,
		Interfaces.IDescrAddable,
		Interfaces.ISourceAddable,
		Interfaces.IStatusAddable
	{
		/// <summary>
		/// Field initializers have already created the twenty collections before this body runs,
		/// but with no parent. The SetCollectionParents call is what makes their enumerators
		/// usable.
		/// </summary>
		internal ProcedureType(System.Xml.XmlDocument doc) : base(doc)		{
			SetCollectionParents();
		}

		/// <summary>
		/// Wraps a node that already exists in place. No element is created, and nothing is checked
		/// about the node's name or namespace here.
		/// </summary>
		internal ProcedureType(System.Xml.XmlNode node) : base(node)		{
			SetCollectionParents();
		}

		/// <summary>
		/// Takes a wrapper from the Utils.Xml layer. The base constructor decides what is shared
		/// with that wrapper; this body only wires the collections.
		/// </summary>
		internal ProcedureType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)		{
			SetCollectionParents();
		}

		/// <summary>
		/// Passes a namespace URI, a prefix and a local name to the base constructor, then wires
		/// the collections as the other constructors do.
		/// </summary>
		internal ProcedureType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)		{
			SetCollectionParents();
		}

		/// <summary>
		/// Handles one child kind per loop, in a fixed order that matches the regions below. Each
		/// matching node first goes through InternalAdjustPrefix with true; complex children are
		/// then wrapped and their own AdjustPrefix runs, which makes this recursive over the
		/// subtree. Elements whose local name is not listed, or that sit in another namespace, are
		/// never visited.
		/// </summary>
		internal override void AdjustPrefix()		{
			// Uses the cursor pattern found throughout the class: GetDomFirstChild returns null
			// when there is no match, and GetDomNextChild returns null after the last one. With
			// two matching children the body runs twice; with none it does not run.
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID", curNode)) {
				// CCRDataObjectID is read as plain text elsewhere in this class, so it gets only
				// the node-level adjustment and no recursion.
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DateTime"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DateTime", curNode)) {
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				// The DateTimeType wrapper is built just for this call. Its AdjustPrefix carries
				// the same treatment down into the DateTime element's own children.
				new DateTimeType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IDs"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IDs", curNode)) {
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				// IDs children are wrapped as IDType for the recursive step.
				new IDType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Type"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Type", curNode)) {
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				// Type, Description, Status and Substance all recurse through
				// CodedDescriptionType, so four differently named elements share one descent.
				new CodedDescriptionType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description", curNode)) {
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				new CodedDescriptionType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Status"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Status", curNode)) {
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				new CodedDescriptionType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source", curNode)) {
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				// A Source child recurses through SourceType. Source is the only kind here with a
				// minimum of one, but this loop does not depend on that and simply runs zero times
				// when none exist.
				new SourceType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", curNode)) {
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				// InternalCCRLink children recurse through InternalCCRLinkType.
				new InternalCCRLinkType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", curNode)) {
				// ReferenceID, like CommentID below, is a text-only kind here, so only the node
				// itself is adjusted.
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", curNode)) {
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature", curNode)) {
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				// Signature elements are wrapped as SignatureType2, the same type the Signature
				// accessors return.
				new SignatureType2(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Locations"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Locations", curNode)) {
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				// Locations and Practitioners are each capped at one by their MaxCount, but the
				// loop still handles every match that the DOM holds.
				new LocationsType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Practitioners"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Practitioners", curNode)) {
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				new PractitionersType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Frequency"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Frequency", curNode)) {
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				// Frequency, Interval and Duration each get their own wrapper type for the
				// recursive step.
				new FrequencyType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Interval"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Interval", curNode)) {
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				new IntervalType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Duration"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Duration", curNode)) {
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				new DurationType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Indications"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Indications", curNode)) {
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				// Indications and Instructions recurse through their matching wrapper types.
				new IndicationsType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Instructions"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Instructions", curNode)) {
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				new InstructionsType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Consent"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Consent", curNode)) {
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				// Consent is wrapped as CCRCodedDataObjectType, not as a type named after the
				// element. GetConsentAt does the same.
				new CCRCodedDataObjectType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Substance"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Substance", curNode)) {
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				// Substance is the last kind handled, so after this loop every listed child kind
				// has been visited once.
				new CodedDescriptionType(curNode).AdjustPrefix();
			}
		}

		/// <summary>
		/// Must run from every constructor. A collection whose parent was never set hands out
		/// enumerators whose MoveNext dereferences a null parent and throws NullReferenceException.
		/// Adding a child kind needs a line here, as well as a field, an AdjustPrefix loop and the
		/// accessors.
		/// </summary>
		private void SetCollectionParents()		{
			MyCCRDataObjectIDs.Parent = this;
			MyDateTimes.Parent = this;
			MyIDss.Parent = this;
			MyType2s.Parent = this;
			MyDescriptions.Parent = this;
			MyStatuss.Parent = this;
			MySources.Parent = this;
			MyInternalCCRLinks.Parent = this;
			MyReferenceIDs.Parent = this;
			MyCommentIDs.Parent = this;
			MySignatures.Parent = this;
			MyLocationss.Parent = this;
			MyPractitionerss.Parent = this;
			MyFrequencys.Parent = this;
			MyIntervals.Parent = this;
			MyDurations.Parent = this;
			MyIndicationss.Parent = this;
			MyInstructionss.Parent = this;
			MyConsents.Parent = this;
			MySubstances.Parent = this;
		}

		#region ('CCRDataObjectID', 'TextElement', '1', '1')


		/// <summary>
		/// The minimum and maximum are both 1, so exactly one is expected. Add and Insert do not
		/// consult either bound, so the DOM can hold zero or several.
		/// </summary>
		internal static int CCRDataObjectIDMinCount { get { return 1; } }

		internal static int CCRDataObjectIDMaxCount { get { return 1; } }

		/// <summary>
		/// Counted on every access through DomChildCount. The result reflects changes made a moment
		/// earlier through any wrapper of the same node.
		/// </summary>
		internal int CCRDataObjectIDCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID"); } }


		/// <summary>
		/// Exists so callers can enumerate the CCRDataObjectID values. It stores no items, only the
		/// parent reference set by SetCollectionParents.
		/// </summary>
		internal CCRDataObjectIDCollection MyCCRDataObjectIDs = new CCRDataObjectIDCollection();

		/// <summary>
		/// Reads index 0, just as GetCCRDataObjectID does.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString CCRDataObjectID { get { return GetCCRDataObjectIDAt(0); } }

		/// <summary>
		/// Each GetEnumerator call returns a new enumerator with its own index, so repeated or
		/// nested loops over the same collection do not share a position.
		/// </summary>
		internal class CCRDataObjectIDCollection : System.Collections.IEnumerable
		{
            /// <summary>
            /// Written only through the setter below and never read except to build enumerators. It
            /// stays null until SetCollectionParents runs.
            /// </summary>
            private ProcedureType parent;

			internal ProcedureType Parent { set { parent = value; } }

			/// <summary>
			/// The explicit IEnumerable implementation forwards to the typed GetEnumerator, so both
			/// routes produce the same enumerator type.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{
				return GetEnumerator();
			}

			internal CCRDataObjectIDEnumerator GetEnumerator()			{
				return new CCRDataObjectIDEnumerator(parent);
			}
		}

		/// <summary>
		/// Walks by index rather than by node reference. Each step asks the parent for the current
		/// count and the item at that index.
		/// </summary>
		internal class CCRDataObjectIDEnumerator : System.Collections.IEnumerator
		{
			readonly private ProcedureType parent;
			/// <summary>
			/// Starts at -1, meaning before the first item. Current is only meaningful after
			/// MoveNext has returned true.
			/// </summary>
			private int nIndex;

            internal CCRDataObjectIDEnumerator(ProcedureType par)			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Sets the index back to before the first item, so the next MoveNext moves to index 0
			/// again.
			/// </summary>
			public void Reset() { nIndex = -1; }

			public bool MoveNext()
			{
				// For example, with one CCRDataObjectID child the index goes from -1 to 0 and 0 <
				// 1 is true; on the next call it becomes 1 and 1 < 1 ends the walk.
				nIndex++;
				return	nIndex < parent.CCRDataObjectIDCount;
			}

			/// <summary>
			/// Reads the DOM again at nIndex on every access instead of keeping a snapshot. If a
			/// child is removed during the walk, later indexes point at the items that shifted
			/// down.
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current { get { return parent.GetCCRDataObjectIDAt(nIndex); } }

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}
		}

		/// <summary>
		/// Returns the same constant as CCRDataObjectIDMinCount, here in method form.
		/// </summary>
		internal static int GetCCRDataObjectIDMinCount()		{
			return 1;
		}

		internal static int GetCCRDataObjectIDMaxCount()		{
			return 1;
		}

		/// <summary>
		/// Counts the same thing as the CCRDataObjectIDCount property, using the same query.
		/// </summary>
		internal int GetCCRDataObjectIDCount()		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID");
		}

		/// <summary>
		/// True when at least one matching child exists, whatever the count is.
		/// </summary>
		internal bool HasCCRDataObjectID()		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID");
		}

		/// <summary>
		/// Returns a SchemaString built with the default constructor, not tied to any document.
		/// Text kinds are stored by value through AddCCRDataObjectID rather than by attaching an
		/// element.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewCCRDataObjectID()		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}

		/// <summary>
		/// Finds the index-th matching child with GetDomChildAt and wraps its GetDomNodeValue in a
		/// new SchemaString. To change the stored text, use ReplaceCCRDataObjectIDAt rather than
		/// the returned value.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCCRDataObjectIDAt(int index)		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID", index)));
		}

		/// <summary>
		/// Starts a manual walk. A null result means there is no match, so a caller loops exactly
		/// as AdjustPrefix does.
		/// </summary>
		internal System.Xml.XmlNode GetStartingCCRDataObjectIDCursor()		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID");
		}

		/// <summary>
		/// Moves from curNode to the next sibling with the same namespace and local name, or to
		/// null after the last one.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedCCRDataObjectIDCursor(System.Xml.XmlNode curNode)		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" when the cursor is null. Otherwise it reads
		/// curNode.InnerText directly, which is a different path from the GetDomNodeValue call used
		/// by GetCCRDataObjectIDAt.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCCRDataObjectIDValueAtCursor(System.Xml.XmlNode curNode)		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCCRDataObjectID()		{
			return GetCCRDataObjectIDAt(0);
		}

		/// <summary>
		/// The index counts only CCRDataObjectID children. If a Source comes first among the
		/// siblings, index 0 still means the first CCRDataObjectID.
		/// </summary>
		internal void RemoveCCRDataObjectIDAt(int index)		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID", index);
		}

		/// <summary>
		/// Removes only the first match, with no loop. Any further CCRDataObjectID children that a
		/// loaded document holds are left in place.
		/// </summary>
		internal void RemoveCCRDataObjectID()		{
			RemoveCCRDataObjectIDAt(0);
		}

		/// <summary>
		/// When IsNull is true the call does nothing: no element is appended and no error is
		/// raised.
		/// </summary>
		internal void AddCCRDataObjectID(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)		{
			if (!newValue.IsNull()) AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID", newValue.ToString());
		}

		/// <summary>
		/// Skips null values just as Add does. The index is a position among CCRDataObjectID
		/// siblings only.
		/// </summary>
		internal void InsertCCRDataObjectIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)		{
			if (!newValue.IsNull()) InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID", index, newValue.ToString());
		}

		/// <summary>
		/// Unlike Add and Insert, this makes no IsNull check, so whatever newValue.ToString()
		/// returns is written.
		/// </summary>
		internal void ReplaceCCRDataObjectIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID", index, newValue.ToString());
		}

		#endregion ('CCRDataObjectID', 'TextElement', '1', '1')

		#region ('DateTime', 'TextElement', '0', '-1')


		/// <summary>
		/// Zero up to unbounded. The -1 in the region header appears here as int.MaxValue, so a
		/// test such as count &lt; DateTimeMaxCount holds for any real count.
		/// </summary>
		internal static int DateTimeMinCount { get { return 0; } }

		internal static int DateTimeMaxCount { get { return int.MaxValue; } }

		/// <summary>
		/// Counted afresh on each read, as for every kind in this class.
		/// </summary>
		internal int DateTimeCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DateTime"); } }


		/// <summary>
		/// A back-reference holder that lets callers enumerate DateTime children as DateTimeType
		/// wrappers.
		/// </summary>
		internal DateTimeCollection MyDateTimes = new DateTimeCollection();

		/// <summary>
		/// Returns the first DateTime child wrapped as DateTimeType, and builds a new wrapper on
		/// each read.
		/// </summary>
		internal DateTimeType DateTime { get { return GetDateTimeAt(0); } }

		internal class DateTimeCollection : System.Collections.IEnumerable
		{
            private ProcedureType parent;

			internal ProcedureType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{
				return GetEnumerator();
			}

			/// <summary>
			/// Returns a new DateTimeEnumerator bound to the parent set by SetCollectionParents.
			/// </summary>
			internal DateTimeEnumerator GetEnumerator()			{
				return new DateTimeEnumerator(parent);
			}
		}

		internal class DateTimeEnumerator : System.Collections.IEnumerator
		{
			readonly private ProcedureType parent;
			private int nIndex;

			/// <summary>
			/// Starts before the first item, like every enumerator in this class.
			/// </summary>
			internal DateTimeEnumerator(ProcedureType par)			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() { nIndex = -1; }

			public bool MoveNext()
			{
				nIndex++;
				// With three DateTime children, MoveNext returns true for indexes 0, 1 and 2, then
				// false when the index reaches 3.
				return	nIndex < parent.DateTimeCount;
			}

			/// <summary>
			/// Each access builds a new DateTimeType over the node at nIndex, so two reads give two
			/// wrapper objects over one node.
			/// </summary>
			internal DateTimeType Current { get { return parent.GetDateTimeAt(nIndex); } }

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}
		}

		/// <summary>
		/// Static, so it can be read without an instance, just like DateTimeMinCount.
		/// </summary>
		internal static int GetDateTimeMinCount()		{
			return 0;
		}

		internal static int GetDateTimeMaxCount()		{
			return int.MaxValue;
		}

		/// <summary>
		/// Gives the same result as the DateTimeCount property.
		/// </summary>
		internal int GetDateTimeCount()		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DateTime");
		}

		internal bool HasDateTime()		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DateTime");
		}

		/// <summary>
		/// Creates a DateTime element in the namespace through the owner document, with no prefix,
		/// and does not attach it. It appears among the children only once passed to AddDateTime or
		/// InsertDateTimeAt.
		/// </summary>
		internal DateTimeType NewDateTime()		{
			return new DateTimeType(domNode.OwnerDocument.CreateElement("DateTime", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Wraps the index-th DateTime child. What happens for an index past the end is decided in
		/// GetDomChildAt.
		/// </summary>
		internal DateTimeType GetDateTimeAt(int index)		{
			return new DateTimeType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DateTime", index));
		}

		internal System.Xml.XmlNode GetStartingDateTimeCursor()		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DateTime");
		}

		/// <summary>
		/// Returns null after the last DateTime, which ends a cursor loop.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedDateTimeCursor(System.Xml.XmlNode curNode)		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DateTime", curNode);
		}

		/// <summary>
		/// Rejects a null cursor with XmlException "Out of range" and otherwise wraps the node
		/// unchanged.
		/// </summary>
		internal DateTimeType GetDateTimeValueAtCursor(System.Xml.XmlNode curNode)		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new DateTimeType(curNode);
		}

		internal DateTimeType GetDateTime()		{
			return GetDateTimeAt(0);
		}

		/// <summary>
		/// The index counts DateTime children only.
		/// </summary>
		internal void RemoveDateTimeAt(int index)		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DateTime", index);
		}

		/// <summary>
		/// Keeps removing index 0 until none is left. Index 0 always works because each removal
		/// shifts the remaining DateTime children down; with three children this takes three
		/// removals.
		/// </summary>
		internal void RemoveDateTime()		{
			while (HasDateTime()) {
				RemoveDateTimeAt(0);
			}
		}

		/// <summary>
		/// Passes the wrapper to AppendDomElement with this namespace and local name. How its node
		/// ends up under this element is decided in that helper.
		/// </summary>
		internal void AddDateTime(DateTimeType newValue)		{
			AppendDomElement("urn:astm-org:CCR", "DateTime", newValue);
		}

		/// <summary>
		/// The position is among DateTime siblings, like the index used by RemoveDateTimeAt.
		/// </summary>
		internal void InsertDateTimeAt(DateTimeType newValue, int index)		{
			InsertDomElementAt("urn:astm-org:CCR", "DateTime", index, newValue);
		}

		/// <summary>
		/// Replaces the DateTime child at that position with the given wrapper's content, through
		/// ReplaceDomElementAt.
		/// </summary>
		internal void ReplaceDateTimeAt(DateTimeType newValue, int index)		{
			ReplaceDomElementAt("urn:astm-org:CCR", "DateTime", index, newValue);
		}

		#endregion ('DateTime', 'TextElement', '0', '-1')

		#region ('IDs', 'TextElement', '0', '1')


		/// <summary>
		/// At most one IDs child. Nothing in AddIDs or InsertIDsAt checks this bound.
		/// </summary>
		internal static int IDsMinCount { get { return 0; } }

		internal static int IDsMaxCount { get { return 1; } }

		/// <summary>
		/// Counted from the DOM each time it is read.
		/// </summary>
		internal int IDsCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IDs"); } }


		/// <summary>
		/// Lets callers enumerate IDs children as IDType wrappers.
		/// </summary>
		internal IDsCollection MyIDss = new IDsCollection();

		/// <summary>
		/// Returns the first IDs child as an IDType, as GetIDs does.
		/// </summary>
		internal IDType IDs { get { return GetIDsAt(0); } }

		internal class IDsCollection : System.Collections.IEnumerable
		{
            private ProcedureType parent;

			internal ProcedureType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{
				return GetEnumerator();
			}

			/// <summary>
			/// Returns a new enumerator over this element's IDs children.
			/// </summary>
			internal IDsEnumerator GetEnumerator()			{
				return new IDsEnumerator(parent);
			}
		}

		internal class IDsEnumerator : System.Collections.IEnumerator
		{
			readonly private ProcedureType parent;
			private int nIndex;

			internal IDsEnumerator(ProcedureType par)			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() { nIndex = -1; }

			public bool MoveNext()
			{
				nIndex++;
				// Since the maximum is one, a well-formed element yields at most a single item,
				// but the walk follows the actual DOM count.
				return	nIndex < parent.IDsCount;
			}

			/// <summary>
			/// Builds a new IDType for the node at the current index on each access.
			/// </summary>
			internal IDType Current { get { return parent.GetIDsAt(nIndex); } }

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}
		}

		internal static int GetIDsMinCount()		{
			return 0;
		}

		internal static int GetIDsMaxCount()		{
			return 1;
		}

		internal int GetIDsCount()		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IDs");
		}

		internal bool HasIDs()		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IDs");
		}

		/// <summary>
		/// Creates a detached IDs element in the namespace. It has to be added or inserted before
		/// any count or get sees it.
		/// </summary>
		internal IDType NewIDs()		{
			return new IDType(domNode.OwnerDocument.CreateElement("IDs", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Wraps the index-th IDs child as IDType.
		/// </summary>
		internal IDType GetIDsAt(int index)		{
			return new IDType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IDs", index));
		}

		internal System.Xml.XmlNode GetStartingIDsCursor()		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IDs");
		}

		internal System.Xml.XmlNode GetAdvancedIDsCursor(System.Xml.XmlNode curNode)		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IDs", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor; otherwise wraps the node.
		/// </summary>
		internal IDType GetIDsValueAtCursor(System.Xml.XmlNode curNode)		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new IDType(curNode);
		}

		internal IDType GetIDs()		{
			return GetIDsAt(0);
		}

		internal void RemoveIDsAt(int index)		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IDs", index);
		}

		/// <summary>
		/// Removes only the first IDs child, in line with the maximum of one.
		/// </summary>
		internal void RemoveIDs()		{
			RemoveIDsAt(0);
		}

		/// <summary>
		/// Appends the given IDType through AppendDomElement under the local name IDs.
		/// </summary>
		internal void AddIDs(IDType newValue)		{
			AppendDomElement("urn:astm-org:CCR", "IDs", newValue);
		}

		internal void InsertIDsAt(IDType newValue, int index)		{
			InsertDomElementAt("urn:astm-org:CCR", "IDs", index, newValue);
		}

		/// <summary>
		/// Replaces the IDs child at that index through ReplaceDomElementAt.
		/// </summary>
		internal void ReplaceIDsAt(IDType newValue, int index)		{
			ReplaceDomElementAt("urn:astm-org:CCR", "IDs", index, newValue);
		}

		#endregion ('IDs', 'TextElement', '0', '1')

		#region ('Type', 'AddableElement', '0', '1')


		/// <summary>
		/// Members named Type2 read and write children whose local name is "Type"; the element name
		/// used in every call below is "Type".
		/// </summary>
		internal static int Type2MinCount { get { return 0; } }

		internal static int Type2MaxCount { get { return 1; } }

		/// <summary>
		/// Counts children named Type, not Type2.
		/// </summary>
		internal int Type2Count { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Type"); } }


		/// <summary>
		/// Lets callers enumerate the Type children as CodedDescriptionType.
		/// </summary>
		internal Type2Collection MyType2s = new Type2Collection();

		/// <summary>
		/// Returns the first Type child wrapped as CodedDescriptionType.
		/// </summary>
		internal CodedDescriptionType Type2 { get { return GetType2At(0); } }


		/// <summary>
		/// Declared public while the class is internal, so it is in effect reachable only inside
		/// the assembly. It creates a detached Type element that must be added before it counts.
		/// </summary>
		public CodedDescriptionType NewType2()		{
			return new CodedDescriptionType(domNode.OwnerDocument.CreateElement("Type", "urn:astm-org:CCR"));
		}


		/// <summary>
		/// Public in the same way as NewType2. It appends under the local name "Type".
		/// </summary>
		public void AddType2(CodedDescriptionType newValue)		{
			AppendDomElement("urn:astm-org:CCR", "Type", newValue);
		}

		internal class Type2Collection : System.Collections.IEnumerable
		{
            private ProcedureType parent;

			internal ProcedureType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{
				return GetEnumerator();
			}

			/// <summary>
			/// Returns a new enumerator over the Type children.
			/// </summary>
			internal Type2Enumerator GetEnumerator()			{
				return new Type2Enumerator(parent);
			}
		}

		internal class Type2Enumerator : System.Collections.IEnumerator
		{
			readonly private ProcedureType parent;
			private int nIndex;

			internal Type2Enumerator(ProcedureType par)			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() { nIndex = -1; }

			public bool MoveNext()
			{
				nIndex++;
				// Follows the live count of Type elements, so it can run past one if the document
				// holds more than the maximum.
				return	nIndex < parent.Type2Count;
			}

			/// <summary>
			/// Builds a new CodedDescriptionType over the node at the current index on each read.
			/// </summary>
			internal CodedDescriptionType Current { get { return parent.GetType2At(nIndex); } }

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}
		}

		internal static int GetType2MinCount()		{
			return 0;
		}

		internal static int GetType2MaxCount()		{
			return 1;
		}

		internal int GetType2Count()		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Type");
		}

		internal bool HasType2()		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Type");
		}

		/// <summary>
		/// Wraps the index-th Type child. The same wrapper type serves Description, Status and
		/// Substance.
		/// </summary>
		internal CodedDescriptionType GetType2At(int index)		{
			return new CodedDescriptionType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Type", index));
		}

		internal System.Xml.XmlNode GetStartingType2Cursor()		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Type");
		}

		internal System.Xml.XmlNode GetAdvancedType2Cursor(System.Xml.XmlNode curNode)		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Type", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor.
		/// </summary>
		internal CodedDescriptionType GetType2ValueAtCursor(System.Xml.XmlNode curNode)		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new CodedDescriptionType(curNode);
		}

		internal CodedDescriptionType GetType2()		{
			return GetType2At(0);
		}

		internal void RemoveType2At(int index)		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Type", index);
		}

		/// <summary>
		/// Removes only the first Type child.
		/// </summary>
		internal void RemoveType2()		{
			RemoveType2At(0);
		}


		/// <summary>
		/// Inserts among Type siblings at the given index. There is no separate Add here because
		/// the public AddType2 above covers appending.
		/// </summary>
		internal void InsertType2At(CodedDescriptionType newValue, int index)		{
			InsertDomElementAt("urn:astm-org:CCR", "Type", index, newValue);
		}

		/// <summary>
		/// Replaces the Type child at that index.
		/// </summary>
		internal void ReplaceType2At(CodedDescriptionType newValue, int index)		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Type", index, newValue);
		}

		#endregion ('Type', 'AddableElement', '0', '1')

		#region ('Description', 'AddableElement', '0', '1')


		/// <summary>
		/// Zero or one Description children; the bound is not enforced by the add or insert
		/// methods.
		/// </summary>
		internal static int DescriptionMinCount { get { return 0; } }

		internal static int DescriptionMaxCount { get { return 1; } }

		/// <summary>
		/// Queried from the DOM on every access.
		/// </summary>
		internal int DescriptionCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description"); } }


		/// <summary>
		/// Lets callers enumerate the Description children as CodedDescriptionType.
		/// </summary>
		internal DescriptionCollection MyDescriptions = new DescriptionCollection();

		/// <summary>
		/// Returns the first Description child wrapped as CodedDescriptionType.
		/// </summary>
		internal CodedDescriptionType Description { get { return GetDescriptionAt(0); } }


		/// <summary>
		/// Public within an internal class. It creates a detached Description element in the
		/// namespace.
		/// </summary>
		public CodedDescriptionType NewDescription()		{
			return new CodedDescriptionType(domNode.OwnerDocument.CreateElement("Description", "urn:astm-org:CCR"));
		}


		/// <summary>
		/// Public, and appends the wrapper under the local name Description.
		/// </summary>
		public void AddDescription(CodedDescriptionType newValue)		{
			AppendDomElement("urn:astm-org:CCR", "Description", newValue);
		}

		internal class DescriptionCollection : System.Collections.IEnumerable
		{
            private ProcedureType parent;

			internal ProcedureType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{
				return GetEnumerator();
			}

			/// <summary>
			/// Returns a new enumerator over the Description children.
			/// </summary>
			internal DescriptionEnumerator GetEnumerator()			{
				return new DescriptionEnumerator(parent);
			}
		}

		internal class DescriptionEnumerator : System.Collections.IEnumerator
		{
			readonly private ProcedureType parent;
			private int nIndex;

			internal DescriptionEnumerator(ProcedureType par)			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() { nIndex = -1; }

			public bool MoveNext()
			{
				nIndex++;
				// Re-reads DescriptionCount on every step, so removing a child during the walk
				// shortens it.
				return	nIndex < parent.DescriptionCount;
			}

			/// <summary>
			/// Builds a new CodedDescriptionType over the node at the current index on each read.
			/// </summary>
			internal CodedDescriptionType Current { get { return parent.GetDescriptionAt(nIndex); } }

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}
		}

		internal static int GetDescriptionMinCount()		{
			return 0;
		}

		internal static int GetDescriptionMaxCount()		{
			return 1;
		}

		internal int GetDescriptionCount()		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description");
		}

		internal bool HasDescription()		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description");
		}

		/// <summary>
		/// Wraps the index-th Description child as CodedDescriptionType.
		/// </summary>
		internal CodedDescriptionType GetDescriptionAt(int index)		{
			return new CodedDescriptionType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description", index));
		}

		internal System.Xml.XmlNode GetStartingDescriptionCursor()		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description");
		}

		internal System.Xml.XmlNode GetAdvancedDescriptionCursor(System.Xml.XmlNode curNode)		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor; otherwise wraps the node.
		/// </summary>
		internal CodedDescriptionType GetDescriptionValueAtCursor(System.Xml.XmlNode curNode)		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new CodedDescriptionType(curNode);
		}

		internal CodedDescriptionType GetDescription()		{
			return GetDescriptionAt(0);
		}

		internal void RemoveDescriptionAt(int index)		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description", index);
		}

		/// <summary>
		/// Removes only the first Description child.
		/// </summary>
		internal void RemoveDescription()		{
			RemoveDescriptionAt(0);
		}


		/// <summary>
		/// Inserts among Description siblings at the given index.
		/// </summary>
		internal void InsertDescriptionAt(CodedDescriptionType newValue, int index)		{
			InsertDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
		}

		/// <summary>
		/// Replaces the Description child at that index.
		/// </summary>
		internal void ReplaceDescriptionAt(CodedDescriptionType newValue, int index)		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
		}

		#endregion ('Description', 'AddableElement', '0', '1')

		#region ('Status', 'AddableElement', '0', '1')


		/// <summary>
		/// Zero or one Status children.
		/// </summary>
		internal static int StatusMinCount { get { return 0; } }

		internal static int StatusMaxCount { get { return 1; } }

		/// <summary>
		/// Counted from the DOM each time it is read.
		/// </summary>
		internal int StatusCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Status"); } }


		/// <summary>
		/// Lets callers enumerate the Status children as CodedDescriptionType.
		/// </summary>
		internal StatusCollection MyStatuss = new StatusCollection();

		/// <summary>
		/// Returns the first Status child wrapped as CodedDescriptionType.
		/// </summary>
		internal CodedDescriptionType Status { get { return GetStatusAt(0); } }


		/// <summary>
		/// Public within an internal class. It creates a detached Status element that is not part
		/// of the tree until added.
		/// </summary>
		public CodedDescriptionType NewStatus()		{
			return new CodedDescriptionType(domNode.OwnerDocument.CreateElement("Status", "urn:astm-org:CCR"));
		}


		/// <summary>
		/// Public, and appends the wrapper under the local name Status.
		/// </summary>
		public void AddStatus(CodedDescriptionType newValue)		{
			AppendDomElement("urn:astm-org:CCR", "Status", newValue);
		}

		internal class StatusCollection : System.Collections.IEnumerable
		{
            private ProcedureType parent;

			internal ProcedureType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{
				return GetEnumerator();
			}

			/// <summary>
			/// Returns a new enumerator over the Status children.
			/// </summary>
			internal StatusEnumerator GetEnumerator()			{
				return new StatusEnumerator(parent);
			}
		}

		internal class StatusEnumerator : System.Collections.IEnumerator
		{
			readonly private ProcedureType parent;
			private int nIndex;

			internal StatusEnumerator(ProcedureType par)			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() { nIndex = -1; }

			public bool MoveNext()
			{
				nIndex++;
				// Ends the walk as soon as the index reaches the live Status count.
				return	nIndex < parent.StatusCount;
			}

			/// <summary>
			/// Builds a new CodedDescriptionType over the node at the current index on each read.
			/// </summary>
			internal CodedDescriptionType Current { get { return parent.GetStatusAt(nIndex); } }

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}
		}

		internal static int GetStatusMinCount()		{
			return 0;
		}

		internal static int GetStatusMaxCount()		{
			return 1;
		}

		internal int GetStatusCount()		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Status");
		}

		internal bool HasStatus()		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Status");
		}

		/// <summary>
		/// Wraps the index-th Status child.
		/// </summary>
		internal CodedDescriptionType GetStatusAt(int index)		{
			return new CodedDescriptionType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Status", index));
		}

		internal System.Xml.XmlNode GetStartingStatusCursor()		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Status");
		}

		internal System.Xml.XmlNode GetAdvancedStatusCursor(System.Xml.XmlNode curNode)		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Status", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor; otherwise wraps the node.
		/// </summary>
		internal CodedDescriptionType GetStatusValueAtCursor(System.Xml.XmlNode curNode)		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new CodedDescriptionType(curNode);
		}

		internal CodedDescriptionType GetStatus()		{
			return GetStatusAt(0);
		}

		internal void RemoveStatusAt(int index)		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Status", index);
		}

		/// <summary>
		/// Removes only the first Status child, with no loop.
		/// </summary>
		internal void RemoveStatus()		{
			RemoveStatusAt(0);
		}


		/// <summary>
		/// Inserts among Status siblings at the given index.
		/// </summary>
		internal void InsertStatusAt(CodedDescriptionType newValue, int index)		{
			InsertDomElementAt("urn:astm-org:CCR", "Status", index, newValue);
		}

		/// <summary>
		/// Replaces the Status child at that index.
		/// </summary>
		internal void ReplaceStatusAt(CodedDescriptionType newValue, int index)		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Status", index, newValue);
		}

		#endregion ('Status', 'AddableElement', '0', '1')

		#region ('Source', 'AddableElement', '1', '-1')


		/// <summary>
		/// The only kind with both a minimum of one and no upper limit; the unlimited maximum is
		/// shown as int.MaxValue.
		/// </summary>
		internal static int SourceMinCount { get { return 1; } }

		internal static int SourceMaxCount { get { return int.MaxValue; } }

		/// <summary>
		/// Counted afresh on every read.
		/// </summary>
		internal int SourceCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source"); } }


		/// <summary>
		/// Lets callers enumerate the Source children as SourceType.
		/// </summary>
		internal SourceCollection MySources = new SourceCollection();

		/// <summary>
		/// Returns the first Source child wrapped as SourceType.
		/// </summary>
		internal SourceType Source { get { return GetSourceAt(0); } }


		/// <summary>
		/// Public within an internal class. It creates a detached Source element in the namespace.
		/// </summary>
		public SourceType NewSource()		{
			return new SourceType(domNode.OwnerDocument.CreateElement("Source", "urn:astm-org:CCR"));
		}


		/// <summary>
		/// Public, and appends the wrapper under the local name Source. Repeated calls keep adding,
		/// since there is no upper limit.
		/// </summary>
		public void AddSource(SourceType newValue)		{
			AppendDomElement("urn:astm-org:CCR", "Source", newValue);
		}

		internal class SourceCollection : System.Collections.IEnumerable
		{
            private ProcedureType parent;

			internal ProcedureType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{
				return GetEnumerator();
			}

			/// <summary>
			/// Returns a new enumerator over the Source children.
			/// </summary>
			internal SourceEnumerator GetEnumerator()			{
				return new SourceEnumerator(parent);
			}
		}

		internal class SourceEnumerator : System.Collections.IEnumerator
		{
			readonly private ProcedureType parent;
			private int nIndex;

			internal SourceEnumerator(ProcedureType par)			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() { nIndex = -1; }

			public bool MoveNext()
			{
				nIndex++;
				// With two Source children the walk yields indexes 0 and 1, then stops when the
				// index reaches 2.
				return	nIndex < parent.SourceCount;
			}

			/// <summary>
			/// Builds a new SourceType over the node at the current index on each read.
			/// </summary>
			internal SourceType Current { get { return parent.GetSourceAt(nIndex); } }

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}
		}

		internal static int GetSourceMinCount()		{
			return 1;
		}

		internal static int GetSourceMaxCount()		{
			return int.MaxValue;
		}

		internal int GetSourceCount()		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source");
		}

		internal bool HasSource()		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source");
		}

		/// <summary>
		/// Wraps the index-th Source child as SourceType.
		/// </summary>
		internal SourceType GetSourceAt(int index)		{
			return new SourceType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source", index));
		}

		internal System.Xml.XmlNode GetStartingSourceCursor()		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source");
		}

		/// <summary>
		/// Returns null after the last Source child, which ends a cursor loop.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedSourceCursor(System.Xml.XmlNode curNode)		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor; otherwise wraps the node.
		/// </summary>
		internal SourceType GetSourceValueAtCursor(System.Xml.XmlNode curNode)		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new SourceType(curNode);
		}

		internal SourceType GetSource()		{
			return GetSourceAt(0);
		}

		internal void RemoveSourceAt(int index)		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source", index);
		}

		/// <summary>
		/// Removes every Source child by deleting index 0 until HasSource is false. SourceMinCount
		/// is not consulted, so the element can be left with no Source at all.
		/// </summary>
		internal void RemoveSource()		{
			while (HasSource()) {
				RemoveSourceAt(0);
			}
		}


		/// <summary>
		/// Inserts among Source siblings at the given index.
		/// </summary>
		internal void InsertSourceAt(SourceType newValue, int index)		{
			InsertDomElementAt("urn:astm-org:CCR", "Source", index, newValue);
		}

		/// <summary>
		/// Replaces the Source child at that index.
		/// </summary>
		internal void ReplaceSourceAt(SourceType newValue, int index)		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Source", index, newValue);
		}

		#endregion ('Source', 'AddableElement', '1', '-1')

		#region ('InternalCCRLink', 'AddableElement', '0', '-1')


		/// <summary>
		/// Zero up to unbounded, shown as int.MaxValue.
		/// </summary>
		internal static int InternalCCRLinkMinCount { get { return 0; } }

		internal static int InternalCCRLinkMaxCount { get { return int.MaxValue; } }

		/// <summary>
		/// Counted from the DOM each time it is read.
		/// </summary>
		internal int InternalCCRLinkCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink"); } }


		/// <summary>
		/// Lets callers enumerate the InternalCCRLink children as InternalCCRLinkType.
		/// </summary>
		internal InternalCCRLinkCollection MyInternalCCRLinks = new InternalCCRLinkCollection();

		/// <summary>
		/// Returns the first InternalCCRLink child as InternalCCRLinkType.
		/// </summary>
		internal InternalCCRLinkType InternalCCRLink { get { return GetInternalCCRLinkAt(0); } }

		internal class InternalCCRLinkCollection : System.Collections.IEnumerable
		{
            private ProcedureType parent;

			internal ProcedureType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{
				return GetEnumerator();
			}

			/// <summary>
			/// Returns a new enumerator over the InternalCCRLink children.
			/// </summary>
			internal InternalCCRLinkEnumerator GetEnumerator()			{
				return new InternalCCRLinkEnumerator(parent);
			}
		}

		internal class InternalCCRLinkEnumerator : System.Collections.IEnumerator
		{
			readonly private ProcedureType parent;
			private int nIndex;

			internal InternalCCRLinkEnumerator(ProcedureType par)			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() { nIndex = -1; }

			public bool MoveNext()
			{
				nIndex++;
				// Follows the live InternalCCRLink count on every step.
				return	nIndex < parent.InternalCCRLinkCount;
			}

			/// <summary>
			/// Builds a new InternalCCRLinkType over the node at the current index on each read.
			/// </summary>
			internal InternalCCRLinkType Current { get { return parent.GetInternalCCRLinkAt(nIndex); } }

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}
		}

		internal static int GetInternalCCRLinkMinCount()		{
			return 0;
		}

		internal static int GetInternalCCRLinkMaxCount()		{
			return int.MaxValue;
		}

		internal int GetInternalCCRLinkCount()		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
		}

		internal bool HasInternalCCRLink()		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
		}

		/// <summary>
		/// Creates a detached InternalCCRLink element; it must be added or inserted before it
		/// counts.
		/// </summary>
		internal InternalCCRLinkType NewInternalCCRLink()		{
			return new InternalCCRLinkType(domNode.OwnerDocument.CreateElement("InternalCCRLink", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Wraps the index-th InternalCCRLink child.
		/// </summary>
		internal InternalCCRLinkType GetInternalCCRLinkAt(int index)		{
			return new InternalCCRLinkType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", index));
		}

		internal System.Xml.XmlNode GetStartingInternalCCRLinkCursor()		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
		}

		internal System.Xml.XmlNode GetAdvancedInternalCCRLinkCursor(System.Xml.XmlNode curNode)		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor; otherwise wraps the node.
		/// </summary>
		internal InternalCCRLinkType GetInternalCCRLinkValueAtCursor(System.Xml.XmlNode curNode)		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new InternalCCRLinkType(curNode);
		}

		internal InternalCCRLinkType GetInternalCCRLink()		{
			return GetInternalCCRLinkAt(0);
		}

		internal void RemoveInternalCCRLinkAt(int index)		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", index);
		}

		/// <summary>
		/// Clears every InternalCCRLink by removing index 0 until none is left; with four links
		/// this takes four removals.
		/// </summary>
		internal void RemoveInternalCCRLink()		{
			while (HasInternalCCRLink()) {
				RemoveInternalCCRLinkAt(0);
			}
		}

		/// <summary>
		/// Appends the wrapper under the local name InternalCCRLink.
		/// </summary>
		internal void AddInternalCCRLink(InternalCCRLinkType newValue)		{
			AppendDomElement("urn:astm-org:CCR", "InternalCCRLink", newValue);
		}

		/// <summary>
		/// Inserts among InternalCCRLink siblings at the given index.
		/// </summary>
		internal void InsertInternalCCRLinkAt(InternalCCRLinkType newValue, int index)		{
			InsertDomElementAt("urn:astm-org:CCR", "InternalCCRLink", index, newValue);
		}

		/// <summary>
		/// Replaces the InternalCCRLink child at that index.
		/// </summary>
		internal void ReplaceInternalCCRLinkAt(InternalCCRLinkType newValue, int index)		{
			ReplaceDomElementAt("urn:astm-org:CCR", "InternalCCRLink", index, newValue);
		}

		#endregion ('InternalCCRLink', 'AddableElement', '0', '-1')

		#region ('ReferenceID', 'TextElement', '0', '-1')


		/// <summary>
		/// A text kind with no upper limit; values are stored as element text, not as wrappers.
		/// </summary>
		internal static int ReferenceIDMinCount { get { return 0; } }

		internal static int ReferenceIDMaxCount { get { return int.MaxValue; } }

		/// <summary>
		/// Counted afresh on every read.
		/// </summary>
		internal int ReferenceIDCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID"); } }


		/// <summary>
		/// Lets callers enumerate the ReferenceID values as SchemaString.
		/// </summary>
		internal ReferenceIDCollection MyReferenceIDs = new ReferenceIDCollection();

		/// <summary>
		/// Returns the text of the first ReferenceID child.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString ReferenceID { get { return GetReferenceIDAt(0); } }

		internal class ReferenceIDCollection : System.Collections.IEnumerable
		{
            private ProcedureType parent;

			internal ProcedureType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{
				return GetEnumerator();
			}

			/// <summary>
			/// Returns a new enumerator over the ReferenceID values.
			/// </summary>
			internal ReferenceIDEnumerator GetEnumerator()			{
				return new ReferenceIDEnumerator(parent);
			}
		}

		internal class ReferenceIDEnumerator : System.Collections.IEnumerator
		{
			readonly private ProcedureType parent;
			private int nIndex;

            internal ReferenceIDEnumerator(ProcedureType par)			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() { nIndex = -1; }

			public bool MoveNext()
			{
				nIndex++;
				// Ends when the index reaches the live ReferenceID count.
				return	nIndex < parent.ReferenceIDCount;
			}

			/// <summary>
			/// Reads the value at the current index on each access through GetReferenceIDAt.
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current { get { return parent.GetReferenceIDAt(nIndex); } }

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}
		}

		internal static int GetReferenceIDMinCount()		{
			return 0;
		}

		internal static int GetReferenceIDMaxCount()		{
			return int.MaxValue;
		}

		internal int GetReferenceIDCount()		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}

		internal bool HasReferenceID()		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}

		/// <summary>
		/// Returns a default SchemaString that is not attached to anything; it is stored only once
		/// passed to AddReferenceID.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewReferenceID()		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}

		/// <summary>
		/// Wraps the GetDomNodeValue of the index-th ReferenceID child in a new SchemaString.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetReferenceIDAt(int index)		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index)));
		}

		internal System.Xml.XmlNode GetStartingReferenceIDCursor()		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}

		internal System.Xml.XmlNode GetAdvancedReferenceIDCursor(System.Xml.XmlNode curNode)		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor and otherwise reads InnerText,
		/// unlike the GetDomNodeValue path used by GetReferenceIDAt.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetReferenceIDValueAtCursor(System.Xml.XmlNode curNode)		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetReferenceID()		{
			return GetReferenceIDAt(0);
		}

		internal void RemoveReferenceIDAt(int index)		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index);
		}

		/// <summary>
		/// Removes all ReferenceID children by deleting index 0 until HasReferenceID is false.
		/// </summary>
		internal void RemoveReferenceID()		{
			while (HasReferenceID()) {
				RemoveReferenceIDAt(0);
			}
		}

		/// <summary>
		/// Appends nothing when the value IsNull, and raises no error.
		/// </summary>
		internal void AddReferenceID(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)		{
			if (!newValue.IsNull()) AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", newValue.ToString());
		}

		/// <summary>
		/// Skips null values in the same way; the index is among ReferenceID siblings.
		/// </summary>
		internal void InsertReferenceIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)		{
			if (!newValue.IsNull()) InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString());
		}

		/// <summary>
		/// Makes no IsNull check, so whatever newValue.ToString() returns becomes the element text.
		/// </summary>
		internal void ReplaceReferenceIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString());
		}

		#endregion ('ReferenceID', 'TextElement', '0', '-1')

		#region ('CommentID', 'TextElement', '0', '-1')


		/// <summary>
		/// A text kind with no upper limit, handled the same way as ReferenceID.
		/// </summary>
		internal static int CommentIDMinCount { get { return 0; } }

		internal static int CommentIDMaxCount { get { return int.MaxValue; } }

		/// <summary>
		/// Counted from the DOM each time it is read.
		/// </summary>
		internal int CommentIDCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID"); } }


		/// <summary>
		/// Lets callers enumerate the CommentID values as SchemaString.
		/// </summary>
		internal CommentIDCollection MyCommentIDs = new CommentIDCollection();

		/// <summary>
		/// Returns the text of the first CommentID child.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString CommentID { get { return GetCommentIDAt(0); } }

		internal class CommentIDCollection : System.Collections.IEnumerable
		{
            private ProcedureType parent;

			internal ProcedureType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{
				return GetEnumerator();
			}

			/// <summary>
			/// Returns a new enumerator over the CommentID values.
			/// </summary>
			internal CommentIDEnumerator GetEnumerator()			{
				return new CommentIDEnumerator(parent);
			}
		}

		internal class CommentIDEnumerator : System.Collections.IEnumerator
		{
			readonly private ProcedureType parent;
			private int nIndex;

            internal CommentIDEnumerator(ProcedureType par)			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() { nIndex = -1; }

			public bool MoveNext()
			{
				nIndex++;
				// Re-reads the CommentID count on every step.
				return	nIndex < parent.CommentIDCount;
			}

			/// <summary>
			/// Reads the value at the current index on each access through GetCommentIDAt.
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current { get { return parent.GetCommentIDAt(nIndex); } }

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}
		}

		internal static int GetCommentIDMinCount()		{
			return 0;
		}

		internal static int GetCommentIDMaxCount()		{
			return int.MaxValue;
		}

		internal int GetCommentIDCount()		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}

		internal bool HasCommentID()		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}

		/// <summary>
		/// Returns a default SchemaString that is not attached to anything; it is stored only
		/// through AddCommentID or InsertCommentIDAt.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewCommentID()		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}

		/// <summary>
		/// Wraps the GetDomNodeValue of the index-th CommentID child.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCommentIDAt(int index)		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", index)));
		}

		internal System.Xml.XmlNode GetStartingCommentIDCursor()		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}

		internal System.Xml.XmlNode GetAdvancedCommentIDCursor(System.Xml.XmlNode curNode)		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor; otherwise reads the node's
		/// InnerText.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCommentIDValueAtCursor(System.Xml.XmlNode curNode)		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCommentID()		{
			return GetCommentIDAt(0);
		}

		internal void RemoveCommentIDAt(int index)		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", index);
		}

		/// <summary>
		/// Removes every CommentID by deleting index 0 until none is left.
		/// </summary>
		internal void RemoveCommentID()		{
			while (HasCommentID()) {
				RemoveCommentIDAt(0);
			}
		}

		/// <summary>
		/// Ignores values for which IsNull is true.
		/// </summary>
		internal void AddCommentID(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)		{
			if (!newValue.IsNull()) AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", newValue.ToString());
		}

		/// <summary>
		/// Also ignores null values; the index is among CommentID siblings.
		/// </summary>
		internal void InsertCommentIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)		{
			if (!newValue.IsNull()) InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString());
		}

		/// <summary>
		/// Writes newValue.ToString() with no IsNull check.
		/// </summary>
		internal void ReplaceCommentIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString());
		}

		#endregion ('CommentID', 'TextElement', '0', '-1')

		#region ('Signature', 'AddableElement', '0', '-1')


		/// <summary>
		/// Zero up to unbounded Signature children.
		/// </summary>
		internal static int SignatureMinCount { get { return 0; } }

		internal static int SignatureMaxCount { get { return int.MaxValue; } }

		/// <summary>
		/// Counted afresh on every read.
		/// </summary>
		internal int SignatureCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature"); } }


		/// <summary>
		/// Lets callers enumerate the Signature children as SignatureType2.
		/// </summary>
		internal SignatureCollection MySignatures = new SignatureCollection();

		/// <summary>
		/// Returns the first Signature child wrapped as SignatureType2.
		/// </summary>
		internal SignatureType2 Signature { get { return GetSignatureAt(0); } }

		internal class SignatureCollection : System.Collections.IEnumerable
		{
            private ProcedureType parent;

			internal ProcedureType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{
				return GetEnumerator();
			}

			/// <summary>
			/// Returns a new enumerator over the Signature children.
			/// </summary>
			internal SignatureEnumerator GetEnumerator()			{
				return new SignatureEnumerator(parent);
			}
		}

		internal class SignatureEnumerator : System.Collections.IEnumerator
		{
			readonly private ProcedureType parent;
			private int nIndex;

			internal SignatureEnumerator(ProcedureType par)			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() { nIndex = -1; }

			public bool MoveNext()
			{
				nIndex++;
				// Follows the live Signature count on every step.
				return	nIndex < parent.SignatureCount;
			}

			/// <summary>
			/// Builds a new SignatureType2 over the node at the current index on each read.
			/// </summary>
			internal SignatureType2 Current { get { return parent.GetSignatureAt(nIndex); } }

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}
		}

		internal static int GetSignatureMinCount()		{
			return 0;
		}

		internal static int GetSignatureMaxCount()		{
			return int.MaxValue;
		}

		internal int GetSignatureCount()		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature");
		}

		internal bool HasSignature()		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature");
		}

		/// <summary>
		/// Creates a detached Signature element in the namespace.
		/// </summary>
		internal SignatureType2 NewSignature()		{
			return new SignatureType2(domNode.OwnerDocument.CreateElement("Signature", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Wraps the index-th Signature child as SignatureType2.
		/// </summary>
		internal SignatureType2 GetSignatureAt(int index)		{
			return new SignatureType2(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature", index));
		}

		internal System.Xml.XmlNode GetStartingSignatureCursor()		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature");
		}

		internal System.Xml.XmlNode GetAdvancedSignatureCursor(System.Xml.XmlNode curNode)		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor; otherwise wraps the node.
		/// </summary>
		internal SignatureType2 GetSignatureValueAtCursor(System.Xml.XmlNode curNode)		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new SignatureType2(curNode);
		}

		internal SignatureType2 GetSignature()		{
			return GetSignatureAt(0);
		}

		internal void RemoveSignatureAt(int index)		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature", index);
		}

		/// <summary>
		/// Removes every Signature by deleting index 0 until HasSignature is false.
		/// </summary>
		internal void RemoveSignature()		{
			while (HasSignature()) {
				RemoveSignatureAt(0);
			}
		}

		/// <summary>
		/// Appends the wrapper under the local name Signature.
		/// </summary>
		internal void AddSignature(SignatureType2 newValue)		{
			AppendDomElement("urn:astm-org:CCR", "Signature", newValue);
		}

		/// <summary>
		/// Inserts among Signature siblings at the given index.
		/// </summary>
		internal void InsertSignatureAt(SignatureType2 newValue, int index)		{
			InsertDomElementAt("urn:astm-org:CCR", "Signature", index, newValue);
		}

		/// <summary>
		/// Replaces the Signature child at that index.
		/// </summary>
		internal void ReplaceSignatureAt(SignatureType2 newValue, int index)		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Signature", index, newValue);
		}

		#endregion ('Signature', 'AddableElement', '0', '-1')

		#region ('Locations', 'AddableElement', '0', '1')


		/// <summary>
		/// Zero or one Locations children.
		/// </summary>
		internal static int LocationsMinCount { get { return 0; } }

		internal static int LocationsMaxCount { get { return 1; } }

		/// <summary>
		/// Counted from the DOM each time it is read.
		/// </summary>
		internal int LocationsCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Locations"); } }


		/// <summary>
		/// Lets callers enumerate the Locations children as LocationsType.
		/// </summary>
		internal LocationsCollection MyLocationss = new LocationsCollection();

		/// <summary>
		/// Returns the first Locations child as LocationsType.
		/// </summary>
		internal LocationsType Locations { get { return GetLocationsAt(0); } }

		internal class LocationsCollection : System.Collections.IEnumerable
		{
            private ProcedureType parent;

			internal ProcedureType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{
				return GetEnumerator();
			}

			/// <summary>
			/// Returns a new enumerator over the Locations children.
			/// </summary>
			internal LocationsEnumerator GetEnumerator()			{
				return new LocationsEnumerator(parent);
			}
		}

		internal class LocationsEnumerator : System.Collections.IEnumerator
		{
			readonly private ProcedureType parent;
			private int nIndex;

			internal LocationsEnumerator(ProcedureType par)			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() { nIndex = -1; }

			public bool MoveNext()
			{
				nIndex++;
				// Ends when the index reaches the live Locations count.
				return	nIndex < parent.LocationsCount;
			}

			/// <summary>
			/// Builds a new LocationsType over the node at the current index on each read.
			/// </summary>
			internal LocationsType Current { get { return parent.GetLocationsAt(nIndex); } }

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}
		}

		internal static int GetLocationsMinCount()		{
			return 0;
		}

		internal static int GetLocationsMaxCount()		{
			return 1;
		}

		internal int GetLocationsCount()		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Locations");
		}

		internal bool HasLocations()		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Locations");
		}

		/// <summary>
		/// Creates a detached Locations element; AddLocations or InsertLocationsAt puts it into the
		/// tree.
		/// </summary>
		internal LocationsType NewLocations()		{
			return new LocationsType(domNode.OwnerDocument.CreateElement("Locations", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Wraps the index-th Locations child.
		/// </summary>
		internal LocationsType GetLocationsAt(int index)		{
			return new LocationsType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Locations", index));
		}

		internal System.Xml.XmlNode GetStartingLocationsCursor()		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Locations");
		}

		internal System.Xml.XmlNode GetAdvancedLocationsCursor(System.Xml.XmlNode curNode)		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Locations", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor; otherwise wraps the node.
		/// </summary>
		internal LocationsType GetLocationsValueAtCursor(System.Xml.XmlNode curNode)		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new LocationsType(curNode);
		}

		internal LocationsType GetLocations()		{
			return GetLocationsAt(0);
		}

		internal void RemoveLocationsAt(int index)		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Locations", index);
		}

		/// <summary>
		/// Removes only the first Locations child.
		/// </summary>
		internal void RemoveLocations()		{
			RemoveLocationsAt(0);
		}

		/// <summary>
		/// Appends even when a Locations child is already present; LocationsMaxCount is not
		/// checked.
		/// </summary>
		internal void AddLocations(LocationsType newValue)		{
			AppendDomElement("urn:astm-org:CCR", "Locations", newValue);
		}

		/// <summary>
		/// Inserts among Locations siblings at the given index.
		/// </summary>
		internal void InsertLocationsAt(LocationsType newValue, int index)		{
			InsertDomElementAt("urn:astm-org:CCR", "Locations", index, newValue);
		}

		/// <summary>
		/// Replaces the Locations child at that index.
		/// </summary>
		internal void ReplaceLocationsAt(LocationsType newValue, int index)		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Locations", index, newValue);
		}

		#endregion ('Locations', 'AddableElement', '0', '1')

		#region ('Practitioners', 'AddableElement', '0', '1')


		/// <summary>
		/// Zero or one Practitioners children.
		/// </summary>
		internal static int PractitionersMinCount { get { return 0; } }

		internal static int PractitionersMaxCount { get { return 1; } }

		/// <summary>
		/// Counted afresh on every read.
		/// </summary>
		internal int PractitionersCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Practitioners"); } }


		/// <summary>
		/// Lets callers enumerate the Practitioners children as PractitionersType.
		/// </summary>
		internal PractitionersCollection MyPractitionerss = new PractitionersCollection();

		/// <summary>
		/// Returns the first Practitioners child as PractitionersType.
		/// </summary>
		internal PractitionersType Practitioners { get { return GetPractitionersAt(0); } }

		internal class PractitionersCollection : System.Collections.IEnumerable
		{
            private ProcedureType parent;

			internal ProcedureType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{
				return GetEnumerator();
			}

			/// <summary>
			/// Returns a new enumerator over the Practitioners children.
			/// </summary>
			internal PractitionersEnumerator GetEnumerator()			{
				return new PractitionersEnumerator(parent);
			}
		}

		internal class PractitionersEnumerator : System.Collections.IEnumerator
		{
			readonly private ProcedureType parent;
			private int nIndex;

			internal PractitionersEnumerator(ProcedureType par)			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() { nIndex = -1; }

			public bool MoveNext()
			{
				nIndex++;
				// Follows the live Practitioners count on every step.
				return	nIndex < parent.PractitionersCount;
			}

			/// <summary>
			/// Builds a new PractitionersType over the node at the current index on each read.
			/// </summary>
			internal PractitionersType Current { get { return parent.GetPractitionersAt(nIndex); } }

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}
		}

		internal static int GetPractitionersMinCount()		{
			return 0;
		}

		internal static int GetPractitionersMaxCount()		{
			return 1;
		}

		internal int GetPractitionersCount()		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Practitioners");
		}

		internal bool HasPractitioners()		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Practitioners");
		}

		/// <summary>
		/// Creates a detached Practitioners element in the namespace.
		/// </summary>
		internal PractitionersType NewPractitioners()		{
			return new PractitionersType(domNode.OwnerDocument.CreateElement("Practitioners", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Wraps the index-th Practitioners child.
		/// </summary>
		internal PractitionersType GetPractitionersAt(int index)		{
			return new PractitionersType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Practitioners", index));
		}

		internal System.Xml.XmlNode GetStartingPractitionersCursor()		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Practitioners");
		}

		internal System.Xml.XmlNode GetAdvancedPractitionersCursor(System.Xml.XmlNode curNode)		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Practitioners", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor; otherwise wraps the node.
		/// </summary>
		internal PractitionersType GetPractitionersValueAtCursor(System.Xml.XmlNode curNode)		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new PractitionersType(curNode);
		}

		internal PractitionersType GetPractitioners()		{
			return GetPractitionersAt(0);
		}

		internal void RemovePractitionersAt(int index)		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Practitioners", index);
		}

		/// <summary>
		/// Removes only the first Practitioners child.
		/// </summary>
		internal void RemovePractitioners()		{
			RemovePractitionersAt(0);
		}

		/// <summary>
		/// Appends without consulting PractitionersMaxCount.
		/// </summary>
		internal void AddPractitioners(PractitionersType newValue)		{
			AppendDomElement("urn:astm-org:CCR", "Practitioners", newValue);
		}

		/// <summary>
		/// Inserts among Practitioners siblings at the given index.
		/// </summary>
		internal void InsertPractitionersAt(PractitionersType newValue, int index)		{
			InsertDomElementAt("urn:astm-org:CCR", "Practitioners", index, newValue);
		}

		/// <summary>
		/// Replaces the Practitioners child at that index.
		/// </summary>
		internal void ReplacePractitionersAt(PractitionersType newValue, int index)		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Practitioners", index, newValue);
		}

		#endregion ('Practitioners', 'AddableElement', '0', '1')

		#region ('Frequency', 'AddableElement', '0', '-1')


		/// <summary>
		/// Zero up to unbounded Frequency children.
		/// </summary>
		internal static int FrequencyMinCount { get { return 0; } }

		internal static int FrequencyMaxCount { get { return int.MaxValue; } }

		/// <summary>
		/// Counted from the DOM each time it is read.
		/// </summary>
		internal int FrequencyCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Frequency"); } }


		/// <summary>
		/// Lets callers enumerate the Frequency children as FrequencyType.
		/// </summary>
		internal FrequencyCollection MyFrequencys = new FrequencyCollection();

		/// <summary>
		/// Returns the first Frequency child as FrequencyType.
		/// </summary>
		internal FrequencyType Frequency { get { return GetFrequencyAt(0); } }

		internal class FrequencyCollection : System.Collections.IEnumerable
		{
            private ProcedureType parent;

			internal ProcedureType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{
				return GetEnumerator();
			}

			/// <summary>
			/// Returns a new enumerator over the Frequency children.
			/// </summary>
			internal FrequencyEnumerator GetEnumerator()			{
				return new FrequencyEnumerator(parent);
			}
		}

		internal class FrequencyEnumerator : System.Collections.IEnumerator
		{
			readonly private ProcedureType parent;
			private int nIndex;

			internal FrequencyEnumerator(ProcedureType par)			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() { nIndex = -1; }

			public bool MoveNext()
			{
				nIndex++;
				// Ends when the index reaches the live Frequency count.
				return	nIndex < parent.FrequencyCount;
			}

			/// <summary>
			/// Builds a new FrequencyType over the node at the current index on each read.
			/// </summary>
			internal FrequencyType Current { get { return parent.GetFrequencyAt(nIndex); } }

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}
		}

		internal static int GetFrequencyMinCount()		{
			return 0;
		}

		internal static int GetFrequencyMaxCount()		{
			return int.MaxValue;
		}

		internal int GetFrequencyCount()		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Frequency");
		}

		internal bool HasFrequency()		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Frequency");
		}

		/// <summary>
		/// Creates a detached Frequency element.
		/// </summary>
		internal FrequencyType NewFrequency()		{
			return new FrequencyType(domNode.OwnerDocument.CreateElement("Frequency", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Wraps the index-th Frequency child.
		/// </summary>
		internal FrequencyType GetFrequencyAt(int index)		{
			return new FrequencyType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Frequency", index));
		}

		internal System.Xml.XmlNode GetStartingFrequencyCursor()		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Frequency");
		}

		internal System.Xml.XmlNode GetAdvancedFrequencyCursor(System.Xml.XmlNode curNode)		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Frequency", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor; otherwise wraps the node.
		/// </summary>
		internal FrequencyType GetFrequencyValueAtCursor(System.Xml.XmlNode curNode)		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new FrequencyType(curNode);
		}

		internal FrequencyType GetFrequency()		{
			return GetFrequencyAt(0);
		}

		internal void RemoveFrequencyAt(int index)		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Frequency", index);
		}

		/// <summary>
		/// Removes every Frequency by deleting index 0 until HasFrequency is false.
		/// </summary>
		internal void RemoveFrequency()		{
			while (HasFrequency()) {
				RemoveFrequencyAt(0);
			}
		}

		/// <summary>
		/// Appends the wrapper under the local name Frequency.
		/// </summary>
		internal void AddFrequency(FrequencyType newValue)		{
			AppendDomElement("urn:astm-org:CCR", "Frequency", newValue);
		}

		/// <summary>
		/// Inserts among Frequency siblings at the given index.
		/// </summary>
		internal void InsertFrequencyAt(FrequencyType newValue, int index)		{
			InsertDomElementAt("urn:astm-org:CCR", "Frequency", index, newValue);
		}

		/// <summary>
		/// Replaces the Frequency child at that index.
		/// </summary>
		internal void ReplaceFrequencyAt(FrequencyType newValue, int index)		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Frequency", index, newValue);
		}

		#endregion ('Frequency', 'AddableElement', '0', '-1')

		#region ('Interval', 'AddableElement', '0', '-1')


		/// <summary>
		/// Zero up to unbounded Interval children.
		/// </summary>
		internal static int IntervalMinCount { get { return 0; } }

		internal static int IntervalMaxCount { get { return int.MaxValue; } }

		/// <summary>
		/// Counted afresh on every read.
		/// </summary>
		internal int IntervalCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Interval"); } }


		/// <summary>
		/// Lets callers enumerate the Interval children as IntervalType.
		/// </summary>
		internal IntervalCollection MyIntervals = new IntervalCollection();

		/// <summary>
		/// Returns the first Interval child as IntervalType.
		/// </summary>
		internal IntervalType Interval { get { return GetIntervalAt(0); } }

		internal class IntervalCollection : System.Collections.IEnumerable
		{
            private ProcedureType parent;

			internal ProcedureType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{
				return GetEnumerator();
			}

			/// <summary>
			/// Returns a new enumerator over the Interval children.
			/// </summary>
			internal IntervalEnumerator GetEnumerator()			{
				return new IntervalEnumerator(parent);
			}
		}

		internal class IntervalEnumerator : System.Collections.IEnumerator
		{
			readonly private ProcedureType parent;
			private int nIndex;

			internal IntervalEnumerator(ProcedureType par)			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() { nIndex = -1; }

			public bool MoveNext()
			{
				nIndex++;
				// Follows the live Interval count on every step.
				return	nIndex < parent.IntervalCount;
			}

			/// <summary>
			/// Builds a new IntervalType over the node at the current index on each read.
			/// </summary>
			internal IntervalType Current { get { return parent.GetIntervalAt(nIndex); } }

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}
		}

		internal static int GetIntervalMinCount()		{
			return 0;
		}

		internal static int GetIntervalMaxCount()		{
			return int.MaxValue;
		}

		internal int GetIntervalCount()		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Interval");
		}

		internal bool HasInterval()		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Interval");
		}

		/// <summary>
		/// Creates a detached Interval element.
		/// </summary>
		internal IntervalType NewInterval()		{
			return new IntervalType(domNode.OwnerDocument.CreateElement("Interval", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Wraps the index-th Interval child.
		/// </summary>
		internal IntervalType GetIntervalAt(int index)		{
			return new IntervalType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Interval", index));
		}

		internal System.Xml.XmlNode GetStartingIntervalCursor()		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Interval");
		}

		internal System.Xml.XmlNode GetAdvancedIntervalCursor(System.Xml.XmlNode curNode)		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Interval", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor; otherwise wraps the node.
		/// </summary>
		internal IntervalType GetIntervalValueAtCursor(System.Xml.XmlNode curNode)		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new IntervalType(curNode);
		}

		internal IntervalType GetInterval()		{
			return GetIntervalAt(0);
		}

		internal void RemoveIntervalAt(int index)		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Interval", index);
		}

		/// <summary>
		/// Clears all Interval children one at a time from index 0.
		/// </summary>
		internal void RemoveInterval()		{
			while (HasInterval()) {
				RemoveIntervalAt(0);
			}
		}

		/// <summary>
		/// Appends the wrapper under the local name Interval.
		/// </summary>
		internal void AddInterval(IntervalType newValue)		{
			AppendDomElement("urn:astm-org:CCR", "Interval", newValue);
		}

		/// <summary>
		/// Inserts among Interval siblings at the given index.
		/// </summary>
		internal void InsertIntervalAt(IntervalType newValue, int index)		{
			InsertDomElementAt("urn:astm-org:CCR", "Interval", index, newValue);
		}

		/// <summary>
		/// Replaces the Interval child at that index.
		/// </summary>
		internal void ReplaceIntervalAt(IntervalType newValue, int index)		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Interval", index, newValue);
		}

		#endregion ('Interval', 'AddableElement', '0', '-1')

		#region ('Duration', 'AddableElement', '0', '-1')


		/// <summary>
		/// Zero up to unbounded Duration children.
		/// </summary>
		internal static int DurationMinCount { get { return 0; } }

		internal static int DurationMaxCount { get { return int.MaxValue; } }

		/// <summary>
		/// Counted from the DOM each time it is read.
		/// </summary>
		internal int DurationCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Duration"); } }


		/// <summary>
		/// Lets callers enumerate the Duration children as DurationType.
		/// </summary>
		internal DurationCollection MyDurations = new DurationCollection();

		/// <summary>
		/// Returns the first Duration child as DurationType.
		/// </summary>
		internal DurationType Duration { get { return GetDurationAt(0); } }

		internal class DurationCollection : System.Collections.IEnumerable
		{
            private ProcedureType parent;

			internal ProcedureType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{
				return GetEnumerator();
			}

			/// <summary>
			/// Returns a new enumerator over the Duration children.
			/// </summary>
			internal DurationEnumerator GetEnumerator()			{
				return new DurationEnumerator(parent);
			}
		}

		internal class DurationEnumerator : System.Collections.IEnumerator
		{
			readonly private ProcedureType parent;
			private int nIndex;

			internal DurationEnumerator(ProcedureType par)			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() { nIndex = -1; }

			public bool MoveNext()
			{
				nIndex++;
				// Ends when the index reaches the live Duration count.
				return	nIndex < parent.DurationCount;
			}

			/// <summary>
			/// Builds a new DurationType over the node at the current index on each read.
			/// </summary>
			internal DurationType Current { get { return parent.GetDurationAt(nIndex); } }

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}
		}

		internal static int GetDurationMinCount()		{
			return 0;
		}

		internal static int GetDurationMaxCount()		{
			return int.MaxValue;
		}

		internal int GetDurationCount()		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Duration");
		}

		internal bool HasDuration()		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Duration");
		}

		/// <summary>
		/// Creates a detached Duration element.
		/// </summary>
		internal DurationType NewDuration()		{
			return new DurationType(domNode.OwnerDocument.CreateElement("Duration", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Wraps the index-th Duration child.
		/// </summary>
		internal DurationType GetDurationAt(int index)		{
			return new DurationType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Duration", index));
		}

		internal System.Xml.XmlNode GetStartingDurationCursor()		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Duration");
		}

		internal System.Xml.XmlNode GetAdvancedDurationCursor(System.Xml.XmlNode curNode)		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Duration", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor; otherwise wraps the node.
		/// </summary>
		internal DurationType GetDurationValueAtCursor(System.Xml.XmlNode curNode)		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new DurationType(curNode);
		}

		internal DurationType GetDuration()		{
			return GetDurationAt(0);
		}

		internal void RemoveDurationAt(int index)		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Duration", index);
		}

		/// <summary>
		/// Removes every Duration by deleting index 0 until none is left.
		/// </summary>
		internal void RemoveDuration()		{
			while (HasDuration()) {
				RemoveDurationAt(0);
			}
		}

		/// <summary>
		/// Appends the wrapper under the local name Duration.
		/// </summary>
		internal void AddDuration(DurationType newValue)		{
			AppendDomElement("urn:astm-org:CCR", "Duration", newValue);
		}

		/// <summary>
		/// Inserts among Duration siblings at the given index.
		/// </summary>
		internal void InsertDurationAt(DurationType newValue, int index)		{
			InsertDomElementAt("urn:astm-org:CCR", "Duration", index, newValue);
		}

		/// <summary>
		/// Replaces the Duration child at that index.
		/// </summary>
		internal void ReplaceDurationAt(DurationType newValue, int index)		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Duration", index, newValue);
		}

		#endregion ('Duration', 'AddableElement', '0', '-1')

		#region ('Indications', 'AddableElement', '0', '-1')


		/// <summary>
		/// Zero up to unbounded Indications children.
		/// </summary>
		internal static int IndicationsMinCount { get { return 0; } }

		internal static int IndicationsMaxCount { get { return int.MaxValue; } }

		/// <summary>
		/// Counted afresh on every read.
		/// </summary>
		internal int IndicationsCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Indications"); } }


		/// <summary>
		/// Lets callers enumerate the Indications children as IndicationsType.
		/// </summary>
		internal IndicationsCollection MyIndicationss = new IndicationsCollection();

		/// <summary>
		/// Returns the first Indications child as IndicationsType.
		/// </summary>
		internal IndicationsType Indications { get { return GetIndicationsAt(0); } }

		internal class IndicationsCollection : System.Collections.IEnumerable
		{
            private ProcedureType parent;

			internal ProcedureType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{
				return GetEnumerator();
			}

			/// <summary>
			/// Returns a new enumerator over the Indications children.
			/// </summary>
			internal IndicationsEnumerator GetEnumerator()			{
				return new IndicationsEnumerator(parent);
			}
		}

		internal class IndicationsEnumerator : System.Collections.IEnumerator
		{
			readonly private ProcedureType parent;
			private int nIndex;

			internal IndicationsEnumerator(ProcedureType par)			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() { nIndex = -1; }

			public bool MoveNext()
			{
				nIndex++;
				// Follows the live Indications count on every step.
				return	nIndex < parent.IndicationsCount;
			}

			/// <summary>
			/// Builds a new IndicationsType over the node at the current index on each read.
			/// </summary>
			internal IndicationsType Current { get { return parent.GetIndicationsAt(nIndex); } }

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}
		}

		internal static int GetIndicationsMinCount()		{
			return 0;
		}

		internal static int GetIndicationsMaxCount()		{
			return int.MaxValue;
		}

		internal int GetIndicationsCount()		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Indications");
		}

		internal bool HasIndications()		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Indications");
		}

		/// <summary>
		/// Creates a detached Indications element.
		/// </summary>
		internal IndicationsType NewIndications()		{
			return new IndicationsType(domNode.OwnerDocument.CreateElement("Indications", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Wraps the index-th Indications child.
		/// </summary>
		internal IndicationsType GetIndicationsAt(int index)		{
			return new IndicationsType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Indications", index));
		}

		internal System.Xml.XmlNode GetStartingIndicationsCursor()		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Indications");
		}

		internal System.Xml.XmlNode GetAdvancedIndicationsCursor(System.Xml.XmlNode curNode)		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Indications", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor; otherwise wraps the node.
		/// </summary>
		internal IndicationsType GetIndicationsValueAtCursor(System.Xml.XmlNode curNode)		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new IndicationsType(curNode);
		}

		internal IndicationsType GetIndications()		{
			return GetIndicationsAt(0);
		}

		internal void RemoveIndicationsAt(int index)		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Indications", index);
		}

		/// <summary>
		/// Removes every Indications child by deleting index 0 repeatedly.
		/// </summary>
		internal void RemoveIndications()		{
			while (HasIndications()) {
				RemoveIndicationsAt(0);
			}
		}

		/// <summary>
		/// Appends the wrapper under the local name Indications.
		/// </summary>
		internal void AddIndications(IndicationsType newValue)		{
			AppendDomElement("urn:astm-org:CCR", "Indications", newValue);
		}

		/// <summary>
		/// Inserts among Indications siblings at the given index.
		/// </summary>
		internal void InsertIndicationsAt(IndicationsType newValue, int index)		{
			InsertDomElementAt("urn:astm-org:CCR", "Indications", index, newValue);
		}

		/// <summary>
		/// Replaces the Indications child at that index.
		/// </summary>
		internal void ReplaceIndicationsAt(IndicationsType newValue, int index)		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Indications", index, newValue);
		}

		#endregion ('Indications', 'AddableElement', '0', '-1')

		#region ('Instructions', 'AddableElement', '0', '1')


		/// <summary>
		/// Zero or one Instructions children.
		/// </summary>
		internal static int InstructionsMinCount { get { return 0; } }

		internal static int InstructionsMaxCount { get { return 1; } }

		/// <summary>
		/// Counted from the DOM each time it is read.
		/// </summary>
		internal int InstructionsCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Instructions"); } }


		/// <summary>
		/// Lets callers enumerate the Instructions children as InstructionsType.
		/// </summary>
		internal InstructionsCollection MyInstructionss = new InstructionsCollection();

		/// <summary>
		/// Returns the first Instructions child as InstructionsType.
		/// </summary>
		internal InstructionsType Instructions { get { return GetInstructionsAt(0); } }

		internal class InstructionsCollection : System.Collections.IEnumerable
		{
            private ProcedureType parent;

			internal ProcedureType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{
				return GetEnumerator();
			}

			/// <summary>
			/// Returns a new enumerator over the Instructions children.
			/// </summary>
			internal InstructionsEnumerator GetEnumerator()			{
				return new InstructionsEnumerator(parent);
			}
		}

		internal class InstructionsEnumerator : System.Collections.IEnumerator
		{
			readonly private ProcedureType parent;
			private int nIndex;

			internal InstructionsEnumerator(ProcedureType par)			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() { nIndex = -1; }

			public bool MoveNext()
			{
				nIndex++;
				// Ends when the index reaches the live Instructions count.
				return	nIndex < parent.InstructionsCount;
			}

			/// <summary>
			/// Builds a new InstructionsType over the node at the current index on each read.
			/// </summary>
			internal InstructionsType Current { get { return parent.GetInstructionsAt(nIndex); } }

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}
		}

		internal static int GetInstructionsMinCount()		{
			return 0;
		}

		internal static int GetInstructionsMaxCount()		{
			return 1;
		}

		internal int GetInstructionsCount()		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Instructions");
		}

		internal bool HasInstructions()		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Instructions");
		}

		/// <summary>
		/// Creates a detached Instructions element.
		/// </summary>
		internal InstructionsType NewInstructions()		{
			return new InstructionsType(domNode.OwnerDocument.CreateElement("Instructions", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Wraps the index-th Instructions child.
		/// </summary>
		internal InstructionsType GetInstructionsAt(int index)		{
			return new InstructionsType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Instructions", index));
		}

		internal System.Xml.XmlNode GetStartingInstructionsCursor()		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Instructions");
		}

		internal System.Xml.XmlNode GetAdvancedInstructionsCursor(System.Xml.XmlNode curNode)		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Instructions", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor; otherwise wraps the node.
		/// </summary>
		internal InstructionsType GetInstructionsValueAtCursor(System.Xml.XmlNode curNode)		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new InstructionsType(curNode);
		}

		internal InstructionsType GetInstructions()		{
			return GetInstructionsAt(0);
		}

		internal void RemoveInstructionsAt(int index)		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Instructions", index);
		}

		/// <summary>
		/// Removes only the first Instructions child.
		/// </summary>
		internal void RemoveInstructions()		{
			RemoveInstructionsAt(0);
		}

		/// <summary>
		/// Appends without consulting InstructionsMaxCount.
		/// </summary>
		internal void AddInstructions(InstructionsType newValue)		{
			AppendDomElement("urn:astm-org:CCR", "Instructions", newValue);
		}

		/// <summary>
		/// Inserts among Instructions siblings at the given index.
		/// </summary>
		internal void InsertInstructionsAt(InstructionsType newValue, int index)		{
			InsertDomElementAt("urn:astm-org:CCR", "Instructions", index, newValue);
		}

		/// <summary>
		/// Replaces the Instructions child at that index.
		/// </summary>
		internal void ReplaceInstructionsAt(InstructionsType newValue, int index)		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Instructions", index, newValue);
		}

		#endregion ('Instructions', 'AddableElement', '0', '1')

		#region ('Consent', 'AddableElement', '0', '1')


		/// <summary>
		/// Zero or one Consent children.
		/// </summary>
		internal static int ConsentMinCount { get { return 0; } }

		internal static int ConsentMaxCount { get { return 1; } }

		/// <summary>
		/// Counted afresh on every read.
		/// </summary>
		internal int ConsentCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Consent"); } }


		/// <summary>
		/// Lets callers enumerate the Consent children as CCRCodedDataObjectType.
		/// </summary>
		internal ConsentCollection MyConsents = new ConsentCollection();

		/// <summary>
		/// Returns the first Consent child wrapped as CCRCodedDataObjectType, the same type
		/// AdjustPrefix uses for it.
		/// </summary>
		internal CCRCodedDataObjectType Consent { get { return GetConsentAt(0); } }

		internal class ConsentCollection : System.Collections.IEnumerable
		{
            private ProcedureType parent;

			internal ProcedureType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{
				return GetEnumerator();
			}

			/// <summary>
			/// Returns a new enumerator over the Consent children.
			/// </summary>
			internal ConsentEnumerator GetEnumerator()			{
				return new ConsentEnumerator(parent);
			}
		}

		internal class ConsentEnumerator : System.Collections.IEnumerator
		{
			readonly private ProcedureType parent;
			private int nIndex;

			internal ConsentEnumerator(ProcedureType par)			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() { nIndex = -1; }

			public bool MoveNext()
			{
				nIndex++;
				// Follows the live Consent count on every step.
				return	nIndex < parent.ConsentCount;
			}

			/// <summary>
			/// Builds a new CCRCodedDataObjectType over the node at the current index on each read.
			/// </summary>
			internal CCRCodedDataObjectType Current { get { return parent.GetConsentAt(nIndex); } }

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}
		}

		internal static int GetConsentMinCount()		{
			return 0;
		}

		internal static int GetConsentMaxCount()		{
			return 1;
		}

		internal int GetConsentCount()		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Consent");
		}

		internal bool HasConsent()		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Consent");
		}

		/// <summary>
		/// Creates a detached element named Consent, but returns it through the
		/// CCRCodedDataObjectType wrapper.
		/// </summary>
		internal CCRCodedDataObjectType NewConsent()		{
			return new CCRCodedDataObjectType(domNode.OwnerDocument.CreateElement("Consent", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Wraps the index-th Consent child.
		/// </summary>
		internal CCRCodedDataObjectType GetConsentAt(int index)		{
			return new CCRCodedDataObjectType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Consent", index));
		}

		internal System.Xml.XmlNode GetStartingConsentCursor()		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Consent");
		}

		internal System.Xml.XmlNode GetAdvancedConsentCursor(System.Xml.XmlNode curNode)		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Consent", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor; otherwise wraps the node.
		/// </summary>
		internal CCRCodedDataObjectType GetConsentValueAtCursor(System.Xml.XmlNode curNode)		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new CCRCodedDataObjectType(curNode);
		}

		internal CCRCodedDataObjectType GetConsent()		{
			return GetConsentAt(0);
		}

		internal void RemoveConsentAt(int index)		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Consent", index);
		}

		/// <summary>
		/// Removes only the first Consent child.
		/// </summary>
		internal void RemoveConsent()		{
			RemoveConsentAt(0);
		}

		/// <summary>
		/// Appends without consulting ConsentMaxCount.
		/// </summary>
		internal void AddConsent(CCRCodedDataObjectType newValue)		{
			AppendDomElement("urn:astm-org:CCR", "Consent", newValue);
		}

		/// <summary>
		/// Inserts among Consent siblings at the given index.
		/// </summary>
		internal void InsertConsentAt(CCRCodedDataObjectType newValue, int index)		{
			InsertDomElementAt("urn:astm-org:CCR", "Consent", index, newValue);
		}

		/// <summary>
		/// Replaces the Consent child at that index.
		/// </summary>
		internal void ReplaceConsentAt(CCRCodedDataObjectType newValue, int index)		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Consent", index, newValue);
		}

		#endregion ('Consent', 'AddableElement', '0', '1')

		#region ('Substance', 'AddableElement', '0', '1')


		/// <summary>
		/// Zero or one Substance children, the last kind in the order used by AdjustPrefix and
		/// SetCollectionParents.
		/// </summary>
		internal static int SubstanceMinCount { get { return 0; } }

		internal static int SubstanceMaxCount { get { return 1; } }

		/// <summary>
		/// Counted from the DOM each time it is read.
		/// </summary>
		internal int SubstanceCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Substance"); } }


		/// <summary>
		/// Lets callers enumerate the Substance children as CodedDescriptionType.
		/// </summary>
		internal SubstanceCollection MySubstances = new SubstanceCollection();

		/// <summary>
		/// Returns the first Substance child wrapped as CodedDescriptionType.
		/// </summary>
		internal CodedDescriptionType Substance { get { return GetSubstanceAt(0); } }

		internal class SubstanceCollection : System.Collections.IEnumerable
		{
            private ProcedureType parent;

			internal ProcedureType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()			{
				return GetEnumerator();
			}

			/// <summary>
			/// Returns a new enumerator over the Substance children.
			/// </summary>
			internal SubstanceEnumerator GetEnumerator()			{
				return new SubstanceEnumerator(parent);
			}
		}

		internal class SubstanceEnumerator : System.Collections.IEnumerator
		{
			readonly private ProcedureType parent;
			private int nIndex;

			internal SubstanceEnumerator(ProcedureType par)			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() { nIndex = -1; }

			public bool MoveNext()
			{
				nIndex++;
				// Ends when the index reaches the live Substance count.
				return	nIndex < parent.SubstanceCount;
			}

			/// <summary>
			/// Builds a new CodedDescriptionType over the node at the current index on each read.
			/// </summary>
			internal CodedDescriptionType Current { get { return parent.GetSubstanceAt(nIndex); } }

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}
		}

		internal static int GetSubstanceMinCount()		{
			return 0;
		}

		internal static int GetSubstanceMaxCount()		{
			return 1;
		}

		internal int GetSubstanceCount()		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Substance");
		}

		internal bool HasSubstance()		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Substance");
		}

		/// <summary>
		/// Creates a detached Substance element; it joins the tree only through AddSubstance or
		/// InsertSubstanceAt.
		/// </summary>
		internal CodedDescriptionType NewSubstance()		{
			return new CodedDescriptionType(domNode.OwnerDocument.CreateElement("Substance", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Wraps the index-th Substance child.
		/// </summary>
		internal CodedDescriptionType GetSubstanceAt(int index)		{
			return new CodedDescriptionType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Substance", index));
		}

		internal System.Xml.XmlNode GetStartingSubstanceCursor()		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Substance");
		}

		internal System.Xml.XmlNode GetAdvancedSubstanceCursor(System.Xml.XmlNode curNode)		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Substance", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor; otherwise wraps the node.
		/// </summary>
		internal CodedDescriptionType GetSubstanceValueAtCursor(System.Xml.XmlNode curNode)		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new CodedDescriptionType(curNode);
		}

		internal CodedDescriptionType GetSubstance()		{
			return GetSubstanceAt(0);
		}

		internal void RemoveSubstanceAt(int index)		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Substance", index);
		}

		/// <summary>
		/// Removes only the first Substance child, with no loop.
		/// </summary>
		internal void RemoveSubstance()		{
			RemoveSubstanceAt(0);
		}

		/// <summary>
		/// Appends without consulting SubstanceMaxCount.
		/// </summary>
		internal void AddSubstance(CodedDescriptionType newValue)		{
			AppendDomElement("urn:astm-org:CCR", "Substance", newValue);
		}

		/// <summary>
		/// Inserts among Substance siblings at the given index.
		/// </summary>
		internal void InsertSubstanceAt(CodedDescriptionType newValue, int index)		{
			InsertDomElementAt("urn:astm-org:CCR", "Substance", index, newValue);
		}

		/// <summary>
		/// Replaces the Substance child at that index through ReplaceDomElementAt.
		/// </summary>
		internal void ReplaceSubstanceAt(CodedDescriptionType newValue, int index)		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Substance", index, newValue);
		}
		#endregion ('Substance', 'AddableElement', '0', '1')
	}
}

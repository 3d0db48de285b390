namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109 {
	#region using
	using System.Collections;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
	#endregion
	
	/// <summary>
	///  Defines an encounter for the individual. An encounter refers to an interaction (including, but not limited to, a hospitalization, an office visit, an episode of care, etc.) with a recognized healthcare entity that may, or may not, be face-to-face.
	/// </summary>
	/// <remarks>
	/// Significance: CCR REQUIRED
	/// </remarks>
	internal class EncountersType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node {
		/// <summary>
		/// Enumerating this collection reads the live DOM children, so it always reflects the
		/// current XML rather than a copy.
		/// </summary>
		internal EncounterCollection MyEncounters = new EncounterCollection();
	
		//---------------------
		// Constructors
		//---------------------
		/// <summary>
		/// Constructor to create an instance from an XML document object.
		/// </summary>
		/// <param name='doc'>
		/// XML document object from which to build the instance.
		/// </param>
		internal EncountersType(System.Xml.XmlDocument doc) : base(doc) {
			// Every constructor must link MyEncounters back to this instance; without it the
			// collection's enumerator would hold a null parent and fail on the first MoveNext.
			SetCollectionParents();
		}
		
		/// <summary>
		/// Constructor to create an instance from an XML node.
		/// </summary>
		/// <param name='node'>
		/// XML node to be the instance.
		/// </param>
		internal EncountersType(System.Xml.XmlNode node) : base(node) {
			SetCollectionParents();
		}
		
		/// <summary>
		/// Copy constructor.
		/// </summary>
		/// <param name='node'>
		/// Instance to be copied into this instance.
		/// </param>
		internal EncountersType(Node node) : base(node) {
			SetCollectionParents();
		}
		
		/// <summary>
		/// Constructor to create a new instance
		/// </summary>
		/// <param name='doc'>
		/// Document with which the instance should be associated
		/// </param>
		internal EncountersType(Document doc, string namespaceURI, string prefix, string name)
				: base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}
	
		//---------------------
		// Adjuster for prefix during round trip parsing
		//---------------------
		/// <summary>
		/// Recursively process the tree to adjust the prefix on the
		/// bound namespace as it was remaped during parsing.
		/// </summary>
		/// <remarks>
		/// This works around a System.Xml issue.
		/// </remarks>
		internal override void AdjustPrefix() {
			// Walks only direct Encounter children in the urn:astm-org:CCR namespace, fixing each
			// one's own prefix first and then recursing into its subtree through a fresh wrapper.
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Encounter"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Encounter", curNode)) {
				InternalAdjustPrefix(curNode, true);
				EncounterType tmp = new EncounterType(curNode);
				tmp.AdjustPrefix();
			}
		}
		
		private void SetCollectionParents() {
			MyEncounters.Parent = this;
		}
	
		//---------------------
		// Property: Encounter
		// Min Occurances: 1
		// Max Occurances: unbounded
		//---------------------
		/// <summary>
		/// Minimum number of Encounter occurances
		/// </summary>
		internal static int EncounterMinCount {
			get {
				// Schema minimum of one Encounter; none of the mutators here enforce it, so
				// RemoveEncounter can leave the section below this count.
				return 1;
			}
		}
		
		/// <summary>
		/// Maximum number of Encounter occurances
		/// </summary>
		internal static int EncounterMaxCount {
			get {
				// int.MaxValue stands for an unbounded maximum.
				return int.MaxValue;
			}
		}
		
		/// <summary>
		/// Number of occurances of Encounter in the instance
		/// </summary>
		internal int EncounterCount {
			get {
				// Counts only element children named Encounter in the CCR namespace; other
				// children or same-named elements in another namespace are not included.
				return DomChildCount (NodeType.Element, "urn:astm-org:CCR", "Encounter");
			}
		}
		
		/// <remarks>
		/// Jump to indexed accessor
		/// </remarks> <seealso cref="GetEncounterAt(int)" />
		internal EncounterType Encounter {
			get {
				// Returns the first Encounter only; the schema requires at least one, but an empty
				// section still reaches GetEncounterAt(0).
				return GetEncounterAt(0);
			}
		}
		
		/// <remarks>
		/// Jump to indexed accessor
		/// </remarks> <seealso cref="GetEncounterAt(int)" />
		internal static int GetEncounterMinCount() {
			return 1;
		}
		
		/// <remarks>
		/// Jump to indexed accessor
		/// </remarks> <seealso cref="GetEncounterAt(int)" />
		internal static int GetEncounterMaxCount() {
			return int.MaxValue;
		}
		
		/// <remarks>
		/// Jump to indexed accessor
		/// </remarks> <seealso cref="GetEncounterAt(int)" />
		internal int GetEncounterCount() {
			return DomChildCount (NodeType.Element, "urn:astm-org:CCR", "Encounter");;
		}
		
		internal bool HasEncounter() {
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Encounter");
		}
		
		internal EncounterType NewEncounter() {
			// The element is created in this document but not attached; it only becomes part of
			// the record once passed to AddEncounter, InsertEncounterAt or ReplaceEncounterAt.
			return new EncounterType(domNode.OwnerDocument.CreateElement("Encounter", "urn:astm-org:CCR"));
		}
		
		/// <summary>
		/// GetEncounterAt
		/// </summary>
		internal EncounterType GetEncounterAt(int index) {
			return new EncounterType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Encounter", index));
		}
		
		/// <remarks>
		/// Get a Cursor that can be used with GetAdvancedCursor and GetValueAtCursor to
		/// retrieve a value at a cursor position; GetAdvancedCursor can be called
		/// repeatedly to advance the position.
		/// </remarks> <seealso cref="GetEncounterAt(int)" />
		internal System.Xml.XmlNode GetStartingEncounterCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Encounter");
		}
		
		/// <remarks>
		/// Advance a cursor that is being used to retrieve a value. When the instance
		/// runs out of that kind of value, null is returned.
		/// </remarks> <seealso cref="GetEncounterAt(int)" />
		internal System.Xml.XmlNode GetAdvancedEncounterCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Encounter", curNode);
		}
		
		/// <remarks>
		/// Retrieve a value using a cursor
		/// </remarks> <seealso cref="GetEncounterAt(int)" />
		internal EncounterType GetEncounterValueAtCursor(System.Xml.XmlNode curNode) {
			// A cursor from GetAdvancedEncounterCursor becomes null after the last Encounter, so
			// reading past the end raises an XmlException here.
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			}
			
			return new EncounterType(curNode);
		}
		
		/// <remarks>
		/// Jump to indexed mutator
		/// </remarks> <seealso cref="GetEncounterAt(int)" />
		internal EncounterType GetEncounter() {
			return GetEncounterAt(0);
		}
		
		/// <remarks>
		/// RemoveEncounterAt
		/// </remarks> <seealso cref="GetEncounterAt(int)" />
		internal void RemoveEncounterAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Encounter", index);
		}
		
		/// <remarks>
		/// RemoveEncounter
		/// </remarks> <seealso cref="GetEncounterAt(int)" />
		internal void RemoveEncounter() {
			// Removes from the front until none remain, so the loop ends even though indexes shift
			// after each removal; on an empty section it does nothing.
			while (HasEncounter()) {
				RemoveEncounterAt(0);
			}
		}
		
		/// <remarks>
		/// AddEncounter
		/// </remarks> <seealso cref="GetEncounterAt(int)" />
		internal void AddEncounter(EncounterType newValue) {
			AppendDomElement("urn:astm-org:CCR", "Encounter", newValue);
		}
		
		/// <remarks>
		/// InsertEncounterAt
		/// </remarks> <seealso cref="GetEncounterAt(int)" />
		internal void InsertEncounterAt(EncounterType newValue, int index) {
			InsertDomElementAt("urn:astm-org:CCR", "Encounter", index, newValue);
		}
		
		/// <remarks>
		/// ReplaceEncounterAt
		/// </remarks> <seealso cref="GetEncounterAt(int)" />
		internal void ReplaceEncounterAt(EncounterType newValue, int index) {
			ReplaceDomElementAt("urn:astm-org:CCR", "Encounter", index, newValue);
		}
		internal class EncounterCollection : IEnumerable {
			private EncountersType parent;
			internal EncountersType Parent { set { parent = value; } }
			#region IEnumerable Members
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
	
			public EncounterEnumerator GetEnumerator() {
				// Each call creates a separate enumerator starting before the first entry, so
				// nested or repeated foreach loops do not share position.
				return new EncounterEnumerator(parent);
			}
			#endregion
		}
	
		internal class EncounterEnumerator : IEnumerator {
			private readonly EncountersType parent;
			private int nIndex;
	
			internal EncounterEnumerator(EncountersType par) {
				parent = par;
				// Starts before the first entry so that the first MoveNext lands on index 0.
				nIndex = -1;
			}
	
			public EncounterType Current {
				get {
					// Each access wraps the child at nIndex in a new EncounterType; reading
					// Current before MoveNext leaves nIndex at -1.
					return (parent.GetEncounterAt(nIndex));
				}
			}
	
			public void Reset() {
				nIndex = -1;
			}
	
			public bool MoveNext() {
				nIndex++;
				// Count is re-read from the DOM on every step, so adding or removing Encounter
				// children during a foreach changes how far the walk goes; nothing is snapshotted.
				return (nIndex < parent.EncounterCount);
			}
			#region IEnumerator Members
			object IEnumerator.Current {
				get {
					return (Current);
				}
			}
			#endregion
		}
	}
}

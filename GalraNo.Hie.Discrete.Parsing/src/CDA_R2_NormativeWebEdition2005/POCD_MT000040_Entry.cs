/*
 * Gives typed read and write access to one entry element of an XML clinical document in the HL7 v3
 * namespace: two attributes (nullFlavor, contextConductionInd) and ten kinds of child element,
 * from realmCode and templateId to the act, observation, procedure and similar clinical children.
 * Counts, lookups and edits all go straight to the underlying DOM through helpers inherited from
 * Node, so results reflect the XML as it stands at each call and this object keeps no copy of
 * child data. Each member kind has a nested collection and enumerator pair that walks the DOM by
 * position through this class's Count and GetXAt members. The constructors must point those
 * collections back at this instance before anyone enumerates them. AdjustPrefix walks the listed
 * attributes and child elements and recurses into a wrapper for each child element.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	/// <summary>
	/// Wraps one entry node. Its only instance state is the twelve collection objects; everything
	/// else is read from or written to the DOM on demand.
	/// </summary>
	internal class POCD_MT000040_Entry : Node
	{
		/// <summary>
		/// Enumerable view over the nullFlavor attribute. It stores only a back-reference to the
		/// owning entry. Each GetEnumerator call starts a fresh enumerator, so the collection can
		/// be looped over any number of times, including in nested loops.
		/// </summary>
		internal class nullFlavorCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Stays null until the owning entry's constructor assigns it through
			/// SetCollectionParents. Enumerating before that throws NullReferenceException when
			/// MoveNext reads the count.
			/// </summary>
			POCD_MT000040_Entry parent;
			internal POCD_MT000040_Entry Parent { set {parent = value;}}
    
			/// <summary>
			/// This strongly typed overload is the one foreach binds to inside the assembly, so
			/// loop variables come out as NullFlavor without a cast.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(this.parent);
			}
    
			/// <summary>
			/// Explicit interface form for code that only holds an IEnumerable. It returns the same
			/// enumerator as the typed overload.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Cursor by position rather than by node. MoveNext re-reads the attribute count from the
		/// DOM on every step, and Current fetches the value at the current index afresh on every
		/// read.
		/// </summary>
		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Entry parent;
			internal nullFlavorEnumerator(POCD_MT000040_Entry par)
			{
				this.parent = par;
				// -1 means before the first item, so Current is not meaningful until MoveNext has
				// run once.
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// With one nullFlavor attribute present: -1 to 0, and 0 &lt; 1 returns true; then 0 to
			/// 1, and 1 &lt; 1 returns false. The count is read live, so removing the attribute
			/// mid-loop ends the loop early.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}

			/// <summary>
			/// Each read builds a new NullFlavor from the attribute text, so reading Current twice
			/// gives two separately constructed values.
			/// </summary>
			internal NullFlavor Current
			{
				get
				{
					return(parent.GetnullFlavorAt(nIndex));
				}
			}

			/// <summary>
			/// Non-generic IEnumerator access. It returns the same value as the typed Current,
			/// typed as object.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Created when the entry is constructed but usable only after the constructor sets its
		/// Parent.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		/// <summary>
		/// Enumerable view over the contextConductionInd attribute. It follows the same
		/// back-reference pattern as the nullFlavor collection.
		/// </summary>
		internal class contextConductionIndCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Entry parent;
			internal POCD_MT000040_Entry Parent { set {parent = value;}}
    
			internal contextConductionIndEnumerator GetEnumerator()
			{
				return new contextConductionIndEnumerator(this.parent);
			}
    
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index-based enumerator over contextConductionInd. At most one such attribute can exist
		/// on an element, so a loop yields zero or one value.
		/// </summary>
		internal class contextConductionIndEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Entry parent;
			internal contextConductionIndEnumerator(POCD_MT000040_Entry par)
			{
				this.parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// The count comes from contextConductionIndCount, which queries the DOM on each
				// call.
				return(nIndex < parent.contextConductionIndCount);
			}

			/// <summary>
			/// Parses the attribute text into a SchemaBoolean through GetcontextConductionIndAt on
			/// every read.
			/// </summary>
			internal SchemaBoolean Current
			{
				get
				{
					return(parent.GetcontextConductionIndAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		internal contextConductionIndCollection MycontextConductionInds = new contextConductionIndCollection();
		/// <summary>
		/// Enumerable view over realmCode child elements. Unlike the attribute collections, this
		/// one can yield many items, since realmCode has no upper bound below int.MaxValue.
		/// </summary>
		internal class realmCodeCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Entry parent;
			internal POCD_MT000040_Entry Parent { set {parent = value;}}
    
			internal realmCodeEnumerator GetEnumerator()
			{
				return new realmCodeEnumerator(this.parent);
			}
    
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Walks realmCode elements by position. Index n here matches index n in GetrealmCodeAt,
		/// counting only realmCode elements in the HL7 v3 namespace.
		/// </summary>
		internal class realmCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Entry parent;
			internal realmCodeEnumerator(POCD_MT000040_Entry par)
			{
				this.parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.realmCodeCount);
			}

			/// <summary>
			/// Returns a new CS2 wrapper around the nth realmCode element on every read, so no
			/// wrapper instance is shared between reads.
			/// </summary>
			internal CS2 Current
			{
				get
				{
					return(parent.GetrealmCodeAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		/// <summary>
		/// Enumerable view over typeId child elements, using the same back-reference pattern.
		/// </summary>
		internal class typeIdCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Entry parent;
			internal POCD_MT000040_Entry Parent { set {parent = value;}}
    
			internal typeIdEnumerator GetEnumerator()
			{
				return new typeIdEnumerator(this.parent);
			}
    
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Loops at most once on a document that keeps the typeId maximum of one. Nothing in this
		/// enumerator checks that bound, however.
		/// </summary>
		internal class typeIdEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Entry parent;
			internal typeIdEnumerator(POCD_MT000040_Entry par)
			{
				this.parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.typeIdCount);
			}

			/// <summary>
			/// Wraps the typeId element at the current index in a new
			/// POCD_MT000040_InfrastructureRoot_typeId.
			/// </summary>
			internal POCD_MT000040_InfrastructureRoot_typeId Current
			{
				get
				{
					return(parent.GettypeIdAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		internal typeIdCollection MytypeIds = new typeIdCollection();
		/// <summary>
		/// Enumerable view over templateId child elements. Any number may be present.
		/// </summary>
		internal class templateIdCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Entry parent;
			internal POCD_MT000040_Entry Parent { set {parent = value;}}
    
			internal templateIdEnumerator GetEnumerator()
			{
				return new templateIdEnumerator(this.parent);
			}
    
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index-based enumerator over templateId elements. If a templateId is removed mid-loop,
		/// the elements after it shift down one index, and the live count shrinks to match.
		/// </summary>
		internal class templateIdEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Entry parent;
			internal templateIdEnumerator(POCD_MT000040_Entry par)
			{
				this.parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.templateIdCount);
			}

			/// <summary>
			/// Builds a fresh II wrapper for the templateId element at the current index.
			/// </summary>
			internal II Current
			{
				get
				{
					return(parent.GettemplateIdAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		/// <summary>
		/// Enumerable view over act child elements. The class is declared public, but because the
		/// enclosing class is internal it is still reachable only inside this assembly.
		/// </summary>
		public class actCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Entry parent;
			public POCD_MT000040_Entry Parent { set {parent = value;}}
    
			public actEnumerator GetEnumerator()
			{
				return new actEnumerator(this.parent);
			}
    
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index-based enumerator over act elements. The count comes from actCount on every
		/// MoveNext.
		/// </summary>
		public class actEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Entry parent;
			public actEnumerator(POCD_MT000040_Entry par)
			{
				this.parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.actCount);
			}

			/// <summary>
			/// Wraps the act element at the current position in a new POCD_MT000040_Act.
			/// </summary>
			public POCD_MT000040_Act Current
			{
				get
				{
					return(parent.GetactAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Back-reference set by SetCollectionParents, like every collection field here.
		/// </summary>
		internal actCollection Myacts = new actCollection();
		/// <summary>
		/// Enumerable view over encounter child elements.
		/// </summary>
		internal class encounterCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Entry parent;
			internal POCD_MT000040_Entry Parent { set {parent = value;}}
    
			internal encounterEnumerator GetEnumerator()
			{
				return new encounterEnumerator(this.parent);
			}
    
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index-based enumerator over encounter elements. It stops once the index reaches the live
		/// encounter count.
		/// </summary>
		internal class encounterEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Entry parent;
			internal encounterEnumerator(POCD_MT000040_Entry par)
			{
				this.parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.encounterCount);
			}

			/// <summary>
			/// Returns a new POCD_MT000040_Encounter around the encounter element at the current
			/// index.
			/// </summary>
			internal POCD_MT000040_Encounter Current
			{
				get
				{
					return(parent.GetencounterAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		internal encounterCollection Myencounters = new encounterCollection();
		/// <summary>
		/// Enumerable view over observation child elements.
		/// </summary>
		internal class observationCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Entry parent;
			internal POCD_MT000040_Entry Parent { set {parent = value;}}
    
			public observationEnumerator GetEnumerator()
			{
				return new observationEnumerator(this.parent);
			}
    
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index-based enumerator over observation elements.
		/// </summary>
		internal class observationEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Entry parent;
			public observationEnumerator(POCD_MT000040_Entry par)
			{
				this.parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.observationCount);
			}

			/// <summary>
			/// Builds a POCD_MT000040_Observation wrapper on each read of Current.
			/// </summary>
			public POCD_MT000040_Observation Current
			{
				get
				{
					return(parent.GetobservationAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		internal observationCollection Myobservations = new observationCollection();
		/// <summary>
		/// Enumerable view over observationMedia child elements.
		/// </summary>
		internal class observationMediaCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Entry parent;
			internal POCD_MT000040_Entry Parent { set {parent = value;}}
    
			internal observationMediaEnumerator GetEnumerator()
			{
				return new observationMediaEnumerator(this.parent);
			}
    
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index-based enumerator over observationMedia elements. The count is re-read from the DOM
		/// at each step.
		/// </summary>
		internal class observationMediaEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Entry parent;
			internal observationMediaEnumerator(POCD_MT000040_Entry par)
			{
				this.parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.observationMediaCount);
			}

			/// <summary>
			/// Wraps the current observationMedia element in a new POCD_MT000040_ObservationMedia.
			/// </summary>
			internal POCD_MT000040_ObservationMedia Current
			{
				get
				{
					return(parent.GetobservationMediaAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		internal observationMediaCollection MyobservationMedias = new observationMediaCollection();
		/// <summary>
		/// Enumerable view over organizer child elements.
		/// </summary>
		internal class organizerCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Entry parent;
			public POCD_MT000040_Entry Parent { set {parent = value;}}
    
			public organizerEnumerator GetEnumerator()
			{
				return new organizerEnumerator(this.parent);
			}
    
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index-based enumerator over organizer elements.
		/// </summary>
		internal class organizerEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Entry parent;
			public organizerEnumerator(POCD_MT000040_Entry par)
			{
				this.parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.organizerCount);
			}

			/// <summary>
			/// Returns a new POCD_MT000040_Organizer around the organizer element at the current
			/// index.
			/// </summary>
			public POCD_MT000040_Organizer Current
			{
				get
				{
					return(parent.GetorganizerAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		internal organizerCollection Myorganizers = new organizerCollection();
		/// <summary>
		/// Enumerable view over procedure child elements.
		/// </summary>
		internal class procedureCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Entry parent;
			public POCD_MT000040_Entry Parent { set {parent = value;}}
    
			public procedureEnumerator GetEnumerator()
			{
				return new procedureEnumerator(this.parent);
			}
    
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index-based enumerator over procedure elements.
		/// </summary>
		internal class procedureEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Entry parent;
			public procedureEnumerator(POCD_MT000040_Entry par)
			{
				this.parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.procedureCount);
			}

			/// <summary>
			/// Builds a POCD_MT000040_Procedure wrapper each time Current is read.
			/// </summary>
			public POCD_MT000040_Procedure Current
			{
				get
				{
					return(parent.GetprocedureAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		internal procedureCollection Myprocedures = new procedureCollection();
		/// <summary>
		/// Enumerable view over substanceAdministration child elements.
		/// </summary>
		internal class substanceAdministrationCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_Entry parent;
			internal POCD_MT000040_Entry Parent { set {parent = value;}}
    
			public substanceAdministrationEnumerator GetEnumerator()
			{
				return new substanceAdministrationEnumerator(this.parent);
			}
    
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index-based enumerator over substanceAdministration elements. It is the last of the
		/// twelve enumerator types and has the same -1 start and live-count rule as the others.
		/// </summary>
		internal class substanceAdministrationEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Entry parent;
			internal substanceAdministrationEnumerator(POCD_MT000040_Entry par)
			{
				this.parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.substanceAdministrationCount);
			}

			/// <summary>
			/// Wraps the current substanceAdministration element in a new
			/// POCD_MT000040_SubstanceAdministration.
			/// </summary>
			public POCD_MT000040_SubstanceAdministration Current
			{
				get
				{
					return(parent.GetsubstanceAdministrationAt(nIndex));
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// The last collection field. SetCollectionParents must assign its Parent along with the
		/// other eleven.
		/// </summary>
		internal substanceAdministrationCollection MysubstanceAdministrations = new substanceAdministrationCollection();
		/// <summary>
		/// The four constructors differ only in what they pass to the Node base. Each then calls
		/// SetCollectionParents, because the collection fields start with no parent.
		/// </summary>
		internal POCD_MT000040_Entry(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}

		internal POCD_MT000040_Entry(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}

		internal POCD_MT000040_Entry(Node node) : base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Forwards the document, namespace URI, prefix and local name to the base constructor,
		/// then wires the collections the same way as the other constructors.
		/// </summary>
		internal POCD_MT000040_Entry(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Walks the nullFlavor, typeCode and contextConductionInd attributes and each kind of
		/// child element. For elements it also builds the matching wrapper and calls its
		/// AdjustPrefix, so the pass reaches the whole subtree below this entry.
		/// </summary>
		internal override void AdjustPrefix ()
		{
			// Attributes are passed with false and elements with true. The loop runs until
			// GetDomNextChild returns null, so an absent attribute costs one lookup and no
			// iterations.
			for(XmlNode node = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); node != null; node = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", node))
			{
				InternalAdjustPrefix(node, false);
			}
			// typeCode is visited here even though this class has no accessors for it, so its
			// prefix is handled along with the others.
			for(XmlNode node = GetDomFirstChild(NodeType.Attribute, "", "typeCode"); node != null; node = GetDomNextChild(NodeType.Attribute, "", "typeCode", node))
			{
				InternalAdjustPrefix(node, false);
			}
			for(XmlNode node = GetDomFirstChild(NodeType.Attribute, "", "contextConductionInd"); node != null; node = GetDomNextChild(NodeType.Attribute, "", "contextConductionInd", node))
			{
				InternalAdjustPrefix(node, false);
			}
			// Each realmCode element first has its own prefix handled, then the CS2 wrapper's
			// AdjustPrefix handles that element's contents. Swapping the two calls changes the
			// order in which prefixes are adjusted.
			for(XmlNode node = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); node != null; node = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", node))
			{
				InternalAdjustPrefix(node, true);
				new CS2(node).AdjustPrefix();
			}
			for(XmlNode node = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); node != null; node = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", node))
			{
				InternalAdjustPrefix(node, true);
				new POCD_MT000040_InfrastructureRoot_typeId(node).AdjustPrefix();
			}
			for(XmlNode node = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); node != null; node = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", node))
			{
				InternalAdjustPrefix(node, true);
				new II(node).AdjustPrefix();
			}
			// Every act element present is visited, whatever actCount is, because the loop follows
			// the DOM rather than the min/max constants.
			for(XmlNode node = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "act"); node != null; node = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "act", node))
			{
				InternalAdjustPrefix(node, true);
				new POCD_MT000040_Act(node).AdjustPrefix();
			}
			for(XmlNode node = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "encounter"); node != null; node = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "encounter", node))
			{
				InternalAdjustPrefix(node, true);
				new POCD_MT000040_Encounter(node).AdjustPrefix();
			}
			// Observation children are handled like the other clinical children: adjust the
			// element, then recurse through POCD_MT000040_Observation.
			for(XmlNode node = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "observation"); node != null; node = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "observation", node))
			{
				InternalAdjustPrefix(node, true);
				new POCD_MT000040_Observation(node).AdjustPrefix();
			}
			for(XmlNode node = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "observationMedia"); node != null; node = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "observationMedia", node))
			{
				InternalAdjustPrefix(node, true);
				new POCD_MT000040_ObservationMedia(node).AdjustPrefix();
			}
			for(XmlNode node = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "organizer"); node != null; node = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "organizer", node))
			{
				InternalAdjustPrefix(node, true);
				new POCD_MT000040_Organizer(node).AdjustPrefix();
			}
			for(XmlNode node = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "procedure"); node != null; node = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "procedure", node))
			{
				InternalAdjustPrefix(node, true);
				new POCD_MT000040_Procedure(node).AdjustPrefix();
			}
			// The final loop recurses into substanceAdministration children. A new child element
			// kind needs its own loop here, or its subtree is skipped.
			for(XmlNode node = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "substanceAdministration"); node != null; node = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "substanceAdministration", node))
			{
				InternalAdjustPrefix(node, true);
				new POCD_MT000040_SubstanceAdministration(node).AdjustPrefix();
			}
		}
		#region NullFlavor
		#region NullFlavor MinCount, MaxCount, Getcount
		/// <summary>
		/// Lower bound reported for nullFlavor. Like all the bounds in this class it is only
		/// reported; the Add and Insert methods never compare counts against it.
		/// </summary>
		const int nullFlavorMinCount_CONST = 0;
		static internal int GetnullFlavorMinCount(  )  
		{
			return(POCD_MT000040_Entry.nullFlavorMinCount_CONST);
		}
		static internal int nullFlavorMinCount
		{
			get
			{
				return(POCD_MT000040_Entry.nullFlavorMinCount_CONST);
			}
		}

		/// <summary>
		/// Upper bound of 1. XML forbids two attributes with the same name on one element, so
		/// nullFlavorCount can only be 0 or 1.
		/// </summary>
		const int nullFlavorMaxCount_CONST = 1;
		static internal int GetnullFlavorMaxCount(  )  
		{
			return(POCD_MT000040_Entry.nullFlavorMaxCount_CONST);
		}
		static internal int nullFlavorMaxCount
		{
			get
			{
				return(POCD_MT000040_Entry.nullFlavorMaxCount_CONST);
			}
		}
		/// <summary>
		/// Method form of nullFlavorCount. Both run the same DOM query, and either returns 0 when
		/// the attribute is absent.
		/// </summary>
		internal int GetnullFlavorCount()  
		{
			return(DomChildCount(NodeType.Attribute, "", "nullFlavor"));
		}
		internal int nullFlavorCount
		{
			get
			{
				return(DomChildCount(NodeType.Attribute, "", "nullFlavor"));
			}
		}

		/// <summary>
		/// Lets a caller test for the attribute before reading index 0 through nullFlavor or
		/// GetnullFlavor.
		/// </summary>
		internal bool HasnullFlavor()
		{
			return(HasDomChild(NodeType.Attribute, "", "nullFlavor"));
		}
		
		#endregion
		#region nullFlavor Indexed Property
		/// <summary>
		/// Returns a detached NullFlavor value; nothing is written to the DOM until it is passed to
		/// AddnullFlavor or InsertnullFlavorAt.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return(new NullFlavor());
		}
		
		/// <summary>
		/// Finds the attribute by position among nullFlavor attributes in the empty namespace and
		/// parses its text into a NullFlavor.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			return(new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index))));
		}

		/// <summary>
		/// The cursor is the attribute node itself, or null when there is none. To loop, call
		/// GetAdvancednullFlavorCursor until it returns null, as AdjustPrefix does.
		/// </summary>
		internal XmlNode GetStartingnullFlavorCursor( )
		{
			return(GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"));
		}
		
		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode));
		}

		/// <summary>
		/// Reads curNode.Value directly rather than going through GetDomNodeValue as
		/// GetnullFlavorAt does. A null cursor, meaning the walk ran off the end, throws
		/// XmlException with "Out of range".
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return(new NullFlavor(curNode.Value));
		}		
		/// <summary>
		/// Shorthand for index 0, which is the only index an attribute can have.
		/// </summary>
		internal NullFlavor GetnullFlavor()
		{
			return(GetnullFlavorAt(0));
		}
		
		internal NullFlavor nullFlavor
		{
			get
			{
				return(GetnullFlavorAt(0));
			}
		}
		
		/// <summary>
		/// Removes by position within the nullFlavor matches only; other attributes and elements
		/// are untouched.
		/// </summary>
		internal void RemovenullFlavorAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}

		/// <summary>
		/// Removes index 0 only. Since at most one nullFlavor attribute exists, that clears it.
		/// </summary>
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}

		/// <summary>
		/// A value whose IsNull is true is dropped without writing anything and without raising an
		/// error, so an attribute never appears from an empty NullFlavor.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
            if (!newValue.IsNull())
		    AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}

		/// <summary>
		/// Same IsNull rule as AddnullFlavor. Otherwise the index and string are passed to
		/// InsertDomChildAt.
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
            if (!newValue.IsNull())
		    InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// Unlike Add and Insert, this passes newValue.ToString() on without an IsNull test.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		#endregion
		#endregion NullFlavor
		#region contextConductionInd
		#region contextConductionInd MinCount, MaxCount, Getcount
		/// <summary>
		/// Bounds for contextConductionInd are 0 and 1, the same as for nullFlavor.
		/// </summary>
		const int contextConductionIndMinCount_CONST = 0;
		static internal int GetcontextConductionIndMinCount(  )  
		{
			return(POCD_MT000040_Entry.contextConductionIndMinCount_CONST);
		}
		static internal int contextConductionIndMinCount
		{
			get
			{
				return(POCD_MT000040_Entry.contextConductionIndMinCount_CONST);
			}
		}

		const int contextConductionIndMaxCount_CONST = 1;
		static internal int GetcontextConductionIndMaxCount(  )  
		{
			return(POCD_MT000040_Entry.contextConductionIndMaxCount_CONST);
		}
		static internal int contextConductionIndMaxCount
		{
			get
			{
				return(POCD_MT000040_Entry.contextConductionIndMaxCount_CONST);
			}
		}
		/// <summary>
		/// Counts contextConductionInd attributes in the empty namespace, giving 0 or 1.
		/// </summary>
		internal int GetcontextConductionIndCount()  
		{
			return(DomChildCount(NodeType.Attribute, "", "contextConductionInd"));
		}
		internal int contextConductionIndCount
		{
			get
			{
				return(DomChildCount(NodeType.Attribute, "", "contextConductionInd"));
			}
		}

		internal bool HascontextConductionInd()
		{
			return(HasDomChild(NodeType.Attribute, "", "contextConductionInd"));
		}
		
		#endregion
		#region contextConductionInd Indexed Property
		/// <summary>
		/// Returns a detached default SchemaBoolean that is not yet tied to any attribute.
		/// </summary>
		internal SchemaBoolean NewcontextConductionInd()
		{
			return(new SchemaBoolean());
		}
		
		/// <summary>
		/// Reads the attribute text through GetDomNodeValue and parses it with the SchemaBoolean
		/// string constructor each time it is called.
		/// </summary>
		internal SchemaBoolean GetcontextConductionIndAt(int index)
		{
			return(new SchemaBoolean(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "contextConductionInd", index))));
		}

		internal XmlNode GetStartingcontextConductionIndCursor( )
		{
			return(GetDomFirstChild(NodeType.Attribute, "", "contextConductionInd"));
		}
		
		internal XmlNode GetAdvancedcontextConductionIndCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Attribute, "", "contextConductionInd", curNode));
		}

		/// <summary>
		/// The cursor variant builds the SchemaBoolean from curNode.Value. A null cursor throws
		/// XmlException with "Out of range".
		/// </summary>
		internal SchemaBoolean GetcontextConductionIndValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return(new SchemaBoolean(curNode.Value));
		}		
		internal SchemaBoolean GetcontextConductionInd()
		{
			return(GetcontextConductionIndAt(0));
		}
		
		internal SchemaBoolean contextConductionInd
		{
			get
			{
				return(GetcontextConductionIndAt(0));
			}
		}
		
		internal void RemovecontextConductionIndAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "contextConductionInd", index);
		}

		/// <summary>
		/// Removes index 0, which covers the single attribute that can exist.
		/// </summary>
		internal void RemovecontextConductionInd()
		{
			RemovecontextConductionIndAt(0);
		}

		/// <summary>
		/// Writes the attribute only when newValue.IsNull() is false; a null value leaves the
		/// element unchanged.
		/// </summary>
		internal void AddcontextConductionInd(SchemaBoolean newValue)
		{
            if (!newValue.IsNull())
		    AppendDomChild(NodeType.Attribute, "", "contextConductionInd", newValue.ToString());
		}

		internal void InsertcontextConductionIndAt(SchemaBoolean newValue, int index)
		{
            if (!newValue.IsNull())
		    InsertDomChildAt(NodeType.Attribute, "", "contextConductionInd", index, newValue.ToString());
		}

		/// <summary>
		/// Writes the string form without the IsNull test that Add and Insert apply.
		/// </summary>
		internal void ReplacecontextConductionIndAt(SchemaBoolean newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "contextConductionInd", index, newValue.ToString());
		}
		#endregion
		#endregion contextConductionInd
		#region realmCode
		#region realmCode MinCount, MaxCount, Getcount
		/// <summary>
		/// realmCode bounds: zero up to int.MaxValue, so any number of realmCode elements is
		/// accepted.
		/// </summary>
		const int realmCodeMinCount_CONST = 0;
		static internal int GetrealmCodeMinCount(  )  
		{
			return(POCD_MT000040_Entry.realmCodeMinCount_CONST);
		}
		static internal int realmCodeMinCount
		{
			get
			{
				return(POCD_MT000040_Entry.realmCodeMinCount_CONST);
			}
		}

		/// <summary>
		/// int.MaxValue serves as the unbounded marker here and for templateId.
		/// </summary>
		const int realmCodeMaxCount_CONST = int.MaxValue;
		static internal int GetrealmCodeMaxCount(  )  
		{
			return(POCD_MT000040_Entry.realmCodeMaxCount_CONST);
		}
		static internal int realmCodeMaxCount
		{
			get
			{
				return(POCD_MT000040_Entry.realmCodeMaxCount_CONST);
			}
		}
		/// <summary>
		/// Counts child elements named realmCode in the HL7 v3 namespace. A realmCode in any other
		/// namespace is not counted.
		/// </summary>
		internal int GetrealmCodeCount()  
		{
			return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode"));
		}
		internal int realmCodeCount
		{
			get
			{
				return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode"));
			}
		}

		internal bool HasrealmCode()
		{
			return(HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"));
		}
		
		#endregion
		#region realmCode Indexed Property
		/// <summary>
		/// CreateElement gives an element owned by the same document but with no parent. It is not
		/// part of this entry until passed to AddrealmCode, InsertrealmCodeAt or
		/// ReplacerealmCodeAt.
		/// </summary>
		internal CS2 NewrealmCode()
		{
			return(new CS2((XmlNode)(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"))));
		}
		
		/// <summary>
		/// Index counts only realmCode elements. For example, with children templateId, realmCode,
		/// realmCode, index 1 selects the second realmCode.
		/// </summary>
		internal CS2 GetrealmCodeAt(int index)
		{
			return(new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index)));
		}

		internal XmlNode GetStartingrealmCodeCursor( )
		{
			return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"));
		}
		
		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode));
		}

		/// <summary>
		/// Wraps the cursor node as it is. A null cursor throws XmlException with "Out of range"
		/// instead of producing a wrapper around null.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return(new CS2(curNode));
		}		
		/// <summary>
		/// Index 0 shorthand. With several realmCode elements only the first is returned.
		/// </summary>
		internal CS2 GetrealmCode()
		{
			return(GetrealmCodeAt(0));
		}
		
		internal CS2 realmCode
		{
			get
			{
				return(GetrealmCodeAt(0));
			}
		}
		
		/// <summary>
		/// Later realmCode elements shift down by one after a removal, so deleting in a loop should
		/// keep using index 0 or count down from the end.
		/// </summary>
		internal void RemoverealmCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}

		/// <summary>
		/// Removes every realmCode by deleting index 0 until HasrealmCode is false. With three
		/// present, the loop runs three times and ends with a count of 0.
		/// </summary>
		internal void RemoverealmCode()
		{
			while(HasrealmCode())
			{
				RemoverealmCodeAt(0);
			}
		}

		/// <summary>
		/// Takes a CS2 wrapper, typically one from NewrealmCode, and places it as a realmCode child
		/// through AppendDomElement.
		/// </summary>
		internal void AddrealmCode(CS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}

		internal void InsertrealmCodeAt(CS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		/// <summary>
		/// Replaces the realmCode at the given position among realmCode elements.
		/// </summary>
		internal void ReplacerealmCodeAt(CS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		#endregion
		#endregion realmCode
		#region typeId
		#region typeId MinCount, MaxCount, Getcount
		/// <summary>
		/// typeId bounds: zero or one.
		/// </summary>
		const int typeIdMinCount_CONST = 0;
		static internal int GettypeIdMinCount(  )  
		{
			return(POCD_MT000040_Entry.typeIdMinCount_CONST);
		}
		static internal int typeIdMinCount
		{
			get
			{
				return(POCD_MT000040_Entry.typeIdMinCount_CONST);
			}
		}

		/// <summary>
		/// typeId allows at most one. AddtypeId does not check this, so a second call can leave
		/// typeIdCount at 2.
		/// </summary>
		const int typeIdMaxCount_CONST = 1;
		static internal int GettypeIdMaxCount(  )  
		{
			return(POCD_MT000040_Entry.typeIdMaxCount_CONST);
		}
		static internal int typeIdMaxCount
		{
			get
			{
				return(POCD_MT000040_Entry.typeIdMaxCount_CONST);
			}
		}
		internal int GettypeIdCount()  
		{
			return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId"));
		}
		internal int typeIdCount
		{
			get
			{
				return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId"));
			}
		}

		internal bool HastypeId()
		{
			return(HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId"));
		}
		
		#endregion
		#region typeId Indexed Property
		/// <summary>
		/// Creates an unattached typeId element in the owning document and wraps it for filling in
		/// before it is added.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return(new POCD_MT000040_InfrastructureRoot_typeId((XmlNode)(domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"))));
		}
		
		/// <summary>
		/// Wraps the typeId at the given position in a new wrapper object.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			return(new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index)));
		}

		internal XmlNode GetStartingtypeIdCursor( )
		{
			return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"));
		}
		
		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode));
		}

		/// <summary>
		/// A null cursor throws XmlException with "Out of range".
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return(new POCD_MT000040_InfrastructureRoot_typeId(curNode));
		}		
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
		{
			return(GettypeIdAt(0));
		}
		
		internal POCD_MT000040_InfrastructureRoot_typeId typeId
		{
			get
			{
				return(GettypeIdAt(0));
			}
		}
		
		internal void RemovetypeIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}

		/// <summary>
		/// Removes only index 0, unlike RemoverealmCode and RemovetemplateId, which loop until none
		/// remain.
		/// </summary>
		internal void RemovetypeId()
		{
			RemovetypeIdAt(0);
		}

		/// <summary>
		/// Appends through AppendDomElement under the name typeId in the HL7 v3 namespace.
		/// </summary>
		internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
		}

		internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}

		internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}
		#endregion
		#endregion typeId
		#region templateId
		#region templateId MinCount, MaxCount, Getcount
		/// <summary>
		/// templateId bounds: zero up to int.MaxValue.
		/// </summary>
		const int templateIdMinCount_CONST = 0;
		static internal int GettemplateIdMinCount(  )  
		{
			return(POCD_MT000040_Entry.templateIdMinCount_CONST);
		}
		static internal int templateIdMinCount
		{
			get
			{
				return(POCD_MT000040_Entry.templateIdMinCount_CONST);
			}
		}

		/// <summary>
		/// Unbounded, like realmCode, which is why RemovetemplateId loops rather than removing a
		/// single element.
		/// </summary>
		const int templateIdMaxCount_CONST = int.MaxValue;
		static internal int GettemplateIdMaxCount(  )  
		{
			return(POCD_MT000040_Entry.templateIdMaxCount_CONST);
		}
		static internal int templateIdMaxCount
		{
			get
			{
				return(POCD_MT000040_Entry.templateIdMaxCount_CONST);
			}
		}
		/// <summary>
		/// Live count of templateId children in the HL7 v3 namespace.
		/// </summary>
		internal int GettemplateIdCount()  
		{
			return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId"));
		}
		internal int templateIdCount
		{
			get
			{
				return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId"));
			}
		}

		internal bool HastemplateId()
		{
			return(HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId"));
		}
		
		#endregion
		#region templateId Indexed Property
		/// <summary>
		/// Unattached templateId element wrapped in II, ready to be filled in and then added.
		/// </summary>
		internal II NewtemplateId()
		{
			return(new II((XmlNode)(domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"))));
		}
		
		/// <summary>
		/// Position counts only templateId siblings; other element kinds in between are skipped.
		/// </summary>
		internal II GettemplateIdAt(int index)
		{
			return(new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index)));
		}

		internal XmlNode GetStartingtemplateIdCursor( )
		{
			return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"));
		}
		
		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode));
		}

		/// <summary>
		/// Wraps the node at the cursor. A null cursor throws XmlException with "Out of range".
		/// </summary>
		internal II GettemplateIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return(new II(curNode));
		}		
		internal II GettemplateId()
		{
			return(GettemplateIdAt(0));
		}
		
		internal II templateId
		{
			get
			{
				return(GettemplateIdAt(0));
			}
		}
		
		internal void RemovetemplateIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}

		/// <summary>
		/// Clears all templateId children by removing index 0 while any remain. Two present means
		/// two passes.
		/// </summary>
		internal void RemovetemplateId()
		{
			while(HastemplateId())
			{
				RemovetemplateIdAt(0);
			}
		}

		/// <summary>
		/// Appends another templateId. With no upper bound, repeated calls keep adding elements.
		/// </summary>
		internal void AddtemplateId(II newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
		}

		internal void InserttemplateIdAt(II newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}

		internal void ReplacetemplateIdAt(II newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}
		#endregion
		#endregion templateId
		#region act
		#region act MinCount, MaxCount, Getcount
		/// <summary>
		/// act bounds are both 1, as they are for encounter, observation, observationMedia,
		/// organizer, procedure and substanceAdministration. None of these bounds is enforced by
		/// the methods in this class.
		/// </summary>
		const int actMinCount_CONST = 1;
		static internal int GetactMinCount(  )  
		{
			return(POCD_MT000040_Entry.actMinCount_CONST);
		}
		static internal int actMinCount
		{
			get
			{
				return(POCD_MT000040_Entry.actMinCount_CONST);
			}
		}

		const int actMaxCount_CONST = 1;
		static internal int GetactMaxCount(  )  
		{
			return(POCD_MT000040_Entry.actMaxCount_CONST);
		}
		static internal int actMaxCount
		{
			get
			{
				return(POCD_MT000040_Entry.actMaxCount_CONST);
			}
		}
		/// <summary>
		/// Counts act children in the HL7 v3 namespace. An entry holding an observation instead
		/// returns 0 here.
		/// </summary>
		internal int GetactCount()  
		{
			return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "act"));
		}
		internal int actCount
		{
			get
			{
				return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "act"));
			}
		}

		internal bool Hasact()
		{
			return(HasDomChild(NodeType.Element, "urn:hl7-org:v3", "act"));
		}
		
		#endregion
		#region act Indexed Property
		/// <summary>
		/// Creates an unattached act element and wraps it in POCD_MT000040_Act. Nothing changes in
		/// the entry until Addact, InsertactAt or ReplaceactAt is called.
		/// </summary>
		internal POCD_MT000040_Act Newact()
		{
			return(new POCD_MT000040_Act((XmlNode)(domNode.OwnerDocument.CreateElement("act", "urn:hl7-org:v3"))));
		}
		
		/// <summary>
		/// A new POCD_MT000040_Act wrapper is built on each call, so two calls return distinct
		/// wrapper objects over the same element.
		/// </summary>
		internal POCD_MT000040_Act GetactAt(int index)
		{
			return(new POCD_MT000040_Act(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "act", index)));
		}

		internal XmlNode GetStartingactCursor( )
		{
			return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "act"));
		}
		
		internal XmlNode GetAdvancedactCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "act", curNode));
		}

		/// <summary>
		/// Turns a cursor from GetStartingactCursor or GetAdvancedactCursor into a wrapper. A null
		/// cursor throws XmlException with "Out of range".
		/// </summary>
		internal POCD_MT000040_Act GetactValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return(new POCD_MT000040_Act(curNode));
		}		
		internal POCD_MT000040_Act Getact()
		{
			return(GetactAt(0));
		}
		
		/// <summary>
		/// Reads index 0; Hasact reports whether there is an act to read.
		/// </summary>
		internal POCD_MT000040_Act act
		{
			get
			{
				return(GetactAt(0));
			}
		}
		
		internal void RemoveactAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "act", index);
		}

		/// <summary>
		/// Removes only the first act element.
		/// </summary>
		internal void Removeact()
		{
			RemoveactAt(0);
		}

		/// <summary>
		/// Appends an act element through AppendDomElement without checking actCount against
		/// actMaxCount.
		/// </summary>
		internal void Addact(POCD_MT000040_Act newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "act", newValue);
		}

		internal void InsertactAt(POCD_MT000040_Act newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "act", index, newValue);
		}

		internal void ReplaceactAt(POCD_MT000040_Act newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "act", index, newValue);
		}
		#endregion
		#endregion act
		#region encounter
		#region encounter MinCount, MaxCount, Getcount
		/// <summary>
		/// encounter bounds: 1 and 1.
		/// </summary>
		const int encounterMinCount_CONST = 1;
		static internal int GetencounterMinCount(  )  
		{
			return(POCD_MT000040_Entry.encounterMinCount_CONST);
		}
		static internal int encounterMinCount
		{
			get
			{
				return(POCD_MT000040_Entry.encounterMinCount_CONST);
			}
		}

		const int encounterMaxCount_CONST = 1;
		static internal int GetencounterMaxCount(  )  
		{
			return(POCD_MT000040_Entry.encounterMaxCount_CONST);
		}
		static internal int encounterMaxCount
		{
			get
			{
				return(POCD_MT000040_Entry.encounterMaxCount_CONST);
			}
		}
		/// <summary>
		/// Live count of encounter children.
		/// </summary>
		internal int GetencounterCount()  
		{
			return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "encounter"));
		}
		internal int encounterCount
		{
			get
			{
				return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "encounter"));
			}
		}

		internal bool Hasencounter()
		{
			return(HasDomChild(NodeType.Element, "urn:hl7-org:v3", "encounter"));
		}
		
		#endregion
		#region encounter Indexed Property
		/// <summary>
		/// Creates an unattached encounter element in the owning document and wraps it.
		/// </summary>
		internal POCD_MT000040_Encounter Newencounter()
		{
			return(new POCD_MT000040_Encounter((XmlNode)(domNode.OwnerDocument.CreateElement("encounter", "urn:hl7-org:v3"))));
		}
		
		internal POCD_MT000040_Encounter GetencounterAt(int index)
		{
			return(new POCD_MT000040_Encounter(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "encounter", index)));
		}

		internal XmlNode GetStartingencounterCursor( )
		{
			return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "encounter"));
		}
		
		internal XmlNode GetAdvancedencounterCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "encounter", curNode));
		}

		/// <summary>
		/// A null cursor throws XmlException with "Out of range"; otherwise the node is wrapped as
		/// it is.
		/// </summary>
		internal POCD_MT000040_Encounter GetencounterValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return(new POCD_MT000040_Encounter(curNode));
		}		
		internal POCD_MT000040_Encounter Getencounter()
		{
			return(GetencounterAt(0));
		}
		
		internal POCD_MT000040_Encounter encounter
		{
			get
			{
				return(GetencounterAt(0));
			}
		}
		
		internal void RemoveencounterAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "encounter", index);
		}

		/// <summary>
		/// Removes the first encounter only.
		/// </summary>
		internal void Removeencounter()
		{
			RemoveencounterAt(0);
		}

		internal void Addencounter(POCD_MT000040_Encounter newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "encounter", newValue);
		}

		internal void InsertencounterAt(POCD_MT000040_Encounter newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "encounter", index, newValue);
		}

		internal void ReplaceencounterAt(POCD_MT000040_Encounter newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "encounter", index, newValue);
		}
		#endregion
		#endregion encounter
		#region observation
		#region observation MinCount, MaxCount, Getcount
		/// <summary>
		/// observation bounds: 1 and 1.
		/// </summary>
		const int observationMinCount_CONST = 1;
		static internal int GetobservationMinCount(  )  
		{
			return(POCD_MT000040_Entry.observationMinCount_CONST);
		}
		static internal int observationMinCount
		{
			get
			{
				return(POCD_MT000040_Entry.observationMinCount_CONST);
			}
		}

		const int observationMaxCount_CONST = 1;
		static internal int GetobservationMaxCount(  )  
		{
			return(POCD_MT000040_Entry.observationMaxCount_CONST);
		}
		static internal int observationMaxCount
		{
			get
			{
				return(POCD_MT000040_Entry.observationMaxCount_CONST);
			}
		}
		/// <summary>
		/// Live count of observation children in the HL7 v3 namespace.
		/// </summary>
		internal int GetobservationCount()  
		{
			return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "observation"));
		}
		internal int observationCount
		{
			get
			{
				return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "observation"));
			}
		}

		internal bool Hasobservation()
		{
			return(HasDomChild(NodeType.Element, "urn:hl7-org:v3", "observation"));
		}
		
		#endregion
		#region observation Indexed Property
		/// <summary>
		/// Unattached observation element wrapped in POCD_MT000040_Observation.
		/// </summary>
		internal POCD_MT000040_Observation Newobservation()
		{
			return(new POCD_MT000040_Observation((XmlNode)(domNode.OwnerDocument.CreateElement("observation", "urn:hl7-org:v3"))));
		}
		
		/// <summary>
		/// Locates the indexed observation element and wraps it anew on each call.
		/// </summary>
		internal POCD_MT000040_Observation GetobservationAt(int index)
		{
			return(new POCD_MT000040_Observation(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "observation", index)));
		}

		internal XmlNode GetStartingobservationCursor( )
		{
			return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "observation"));
		}
		
		internal XmlNode GetAdvancedobservationCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "observation", curNode));
		}

		internal POCD_MT000040_Observation GetobservationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return(new POCD_MT000040_Observation(curNode));
		}		
		internal POCD_MT000040_Observation Getobservation()
		{
			return(GetobservationAt(0));
		}
		
		internal POCD_MT000040_Observation observation
		{
			get
			{
				return(GetobservationAt(0));
			}
		}
		
		internal void RemoveobservationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "observation", index);
		}

		/// <summary>
		/// Removes index 0 only.
		/// </summary>
		internal void Removeobservation()
		{
			RemoveobservationAt(0);
		}

		internal void Addobservation(POCD_MT000040_Observation newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "observation", newValue);
		}

		internal void InsertobservationAt(POCD_MT000040_Observation newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "observation", index, newValue);
		}

		internal void ReplaceobservationAt(POCD_MT000040_Observation newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "observation", index, newValue);
		}
		#endregion
		#endregion observation
		#region observationMedia
		#region observationMedia MinCount, MaxCount, Getcount
		/// <summary>
		/// observationMedia bounds: 1 and 1.
		/// </summary>
		const int observationMediaMinCount_CONST = 1;
		static internal int GetobservationMediaMinCount(  )  
		{
			return(POCD_MT000040_Entry.observationMediaMinCount_CONST);
		}
		static internal int observationMediaMinCount
		{
			get
			{
				return(POCD_MT000040_Entry.observationMediaMinCount_CONST);
			}
		}

		const int observationMediaMaxCount_CONST = 1;
		static internal int GetobservationMediaMaxCount(  )  
		{
			return(POCD_MT000040_Entry.observationMediaMaxCount_CONST);
		}
		static internal int observationMediaMaxCount
		{
			get
			{
				return(POCD_MT000040_Entry.observationMediaMaxCount_CONST);
			}
		}
		/// <summary>
		/// Live count of observationMedia children. The name must match exactly, so observation
		/// elements are not counted here.
		/// </summary>
		internal int GetobservationMediaCount()  
		{
			return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "observationMedia"));
		}
		internal int observationMediaCount
		{
			get
			{
				return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "observationMedia"));
			}
		}

		internal bool HasobservationMedia()
		{
			return(HasDomChild(NodeType.Element, "urn:hl7-org:v3", "observationMedia"));
		}
		
		#endregion
		#region observationMedia Indexed Property
		/// <summary>
		/// Creates an unattached observationMedia element ready to be filled in and added.
		/// </summary>
		internal POCD_MT000040_ObservationMedia NewobservationMedia()
		{
			return(new POCD_MT000040_ObservationMedia((XmlNode)(domNode.OwnerDocument.CreateElement("observationMedia", "urn:hl7-org:v3"))));
		}
		
		internal POCD_MT000040_ObservationMedia GetobservationMediaAt(int index)
		{
			return(new POCD_MT000040_ObservationMedia(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "observationMedia", index)));
		}

		internal XmlNode GetStartingobservationMediaCursor( )
		{
			return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "observationMedia"));
		}
		
		internal XmlNode GetAdvancedobservationMediaCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "observationMedia", curNode));
		}

		/// <summary>
		/// A null cursor throws XmlException with "Out of range".
		/// </summary>
		internal POCD_MT000040_ObservationMedia GetobservationMediaValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return(new POCD_MT000040_ObservationMedia(curNode));
		}		
		internal POCD_MT000040_ObservationMedia GetobservationMedia()
		{
			return(GetobservationMediaAt(0));
		}
		
		internal POCD_MT000040_ObservationMedia observationMedia
		{
			get
			{
				return(GetobservationMediaAt(0));
			}
		}
		
		internal void RemoveobservationMediaAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "observationMedia", index);
		}

		internal void RemoveobservationMedia()
		{
			RemoveobservationMediaAt(0);
		}

		internal void AddobservationMedia(POCD_MT000040_ObservationMedia newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "observationMedia", newValue);
		}

		internal void InsertobservationMediaAt(POCD_MT000040_ObservationMedia newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "observationMedia", index, newValue);
		}

		internal void ReplaceobservationMediaAt(POCD_MT000040_ObservationMedia newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "observationMedia", index, newValue);
		}
		#endregion
		#endregion observationMedia
		#region organizer
		#region organizer MinCount, MaxCount, Getcount
		/// <summary>
		/// organizer bounds: 1 and 1.
		/// </summary>
		const int organizerMinCount_CONST = 1;
		static internal int GetorganizerMinCount(  )  
		{
			return(POCD_MT000040_Entry.organizerMinCount_CONST);
		}
		static internal int organizerMinCount
		{
			get
			{
				return(POCD_MT000040_Entry.organizerMinCount_CONST);
			}
		}

		const int organizerMaxCount_CONST = 1;
		static internal int GetorganizerMaxCount(  )  
		{
			return(POCD_MT000040_Entry.organizerMaxCount_CONST);
		}
		static internal int organizerMaxCount
		{
			get
			{
				return(POCD_MT000040_Entry.organizerMaxCount_CONST);
			}
		}
		/// <summary>
		/// Live count of organizer children.
		/// </summary>
		internal int GetorganizerCount()  
		{
			return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "organizer"));
		}
		internal int organizerCount
		{
			get
			{
				return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "organizer"));
			}
		}

		internal bool Hasorganizer()
		{
			return(HasDomChild(NodeType.Element, "urn:hl7-org:v3", "organizer"));
		}
		
		#endregion
		#region organizer Indexed Property
		/// <summary>
		/// Unattached organizer element wrapped in POCD_MT000040_Organizer.
		/// </summary>
		internal POCD_MT000040_Organizer Neworganizer()
		{
			return(new POCD_MT000040_Organizer((XmlNode)(domNode.OwnerDocument.CreateElement("organizer", "urn:hl7-org:v3"))));
		}
		
		internal POCD_MT000040_Organizer GetorganizerAt(int index)
		{
			return(new POCD_MT000040_Organizer(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "organizer", index)));
		}

		internal XmlNode GetStartingorganizerCursor( )
		{
			return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "organizer"));
		}
		
		internal XmlNode GetAdvancedorganizerCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "organizer", curNode));
		}

		/// <summary>
		/// Wraps the cursor node. A null cursor throws XmlException with "Out of range".
		/// </summary>
		internal POCD_MT000040_Organizer GetorganizerValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return(new POCD_MT000040_Organizer(curNode));
		}		
		internal POCD_MT000040_Organizer Getorganizer()
		{
			return(GetorganizerAt(0));
		}
		
		internal POCD_MT000040_Organizer organizer
		{
			get
			{
				return(GetorganizerAt(0));
			}
		}
		
		internal void RemoveorganizerAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "organizer", index);
		}

		/// <summary>
		/// Removes the first organizer only.
		/// </summary>
		internal void Removeorganizer()
		{
			RemoveorganizerAt(0);
		}

		internal void Addorganizer(POCD_MT000040_Organizer newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "organizer", newValue);
		}

		internal void InsertorganizerAt(POCD_MT000040_Organizer newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "organizer", index, newValue);
		}

		internal void ReplaceorganizerAt(POCD_MT000040_Organizer newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "organizer", index, newValue);
		}
		#endregion
		#endregion organizer
		#region procedure
		#region procedure MinCount, MaxCount, Getcount
		/// <summary>
		/// procedure bounds: 1 and 1.
		/// </summary>
		const int procedureMinCount_CONST = 1;
		static internal int GetprocedureMinCount(  )  
		{
			return(POCD_MT000040_Entry.procedureMinCount_CONST);
		}
		static internal int procedureMinCount
		{
			get
			{
				return(POCD_MT000040_Entry.procedureMinCount_CONST);
			}
		}

		const int procedureMaxCount_CONST = 1;
		static internal int GetprocedureMaxCount(  )  
		{
			return(POCD_MT000040_Entry.procedureMaxCount_CONST);
		}
		static internal int procedureMaxCount
		{
			get
			{
				return(POCD_MT000040_Entry.procedureMaxCount_CONST);
			}
		}
		/// <summary>
		/// Live count of procedure children in the HL7 v3 namespace.
		/// </summary>
		internal int GetprocedureCount()  
		{
			return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "procedure"));
		}
		internal int procedureCount
		{
			get
			{
				return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "procedure"));
			}
		}

		internal bool Hasprocedure()
		{
			return(HasDomChild(NodeType.Element, "urn:hl7-org:v3", "procedure"));
		}
		
		#endregion
		#region procedure Indexed Property
		/// <summary>
		/// Creates an unattached procedure element and wraps it.
		/// </summary>
		internal POCD_MT000040_Procedure Newprocedure()
		{
			return(new POCD_MT000040_Procedure((XmlNode)(domNode.OwnerDocument.CreateElement("procedure", "urn:hl7-org:v3"))));
		}
		
		internal POCD_MT000040_Procedure GetprocedureAt(int index)
		{
			return(new POCD_MT000040_Procedure(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "procedure", index)));
		}

		internal XmlNode GetStartingprocedureCursor( )
		{
			return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "procedure"));
		}
		
		internal XmlNode GetAdvancedprocedureCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "procedure", curNode));
		}

		/// <summary>
		/// A null cursor throws XmlException with "Out of range".
		/// </summary>
		internal POCD_MT000040_Procedure GetprocedureValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return(new POCD_MT000040_Procedure(curNode));
		}		
		internal POCD_MT000040_Procedure Getprocedure()
		{
			return(GetprocedureAt(0));
		}
		
		internal POCD_MT000040_Procedure procedure
		{
			get
			{
				return(GetprocedureAt(0));
			}
		}
		
		internal void RemoveprocedureAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "procedure", index);
		}

		/// <summary>
		/// Removes index 0 only.
		/// </summary>
		internal void Removeprocedure()
		{
			RemoveprocedureAt(0);
		}

		internal void Addprocedure(POCD_MT000040_Procedure newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "procedure", newValue);
		}

		internal void InsertprocedureAt(POCD_MT000040_Procedure newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "procedure", index, newValue);
		}

		internal void ReplaceprocedureAt(POCD_MT000040_Procedure newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "procedure", index, newValue);
		}
		#endregion
		#endregion procedure
		#region substanceAdministration
		#region substanceAdministration MinCount, MaxCount, Getcount
		/// <summary>
		/// substanceAdministration bounds: 1 and 1.
		/// </summary>
		const int substanceAdministrationMinCount_CONST = 1;
		static internal int GetsubstanceAdministrationMinCount(  )  
		{
			return(POCD_MT000040_Entry.substanceAdministrationMinCount_CONST);
		}
		static internal int substanceAdministrationMinCount
		{
			get
			{
				return(POCD_MT000040_Entry.substanceAdministrationMinCount_CONST);
			}
		}

		const int substanceAdministrationMaxCount_CONST = 1;
		static internal int GetsubstanceAdministrationMaxCount(  )  
		{
			return(POCD_MT000040_Entry.substanceAdministrationMaxCount_CONST);
		}
		static internal int substanceAdministrationMaxCount
		{
			get
			{
				return(POCD_MT000040_Entry.substanceAdministrationMaxCount_CONST);
			}
		}
		/// <summary>
		/// Live count of substanceAdministration children.
		/// </summary>
		internal int GetsubstanceAdministrationCount()  
		{
			return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "substanceAdministration"));
		}
		internal int substanceAdministrationCount
		{
			get
			{
				return(DomChildCount(NodeType.Element, "urn:hl7-org:v3", "substanceAdministration"));
			}
		}

		internal bool HassubstanceAdministration()
		{
			return(HasDomChild(NodeType.Element, "urn:hl7-org:v3", "substanceAdministration"));
		}
		
		#endregion
		#region substanceAdministration Indexed Property
		/// <summary>
		/// Unattached substanceAdministration element wrapped for filling in before Add, Insert or
		/// Replace.
		/// </summary>
		internal POCD_MT000040_SubstanceAdministration NewsubstanceAdministration()
		{
			return(new POCD_MT000040_SubstanceAdministration((XmlNode)(domNode.OwnerDocument.CreateElement("substanceAdministration", "urn:hl7-org:v3"))));
		}
		
		internal POCD_MT000040_SubstanceAdministration GetsubstanceAdministrationAt(int index)
		{
			return(new POCD_MT000040_SubstanceAdministration(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "substanceAdministration", index)));
		}

		internal XmlNode GetStartingsubstanceAdministrationCursor( )
		{
			return(GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "substanceAdministration"));
		}
		
		internal XmlNode GetAdvancedsubstanceAdministrationCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "substanceAdministration", curNode));
		}

		/// <summary>
		/// Wraps the cursor node. A null cursor throws XmlException with "Out of range".
		/// </summary>
		internal POCD_MT000040_SubstanceAdministration GetsubstanceAdministrationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return(new POCD_MT000040_SubstanceAdministration(curNode));
		}		
		internal POCD_MT000040_SubstanceAdministration GetsubstanceAdministration()
		{
			return(GetsubstanceAdministrationAt(0));
		}
		
		internal POCD_MT000040_SubstanceAdministration substanceAdministration
		{
			get
			{
				return(GetsubstanceAdministrationAt(0));
			}
		}
		
		internal void RemovesubstanceAdministrationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "substanceAdministration", index);
		}

		/// <summary>
		/// Removes the first substanceAdministration only.
		/// </summary>
		internal void RemovesubstanceAdministration()
		{
			RemovesubstanceAdministrationAt(0);
		}

		/// <summary>
		/// Appends through AppendDomElement without checking the count against the maximum of 1.
		/// </summary>
		internal void AddsubstanceAdministration(POCD_MT000040_SubstanceAdministration newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "substanceAdministration", newValue);
		}

		internal void InsertsubstanceAdministrationAt(POCD_MT000040_SubstanceAdministration newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "substanceAdministration", index, newValue);
		}

		internal void ReplacesubstanceAdministrationAt(POCD_MT000040_SubstanceAdministration newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "substanceAdministration", index, newValue);
		}
		#endregion
		#endregion substanceAdministration

		/// <summary>
		/// Points all twelve collections at this entry. Each shown constructor calls it, and any
		/// new constructor or collection field must be added here, or enumerating that collection
		/// throws NullReferenceException.
		/// </summary>
		private void SetCollectionParents()
		{
			MynullFlavors.Parent = this;
			MycontextConductionInds.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			Myacts.Parent = this;
			Myencounters.Parent = this;
			Myobservations.Parent = this;
			MyobservationMedias.Parent = this;
			Myorganizers.Parent = this;
			Myprocedures.Parent = this;
			MysubstanceAdministrations.Parent = this;
		}
	}
}

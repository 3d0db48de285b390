/*
 * Wraps one XML element in the messaging namespace and exposes its ten child element kinds, from
 * Request through Observation, as typed wrapper objects over the DOM nodes themselves. Every
 * accessor passes an element kind, the namespace and a local name to helpers inherited from Node,
 * and counts, indexes and cursors are recomputed from the current tree on each call. Each
 * constructor wires ten nested collections back to this instance so that foreach can walk a child
 * kind. The enumerator behind each collection re-reads the count and fetches by index on every
 * step. AdjustPrefix walks all ten kinds in a fixed order and recurses into each child's wrapper,
 * and SetXsiType sets an xsi:type attribute on the wrapped element.
 */
using System.Collections.Generic;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Collections;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Every child kind gets the same member set: static minimum and maximum bounds, a live count,
	/// a first-item property, a factory for a detached element, indexed access, a cursor protocol,
	/// and remove, add, insert and replace operations. All of them filter children by element kind,
	/// the messaging namespace and the child's local name.
	/// </summary>
	internal class RefillResponseType: GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
	
		/// <summary>
		/// One collection field per child kind. Field initializers run before any constructor body,
		/// so these objects already exist when SetCollectionParents assigns their Parent. The
		/// collections hold no items of their own; they carry only the back-reference used to build
		/// enumerators.
		/// </summary>
		internal RefillResponseType.RequestCollection MyRequests= new RefillResponseType.RequestCollection();
		internal RefillResponseType.ResponseCollection MyResponses= new RefillResponseType.ResponseCollection();
		internal RefillResponseType.PharmacyCollection MyPharmacys= new RefillResponseType.PharmacyCollection();
		internal RefillResponseType.PrescriberCollection MyPrescribers= new RefillResponseType.PrescriberCollection();
		internal RefillResponseType.SupervisorCollection MySupervisors= new RefillResponseType.SupervisorCollection();
		internal RefillResponseType.FacilityCollection MyFacilitys= new RefillResponseType.FacilityCollection();
		internal RefillResponseType.PatientCollection MyPatients= new RefillResponseType.PatientCollection();
		internal RefillResponseType.MedicationPrescribedCollection MyMedicationPrescribeds= new RefillResponseType.MedicationPrescribedCollection();
		internal RefillResponseType.MedicationDispensedCollection MyMedicationDispenseds= new RefillResponseType.MedicationDispensedCollection();
		internal RefillResponseType.ObservationCollection MyObservations= new RefillResponseType.ObservationCollection();
		/// <summary>
		/// Lets a foreach loop run over the Request children: the collection stores only the owning
		/// RefillResponseType and hands a fresh RequestEnumerator to each loop, so two loops over
		/// the same collection keep independent positions.
		/// </summary>
		internal class RequestCollection: System.Collections.IEnumerable
		{
		
			/// <summary>
			/// Stays null until SetCollectionParents runs. If a collection never receives an owner,
			/// its enumerator gets a null parent, and the first MoveNext throws
			/// NullReferenceException.
			/// </summary>
			private RefillResponseType parent;
			/// <summary>
			/// Write-only, so the owner can be set but not read back through this type;
			/// GetEnumerator below is the only reader of parent.
			/// </summary>
			internal RefillResponseType Parent
			{
				set { parent = value;}
			}
			
			/// <summary>
			/// The non-generic IEnumerable path returns the same typed enumerator, so a plain
			/// IEnumerable loop sees the same wrappers, typed as object through
			/// IEnumerator.Current.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			/// <summary>
			/// foreach binds to this accessible method ahead of the explicit interface member, so
			/// inside the assembly the loop variable is typed as ShortRequestType instead of
			/// object.
			/// </summary>
			internal RequestEnumerator GetEnumerator()
			{
				return new RequestEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based cursor over the owner's Request children. It takes no snapshot: every
		/// MoveNext re-reads RequestCount and every Current builds a new ShortRequestType over the
		/// node at nIndex. Adding or removing Request children in the middle of a loop therefore
		/// changes what the remaining steps see.
		/// </summary>
		internal class RequestEnumerator : System.Collections.IEnumerator
		{
		
   			/// <summary>
   			/// Position among matching children only; -1 means before the first item, the state
   			/// IEnumerator expects after construction and after Reset.
   			/// </summary>
   			private int nIndex;
   			private readonly RefillResponseType parent;
   
			/// <summary>
			/// Starts before the first item, so the first MoveNext moves to index 0.
			/// </summary>
			internal RequestEnumerator(RefillResponseType par)
			{
	   			parent=par;
	  			nIndex = -1;
   			}

   			/// <summary>
   			/// Returns to before the first item; the next MoveNext compares against whatever the
   			/// count is at that moment, not the count when the loop began.
   			/// </summary>
   			public void Reset() 
   			{ 
      			nIndex = -1;
   			}
   
   			/// <summary>
   			/// Advances first, then compares with the live count. With one Request child, the first
   			/// call makes nIndex 0 and returns 0 &lt; 1, true; the second makes it 1 and returns
   			/// false. With none, the first call returns 0 &lt; 0, false, and the loop body never
   			/// runs. Further calls keep incrementing nIndex and keep returning false.
   			/// </summary>
   			public bool MoveNext() 
   			{
      			nIndex++;
      			return(nIndex < parent.RequestCount);
   			}
   
   			/// <summary>
   			/// Meaningful only after MoveNext has returned true. The value is a new wrapper around
   			/// an existing DOM node, so edits made through it change the document directly.
   			/// </summary>
   			internal ShortRequestType Current
   			{
      			get { return parent.GetRequestAt(nIndex); }
   			}
   
   			/// <summary>
   			/// Explicit interface member that forwards to the typed Current and returns the same
   			/// wrapper as object.
   			/// </summary>
   			object System.Collections.IEnumerator.Current
   			{
      			get { return Current; }
   			}
		}

		/// <summary>
		/// Same shape as RequestCollection, bound to Response children; its enumerators stop when
		/// the index reaches ResponseCount.
		/// </summary>
		internal class ResponseCollection: System.Collections.IEnumerable
		{
		
			private RefillResponseType parent;
			internal RefillResponseType Parent
			{
				set { parent = value;}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal ResponseEnumerator GetEnumerator()
			{
				return new ResponseEnumerator(parent);
			}
		}

		/// <summary>
		/// Mirrors RequestEnumerator over Response children. Current wraps the node at nIndex in a
		/// new ResponseType, and MoveNext checks the live ResponseCount.
		/// </summary>
		internal class ResponseEnumerator : System.Collections.IEnumerator
		{
		
   			private int nIndex;
   			private readonly RefillResponseType parent;
   
			internal ResponseEnumerator(RefillResponseType par)
			{
	   			parent=par;
	  			nIndex = -1;
   			}

   			public void Reset() 
   			{ 
      			nIndex = -1;
   			}
   
   			public bool MoveNext() 
   			{
      			nIndex++;
      			// With the 1-to-1 bound this loop yields exactly one item when the message is
      			// complete, and none if the Response has been removed.
      			return(nIndex < parent.ResponseCount);
   			}
   
   			internal ResponseType Current
   			{
      			get { return parent.GetResponseAt(nIndex); }
   			}
   
   			object System.Collections.IEnumerator.Current
   			{
      			get { return Current; }
   			}
		}

		/// <summary>
		/// Collection over Pharmacy children, wired to its owner by SetCollectionParents like the
		/// others.
		/// </summary>
		internal class PharmacyCollection: System.Collections.IEnumerable
		{
		
			private RefillResponseType parent;
			internal RefillResponseType Parent
			{
				set { parent = value;}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal PharmacyEnumerator GetEnumerator()
			{
				return new PharmacyEnumerator(parent);
			}
		}

		/// <summary>
		/// Enumerates Pharmacy children by index; each Current call builds a fresh PharmacyType
		/// from GetPharmacyAt.
		/// </summary>
		internal class PharmacyEnumerator : System.Collections.IEnumerator
		{
		
   			private int nIndex;
   			private readonly RefillResponseType parent;
   
			internal PharmacyEnumerator(RefillResponseType par)
			{
	   			parent=par;
	  			nIndex = -1;
   			}

   			public void Reset() 
   			{ 
      			nIndex = -1;
   			}
   
   			public bool MoveNext() 
   			{
      			nIndex++;
      			return(nIndex < parent.PharmacyCount);
   			}
   
   			internal PharmacyType Current
   			{
      			get { return parent.GetPharmacyAt(nIndex); }
   			}
   
   			object System.Collections.IEnumerator.Current
   			{
      			get { return Current; }
   			}
		}

		/// <summary>
		/// Collection over Prescriber children, wired to its owner by SetCollectionParents like the
		/// others.
		/// </summary>
		internal class PrescriberCollection: System.Collections.IEnumerable
		{
		
			private RefillResponseType parent;
			internal RefillResponseType Parent
			{
				set { parent = value;}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal PrescriberEnumerator GetEnumerator()
			{
				return new PrescriberEnumerator(parent);
			}
		}

		/// <summary>
		/// Enumerates Prescriber children by index against the live PrescriberCount.
		/// </summary>
		internal class PrescriberEnumerator : System.Collections.IEnumerator
		{
		
   			private int nIndex;
   			private readonly RefillResponseType parent;
   
			internal PrescriberEnumerator(RefillResponseType par)
			{
	   			parent=par;
	  			nIndex = -1;
   			}

   			public void Reset() 
   			{ 
      			nIndex = -1;
   			}
   
   			public bool MoveNext() 
   			{
      			nIndex++;
      			return(nIndex < parent.PrescriberCount);
   			}
   
   			internal PrescriberType Current
   			{
      			get { return parent.GetPrescriberAt(nIndex); }
   			}
   
   			object System.Collections.IEnumerator.Current
   			{
      			get { return Current; }
   			}
		}

		/// <summary>
		/// Collection over the optional Supervisor children; a loop over it runs zero or one time.
		/// </summary>
		internal class SupervisorCollection: System.Collections.IEnumerable
		{
		
			private RefillResponseType parent;
			internal RefillResponseType Parent
			{
				set { parent = value;}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal SupervisorEnumerator GetEnumerator()
			{
				return new SupervisorEnumerator(parent);
			}
		}

		/// <summary>
		/// Enumerates Supervisor children. When none exist, the first MoveNext returns 0 &lt; 0,
		/// false, so Current is never reached.
		/// </summary>
		internal class SupervisorEnumerator : System.Collections.IEnumerator
		{
		
   			private int nIndex;
   			private readonly RefillResponseType parent;
   
			internal SupervisorEnumerator(RefillResponseType par)
			{
	   			parent=par;
	  			nIndex = -1;
   			}

   			public void Reset() 
   			{ 
      			nIndex = -1;
   			}
   
   			public bool MoveNext() 
   			{
      			nIndex++;
      			return(nIndex < parent.SupervisorCount);
   			}
   
   			internal SupervisorType Current
   			{
      			get { return parent.GetSupervisorAt(nIndex); }
   			}
   
   			object System.Collections.IEnumerator.Current
   			{
      			get { return Current; }
   			}
		}

		/// <summary>
		/// Collection over Facility children, which are wrapped as MandatoryFaciltyType.
		/// </summary>
		internal class FacilityCollection: System.Collections.IEnumerable
		{
		
			private RefillResponseType parent;
			internal RefillResponseType Parent
			{
				set { parent = value;}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal FacilityEnumerator GetEnumerator()
			{
				return new FacilityEnumerator(parent);
			}
		}

		/// <summary>
		/// Enumerates Facility children; Current yields MandatoryFaciltyType, the same type
		/// GetFacilityAt returns.
		/// </summary>
		internal class FacilityEnumerator : System.Collections.IEnumerator
		{
		
   			private int nIndex;
   			private readonly RefillResponseType parent;
   
			internal FacilityEnumerator(RefillResponseType par)
			{
	   			parent=par;
	  			nIndex = -1;
   			}

   			public void Reset() 
   			{ 
      			nIndex = -1;
   			}
   
   			public bool MoveNext() 
   			{
      			nIndex++;
      			return(nIndex < parent.FacilityCount);
   			}
   
   			internal MandatoryFaciltyType Current
   			{
      			get { return parent.GetFacilityAt(nIndex); }
   			}
   
   			object System.Collections.IEnumerator.Current
   			{
      			get { return Current; }
   			}
		}

		/// <summary>
		/// Collection over Patient children, wired to its owner by SetCollectionParents like the
		/// others.
		/// </summary>
		internal class PatientCollection: System.Collections.IEnumerable
		{
		
			private RefillResponseType parent;
			internal RefillResponseType Parent
			{
				set { parent = value;}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal PatientEnumerator GetEnumerator()
			{
				return new PatientEnumerator(parent);
			}
		}

		/// <summary>
		/// Enumerates Patient children by index against the live PatientCount.
		/// </summary>
		internal class PatientEnumerator : System.Collections.IEnumerator
		{
		
   			private int nIndex;
   			private readonly RefillResponseType parent;
   
			internal PatientEnumerator(RefillResponseType par)
			{
	   			parent=par;
	  			nIndex = -1;
   			}

   			public void Reset() 
   			{ 
      			nIndex = -1;
   			}
   
   			public bool MoveNext() 
   			{
      			nIndex++;
      			return(nIndex < parent.PatientCount);
   			}
   
   			internal PatientType Current
   			{
      			get { return parent.GetPatientAt(nIndex); }
   			}
   
   			object System.Collections.IEnumerator.Current
   			{
      			get { return Current; }
   			}
		}

		/// <summary>
		/// Collection over MedicationPrescribed children, which are wrapped as
		/// RefillResponsePrescribedMedicationType.
		/// </summary>
		internal class MedicationPrescribedCollection: System.Collections.IEnumerable
		{
		
			private RefillResponseType parent;
			internal RefillResponseType Parent
			{
				set { parent = value;}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal MedicationPrescribedEnumerator GetEnumerator()
			{
				return new MedicationPrescribedEnumerator(parent);
			}
		}

		/// <summary>
		/// Enumerates MedicationPrescribed children; each Current builds a new
		/// RefillResponsePrescribedMedicationType over the node at nIndex.
		/// </summary>
		internal class MedicationPrescribedEnumerator : System.Collections.IEnumerator
		{
		
   			private int nIndex;
   			private readonly RefillResponseType parent;
   
			internal MedicationPrescribedEnumerator(RefillResponseType par)
			{
	   			parent=par;
	  			nIndex = -1;
   			}

   			public void Reset() 
   			{ 
      			nIndex = -1;
   			}
   
   			public bool MoveNext() 
   			{
      			nIndex++;
      			return(nIndex < parent.MedicationPrescribedCount);
   			}
   
   			internal RefillResponsePrescribedMedicationType Current
   			{
      			get { return parent.GetMedicationPrescribedAt(nIndex); }
   			}
   
   			object System.Collections.IEnumerator.Current
   			{
      			get { return Current; }
   			}
		}

		/// <summary>
		/// Collection over MedicationDispensed children, which are wrapped as
		/// RefillResponseDispensedMedicationType.
		/// </summary>
		internal class MedicationDispensedCollection: System.Collections.IEnumerable
		{
		
			private RefillResponseType parent;
			internal RefillResponseType Parent
			{
				set { parent = value;}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal MedicationDispensedEnumerator GetEnumerator()
			{
				return new MedicationDispensedEnumerator(parent);
			}
		}

		/// <summary>
		/// Enumerates MedicationDispensed children by index against the live
		/// MedicationDispensedCount.
		/// </summary>
		internal class MedicationDispensedEnumerator : System.Collections.IEnumerator
		{
		
   			private int nIndex;
   			private readonly RefillResponseType parent;
   
			internal MedicationDispensedEnumerator(RefillResponseType par)
			{
	   			parent=par;
	  			nIndex = -1;
   			}

   			public void Reset() 
   			{ 
      			nIndex = -1;
   			}
   
   			public bool MoveNext() 
   			{
      			nIndex++;
      			return(nIndex < parent.MedicationDispensedCount);
   			}
   
   			internal RefillResponseDispensedMedicationType Current
   			{
      			get { return parent.GetMedicationDispensedAt(nIndex); }
   			}
   
   			object System.Collections.IEnumerator.Current
   			{
      			get { return Current; }
   			}
		}

		/// <summary>
		/// Collection over the optional Observation children, the last of the ten.
		/// </summary>
		internal class ObservationCollection: System.Collections.IEnumerable
		{
		
			private RefillResponseType parent;
			internal RefillResponseType Parent
			{
				set { parent = value;}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal ObservationEnumerator GetEnumerator()
			{
				return new ObservationEnumerator(parent);
			}
		}

		/// <summary>
		/// Enumerates Observation children by index; a loop runs zero or one time within the
		/// bounds.
		/// </summary>
		internal class ObservationEnumerator : System.Collections.IEnumerator
		{
		
   			private int nIndex;
   			private readonly RefillResponseType parent;
   
			internal ObservationEnumerator(RefillResponseType par)
			{
	   			parent=par;
	  			nIndex = -1;
   			}

   			public void Reset() 
   			{ 
      			nIndex = -1;
   			}
   
   			public bool MoveNext() 
   			{
      			nIndex++;
      			return(nIndex < parent.ObservationCount);
   			}
   
   			internal ObservationType Current
   			{
      			get { return parent.GetObservationAt(nIndex); }
   			}
   
   			object System.Collections.IEnumerator.Current
   			{
      			get { return Current; }
   			}
		}

		/// <summary>
		/// Each constructor hands its argument to the matching Node constructor and then points all
		/// ten collections at this instance. Every constructor needs that final call, or a foreach
		/// over a collection would start with a null owner.
		/// </summary>
		internal RefillResponseType(XmlDocument doc):base(doc)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Builds the wrapper over a given XmlNode. The child wrappers in this class are created
		/// the same way, from the XmlNode of a matching child.
		/// </summary>
		internal RefillResponseType(XmlNode node):base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Takes another Node wrapper. Whatever the base constructor takes from it, the collections
		/// are re-pointed at this new instance, not at the argument.
		/// </summary>
		internal RefillResponseType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node):base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Forwards the document wrapper, namespace URI, prefix and local name unchanged to Node;
		/// this class adds only the collection wiring.
		/// </summary>
		internal RefillResponseType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name):base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Replaces the Node version. For each of the ten child kinds, in the order Request,
		/// Response, Pharmacy, Prescriber, Supervisor, Facility, Patient, MedicationPrescribed,
		/// MedicationDispensed, Observation, it visits every matching child element. It calls
		/// InternalAdjustPrefix on that node with true, then calls AdjustPrefix on a temporary
		/// typed wrapper so that the pass continues into that child's own children. Child elements
		/// with other names, or in other namespaces, are not visited here.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Cursor loop: GetDomFirstChild gives the first Request element and GetDomNextChild
			// gives the next one after curNode. Null ends the loop, so with no Request children
			// the body never runs.
			for (XmlNode curNode=this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Request"); curNode!=null; curNode=this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Request", curNode))
			{
				// The node itself is handled before its wrapper recurses, so each level is
				// processed before its descendants.
				InternalAdjustPrefix(curNode, true);
				ShortRequestType tempShortRequestType;
				// The wrapper is dropped after the call; it exists only to reach
				// ShortRequestType's own AdjustPrefix for this node's subtree.
				tempShortRequestType = new ShortRequestType(curNode);
				tempShortRequestType.AdjustPrefix();
			}
			
			// The same two steps for the Response child; ResponseType's override handles its
			// subtree.
			for (XmlNode curNode=this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Response"); curNode!=null; curNode=this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Response", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				ResponseType tempResponseType;
				tempResponseType = new ResponseType(curNode);
				tempResponseType.AdjustPrefix();
			}
			
			// The Pharmacy child is handled the same way, with PharmacyType carrying the
			// recursion.
			for (XmlNode curNode=this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy"); curNode!=null; curNode=this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				PharmacyType tempPharmacyType;
				tempPharmacyType = new PharmacyType(curNode);
				tempPharmacyType.AdjustPrefix();
			}
			
			// The Prescriber child is handled the same way, with PrescriberType carrying the
			// recursion.
			for (XmlNode curNode=this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber"); curNode!=null; curNode=this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				PrescriberType tempPrescriberType;
				tempPrescriberType = new PrescriberType(curNode);
				tempPrescriberType.AdjustPrefix();
			}
			
			// Supervisor is optional, so this loop may run zero times.
			for (XmlNode curNode=this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor"); curNode!=null; curNode=this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				SupervisorType tempSupervisorType;
				tempSupervisorType = new SupervisorType(curNode);
				tempSupervisorType.AdjustPrefix();
			}
			
			// Facility nodes are wrapped as MandatoryFaciltyType, the same type GetFacilityAt
			// returns, so both paths treat the node alike.
			for (XmlNode curNode=this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Facility"); curNode!=null; curNode=this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Facility", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				MandatoryFaciltyType tempFacilityType;
				tempFacilityType = new MandatoryFaciltyType(curNode);
				tempFacilityType.AdjustPrefix();
			}
			
			// The Patient child is handled the same way, with PatientType carrying the recursion.
			for (XmlNode curNode=this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Patient"); curNode!=null; curNode=this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Patient", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				PatientType tempPatientType;
				tempPatientType = new PatientType(curNode);
				tempPatientType.AdjustPrefix();
			}
			
			// MedicationPrescribed uses RefillResponsePrescribedMedicationType, so its recursion
			// follows that type's override rather than any other medication wrapper's.
			for (XmlNode curNode=this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed"); curNode!=null; curNode=this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				RefillResponsePrescribedMedicationType tempRefillResponsePrescribedMedicationType;
				tempRefillResponsePrescribedMedicationType = new RefillResponsePrescribedMedicationType(curNode);
				tempRefillResponsePrescribedMedicationType.AdjustPrefix();
			}
			
			// MedicationDispensed uses RefillResponseDispensedMedicationType for the same reason.
			for (XmlNode curNode=this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed"); curNode!=null; curNode=this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				RefillResponseDispensedMedicationType tempRefillResponseDispensedMedicationType;
				tempRefillResponseDispensedMedicationType = new RefillResponseDispensedMedicationType(curNode);
				tempRefillResponseDispensedMedicationType.AdjustPrefix();
			}
			
			// Observation is visited last. Each loop starts again from the first child under its
			// own name filter, so visiting the ten kinds in this order does not depend on the
			// order of the elements in the document.
			for (XmlNode curNode=this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Observation"); curNode!=null; curNode=this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Observation", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				ObservationType tempObservationType;
				tempObservationType = new ObservationType(curNode);
				tempObservationType.AdjustPrefix();
			}
			
		}

		/// <summary>
		/// Sets an xsi:type attribute with the value RefillResponse, in the XML Schema instance
		/// namespace, on the wrapped element. A second call updates the same attribute instead of
		/// adding another, because XmlElement.SetAttribute with a local name and namespace URI
		/// reuses an existing attribute.
		/// </summary>
		internal void SetXsiType()
		{
			// The cast requires domNode to be an XmlElement; any other node kind, such as a whole
			// XmlDocument, throws InvalidCastException here.
			System.Xml.XmlElement tempElement = (System.Xml.XmlElement)domNode;
		
			// The value is written as a bare type name with no namespace prefix.
			tempElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "RefillResponse");
		}

		/// <summary>
		/// Gives each collection its back-reference to this instance. The field initializers have
		/// already created the collections, so no setter runs on a null field. The enumerators only
		/// read parent, so setting it once per instance is enough.
		/// </summary>
		private void SetCollectionParents()
		{
			MyRequests.Parent=this;
			MyResponses.Parent=this;
			MyPharmacys.Parent=this;
			MyPrescribers.Parent=this;
			MySupervisors.Parent=this;
			MyFacilitys.Parent=this;
			MyPatients.Parent=this;
			MyMedicationPrescribeds.Parent=this;
			MyMedicationDispenseds.Parent=this;
			MyObservations.Parent=this;
		}
		
		/// <summary>
		/// Static bounds for Request are 0 to 1, so a refill response may omit it. The add, insert
		/// and remove methods in this class do not read these values, so keeping a document within
		/// them is up to the caller.
		/// </summary>
		internal static int RequestMinCount
		{
			get { return 0;}
		}
		
		/// <summary>
		/// The upper bound of 1 means at most one Request child is expected.
		/// </summary>
		internal static int RequestMaxCount
		{
			get { return 1;}
		}
		
		/// <summary>
		/// Counted on each read by the base helper, using the element kind, the messaging namespace
		/// and the Request name, so the result changes as soon as children are added or removed.
		/// </summary>
		internal int RequestCount
		{
			get { return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Request");}
		}
		
		/// <summary>
		/// Shortcut for the first Request, the same as GetRequest(). Because Request is optional,
		/// check HasRequest first rather than relying on index 0 existing.
		/// </summary>
		internal ShortRequestType Request
		{
			get { return this.GetRequestAt(0);}
		}
		
		/// <summary>
		/// Method forms of the static bounds; they return the same constants as RequestMinCount and
		/// RequestMaxCount.
		/// </summary>
		internal static int GetRequestMinCount()
		{
			return 0;
		}
		
		internal static int GetRequestMaxCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Same query as the RequestCount property.
		/// </summary>
		internal int GetRequestCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Request");
		}

		/// <summary>
		/// Presence test with the same filter; for a 0-to-1 child it answers the same question as
		/// RequestCount &gt; 0.
		/// </summary>
		internal bool HasRequest()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Request");
		}

		/// <summary>
		/// Creates a detached Request element in the messaging namespace inside this node's owner
		/// document and wraps it as ShortRequestType. It is not part of the tree until it is passed
		/// to AddRequest, InsertRequestAt or ReplaceRequestAt. Using the owner document matters
		/// because the DOM will not insert a node from a different XmlDocument without importing
		/// it. An XmlDocument's own OwnerDocument is null, so domNode must be a node inside a
		/// document.
		/// </summary>
		internal ShortRequestType NewRequest()
		{
			return new ShortRequestType(((XmlDocument)domNode.OwnerDocument).CreateElement("Request", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// The index counts only Request elements in the messaging namespace, not all children:
		/// with children Response then Request, index 0 reaches the Request. Each call creates a
		/// new wrapper.
		/// </summary>
		internal ShortRequestType GetRequestAt(int index)
		{
				
			return new ShortRequestType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Request", index));
		}

		/// <summary>
		/// Starts the cursor protocol: take this node and, while it is not null, pass it to
		/// GetRequestValueAtCursor, then step with GetAdvancedRequestCursor. AdjustPrefix uses the
		/// same loop.
		/// </summary>
		internal XmlNode GetStartingRequestCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Request");
		}	

		/// <summary>
		/// Returns the next Request sibling after curNode under the same filter, or null at the
		/// end, which cursor loops treat as the stop signal.
		/// </summary>
		internal XmlNode GetAdvancedRequestCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Request", curNode);
		}	
		
		/// <summary>
		/// Turns a cursor into a typed wrapper over that same node.
		/// </summary>
		internal ShortRequestType GetRequestValueAtCursor(XmlNode curNode)
		{
			// A null cursor means iteration has run past the last Request or none existed. It is
			// reported as an XmlException with the message Out of range rather than returning a
			// wrapper around null.
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			else
			{
				return new ShortRequestType(curNode);
			}	
		}	
		
		/// <summary>
		/// Method form of the Request property; both read index 0.
		/// </summary>
		internal ShortRequestType GetRequest()
		{
			return this.GetRequestAt(0);
		}
		
		/// <summary>
		/// Removes the Request child at the given index, counted with the same filter as
		/// GetRequestAt.
		/// </summary>
		internal void RemoveRequestAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Request", index);
		}
		
		/// <summary>
		/// Removes the first Request; with at most one allowed, this clears the child.
		/// </summary>
		internal void RemoveRequest()
		{
			RemoveRequestAt(0);
		}
		
		/// <summary>
		/// Appends newValue under the Request name in the messaging namespace and returns the
		/// XmlNode that AppendDomElement reports. With a maximum of 1, add only when HasRequest is
		/// false; this method does not check the bound.
		/// </summary>
		internal XmlNode AddRequest(ShortRequestType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Request", newValue);
		}
		
		/// <summary>
		/// Places newValue at the given position among Request children. The argument order is
		/// value then index, while InsertDomElementAt takes the index before the value.
		/// </summary>
		internal void InsertRequestAt(ShortRequestType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
		}
		
		/// <summary>
		/// Swaps the Request at the given index for newValue; for a 0-to-1 child, index 0 is the
		/// only position that can hold one.
		/// </summary>
		internal void ReplaceRequestAt(ShortRequestType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
		}
		
		/// <summary>
		/// Response is required, with bounds of 1 to 1, so a complete refill response has exactly
		/// one. RemoveResponse leaves the element below its minimum until a new Response is added.
		/// </summary>
		internal static int ResponseMinCount
		{
			get { return 1;}
		}
		
		internal static int ResponseMaxCount
		{
			get { return 1;}
		}
		
		/// <summary>
		/// Live count of Response children; within bounds it is 1.
		/// </summary>
		internal int ResponseCount
		{
			get { return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Response");}
		}
		
		/// <summary>
		/// First Response. Because the minimum is 1, index 0 is expected to exist in a complete
		/// message.
		/// </summary>
		internal ResponseType Response
		{
			get { return this.GetResponseAt(0);}
		}
		
		internal static int GetResponseMinCount()
		{
			return 1;
		}
		
		internal static int GetResponseMaxCount()
		{
			return 1;
		}
		
		internal int GetResponseCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Response");
		}

		internal bool HasResponse()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Response");
		}

		/// <summary>
		/// Detached Response element from the owner document. Attach it with AddResponse or, to
		/// change an existing one, with ReplaceResponseAt at index 0, which keeps the count at 1.
		/// </summary>
		internal ResponseType NewResponse()
		{
			return new ResponseType(((XmlDocument)domNode.OwnerDocument).CreateElement("Response", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Indexes only Response elements in the messaging namespace and wraps the match in a new
		/// ResponseType.
		/// </summary>
		internal ResponseType GetResponseAt(int index)
		{
				
			return new ResponseType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Response", index));
		}

		internal XmlNode GetStartingResponseCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Response");
		}	

		internal XmlNode GetAdvancedResponseCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Response", curNode);
		}	
		
		/// <summary>
		/// A null cursor raises XmlException with the message Out of range, as with Request.
		/// </summary>
		internal ResponseType GetResponseValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			else
			{
				return new ResponseType(curNode);
			}	
		}	
		
		internal ResponseType GetResponse()
		{
			return this.GetResponseAt(0);
		}
		
		internal void RemoveResponseAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Response", index);
		}
		
		internal void RemoveResponse()
		{
			RemoveResponseAt(0);
		}
		
		/// <summary>
		/// With one Response both required and allowed, adding fits only a tree that has none yet;
		/// ReplaceResponseAt suits the usual case.
		/// </summary>
		internal XmlNode AddResponse(ResponseType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Response", newValue);
		}
		
		internal void InsertResponseAt(ResponseType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Response", index, newValue);
		}
		
		internal void ReplaceResponseAt(ResponseType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Response", index, newValue);
		}
		
		/// <summary>
		/// Pharmacy bounds are 1 to 1, like Response; a complete message carries exactly one.
		/// </summary>
		internal static int PharmacyMinCount
		{
			get { return 1;}
		}
		
		internal static int PharmacyMaxCount
		{
			get { return 1;}
		}
		
		/// <summary>
		/// Live count of Pharmacy children under the same kind, namespace and name filter.
		/// </summary>
		internal int PharmacyCount
		{
			get { return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");}
		}
		
		internal PharmacyType Pharmacy
		{
			get { return this.GetPharmacyAt(0);}
		}
		
		internal static int GetPharmacyMinCount()
		{
			return 1;
		}
		
		internal static int GetPharmacyMaxCount()
		{
			return 1;
		}
		
		internal int GetPharmacyCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
		}

		internal bool HasPharmacy()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
		}

		/// <summary>
		/// Detached Pharmacy element built in the owner document, ready for AddPharmacy or
		/// ReplacePharmacyAt.
		/// </summary>
		internal PharmacyType NewPharmacy()
		{
			return new PharmacyType(((XmlDocument)domNode.OwnerDocument).CreateElement("Pharmacy", "http://www.surescripts.com/messaging"));
		}

		internal PharmacyType GetPharmacyAt(int index)
		{
				
			return new PharmacyType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index));
		}

		internal XmlNode GetStartingPharmacyCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
		}	

		internal XmlNode GetAdvancedPharmacyCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode);
		}	
		
		/// <summary>
		/// A null cursor raises XmlException with the message Out of range; otherwise the node is
		/// wrapped as PharmacyType.
		/// </summary>
		internal PharmacyType GetPharmacyValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			else
			{
				return new PharmacyType(curNode);
			}	
		}	
		
		internal PharmacyType GetPharmacy()
		{
			return this.GetPharmacyAt(0);
		}
		
		internal void RemovePharmacyAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index);
		}
		
		/// <summary>
		/// Removing the only Pharmacy drops the count below the minimum of 1 until another is
		/// added.
		/// </summary>
		internal void RemovePharmacy()
		{
			RemovePharmacyAt(0);
		}
		
		internal XmlNode AddPharmacy(PharmacyType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Pharmacy", newValue);
		}
		
		internal void InsertPharmacyAt(PharmacyType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
		}
		
		internal void ReplacePharmacyAt(PharmacyType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
		}
		
		/// <summary>
		/// Prescriber is required, with bounds of 1 to 1.
		/// </summary>
		internal static int PrescriberMinCount
		{
			get { return 1;}
		}
		
		internal static int PrescriberMaxCount
		{
			get { return 1;}
		}
		
		/// <summary>
		/// Live count of Prescriber children, re-read on each access.
		/// </summary>
		internal int PrescriberCount
		{
			get { return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");}
		}
		
		internal PrescriberType Prescriber
		{
			get { return this.GetPrescriberAt(0);}
		}
		
		internal static int GetPrescriberMinCount()
		{
			return 1;
		}
		
		internal static int GetPrescriberMaxCount()
		{
			return 1;
		}
		
		internal int GetPrescriberCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
		}

		internal bool HasPrescriber()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
		}

		/// <summary>
		/// Detached Prescriber element built in the owner document; it joins the tree only through
		/// AddPrescriber, InsertPrescriberAt or ReplacePrescriberAt.
		/// </summary>
		internal PrescriberType NewPrescriber()
		{
			return new PrescriberType(((XmlDocument)domNode.OwnerDocument).CreateElement("Prescriber", "http://www.surescripts.com/messaging"));
		}

		internal PrescriberType GetPrescriberAt(int index)
		{
				
			return new PrescriberType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index));
		}

		internal XmlNode GetStartingPrescriberCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
		}	

		internal XmlNode GetAdvancedPrescriberCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode);
		}	
		
		/// <summary>
		/// A null cursor raises XmlException with the message Out of range; otherwise the node is
		/// wrapped as PrescriberType.
		/// </summary>
		internal PrescriberType GetPrescriberValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			else
			{
				return new PrescriberType(curNode);
			}	
		}	
		
		internal PrescriberType GetPrescriber()
		{
			return this.GetPrescriberAt(0);
		}
		
		internal void RemovePrescriberAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index);
		}
		
		internal void RemovePrescriber()
		{
			RemovePrescriberAt(0);
		}
		
		/// <summary>
		/// Appends a Prescriber without consulting the maximum of 1.
		/// </summary>
		internal XmlNode AddPrescriber(PrescriberType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Prescriber", newValue);
		}
		
		internal void InsertPrescriberAt(PrescriberType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
		}
		
		internal void ReplacePrescriberAt(PrescriberType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
		}
		
		/// <summary>
		/// Supervisor is optional, with bounds of 0 to 1, like Request; check HasSupervisor before
		/// reading the Supervisor property.
		/// </summary>
		internal static int SupervisorMinCount
		{
			get { return 0;}
		}
		
		internal static int SupervisorMaxCount
		{
			get { return 1;}
		}
		
		/// <summary>
		/// Zero when no Supervisor is present, in which case the Supervisor enumerator yields
		/// nothing.
		/// </summary>
		internal int SupervisorCount
		{
			get { return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");}
		}
		
		internal SupervisorType Supervisor
		{
			get { return this.GetSupervisorAt(0);}
		}
		
		internal static int GetSupervisorMinCount()
		{
			return 0;
		}
		
		internal static int GetSupervisorMaxCount()
		{
			return 1;
		}
		
		internal int GetSupervisorCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
		}

		internal bool HasSupervisor()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
		}

		/// <summary>
		/// Detached Supervisor element built in the owner document.
		/// </summary>
		internal SupervisorType NewSupervisor()
		{
			return new SupervisorType(((XmlDocument)domNode.OwnerDocument).CreateElement("Supervisor", "http://www.surescripts.com/messaging"));
		}

		internal SupervisorType GetSupervisorAt(int index)
		{
				
			return new SupervisorType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", index));
		}

		internal XmlNode GetStartingSupervisorCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
		}	

		internal XmlNode GetAdvancedSupervisorCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", curNode);
		}	
		
		/// <summary>
		/// A null cursor raises XmlException with the message Out of range; otherwise the node is
		/// wrapped as SupervisorType.
		/// </summary>
		internal SupervisorType GetSupervisorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			else
			{
				return new SupervisorType(curNode);
			}	
		}	
		
		internal SupervisorType GetSupervisor()
		{
			return this.GetSupervisorAt(0);
		}
		
		internal void RemoveSupervisorAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", index);
		}
		
		internal void RemoveSupervisor()
		{
			RemoveSupervisorAt(0);
		}
		
		internal XmlNode AddSupervisor(SupervisorType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Supervisor", newValue);
		}
		
		internal void InsertSupervisorAt(SupervisorType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Supervisor", index, newValue);
		}
		
		internal void ReplaceSupervisorAt(SupervisorType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Supervisor", index, newValue);
		}
		
		/// <summary>
		/// Facility is optional, with bounds of 0 to 1.
		/// </summary>
		internal static int FacilityMinCount
		{
			get { return 0;}
		}
		
		internal static int FacilityMaxCount
		{
			get { return 1;}
		}
		
		/// <summary>
		/// Live count of Facility children; within bounds it is 0 or 1.
		/// </summary>
		internal int FacilityCount
		{
			get { return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Facility");}
		}
		
		internal MandatoryFaciltyType Facility
		{
			get { return this.GetFacilityAt(0);}
		}
		
		internal static int GetFacilityMinCount()
		{
			return 0;
		}
		
		internal static int GetFacilityMaxCount()
		{
			return 1;
		}
		
		internal int GetFacilityCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
		}

		internal bool HasFacility()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
		}

		/// <summary>
		/// Detached Facility element created in the owner document and wrapped as
		/// MandatoryFaciltyType.
		/// </summary>
		internal MandatoryFaciltyType NewFacility()
		{
			return new MandatoryFaciltyType(((XmlDocument)domNode.OwnerDocument).CreateElement("Facility", "http://www.surescripts.com/messaging"));
		}

		internal MandatoryFaciltyType GetFacilityAt(int index)
		{
				
			return new MandatoryFaciltyType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Facility", index));
		}

		internal XmlNode GetStartingFacilityCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
		}	

		internal XmlNode GetAdvancedFacilityCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Facility", curNode);
		}	
		
		/// <summary>
		/// A null cursor raises XmlException with the message Out of range; otherwise the node is
		/// wrapped as MandatoryFaciltyType.
		/// </summary>
		internal MandatoryFaciltyType GetFacilityValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			else
			{
				return new MandatoryFaciltyType(curNode);
			}	
		}	
		
		internal MandatoryFaciltyType GetFacility()
		{
			return this.GetFacilityAt(0);
		}
		
		internal void RemoveFacilityAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Facility", index);
		}
		
		internal void RemoveFacility()
		{
			RemoveFacilityAt(0);
		}
		
		internal XmlNode AddFacility(MandatoryFaciltyType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Facility", newValue);
		}
		
		internal void InsertFacilityAt(MandatoryFaciltyType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Facility", index, newValue);
		}
		
		internal void ReplaceFacilityAt(MandatoryFaciltyType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Facility", index, newValue);
		}
		
		/// <summary>
		/// Patient is required, with bounds of 1 to 1.
		/// </summary>
		internal static int PatientMinCount
		{
			get { return 1;}
		}
		
		internal static int PatientMaxCount
		{
			get { return 1;}
		}
		
		/// <summary>
		/// Live count of Patient children, re-read on each access.
		/// </summary>
		internal int PatientCount
		{
			get { return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Patient");}
		}
		
		internal PatientType Patient
		{
			get { return this.GetPatientAt(0);}
		}
		
		internal static int GetPatientMinCount()
		{
			return 1;
		}
		
		internal static int GetPatientMaxCount()
		{
			return 1;
		}
		
		internal int GetPatientCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
		}

		internal bool HasPatient()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
		}

		/// <summary>
		/// Detached Patient element built in the owner document; attach it before use, or it stays
		/// outside the message.
		/// </summary>
		internal PatientType NewPatient()
		{
			return new PatientType(((XmlDocument)domNode.OwnerDocument).CreateElement("Patient", "http://www.surescripts.com/messaging"));
		}

		internal PatientType GetPatientAt(int index)
		{
				
			return new PatientType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index));
		}

		internal XmlNode GetStartingPatientCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
		}	

		internal XmlNode GetAdvancedPatientCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Patient", curNode);
		}	
		
		/// <summary>
		/// A null cursor raises XmlException with the message Out of range; otherwise the node is
		/// wrapped as PatientType.
		/// </summary>
		internal PatientType GetPatientValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			else
			{
				return new PatientType(curNode);
			}	
		}	
		
		internal PatientType GetPatient()
		{
			return this.GetPatientAt(0);
		}
		
		internal void RemovePatientAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index);
		}
		
		internal void RemovePatient()
		{
			RemovePatientAt(0);
		}
		
		internal XmlNode AddPatient(PatientType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Patient", newValue);
		}
		
		internal void InsertPatientAt(PatientType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Patient", index, newValue);
		}
		
		internal void ReplacePatientAt(PatientType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Patient", index, newValue);
		}
		
		/// <summary>
		/// MedicationPrescribed is required, with bounds of 1 to 1.
		/// </summary>
		internal static int MedicationPrescribedMinCount
		{
			get { return 1;}
		}
		
		internal static int MedicationPrescribedMaxCount
		{
			get { return 1;}
		}
		
		/// <summary>
		/// Live count of MedicationPrescribed children.
		/// </summary>
		internal int MedicationPrescribedCount
		{
			get { return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");}
		}
		
		internal RefillResponsePrescribedMedicationType MedicationPrescribed
		{
			get { return this.GetMedicationPrescribedAt(0);}
		}
		
		internal static int GetMedicationPrescribedMinCount()
		{
			return 1;
		}
		
		internal static int GetMedicationPrescribedMaxCount()
		{
			return 1;
		}
		
		internal int GetMedicationPrescribedCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
		}

		internal bool HasMedicationPrescribed()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
		}

		/// <summary>
		/// Detached MedicationPrescribed element wrapped as RefillResponsePrescribedMedicationType.
		/// </summary>
		internal RefillResponsePrescribedMedicationType NewMedicationPrescribed()
		{
			return new RefillResponsePrescribedMedicationType(((XmlDocument)domNode.OwnerDocument).CreateElement("MedicationPrescribed", "http://www.surescripts.com/messaging"));
		}

		internal RefillResponsePrescribedMedicationType GetMedicationPrescribedAt(int index)
		{
				
			return new RefillResponsePrescribedMedicationType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", index));
		}

		internal XmlNode GetStartingMedicationPrescribedCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
		}	

		internal XmlNode GetAdvancedMedicationPrescribedCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", curNode);
		}	
		
		/// <summary>
		/// A null cursor raises XmlException with the message Out of range; otherwise the node is
		/// wrapped as RefillResponsePrescribedMedicationType.
		/// </summary>
		internal RefillResponsePrescribedMedicationType GetMedicationPrescribedValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			else
			{
				return new RefillResponsePrescribedMedicationType(curNode);
			}	
		}	
		
		internal RefillResponsePrescribedMedicationType GetMedicationPrescribed()
		{
			return this.GetMedicationPrescribedAt(0);
		}
		
		internal void RemoveMedicationPrescribedAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", index);
		}
		
		internal void RemoveMedicationPrescribed()
		{
			RemoveMedicationPrescribedAt(0);
		}
		
		internal XmlNode AddMedicationPrescribed(RefillResponsePrescribedMedicationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "MedicationPrescribed", newValue);
		}
		
		internal void InsertMedicationPrescribedAt(RefillResponsePrescribedMedicationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "MedicationPrescribed", index, newValue);
		}
		
		internal void ReplaceMedicationPrescribedAt(RefillResponsePrescribedMedicationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "MedicationPrescribed", index, newValue);
		}
		
		/// <summary>
		/// MedicationDispensed is required, with bounds of 1 to 1.
		/// </summary>
		internal static int MedicationDispensedMinCount
		{
			get { return 1;}
		}
		
		internal static int MedicationDispensedMaxCount
		{
			get { return 1;}
		}
		
		/// <summary>
		/// Live count of MedicationDispensed children.
		/// </summary>
		internal int MedicationDispensedCount
		{
			get { return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed");}
		}
		
		internal RefillResponseDispensedMedicationType MedicationDispensed
		{
			get { return this.GetMedicationDispensedAt(0);}
		}
		
		internal static int GetMedicationDispensedMinCount()
		{
			return 1;
		}
		
		internal static int GetMedicationDispensedMaxCount()
		{
			return 1;
		}
		
		internal int GetMedicationDispensedCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed");
		}

		internal bool HasMedicationDispensed()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed");
		}

		/// <summary>
		/// Detached MedicationDispensed element wrapped as RefillResponseDispensedMedicationType.
		/// </summary>
		internal RefillResponseDispensedMedicationType NewMedicationDispensed()
		{
			return new RefillResponseDispensedMedicationType(((XmlDocument)domNode.OwnerDocument).CreateElement("MedicationDispensed", "http://www.surescripts.com/messaging"));
		}

		internal RefillResponseDispensedMedicationType GetMedicationDispensedAt(int index)
		{
				
			return new RefillResponseDispensedMedicationType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed", index));
		}

		internal XmlNode GetStartingMedicationDispensedCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed");
		}	

		internal XmlNode GetAdvancedMedicationDispensedCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed", curNode);
		}	
		
		/// <summary>
		/// A null cursor raises XmlException with the message Out of range; otherwise the node is
		/// wrapped as RefillResponseDispensedMedicationType.
		/// </summary>
		internal RefillResponseDispensedMedicationType GetMedicationDispensedValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			else
			{
				return new RefillResponseDispensedMedicationType(curNode);
			}	
		}	
		
		internal RefillResponseDispensedMedicationType GetMedicationDispensed()
		{
			return this.GetMedicationDispensedAt(0);
		}
		
		internal void RemoveMedicationDispensedAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed", index);
		}
		
		internal void RemoveMedicationDispensed()
		{
			RemoveMedicationDispensedAt(0);
		}
		
		internal XmlNode AddMedicationDispensed(RefillResponseDispensedMedicationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "MedicationDispensed", newValue);
		}
		
		internal void InsertMedicationDispensedAt(RefillResponseDispensedMedicationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "MedicationDispensed", index, newValue);
		}
		
		internal void ReplaceMedicationDispensedAt(RefillResponseDispensedMedicationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "MedicationDispensed", index, newValue);
		}
		
		/// <summary>
		/// Observation is optional, with bounds of 0 to 1; it is the last of the ten kinds and the
		/// last one AdjustPrefix visits.
		/// </summary>
		internal static int ObservationMinCount
		{
			get { return 0;}
		}
		
		internal static int ObservationMaxCount
		{
			get { return 1;}
		}
		
		/// <summary>
		/// Zero when no Observation is present; check HasObservation before reading the Observation
		/// property.
		/// </summary>
		internal int ObservationCount
		{
			get { return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Observation");}
		}
		
		internal ObservationType Observation
		{
			get { return this.GetObservationAt(0);}
		}
		
		internal static int GetObservationMinCount()
		{
			return 0;
		}
		
		internal static int GetObservationMaxCount()
		{
			return 1;
		}
		
		internal int GetObservationCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
		}

		internal bool HasObservation()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
		}

		/// <summary>
		/// Detached Observation element built in the owner document.
		/// </summary>
		internal ObservationType NewObservation()
		{
			return new ObservationType(((XmlDocument)domNode.OwnerDocument).CreateElement("Observation", "http://www.surescripts.com/messaging"));
		}

		internal ObservationType GetObservationAt(int index)
		{
				
			return new ObservationType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Observation", index));
		}

		internal XmlNode GetStartingObservationCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
		}	

		internal XmlNode GetAdvancedObservationCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Observation", curNode);
		}	
		
		/// <summary>
		/// A null cursor raises XmlException with the message Out of range; otherwise the node is
		/// wrapped as ObservationType.
		/// </summary>
		internal ObservationType GetObservationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			else
			{
				return new ObservationType(curNode);
			}	
		}	
		
		internal ObservationType GetObservation()
		{
			return this.GetObservationAt(0);
		}
		
		internal void RemoveObservationAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Observation", index);
		}
		
		internal void RemoveObservation()
		{
			RemoveObservationAt(0);
		}
		
		/// <summary>
		/// Appends an Observation without consulting the maximum of 1.
		/// </summary>
		internal XmlNode AddObservation(ObservationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Observation", newValue);
		}
		
		internal void InsertObservationAt(ObservationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Observation", index, newValue);
		}
		
		/// <summary>
		/// Replaces the Observation at the given index; with at most one allowed, index 0 is the
		/// only position that can hold one.
		/// </summary>
		internal void ReplaceObservationAt(ObservationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Observation", index, newValue);
		}
		
	}
}

/*
 * Wraps one XML element and gives typed access to its ten kinds of child element, all in the
 * messaging namespace: Request, Pharmacy, Prescriber, Supervisor, Facility, Patient,
 * MedicationPrescribed, MedicationDispensed, Observation and BenefitsCoordination. The class keeps
 * no copy of these children. Every count, lookup and edit calls an inherited Node helper with the
 * element node type, the namespace and the local name. Each kind has an enumerable collection and
 * enumerator pair, and every constructor links these to the instance. Each kind also has static
 * min/max bounds, index accessors, cursor accessors and a factory for detached elements.
 * AdjustPrefix walks all ten kinds in declaration order and recurses into each child through its
 * own wrapper type.
 */
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Collections;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	// <summary> A strongly-typed element </summary>
	
	internal class ResupplyType:GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		#region Methods
		/// <summary>
		/// Enumerable view over the Request children of a parent wrapper. It stores only the parent
		/// reference and creates a fresh enumerator on each GetEnumerator call, so two loops over
		/// the same collection each keep their own position.
		/// </summary>
		internal class RequestCollection:IEnumerable
		{
			/// <summary>
			/// Stays null until the Parent setter runs, which SetCollectionParents does in every
			/// constructor of the owning class. A collection enumerated with no parent hands null
			/// to the enumerator, and its first MoveNext then throws NullReferenceException.
			/// </summary>
			private ResupplyType parent;
			/// <summary>
			/// Write-only: the parent can be assigned through this handle but never read back from
			/// it.
			/// </summary>
			internal ResupplyType Parent
			{
				set
				{
					parent = value;
                }
			}
			/// <summary>
			/// Non-generic interface implementation that forwards to the typed GetEnumerator below,
			/// so both paths give the same kind of enumerator.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			/// <summary>
			/// Each call starts a new enumerator at the pre-first position, bound to whatever
			/// parent is set at the time of the call.
			/// </summary>
			internal RequestEnumerator GetEnumerator()
			{
				return new RequestEnumerator(parent);
			}
		}
		
		/// <summary>
		/// Index-based walk over the parent's Request children with no snapshot. MoveNext compares
		/// against the parent's live count, and Current looks the child up again by index.
		/// Inserting or removing Request elements during a loop therefore changes what later steps
		/// see.
		/// </summary>
		internal class RequestEnumerator:IEnumerator
		{
			private readonly ResupplyType parent;
			/// <summary>
			/// Starts at -1, the position before the first item. MoveNext increments before
			/// comparing, so its first successful call lands on index 0.
			/// </summary>
			private int nIndex;
			/// <summary>
			/// Binds permanently to the given parent; the readonly field means this enumerator can
			/// never switch to another element.
			/// </summary>
			internal RequestEnumerator(ResupplyType par)
			{
				parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Builds a new ShortRequestType wrapper on every read, so two reads of Current give
			/// distinct wrapper objects over the same node. Reading it before the first MoveNext,
			/// or after MoveNext returned false, passes -1 or the count as the index. What happens
			/// then is up to GetDomChildAt.
			/// </summary>
			internal ShortRequestType Current
			{
				get
				{
					return parent.GetRequestAt(nIndex);
				}
				
			}
			/// <summary>
			/// Puts the position back before the first item, so the next MoveNext yields index 0
			/// again.
			/// </summary>
			public void  Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Example: with one Request child, the first call sets nIndex to 0 and returns true
			/// because 0 &lt; 1. The second call sets it to 1 and returns false. Later calls keep
			/// raising the index and keep returning false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.RequestCount);
			}
			/// <summary>
			/// Returns the same wrapper as the typed Current, widened to object for non-generic
			/// callers.
			/// </summary>
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
				
			}
		}
		
		// Request accessor methods
		internal static int RequestMinCount
		{
			// The lower bound is 0, so a Request child is optional. The add, insert and remove
			// methods in this class never read these bounds, so any caller that must respect them
			// has to check the count itself.
			get
			{
				return 0;
			}
			
		}

		/// <summary>
		/// The upper bound is 1. RequestCount can still report more if the DOM already holds extra
		/// Request children, because AddRequest does not compare against this value.
		/// </summary>
		internal static int RequestMaxCount
		{
			get
			{
				return 1;
			}
			
		}

		/// <summary>
		/// Counted again on every read by DomChildCount. Only element children with this namespace
		/// and local name count, so text, comments and other element names do not add to it.
		/// </summary>
		internal int RequestCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
			}
			
		}
		/// <summary>
		/// Shortcut for index 0, giving the same result as GetRequest. Request is optional, so
		/// callers should test HasRequest first. With no Request child, the lookup still goes to
		/// GetDomChildAt at index 0.
		/// </summary>
		internal ShortRequestType Request
		{
			get
			{
				return GetRequestAt(0);
			}
			
        }
		/// <summary>
		/// Method form of RequestMinCount that returns the same value. The property and the method
		/// are separate literals and must be changed together if the bound changes.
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
		/// Same DomChildCount lookup as the RequestCount property, offered as a method.
		/// </summary>
		internal int GetRequestCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
		}

		/// <summary>
		/// Existence test over the same namespace and name. Use it to guard the index-0 accessors
		/// and RemoveRequest for this optional child.
		/// </summary>
		internal bool HasRequest()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
		}
        
		/// <summary>
		/// Creates a Request element in the messaging namespace through this node's owner document.
		/// The element has no prefix and is not yet placed in the tree. Attach it by passing the
		/// wrapper to AddRequest, InsertRequestAt or ReplaceRequestAt.
		/// </summary>
		internal ShortRequestType NewRequest()
		{
			return new ShortRequestType(domNode.OwnerDocument.CreateElement("Request", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// The index counts only matching Request elements, so siblings of other names do not shift
		/// it; index 0 is the first Request. The returned wrapper is new on each call but shares
		/// the underlying DOM node.
		/// </summary>
		internal ShortRequestType GetRequestAt(int index)
		{
			return new ShortRequestType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Request", index));
		}
		
		// Cursor-based access to sequence of Request
		internal System.Xml.XmlNode GetStartingRequestCursor()
		{
			// Starts a cursor walk and returns the first matching child node.
			// GetAdvancedRequestCursor steps on from it and GetRequestValueAtCursor wraps it. The
			// walk ends when the cursor comes back null, which is how AdjustPrefix loops.
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
		}

		/// <summary>
		/// Steps from curNode to the next sibling with the same namespace and name. curNode should
		/// come from the starting or advanced cursor call for Request.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedRequestCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request", curNode);
		}

		/// <summary>
		/// Unlike the index accessors, this checks its input. A null cursor, which marks the end of
		/// a walk, raises XmlException with the message Out of range instead of wrapping null.
		/// </summary>
		internal ShortRequestType GetRequestValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new ShortRequestType(curNode);
		}
		
		// Convenience method for get_Request(0)
		internal ShortRequestType GetRequest()
		{
			// Delegates to GetRequestAt(0), so it returns exactly what the Request property
			// returns.
			return GetRequestAt(0);
		}

		/// <summary>
		/// Removes the Request at this position, counted among Request elements only as in
		/// GetRequestAt. Any later Request children move down one place.
		/// </summary>
		internal void  RemoveRequestAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Request", index);
		}
		
		// Convenience method for remove_Request_at(0)
		internal void  RemoveRequest()
		{
			// Removes only the first Request. With at most one allowed, this normally clears the
			// slot, whereas RemoveBenefitsCoordination loops until none remain.
			RemoveRequestAt(0);
		}
		
		/// <summary>
		/// Hands newValue to AppendDomElement under the Request name in the messaging namespace. It
		/// returns the DOM node that helper reports, and the cursor methods accept that node.
		/// </summary>
		internal System.Xml.XmlNode AddRequest(ShortRequestType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Request", newValue);
		}
		
		/// <summary>
		/// The value comes first here, while the helper takes the index before the value. Keep this
		/// order in mind when editing either side.
		/// </summary>
		internal void  InsertRequestAt(ShortRequestType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
		}
		
		/// <summary>
		/// The index is counted among Request children only, the same as in GetRequestAt and
		/// RemoveRequestAt.
		/// </summary>
		internal void  ReplaceRequestAt(ShortRequestType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
		}
		/// <summary>
		/// Same structure as RequestCollection, over Pharmacy children exposed as
		/// MandatoryAddressPharmacyType. Its parent is set only by SetCollectionParents.
		/// </summary>
		internal class PharmacyCollection:IEnumerable
		{
			private ResupplyType parent;
			internal ResupplyType Parent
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
			internal PharmacyEnumerator GetEnumerator()
			{
				return new PharmacyEnumerator(parent);
			}
        }
		
		/// <summary>
		/// Live index walk over Pharmacy children. Like the Request enumerator, it rechecks
		/// PharmacyCount on each MoveNext and looks the item up again on each Current.
		/// </summary>
		internal class PharmacyEnumerator:IEnumerator
		{
			private readonly ResupplyType parent;
			private int nIndex;
			internal PharmacyEnumerator(ResupplyType par)
			{
				parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Builds a fresh MandatoryAddressPharmacyType around the child at the current index on
			/// each read.
			/// </summary>
			internal MandatoryAddressPharmacyType Current
			{
				get
				{
					return parent.GetPharmacyAt(nIndex);
				}
				
			}
			public void  Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// Moves forward, then compares with the live count. With the expected single
				// Pharmacy, the first call returns true and the second returns false.
				return (nIndex < parent.PharmacyCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
				
			}
		}
		
		// Pharmacy accessor methods
		internal static int PharmacyMinCount
		{
			// Both bounds are 1, so exactly one Pharmacy is expected. HasPharmacy returning false
			// therefore marks an element that falls short of its minimum.
			get
			{
				return 1;
			}
			
		}

		internal static int PharmacyMaxCount
		{
			get
			{
				return 1;
			}
			
		}

		/// <summary>
		/// Recounted from the DOM on each read. Because the minimum and maximum are both 1, any
		/// value other than 1 breaks the declared bounds.
		/// </summary>
		internal int PharmacyCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
			}
			
		}
		/// <summary>
		/// Pharmacy is required, so this index-0 shortcut is the usual way to read it. It still
		/// depends on the child actually being present.
		/// </summary>
		internal MandatoryAddressPharmacyType Pharmacy
		{
			get
			{
				return GetPharmacyAt(0);
			}
			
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
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
		}

		internal bool HasPharmacy()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
		}
        
		/// <summary>
		/// Detached Pharmacy element, unprefixed, in the messaging namespace. It only joins the
		/// tree once passed to AddPharmacy, InsertPharmacyAt or ReplacePharmacyAt.
		/// </summary>
		internal MandatoryAddressPharmacyType NewPharmacy()
		{
			return new MandatoryAddressPharmacyType(domNode.OwnerDocument.CreateElement("Pharmacy", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Index among Pharmacy elements only; siblings with other names do not count toward it.
		/// </summary>
		internal MandatoryAddressPharmacyType GetPharmacyAt(int index)
		{
			return new MandatoryAddressPharmacyType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index));
		}
		
		// Cursor-based access to sequence of Pharmacy
		internal System.Xml.XmlNode GetStartingPharmacyCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
		}

		internal System.Xml.XmlNode GetAdvancedPharmacyCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException with Out of range; any non-null node is wrapped
		/// without checking its name.
		/// </summary>
		internal MandatoryAddressPharmacyType GetPharmacyValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new MandatoryAddressPharmacyType(curNode);
		}
		
		// Convenience method for get_Pharmacy(0)
		internal MandatoryAddressPharmacyType GetPharmacy()
		{
			return GetPharmacyAt(0);
		}

		internal void  RemovePharmacyAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index);
		}
		
		// Convenience method for remove_Pharmacy_at(0)
		internal void  RemovePharmacy()
		{
			// Removes the first Pharmacy. If it was the only one, the count falls to 0, below the
			// minimum of 1, and nothing here adds one back.
			RemovePharmacyAt(0);
		}
		
		/// <summary>
		/// Appends through AppendDomElement and returns the node it reports. A second call leaves
		/// PharmacyCount at 2, above the bound, unless the caller checks first.
		/// </summary>
		internal System.Xml.XmlNode AddPharmacy(MandatoryAddressPharmacyType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Pharmacy", newValue);
		}
		
		internal void  InsertPharmacyAt(MandatoryAddressPharmacyType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
		}
		
		/// <summary>
		/// Replacing at index 0 keeps the count at one, so it is the usual way to swap the single
		/// Pharmacy while staying inside its bounds.
		/// </summary>
		internal void  ReplacePharmacyAt(MandatoryAddressPharmacyType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
		}
		/// <summary>
		/// Collection over Prescriber children typed as PrescriberTypeRefillRequest. The owning
		/// constructor supplies its parent.
		/// </summary>
		internal class PrescriberCollection:IEnumerable
		{
			private ResupplyType parent;
			internal ResupplyType Parent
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
			internal PrescriberEnumerator GetEnumerator()
			{
				return new PrescriberEnumerator(parent);
			}
        }
		
		/// <summary>
		/// Live index walk over Prescriber children, with the same -1 starting position and live
		/// count check as the other enumerators.
		/// </summary>
		internal class PrescriberEnumerator:IEnumerator
		{
			private readonly ResupplyType parent;
			private int nIndex;
			internal PrescriberEnumerator(ResupplyType par)
			{
				parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Builds a new PrescriberTypeRefillRequest around the child at the current index each
			/// time it is read.
			/// </summary>
			internal PrescriberTypeRefillRequest Current
			{
				get
				{
					return parent.GetPrescriberAt(nIndex);
				}
				
			}
			public void  Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.PrescriberCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
				
			}
		}
		
		// Prescriber accessor methods
		internal static int PrescriberMinCount
		{
			get
			{
				// The lower bound is 1, so a Prescriber is required. Paired with a maximum of 1,
				// that means exactly one is expected.
				return 1;
			}
			
		}

		internal static int PrescriberMaxCount
		{
			get
			{
				return 1;
			}
			
		}

		internal int PrescriberCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
			}
			
		}
		/// <summary>
		/// Index-0 shortcut for the single required Prescriber, the same as GetPrescriber.
		/// </summary>
		internal PrescriberTypeRefillRequest Prescriber
		{
			get
			{
				return GetPrescriberAt(0);
			}
			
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
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
		}

		internal bool HasPrescriber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
		}
        
		/// <summary>
		/// Detached, unprefixed Prescriber element created through the owner document; it must be
		/// attached with AddPrescriber, InsertPrescriberAt or ReplacePrescriberAt.
		/// </summary>
		internal PrescriberTypeRefillRequest NewPrescriber()
		{
			return new PrescriberTypeRefillRequest(domNode.OwnerDocument.CreateElement("Prescriber", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Position among Prescriber elements only, starting at 0.
		/// </summary>
		internal PrescriberTypeRefillRequest GetPrescriberAt(int index)
		{
			return new PrescriberTypeRefillRequest(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index));
		}
		
		// Cursor-based access to sequence of Prescriber
		internal System.Xml.XmlNode GetStartingPrescriberCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
		}

		internal System.Xml.XmlNode GetAdvancedPrescriberCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode);
		}

		/// <summary>
		/// Throws XmlException with Out of range on a null cursor, the value that ends a cursor
		/// walk.
		/// </summary>
		internal PrescriberTypeRefillRequest GetPrescriberValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new PrescriberTypeRefillRequest(curNode);
		}
		
		// Convenience method for get_Prescriber(0)
		internal PrescriberTypeRefillRequest GetPrescriber()
		{
			return GetPrescriberAt(0);
		}

		internal void  RemovePrescriberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index);
		}
		
		// Convenience method for remove_Prescriber_at(0)
		internal void  RemovePrescriber()
		{
			// Removes the first Prescriber only, which can drop the count below the required
			// minimum of 1.
			RemovePrescriberAt(0);
		}
		
		/// <summary>
		/// Returns the node reported by AppendDomElement, so a cursor walk can continue from the
		/// newly added child.
		/// </summary>
		internal System.Xml.XmlNode AddPrescriber(PrescriberTypeRefillRequest newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Prescriber", newValue);
		}
		
		internal void  InsertPrescriberAt(PrescriberTypeRefillRequest newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
		}
		
		internal void  ReplacePrescriberAt(PrescriberTypeRefillRequest newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
		}
		/// <summary>
		/// Collection over the optional Supervisor children, typed as SupervisorTypeRefillRequest.
		/// </summary>
		internal class SupervisorCollection:IEnumerable
		{
			private ResupplyType parent;
			internal ResupplyType Parent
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
			internal SupervisorEnumerator GetEnumerator()
			{
				return new SupervisorEnumerator(parent);
			}
        }
		
		/// <summary>
		/// Live index walk over Supervisor children. With none present, the first MoveNext already
		/// returns false because 0 &lt; 0 fails.
		/// </summary>
		internal class SupervisorEnumerator:IEnumerator
		{
			private readonly ResupplyType parent;
			private int nIndex;
			internal SupervisorEnumerator(ResupplyType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal SupervisorTypeRefillRequest Current
			{
				get
				{
					return parent.GetSupervisorAt(nIndex);
				}
				
			}
			public void  Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.SupervisorCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
				
			}
		}
		
		// Supervisor accessor methods
		internal static int SupervisorMinCount
		{
			get
			{
				// The lower bound is 0, so a Supervisor is optional, at most one.
				return 0;
			}
			
		}

		internal static int SupervisorMaxCount
		{
			get
			{
				return 1;
			}
			
		}

		internal int SupervisorCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
			}
			
		}
		/// <summary>
		/// Index-0 shortcut. Supervisor is optional, so guard it with HasSupervisor.
		/// </summary>
		internal SupervisorTypeRefillRequest Supervisor
		{
			get
			{
				return GetSupervisorAt(0);
			}
			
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
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
		}

		internal bool HasSupervisor()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
		}
        
		/// <summary>
		/// Detached, unprefixed Supervisor element in the messaging namespace, not yet in the tree.
		/// </summary>
		internal SupervisorTypeRefillRequest NewSupervisor()
		{
			return new SupervisorTypeRefillRequest(domNode.OwnerDocument.CreateElement("Supervisor", "http://www.surescripts.com/messaging"));
		}
		
		internal SupervisorTypeRefillRequest GetSupervisorAt(int index)
		{
			return new SupervisorTypeRefillRequest(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", index));
		}
		
		// Cursor-based access to sequence of Supervisor
		internal System.Xml.XmlNode GetStartingSupervisorCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
		}

		internal System.Xml.XmlNode GetAdvancedSupervisorCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException with Out of range; otherwise the node is wrapped as
		/// SupervisorTypeRefillRequest.
		/// </summary>
		internal SupervisorTypeRefillRequest GetSupervisorValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new SupervisorTypeRefillRequest(curNode);
		}
		
		// Convenience method for get_Supervisor(0)
		internal SupervisorTypeRefillRequest GetSupervisor()
		{
			return GetSupervisorAt(0);
		}

		internal void  RemoveSupervisorAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", index);
		}
		
		// Convenience method for remove_Supervisor_at(0)
		internal void  RemoveSupervisor()
		{
			// Removes the first Supervisor. With the maximum of 1, this normally leaves none.
			RemoveSupervisorAt(0);
		}
		
		internal System.Xml.XmlNode AddSupervisor(SupervisorTypeRefillRequest newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Supervisor", newValue);
		}
		
		internal void  InsertSupervisorAt(SupervisorTypeRefillRequest newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Supervisor", index, newValue);
		}
		
		internal void  ReplaceSupervisorAt(SupervisorTypeRefillRequest newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Supervisor", index, newValue);
		}
		/// <summary>
		/// Collection over the optional Facility children, typed as MandatoryFaciltyType.
		/// </summary>
		internal class FacilityCollection:IEnumerable
		{
			private ResupplyType parent;
			internal ResupplyType Parent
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
			internal FacilityEnumerator GetEnumerator()
			{
				return new FacilityEnumerator(parent);
			}
        }
		
		/// <summary>
		/// Live index walk over Facility children, rereading FacilityCount on each step.
		/// </summary>
		internal class FacilityEnumerator:IEnumerator
		{
			private readonly ResupplyType parent;
			private int nIndex;
			internal FacilityEnumerator(ResupplyType par)
			{
				parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// A fresh wrapper around the Facility at the current index on every read.
			/// </summary>
			internal MandatoryFaciltyType Current
			{
				get
				{
					return parent.GetFacilityAt(nIndex);
				}
				
			}
			public void  Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.FacilityCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
				
			}
		}
		
		// Facility accessor methods
		internal static int FacilityMinCount
		{
			get
			{
				// The lower bound is 0, so a Facility is optional, with an upper bound of 1.
				return 0;
			}
			
		}

		internal static int FacilityMaxCount
		{
			get
			{
				return 1;
			}
			
		}

		internal int FacilityCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
			}
			
		}
		/// <summary>
		/// Index-0 shortcut; check HasFacility first, because Facility is optional.
		/// </summary>
		internal MandatoryFaciltyType Facility
		{
			get
			{
				return GetFacilityAt(0);
			}
			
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
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
		}

		internal bool HasFacility()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
		}
        
		/// <summary>
		/// Detached, unprefixed Facility element built from the owner document. Attach it through
		/// AddFacility, InsertFacilityAt or ReplaceFacilityAt.
		/// </summary>
		internal MandatoryFaciltyType NewFacility()
		{
			return new MandatoryFaciltyType(domNode.OwnerDocument.CreateElement("Facility", "http://www.surescripts.com/messaging"));
		}
		
		internal MandatoryFaciltyType GetFacilityAt(int index)
		{
			return new MandatoryFaciltyType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", index));
		}
		
		// Cursor-based access to sequence of Facility
		internal System.Xml.XmlNode GetStartingFacilityCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
		}

		internal System.Xml.XmlNode GetAdvancedFacilityCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", curNode);
		}

		/// <summary>
		/// Null check before wrapping; the end of a Facility cursor walk raises XmlException with
		/// Out of range.
		/// </summary>
		internal MandatoryFaciltyType GetFacilityValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new MandatoryFaciltyType(curNode);
		}
		
		// Convenience method for get_Facility(0)
		internal MandatoryFaciltyType GetFacility()
		{
			return GetFacilityAt(0);
		}

		internal void  RemoveFacilityAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", index);
		}
		
		// Convenience method for remove_Facility_at(0)
		internal void  RemoveFacility()
		{
			// Removes the first Facility only.
			RemoveFacilityAt(0);
		}
		
		internal System.Xml.XmlNode AddFacility(MandatoryFaciltyType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Facility", newValue);
		}
		
		internal void  InsertFacilityAt(MandatoryFaciltyType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Facility", index, newValue);
		}
		
		internal void  ReplaceFacilityAt(MandatoryFaciltyType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Facility", index, newValue);
		}
		/// <summary>
		/// Collection over Patient children typed as PatientType. Its parent is set in every
		/// constructor.
		/// </summary>
		internal class PatientCollection:IEnumerable
		{
			private ResupplyType parent;
			internal ResupplyType Parent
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
			internal PatientEnumerator GetEnumerator()
			{
				return new PatientEnumerator(parent);
			}
        }
		
		/// <summary>
		/// Live index walk over Patient children. It starts at -1 and stops once the index reaches
		/// PatientCount.
		/// </summary>
		internal class PatientEnumerator:IEnumerator
		{
			private readonly ResupplyType parent;
			private int nIndex;
			internal PatientEnumerator(ResupplyType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal PatientType Current
			{
				get
				{
					return parent.GetPatientAt(nIndex);
				}
				
			}
			public void  Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.PatientCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
				
			}
		}
		
		// Patient accessor methods
		internal static int PatientMinCount
		{
			get
			{
				// The lower bound is 1, so Patient is required, and exactly one is expected.
				return 1;
			}
			
		}

		internal static int PatientMaxCount
		{
			get
			{
				return 1;
			}
			
		}

		internal int PatientCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
			}
			
		}
		/// <summary>
		/// Index-0 shortcut for the single required Patient, equal to GetPatient.
		/// </summary>
		internal PatientType Patient
		{
			get
			{
				return GetPatientAt(0);
			}
			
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
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
		}

		internal bool HasPatient()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
		}
        
		/// <summary>
		/// Detached, unprefixed Patient element; it enters the tree only through the add, insert or
		/// replace methods.
		/// </summary>
		internal PatientType NewPatient()
		{
			return new PatientType(domNode.OwnerDocument.CreateElement("Patient", "http://www.surescripts.com/messaging"));
		}
		
		internal PatientType GetPatientAt(int index)
		{
			return new PatientType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index));
		}
		
		// Cursor-based access to sequence of Patient
		internal System.Xml.XmlNode GetStartingPatientCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
		}

		internal System.Xml.XmlNode GetAdvancedPatientCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException with Out of range instead of producing a wrapper
		/// around null.
		/// </summary>
		internal PatientType GetPatientValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new PatientType(curNode);
		}
		
		// Convenience method for get_Patient(0)
		internal PatientType GetPatient()
		{
			return GetPatientAt(0);
		}

		internal void  RemovePatientAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index);
		}
		
		// Convenience method for remove_Patient_at(0)
		internal void  RemovePatient()
		{
			// Removes the first Patient, which can leave the element below its required minimum of
			// 1.
			RemovePatientAt(0);
		}
		
		internal System.Xml.XmlNode AddPatient(PatientType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Patient", newValue);
		}
		
		internal void  InsertPatientAt(PatientType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Patient", index, newValue);
		}
		
		internal void  ReplacePatientAt(PatientType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Patient", index, newValue);
		}
		/// <summary>
		/// Collection over MedicationPrescribed children. They use ResupplyMedicationType, the same
		/// wrapper type as MedicationDispensed.
		/// </summary>
		internal class MedicationPrescribedCollection:IEnumerable
		{
			private ResupplyType parent;
			internal ResupplyType Parent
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
			internal MedicationPrescribedEnumerator GetEnumerator()
			{
				return new MedicationPrescribedEnumerator(parent);
			}
        }
		
		/// <summary>
		/// Live index walk over MedicationPrescribed children, checked against
		/// MedicationPrescribedCount on each step.
		/// </summary>
		internal class MedicationPrescribedEnumerator:IEnumerator
		{
			private readonly ResupplyType parent;
			private int nIndex;
			internal MedicationPrescribedEnumerator(ResupplyType par)
			{
				parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Shares ResupplyMedicationType with the MedicationDispensed enumerator. Only the
			/// element name used for the lookup tells the two apart.
			/// </summary>
			internal ResupplyMedicationType Current
			{
				get
				{
					return parent.GetMedicationPrescribedAt(nIndex);
				}
				
			}
			public void  Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.MedicationPrescribedCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
				
			}
		}
		
		// MedicationPrescribed accessor methods
		internal static int MedicationPrescribedMinCount
		{
			get
			{
				// The lower bound is 1, so MedicationPrescribed is required, with exactly one
				// expected.
				return 1;
			}
			
		}

		internal static int MedicationPrescribedMaxCount
		{
			get
			{
				return 1;
			}
			
		}

		internal int MedicationPrescribedCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
			}
			
		}
		/// <summary>
		/// Index-0 shortcut for the required MedicationPrescribed child.
		/// </summary>
		internal ResupplyMedicationType MedicationPrescribed
		{
			get
			{
				return GetMedicationPrescribedAt(0);
			}
			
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
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
		}

		internal bool HasMedicationPrescribed()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
		}
        
		/// <summary>
		/// Creates a detached element named MedicationPrescribed. The name set here, not the
		/// wrapper type, decides which group it belongs to once attached.
		/// </summary>
		internal ResupplyMedicationType NewMedicationPrescribed()
		{
			return new ResupplyMedicationType(domNode.OwnerDocument.CreateElement("MedicationPrescribed", "http://www.surescripts.com/messaging"));
		}
		
		internal ResupplyMedicationType GetMedicationPrescribedAt(int index)
		{
			return new ResupplyMedicationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", index));
		}
		
		// Cursor-based access to sequence of MedicationPrescribed
		internal System.Xml.XmlNode GetStartingMedicationPrescribedCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
		}

		internal System.Xml.XmlNode GetAdvancedMedicationPrescribedCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", curNode);
		}

		/// <summary>
		/// Any non-null node is wrapped as ResupplyMedicationType, even one from the
		/// MedicationDispensed cursor, because both kinds share that type.
		/// </summary>
		internal ResupplyMedicationType GetMedicationPrescribedValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new ResupplyMedicationType(curNode);
		}
		
		// Convenience method for get_MedicationPrescribed(0)
		internal ResupplyMedicationType GetMedicationPrescribed()
		{
			return GetMedicationPrescribedAt(0);
		}

		internal void  RemoveMedicationPrescribedAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", index);
		}
		
		// Convenience method for remove_MedicationPrescribed_at(0)
		internal void  RemoveMedicationPrescribed()
		{
			// Removes the first MedicationPrescribed only, which can drop it below its minimum of
			// 1.
			RemoveMedicationPrescribedAt(0);
		}
		
		internal System.Xml.XmlNode AddMedicationPrescribed(ResupplyMedicationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "MedicationPrescribed", newValue);
		}
		
		internal void  InsertMedicationPrescribedAt(ResupplyMedicationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "MedicationPrescribed", index, newValue);
		}
		
		internal void  ReplaceMedicationPrescribedAt(ResupplyMedicationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "MedicationPrescribed", index, newValue);
		}
		/// <summary>
		/// Collection over the optional MedicationDispensed children, also typed as
		/// ResupplyMedicationType.
		/// </summary>
		internal class MedicationDispensedCollection:IEnumerable
		{
			private ResupplyType parent;
			internal ResupplyType Parent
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
			internal MedicationDispensedEnumerator GetEnumerator()
			{
				return new MedicationDispensedEnumerator(parent);
			}
        }
		
		/// <summary>
		/// Live index walk over MedicationDispensed children; it ends as soon as the index reaches
		/// the live count.
		/// </summary>
		internal class MedicationDispensedEnumerator:IEnumerator
		{
			private readonly ResupplyType parent;
			private int nIndex;
			internal MedicationDispensedEnumerator(ResupplyType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal ResupplyMedicationType Current
			{
				get
				{
					return parent.GetMedicationDispensedAt(nIndex);
				}
				
			}
			public void  Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.MedicationDispensedCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
				
			}
		}
		
		// MedicationDispensed accessor methods
		internal static int MedicationDispensedMinCount
		{
			get
			{
				// The lower bound is 0, so MedicationDispensed is optional, unlike
				// MedicationPrescribed, though both have a maximum of 1.
				return 0;
			}
			
		}

		internal static int MedicationDispensedMaxCount
		{
			get
			{
				return 1;
			}
			
		}

		internal int MedicationDispensedCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed");
			}
			
		}
		/// <summary>
		/// Index-0 shortcut; guard it with HasMedicationDispensed, because this child is optional.
		/// </summary>
		internal ResupplyMedicationType MedicationDispensed
		{
			get
			{
				return GetMedicationDispensedAt(0);
			}
			
        }
		internal static int GetMedicationDispensedMinCount()
		{
			return 0;
		}

		internal static int GetMedicationDispensedMaxCount()
		{
			return 1;
		}

		internal int GetMedicationDispensedCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed");
		}

		internal bool HasMedicationDispensed()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed");
		}
        
		/// <summary>
		/// Detached element named MedicationDispensed. Its wrapper type is the same as for
		/// MedicationPrescribed, so keep the two factories apart.
		/// </summary>
		internal ResupplyMedicationType NewMedicationDispensed()
		{
			return new ResupplyMedicationType(domNode.OwnerDocument.CreateElement("MedicationDispensed", "http://www.surescripts.com/messaging"));
		}
		
		internal ResupplyMedicationType GetMedicationDispensedAt(int index)
		{
			return new ResupplyMedicationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed", index));
		}
		
		// Cursor-based access to sequence of MedicationDispensed
		internal System.Xml.XmlNode GetStartingMedicationDispensedCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed");
		}

		internal System.Xml.XmlNode GetAdvancedMedicationDispensedCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException with Out of range; otherwise the node is wrapped as
		/// ResupplyMedicationType.
		/// </summary>
		internal ResupplyMedicationType GetMedicationDispensedValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new ResupplyMedicationType(curNode);
		}
		
		// Convenience method for get_MedicationDispensed(0)
		internal ResupplyMedicationType GetMedicationDispensed()
		{
			return GetMedicationDispensedAt(0);
		}

		internal void  RemoveMedicationDispensedAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed", index);
		}
		
		// Convenience method for remove_MedicationDispensed_at(0)
		internal void  RemoveMedicationDispensed()
		{
			// Removes the first MedicationDispensed only.
			RemoveMedicationDispensedAt(0);
		}
		
		internal System.Xml.XmlNode AddMedicationDispensed(ResupplyMedicationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "MedicationDispensed", newValue);
		}
		
		internal void  InsertMedicationDispensedAt(ResupplyMedicationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "MedicationDispensed", index, newValue);
		}
		
		internal void  ReplaceMedicationDispensedAt(ResupplyMedicationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "MedicationDispensed", index, newValue);
		}
		/// <summary>
		/// Collection over the optional Observation children, typed as ObservationType.
		/// </summary>
		internal class ObservationCollection:IEnumerable
		{
			private ResupplyType parent;
			internal ResupplyType Parent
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
			internal ObservationEnumerator GetEnumerator()
			{
				return new ObservationEnumerator(parent);
			}
        }
		
		/// <summary>
		/// Live index walk over Observation children, rechecking ObservationCount on each MoveNext.
		/// </summary>
		internal class ObservationEnumerator:IEnumerator
		{
			private readonly ResupplyType parent;
			private int nIndex;
			internal ObservationEnumerator(ResupplyType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal ObservationType Current
			{
				get
				{
					return parent.GetObservationAt(nIndex);
				}
				
			}
			public void  Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.ObservationCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
				
			}
		}
		
		// Observation accessor methods
		internal static int ObservationMinCount
		{
			get
			{
				// The lower bound is 0, so Observation is optional, at most one.
				return 0;
			}
			
		}

		internal static int ObservationMaxCount
		{
			get
			{
				return 1;
			}
			
		}

		internal int ObservationCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
			}
			
		}
		/// <summary>
		/// Index-0 shortcut; check HasObservation first.
		/// </summary>
		internal ObservationType Observation
		{
			get
			{
				return GetObservationAt(0);
			}
			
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
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
		}

		internal bool HasObservation()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
		}
        
		/// <summary>
		/// Detached, unprefixed Observation element created through the owner document.
		/// </summary>
		internal ObservationType NewObservation()
		{
			return new ObservationType(domNode.OwnerDocument.CreateElement("Observation", "http://www.surescripts.com/messaging"));
		}
		
		internal ObservationType GetObservationAt(int index)
		{
			return new ObservationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Observation", index));
		}
		
		// Cursor-based access to sequence of Observation
		internal System.Xml.XmlNode GetStartingObservationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
		}

		internal System.Xml.XmlNode GetAdvancedObservationCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation", curNode);
		}

		/// <summary>
		/// Throws XmlException with Out of range when the cursor is null.
		/// </summary>
		internal ObservationType GetObservationValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new ObservationType(curNode);
		}
		
		// Convenience method for get_Observation(0)
		internal ObservationType GetObservation()
		{
			return GetObservationAt(0);
		}

		internal void  RemoveObservationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Observation", index);
		}
		
		// Convenience method for remove_Observation_at(0)
		internal void  RemoveObservation()
		{
			// Removes the first Observation only.
			RemoveObservationAt(0);
		}
		
		internal System.Xml.XmlNode AddObservation(ObservationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Observation", newValue);
		}
		
		internal void  InsertObservationAt(ObservationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Observation", index, newValue);
		}
		
		internal void  ReplaceObservationAt(ObservationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Observation", index, newValue);
		}
		/// <summary>
		/// Collection over BenefitsCoordination children, the one kind here that may hold more than
		/// one item, so enumeration matters most for it.
		/// </summary>
		internal class BenefitsCoordinationCollection:IEnumerable
		{
			private ResupplyType parent;
			internal ResupplyType Parent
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
			internal BenefitsCoordinationEnumerator GetEnumerator()
			{
				return new BenefitsCoordinationEnumerator(parent);
			}
        }
		
		/// <summary>
		/// Live index walk over up to three BenefitsCoordination children. It starts at -1 like the
		/// others.
		/// </summary>
		internal class BenefitsCoordinationEnumerator:IEnumerator
		{
			private readonly ResupplyType parent;
			private int nIndex;
			internal BenefitsCoordinationEnumerator(ResupplyType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal BenefitsCoordinationType Current
			{
				get
				{
					return parent.GetBenefitsCoordinationAt(nIndex);
				}
				
			}
			public void  Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// Example: with two children, calls return true at indices 0 and 1 and false at 2.
				// Removing a child inside the loop lowers the count, so the next index may skip an
				// item.
				return (nIndex < parent.BenefitsCoordinationCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
				
			}
		}
		
		// BenefitsCoordination accessor methods
		internal static int BenefitsCoordinationMinCount
		{
			get
			{
				return 0;
			}
			
		}

		internal static int BenefitsCoordinationMaxCount
		{
			get
			{
				// The upper bound is 3, the only maximum above 1 in this class. Nothing here stops
				// a fourth AddBenefitsCoordination.
				return 3;
			}
			
		}

		internal int BenefitsCoordinationCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
			}
			
		}
		/// <summary>
		/// Returns only the first of possibly several items. Use the collection,
		/// GetBenefitsCoordinationAt or the cursor methods to reach the rest.
		/// </summary>
		internal BenefitsCoordinationType BenefitsCoordination
		{
			get
			{
				return GetBenefitsCoordinationAt(0);
			}
			
        }
		internal static int GetBenefitsCoordinationMinCount()
		{
			return 0;
		}

		internal static int GetBenefitsCoordinationMaxCount()
		{
			return 3;
		}

		internal int GetBenefitsCoordinationCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
		}

		internal bool HasBenefitsCoordination()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
		}
        
		internal BenefitsCoordinationType NewBenefitsCoordination()
		{
			return new BenefitsCoordinationType(domNode.OwnerDocument.CreateElement("BenefitsCoordination", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// The index runs from 0 to GetBenefitsCoordinationCount() - 1 among BenefitsCoordination
		/// elements only.
		/// </summary>
		internal BenefitsCoordinationType GetBenefitsCoordinationAt(int index)
		{
			return new BenefitsCoordinationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", index));
		}
		
		// Cursor-based access to sequence of BenefitsCoordination
		internal System.Xml.XmlNode GetStartingBenefitsCoordinationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
		}

		internal System.Xml.XmlNode GetAdvancedBenefitsCoordinationCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException with Out of range; this also ends a walk over the up
		/// to three items.
		/// </summary>
		internal BenefitsCoordinationType GetBenefitsCoordinationValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new BenefitsCoordinationType(curNode);
		}
		
		// Convenience method for get_BenefitsCoordination(0)
		internal BenefitsCoordinationType GetBenefitsCoordination()
		{
			return GetBenefitsCoordinationAt(0);
		}

		internal void  RemoveBenefitsCoordinationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", index);
		}
		
		// Removes every BenefitsCoordination element
		internal void  RemoveBenefitsCoordination()
		{
			// Always removes at index 0 until HasBenefitsCoordination is false. Example: with
			// three children, three removals run and then the check ends the loop. Removing at 0
			// each time avoids the index shift that a forward loop over 0..n-1 would run into.
			while (HasBenefitsCoordination())
				RemoveBenefitsCoordinationAt(0);
		}
		
		/// <summary>
		/// Appends one more BenefitsCoordination and returns the node AppendDomElement reports,
		/// without comparing the count to the maximum of 3.
		/// </summary>
		internal System.Xml.XmlNode AddBenefitsCoordination(BenefitsCoordinationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "BenefitsCoordination", newValue);
		}
		
		/// <summary>
		/// The index is a position among BenefitsCoordination elements, so inserting at 1 places
		/// the new item between the first and second existing ones.
		/// </summary>
		internal void  InsertBenefitsCoordinationAt(BenefitsCoordinationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "BenefitsCoordination", index, newValue);
		}
		
		internal void  ReplaceBenefitsCoordinationAt(BenefitsCoordinationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "BenefitsCoordination", index, newValue);
		}
        #endregion

        #region Fields
        // Collection of Request
        internal RequestCollection MyRequests = new RequestCollection();
		// Collection of Pharmacy
		internal PharmacyCollection MyPharmacys = new PharmacyCollection();
		// Collection of Prescriber
		internal PrescriberCollection MyPrescribers = new PrescriberCollection();
		// Collection of Supervisor
		internal SupervisorCollection MySupervisors = new SupervisorCollection();
		// Collection of Facility
		internal FacilityCollection MyFacilitys = new FacilityCollection();
		// Collection of Patient
		internal PatientCollection MyPatients = new PatientCollection();
		// Collection of MedicationPrescribed
		internal MedicationPrescribedCollection MyMedicationPrescribeds = new MedicationPrescribedCollection();
		// Collection of MedicationDispensed
		internal MedicationDispensedCollection MyMedicationDispenseds = new MedicationDispensedCollection();
		// Collection of Observation
		internal ObservationCollection MyObservations = new ObservationCollection();
		// Collection of BenefitsCoordination
		internal BenefitsCoordinationCollection MyBenefitsCoordinations = new BenefitsCoordinationCollection();
		#endregion

		/// <summary>
		/// In C#, instance field initializers run before the base constructor, so all ten
		/// collection handles already exist when SetCollectionParents runs here.
		/// </summary>
		internal ResupplyType(XmlDocument doc):base(doc)
		{
			SetCollectionParents();
		}
		
		/// <summary>
		/// Wraps an existing DOM node; SetCollectionParents then links the collections to this
		/// wrapper.
		/// </summary>
		internal ResupplyType(System.Xml.XmlNode node):base(node)
		{
			SetCollectionParents();
		}
		
		/// <summary>
		/// Builds from another Node wrapper through the base constructor, then links the
		/// collections the same way.
		/// </summary>
		internal ResupplyType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node):base(node)
		{
			SetCollectionParents();
		}
		
        /// <summary>
        /// Every constructor ends with SetCollectionParents. A new constructor that skips it would
        /// leave all ten collections without a parent.
        /// </summary>
        internal ResupplyType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name):base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		
		// Recursivelt Adjust prefixes of all nodes
		internal override void  AdjustPrefix()
		{
			// Handles the kinds in declaration order, Request through BenefitsCoordination. For
			// each matching child, the child itself goes through InternalAdjustPrefix first. A
			// typed wrapper then calls AdjustPrefix so the child's own descendants are handled,
			// and the recursion covers the whole subtree.
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request", curNode))
			{
				// Adjusts the child element itself before its wrapper recurses into its contents.
				InternalAdjustPrefix(curNode, true);
				ShortRequestType tempShortRequestType;
				tempShortRequestType = new ShortRequestType(curNode);
				// Recurses through ShortRequestType so that type's own child rules apply below
				// this node.
				tempShortRequestType.AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				MandatoryAddressPharmacyType tempMandatoryAddressPharmacyType;
				tempMandatoryAddressPharmacyType = new MandatoryAddressPharmacyType(curNode);
				tempMandatoryAddressPharmacyType.AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				PrescriberTypeRefillRequest tempPrescriberTypeRefillRequest;
				tempPrescriberTypeRefillRequest = new PrescriberTypeRefillRequest(curNode);
				tempPrescriberTypeRefillRequest.AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				SupervisorTypeRefillRequest tempSupervisorTypeRefillRequest;
				tempSupervisorTypeRefillRequest = new SupervisorTypeRefillRequest(curNode);
				tempSupervisorTypeRefillRequest.AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				MandatoryFaciltyType tempMandatoryFaciltyType;
				tempMandatoryFaciltyType = new MandatoryFaciltyType(curNode);
				tempMandatoryFaciltyType.AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				PatientType tempPatientType;
				tempPatientType = new PatientType(curNode);
				tempPatientType.AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", curNode))
			{
				// MedicationPrescribed children are wrapped as ResupplyMedicationType, the same
				// type used in the next loop.
				InternalAdjustPrefix(curNode, true);
				ResupplyMedicationType tempResupplyMedicationType;
				tempResupplyMedicationType = new ResupplyMedicationType(curNode);
				tempResupplyMedicationType.AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// A second local of the same wrapper type, so its name does not clash with the one
				// in the previous loop.
				ResupplyMedicationType tempResupplyMedicationType2;
				tempResupplyMedicationType2 = new ResupplyMedicationType(curNode);
				tempResupplyMedicationType2.AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				ObservationType tempObservationType;
				tempObservationType = new ObservationType(curNode);
				tempObservationType.AdjustPrefix();
			}
			// The last group; with up to three BenefitsCoordination children, this loop can run
			// several times.
			for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				BenefitsCoordinationType tempBenefitsCoordinationType;
				tempBenefitsCoordinationType = new BenefitsCoordinationType(curNode);
				tempBenefitsCoordinationType.AdjustPrefix();
			}
		}
		
		// Set the xsi:type attribute to class type
		internal void  SetXsiType()
		{
			// The cast assumes the wrapped node is an element; any other node type raises
			// InvalidCastException here.
			System.Xml.XmlElement el = (System.Xml.XmlElement) domNode;
			// Sets type in the XML Schema instance namespace to Resupply, replacing any value that
			// attribute already had on this element.
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "Resupply");
		}
		
		// Associates all collection handles with their proper parent instance
		private void  SetCollectionParents()
		{
			// Each of the ten handles receives this instance, and their enumerators later read
			// counts and items through it. A collection added to the fields must also be wired
			// here.
			MyRequests.Parent = this;
			MyPharmacys.Parent = this;
			MyPrescribers.Parent = this;
			MySupervisors.Parent = this;
			MyFacilitys.Parent = this;
			MyPatients.Parent = this;
			MyMedicationPrescribeds.Parent = this;
			MyMedicationDispenseds.Parent = this;
			MyObservations.Parent = this;
			MyBenefitsCoordinations.Parent = this;
        }
    }
}

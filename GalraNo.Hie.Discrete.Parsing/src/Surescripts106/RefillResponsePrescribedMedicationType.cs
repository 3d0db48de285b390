using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Auto-generated class to represent <see cref="RefillResponsePrescribedMedicationType"/>.
	/// </summary>	
	internal class RefillResponsePrescribedMedicationType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// Each collection field is only an enumeration view over this element's children and holds
		/// no items of its own. It works only after SetCollectionParents has run.
		/// </summary>
		internal DrugDescriptionCollection MyDrugDescriptions = new DrugDescriptionCollection();
		internal DrugCodedCollection MyDrugCodeds = new DrugCodedCollection();
		internal QuantityCollection MyQuantitys = new QuantityCollection();
		internal DaysSupplyCollection MyDaysSupplys = new DaysSupplyCollection();
		internal DirectionsCollection MyDirectionss = new DirectionsCollection();
		internal NoteCollection MyNotes = new NoteCollection();
		internal RefillsCollection MyRefillss = new RefillsCollection();
		internal SubstitutionsCollection MySubstitutionss = new SubstitutionsCollection();
		internal WrittenDateCollection MyWrittenDates = new WrittenDateCollection();
		internal LastFillDateCollection MyLastFillDates = new LastFillDateCollection();
		internal ExpirationDateCollection MyExpirationDates = new ExpirationDateCollection();
		internal EffectiveDateCollection MyEffectiveDates = new EffectiveDateCollection();
		internal PeriodEndCollection MyPeriodEnds = new PeriodEndCollection();
		internal DeliveredOnDateCollection MyDeliveredOnDates = new DeliveredOnDateCollection();
		internal DateValidatedCollection MyDateValidateds = new DateValidatedCollection();
		internal DiagnosisCollection MyDiagnosiss = new DiagnosisCollection();
		internal PriorAuthorizationCollection MyPriorAuthorizations = new PriorAuthorizationCollection();
		internal DrugUseEvaluationCollection MyDrugUseEvaluations = new DrugUseEvaluationCollection();
		internal DrugCoverageStatusCodeCollection MyDrugCoverageStatusCodes = new DrugCoverageStatusCodeCollection();
		internal PriorAuthorizationStatusCollection MyPriorAuthorizationStatuss = new PriorAuthorizationStatusCollection();
		internal StructuredSIGCollection MyStructuredSIGs = new StructuredSIGCollection();

		/// <summary>
		/// Default constructor; creates a new RefillResponsePrescribedMedicationType
		/// </summary>
		internal RefillResponsePrescribedMedicationType(XmlDocument doc) : base(doc)
		{		
			// Every constructor must call this. Without it, the collection fields keep a null
			// parent and enumerating them fails on first use.
			SetCollectionParents();														
		}
		
		/// <summary>
		/// Creates a new RefillResponsePrescribedMedicationType based on an existing element.
		/// </summary>
		internal RefillResponsePrescribedMedicationType(XmlNode node) : base(node) 
		{ 
			// This wraps an existing node, so the collections enumerate the children already in
			// that node.
			SetCollectionParents(); 
		}

		/// <summary>
		/// Creates a new RefillResponsePrescribedMedicationType based on an existing element.
		/// </summary>
		internal RefillResponsePrescribedMedicationType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
		{
			// The collections read through this wrapper, so they see the same children as the node
			// passed in.
			SetCollectionParents(); 
		}
												
		/// <summary>
		/// Creates a new RefillResponsePrescribedMedicationType with the given namespace, prefix and name
		/// </summary>        
		internal RefillResponsePrescribedMedicationType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			// The parent links are set here, the same as in the other constructors.
			SetCollectionParents(); 
		}
									
		/// <summary>
		/// Walks every known child kind and fixes its prefix. Only children with a complex wrapper
		/// type are also recursed into; text-valued children such as DrugDescription, DaysSupply
		/// and Note are adjusted one level only.
		/// </summary>
		internal override void AdjustPrefix()
        {        
            // GetDomNextChild is given the current node, so the walk visits only siblings with the
            // same namespace and local name. Other children are skipped here and handled by their
            // own loop.
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
            }            
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
                // A new DrugCodedType is wrapped around the live node, so its prefix changes apply
                // to the document itself and are not made on a copy.
                new DrugCodedType(domNode).AdjustPrefix();
            }            
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
                new QuantityType(domNode).AdjustPrefix();
            }            
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
            }            
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
            }            
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
            }            
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
                // Refills uses RefillsType6, which must match the type that GetRefillsAt returns,
                // or this recursion would read the child under the wrong schema.
                new RefillsType6(domNode).AdjustPrefix();
            }            
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
            }            
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
                // All seven date children share DateType. Each loop below recurses into it the
                // same way.
                new DateType(domNode).AdjustPrefix();
            }            
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
                new DateType(domNode).AdjustPrefix();
            }            
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
                new DateType(domNode).AdjustPrefix();
            }            
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
                new DateType(domNode).AdjustPrefix();
            }            
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
                new DateType(domNode).AdjustPrefix();
            }            
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
                new DateType(domNode).AdjustPrefix();
            }            
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
                new DateType(domNode).AdjustPrefix();
            }            
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
                // Diagnosis may occur up to twice, so the loop can run twice here. Each occurrence
                // is recursed into on its own.
                new DiagnosisType2(domNode).AdjustPrefix();
            }            
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
                new PriorAuthorizationType(domNode).AdjustPrefix();
            }            
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
                new DrugUseEvaluationType(domNode).AdjustPrefix();
            }            
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
            }            
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
            }            
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", domNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domNode, true);
                // The element name is StructuredSIG but its wrapper is SIGType. Any number of
                // these may be present.
                new SIGType(domNode).AdjustPrefix();
            }            
        }
		
		/// <summary>
		/// This sets the xsi:type attribute to the literal text
		/// RefillResponsePrescribedMedicationType, with no prefix. It casts domNode to XmlElement,
		/// so it throws if this wrapper holds a node of another kind.
		/// </summary>
		internal void SetXsiType()
		{
			((XmlElement) domNode).SetAttribute("type", @"http://www.w3.org/2001/XMLSchema-instance", @"RefillResponsePrescribedMedicationType");
		}

		/// <summary>
		/// Every collection field must be listed here. A collection left out keeps a null parent,
		/// and its enumerator throws when it reads Count or Current.
		/// </summary>
		private	void SetCollectionParents()
		{
			MyDrugDescriptions.Parent = this;
			MyDrugCodeds.Parent = this;
			MyQuantitys.Parent = this;
			MyDaysSupplys.Parent = this;
			MyDirectionss.Parent = this;
			MyNotes.Parent = this;
			MyRefillss.Parent = this;
			MySubstitutionss.Parent = this;
			MyWrittenDates.Parent = this;
			MyLastFillDates.Parent = this;
			MyExpirationDates.Parent = this;
			MyEffectiveDates.Parent = this;
			MyPeriodEnds.Parent = this;
			MyDeliveredOnDates.Parent = this;
			MyDateValidateds.Parent = this;
			MyDiagnosiss.Parent = this;
			MyPriorAuthorizations.Parent = this;
			MyDrugUseEvaluations.Parent = this;
			MyDrugCoverageStatusCodes.Parent = this;
			MyPriorAuthorizationStatuss.Parent = this;
			MyStructuredSIGs.Parent = this;
		}
		
		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class DrugDescriptionCollection : IEnumerable
		{
			/// <summary>
			/// Parent is write-only and is set once from SetCollectionParents. The enumerators
			/// reach the DOM only through it.
			/// </summary>
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal DrugDescriptionEnumerator GetEnumerator() 
			{
				// Each call returns a fresh enumerator starting before the first item, so several
				// foreach loops over one collection do not interfere.
				return new DrugDescriptionEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class DrugDescriptionEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			/// <summary>
			/// The enumerator keeps no snapshot. It indexes the parent's live children on every
			/// access.
			/// </summary>
			internal DrugDescriptionEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				// An index of -1 means the enumerator sits before the first item. Reading Current
				// before MoveNext asks the parent for index -1.
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal an__105M Current
			{
				get
				{					
					// This decodes the text of the child at nIndex into a new value each time it
					// is read. Changing the returned value does not touch the document.
					return parent.GetDrugDescriptionAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				// Setting the index back to -1 lets the enumerator run again from the start. The
				// count is read again, so children added in the meantime are seen.
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				// The index moves first and is checked afterwards, so the first call lands on 0.
				// For example, with one child, the calls return true (index 0) and then false
				// (index 1).
				nIndex++;
				// The count is read from the DOM on each call. Removing children while enumerating
				// shifts the later items down and can skip one.
				return(nIndex < parent.DrugDescriptionCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of DrugDescription that must exist
		/// </summary>	
		internal static int DrugDescriptionMinCount
		{
			get
			{
				// A minimum of 1 marks DrugDescription as required. Nothing in this class enforces
				// it: RemoveDrugDescription can leave zero.
				return 1;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of DrugDescription that may occur
		/// </summary>	
		internal static int DrugDescriptionMaxCount
		{
			get
			{
				// A maximum of 1 is only reported. AddDrugDescription appends without checking how
				// many already exist.
				return 1;
			}
		}
		
		/// <summary>
		/// Gets how many DrugDescription exist
		/// </summary>	
		internal int DrugDescriptionCount 
		{
			get 
			{ 
				// This counts only element children with this namespace and local name, so text,
				// comments and foreign-namespace elements are not counted.
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available DrugDescription element
		/// </summary>	
		internal an__105M DrugDescription
		{
			// Same as GetDrugDescriptionAt(0). When no DrugDescription exists, the result depends
			// on how GetDomChildAt treats an index that is not present.
			get { return GetDrugDescriptionAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of DrugDescription that must exist
		/// </summary>	
		internal static int GetDrugDescriptionMinCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets the maximum number of DrugDescription that may occur
		/// </summary>	
		internal static int GetDrugDescriptionMaxCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets how many DrugDescription exist
		/// </summary>	
		internal int GetDrugDescriptionCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasDrugDescription()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for DrugDescription element
		/// </summary>	
		internal an__105M NewDrugDescription()
		{
			// This returns a detached value, not a node. It enters the document only through
			// AddDrugDescription or InsertDrugDescriptionAt.
			return new an__105M();
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for DrugDescription element specified by an index
		/// </summary>	
		internal an__105M GetDrugDescriptionAt(int index)
		{
			// The child's text is copied into a new value. It is not a live view of the element,
			// so write changes back with ReplaceDrugDescriptionAt.
			return new an__105M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index)));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse DrugDescription elements
		/// </summary>	
		internal XmlNode GetStartingDrugDescriptionCursor()
		{
			// Returns the first DrugDescription node, or null when there is none. Pass it to
			// GetAdvancedDrugDescriptionCursor to step forward.
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next DrugDescription element
		/// </summary>	
		internal XmlNode GetAdvancedDrugDescriptionCursor(XmlNode curNode)
		{
			// curNode should be a DrugDescription child of this element. The result is the next
			// matching sibling, or null after the last one.
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a DrugDescription element for the item pointed at by an iterator
		/// </summary>	
		internal an__105M GetDrugDescriptionValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk has run past the end. That case throws an XmlException
			// here and does not return an empty value.
			if(curNode == null)
				throw new XmlException("Out of range");

			// This reads InnerText, so the text of any nested markup is joined together before it
			// is decoded.
			return new an__105M(curNode.InnerText);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available DrugDescription element
		/// </summary>	
		internal an__105M GetDrugDescription()
		{
			return GetDrugDescriptionAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove DrugDescription element at a specified index
		/// </summary>	
		internal void RemoveDrugDescriptionAt(int index)
		{
			// The index counts only DrugDescription children (0-based), not all children of this
			// element.
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove first available DrugDescription element
		/// </summary>	
		internal void RemoveDrugDescription()
		{
			// This removes only the first occurrence. Because the maximum is 1, that normally
			// clears the field.
			RemoveDrugDescriptionAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append DrugDescription element
		/// </summary>	
		internal XmlNode AddDrugDescription(an__105M newValue)
		{
			// A null value is not written: no element is appended and null is returned. Callers
			// must check for null before using the node.
			if(!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", newValue.ToString());
			else
				return null;
		 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert DrugDescription element before a given index
		/// </summary>	
		internal void InsertDrugDescriptionAt(an__105M newValue, int index)
		{
			// The null check works the same way here. A null value is dropped silently, and
			// nothing shows that no insertion took place.
			if(!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace DrugDescription element at a given index
		/// </summary>	
		internal void ReplaceDrugDescriptionAt(an__105M newValue, int index)
		{
			// Unlike Add and Insert, Replace does not check IsNull and always writes
			// newValue.ToString().
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
	    }  

		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class DrugCodedCollection : IEnumerable
		{
			/// <summary>
			/// This works like DrugDescriptionCollection, but DrugCoded children are complex
			/// elements.
			/// </summary>
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal DrugCodedEnumerator GetEnumerator() 
			{
				return new DrugCodedEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class DrugCodedEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			internal DrugCodedEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal DrugCodedType Current
			{
				get
				{					
					// Returns a DrugCodedType wrapped around the live child node. Edits made
					// through it change the document directly.
					return parent.GetDrugCodedAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				nIndex++;
				// This rereads the count from the DOM on each step, the same as the other
				// enumerators.
				return(nIndex < parent.DrugCodedCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of DrugCoded that must exist
		/// </summary>	
		internal static int DrugCodedMinCount
		{
			get
			{
				// A minimum of 0 means DrugCoded may be absent. Call HasDrugCoded before reading
				// DrugCoded.
				return 0;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of DrugCoded that may occur
		/// </summary>	
		internal static int DrugCodedMaxCount
		{
			get
			{
				// The maximum of 1 is only reported. It is not checked when a DrugCoded is
				// appended.
				return 1;
			}
		}
		
		/// <summary>
		/// Gets how many DrugCoded exist
		/// </summary>	
		internal int DrugCodedCount 
		{
			get 
			{ 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available DrugCoded element
		/// </summary>	
		internal DrugCodedType DrugCoded
		{
			get { return GetDrugCodedAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of DrugCoded that must exist
		/// </summary>	
		internal static int GetDrugCodedMinCount()
		{
			return 0;
		}
		
		/// <summary>
		/// Gets the maximum number of DrugCoded that may occur
		/// </summary>	
		internal static int GetDrugCodedMaxCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets how many DrugCoded exist
		/// </summary>	
		internal int GetDrugCodedCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasDrugCoded()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for DrugCoded element
		/// </summary>	
		internal DrugCodedType NewDrugCoded()
		{
			// The element is created in this element's own document and namespace but is not
			// attached. It appears only after AddDrugCoded or InsertDrugCodedAt.
			return new DrugCodedType((XmlNode) domNode.OwnerDocument.CreateElement("DrugCoded", "http://www.surescripts.com/messaging"));
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for DrugCoded element specified by an index
		/// </summary>	
		internal DrugCodedType GetDrugCodedAt(int index)
		{
			// This wraps the live node, so edits go straight into the document and no Replace is
			// needed to keep them.
			return new DrugCodedType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse DrugCoded elements
		/// </summary>	
		internal XmlNode GetStartingDrugCodedCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next DrugCoded element
		/// </summary>	
		internal XmlNode GetAdvancedDrugCodedCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a DrugCoded element for the item pointed at by an iterator
		/// </summary>	
		internal DrugCodedType GetDrugCodedValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw new XmlException("Out of range");

			// The cursor node is wrapped as it is, with no check that it is really a DrugCoded
			// element.
			return new DrugCodedType(curNode);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available DrugCoded element
		/// </summary>	
		internal DrugCodedType GetDrugCoded()
		{
			return GetDrugCodedAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove DrugCoded element at a specified index
		/// </summary>	
		internal void RemoveDrugCodedAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove first available DrugCoded element
		/// </summary>	
		internal void RemoveDrugCoded()
		{
			RemoveDrugCodedAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append DrugCoded element
		/// </summary>	
		internal XmlNode AddDrugCoded(DrugCodedType newValue)
		{
			// The value is passed as a node wrapper. Build it with NewDrugCoded so that it belongs
			// to this document.
			return AppendDomElement("http://www.surescripts.com/messaging", "DrugCoded", newValue); 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert DrugCoded element before a given index
		/// </summary>	
		internal void InsertDrugCodedAt(DrugCodedType newValue, int index)
		{
			// The index counts DrugCoded children only. The new element is placed before the one
			// at that index.
			InsertDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace DrugCoded element at a given index
		/// </summary>	
		internal void ReplaceDrugCodedAt(DrugCodedType newValue, int index)
		{
			// The element at index is swapped for newValue's node. Wrappers that still point to
			// the old node become detached from the document.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
	    }  

		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class QuantityCollection : IEnumerable
		{
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal QuantityEnumerator GetEnumerator() 
			{
				return new QuantityEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class QuantityEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			internal QuantityEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal QuantityType Current
			{
				get
				{					
					return parent.GetQuantityAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.QuantityCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of Quantity that must exist
		/// </summary>	
		internal static int QuantityMinCount
		{
			get
			{
				// Quantity is required, with exactly one expected. Removing it leaves the element
				// below its minimum, and nothing here prevents that.
				return 1;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of Quantity that may occur
		/// </summary>	
		internal static int QuantityMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// Gets how many Quantity exist
		/// </summary>	
		internal int QuantityCount 
		{
			get 
			{ 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available Quantity element
		/// </summary>	
		internal QuantityType Quantity
		{
			get { return GetQuantityAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of Quantity that must exist
		/// </summary>	
		internal static int GetQuantityMinCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets the maximum number of Quantity that may occur
		/// </summary>	
		internal static int GetQuantityMaxCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets how many Quantity exist
		/// </summary>	
		internal int GetQuantityCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasQuantity()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for Quantity element
		/// </summary>	
		internal QuantityType NewQuantity()
		{
			// This builds a detached Quantity element in the owner document, which must then be
			// attached with AddQuantity.
			return new QuantityType((XmlNode) domNode.OwnerDocument.CreateElement("Quantity", "http://www.surescripts.com/messaging"));
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for Quantity element specified by an index
		/// </summary>	
		internal QuantityType GetQuantityAt(int index)
		{
			// Returns a live QuantityType view of the indexed Quantity child.
			return new QuantityType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse Quantity elements
		/// </summary>	
		internal XmlNode GetStartingQuantityCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next Quantity element
		/// </summary>	
		internal XmlNode GetAdvancedQuantityCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a Quantity element for the item pointed at by an iterator
		/// </summary>	
		internal QuantityType GetQuantityValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw new XmlException("Out of range");

			return new QuantityType(curNode);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available Quantity element
		/// </summary>	
		internal QuantityType GetQuantity()
		{
			return GetQuantityAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove Quantity element at a specified index
		/// </summary>	
		internal void RemoveQuantityAt(int index)
		{
			// Removes only the Quantity child at this index. The index counts Quantity children
			// only.
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove first available Quantity element
		/// </summary>	
		internal void RemoveQuantity()
		{
			RemoveQuantityAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append Quantity element
		/// </summary>	
		internal XmlNode AddQuantity(QuantityType newValue)
		{
			// Appends after all existing children, with no check of QuantityMaxCount.
			return AppendDomElement("http://www.surescripts.com/messaging", "Quantity", newValue); 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert Quantity element before a given index
		/// </summary>	
		internal void InsertQuantityAt(QuantityType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace Quantity element at a given index
		/// </summary>	
		internal void ReplaceQuantityAt(QuantityType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
	    }  

		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class DaysSupplyCollection : IEnumerable
		{
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal DaysSupplyEnumerator GetEnumerator() 
			{
				return new DaysSupplyEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class DaysSupplyEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			internal DaysSupplyEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal n__3M Current
			{
				get
				{					
					return parent.GetDaysSupplyAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.DaysSupplyCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of DaysSupply that must exist
		/// </summary>	
		internal static int DaysSupplyMinCount
		{
			get
			{
				// DaysSupply is optional. Check HasDaysSupply before reading DaysSupply.
				return 0;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of DaysSupply that may occur
		/// </summary>	
		internal static int DaysSupplyMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// Gets how many DaysSupply exist
		/// </summary>	
		internal int DaysSupplyCount 
		{
			get 
			{ 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available DaysSupply element
		/// </summary>	
		internal n__3M DaysSupply
		{
			get { return GetDaysSupplyAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of DaysSupply that must exist
		/// </summary>	
		internal static int GetDaysSupplyMinCount()
		{
			return 0;
		}
		
		/// <summary>
		/// Gets the maximum number of DaysSupply that may occur
		/// </summary>	
		internal static int GetDaysSupplyMaxCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets how many DaysSupply exist
		/// </summary>	
		internal int GetDaysSupplyCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasDaysSupply()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for DaysSupply element
		/// </summary>	
		internal n__3M NewDaysSupply()
		{
			// Returns a detached n__3M value. It is not written until it is passed to
			// AddDaysSupply.
			return new n__3M();
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for DaysSupply element specified by an index
		/// </summary>	
		internal n__3M GetDaysSupplyAt(int index)
		{
			// The text of the DaysSupply child is copied into a new n__3M. Later changes to that
			// value are not written back.
			return new n__3M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index)));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse DaysSupply elements
		/// </summary>	
		internal XmlNode GetStartingDaysSupplyCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next DaysSupply element
		/// </summary>	
		internal XmlNode GetAdvancedDaysSupplyCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a DaysSupply element for the item pointed at by an iterator
		/// </summary>	
		internal n__3M GetDaysSupplyValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw new XmlException("Out of range");

			// This decodes the cursor node's InnerText, and the node itself is not kept.
			return new n__3M(curNode.InnerText);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available DaysSupply element
		/// </summary>	
		internal n__3M GetDaysSupply()
		{
			return GetDaysSupplyAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove DaysSupply element at a specified index
		/// </summary>	
		internal void RemoveDaysSupplyAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove first available DaysSupply element
		/// </summary>	
		internal void RemoveDaysSupply()
		{
			RemoveDaysSupplyAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append DaysSupply element
		/// </summary>	
		internal XmlNode AddDaysSupply(n__3M newValue)
		{
			// A null DaysSupply is skipped and null is returned in place of a node.
			if(!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", newValue.ToString());
			else
				return null;
		 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert DaysSupply element before a given index
		/// </summary>	
		internal void InsertDaysSupplyAt(n__3M newValue, int index)
		{
			if(!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace DaysSupply element at a given index
		/// </summary>	
		internal void ReplaceDaysSupplyAt(n__3M newValue, int index)
		{
			// Replace writes ToString() even for a null value, unlike Add and Insert.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
	    }  

		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class DirectionsCollection : IEnumerable
		{
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal DirectionsEnumerator GetEnumerator() 
			{
				return new DirectionsEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class DirectionsEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			internal DirectionsEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal an__140M Current
			{
				get
				{					
					return parent.GetDirectionsAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.DirectionsCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of Directions that must exist
		/// </summary>	
		internal static int DirectionsMinCount
		{
			get
			{
				// Directions is required and unique, like DrugDescription and Quantity.
				return 1;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of Directions that may occur
		/// </summary>	
		internal static int DirectionsMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// Gets how many Directions exist
		/// </summary>	
		internal int DirectionsCount 
		{
			get 
			{ 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available Directions element
		/// </summary>	
		internal an__140M Directions
		{
			get { return GetDirectionsAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of Directions that must exist
		/// </summary>	
		internal static int GetDirectionsMinCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets the maximum number of Directions that may occur
		/// </summary>	
		internal static int GetDirectionsMaxCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets how many Directions exist
		/// </summary>	
		internal int GetDirectionsCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasDirections()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for Directions element
		/// </summary>	
		internal an__140M NewDirections()
		{
			return new an__140M();
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for Directions element specified by an index
		/// </summary>	
		internal an__140M GetDirectionsAt(int index)
		{
			// The text is copied into a new an__140M. Use ReplaceDirectionsAt to change the
			// document.
			return new an__140M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index)));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse Directions elements
		/// </summary>	
		internal XmlNode GetStartingDirectionsCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next Directions element
		/// </summary>	
		internal XmlNode GetAdvancedDirectionsCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a Directions element for the item pointed at by an iterator
		/// </summary>	
		internal an__140M GetDirectionsValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw new XmlException("Out of range");

			return new an__140M(curNode.InnerText);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available Directions element
		/// </summary>	
		internal an__140M GetDirections()
		{
			return GetDirectionsAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove Directions element at a specified index
		/// </summary>	
		internal void RemoveDirectionsAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove first available Directions element
		/// </summary>	
		internal void RemoveDirections()
		{
			RemoveDirectionsAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append Directions element
		/// </summary>	
		internal XmlNode AddDirections(an__140M newValue)
		{
			// A null Directions value adds nothing, and the method returns null.
			if(!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", newValue.ToString());
			else
				return null;
		 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert Directions element before a given index
		/// </summary>	
		internal void InsertDirectionsAt(an__140M newValue, int index)
		{
			if(!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace Directions element at a given index
		/// </summary>	
		internal void ReplaceDirectionsAt(an__140M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
	    }  

		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class NoteCollection : IEnumerable
		{
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal NoteEnumerator GetEnumerator() 
			{
				return new NoteEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class NoteEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			internal NoteEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal an__210 Current
			{
				get
				{					
					return parent.GetNoteAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.NoteCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of Note that must exist
		/// </summary>	
		internal static int NoteMinCount
		{
			get
			{
				// Note is optional, with at most one.
				return 0;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of Note that may occur
		/// </summary>	
		internal static int NoteMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// Gets how many Note exist
		/// </summary>	
		internal int NoteCount 
		{
			get 
			{ 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available Note element
		/// </summary>	
		internal an__210 Note
		{
			get { return GetNoteAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of Note that must exist
		/// </summary>	
		internal static int GetNoteMinCount()
		{
			return 0;
		}
		
		/// <summary>
		/// Gets the maximum number of Note that may occur
		/// </summary>	
		internal static int GetNoteMaxCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets how many Note exist
		/// </summary>	
		internal int GetNoteCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasNote()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for Note element
		/// </summary>	
		internal an__210 NewNote()
		{
			return new an__210();
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for Note element specified by an index
		/// </summary>	
		internal an__210 GetNoteAt(int index)
		{
			// The Note text is copied into a new an__210, so it is a copy and not a live view.
			return new an__210(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index)));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse Note elements
		/// </summary>	
		internal XmlNode GetStartingNoteCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next Note element
		/// </summary>	
		internal XmlNode GetAdvancedNoteCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a Note element for the item pointed at by an iterator
		/// </summary>	
		internal an__210 GetNoteValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw new XmlException("Out of range");

			return new an__210(curNode.InnerText);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available Note element
		/// </summary>	
		internal an__210 GetNote()
		{
			return GetNoteAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove Note element at a specified index
		/// </summary>	
		internal void RemoveNoteAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove first available Note element
		/// </summary>	
		internal void RemoveNote()
		{
			RemoveNoteAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append Note element
		/// </summary>	
		internal XmlNode AddNote(an__210 newValue)
		{
			// A null Note is not appended, and null is returned.
			if(!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", newValue.ToString());
			else
				return null;
		 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert Note element before a given index
		/// </summary>	
		internal void InsertNoteAt(an__210 newValue, int index)
		{
			if(!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace Note element at a given index
		/// </summary>	
		internal void ReplaceNoteAt(an__210 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
	    }  

		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class RefillsCollection : IEnumerable
		{
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal RefillsEnumerator GetEnumerator() 
			{
				return new RefillsEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class RefillsEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			internal RefillsEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal RefillsType6 Current
			{
				get
				{					
					return parent.GetRefillsAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.RefillsCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of Refills that must exist
		/// </summary>	
		internal static int RefillsMinCount
		{
			get
			{
				// Refills is required, with exactly one. Its wrapper type is RefillsType6.
				return 1;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of Refills that may occur
		/// </summary>	
		internal static int RefillsMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// Gets how many Refills exist
		/// </summary>	
		internal int RefillsCount 
		{
			get 
			{ 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available Refills element
		/// </summary>	
		internal RefillsType6 Refills
		{
			get { return GetRefillsAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of Refills that must exist
		/// </summary>	
		internal static int GetRefillsMinCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets the maximum number of Refills that may occur
		/// </summary>	
		internal static int GetRefillsMaxCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets how many Refills exist
		/// </summary>	
		internal int GetRefillsCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasRefills()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for Refills element
		/// </summary>	
		internal RefillsType6 NewRefills()
		{
			// This creates a detached Refills element, which must be attached with AddRefills or
			// InsertRefillsAt.
			return new RefillsType6((XmlNode) domNode.OwnerDocument.CreateElement("Refills", "http://www.surescripts.com/messaging"));
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for Refills element specified by an index
		/// </summary>	
		internal RefillsType6 GetRefillsAt(int index)
		{
			// Returns a live RefillsType6 wrapper around the indexed child.
			return new RefillsType6(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse Refills elements
		/// </summary>	
		internal XmlNode GetStartingRefillsCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next Refills element
		/// </summary>	
		internal XmlNode GetAdvancedRefillsCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a Refills element for the item pointed at by an iterator
		/// </summary>	
		internal RefillsType6 GetRefillsValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw new XmlException("Out of range");

			return new RefillsType6(curNode);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available Refills element
		/// </summary>	
		internal RefillsType6 GetRefills()
		{
			return GetRefillsAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove Refills element at a specified index
		/// </summary>	
		internal void RemoveRefillsAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove first available Refills element
		/// </summary>	
		internal void RemoveRefills()
		{
			RemoveRefillsAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append Refills element
		/// </summary>	
		internal XmlNode AddRefills(RefillsType6 newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Refills", newValue); 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert Refills element before a given index
		/// </summary>	
		internal void InsertRefillsAt(RefillsType6 newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace Refills element at a given index
		/// </summary>	
		internal void ReplaceRefillsAt(RefillsType6 newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
	    }  

		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class SubstitutionsCollection : IEnumerable
		{
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal SubstitutionsEnumerator GetEnumerator() 
			{
				return new SubstitutionsEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class SubstitutionsEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			internal SubstitutionsEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal SubstitutionsType3 Current
			{
				get
				{					
					return parent.GetSubstitutionsAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.SubstitutionsCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of Substitutions that must exist
		/// </summary>	
		internal static int SubstitutionsMinCount
		{
			get
			{
				// Substitutions is optional. Its value type SubstitutionsType3 is copied from
				// text, not wrapped.
				return 0;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of Substitutions that may occur
		/// </summary>	
		internal static int SubstitutionsMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// Gets how many Substitutions exist
		/// </summary>	
		internal int SubstitutionsCount 
		{
			get 
			{ 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available Substitutions element
		/// </summary>	
		internal SubstitutionsType3 Substitutions
		{
			get { return GetSubstitutionsAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of Substitutions that must exist
		/// </summary>	
		internal static int GetSubstitutionsMinCount()
		{
			return 0;
		}
		
		/// <summary>
		/// Gets the maximum number of Substitutions that may occur
		/// </summary>	
		internal static int GetSubstitutionsMaxCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets how many Substitutions exist
		/// </summary>	
		internal int GetSubstitutionsCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasSubstitutions()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for Substitutions element
		/// </summary>	
		internal SubstitutionsType3 NewSubstitutions()
		{
			// Substitutions is a text value here, so New returns a detached value and no element
			// is created.
			return new SubstitutionsType3();
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for Substitutions element specified by an index
		/// </summary>	
		internal SubstitutionsType3 GetSubstitutionsAt(int index)
		{
			// The Substitutions text is copied into a new value, and changes to it need
			// ReplaceSubstitutionsAt.
			return new SubstitutionsType3(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index)));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse Substitutions elements
		/// </summary>	
		internal XmlNode GetStartingSubstitutionsCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next Substitutions element
		/// </summary>	
		internal XmlNode GetAdvancedSubstitutionsCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a Substitutions element for the item pointed at by an iterator
		/// </summary>	
		internal SubstitutionsType3 GetSubstitutionsValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw new XmlException("Out of range");

			return new SubstitutionsType3(curNode.InnerText);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available Substitutions element
		/// </summary>	
		internal SubstitutionsType3 GetSubstitutions()
		{
			return GetSubstitutionsAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove Substitutions element at a specified index
		/// </summary>	
		internal void RemoveSubstitutionsAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove first available Substitutions element
		/// </summary>	
		internal void RemoveSubstitutions()
		{
			RemoveSubstitutionsAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append Substitutions element
		/// </summary>	
		internal XmlNode AddSubstitutions(SubstitutionsType3 newValue)
		{
			// A null Substitutions value is not written, and null is returned.
			if(!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", newValue.ToString());
			else
				return null;
		 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert Substitutions element before a given index
		/// </summary>	
		internal void InsertSubstitutionsAt(SubstitutionsType3 newValue, int index)
		{
			if(!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace Substitutions element at a given index
		/// </summary>	
		internal void ReplaceSubstitutionsAt(SubstitutionsType3 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
	    }  

		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class WrittenDateCollection : IEnumerable
		{
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal WrittenDateEnumerator GetEnumerator() 
			{
				return new WrittenDateEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class WrittenDateEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			internal WrittenDateEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal DateType Current
			{
				get
				{					
					return parent.GetWrittenDateAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.WrittenDateCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of WrittenDate that must exist
		/// </summary>	
		internal static int WrittenDateMinCount
		{
			get
			{
				// All the date children from here to DateValidated are optional, with at most one
				// each. Every one of them is wrapped live as DateType.
				return 0;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of WrittenDate that may occur
		/// </summary>	
		internal static int WrittenDateMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// Gets how many WrittenDate exist
		/// </summary>	
		internal int WrittenDateCount 
		{
			get 
			{ 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available WrittenDate element
		/// </summary>	
		internal DateType WrittenDate
		{
			get { return GetWrittenDateAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of WrittenDate that must exist
		/// </summary>	
		internal static int GetWrittenDateMinCount()
		{
			return 0;
		}
		
		/// <summary>
		/// Gets the maximum number of WrittenDate that may occur
		/// </summary>	
		internal static int GetWrittenDateMaxCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets how many WrittenDate exist
		/// </summary>	
		internal int GetWrittenDateCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasWrittenDate()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for WrittenDate element
		/// </summary>	
		internal DateType NewWrittenDate()
		{
			// A detached WrittenDate element is created in this document. It must be attached
			// explicitly.
			return new DateType((XmlNode) domNode.OwnerDocument.CreateElement("WrittenDate", "http://www.surescripts.com/messaging"));
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for WrittenDate element specified by an index
		/// </summary>	
		internal DateType GetWrittenDateAt(int index)
		{
			// Returns a live DateType over the WrittenDate child, so edits go straight into the
			// document.
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse WrittenDate elements
		/// </summary>	
		internal XmlNode GetStartingWrittenDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next WrittenDate element
		/// </summary>	
		internal XmlNode GetAdvancedWrittenDateCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a WrittenDate element for the item pointed at by an iterator
		/// </summary>	
		internal DateType GetWrittenDateValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw new XmlException("Out of range");

			return new DateType(curNode);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available WrittenDate element
		/// </summary>	
		internal DateType GetWrittenDate()
		{
			return GetWrittenDateAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove WrittenDate element at a specified index
		/// </summary>	
		internal void RemoveWrittenDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove first available WrittenDate element
		/// </summary>	
		internal void RemoveWrittenDate()
		{
			RemoveWrittenDateAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append WrittenDate element
		/// </summary>	
		internal XmlNode AddWrittenDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "WrittenDate", newValue); 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert WrittenDate element before a given index
		/// </summary>	
		internal void InsertWrittenDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace WrittenDate element at a given index
		/// </summary>	
		internal void ReplaceWrittenDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
	    }  

		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class LastFillDateCollection : IEnumerable
		{
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal LastFillDateEnumerator GetEnumerator() 
			{
				return new LastFillDateEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class LastFillDateEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			internal LastFillDateEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal DateType Current
			{
				get
				{					
					return parent.GetLastFillDateAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.LastFillDateCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of LastFillDate that must exist
		/// </summary>	
		internal static int LastFillDateMinCount
		{
			get
			{
				return 0;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of LastFillDate that may occur
		/// </summary>	
		internal static int LastFillDateMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// Gets how many LastFillDate exist
		/// </summary>	
		internal int LastFillDateCount 
		{
			get 
			{ 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available LastFillDate element
		/// </summary>	
		internal DateType LastFillDate
		{
			get { return GetLastFillDateAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of LastFillDate that must exist
		/// </summary>	
		internal static int GetLastFillDateMinCount()
		{
			return 0;
		}
		
		/// <summary>
		/// Gets the maximum number of LastFillDate that may occur
		/// </summary>	
		internal static int GetLastFillDateMaxCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets how many LastFillDate exist
		/// </summary>	
		internal int GetLastFillDateCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasLastFillDate()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for LastFillDate element
		/// </summary>	
		internal DateType NewLastFillDate()
		{
			// LastFillDate works the same way: a detached element that must be added before it
			// appears in the document.
			return new DateType((XmlNode) domNode.OwnerDocument.CreateElement("LastFillDate", "http://www.surescripts.com/messaging"));
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for LastFillDate element specified by an index
		/// </summary>	
		internal DateType GetLastFillDateAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse LastFillDate elements
		/// </summary>	
		internal XmlNode GetStartingLastFillDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next LastFillDate element
		/// </summary>	
		internal XmlNode GetAdvancedLastFillDateCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a LastFillDate element for the item pointed at by an iterator
		/// </summary>	
		internal DateType GetLastFillDateValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw new XmlException("Out of range");

			return new DateType(curNode);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available LastFillDate element
		/// </summary>	
		internal DateType GetLastFillDate()
		{
			return GetLastFillDateAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove LastFillDate element at a specified index
		/// </summary>	
		internal void RemoveLastFillDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove first available LastFillDate element
		/// </summary>	
		internal void RemoveLastFillDate()
		{
			RemoveLastFillDateAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append LastFillDate element
		/// </summary>	
		internal XmlNode AddLastFillDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "LastFillDate", newValue); 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert LastFillDate element before a given index
		/// </summary>	
		internal void InsertLastFillDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace LastFillDate element at a given index
		/// </summary>	
		internal void ReplaceLastFillDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
	    }  

		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class ExpirationDateCollection : IEnumerable
		{
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal ExpirationDateEnumerator GetEnumerator() 
			{
				return new ExpirationDateEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class ExpirationDateEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			internal ExpirationDateEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal DateType Current
			{
				get
				{					
					return parent.GetExpirationDateAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.ExpirationDateCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of ExpirationDate that must exist
		/// </summary>	
		internal static int ExpirationDateMinCount
		{
			get
			{
				return 0;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of ExpirationDate that may occur
		/// </summary>	
		internal static int ExpirationDateMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// Gets how many ExpirationDate exist
		/// </summary>	
		internal int ExpirationDateCount 
		{
			get 
			{ 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available ExpirationDate element
		/// </summary>	
		internal DateType ExpirationDate
		{
			get { return GetExpirationDateAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of ExpirationDate that must exist
		/// </summary>	
		internal static int GetExpirationDateMinCount()
		{
			return 0;
		}
		
		/// <summary>
		/// Gets the maximum number of ExpirationDate that may occur
		/// </summary>	
		internal static int GetExpirationDateMaxCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets how many ExpirationDate exist
		/// </summary>	
		internal int GetExpirationDateCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasExpirationDate()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for ExpirationDate element
		/// </summary>	
		internal DateType NewExpirationDate()
		{
			// ExpirationDate works the same way: a detached element that must be added before it
			// appears in the document.
			return new DateType((XmlNode) domNode.OwnerDocument.CreateElement("ExpirationDate", "http://www.surescripts.com/messaging"));
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for ExpirationDate element specified by an index
		/// </summary>	
		internal DateType GetExpirationDateAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse ExpirationDate elements
		/// </summary>	
		internal XmlNode GetStartingExpirationDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next ExpirationDate element
		/// </summary>	
		internal XmlNode GetAdvancedExpirationDateCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a ExpirationDate element for the item pointed at by an iterator
		/// </summary>	
		internal DateType GetExpirationDateValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw new XmlException("Out of range");

			return new DateType(curNode);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available ExpirationDate element
		/// </summary>	
		internal DateType GetExpirationDate()
		{
			return GetExpirationDateAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove ExpirationDate element at a specified index
		/// </summary>	
		internal void RemoveExpirationDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove first available ExpirationDate element
		/// </summary>	
		internal void RemoveExpirationDate()
		{
			RemoveExpirationDateAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append ExpirationDate element
		/// </summary>	
		internal XmlNode AddExpirationDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "ExpirationDate", newValue); 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert ExpirationDate element before a given index
		/// </summary>	
		internal void InsertExpirationDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace ExpirationDate element at a given index
		/// </summary>	
		internal void ReplaceExpirationDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
	    }  

		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class EffectiveDateCollection : IEnumerable
		{
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal EffectiveDateEnumerator GetEnumerator() 
			{
				return new EffectiveDateEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class EffectiveDateEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			internal EffectiveDateEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal DateType Current
			{
				get
				{					
					return parent.GetEffectiveDateAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.EffectiveDateCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of EffectiveDate that must exist
		/// </summary>	
		internal static int EffectiveDateMinCount
		{
			get
			{
				return 0;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of EffectiveDate that may occur
		/// </summary>	
		internal static int EffectiveDateMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// Gets how many EffectiveDate exist
		/// </summary>	
		internal int EffectiveDateCount 
		{
			get 
			{ 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available EffectiveDate element
		/// </summary>	
		internal DateType EffectiveDate
		{
			get { return GetEffectiveDateAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of EffectiveDate that must exist
		/// </summary>	
		internal static int GetEffectiveDateMinCount()
		{
			return 0;
		}
		
		/// <summary>
		/// Gets the maximum number of EffectiveDate that may occur
		/// </summary>	
		internal static int GetEffectiveDateMaxCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets how many EffectiveDate exist
		/// </summary>	
		internal int GetEffectiveDateCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasEffectiveDate()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for EffectiveDate element
		/// </summary>	
		internal DateType NewEffectiveDate()
		{
			// EffectiveDate works the same way: a detached element that must be added before it
			// appears in the document.
			return new DateType((XmlNode) domNode.OwnerDocument.CreateElement("EffectiveDate", "http://www.surescripts.com/messaging"));
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for EffectiveDate element specified by an index
		/// </summary>	
		internal DateType GetEffectiveDateAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse EffectiveDate elements
		/// </summary>	
		internal XmlNode GetStartingEffectiveDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next EffectiveDate element
		/// </summary>	
		internal XmlNode GetAdvancedEffectiveDateCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a EffectiveDate element for the item pointed at by an iterator
		/// </summary>	
		internal DateType GetEffectiveDateValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw new XmlException("Out of range");

			return new DateType(curNode);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available EffectiveDate element
		/// </summary>	
		internal DateType GetEffectiveDate()
		{
			return GetEffectiveDateAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove EffectiveDate element at a specified index
		/// </summary>	
		internal void RemoveEffectiveDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove first available EffectiveDate element
		/// </summary>	
		internal void RemoveEffectiveDate()
		{
			RemoveEffectiveDateAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append EffectiveDate element
		/// </summary>	
		internal XmlNode AddEffectiveDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "EffectiveDate", newValue); 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert EffectiveDate element before a given index
		/// </summary>	
		internal void InsertEffectiveDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace EffectiveDate element at a given index
		/// </summary>	
		internal void ReplaceEffectiveDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
	    }  

		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class PeriodEndCollection : IEnumerable
		{
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal PeriodEndEnumerator GetEnumerator() 
			{
				return new PeriodEndEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class PeriodEndEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			internal PeriodEndEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal DateType Current
			{
				get
				{					
					return parent.GetPeriodEndAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.PeriodEndCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of PeriodEnd that must exist
		/// </summary>	
		internal static int PeriodEndMinCount
		{
			get
			{
				return 0;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of PeriodEnd that may occur
		/// </summary>	
		internal static int PeriodEndMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// Gets how many PeriodEnd exist
		/// </summary>	
		internal int PeriodEndCount 
		{
			get 
			{ 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available PeriodEnd element
		/// </summary>	
		internal DateType PeriodEnd
		{
			get { return GetPeriodEndAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of PeriodEnd that must exist
		/// </summary>	
		internal static int GetPeriodEndMinCount()
		{
			return 0;
		}
		
		/// <summary>
		/// Gets the maximum number of PeriodEnd that may occur
		/// </summary>	
		internal static int GetPeriodEndMaxCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets how many PeriodEnd exist
		/// </summary>	
		internal int GetPeriodEndCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasPeriodEnd()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for PeriodEnd element
		/// </summary>	
		internal DateType NewPeriodEnd()
		{
			// PeriodEnd works the same way: a detached element that must be added before it
			// appears in the document.
			return new DateType((XmlNode) domNode.OwnerDocument.CreateElement("PeriodEnd", "http://www.surescripts.com/messaging"));
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for PeriodEnd element specified by an index
		/// </summary>	
		internal DateType GetPeriodEndAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse PeriodEnd elements
		/// </summary>	
		internal XmlNode GetStartingPeriodEndCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next PeriodEnd element
		/// </summary>	
		internal XmlNode GetAdvancedPeriodEndCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a PeriodEnd element for the item pointed at by an iterator
		/// </summary>	
		internal DateType GetPeriodEndValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw new XmlException("Out of range");

			return new DateType(curNode);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available PeriodEnd element
		/// </summary>	
		internal DateType GetPeriodEnd()
		{
			return GetPeriodEndAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove PeriodEnd element at a specified index
		/// </summary>	
		internal void RemovePeriodEndAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove first available PeriodEnd element
		/// </summary>	
		internal void RemovePeriodEnd()
		{
			RemovePeriodEndAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append PeriodEnd element
		/// </summary>	
		internal XmlNode AddPeriodEnd(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "PeriodEnd", newValue); 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert PeriodEnd element before a given index
		/// </summary>	
		internal void InsertPeriodEndAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace PeriodEnd element at a given index
		/// </summary>	
		internal void ReplacePeriodEndAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
	    }  

		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class DeliveredOnDateCollection : IEnumerable
		{
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal DeliveredOnDateEnumerator GetEnumerator() 
			{
				return new DeliveredOnDateEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class DeliveredOnDateEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			internal DeliveredOnDateEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal DateType Current
			{
				get
				{					
					return parent.GetDeliveredOnDateAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.DeliveredOnDateCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of DeliveredOnDate that must exist
		/// </summary>	
		internal static int DeliveredOnDateMinCount
		{
			get
			{
				return 0;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of DeliveredOnDate that may occur
		/// </summary>	
		internal static int DeliveredOnDateMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// Gets how many DeliveredOnDate exist
		/// </summary>	
		internal int DeliveredOnDateCount 
		{
			get 
			{ 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available DeliveredOnDate element
		/// </summary>	
		internal DateType DeliveredOnDate
		{
			get { return GetDeliveredOnDateAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of DeliveredOnDate that must exist
		/// </summary>	
		internal static int GetDeliveredOnDateMinCount()
		{
			return 0;
		}
		
		/// <summary>
		/// Gets the maximum number of DeliveredOnDate that may occur
		/// </summary>	
		internal static int GetDeliveredOnDateMaxCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets how many DeliveredOnDate exist
		/// </summary>	
		internal int GetDeliveredOnDateCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasDeliveredOnDate()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for DeliveredOnDate element
		/// </summary>	
		internal DateType NewDeliveredOnDate()
		{
			// DeliveredOnDate works the same way: a detached element that must be added before it
			// appears in the document.
			return new DateType((XmlNode) domNode.OwnerDocument.CreateElement("DeliveredOnDate", "http://www.surescripts.com/messaging"));
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for DeliveredOnDate element specified by an index
		/// </summary>	
		internal DateType GetDeliveredOnDateAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse DeliveredOnDate elements
		/// </summary>	
		internal XmlNode GetStartingDeliveredOnDateCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next DeliveredOnDate element
		/// </summary>	
		internal XmlNode GetAdvancedDeliveredOnDateCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a DeliveredOnDate element for the item pointed at by an iterator
		/// </summary>	
		internal DateType GetDeliveredOnDateValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw new XmlException("Out of range");

			return new DateType(curNode);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available DeliveredOnDate element
		/// </summary>	
		internal DateType GetDeliveredOnDate()
		{
			return GetDeliveredOnDateAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove DeliveredOnDate element at a specified index
		/// </summary>	
		internal void RemoveDeliveredOnDateAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove first available DeliveredOnDate element
		/// </summary>	
		internal void RemoveDeliveredOnDate()
		{
			RemoveDeliveredOnDateAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append DeliveredOnDate element
		/// </summary>	
		internal XmlNode AddDeliveredOnDate(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "DeliveredOnDate", newValue); 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert DeliveredOnDate element before a given index
		/// </summary>	
		internal void InsertDeliveredOnDateAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace DeliveredOnDate element at a given index
		/// </summary>	
		internal void ReplaceDeliveredOnDateAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
	    }  

		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class DateValidatedCollection : IEnumerable
		{
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal DateValidatedEnumerator GetEnumerator() 
			{
				return new DateValidatedEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class DateValidatedEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			internal DateValidatedEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal DateType Current
			{
				get
				{					
					return parent.GetDateValidatedAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.DateValidatedCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of DateValidated that must exist
		/// </summary>	
		internal static int DateValidatedMinCount
		{
			get
			{
				return 0;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of DateValidated that may occur
		/// </summary>	
		internal static int DateValidatedMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// Gets how many DateValidated exist
		/// </summary>	
		internal int DateValidatedCount 
		{
			get 
			{ 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available DateValidated element
		/// </summary>	
		internal DateType DateValidated
		{
			get { return GetDateValidatedAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of DateValidated that must exist
		/// </summary>	
		internal static int GetDateValidatedMinCount()
		{
			return 0;
		}
		
		/// <summary>
		/// Gets the maximum number of DateValidated that may occur
		/// </summary>	
		internal static int GetDateValidatedMaxCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets how many DateValidated exist
		/// </summary>	
		internal int GetDateValidatedCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasDateValidated()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for DateValidated element
		/// </summary>	
		internal DateType NewDateValidated()
		{
			// DateValidated works the same way: a detached element that must be added before it
			// appears in the document.
			return new DateType((XmlNode) domNode.OwnerDocument.CreateElement("DateValidated", "http://www.surescripts.com/messaging"));
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for DateValidated element specified by an index
		/// </summary>	
		internal DateType GetDateValidatedAt(int index)
		{
			return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse DateValidated elements
		/// </summary>	
		internal XmlNode GetStartingDateValidatedCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next DateValidated element
		/// </summary>	
		internal XmlNode GetAdvancedDateValidatedCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a DateValidated element for the item pointed at by an iterator
		/// </summary>	
		internal DateType GetDateValidatedValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw new XmlException("Out of range");

			return new DateType(curNode);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available DateValidated element
		/// </summary>	
		internal DateType GetDateValidated()
		{
			return GetDateValidatedAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove DateValidated element at a specified index
		/// </summary>	
		internal void RemoveDateValidatedAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove first available DateValidated element
		/// </summary>	
		internal void RemoveDateValidated()
		{
			RemoveDateValidatedAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append DateValidated element
		/// </summary>	
		internal XmlNode AddDateValidated(DateType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "DateValidated", newValue); 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert DateValidated element before a given index
		/// </summary>	
		internal void InsertDateValidatedAt(DateType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace DateValidated element at a given index
		/// </summary>	
		internal void ReplaceDateValidatedAt(DateType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
	    }  

		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class DiagnosisCollection : IEnumerable
		{
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal DiagnosisEnumerator GetEnumerator() 
			{
				return new DiagnosisEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class DiagnosisEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			internal DiagnosisEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal DiagnosisType2 Current
			{
				get
				{					
					return parent.GetDiagnosisAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.DiagnosisCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of Diagnosis that must exist
		/// </summary>	
		internal static int DiagnosisMinCount
		{
			get
			{
				return 0;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of Diagnosis that may occur
		/// </summary>	
		internal static int DiagnosisMaxCount
		{
			get
			{
				// Up to two Diagnosis children may appear. AddDiagnosis still appends a third
				// without complaint.
				return 2;
			}
		}
		
		/// <summary>
		/// Gets how many Diagnosis exist
		/// </summary>	
		internal int DiagnosisCount 
		{
			get 
			{ 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available Diagnosis element
		/// </summary>	
		internal DiagnosisType2 Diagnosis
		{
			get { return GetDiagnosisAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of Diagnosis that must exist
		/// </summary>	
		internal static int GetDiagnosisMinCount()
		{
			return 0;
		}
		
		/// <summary>
		/// Gets the maximum number of Diagnosis that may occur
		/// </summary>	
		internal static int GetDiagnosisMaxCount()
		{
			return 2;
		}
		
		/// <summary>
		/// Gets how many Diagnosis exist
		/// </summary>	
		internal int GetDiagnosisCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasDiagnosis()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for Diagnosis element
		/// </summary>	
		internal DiagnosisType2 NewDiagnosis()
		{
			// This creates a detached Diagnosis element wrapped as DiagnosisType2.
			return new DiagnosisType2((XmlNode) domNode.OwnerDocument.CreateElement("Diagnosis", "http://www.surescripts.com/messaging"));
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for Diagnosis element specified by an index
		/// </summary>	
		internal DiagnosisType2 GetDiagnosisAt(int index)
		{
			// Returns a live DiagnosisType2 wrapper. The index counts Diagnosis children only, so
			// 0 and 1 are the valid positions within the maximum.
			return new DiagnosisType2(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse Diagnosis elements
		/// </summary>	
		internal XmlNode GetStartingDiagnosisCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next Diagnosis element
		/// </summary>	
		internal XmlNode GetAdvancedDiagnosisCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a Diagnosis element for the item pointed at by an iterator
		/// </summary>	
		internal DiagnosisType2 GetDiagnosisValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw new XmlException("Out of range");

			return new DiagnosisType2(curNode);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available Diagnosis element
		/// </summary>	
		internal DiagnosisType2 GetDiagnosis()
		{
			return GetDiagnosisAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove Diagnosis element at a specified index
		/// </summary>	
		internal void RemoveDiagnosisAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove all Diagnosis elements
		/// </summary>	
		internal void RemoveDiagnosis()
		{
			// Unlike the single-valued Remove methods, this removes every Diagnosis. It always
			// takes index 0 because the remaining children shift down after each removal; for
			// example, two children take two passes.
			while(HasDiagnosis())
				RemoveDiagnosisAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append Diagnosis element
		/// </summary>	
		internal XmlNode AddDiagnosis(DiagnosisType2 newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Diagnosis", newValue); 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert Diagnosis element before a given index
		/// </summary>	
		internal void InsertDiagnosisAt(DiagnosisType2 newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace Diagnosis element at a given index
		/// </summary>	
		internal void ReplaceDiagnosisAt(DiagnosisType2 newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
	    }  

		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class PriorAuthorizationCollection : IEnumerable
		{
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal PriorAuthorizationEnumerator GetEnumerator() 
			{
				return new PriorAuthorizationEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class PriorAuthorizationEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			internal PriorAuthorizationEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal PriorAuthorizationType Current
			{
				get
				{					
					return parent.GetPriorAuthorizationAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.PriorAuthorizationCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of PriorAuthorization that must exist
		/// </summary>	
		internal static int PriorAuthorizationMinCount
		{
			get
			{
				// PriorAuthorization is optional, with at most one.
				return 0;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of PriorAuthorization that may occur
		/// </summary>	
		internal static int PriorAuthorizationMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// Gets how many PriorAuthorization exist
		/// </summary>	
		internal int PriorAuthorizationCount 
		{
			get 
			{ 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available PriorAuthorization element
		/// </summary>	
		internal PriorAuthorizationType PriorAuthorization
		{
			get { return GetPriorAuthorizationAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of PriorAuthorization that must exist
		/// </summary>	
		internal static int GetPriorAuthorizationMinCount()
		{
			return 0;
		}
		
		/// <summary>
		/// Gets the maximum number of PriorAuthorization that may occur
		/// </summary>	
		internal static int GetPriorAuthorizationMaxCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets how many PriorAuthorization exist
		/// </summary>	
		internal int GetPriorAuthorizationCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasPriorAuthorization()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for PriorAuthorization element
		/// </summary>	
		internal PriorAuthorizationType NewPriorAuthorization()
		{
			// This creates a detached PriorAuthorization element, which must be attached before it
			// appears.
			return new PriorAuthorizationType((XmlNode) domNode.OwnerDocument.CreateElement("PriorAuthorization", "http://www.surescripts.com/messaging"));
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for PriorAuthorization element specified by an index
		/// </summary>	
		internal PriorAuthorizationType GetPriorAuthorizationAt(int index)
		{
			return new PriorAuthorizationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse PriorAuthorization elements
		/// </summary>	
		internal XmlNode GetStartingPriorAuthorizationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next PriorAuthorization element
		/// </summary>	
		internal XmlNode GetAdvancedPriorAuthorizationCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a PriorAuthorization element for the item pointed at by an iterator
		/// </summary>	
		internal PriorAuthorizationType GetPriorAuthorizationValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw new XmlException("Out of range");

			return new PriorAuthorizationType(curNode);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available PriorAuthorization element
		/// </summary>	
		internal PriorAuthorizationType GetPriorAuthorization()
		{
			return GetPriorAuthorizationAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove PriorAuthorization element at a specified index
		/// </summary>	
		internal void RemovePriorAuthorizationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove first available PriorAuthorization element
		/// </summary>	
		internal void RemovePriorAuthorization()
		{
			RemovePriorAuthorizationAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append PriorAuthorization element
		/// </summary>	
		internal XmlNode AddPriorAuthorization(PriorAuthorizationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "PriorAuthorization", newValue); 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert PriorAuthorization element before a given index
		/// </summary>	
		internal void InsertPriorAuthorizationAt(PriorAuthorizationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace PriorAuthorization element at a given index
		/// </summary>	
		internal void ReplacePriorAuthorizationAt(PriorAuthorizationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
	    }  

		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class DrugUseEvaluationCollection : IEnumerable
		{
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal DrugUseEvaluationEnumerator GetEnumerator() 
			{
				return new DrugUseEvaluationEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class DrugUseEvaluationEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			internal DrugUseEvaluationEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal DrugUseEvaluationType Current
			{
				get
				{					
					return parent.GetDrugUseEvaluationAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.DrugUseEvaluationCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of DrugUseEvaluation that must exist
		/// </summary>	
		internal static int DrugUseEvaluationMinCount
		{
			get
			{
				return 0;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of DrugUseEvaluation that may occur
		/// </summary>	
		internal static int DrugUseEvaluationMaxCount
		{
			get
			{
				// Up to five DrugUseEvaluation children may appear. This limit is not enforced
				// when one is added.
				return 5;
			}
		}
		
		/// <summary>
		/// Gets how many DrugUseEvaluation exist
		/// </summary>	
		internal int DrugUseEvaluationCount 
		{
			get 
			{ 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available DrugUseEvaluation element
		/// </summary>	
		internal DrugUseEvaluationType DrugUseEvaluation
		{
			get { return GetDrugUseEvaluationAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of DrugUseEvaluation that must exist
		/// </summary>	
		internal static int GetDrugUseEvaluationMinCount()
		{
			return 0;
		}
		
		/// <summary>
		/// Gets the maximum number of DrugUseEvaluation that may occur
		/// </summary>	
		internal static int GetDrugUseEvaluationMaxCount()
		{
			return 5;
		}
		
		/// <summary>
		/// Gets how many DrugUseEvaluation exist
		/// </summary>	
		internal int GetDrugUseEvaluationCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasDrugUseEvaluation()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for DrugUseEvaluation element
		/// </summary>	
		internal DrugUseEvaluationType NewDrugUseEvaluation()
		{
			// This creates a detached DrugUseEvaluation element in this document.
			return new DrugUseEvaluationType((XmlNode) domNode.OwnerDocument.CreateElement("DrugUseEvaluation", "http://www.surescripts.com/messaging"));
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for DrugUseEvaluation element specified by an index
		/// </summary>	
		internal DrugUseEvaluationType GetDrugUseEvaluationAt(int index)
		{
			return new DrugUseEvaluationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse DrugUseEvaluation elements
		/// </summary>	
		internal XmlNode GetStartingDrugUseEvaluationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next DrugUseEvaluation element
		/// </summary>	
		internal XmlNode GetAdvancedDrugUseEvaluationCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a DrugUseEvaluation element for the item pointed at by an iterator
		/// </summary>	
		internal DrugUseEvaluationType GetDrugUseEvaluationValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw new XmlException("Out of range");

			return new DrugUseEvaluationType(curNode);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available DrugUseEvaluation element
		/// </summary>	
		internal DrugUseEvaluationType GetDrugUseEvaluation()
		{
			return GetDrugUseEvaluationAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove DrugUseEvaluation element at a specified index
		/// </summary>	
		internal void RemoveDrugUseEvaluationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove all DrugUseEvaluation elements
		/// </summary>	
		internal void RemoveDrugUseEvaluation()
		{
			// This loop clears all DrugUseEvaluation children by removing index 0 until none
			// remain.
			while(HasDrugUseEvaluation())
				RemoveDrugUseEvaluationAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append DrugUseEvaluation element
		/// </summary>	
		internal XmlNode AddDrugUseEvaluation(DrugUseEvaluationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "DrugUseEvaluation", newValue); 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert DrugUseEvaluation element before a given index
		/// </summary>	
		internal void InsertDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace DrugUseEvaluation element at a given index
		/// </summary>	
		internal void ReplaceDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
	    }  

		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class DrugCoverageStatusCodeCollection : IEnumerable
		{
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal DrugCoverageStatusCodeEnumerator GetEnumerator() 
			{
				return new DrugCoverageStatusCodeEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class DrugCoverageStatusCodeEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			internal DrugCoverageStatusCodeEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal DrugCoverageStatusCodeType2 Current
			{
				get
				{					
					return parent.GetDrugCoverageStatusCodeAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.DrugCoverageStatusCodeCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of DrugCoverageStatusCode that must exist
		/// </summary>	
		internal static int DrugCoverageStatusCodeMinCount
		{
			get
			{
				return 0;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of DrugCoverageStatusCode that may occur
		/// </summary>	
		internal static int DrugCoverageStatusCodeMaxCount
		{
			get
			{
				// Up to five DrugCoverageStatusCode values may appear. They are held as text and
				// not as complex elements.
				return 5;
			}
		}
		
		/// <summary>
		/// Gets how many DrugCoverageStatusCode exist
		/// </summary>	
		internal int DrugCoverageStatusCodeCount 
		{
			get 
			{ 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available DrugCoverageStatusCode element
		/// </summary>	
		internal DrugCoverageStatusCodeType2 DrugCoverageStatusCode
		{
			get { return GetDrugCoverageStatusCodeAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of DrugCoverageStatusCode that must exist
		/// </summary>	
		internal static int GetDrugCoverageStatusCodeMinCount()
		{
			return 0;
		}
		
		/// <summary>
		/// Gets the maximum number of DrugCoverageStatusCode that may occur
		/// </summary>	
		internal static int GetDrugCoverageStatusCodeMaxCount()
		{
			return 5;
		}
		
		/// <summary>
		/// Gets how many DrugCoverageStatusCode exist
		/// </summary>	
		internal int GetDrugCoverageStatusCodeCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasDrugCoverageStatusCode()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for DrugCoverageStatusCode element
		/// </summary>	
		internal DrugCoverageStatusCodeType2 NewDrugCoverageStatusCode()
		{
			// Returns a detached DrugCoverageStatusCodeType2 value that has not been written yet.
			return new DrugCoverageStatusCodeType2();
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for DrugCoverageStatusCode element specified by an index
		/// </summary>	
		internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeAt(int index)
		{
			// The status text is copied into a new value, so a changed copy must be written back
			// with Replace.
			return new DrugCoverageStatusCodeType2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index)));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse DrugCoverageStatusCode elements
		/// </summary>	
		internal XmlNode GetStartingDrugCoverageStatusCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next DrugCoverageStatusCode element
		/// </summary>	
		internal XmlNode GetAdvancedDrugCoverageStatusCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a DrugCoverageStatusCode element for the item pointed at by an iterator
		/// </summary>	
		internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw new XmlException("Out of range");

			return new DrugCoverageStatusCodeType2(curNode.InnerText);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available DrugCoverageStatusCode element
		/// </summary>	
		internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCode()
		{
			return GetDrugCoverageStatusCodeAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove DrugCoverageStatusCode element at a specified index
		/// </summary>	
		internal void RemoveDrugCoverageStatusCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove all DrugCoverageStatusCode elements
		/// </summary>	
		internal void RemoveDrugCoverageStatusCode()
		{
			// This loop clears every DrugCoverageStatusCode, since the field repeats.
			while(HasDrugCoverageStatusCode())
				RemoveDrugCoverageStatusCodeAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append DrugCoverageStatusCode element
		/// </summary>	
		internal XmlNode AddDrugCoverageStatusCode(DrugCoverageStatusCodeType2 newValue)
		{
			// A null status code is skipped, and null is returned.
			if(!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", newValue.ToString());
			else
				return null;
		 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert DrugCoverageStatusCode element before a given index
		/// </summary>	
		internal void InsertDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index)
		{
			if(!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace DrugCoverageStatusCode element at a given index
		/// </summary>	
		internal void ReplaceDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
	    }  

		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class PriorAuthorizationStatusCollection : IEnumerable
		{
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal PriorAuthorizationStatusEnumerator GetEnumerator() 
			{
				return new PriorAuthorizationStatusEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class PriorAuthorizationStatusEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			internal PriorAuthorizationStatusEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal PriorAuthorizationStatusType Current
			{
				get
				{					
					return parent.GetPriorAuthorizationStatusAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.PriorAuthorizationStatusCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of PriorAuthorizationStatus that must exist
		/// </summary>	
		internal static int PriorAuthorizationStatusMinCount
		{
			get
			{
				// PriorAuthorizationStatus is an optional text value, with at most one.
				return 0;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of PriorAuthorizationStatus that may occur
		/// </summary>	
		internal static int PriorAuthorizationStatusMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// Gets how many PriorAuthorizationStatus exist
		/// </summary>	
		internal int PriorAuthorizationStatusCount 
		{
			get 
			{ 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available PriorAuthorizationStatus element
		/// </summary>	
		internal PriorAuthorizationStatusType PriorAuthorizationStatus
		{
			get { return GetPriorAuthorizationStatusAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of PriorAuthorizationStatus that must exist
		/// </summary>	
		internal static int GetPriorAuthorizationStatusMinCount()
		{
			return 0;
		}
		
		/// <summary>
		/// Gets the maximum number of PriorAuthorizationStatus that may occur
		/// </summary>	
		internal static int GetPriorAuthorizationStatusMaxCount()
		{
			return 1;
		}
		
		/// <summary>
		/// Gets how many PriorAuthorizationStatus exist
		/// </summary>	
		internal int GetPriorAuthorizationStatusCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasPriorAuthorizationStatus()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for PriorAuthorizationStatus element
		/// </summary>	
		internal PriorAuthorizationStatusType NewPriorAuthorizationStatus()
		{
			return new PriorAuthorizationStatusType();
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for PriorAuthorizationStatus element specified by an index
		/// </summary>	
		internal PriorAuthorizationStatusType GetPriorAuthorizationStatusAt(int index)
		{
			// The text is copied into a new PriorAuthorizationStatusType, not wrapped as a live
			// view.
			return new PriorAuthorizationStatusType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index)));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse PriorAuthorizationStatus elements
		/// </summary>	
		internal XmlNode GetStartingPriorAuthorizationStatusCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next PriorAuthorizationStatus element
		/// </summary>	
		internal XmlNode GetAdvancedPriorAuthorizationStatusCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a PriorAuthorizationStatus element for the item pointed at by an iterator
		/// </summary>	
		internal PriorAuthorizationStatusType GetPriorAuthorizationStatusValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw new XmlException("Out of range");

			return new PriorAuthorizationStatusType(curNode.InnerText);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available PriorAuthorizationStatus element
		/// </summary>	
		internal PriorAuthorizationStatusType GetPriorAuthorizationStatus()
		{
			return GetPriorAuthorizationStatusAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove PriorAuthorizationStatus element at a specified index
		/// </summary>	
		internal void RemovePriorAuthorizationStatusAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove first available PriorAuthorizationStatus element
		/// </summary>	
		internal void RemovePriorAuthorizationStatus()
		{
			RemovePriorAuthorizationStatusAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append PriorAuthorizationStatus element
		/// </summary>	
		internal XmlNode AddPriorAuthorizationStatus(PriorAuthorizationStatusType newValue)
		{
			// A null PriorAuthorizationStatus is not appended, and null is returned.
			if(!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", newValue.ToString());
			else
				return null;
		 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert PriorAuthorizationStatus element before a given index
		/// </summary>	
		internal void InsertPriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index)
		{
			if(!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace PriorAuthorizationStatus element at a given index
		/// </summary>	
		internal void ReplacePriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
	    }  

		

		/// <summary>
		/// Collection wrapper class
		/// </summary>	
		internal class StructuredSIGCollection : IEnumerable
		{
			private RefillResponsePrescribedMedicationType parent;
			
			/// <summary>
			/// Parent setter
			/// </summary>	
			internal RefillResponsePrescribedMedicationType Parent { set { parent = value; } }
			
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			
			/// <summary>
			/// Strongly-typed, auto-generated enumerator
			/// </summary>	
			internal StructuredSIGEnumerator GetEnumerator() 
			{
				return new StructuredSIGEnumerator(parent);
			}
		}
		
		
		/// <summary>
		/// Strongly-typed, auto-generated enumerator
		/// </summary>	
		internal class StructuredSIGEnumerator : IEnumerator
		{
			private readonly RefillResponsePrescribedMedicationType parent;
			private int nIndex;

			internal StructuredSIGEnumerator(RefillResponsePrescribedMedicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Current property
			/// </summary>	
			internal SIGType Current
			{
				get
				{					
					return parent.GetStructuredSIGAt(nIndex);
				}
			}
			
			/// <summary>
			/// Reset method
			/// </summary>	
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// MoveNext method
			/// </summary>	
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.StructuredSIGCount);
			}

			object IEnumerator.Current 
			{ 
				get { return Current; } 
			}
		}
		
		
	
		/// <summary>
		/// Gets the minimum number of StructuredSIG that must exist
		/// </summary>	
		internal static int StructuredSIGMinCount
		{
			get
			{
				return 0;
			}
		}
		
		/// <summary>
		/// Gets the maximum number of StructuredSIG that may occur
		/// </summary>	
		internal static int StructuredSIGMaxCount
		{
			get
			{
				// int.MaxValue stands for an unbounded number of StructuredSIG children.
				return int.MaxValue;
			}
		}
		
		/// <summary>
		/// Gets how many StructuredSIG exist
		/// </summary>	
		internal int StructuredSIGCount 
		{
			get 
			{ 
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
	        }
		}
		
		/// <summary>
		/// Auto-generated accessor function for first available StructuredSIG element
		/// </summary>	
		internal SIGType StructuredSIG
		{
			get { return GetStructuredSIGAt(0); }
		}
		
		
									
		/// <summary>
		/// Gets the minimum number of StructuredSIG that must exist
		/// </summary>	
		internal static int GetStructuredSIGMinCount()
		{
			return 0;
		}
		
		/// <summary>
		/// Gets the maximum number of StructuredSIG that may occur
		/// </summary>	
		internal static int GetStructuredSIGMaxCount()
		{
			return int.MaxValue;
		}
		
		/// <summary>
		/// Gets how many StructuredSIG exist
		/// </summary>	
		internal int GetStructuredSIGCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
	    }
	    
		/// <summary>
		/// Auto-generated function to check for the existance of a specific element
		/// </summary>	
		internal bool HasStructuredSIG()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
	    }
        		
		/// <summary>
		/// Auto-generated accessor creation function for StructuredSIG element
		/// </summary>	
		internal SIGType NewStructuredSIG()
		{
			// This creates a detached StructuredSIG element wrapped as SIGType.
			return new SIGType((XmlNode) domNode.OwnerDocument.CreateElement("StructuredSIG", "http://www.surescripts.com/messaging"));
		}
								 		
		/// <summary>
		/// Auto-generated accessor function for StructuredSIG element specified by an index
		/// </summary>	
		internal SIGType GetStructuredSIGAt(int index)
		{
			// Returns a live SIGType over the indexed StructuredSIG child.
			return new SIGType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index));
		}
				
		/// <summary>
		/// Auto-generated iterator function to traverse StructuredSIG elements
		/// </summary>	
		internal XmlNode GetStartingStructuredSIGCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
	    }
	    
		/// <summary>
		/// Auto-generated iterator function to advance to the next StructuredSIG element
		/// </summary>	
		internal XmlNode GetAdvancedStructuredSIGCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode);
	    }
		
		/// <summary>
		/// Auto-generated value function that returns a StructuredSIG element for the item pointed at by an iterator
		/// </summary>	
		internal SIGType GetStructuredSIGValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw new XmlException("Out of range");

			return new SIGType(curNode);
	    }
		
		
		/// <summary>
		/// Auto-generated accessor function for first available StructuredSIG element
		/// </summary>	
		internal SIGType GetStructuredSIG()
		{
			return GetStructuredSIGAt(0);
		}
		
										
		/// <summary>
		/// Auto-generated accessor function to remove StructuredSIG element at a specified index
		/// </summary>	
		internal void RemoveStructuredSIGAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index);
	    }  
		
		/// <summary>
		/// Auto-generated accessor function to remove all StructuredSIG elements
		/// </summary>	
		internal void RemoveStructuredSIG()
		{
			// This loop removes every StructuredSIG, because the field is unbounded.
			while(HasStructuredSIG())
				RemoveStructuredSIGAt(0);
	    }  

		/// <summary>
		/// Auto-generated accessor function to append StructuredSIG element
		/// </summary>	
		internal XmlNode AddStructuredSIG(SIGType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "StructuredSIG", newValue); 		}  
		
		/// <summary>
		/// Auto-generated accessor function to insert StructuredSIG element before a given index
		/// </summary>	
		internal void InsertStructuredSIGAt(SIGType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
	    }  

		/// <summary>
		/// Auto-generated accessor function to replace StructuredSIG element at a given index
		/// </summary>	
		internal void ReplaceStructuredSIGAt(SIGType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
	    }  

		

	}

}

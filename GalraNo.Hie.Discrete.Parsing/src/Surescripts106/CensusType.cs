/*
 * Wraps one XML element in the messaging namespace and gives typed access to its seven kinds of
 * child elements: Request, Prescriber, Facility, Patient, BenefitsCoordination, Allergy and
 * DiagnosisGeneral. Each kind gets the same set of members: static occurrence bounds, a live count
 * read from the DOM, indexed and cursor-based reads, and append, insert, replace and remove calls
 * that go to the base Node's Dom helpers. AdjustPrefix walks the kinds in that fixed order and
 * recurses into a temporary wrapper for each matching child. The nested collection classes hold no
 * items; each keeps a back-reference to this object, set in every constructor, and its enumerator
 * re-reads the parent's children on every step.
 */
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Keeps no copies of child data: every accessor builds a new wrapper around the child node it
	/// finds at call time, so reads always reflect the current DOM.
	/// </summary>
	internal class CensusType : Node
	{
		
#region Constructor
		/// <summary>
		/// Every constructor ends with SetCollectionParents. The collection fields are created by
		/// their initializers before any constructor body runs, so they already exist when that
		/// call sets their parents. A new constructor must make the same call, or enumerating its
		/// collections would work from a null parent.
		/// </summary>
		internal CensusType(XmlDocument doc)
			: base(doc) 
		{ SetCollectionParents(); }

		internal CensusType(XmlNode node)
			: base(node) 
		{ SetCollectionParents(); }

		internal CensusType(Node node)
			: base(node) 
		{ SetCollectionParents(); }

		internal CensusType(Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name) 
		{ SetCollectionParents(); }
#endregion


#region Prefix Adjustment
		/// <summary>
		/// Visits the children kind by kind in schema order: first all Request elements, then all
		/// Prescriber elements, and so on. For each matching child it adjusts that element's own
		/// prefix first, then hands it to a wrapper of the child's type so the wrapper can adjust
		/// the child's descendants.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// One variable serves as the cursor for all seven passes; each pass resets it to the
			// first match of its own kind.
			XmlNode node;

			// Request

			node = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
			while (node != null)
			{
				// The true argument is passed for every kind handled here; the element's own
				// prefix is fixed before the recursive call below walks into its children.
				InternalAdjustPrefix(node, true);
				CensusRequestType tmpCensusRequestType = new CensusRequestType(node);
				tmpCensusRequestType.AdjustPrefix();
				// Advances from the node just handled to the next sibling with the same namespace
				// and local name. The loop ends when this yields null, so a kind with no children
				// costs one lookup.
				node = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request", node);
			}

			// Prescriber

			node = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
			while (node != null)
			{
				InternalAdjustPrefix(node, true);
				PrescriberRxFillType tmpPrescriberRxFillType = new PrescriberRxFillType(node);
				tmpPrescriberRxFillType.AdjustPrefix();
				node = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", node);
			}

			// Facility

			node = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
			while (node != null)
			{
				InternalAdjustPrefix(node, true);
				MandatoryFaciltyType tmpMandatoryFaciltyType = new MandatoryFaciltyType(node);
				tmpMandatoryFaciltyType.AdjustPrefix();
				node = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", node);
			}

			// Patient

			node = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
			while (node != null)
			{
				InternalAdjustPrefix(node, true);
				PatientType tmpPatientType = new PatientType(node);
				tmpPatientType.AdjustPrefix();
				node = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", node);
			}

			// BenefitsCoordination

			node = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
			while (node != null)
			{
				InternalAdjustPrefix(node, true);
				// BenefitsCoordination may occur up to three times, and each occurrence is
				// adjusted separately within this one loop.
				CensusBenefitsCoordinationType tmpCensusBenefitsCoordinationType = new CensusBenefitsCoordinationType(node);
				tmpCensusBenefitsCoordinationType.AdjustPrefix();
				node = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", node);
			}

			// Allergy

			node = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Allergy");
			while (node != null)
			{
				InternalAdjustPrefix(node, true);
				// Allergy has no upper bound, so the work in this pass grows with the number of
				// Allergy children.
				AllergyType tmpAllergyType = new AllergyType(node);
				tmpAllergyType.AdjustPrefix();
				node = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Allergy", node);
			}

			// DiagnosisGeneral

			node = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DiagnosisGeneral");
			while (node != null)
			{
				InternalAdjustPrefix(node, true);
				// Here the element name and the wrapper type name differ in word order; the
				// wrapper is picked by type, not by the element name.
				DiagnosisTypeGeneral tmpDiagnosisTypeGeneral = new DiagnosisTypeGeneral(node);
				tmpDiagnosisTypeGeneral.AdjustPrefix();
				node = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DiagnosisGeneral", node);
			}
		}
#endregion
		/// <summary>
		/// Marks this element with an xsi:type of Census so the schema type can be told apart from
		/// the element name.
		/// </summary>
		internal void SetXsiType()
		{
			// The cast requires domNode to be an XmlElement; if this wrapper was built over some
			// other kind of node, it throws InvalidCastException.
			XmlElement elem = (XmlElement)domNode;
			// The three-argument overload takes local name, namespace URI and value, and the
			// XmlElement picks or declares the prefix for the XMLSchema-instance namespace.
			elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "Census");
		}

#region Set Collection Parents
		/// <summary>
		/// Gives each of the seven collections a reference to this object, since their enumerators
		/// read counts and items from it.
		/// </summary>
		private void SetCollectionParents()
		{
			MyRequests.Parent = this;
			MyPrescribers.Parent = this;
			MyFacilitys.Parent = this;
			MyPatients.Parent = this;
			MyBenefitsCoordinations.Parent = this;
			MyAllergys.Parent = this;
			MyDiagnosisGenerals.Parent = this;
		}
#endregion

#region Request Methods
		/// <summary>
		/// Request must occur exactly once, as both bounds are 1. The properties and the
		/// GetRequestMin/MaxCount methods return the same numbers, and AddRequest below does not
		/// read them, so callers that want the bound kept check it themselves.
		/// </summary>
		internal static int RequestMinCount { get {return 1;} }
		internal static int RequestMaxCount { get {return 1;} }

		/// <summary>
		/// Recounted from the DOM on each read. Only element children in the messaging namespace
		/// named Request are counted, never cached.
		/// </summary>
		internal int RequestCount 
		{
			get {return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Request");}
		}
		/// <summary>
		/// Each read builds a new wrapper over the first Request child. What happens when there is
		/// none is decided by GetDomChildAt.
		/// </summary>
		internal CensusRequestType Request
		{
			get {return GetRequestAt(0);}
		}

		internal static int GetRequestMinCount()
		{
			return 1;
		}

		internal static int GetRequestMaxCount()
		{
			return 1;
		}

		internal int GetRequestCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
		}

		internal bool HasRequest()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
		}

		/// <summary>
		/// The element is created through the owner document in the messaging namespace but not
		/// attached; it appears in the tree only once passed to AddRequest, InsertRequestAt or
		/// ReplaceRequestAt.
		/// </summary>
		internal CensusRequestType NewRequest()
		{
			return new CensusRequestType(domNode.OwnerDocument.CreateElement("Request", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// The index counts only Request elements, so index 0 is the first Request even when other
		/// children come before it.
		/// </summary>
		internal CensusRequestType GetRequestAt(int index)
		{
			return new CensusRequestType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Request", index));
		}

		/// <summary>
		/// The cursor pattern: take this node, stop on null, read it with GetRequestValueAtCursor,
		/// then pass the same node to GetAdvancedRequestCursor for the next one. It avoids an
		/// indexed lookup on every step.
		/// </summary>
		internal XmlNode GetStartingRequestCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
		}

		internal XmlNode GetAdvancedRequestCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request", curNode);
		}

		internal CensusRequestType GetRequestValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk has passed the last match, so reading it throws instead
			// of wrapping null.
			if (curNode==null) throw new XmlException("Out of range");
			return new CensusRequestType(curNode);
		}

		internal CensusRequestType GetRequest()
		{
			return GetRequestAt(0);
		}

		internal void RemoveRequestAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Request", index);
		}

		/// <summary>
		/// Removes just the element at index 0, which covers the single Request the bounds allow.
		/// </summary>
		internal void RemoveRequest()
		{
			RemoveRequestAt(0);
		}

		/// <summary>
		/// Returns the XmlNode that AppendDomElement gives back, so the caller can hold on to where
		/// the value landed.
		/// </summary>
		internal XmlNode AddRequest(CensusRequestType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Request", newValue);
		}


		/// <summary>
		/// The index is a position among Request siblings only, matching GetRequestAt.
		/// </summary>
		internal void InsertRequestAt(CensusRequestType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
		}

		/// <summary>
		/// Replaces the Request child at the given index among Request siblings with newValue.
		/// </summary>
		internal void ReplaceRequestAt(CensusRequestType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
		}

#endregion

#region Prescriber Methods
		/// <summary>
		/// Prescriber is optional (0 to 1), so check HasPrescriber before reading the Prescriber
		/// property.
		/// </summary>
		internal static int PrescriberMinCount { get {return 0;} }
		internal static int PrescriberMaxCount { get {return 1;} }

		internal int PrescriberCount 
		{
			get {return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");}
		}
		internal PrescriberRxFillType Prescriber
		{
			get {return GetPrescriberAt(0);}
		}

		internal static int GetPrescriberMinCount()
		{
			return 0;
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
		/// Like the other New methods, this returns a detached Prescriber element that still has to
		/// be added.
		/// </summary>
		internal PrescriberRxFillType NewPrescriber()
		{
			return new PrescriberRxFillType(domNode.OwnerDocument.CreateElement("Prescriber", "http://www.surescripts.com/messaging"));
		}

		internal PrescriberRxFillType GetPrescriberAt(int index)
		{
			return new PrescriberRxFillType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index));
		}

		internal XmlNode GetStartingPrescriberCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
		}

		internal XmlNode GetAdvancedPrescriberCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode);
		}

		/// <summary>
		/// Throws XmlException on a null cursor, which is what GetAdvancedPrescriberCursor yields
		/// after the last Prescriber.
		/// </summary>
		internal PrescriberRxFillType GetPrescriberValueAtCursor(XmlNode curNode)
		{
			if (curNode==null) throw new XmlException("Out of range");
			return new PrescriberRxFillType(curNode);
		}

		internal PrescriberRxFillType GetPrescriber()
		{
			return GetPrescriberAt(0);
		}

		internal void RemovePrescriberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index);
		}

		/// <summary>
		/// Removes only the element at index 0; if more than one Prescriber is present, the rest
		/// stay.
		/// </summary>
		internal void RemovePrescriber()
		{
			RemovePrescriberAt(0);
		}

		internal XmlNode AddPrescriber(PrescriberRxFillType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Prescriber", newValue);
		}


		internal void InsertPrescriberAt(PrescriberRxFillType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
		}

		internal void ReplacePrescriberAt(PrescriberRxFillType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
		}

#endregion

#region Facility Methods
		/// <summary>
		/// Facility is required exactly once, like Request and Patient.
		/// </summary>
		internal static int FacilityMinCount { get {return 1;} }
		internal static int FacilityMaxCount { get {return 1;} }

		internal int FacilityCount 
		{
			get {return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");}
		}
		internal MandatoryFaciltyType Facility
		{
			get {return GetFacilityAt(0);}
		}

		internal static int GetFacilityMinCount()
		{
			return 1;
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

		internal MandatoryFaciltyType NewFacility()
		{
			// The new Facility element is wrapped in MandatoryFaciltyType, the same type
			// AdjustPrefix and GetFacilityAt use.
			return new MandatoryFaciltyType(domNode.OwnerDocument.CreateElement("Facility", "http://www.surescripts.com/messaging"));
		}

		internal MandatoryFaciltyType GetFacilityAt(int index)
		{
			return new MandatoryFaciltyType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", index));
		}

		internal XmlNode GetStartingFacilityCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
		}

		internal XmlNode GetAdvancedFacilityCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", curNode);
		}

		internal MandatoryFaciltyType GetFacilityValueAtCursor(XmlNode curNode)
		{
			if (curNode==null) throw new XmlException("Out of range");
			return new MandatoryFaciltyType(curNode);
		}

		internal MandatoryFaciltyType GetFacility()
		{
			return GetFacilityAt(0);
		}

		internal void RemoveFacilityAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", index);
		}

		internal void RemoveFacility()
		{
			// A single removal at index 0, as with the other kinds bounded at one.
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

		/// <summary>
		/// ReplaceFacilityAt targets the Facility child at the given index counted among Facility
		/// siblings.
		/// </summary>
		internal void ReplaceFacilityAt(MandatoryFaciltyType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Facility", index, newValue);
		}

#endregion

#region Patient Methods
		/// <summary>
		/// Patient bounds are 1 to 1, so a well-formed element has exactly one Patient child.
		/// </summary>
		internal static int PatientMinCount { get {return 1;} }
		internal static int PatientMaxCount { get {return 1;} }

		internal int PatientCount 
		{
			get {return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");}
		}
		internal PatientType Patient
		{
			get {return GetPatientAt(0);}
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

		internal PatientType NewPatient()
		{
			// Built in this node's owner document, so the result can be appended here without
			// importing it.
			return new PatientType(domNode.OwnerDocument.CreateElement("Patient", "http://www.surescripts.com/messaging"));
		}

		internal PatientType GetPatientAt(int index)
		{
			return new PatientType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index));
		}

		internal XmlNode GetStartingPatientCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
		}

		internal XmlNode GetAdvancedPatientCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", curNode);
		}

		/// <summary>
		/// Wraps the cursor node as given and only guards against null.
		/// </summary>
		internal PatientType GetPatientValueAtCursor(XmlNode curNode)
		{
			if (curNode==null) throw new XmlException("Out of range");
			return new PatientType(curNode);
		}

		internal PatientType GetPatient()
		{
			return GetPatientAt(0);
		}

		internal void RemovePatientAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index);
		}

		internal void RemovePatient()
		{
			// Removes the Patient at index 0 only.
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

#endregion

#region BenefitsCoordination Methods
		/// <summary>
		/// BenefitsCoordination may occur 0 to 3 times; these bounds are the only place in this
		/// class where the upper limit is neither 1 nor unbounded.
		/// </summary>
		internal static int BenefitsCoordinationMinCount { get {return 0;} }
		internal static int BenefitsCoordinationMaxCount { get {return 3;} }

		internal int BenefitsCoordinationCount 
		{
			get {return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");}
		}
		internal CensusBenefitsCoordinationType BenefitsCoordination
		{
			// Returns only the first of up to three occurrences; use GetBenefitsCoordinationAt or
			// the collection to reach the others.
			get {return GetBenefitsCoordinationAt(0);}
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

		internal CensusBenefitsCoordinationType NewBenefitsCoordination()
		{
			return new CensusBenefitsCoordinationType(domNode.OwnerDocument.CreateElement("BenefitsCoordination", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Index 2 is the third BenefitsCoordination child, the last one the bounds allow.
		/// </summary>
		internal CensusBenefitsCoordinationType GetBenefitsCoordinationAt(int index)
		{
			return new CensusBenefitsCoordinationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", index));
		}

		internal XmlNode GetStartingBenefitsCoordinationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
		}

		internal XmlNode GetAdvancedBenefitsCoordinationCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", curNode);
		}

		internal CensusBenefitsCoordinationType GetBenefitsCoordinationValueAtCursor(XmlNode curNode)
		{
			if (curNode==null) throw new XmlException("Out of range");
			return new CensusBenefitsCoordinationType(curNode);
		}

		internal CensusBenefitsCoordinationType GetBenefitsCoordination()
		{
			return GetBenefitsCoordinationAt(0);
		}

		internal void RemoveBenefitsCoordinationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", index);
		}

		/// <summary>
		/// Unlike the single-valued kinds, this removes every occurrence. Each pass deletes index
		/// 0, so the remaining ones shift down: with three present, the loop runs three times and
		/// stops once HasBenefitsCoordination is false.
		/// </summary>
		internal void RemoveBenefitsCoordination()
		{
			while(HasBenefitsCoordination()) 
				RemoveBenefitsCoordinationAt(0);
		}

		internal XmlNode AddBenefitsCoordination(CensusBenefitsCoordinationType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "BenefitsCoordination", newValue);
		}


		/// <summary>
		/// Inserting into a list that already holds three occurrences is not rejected here; the
		/// bound is only reported by the static members.
		/// </summary>
		internal void InsertBenefitsCoordinationAt(CensusBenefitsCoordinationType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "BenefitsCoordination", index, newValue);
		}

		internal void ReplaceBenefitsCoordinationAt(CensusBenefitsCoordinationType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "BenefitsCoordination", index, newValue);
		}

#endregion

#region Allergy Methods
		internal static int AllergyMinCount { get {return 0;} }
		/// <summary>
		/// int.MaxValue stands for no upper limit on Allergy occurrences.
		/// </summary>
		internal static int AllergyMaxCount { get {return int.MaxValue;} }

		internal int AllergyCount 
		{
			get {return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Allergy");}
		}
		internal AllergyType Allergy
		{
			get {return GetAllergyAt(0);}
		}

		internal static int GetAllergyMinCount()
		{
			return 0;
		}

		internal static int GetAllergyMaxCount()
		{
			return int.MaxValue;
		}

		internal int GetAllergyCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Allergy");
		}

		internal bool HasAllergy()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Allergy");
		}

		internal AllergyType NewAllergy()
		{
			return new AllergyType(domNode.OwnerDocument.CreateElement("Allergy", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Each call rescans the children for the index-th Allergy, so indexed loops over many
		/// allergies repeat the search; the cursor methods below avoid that.
		/// </summary>
		internal AllergyType GetAllergyAt(int index)
		{
			return new AllergyType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Allergy", index));
		}

		internal XmlNode GetStartingAllergyCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Allergy");
		}

		/// <summary>
		/// Finds the next Allergy sibling after curNode, or null when there is none.
		/// </summary>
		internal XmlNode GetAdvancedAllergyCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Allergy", curNode);
		}

		internal AllergyType GetAllergyValueAtCursor(XmlNode curNode)
		{
			if (curNode==null) throw new XmlException("Out of range");
			return new AllergyType(curNode);
		}

		internal AllergyType GetAllergy()
		{
			return GetAllergyAt(0);
		}

		internal void RemoveAllergyAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Allergy", index);
		}

		/// <summary>
		/// Clears all Allergy children by repeatedly removing index 0 until none are left. With
		/// none present, the loop body never runs.
		/// </summary>
		internal void RemoveAllergy()
		{
			while(HasAllergy()) 
				RemoveAllergyAt(0);
		}

		internal XmlNode AddAllergy(AllergyType newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "Allergy", newValue);
		}


		internal void InsertAllergyAt(AllergyType newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "Allergy", index, newValue);
		}

		internal void ReplaceAllergyAt(AllergyType newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Allergy", index, newValue);
		}

#endregion

#region DiagnosisGeneral Methods
		internal static int DiagnosisGeneralMinCount { get {return 0;} }
		/// <summary>
		/// DiagnosisGeneral is optional and unbounded, the same as Allergy.
		/// </summary>
		internal static int DiagnosisGeneralMaxCount { get {return int.MaxValue;} }

		internal int DiagnosisGeneralCount 
		{
			get {return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DiagnosisGeneral");}
		}
		internal DiagnosisTypeGeneral DiagnosisGeneral
		{
			get {return GetDiagnosisGeneralAt(0);}
		}

		internal static int GetDiagnosisGeneralMinCount()
		{
			return 0;
		}

		internal static int GetDiagnosisGeneralMaxCount()
		{
			return int.MaxValue;
		}

		internal int GetDiagnosisGeneralCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DiagnosisGeneral");
		}

		internal bool HasDiagnosisGeneral()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DiagnosisGeneral");
		}

		/// <summary>
		/// Element name DiagnosisGeneral, wrapped as DiagnosisTypeGeneral; this is the same pairing
		/// AdjustPrefix uses.
		/// </summary>
		internal DiagnosisTypeGeneral NewDiagnosisGeneral()
		{
			return new DiagnosisTypeGeneral(domNode.OwnerDocument.CreateElement("DiagnosisGeneral", "http://www.surescripts.com/messaging"));
		}

		internal DiagnosisTypeGeneral GetDiagnosisGeneralAt(int index)
		{
			return new DiagnosisTypeGeneral(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DiagnosisGeneral", index));
		}

		internal XmlNode GetStartingDiagnosisGeneralCursor()
		{
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DiagnosisGeneral");
		}

		internal XmlNode GetAdvancedDiagnosisGeneralCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DiagnosisGeneral", curNode);
		}

		internal DiagnosisTypeGeneral GetDiagnosisGeneralValueAtCursor(XmlNode curNode)
		{
			if (curNode==null) throw new XmlException("Out of range");
			return new DiagnosisTypeGeneral(curNode);
		}

		internal DiagnosisTypeGeneral GetDiagnosisGeneral()
		{
			return GetDiagnosisGeneralAt(0);
		}

		internal void RemoveDiagnosisGeneralAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DiagnosisGeneral", index);
		}

		/// <summary>
		/// Loops until no DiagnosisGeneral remains, because this kind can repeat without limit.
		/// </summary>
		internal void RemoveDiagnosisGeneral()
		{
			while(HasDiagnosisGeneral()) 
				RemoveDiagnosisGeneralAt(0);
		}

		internal XmlNode AddDiagnosisGeneral(DiagnosisTypeGeneral newValue)
		{
			return AppendDomElement("http://www.surescripts.com/messaging", "DiagnosisGeneral", newValue);
		}


		/// <summary>
		/// Insert, replace and remove all use indices counted among DiagnosisGeneral siblings only.
		/// </summary>
		internal void InsertDiagnosisGeneralAt(DiagnosisTypeGeneral newValue, int index)
		{
			InsertDomElementAt("http://www.surescripts.com/messaging", "DiagnosisGeneral", index, newValue);
		}

		internal void ReplaceDiagnosisGeneralAt(DiagnosisTypeGeneral newValue, int index)
		{
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DiagnosisGeneral", index, newValue);
		}

#endregion

#region Containing Collection Classes
		/// <summary>
		/// Stores no elements, only the parent reference; enumerating it reads the parent's Request
		/// children as they are at that moment.
		/// </summary>
		internal class RequestCollection : System.Collections.IEnumerable
		{
			private	CensusType	parent;
			/// <summary>
			/// Set-only; set by SetCollectionParents when the parent is constructed.
			/// </summary>
			internal CensusType	Parent {set {parent = value;}}

			/// <summary>
			/// The non-generic interface call forwards to the typed GetEnumerator, so both paths
			/// yield the same enumerator.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal RequestEnumerator GetEnumerator()
			{
				return new RequestEnumerator(parent);
			}
		}

		/// <summary>
		/// Walks Request children by index through the parent rather than holding nodes. Removing
		/// or inserting Requests during the walk shifts what later indices point at.
		/// </summary>
		internal class RequestEnumerator : System.Collections.IEnumerator
		{
			private readonly	CensusType   parent;
			private				int		nIndex;

			internal RequestEnumerator(CensusType par)
			{
				parent = par;
				// Starts before the first item, as IEnumerator requires; MoveNext must run before
				// Current is read.
				nIndex = -1;
			}

			internal CensusRequestType Current
			{
				// Builds a new wrapper on every read. Reading before MoveNext, or after it
				// returned false, passes -1 or an index past the end to GetRequestAt.
				get {return parent.GetRequestAt(nIndex);}
			}

			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Increments first, then compares against the live count. With one Request, the first
			/// call gives index 0 and returns true, and the second gives 1 and returns false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.RequestCount);
			}
			object System.Collections.IEnumerator.Current
			{
				get {return Current;}
			}
		}
		/// <summary>
		/// Same shape as RequestCollection, over Prescriber children.
		/// </summary>
		internal class PrescriberCollection : System.Collections.IEnumerable
		{
			private	CensusType	parent;
			internal CensusType	Parent {set {parent = value;}}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal PrescriberEnumerator GetEnumerator()
			{
				return new PrescriberEnumerator(parent);
			}
		}

		internal class PrescriberEnumerator : System.Collections.IEnumerator
		{
			private readonly	CensusType   parent;
			private				int		nIndex;

			internal PrescriberEnumerator(CensusType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal PrescriberRxFillType Current
			{
				get {return parent.GetPrescriberAt(nIndex);}
			}

			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// With no Prescriber present, the first call moves to index 0 and returns false, so
			/// the loop body never runs.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.PrescriberCount);
			}
			object System.Collections.IEnumerator.Current
			{
				get {return Current;}
			}
		}
		/// <summary>
		/// Enumerates Facility children through the parent.
		/// </summary>
		internal class FacilityCollection : System.Collections.IEnumerable
		{
			private	CensusType	parent;
			internal CensusType	Parent {set {parent = value;}}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal FacilityEnumerator GetEnumerator()
			{
				return new FacilityEnumerator(parent);
			}
		}

		internal class FacilityEnumerator : System.Collections.IEnumerator
		{
			private readonly	CensusType   parent;
			private				int		nIndex;

			internal FacilityEnumerator(CensusType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal MandatoryFaciltyType Current
			{
				get {return parent.GetFacilityAt(nIndex);}
			}

			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// The count is read again on every call, so a Facility added mid-walk is picked up if
			/// its index is still ahead.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.FacilityCount);
			}
			object System.Collections.IEnumerator.Current
			{
				get {return Current;}
			}
		}
		/// <summary>
		/// Enumerates Patient children through the parent.
		/// </summary>
		internal class PatientCollection : System.Collections.IEnumerable
		{
			private	CensusType	parent;
			internal CensusType	Parent {set {parent = value;}}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal PatientEnumerator GetEnumerator()
			{
				return new PatientEnumerator(parent);
			}
		}

		internal class PatientEnumerator : System.Collections.IEnumerator
		{
			private readonly	CensusType   parent;
			private				int		nIndex;

			internal PatientEnumerator(CensusType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal PatientType Current
			{
				get {return parent.GetPatientAt(nIndex);}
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
			object System.Collections.IEnumerator.Current
			{
				get {return Current;}
			}
		}
		/// <summary>
		/// Enumerates up to three BenefitsCoordination children through the parent.
		/// </summary>
		internal class BenefitsCoordinationCollection : System.Collections.IEnumerable
		{
			private	CensusType	parent;
			internal CensusType	Parent {set {parent = value;}}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal BenefitsCoordinationEnumerator GetEnumerator()
			{
				return new BenefitsCoordinationEnumerator(parent);
			}
		}

		internal class BenefitsCoordinationEnumerator : System.Collections.IEnumerator
		{
			private readonly	CensusType   parent;
			private				int		nIndex;

			internal BenefitsCoordinationEnumerator(CensusType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal CensusBenefitsCoordinationType Current
			{
				get {return parent.GetBenefitsCoordinationAt(nIndex);}
			}

			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// With three occurrences, successive calls give indices 0, 1 and 2 (true each time),
			/// then 3 (false).
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.BenefitsCoordinationCount);
			}
			object System.Collections.IEnumerator.Current
			{
				get {return Current;}
			}
		}
		/// <summary>
		/// Enumerates Allergy children; since there is no upper bound, a walk may run over any
		/// number of items.
		/// </summary>
		internal class AllergyCollection : System.Collections.IEnumerable
		{
			private	CensusType	parent;
			internal CensusType	Parent {set {parent = value;}}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal AllergyEnumerator GetEnumerator()
			{
				return new AllergyEnumerator(parent);
			}
		}

		internal class AllergyEnumerator : System.Collections.IEnumerator
		{
			private readonly	CensusType   parent;
			private				int		nIndex;

			internal AllergyEnumerator(CensusType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal AllergyType Current
			{
				get {return parent.GetAllergyAt(nIndex);}
			}

			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Current then wraps GetAllergyAt at the new index, which rescans the children each
			/// time.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.AllergyCount);
			}
			object System.Collections.IEnumerator.Current
			{
				get {return Current;}
			}
		}
		/// <summary>
		/// Enumerates DiagnosisGeneral children through the parent.
		/// </summary>
		internal class DiagnosisGeneralCollection : System.Collections.IEnumerable
		{
			private	CensusType	parent;
			internal CensusType	Parent {set {parent = value;}}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal DiagnosisGeneralEnumerator GetEnumerator()
			{
				return new DiagnosisGeneralEnumerator(parent);
			}
		}

		internal class DiagnosisGeneralEnumerator : System.Collections.IEnumerator
		{
			private readonly	CensusType   parent;
			private				int		nIndex;

			internal DiagnosisGeneralEnumerator(CensusType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal DiagnosisTypeGeneral Current
			{
				get {return parent.GetDiagnosisGeneralAt(nIndex);}
			}

			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Reset sets the index back to -1, so after Reset the next call starts again at index
			/// 0.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.DiagnosisGeneralCount);
			}
			object System.Collections.IEnumerator.Current
			{
				get {return Current;}
			}
		}
#endregion

#region Member Fields
		/// <summary>
		/// The seven collections are created with no parent. Every constructor fills in the parents
		/// through SetCollectionParents; until then, enumerating them would hit a null parent.
		/// </summary>
		internal RequestCollection MyRequests = new RequestCollection();
		internal PrescriberCollection MyPrescribers = new PrescriberCollection();
		internal FacilityCollection MyFacilitys = new FacilityCollection();
		internal PatientCollection MyPatients = new PatientCollection();
		internal BenefitsCoordinationCollection MyBenefitsCoordinations = new BenefitsCoordinationCollection();
		internal AllergyCollection MyAllergys = new AllergyCollection();
		internal DiagnosisGeneralCollection MyDiagnosisGenerals = new DiagnosisGeneralCollection();

#endregion

	}
}

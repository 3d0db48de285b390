using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Code generated class for MandatoryProviderIDType
	/// </summary>
	internal class MandatoryProviderIDType : Node
	{
		/// <summary>
		/// Each collection holds no values of its own; it is a view that enumerates this element's
		/// live DOM children through the parent set in SetCollectionParents.
		/// </summary>
		internal NCPDPIDCollection MyNCPDPIDs = new NCPDPIDCollection();
		internal FileIDCollection MyFileIDs = new FileIDCollection();
		internal StateLicenseNumberCollection MyStateLicenseNumbers = new StateLicenseNumberCollection();
		internal MedicareNumberCollection MyMedicareNumbers = new MedicareNumberCollection();
		internal MedicaidNumberCollection MyMedicaidNumbers = new MedicaidNumberCollection();
		internal DentistLicenseNumberCollection MyDentistLicenseNumbers = new DentistLicenseNumberCollection();
		internal UPINCollection MyUPINs = new UPINCollection();
		internal FacilityIDCollection MyFacilityIDs = new FacilityIDCollection();
		internal PPONumberCollection MyPPONumbers = new PPONumberCollection();
		internal PayerIDCollection MyPayerIDs = new PayerIDCollection();
		internal ProcessorIdentificationNumberCollection MyProcessorIdentificationNumbers = new ProcessorIdentificationNumberCollection();
		internal BINLocationNumberCollection MyBINLocationNumbers = new BINLocationNumberCollection();
		internal CommercialCollection MyCommercials = new CommercialCollection();
		internal MedicalRecordIdentificationNumberEHRCollection MyMedicalRecordIdentificationNumberEHRs = new MedicalRecordIdentificationNumberEHRCollection();
		internal PatientAccountNumberCollection MyPatientAccountNumbers = new PatientAccountNumberCollection();
		internal DEANumberCollection MyDEANumbers = new DEANumberCollection();
		internal HINCollection MyHINs = new HINCollection();
		internal IndividualPolicyNumberCollection MyIndividualPolicyNumbers = new IndividualPolicyNumberCollection();
		internal SecondaryCoverageCollection MySecondaryCoverages = new SecondaryCoverageCollection();
		internal NAICCodeCollection MyNAICCodes = new NAICCodeCollection();
		internal PromotionNumberCollection MyPromotionNumbers = new PromotionNumberCollection();
		internal SocialSecurityCollection MySocialSecuritys = new SocialSecurityCollection();
		internal NPICollection MyNPIs = new NPICollection();
		internal PriorAuthorizationCollection MyPriorAuthorizations = new PriorAuthorizationCollection();
		internal MutuallyDefinedCollection MyMutuallyDefineds = new MutuallyDefinedCollection();

		/// <summary>
		/// Create and populate an element from a given DOM Document.
		/// </summary>
		/// <param name="doc">Owner document</param>
		internal MandatoryProviderIDType(XmlDocument doc) : base(doc)
		{
			// Every constructor must call this; a collection whose parent was never set hands a
			// null parent to its enumerator, and the first MoveNext then fails.
			SetCollectionParents();
		}
		/// <summary>
		/// Create and populate an element from an existing DOM Node.
		/// </summary>
		/// <param name="node">XmlNode, XmlElement, NodeBase, or inheriting class to use as a source</param>
		internal MandatoryProviderIDType(XmlNode node) : base(node)
		{
			// Same requirement as the document constructor: the collections read through this
			// instance, so their parent must be set here too.
			SetCollectionParents();
		}
		/// <summary>
		/// Create and populate an element from an existing DOM Node.
		/// </summary>
		/// <param name="node">Existing Node to use as a source</param>
		internal MandatoryProviderIDType(Node node) : base(node)
		{
			// Same requirement: the collections read through this instance, so their parent must
			// be set here too.
			SetCollectionParents();
		}
		/// <summary>
		/// Constructor which creates a new element in a given Document
		/// </summary>
		/// <param name="doc">Existing Document to use as the owner document</param>
		/// <param name="namespaceURI">Namespace of the new element</param>
		/// <param name="prefix">Prefix of the new element</param>
		/// <param name="name">Name of the new element</param>
		internal MandatoryProviderIDType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			// Same requirement for a newly created element: without the parent, enumerating any
			// identifier kind fails.
			SetCollectionParents();
		}

		/// <summary>
		/// Walks every identifier kind in turn and passes each child element in the messaging
		/// namespace to InternalAdjustPrefix. Children in any other namespace or with other names
		/// are left untouched. A new identifier kind added to this type needs its own loop here, or
		/// its prefix is never adjusted.
		/// </summary>
		internal override void AdjustPrefix() 
		{
			XmlNode curNode = null;
			// Each loop starts at the first matching child and advances from the current node, so
			// it visits every instance even though the count limits say one.
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"NCPDPID");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"NCPDPID", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"FileID");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"FileID", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"StateLicenseNumber");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"StateLicenseNumber", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"MedicareNumber");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"MedicareNumber", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"MedicaidNumber");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"MedicaidNumber", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"DentistLicenseNumber");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"DentistLicenseNumber", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"UPIN");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"UPIN", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"FacilityID");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"FacilityID", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"PPONumber");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"PPONumber", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"PayerID");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"PayerID", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"ProcessorIdentificationNumber");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"ProcessorIdentificationNumber", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"BINLocationNumber");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"BINLocationNumber", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"Commercial");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"Commercial", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"MedicalRecordIdentificationNumberEHR");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"MedicalRecordIdentificationNumberEHR", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"PatientAccountNumber");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"PatientAccountNumber", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"DEANumber");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"DEANumber", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"HIN");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"HIN", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"IndividualPolicyNumber");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"IndividualPolicyNumber", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"SecondaryCoverage");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"SecondaryCoverage", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"NAICCode");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"NAICCode", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"PromotionNumber");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"PromotionNumber", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"SocialSecurity");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"SocialSecurity", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"NPI");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"NPI", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"PriorAuthorization");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"PriorAuthorization", curNode);
			}
			curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"MutuallyDefined");
			while (curNode != null)
			{
				InternalAdjustPrefix(curNode, true);
				curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"MutuallyDefined", curNode);
			}
		}

		/// <summary>
		/// Set the type
		/// </summary>
		internal void SetXsiType()
		{
			var node = (XmlElement) domNode;
			// The attribute is placed in the XML Schema instance namespace, so it serializes as a
			// prefixed type attribute. Its value is the bare type name with no namespace prefix.
			// The cast assumes the wrapped node is an element; any other node type throws
			// InvalidCastException.
			node.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", @"MandatoryProviderIDType");
		}

		/// <summary>
		/// Gives each collection this instance as its source, so enumerating a collection reads the
		/// current children rather than a copy.
		/// </summary>
		private void SetCollectionParents()
		{
			MyNCPDPIDs.Parent = this;
			MyFileIDs.Parent = this;
			MyStateLicenseNumbers.Parent = this;
			MyMedicareNumbers.Parent = this;
			MyMedicaidNumbers.Parent = this;
			MyDentistLicenseNumbers.Parent = this;
			MyUPINs.Parent = this;
			MyFacilityIDs.Parent = this;
			MyPPONumbers.Parent = this;
			MyPayerIDs.Parent = this;
			MyProcessorIdentificationNumbers.Parent = this;
			MyBINLocationNumbers.Parent = this;
			MyCommercials.Parent = this;
			MyMedicalRecordIdentificationNumberEHRs.Parent = this;
			MyPatientAccountNumbers.Parent = this;
			MyDEANumbers.Parent = this;
			MyHINs.Parent = this;
			MyIndividualPolicyNumbers.Parent = this;
			MySecondaryCoverages.Parent = this;
			MyNAICCodes.Parent = this;
			MyPromotionNumbers.Parent = this;
			MySocialSecuritys.Parent = this;
			MyNPIs.Parent = this;
			MyPriorAuthorizations.Parent = this;
			MyMutuallyDefineds.Parent = this;
		}

	/******************
	 * NCPDPID repeating group
	 ******************/
		internal class NCPDPIDCollection : IEnumerable
		{
			/// <summary>
			/// Stays null until the Parent setter runs; GetEnumerator passes it on unchecked.
			/// </summary>
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal NCPDPIDEnumerator GetEnumerator()
			{
				// Each call returns a fresh enumerator positioned before the first element, so
				// nested or repeated foreach loops do not share a position.
				return new NCPDPIDEnumerator(parent);
			}
		}
		internal class NCPDPIDEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal NCPDPIDEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				// Starting at -1 makes the first MoveNext land on index 0. Reading Current before
				// MoveNext asks the parent for index -1.
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					// Reads the element from the DOM on every access rather than caching it, so a
					// child removed between calls shifts what this returns.
					return (parent.GetNCPDPIDAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read from the DOM on each step. Adding or removing NCPDPID
				// children while enumerating changes where the walk stops; for example, removing
				// index 0 after visiting it skips the element that moves into its place.
				return (nIndex < parent.NCPDPIDCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element NCPDPID
	 ******************/

		/// <summary>
		/// Minimum number of NCPDPID required by the DTD
		/// </summary>
		internal static int NCPDPIDMinCount
		{
			get
			{
				// The minimum and maximum are both 1, so a valid message carries exactly one
				// NCPDPID. Nothing in the add or insert methods enforces this; NCPDPIDCount can
				// still report 0 or more than 1.
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of NCPDPID allowed by the DTD
		/// </summary>
		internal static int NCPDPIDMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of NCPDPID present
		/// </summary>
		internal int NCPDPIDCount
		{
			get
			{
				// Counts only element children with this exact name in the messaging namespace;
				// same-named elements in another namespace are ignored.
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID");
			}
		}

		/// <summary>
		/// Value of the first NCPDPID
		/// </summary>
		internal @an__35M NCPDPID
		{
			get
			{
				// Equivalent to GetNCPDPIDAt(0); what it returns when no NCPDPID is present
				// depends on GetDomChildAt and GetDomNodeValue.
				return GetNCPDPIDAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of NCPDPID required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetNCPDPIDMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of NCPDPID possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetNCPDPIDMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of NCPDPID present
		/// </summary>
		/// <returns>Number of NCPDPID present</returns>
		internal int GetNCPDPIDCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID");
		}

		/// <summary>
		/// Check the presence of NCPDPID
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasNCPDPID()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID");
		}

		/// <summary>
		/// Create a new NCPDPID
		/// </summary>
		/// <returns>New NCPDPID instance</returns>
		internal @an__35M NewNCPDPID()
		{
			// Builds an empty value that is not attached to the document; pass it to AddNCPDPID or
			// InsertNCPDPIDAt to store it.
			return new an__35M();
		}

		/// <summary>
		/// Retrieve the indexed NCPDPID
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of NCPDPID</returns>
		internal @an__35M GetNCPDPIDAt(int index)
		{
			// The index counts only NCPDPID children, not all children. For example, with children
			// FileID, NCPDPID, UPIN, NCPDPID, index 1 is the second NCPDPID.
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", index)));
		}

		internal XmlNode GetStartingNCPDPIDCursor() {
			// Returns null when no NCPDPID child exists, so a loop that checks for null before
			// reading runs zero times.
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"NCPDPID");
		}

		internal XmlNode GetAdvancedNCPDPIDCursor(XmlNode curNode) {
			// Returns null after the last NCPDPID; pass only a cursor from this element's starting
			// or advanced cursor.
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"NCPDPID", curNode);
		}

		internal @an__35M GetNCPDPIDValueAtCursor(XmlNode curNode) {
			// A null cursor means the walk has gone past the end, and reading it is treated as out
			// of range rather than returning an empty value.
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// InnerText concatenates all descendant text, so an element with mixed content yields
			// the text of every descendant joined together.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first NCPDPID
		/// </summary>
		internal @an__35M GetNCPDPID()
		{
			return GetNCPDPIDAt(0);
		}

		/// <summary>
		/// Remove the indexed NCPDPID
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemoveNCPDPIDAt(int index)
		{
			// Indexes only NCPDPID children, the same way as GetNCPDPIDAt.
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", index);
		}

		/// <summary>
		/// Add a NCPDPID
		/// </summary>
		/// <param name="newValue">value for the inserted NCPDPID value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddNCPDPID(@an__35M newValue)
		{
			// A null value adds nothing and returns null, so callers must not assume an element
			// was appended.
			if (newValue.IsNull())
				return null;
			// Appends after all existing children, not beside the other identifiers, so the
			// schema's element order is not restored by this call.
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", newValue.ToString());
		}

		/// <summary>
		/// Insert a NCPDPID before another
		/// </summary>
		/// <param name="newValue">value for the inserted NCPDPID value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertNCPDPIDAt(@an__35M newValue, int index)
		{
			// A null value is skipped without notice; no element is inserted and nothing is
			// returned.
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing NCPDPID
		/// </summary>
		/// <param name="newValue">value for the replacement of NCPDPID value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplaceNCPDPIDAt(@an__35M newValue, int index)
		{
			// Writes the value's string form over the indexed NCPDPID; unlike Add and Insert, no
			// IsNull check comes first.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the NCPDPID (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemoveNCPDPID()
		{
			// Removes only the first NCPDPID; any further instances stay.
			RemoveNCPDPIDAt(0);
		}

	/******************
	 * FileID repeating group
	 ******************/
		internal class FileIDCollection : IEnumerable
		{
			/// <summary>
			/// A view over the FileID children; it reads through the parent set in
			/// SetCollectionParents.
			/// </summary>
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal FileIDEnumerator GetEnumerator()
			{
				return new FileIDEnumerator(parent);
			}
		}
		internal class FileIDEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal FileIDEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				// Starts before index 0, so the first MoveNext lands on the first FileID.
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetFileIDAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on each step, so children added or removed during
				// enumeration change where the walk stops.
				return (nIndex < parent.FileIDCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element FileID
	 ******************/

		/// <summary>
		/// Minimum number of FileID required by the DTD
		/// </summary>
		internal static int FileIDMinCount
		{
			get
			{
				// The minimum and maximum are both 1; the mutators do not enforce this.
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of FileID allowed by the DTD
		/// </summary>
		internal static int FileIDMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of FileID present
		/// </summary>
		internal int FileIDCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FileID");
			}
		}

		/// <summary>
		/// Value of the first FileID
		/// </summary>
		internal @an__35M FileID
		{
			get
			{
				return GetFileIDAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of FileID required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetFileIDMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of FileID possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetFileIDMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of FileID present
		/// </summary>
		/// <returns>Number of FileID present</returns>
		internal int GetFileIDCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FileID");
		}

		/// <summary>
		/// Check the presence of FileID
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasFileID()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FileID");
		}

		/// <summary>
		/// Create a new FileID
		/// </summary>
		/// <returns>New FileID instance</returns>
		internal @an__35M NewFileID()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed FileID
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of FileID</returns>
		internal @an__35M GetFileIDAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FileID", index)));
		}

		internal XmlNode GetStartingFileIDCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"FileID");
		}

		internal XmlNode GetAdvancedFileIDCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"FileID", curNode);
		}

		internal @an__35M GetFileIDValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first FileID
		/// </summary>
		internal @an__35M GetFileID()
		{
			return GetFileIDAt(0);
		}

		/// <summary>
		/// Remove the indexed FileID
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemoveFileIDAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FileID", index);
		}

		/// <summary>
		/// Add a FileID
		/// </summary>
		/// <param name="newValue">value for the inserted FileID value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddFileID(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FileID", newValue.ToString());
		}

		/// <summary>
		/// Insert a FileID before another
		/// </summary>
		/// <param name="newValue">value for the inserted FileID value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertFileIDAt(@an__35M newValue, int index)
		{
			// A null value inserts nothing, without any signal to the caller.
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FileID", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing FileID
		/// </summary>
		/// <param name="newValue">value for the replacement of FileID value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplaceFileIDAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FileID", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the FileID (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemoveFileID()
		{
			// Removes only the first FileID.
			RemoveFileIDAt(0);
		}

	/******************
	 * StateLicenseNumber repeating group
	 ******************/
		internal class StateLicenseNumberCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal StateLicenseNumberEnumerator GetEnumerator()
			{
				return new StateLicenseNumberEnumerator(parent);
			}
		}
		internal class StateLicenseNumberEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal StateLicenseNumberEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				// Starts before index 0; the count is re-read on every MoveNext.
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetStateLicenseNumberAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// Children added or removed during enumeration change where this walk stops.
				return (nIndex < parent.StateLicenseNumberCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element StateLicenseNumber
	 ******************/

		/// <summary>
		/// Minimum number of StateLicenseNumber required by the DTD
		/// </summary>
		internal static int StateLicenseNumberMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of StateLicenseNumber allowed by the DTD
		/// </summary>
		internal static int StateLicenseNumberMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of StateLicenseNumber present
		/// </summary>
		internal int StateLicenseNumberCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber");
			}
		}

		/// <summary>
		/// Value of the first StateLicenseNumber
		/// </summary>
		internal @an__35M StateLicenseNumber
		{
			get
			{
				return GetStateLicenseNumberAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of StateLicenseNumber required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetStateLicenseNumberMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of StateLicenseNumber possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetStateLicenseNumberMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of StateLicenseNumber present
		/// </summary>
		/// <returns>Number of StateLicenseNumber present</returns>
		internal int GetStateLicenseNumberCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber");
		}

		/// <summary>
		/// Check the presence of StateLicenseNumber
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasStateLicenseNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber");
		}

		/// <summary>
		/// Create a new StateLicenseNumber
		/// </summary>
		/// <returns>New StateLicenseNumber instance</returns>
		internal @an__35M NewStateLicenseNumber()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed StateLicenseNumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of StateLicenseNumber</returns>
		internal @an__35M GetStateLicenseNumberAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", index)));
		}

		internal XmlNode GetStartingStateLicenseNumberCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"StateLicenseNumber");
		}

		internal XmlNode GetAdvancedStateLicenseNumberCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"StateLicenseNumber", curNode);
		}

		internal @an__35M GetStateLicenseNumberValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first StateLicenseNumber
		/// </summary>
		internal @an__35M GetStateLicenseNumber()
		{
			return GetStateLicenseNumberAt(0);
		}

		/// <summary>
		/// Remove the indexed StateLicenseNumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemoveStateLicenseNumberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", index);
		}

		/// <summary>
		/// Add a StateLicenseNumber
		/// </summary>
		/// <param name="newValue">value for the inserted StateLicenseNumber value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddStateLicenseNumber(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", newValue.ToString());
		}

		/// <summary>
		/// Insert a StateLicenseNumber before another
		/// </summary>
		/// <param name="newValue">value for the inserted StateLicenseNumber value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertStateLicenseNumberAt(@an__35M newValue, int index)
		{
			// A null value inserts nothing, without any signal to the caller.
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing StateLicenseNumber
		/// </summary>
		/// <param name="newValue">value for the replacement of StateLicenseNumber value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplaceStateLicenseNumberAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the StateLicenseNumber (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemoveStateLicenseNumber()
		{
			RemoveStateLicenseNumberAt(0);
		}

	/******************
	 * MedicareNumber repeating group
	 ******************/
		internal class MedicareNumberCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal MedicareNumberEnumerator GetEnumerator()
			{
				return new MedicareNumberEnumerator(parent);
			}
		}
		internal class MedicareNumberEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal MedicareNumberEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetMedicareNumberAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.MedicareNumberCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element MedicareNumber
	 ******************/

		/// <summary>
		/// Minimum number of MedicareNumber required by the DTD
		/// </summary>
		internal static int MedicareNumberMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of MedicareNumber allowed by the DTD
		/// </summary>
		internal static int MedicareNumberMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of MedicareNumber present
		/// </summary>
		internal int MedicareNumberCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber");
			}
		}

		/// <summary>
		/// Value of the first MedicareNumber
		/// </summary>
		internal @an__35M MedicareNumber
		{
			get
			{
				return GetMedicareNumberAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of MedicareNumber required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetMedicareNumberMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of MedicareNumber possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetMedicareNumberMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of MedicareNumber present
		/// </summary>
		/// <returns>Number of MedicareNumber present</returns>
		internal int GetMedicareNumberCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber");
		}

		/// <summary>
		/// Check the presence of MedicareNumber
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasMedicareNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber");
		}

		/// <summary>
		/// Create a new MedicareNumber
		/// </summary>
		/// <returns>New MedicareNumber instance</returns>
		internal @an__35M NewMedicareNumber()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed MedicareNumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of MedicareNumber</returns>
		internal @an__35M GetMedicareNumberAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", index)));
		}

		internal XmlNode GetStartingMedicareNumberCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"MedicareNumber");
		}

		internal XmlNode GetAdvancedMedicareNumberCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"MedicareNumber", curNode);
		}

		internal @an__35M GetMedicareNumberValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first MedicareNumber
		/// </summary>
		internal @an__35M GetMedicareNumber()
		{
			return GetMedicareNumberAt(0);
		}

		/// <summary>
		/// Remove the indexed MedicareNumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemoveMedicareNumberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", index);
		}

		/// <summary>
		/// Add a MedicareNumber
		/// </summary>
		/// <param name="newValue">value for the inserted MedicareNumber value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddMedicareNumber(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", newValue.ToString());
		}

		/// <summary>
		/// Insert a MedicareNumber before another
		/// </summary>
		/// <param name="newValue">value for the inserted MedicareNumber value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertMedicareNumberAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing MedicareNumber
		/// </summary>
		/// <param name="newValue">value for the replacement of MedicareNumber value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplaceMedicareNumberAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the MedicareNumber (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemoveMedicareNumber()
		{
			RemoveMedicareNumberAt(0);
		}

	/******************
	 * MedicaidNumber repeating group
	 ******************/
		internal class MedicaidNumberCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal MedicaidNumberEnumerator GetEnumerator()
			{
				return new MedicaidNumberEnumerator(parent);
			}
		}
		internal class MedicaidNumberEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal MedicaidNumberEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetMedicaidNumberAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.MedicaidNumberCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element MedicaidNumber
	 ******************/

		/// <summary>
		/// Minimum number of MedicaidNumber required by the DTD
		/// </summary>
		internal static int MedicaidNumberMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of MedicaidNumber allowed by the DTD
		/// </summary>
		internal static int MedicaidNumberMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of MedicaidNumber present
		/// </summary>
		internal int MedicaidNumberCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber");
			}
		}

		/// <summary>
		/// Value of the first MedicaidNumber
		/// </summary>
		internal @an__35M MedicaidNumber
		{
			get
			{
				return GetMedicaidNumberAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of MedicaidNumber required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetMedicaidNumberMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of MedicaidNumber possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetMedicaidNumberMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of MedicaidNumber present
		/// </summary>
		/// <returns>Number of MedicaidNumber present</returns>
		internal int GetMedicaidNumberCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber");
		}

		/// <summary>
		/// Check the presence of MedicaidNumber
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasMedicaidNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber");
		}

		/// <summary>
		/// Create a new MedicaidNumber
		/// </summary>
		/// <returns>New MedicaidNumber instance</returns>
		internal @an__35M NewMedicaidNumber()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed MedicaidNumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of MedicaidNumber</returns>
		internal @an__35M GetMedicaidNumberAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", index)));
		}

		internal XmlNode GetStartingMedicaidNumberCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"MedicaidNumber");
		}

		internal XmlNode GetAdvancedMedicaidNumberCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"MedicaidNumber", curNode);
		}

		internal @an__35M GetMedicaidNumberValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first MedicaidNumber
		/// </summary>
		internal @an__35M GetMedicaidNumber()
		{
			return GetMedicaidNumberAt(0);
		}

		/// <summary>
		/// Remove the indexed MedicaidNumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemoveMedicaidNumberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", index);
		}

		/// <summary>
		/// Add a MedicaidNumber
		/// </summary>
		/// <param name="newValue">value for the inserted MedicaidNumber value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddMedicaidNumber(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", newValue.ToString());
		}

		/// <summary>
		/// Insert a MedicaidNumber before another
		/// </summary>
		/// <param name="newValue">value for the inserted MedicaidNumber value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertMedicaidNumberAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing MedicaidNumber
		/// </summary>
		/// <param name="newValue">value for the replacement of MedicaidNumber value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplaceMedicaidNumberAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the MedicaidNumber (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemoveMedicaidNumber()
		{
			RemoveMedicaidNumberAt(0);
		}

	/******************
	 * DentistLicenseNumber repeating group
	 ******************/
		internal class DentistLicenseNumberCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal DentistLicenseNumberEnumerator GetEnumerator()
			{
				return new DentistLicenseNumberEnumerator(parent);
			}
		}
		internal class DentistLicenseNumberEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal DentistLicenseNumberEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetDentistLicenseNumberAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.DentistLicenseNumberCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element DentistLicenseNumber
	 ******************/

		/// <summary>
		/// Minimum number of DentistLicenseNumber required by the DTD
		/// </summary>
		internal static int DentistLicenseNumberMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of DentistLicenseNumber allowed by the DTD
		/// </summary>
		internal static int DentistLicenseNumberMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of DentistLicenseNumber present
		/// </summary>
		internal int DentistLicenseNumberCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber");
			}
		}

		/// <summary>
		/// Value of the first DentistLicenseNumber
		/// </summary>
		internal @an__35M DentistLicenseNumber
		{
			get
			{
				return GetDentistLicenseNumberAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of DentistLicenseNumber required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetDentistLicenseNumberMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of DentistLicenseNumber possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetDentistLicenseNumberMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of DentistLicenseNumber present
		/// </summary>
		/// <returns>Number of DentistLicenseNumber present</returns>
		internal int GetDentistLicenseNumberCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber");
		}

		/// <summary>
		/// Check the presence of DentistLicenseNumber
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasDentistLicenseNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber");
		}

		/// <summary>
		/// Create a new DentistLicenseNumber
		/// </summary>
		/// <returns>New DentistLicenseNumber instance</returns>
		internal @an__35M NewDentistLicenseNumber()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed DentistLicenseNumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of DentistLicenseNumber</returns>
		internal @an__35M GetDentistLicenseNumberAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", index)));
		}

		internal XmlNode GetStartingDentistLicenseNumberCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"DentistLicenseNumber");
		}

		internal XmlNode GetAdvancedDentistLicenseNumberCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"DentistLicenseNumber", curNode);
		}

		internal @an__35M GetDentistLicenseNumberValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first DentistLicenseNumber
		/// </summary>
		internal @an__35M GetDentistLicenseNumber()
		{
			return GetDentistLicenseNumberAt(0);
		}

		/// <summary>
		/// Remove the indexed DentistLicenseNumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemoveDentistLicenseNumberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", index);
		}

		/// <summary>
		/// Add a DentistLicenseNumber
		/// </summary>
		/// <param name="newValue">value for the inserted DentistLicenseNumber value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddDentistLicenseNumber(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", newValue.ToString());
		}

		/// <summary>
		/// Insert a DentistLicenseNumber before another
		/// </summary>
		/// <param name="newValue">value for the inserted DentistLicenseNumber value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertDentistLicenseNumberAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing DentistLicenseNumber
		/// </summary>
		/// <param name="newValue">value for the replacement of DentistLicenseNumber value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplaceDentistLicenseNumberAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the DentistLicenseNumber (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemoveDentistLicenseNumber()
		{
			RemoveDentistLicenseNumberAt(0);
		}

	/******************
	 * UPIN repeating group
	 ******************/
		internal class UPINCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal UPINEnumerator GetEnumerator()
			{
				return new UPINEnumerator(parent);
			}
		}
		internal class UPINEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal UPINEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetUPINAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.UPINCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element UPIN
	 ******************/

		/// <summary>
		/// Minimum number of UPIN required by the DTD
		/// </summary>
		internal static int UPINMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of UPIN allowed by the DTD
		/// </summary>
		internal static int UPINMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of UPIN present
		/// </summary>
		internal int UPINCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN");
			}
		}

		/// <summary>
		/// Value of the first UPIN
		/// </summary>
		internal @an__35M UPIN
		{
			get
			{
				return GetUPINAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of UPIN required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetUPINMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of UPIN possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetUPINMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of UPIN present
		/// </summary>
		/// <returns>Number of UPIN present</returns>
		internal int GetUPINCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN");
		}

		/// <summary>
		/// Check the presence of UPIN
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasUPIN()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN");
		}

		/// <summary>
		/// Create a new UPIN
		/// </summary>
		/// <returns>New UPIN instance</returns>
		internal @an__35M NewUPIN()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed UPIN
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of UPIN</returns>
		internal @an__35M GetUPINAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", index)));
		}

		internal XmlNode GetStartingUPINCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"UPIN");
		}

		internal XmlNode GetAdvancedUPINCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"UPIN", curNode);
		}

		internal @an__35M GetUPINValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first UPIN
		/// </summary>
		internal @an__35M GetUPIN()
		{
			return GetUPINAt(0);
		}

		/// <summary>
		/// Remove the indexed UPIN
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemoveUPINAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", index);
		}

		/// <summary>
		/// Add a UPIN
		/// </summary>
		/// <param name="newValue">value for the inserted UPIN value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddUPIN(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", newValue.ToString());
		}

		/// <summary>
		/// Insert a UPIN before another
		/// </summary>
		/// <param name="newValue">value for the inserted UPIN value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertUPINAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing UPIN
		/// </summary>
		/// <param name="newValue">value for the replacement of UPIN value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplaceUPINAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the UPIN (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemoveUPIN()
		{
			RemoveUPINAt(0);
		}

	/******************
	 * FacilityID repeating group
	 ******************/
		internal class FacilityIDCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal FacilityIDEnumerator GetEnumerator()
			{
				return new FacilityIDEnumerator(parent);
			}
		}
		internal class FacilityIDEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal FacilityIDEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetFacilityIDAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.FacilityIDCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element FacilityID
	 ******************/

		/// <summary>
		/// Minimum number of FacilityID required by the DTD
		/// </summary>
		internal static int FacilityIDMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of FacilityID allowed by the DTD
		/// </summary>
		internal static int FacilityIDMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of FacilityID present
		/// </summary>
		internal int FacilityIDCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID");
			}
		}

		/// <summary>
		/// Value of the first FacilityID
		/// </summary>
		internal @an__35M FacilityID
		{
			get
			{
				return GetFacilityIDAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of FacilityID required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetFacilityIDMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of FacilityID possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetFacilityIDMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of FacilityID present
		/// </summary>
		/// <returns>Number of FacilityID present</returns>
		internal int GetFacilityIDCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID");
		}

		/// <summary>
		/// Check the presence of FacilityID
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasFacilityID()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID");
		}

		/// <summary>
		/// Create a new FacilityID
		/// </summary>
		/// <returns>New FacilityID instance</returns>
		internal @an__35M NewFacilityID()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed FacilityID
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of FacilityID</returns>
		internal @an__35M GetFacilityIDAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", index)));
		}

		internal XmlNode GetStartingFacilityIDCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"FacilityID");
		}

		internal XmlNode GetAdvancedFacilityIDCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"FacilityID", curNode);
		}

		internal @an__35M GetFacilityIDValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first FacilityID
		/// </summary>
		internal @an__35M GetFacilityID()
		{
			return GetFacilityIDAt(0);
		}

		/// <summary>
		/// Remove the indexed FacilityID
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemoveFacilityIDAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", index);
		}

		/// <summary>
		/// Add a FacilityID
		/// </summary>
		/// <param name="newValue">value for the inserted FacilityID value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddFacilityID(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", newValue.ToString());
		}

		/// <summary>
		/// Insert a FacilityID before another
		/// </summary>
		/// <param name="newValue">value for the inserted FacilityID value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertFacilityIDAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing FacilityID
		/// </summary>
		/// <param name="newValue">value for the replacement of FacilityID value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplaceFacilityIDAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the FacilityID (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemoveFacilityID()
		{
			RemoveFacilityIDAt(0);
		}

	/******************
	 * PPONumber repeating group
	 ******************/
		internal class PPONumberCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal PPONumberEnumerator GetEnumerator()
			{
				return new PPONumberEnumerator(parent);
			}
		}
		internal class PPONumberEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal PPONumberEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetPPONumberAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.PPONumberCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element PPONumber
	 ******************/

		/// <summary>
		/// Minimum number of PPONumber required by the DTD
		/// </summary>
		internal static int PPONumberMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of PPONumber allowed by the DTD
		/// </summary>
		internal static int PPONumberMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of PPONumber present
		/// </summary>
		internal int PPONumberCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber");
			}
		}

		/// <summary>
		/// Value of the first PPONumber
		/// </summary>
		internal @an__35M PPONumber
		{
			get
			{
				return GetPPONumberAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of PPONumber required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetPPONumberMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of PPONumber possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetPPONumberMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of PPONumber present
		/// </summary>
		/// <returns>Number of PPONumber present</returns>
		internal int GetPPONumberCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber");
		}

		/// <summary>
		/// Check the presence of PPONumber
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasPPONumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber");
		}

		/// <summary>
		/// Create a new PPONumber
		/// </summary>
		/// <returns>New PPONumber instance</returns>
		internal @an__35M NewPPONumber()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed PPONumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of PPONumber</returns>
		internal @an__35M GetPPONumberAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", index)));
		}

		internal XmlNode GetStartingPPONumberCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"PPONumber");
		}

		internal XmlNode GetAdvancedPPONumberCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"PPONumber", curNode);
		}

		internal @an__35M GetPPONumberValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first PPONumber
		/// </summary>
		internal @an__35M GetPPONumber()
		{
			return GetPPONumberAt(0);
		}

		/// <summary>
		/// Remove the indexed PPONumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemovePPONumberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", index);
		}

		/// <summary>
		/// Add a PPONumber
		/// </summary>
		/// <param name="newValue">value for the inserted PPONumber value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddPPONumber(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", newValue.ToString());
		}

		/// <summary>
		/// Insert a PPONumber before another
		/// </summary>
		/// <param name="newValue">value for the inserted PPONumber value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertPPONumberAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing PPONumber
		/// </summary>
		/// <param name="newValue">value for the replacement of PPONumber value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplacePPONumberAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the PPONumber (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemovePPONumber()
		{
			RemovePPONumberAt(0);
		}

	/******************
	 * PayerID repeating group
	 ******************/
		internal class PayerIDCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal PayerIDEnumerator GetEnumerator()
			{
				return new PayerIDEnumerator(parent);
			}
		}
		internal class PayerIDEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal PayerIDEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetPayerIDAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.PayerIDCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element PayerID
	 ******************/

		/// <summary>
		/// Minimum number of PayerID required by the DTD
		/// </summary>
		internal static int PayerIDMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of PayerID allowed by the DTD
		/// </summary>
		internal static int PayerIDMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of PayerID present
		/// </summary>
		internal int PayerIDCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID");
			}
		}

		/// <summary>
		/// Value of the first PayerID
		/// </summary>
		internal @an__35M PayerID
		{
			get
			{
				return GetPayerIDAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of PayerID required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetPayerIDMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of PayerID possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetPayerIDMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of PayerID present
		/// </summary>
		/// <returns>Number of PayerID present</returns>
		internal int GetPayerIDCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID");
		}

		/// <summary>
		/// Check the presence of PayerID
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasPayerID()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID");
		}

		/// <summary>
		/// Create a new PayerID
		/// </summary>
		/// <returns>New PayerID instance</returns>
		internal @an__35M NewPayerID()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed PayerID
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of PayerID</returns>
		internal @an__35M GetPayerIDAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", index)));
		}

		internal XmlNode GetStartingPayerIDCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"PayerID");
		}

		internal XmlNode GetAdvancedPayerIDCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"PayerID", curNode);
		}

		internal @an__35M GetPayerIDValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first PayerID
		/// </summary>
		internal @an__35M GetPayerID()
		{
			return GetPayerIDAt(0);
		}

		/// <summary>
		/// Remove the indexed PayerID
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemovePayerIDAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", index);
		}

		/// <summary>
		/// Add a PayerID
		/// </summary>
		/// <param name="newValue">value for the inserted PayerID value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddPayerID(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", newValue.ToString());
		}

		/// <summary>
		/// Insert a PayerID before another
		/// </summary>
		/// <param name="newValue">value for the inserted PayerID value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertPayerIDAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing PayerID
		/// </summary>
		/// <param name="newValue">value for the replacement of PayerID value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplacePayerIDAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the PayerID (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemovePayerID()
		{
			RemovePayerIDAt(0);
		}

	/******************
	 * ProcessorIdentificationNumber repeating group
	 ******************/
		internal class ProcessorIdentificationNumberCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal ProcessorIdentificationNumberEnumerator GetEnumerator()
			{
				return new ProcessorIdentificationNumberEnumerator(parent);
			}
		}
		internal class ProcessorIdentificationNumberEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal ProcessorIdentificationNumberEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetProcessorIdentificationNumberAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.ProcessorIdentificationNumberCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element ProcessorIdentificationNumber
	 ******************/

		/// <summary>
		/// Minimum number of ProcessorIdentificationNumber required by the DTD
		/// </summary>
		internal static int ProcessorIdentificationNumberMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of ProcessorIdentificationNumber allowed by the DTD
		/// </summary>
		internal static int ProcessorIdentificationNumberMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of ProcessorIdentificationNumber present
		/// </summary>
		internal int ProcessorIdentificationNumberCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber");
			}
		}

		/// <summary>
		/// Value of the first ProcessorIdentificationNumber
		/// </summary>
		internal @an__35M ProcessorIdentificationNumber
		{
			get
			{
				return GetProcessorIdentificationNumberAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of ProcessorIdentificationNumber required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetProcessorIdentificationNumberMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of ProcessorIdentificationNumber possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetProcessorIdentificationNumberMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of ProcessorIdentificationNumber present
		/// </summary>
		/// <returns>Number of ProcessorIdentificationNumber present</returns>
		internal int GetProcessorIdentificationNumberCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber");
		}

		/// <summary>
		/// Check the presence of ProcessorIdentificationNumber
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasProcessorIdentificationNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber");
		}

		/// <summary>
		/// Create a new ProcessorIdentificationNumber
		/// </summary>
		/// <returns>New ProcessorIdentificationNumber instance</returns>
		internal @an__35M NewProcessorIdentificationNumber()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed ProcessorIdentificationNumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of ProcessorIdentificationNumber</returns>
		internal @an__35M GetProcessorIdentificationNumberAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", index)));
		}

		internal XmlNode GetStartingProcessorIdentificationNumberCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"ProcessorIdentificationNumber");
		}

		internal XmlNode GetAdvancedProcessorIdentificationNumberCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"ProcessorIdentificationNumber", curNode);
		}

		internal @an__35M GetProcessorIdentificationNumberValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first ProcessorIdentificationNumber
		/// </summary>
		internal @an__35M GetProcessorIdentificationNumber()
		{
			return GetProcessorIdentificationNumberAt(0);
		}

		/// <summary>
		/// Remove the indexed ProcessorIdentificationNumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemoveProcessorIdentificationNumberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", index);
		}

		/// <summary>
		/// Add a ProcessorIdentificationNumber
		/// </summary>
		/// <param name="newValue">value for the inserted ProcessorIdentificationNumber value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddProcessorIdentificationNumber(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", newValue.ToString());
		}

		/// <summary>
		/// Insert a ProcessorIdentificationNumber before another
		/// </summary>
		/// <param name="newValue">value for the inserted ProcessorIdentificationNumber value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertProcessorIdentificationNumberAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing ProcessorIdentificationNumber
		/// </summary>
		/// <param name="newValue">value for the replacement of ProcessorIdentificationNumber value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplaceProcessorIdentificationNumberAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the ProcessorIdentificationNumber (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemoveProcessorIdentificationNumber()
		{
			RemoveProcessorIdentificationNumberAt(0);
		}

	/******************
	 * BINLocationNumber repeating group
	 ******************/
		internal class BINLocationNumberCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal BINLocationNumberEnumerator GetEnumerator()
			{
				return new BINLocationNumberEnumerator(parent);
			}
		}
		internal class BINLocationNumberEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal BINLocationNumberEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetBINLocationNumberAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.BINLocationNumberCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element BINLocationNumber
	 ******************/

		/// <summary>
		/// Minimum number of BINLocationNumber required by the DTD
		/// </summary>
		internal static int BINLocationNumberMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of BINLocationNumber allowed by the DTD
		/// </summary>
		internal static int BINLocationNumberMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of BINLocationNumber present
		/// </summary>
		internal int BINLocationNumberCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber");
			}
		}

		/// <summary>
		/// Value of the first BINLocationNumber
		/// </summary>
		internal @an__35M BINLocationNumber
		{
			get
			{
				return GetBINLocationNumberAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of BINLocationNumber required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetBINLocationNumberMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of BINLocationNumber possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetBINLocationNumberMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of BINLocationNumber present
		/// </summary>
		/// <returns>Number of BINLocationNumber present</returns>
		internal int GetBINLocationNumberCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber");
		}

		/// <summary>
		/// Check the presence of BINLocationNumber
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasBINLocationNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber");
		}

		/// <summary>
		/// Create a new BINLocationNumber
		/// </summary>
		/// <returns>New BINLocationNumber instance</returns>
		internal @an__35M NewBINLocationNumber()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed BINLocationNumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of BINLocationNumber</returns>
		internal @an__35M GetBINLocationNumberAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", index)));
		}

		internal XmlNode GetStartingBINLocationNumberCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"BINLocationNumber");
		}

		internal XmlNode GetAdvancedBINLocationNumberCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"BINLocationNumber", curNode);
		}

		internal @an__35M GetBINLocationNumberValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first BINLocationNumber
		/// </summary>
		internal @an__35M GetBINLocationNumber()
		{
			return GetBINLocationNumberAt(0);
		}

		/// <summary>
		/// Remove the indexed BINLocationNumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemoveBINLocationNumberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", index);
		}

		/// <summary>
		/// Add a BINLocationNumber
		/// </summary>
		/// <param name="newValue">value for the inserted BINLocationNumber value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddBINLocationNumber(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", newValue.ToString());
		}

		/// <summary>
		/// Insert a BINLocationNumber before another
		/// </summary>
		/// <param name="newValue">value for the inserted BINLocationNumber value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertBINLocationNumberAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing BINLocationNumber
		/// </summary>
		/// <param name="newValue">value for the replacement of BINLocationNumber value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplaceBINLocationNumberAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the BINLocationNumber (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemoveBINLocationNumber()
		{
			RemoveBINLocationNumberAt(0);
		}

	/******************
	 * Commercial repeating group
	 ******************/
		internal class CommercialCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal CommercialEnumerator GetEnumerator()
			{
				return new CommercialEnumerator(parent);
			}
		}
		internal class CommercialEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal CommercialEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetCommercialAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.CommercialCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element Commercial
	 ******************/

		/// <summary>
		/// Minimum number of Commercial required by the DTD
		/// </summary>
		internal static int CommercialMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of Commercial allowed by the DTD
		/// </summary>
		internal static int CommercialMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of Commercial present
		/// </summary>
		internal int CommercialCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial");
			}
		}

		/// <summary>
		/// Value of the first Commercial
		/// </summary>
		internal @an__35M Commercial
		{
			get
			{
				return GetCommercialAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of Commercial required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetCommercialMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of Commercial possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetCommercialMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of Commercial present
		/// </summary>
		/// <returns>Number of Commercial present</returns>
		internal int GetCommercialCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial");
		}

		/// <summary>
		/// Check the presence of Commercial
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasCommercial()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial");
		}

		/// <summary>
		/// Create a new Commercial
		/// </summary>
		/// <returns>New Commercial instance</returns>
		internal @an__35M NewCommercial()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed Commercial
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of Commercial</returns>
		internal @an__35M GetCommercialAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", index)));
		}

		internal XmlNode GetStartingCommercialCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"Commercial");
		}

		internal XmlNode GetAdvancedCommercialCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"Commercial", curNode);
		}

		internal @an__35M GetCommercialValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first Commercial
		/// </summary>
		internal @an__35M GetCommercial()
		{
			return GetCommercialAt(0);
		}

		/// <summary>
		/// Remove the indexed Commercial
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemoveCommercialAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", index);
		}

		/// <summary>
		/// Add a Commercial
		/// </summary>
		/// <param name="newValue">value for the inserted Commercial value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddCommercial(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", newValue.ToString());
		}

		/// <summary>
		/// Insert a Commercial before another
		/// </summary>
		/// <param name="newValue">value for the inserted Commercial value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertCommercialAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing Commercial
		/// </summary>
		/// <param name="newValue">value for the replacement of Commercial value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplaceCommercialAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the Commercial (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemoveCommercial()
		{
			RemoveCommercialAt(0);
		}

	/******************
	 * MedicalRecordIdentificationNumberEHR repeating group
	 ******************/
		internal class MedicalRecordIdentificationNumberEHRCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal MedicalRecordIdentificationNumberEHREnumerator GetEnumerator()
			{
				return new MedicalRecordIdentificationNumberEHREnumerator(parent);
			}
		}
		internal class MedicalRecordIdentificationNumberEHREnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal MedicalRecordIdentificationNumberEHREnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetMedicalRecordIdentificationNumberEHRAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.MedicalRecordIdentificationNumberEHRCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element MedicalRecordIdentificationNumberEHR
	 ******************/

		/// <summary>
		/// Minimum number of MedicalRecordIdentificationNumberEHR required by the DTD
		/// </summary>
		internal static int MedicalRecordIdentificationNumberEHRMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of MedicalRecordIdentificationNumberEHR allowed by the DTD
		/// </summary>
		internal static int MedicalRecordIdentificationNumberEHRMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of MedicalRecordIdentificationNumberEHR present
		/// </summary>
		internal int MedicalRecordIdentificationNumberEHRCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR");
			}
		}

		/// <summary>
		/// Value of the first MedicalRecordIdentificationNumberEHR
		/// </summary>
		internal @an__35M MedicalRecordIdentificationNumberEHR
		{
			get
			{
				return GetMedicalRecordIdentificationNumberEHRAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of MedicalRecordIdentificationNumberEHR required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetMedicalRecordIdentificationNumberEHRMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of MedicalRecordIdentificationNumberEHR possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetMedicalRecordIdentificationNumberEHRMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of MedicalRecordIdentificationNumberEHR present
		/// </summary>
		/// <returns>Number of MedicalRecordIdentificationNumberEHR present</returns>
		internal int GetMedicalRecordIdentificationNumberEHRCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR");
		}

		/// <summary>
		/// Check the presence of MedicalRecordIdentificationNumberEHR
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasMedicalRecordIdentificationNumberEHR()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR");
		}

		/// <summary>
		/// Create a new MedicalRecordIdentificationNumberEHR
		/// </summary>
		/// <returns>New MedicalRecordIdentificationNumberEHR instance</returns>
		internal @an__35M NewMedicalRecordIdentificationNumberEHR()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed MedicalRecordIdentificationNumberEHR
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of MedicalRecordIdentificationNumberEHR</returns>
		internal @an__35M GetMedicalRecordIdentificationNumberEHRAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", index)));
		}

		internal XmlNode GetStartingMedicalRecordIdentificationNumberEHRCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"MedicalRecordIdentificationNumberEHR");
		}

		internal XmlNode GetAdvancedMedicalRecordIdentificationNumberEHRCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"MedicalRecordIdentificationNumberEHR", curNode);
		}

		internal @an__35M GetMedicalRecordIdentificationNumberEHRValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first MedicalRecordIdentificationNumberEHR
		/// </summary>
		internal @an__35M GetMedicalRecordIdentificationNumberEHR()
		{
			return GetMedicalRecordIdentificationNumberEHRAt(0);
		}

		/// <summary>
		/// Remove the indexed MedicalRecordIdentificationNumberEHR
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemoveMedicalRecordIdentificationNumberEHRAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", index);
		}

		/// <summary>
		/// Add a MedicalRecordIdentificationNumberEHR
		/// </summary>
		/// <param name="newValue">value for the inserted MedicalRecordIdentificationNumberEHR value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddMedicalRecordIdentificationNumberEHR(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", newValue.ToString());
		}

		/// <summary>
		/// Insert a MedicalRecordIdentificationNumberEHR before another
		/// </summary>
		/// <param name="newValue">value for the inserted MedicalRecordIdentificationNumberEHR value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertMedicalRecordIdentificationNumberEHRAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing MedicalRecordIdentificationNumberEHR
		/// </summary>
		/// <param name="newValue">value for the replacement of MedicalRecordIdentificationNumberEHR value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplaceMedicalRecordIdentificationNumberEHRAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the MedicalRecordIdentificationNumberEHR (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemoveMedicalRecordIdentificationNumberEHR()
		{
			RemoveMedicalRecordIdentificationNumberEHRAt(0);
		}

	/******************
	 * PatientAccountNumber repeating group
	 ******************/
		internal class PatientAccountNumberCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal PatientAccountNumberEnumerator GetEnumerator()
			{
				return new PatientAccountNumberEnumerator(parent);
			}
		}
		internal class PatientAccountNumberEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal PatientAccountNumberEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetPatientAccountNumberAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.PatientAccountNumberCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element PatientAccountNumber
	 ******************/

		/// <summary>
		/// Minimum number of PatientAccountNumber required by the DTD
		/// </summary>
		internal static int PatientAccountNumberMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of PatientAccountNumber allowed by the DTD
		/// </summary>
		internal static int PatientAccountNumberMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of PatientAccountNumber present
		/// </summary>
		internal int PatientAccountNumberCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber");
			}
		}

		/// <summary>
		/// Value of the first PatientAccountNumber
		/// </summary>
		internal @an__35M PatientAccountNumber
		{
			get
			{
				return GetPatientAccountNumberAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of PatientAccountNumber required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetPatientAccountNumberMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of PatientAccountNumber possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetPatientAccountNumberMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of PatientAccountNumber present
		/// </summary>
		/// <returns>Number of PatientAccountNumber present</returns>
		internal int GetPatientAccountNumberCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber");
		}

		/// <summary>
		/// Check the presence of PatientAccountNumber
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasPatientAccountNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber");
		}

		/// <summary>
		/// Create a new PatientAccountNumber
		/// </summary>
		/// <returns>New PatientAccountNumber instance</returns>
		internal @an__35M NewPatientAccountNumber()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed PatientAccountNumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of PatientAccountNumber</returns>
		internal @an__35M GetPatientAccountNumberAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", index)));
		}

		internal XmlNode GetStartingPatientAccountNumberCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"PatientAccountNumber");
		}

		internal XmlNode GetAdvancedPatientAccountNumberCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"PatientAccountNumber", curNode);
		}

		internal @an__35M GetPatientAccountNumberValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first PatientAccountNumber
		/// </summary>
		internal @an__35M GetPatientAccountNumber()
		{
			return GetPatientAccountNumberAt(0);
		}

		/// <summary>
		/// Remove the indexed PatientAccountNumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemovePatientAccountNumberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", index);
		}

		/// <summary>
		/// Add a PatientAccountNumber
		/// </summary>
		/// <param name="newValue">value for the inserted PatientAccountNumber value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddPatientAccountNumber(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", newValue.ToString());
		}

		/// <summary>
		/// Insert a PatientAccountNumber before another
		/// </summary>
		/// <param name="newValue">value for the inserted PatientAccountNumber value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertPatientAccountNumberAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing PatientAccountNumber
		/// </summary>
		/// <param name="newValue">value for the replacement of PatientAccountNumber value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplacePatientAccountNumberAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the PatientAccountNumber (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemovePatientAccountNumber()
		{
			RemovePatientAccountNumberAt(0);
		}

	/******************
	 * DEANumber repeating group
	 ******************/
		internal class DEANumberCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal DEANumberEnumerator GetEnumerator()
			{
				return new DEANumberEnumerator(parent);
			}
		}
		internal class DEANumberEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal DEANumberEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetDEANumberAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.DEANumberCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element DEANumber
	 ******************/

		/// <summary>
		/// Minimum number of DEANumber required by the DTD
		/// </summary>
		internal static int DEANumberMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of DEANumber allowed by the DTD
		/// </summary>
		internal static int DEANumberMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of DEANumber present
		/// </summary>
		internal int DEANumberCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber");
			}
		}

		/// <summary>
		/// Value of the first DEANumber
		/// </summary>
		internal @an__35M DEANumber
		{
			get
			{
				return GetDEANumberAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of DEANumber required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetDEANumberMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of DEANumber possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetDEANumberMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of DEANumber present
		/// </summary>
		/// <returns>Number of DEANumber present</returns>
		internal int GetDEANumberCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber");
		}

		/// <summary>
		/// Check the presence of DEANumber
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasDEANumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber");
		}

		/// <summary>
		/// Create a new DEANumber
		/// </summary>
		/// <returns>New DEANumber instance</returns>
		internal @an__35M NewDEANumber()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed DEANumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of DEANumber</returns>
		internal @an__35M GetDEANumberAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", index)));
		}

		internal XmlNode GetStartingDEANumberCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"DEANumber");
		}

		internal XmlNode GetAdvancedDEANumberCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"DEANumber", curNode);
		}

		internal @an__35M GetDEANumberValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first DEANumber
		/// </summary>
		internal @an__35M GetDEANumber()
		{
			return GetDEANumberAt(0);
		}

		/// <summary>
		/// Remove the indexed DEANumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemoveDEANumberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", index);
		}

		/// <summary>
		/// Add a DEANumber
		/// </summary>
		/// <param name="newValue">value for the inserted DEANumber value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddDEANumber(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", newValue.ToString());
		}

		/// <summary>
		/// Insert a DEANumber before another
		/// </summary>
		/// <param name="newValue">value for the inserted DEANumber value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertDEANumberAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing DEANumber
		/// </summary>
		/// <param name="newValue">value for the replacement of DEANumber value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplaceDEANumberAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the DEANumber (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemoveDEANumber()
		{
			RemoveDEANumberAt(0);
		}

	/******************
	 * HIN repeating group
	 ******************/
		internal class HINCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal HINEnumerator GetEnumerator()
			{
				return new HINEnumerator(parent);
			}
		}
		internal class HINEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal HINEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetHINAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.HINCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element HIN
	 ******************/

		/// <summary>
		/// Minimum number of HIN required by the DTD
		/// </summary>
		internal static int HINMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of HIN allowed by the DTD
		/// </summary>
		internal static int HINMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of HIN present
		/// </summary>
		internal int HINCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "HIN");
			}
		}

		/// <summary>
		/// Value of the first HIN
		/// </summary>
		internal @an__35M HIN
		{
			get
			{
				return GetHINAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of HIN required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetHINMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of HIN possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetHINMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of HIN present
		/// </summary>
		/// <returns>Number of HIN present</returns>
		internal int GetHINCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "HIN");
		}

		/// <summary>
		/// Check the presence of HIN
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasHIN()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "HIN");
		}

		/// <summary>
		/// Create a new HIN
		/// </summary>
		/// <returns>New HIN instance</returns>
		internal @an__35M NewHIN()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed HIN
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of HIN</returns>
		internal @an__35M GetHINAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "HIN", index)));
		}

		internal XmlNode GetStartingHINCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"HIN");
		}

		internal XmlNode GetAdvancedHINCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"HIN", curNode);
		}

		internal @an__35M GetHINValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first HIN
		/// </summary>
		internal @an__35M GetHIN()
		{
			return GetHINAt(0);
		}

		/// <summary>
		/// Remove the indexed HIN
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemoveHINAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "HIN", index);
		}

		/// <summary>
		/// Add a HIN
		/// </summary>
		/// <param name="newValue">value for the inserted HIN value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddHIN(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "HIN", newValue.ToString());
		}

		/// <summary>
		/// Insert a HIN before another
		/// </summary>
		/// <param name="newValue">value for the inserted HIN value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertHINAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "HIN", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing HIN
		/// </summary>
		/// <param name="newValue">value for the replacement of HIN value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplaceHINAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "HIN", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the HIN (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemoveHIN()
		{
			RemoveHINAt(0);
		}

	/******************
	 * IndividualPolicyNumber repeating group
	 ******************/
		internal class IndividualPolicyNumberCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal IndividualPolicyNumberEnumerator GetEnumerator()
			{
				return new IndividualPolicyNumberEnumerator(parent);
			}
		}
		internal class IndividualPolicyNumberEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal IndividualPolicyNumberEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetIndividualPolicyNumberAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.IndividualPolicyNumberCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element IndividualPolicyNumber
	 ******************/

		/// <summary>
		/// Minimum number of IndividualPolicyNumber required by the DTD
		/// </summary>
		internal static int IndividualPolicyNumberMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of IndividualPolicyNumber allowed by the DTD
		/// </summary>
		internal static int IndividualPolicyNumberMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of IndividualPolicyNumber present
		/// </summary>
		internal int IndividualPolicyNumberCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber");
			}
		}

		/// <summary>
		/// Value of the first IndividualPolicyNumber
		/// </summary>
		internal @an__35M IndividualPolicyNumber
		{
			get
			{
				return GetIndividualPolicyNumberAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of IndividualPolicyNumber required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetIndividualPolicyNumberMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of IndividualPolicyNumber possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetIndividualPolicyNumberMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of IndividualPolicyNumber present
		/// </summary>
		/// <returns>Number of IndividualPolicyNumber present</returns>
		internal int GetIndividualPolicyNumberCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber");
		}

		/// <summary>
		/// Check the presence of IndividualPolicyNumber
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasIndividualPolicyNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber");
		}

		/// <summary>
		/// Create a new IndividualPolicyNumber
		/// </summary>
		/// <returns>New IndividualPolicyNumber instance</returns>
		internal @an__35M NewIndividualPolicyNumber()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed IndividualPolicyNumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of IndividualPolicyNumber</returns>
		internal @an__35M GetIndividualPolicyNumberAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", index)));
		}

		internal XmlNode GetStartingIndividualPolicyNumberCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"IndividualPolicyNumber");
		}

		internal XmlNode GetAdvancedIndividualPolicyNumberCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"IndividualPolicyNumber", curNode);
		}

		internal @an__35M GetIndividualPolicyNumberValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first IndividualPolicyNumber
		/// </summary>
		internal @an__35M GetIndividualPolicyNumber()
		{
			return GetIndividualPolicyNumberAt(0);
		}

		/// <summary>
		/// Remove the indexed IndividualPolicyNumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemoveIndividualPolicyNumberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", index);
		}

		/// <summary>
		/// Add a IndividualPolicyNumber
		/// </summary>
		/// <param name="newValue">value for the inserted IndividualPolicyNumber value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddIndividualPolicyNumber(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", newValue.ToString());
		}

		/// <summary>
		/// Insert a IndividualPolicyNumber before another
		/// </summary>
		/// <param name="newValue">value for the inserted IndividualPolicyNumber value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertIndividualPolicyNumberAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing IndividualPolicyNumber
		/// </summary>
		/// <param name="newValue">value for the replacement of IndividualPolicyNumber value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplaceIndividualPolicyNumberAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the IndividualPolicyNumber (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemoveIndividualPolicyNumber()
		{
			RemoveIndividualPolicyNumberAt(0);
		}

	/******************
	 * SecondaryCoverage repeating group
	 ******************/
		internal class SecondaryCoverageCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal SecondaryCoverageEnumerator GetEnumerator()
			{
				return new SecondaryCoverageEnumerator(parent);
			}
		}
		internal class SecondaryCoverageEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal SecondaryCoverageEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetSecondaryCoverageAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.SecondaryCoverageCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element SecondaryCoverage
	 ******************/

		/// <summary>
		/// Minimum number of SecondaryCoverage required by the DTD
		/// </summary>
		internal static int SecondaryCoverageMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of SecondaryCoverage allowed by the DTD
		/// </summary>
		internal static int SecondaryCoverageMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of SecondaryCoverage present
		/// </summary>
		internal int SecondaryCoverageCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage");
			}
		}

		/// <summary>
		/// Value of the first SecondaryCoverage
		/// </summary>
		internal @an__35M SecondaryCoverage
		{
			get
			{
				return GetSecondaryCoverageAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of SecondaryCoverage required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetSecondaryCoverageMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of SecondaryCoverage possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetSecondaryCoverageMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of SecondaryCoverage present
		/// </summary>
		/// <returns>Number of SecondaryCoverage present</returns>
		internal int GetSecondaryCoverageCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage");
		}

		/// <summary>
		/// Check the presence of SecondaryCoverage
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasSecondaryCoverage()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage");
		}

		/// <summary>
		/// Create a new SecondaryCoverage
		/// </summary>
		/// <returns>New SecondaryCoverage instance</returns>
		internal @an__35M NewSecondaryCoverage()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed SecondaryCoverage
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of SecondaryCoverage</returns>
		internal @an__35M GetSecondaryCoverageAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", index)));
		}

		internal XmlNode GetStartingSecondaryCoverageCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"SecondaryCoverage");
		}

		internal XmlNode GetAdvancedSecondaryCoverageCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"SecondaryCoverage", curNode);
		}

		internal @an__35M GetSecondaryCoverageValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first SecondaryCoverage
		/// </summary>
		internal @an__35M GetSecondaryCoverage()
		{
			return GetSecondaryCoverageAt(0);
		}

		/// <summary>
		/// Remove the indexed SecondaryCoverage
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemoveSecondaryCoverageAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", index);
		}

		/// <summary>
		/// Add a SecondaryCoverage
		/// </summary>
		/// <param name="newValue">value for the inserted SecondaryCoverage value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddSecondaryCoverage(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", newValue.ToString());
		}

		/// <summary>
		/// Insert a SecondaryCoverage before another
		/// </summary>
		/// <param name="newValue">value for the inserted SecondaryCoverage value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertSecondaryCoverageAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing SecondaryCoverage
		/// </summary>
		/// <param name="newValue">value for the replacement of SecondaryCoverage value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplaceSecondaryCoverageAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the SecondaryCoverage (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemoveSecondaryCoverage()
		{
			RemoveSecondaryCoverageAt(0);
		}

	/******************
	 * NAICCode repeating group
	 ******************/
		internal class NAICCodeCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal NAICCodeEnumerator GetEnumerator()
			{
				return new NAICCodeEnumerator(parent);
			}
		}
		internal class NAICCodeEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal NAICCodeEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetNAICCodeAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.NAICCodeCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element NAICCode
	 ******************/

		/// <summary>
		/// Minimum number of NAICCode required by the DTD
		/// </summary>
		internal static int NAICCodeMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of NAICCode allowed by the DTD
		/// </summary>
		internal static int NAICCodeMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of NAICCode present
		/// </summary>
		internal int NAICCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode");
			}
		}

		/// <summary>
		/// Value of the first NAICCode
		/// </summary>
		internal @an__35M NAICCode
		{
			get
			{
				return GetNAICCodeAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of NAICCode required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetNAICCodeMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of NAICCode possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetNAICCodeMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of NAICCode present
		/// </summary>
		/// <returns>Number of NAICCode present</returns>
		internal int GetNAICCodeCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode");
		}

		/// <summary>
		/// Check the presence of NAICCode
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasNAICCode()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode");
		}

		/// <summary>
		/// Create a new NAICCode
		/// </summary>
		/// <returns>New NAICCode instance</returns>
		internal @an__35M NewNAICCode()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed NAICCode
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of NAICCode</returns>
		internal @an__35M GetNAICCodeAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", index)));
		}

		internal XmlNode GetStartingNAICCodeCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"NAICCode");
		}

		internal XmlNode GetAdvancedNAICCodeCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"NAICCode", curNode);
		}

		internal @an__35M GetNAICCodeValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first NAICCode
		/// </summary>
		internal @an__35M GetNAICCode()
		{
			return GetNAICCodeAt(0);
		}

		/// <summary>
		/// Remove the indexed NAICCode
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemoveNAICCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", index);
		}

		/// <summary>
		/// Add a NAICCode
		/// </summary>
		/// <param name="newValue">value for the inserted NAICCode value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddNAICCode(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", newValue.ToString());
		}

		/// <summary>
		/// Insert a NAICCode before another
		/// </summary>
		/// <param name="newValue">value for the inserted NAICCode value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertNAICCodeAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing NAICCode
		/// </summary>
		/// <param name="newValue">value for the replacement of NAICCode value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplaceNAICCodeAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the NAICCode (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemoveNAICCode()
		{
			RemoveNAICCodeAt(0);
		}

	/******************
	 * PromotionNumber repeating group
	 ******************/
		internal class PromotionNumberCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal PromotionNumberEnumerator GetEnumerator()
			{
				return new PromotionNumberEnumerator(parent);
			}
		}
		internal class PromotionNumberEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal PromotionNumberEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetPromotionNumberAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.PromotionNumberCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element PromotionNumber
	 ******************/

		/// <summary>
		/// Minimum number of PromotionNumber required by the DTD
		/// </summary>
		internal static int PromotionNumberMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of PromotionNumber allowed by the DTD
		/// </summary>
		internal static int PromotionNumberMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of PromotionNumber present
		/// </summary>
		internal int PromotionNumberCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber");
			}
		}

		/// <summary>
		/// Value of the first PromotionNumber
		/// </summary>
		internal @an__35M PromotionNumber
		{
			get
			{
				return GetPromotionNumberAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of PromotionNumber required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetPromotionNumberMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of PromotionNumber possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetPromotionNumberMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of PromotionNumber present
		/// </summary>
		/// <returns>Number of PromotionNumber present</returns>
		internal int GetPromotionNumberCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber");
		}

		/// <summary>
		/// Check the presence of PromotionNumber
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasPromotionNumber()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber");
		}

		/// <summary>
		/// Create a new PromotionNumber
		/// </summary>
		/// <returns>New PromotionNumber instance</returns>
		internal @an__35M NewPromotionNumber()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed PromotionNumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of PromotionNumber</returns>
		internal @an__35M GetPromotionNumberAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", index)));
		}

		internal XmlNode GetStartingPromotionNumberCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"PromotionNumber");
		}

		internal XmlNode GetAdvancedPromotionNumberCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"PromotionNumber", curNode);
		}

		internal @an__35M GetPromotionNumberValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first PromotionNumber
		/// </summary>
		internal @an__35M GetPromotionNumber()
		{
			return GetPromotionNumberAt(0);
		}

		/// <summary>
		/// Remove the indexed PromotionNumber
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemovePromotionNumberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", index);
		}

		/// <summary>
		/// Add a PromotionNumber
		/// </summary>
		/// <param name="newValue">value for the inserted PromotionNumber value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddPromotionNumber(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", newValue.ToString());
		}

		/// <summary>
		/// Insert a PromotionNumber before another
		/// </summary>
		/// <param name="newValue">value for the inserted PromotionNumber value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertPromotionNumberAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing PromotionNumber
		/// </summary>
		/// <param name="newValue">value for the replacement of PromotionNumber value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplacePromotionNumberAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the PromotionNumber (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemovePromotionNumber()
		{
			RemovePromotionNumberAt(0);
		}

	/******************
	 * SocialSecurity repeating group
	 ******************/
		internal class SocialSecurityCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal SocialSecurityEnumerator GetEnumerator()
			{
				return new SocialSecurityEnumerator(parent);
			}
		}
		internal class SocialSecurityEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal SocialSecurityEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetSocialSecurityAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.SocialSecurityCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element SocialSecurity
	 ******************/

		/// <summary>
		/// Minimum number of SocialSecurity required by the DTD
		/// </summary>
		internal static int SocialSecurityMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of SocialSecurity allowed by the DTD
		/// </summary>
		internal static int SocialSecurityMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of SocialSecurity present
		/// </summary>
		internal int SocialSecurityCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity");
			}
		}

		/// <summary>
		/// Value of the first SocialSecurity
		/// </summary>
		internal @an__35M SocialSecurity
		{
			get
			{
				return GetSocialSecurityAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of SocialSecurity required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetSocialSecurityMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of SocialSecurity possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetSocialSecurityMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of SocialSecurity present
		/// </summary>
		/// <returns>Number of SocialSecurity present</returns>
		internal int GetSocialSecurityCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity");
		}

		/// <summary>
		/// Check the presence of SocialSecurity
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasSocialSecurity()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity");
		}

		/// <summary>
		/// Create a new SocialSecurity
		/// </summary>
		/// <returns>New SocialSecurity instance</returns>
		internal @an__35M NewSocialSecurity()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed SocialSecurity
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of SocialSecurity</returns>
		internal @an__35M GetSocialSecurityAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", index)));
		}

		internal XmlNode GetStartingSocialSecurityCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"SocialSecurity");
		}

		internal XmlNode GetAdvancedSocialSecurityCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"SocialSecurity", curNode);
		}

		internal @an__35M GetSocialSecurityValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first SocialSecurity
		/// </summary>
		internal @an__35M GetSocialSecurity()
		{
			return GetSocialSecurityAt(0);
		}

		/// <summary>
		/// Remove the indexed SocialSecurity
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemoveSocialSecurityAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", index);
		}

		/// <summary>
		/// Add a SocialSecurity
		/// </summary>
		/// <param name="newValue">value for the inserted SocialSecurity value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddSocialSecurity(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", newValue.ToString());
		}

		/// <summary>
		/// Insert a SocialSecurity before another
		/// </summary>
		/// <param name="newValue">value for the inserted SocialSecurity value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertSocialSecurityAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing SocialSecurity
		/// </summary>
		/// <param name="newValue">value for the replacement of SocialSecurity value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplaceSocialSecurityAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the SocialSecurity (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemoveSocialSecurity()
		{
			RemoveSocialSecurityAt(0);
		}

	/******************
	 * NPI repeating group
	 ******************/
		internal class NPICollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal NPIEnumerator GetEnumerator()
			{
				return new NPIEnumerator(parent);
			}
		}
		internal class NPIEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal NPIEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetNPIAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.NPICount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element NPI
	 ******************/

		/// <summary>
		/// Minimum number of NPI required by the DTD
		/// </summary>
		internal static int NPIMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of NPI allowed by the DTD
		/// </summary>
		internal static int NPIMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of NPI present
		/// </summary>
		internal int NPICount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NPI");
			}
		}

		/// <summary>
		/// Value of the first NPI
		/// </summary>
		internal @an__35M NPI
		{
			get
			{
				return GetNPIAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of NPI required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetNPIMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of NPI possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetNPIMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of NPI present
		/// </summary>
		/// <returns>Number of NPI present</returns>
		internal int GetNPICount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NPI");
		}

		/// <summary>
		/// Check the presence of NPI
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasNPI()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NPI");
		}

		/// <summary>
		/// Create a new NPI
		/// </summary>
		/// <returns>New NPI instance</returns>
		internal @an__35M NewNPI()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed NPI
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of NPI</returns>
		internal @an__35M GetNPIAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NPI", index)));
		}

		internal XmlNode GetStartingNPICursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"NPI");
		}

		internal XmlNode GetAdvancedNPICursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"NPI", curNode);
		}

		internal @an__35M GetNPIValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first NPI
		/// </summary>
		internal @an__35M GetNPI()
		{
			return GetNPIAt(0);
		}

		/// <summary>
		/// Remove the indexed NPI
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemoveNPIAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NPI", index);
		}

		/// <summary>
		/// Add a NPI
		/// </summary>
		/// <param name="newValue">value for the inserted NPI value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddNPI(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NPI", newValue.ToString());
		}

		/// <summary>
		/// Insert a NPI before another
		/// </summary>
		/// <param name="newValue">value for the inserted NPI value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertNPIAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NPI", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing NPI
		/// </summary>
		/// <param name="newValue">value for the replacement of NPI value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplaceNPIAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NPI", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the NPI (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemoveNPI()
		{
			RemoveNPIAt(0);
		}

	/******************
	 * PriorAuthorization repeating group
	 ******************/
		internal class PriorAuthorizationCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal PriorAuthorizationEnumerator GetEnumerator()
			{
				return new PriorAuthorizationEnumerator(parent);
			}
		}
		internal class PriorAuthorizationEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal PriorAuthorizationEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetPriorAuthorizationAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.PriorAuthorizationCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element PriorAuthorization
	 ******************/

		/// <summary>
		/// Minimum number of PriorAuthorization required by the DTD
		/// </summary>
		internal static int PriorAuthorizationMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of PriorAuthorization allowed by the DTD
		/// </summary>
		internal static int PriorAuthorizationMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of PriorAuthorization present
		/// </summary>
		internal int PriorAuthorizationCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
			}
		}

		/// <summary>
		/// Value of the first PriorAuthorization
		/// </summary>
		internal @an__35M PriorAuthorization
		{
			get
			{
				return GetPriorAuthorizationAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of PriorAuthorization required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetPriorAuthorizationMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of PriorAuthorization possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetPriorAuthorizationMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of PriorAuthorization present
		/// </summary>
		/// <returns>Number of PriorAuthorization present</returns>
		internal int GetPriorAuthorizationCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
		}

		/// <summary>
		/// Check the presence of PriorAuthorization
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasPriorAuthorization()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
		}

		/// <summary>
		/// Create a new PriorAuthorization
		/// </summary>
		/// <returns>New PriorAuthorization instance</returns>
		internal @an__35M NewPriorAuthorization()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed PriorAuthorization
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of PriorAuthorization</returns>
		internal @an__35M GetPriorAuthorizationAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index)));
		}

		internal XmlNode GetStartingPriorAuthorizationCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"PriorAuthorization");
		}

		internal XmlNode GetAdvancedPriorAuthorizationCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"PriorAuthorization", curNode);
		}

		internal @an__35M GetPriorAuthorizationValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first PriorAuthorization
		/// </summary>
		internal @an__35M GetPriorAuthorization()
		{
			return GetPriorAuthorizationAt(0);
		}

		/// <summary>
		/// Remove the indexed PriorAuthorization
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemovePriorAuthorizationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index);
		}

		/// <summary>
		/// Add a PriorAuthorization
		/// </summary>
		/// <param name="newValue">value for the inserted PriorAuthorization value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddPriorAuthorization(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", newValue.ToString());
		}

		/// <summary>
		/// Insert a PriorAuthorization before another
		/// </summary>
		/// <param name="newValue">value for the inserted PriorAuthorization value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertPriorAuthorizationAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing PriorAuthorization
		/// </summary>
		/// <param name="newValue">value for the replacement of PriorAuthorization value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplacePriorAuthorizationAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the PriorAuthorization (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemovePriorAuthorization()
		{
			RemovePriorAuthorizationAt(0);
		}

	/******************
	 * MutuallyDefined repeating group
	 ******************/
		internal class MutuallyDefinedCollection : IEnumerable
		{
			private MandatoryProviderIDType parent = null;
			internal MandatoryProviderIDType Parent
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
			internal MutuallyDefinedEnumerator GetEnumerator()
			{
				return new MutuallyDefinedEnumerator(parent);
			}
		}
		internal class MutuallyDefinedEnumerator : IEnumerator
		{
			private readonly MandatoryProviderIDType parent = null;
			private int nIndex;
			internal MutuallyDefinedEnumerator(MandatoryProviderIDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal @an__35M Current
			{
				get
				{
					return (parent.GetMutuallyDefinedAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so DOM changes during enumeration change how
				// many items are visited.
				return (nIndex < parent.MutuallyDefinedCount);
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
	/******************
	 * Repeating element MutuallyDefined
	 ******************/

		/// <summary>
		/// Minimum number of MutuallyDefined required by the DTD
		/// </summary>
		internal static int MutuallyDefinedMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Maximum number of MutuallyDefined allowed by the DTD
		/// </summary>
		internal static int MutuallyDefinedMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Actual number of MutuallyDefined present
		/// </summary>
		internal int MutuallyDefinedCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined");
			}
		}

		/// <summary>
		/// Value of the first MutuallyDefined
		/// </summary>
		internal @an__35M MutuallyDefined
		{
			get
			{
				return GetMutuallyDefinedAt(0);
			}
		}

		/// <summary>
		/// Return minimum number of MutuallyDefined required (DTD)
		/// </summary>
		/// <returns>Minimum number required (DTD)</returns>
		internal static int GetMutuallyDefinedMinCount()
		{
			return 1;
		}

		/// <summary>
		/// Return maximum number of MutuallyDefined possible (DTD)
		/// </summary>
		/// <returns>Maximum number possible (DTD)</returns>
		internal static int GetMutuallyDefinedMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Return actual number of MutuallyDefined present
		/// </summary>
		/// <returns>Number of MutuallyDefined present</returns>
		internal int GetMutuallyDefinedCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined");
		}

		/// <summary>
		/// Check the presence of MutuallyDefined
		/// </summary>
		/// <returns>true if the element is present</returns>
		internal bool HasMutuallyDefined()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined");
		}

		/// <summary>
		/// Create a new MutuallyDefined
		/// </summary>
		/// <returns>New MutuallyDefined instance</returns>
		internal @an__35M NewMutuallyDefined()
		{
			return new @an__35M();
		}

		/// <summary>
		/// Retrieve the indexed MutuallyDefined
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		/// <returns>value of MutuallyDefined</returns>
		internal @an__35M GetMutuallyDefinedAt(int index)
		{
			return new @an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", index)));
		}

		internal XmlNode GetStartingMutuallyDefinedCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", @"MutuallyDefined");
		}

		internal XmlNode GetAdvancedMutuallyDefinedCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", @"MutuallyDefined", curNode);
		}

		internal @an__35M GetMutuallyDefinedValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			// A null cursor throws XmlException; otherwise the value is taken from InnerText.
			return new @an__35M(curNode.InnerText);
		}

		/// <summary>
		/// Retrieve the first MutuallyDefined
		/// </summary>
		internal @an__35M GetMutuallyDefined()
		{
			return GetMutuallyDefinedAt(0);
		}

		/// <summary>
		/// Remove the indexed MutuallyDefined
		/// </summary>
		/// <param name="index">Index (zero based)</param>
		internal void RemoveMutuallyDefinedAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", index);
		}

		/// <summary>
		/// Add a MutuallyDefined
		/// </summary>
		/// <param name="newValue">value for the inserted MutuallyDefined value</param>
		/// <returns>Reference to the new node, null if not created</returns>
		internal XmlNode AddMutuallyDefined(@an__35M newValue)
		{
			// A null value appends nothing and returns null.
			if (newValue.IsNull())
				return null;
			return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", newValue.ToString());
		}

		/// <summary>
		/// Insert a MutuallyDefined before another
		/// </summary>
		/// <param name="newValue">value for the inserted MutuallyDefined value</param>
		/// <param name="index">index of the node that the inserted element will precede</param>
		internal void InsertMutuallyDefinedAt(@an__35M newValue, int index)
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Replace an existing MutuallyDefined
		/// </summary>
		/// <param name="newValue">value for the replacement of MutuallyDefined value</param>
		/// <param name="index">index of the node to be replaced</param>
		internal void ReplaceMutuallyDefinedAt(@an__35M newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", index, newValue.ToString());
		}
		/// <summary>
		/// Remove the MutuallyDefined (In a repeating group, only indexed instances of repeating group Elements can be removed and not the entire repeating group)
		/// </summary>
		internal void RemoveMutuallyDefined()
		{
			// Removes only the first MutuallyDefined; any further instances stay.
			RemoveMutuallyDefinedAt(0);
		}

	}
}

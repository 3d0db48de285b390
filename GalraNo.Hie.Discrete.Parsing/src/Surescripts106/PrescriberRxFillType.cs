using System.Collections.Generic;
using System.Xml;

using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Node wrapper class for node 'PrescriberRxFillType' defined in the schema.
	/// </summary>
	internal class PrescriberRxFillType : Node
	{
		// Constructors:
		internal PrescriberRxFillType(XmlDocument doc) :
			base(doc)
		{
			// The collection fields are built by their initializers before any constructor body
			// runs, so they exist here; without this call their parent stays null and MoveNext on
			// an enumerator taken from them would dereference null.
			SetCollectionParents();
		}

		/// <summary>
		/// The remaining constructors differ only in what they hand to the base class; each ends
		/// with the same SetCollectionParents call, which any new constructor needs as well.
		/// </summary>
		internal PrescriberRxFillType(XmlNode node) :
			base(node)
		{
			SetCollectionParents();
		}

		internal PrescriberRxFillType(Node node) :
			base(node)
		{
			SetCollectionParents();
		}

		internal PrescriberRxFillType(Document doc, string namespaceURI, string prefix, string name) :
			base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		// AdjustPrefix:
		internal override void AdjustPrefix()
		{
			// Elements:
			{
				// Children are visited one kind at a time in the order Identification, Specialty,
				// ClinicName, Name, Address, PrescriberAgent, CommunicationNumbers. Each loop
				// starts and advances with the same type, namespace and name triple, and a kind
				// with no children gives zero iterations.
				for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode))
				{
					// InternalAdjustPrefix is applied to the child itself first; calling the
					// wrapper's own AdjustPrefix afterwards continues the walk one level down into
					// that child's elements.
					InternalAdjustPrefix(curNode, true);
					// The wrapper is only a local used for the recursive call and is dropped after
					// each iteration; nothing is stored on this instance.
					OptionalProviderIDType element = new OptionalProviderIDType(curNode);
					element.AdjustPrefix();
				}
			}
			{
				for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode))
				{
					// Specialty is read as text elsewhere in this class, so it gets only the
					// prefix call here, with no wrapper and no recursion.
					InternalAdjustPrefix(curNode, true);
				}
			}
			{
				for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", curNode))
				{
					// ClinicName is handled like Specialty: a text value, so only the element
					// itself is adjusted.
					InternalAdjustPrefix(curNode, true);
				}
			}
			{
				for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode))
				{
					InternalAdjustPrefix(curNode, true);
					MandatoryNameType element = new MandatoryNameType(curNode);
					element.AdjustPrefix();
				}
			}
			{
				for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode))
				{
					InternalAdjustPrefix(curNode, true);
					AddressType element = new AddressType(curNode);
					element.AdjustPrefix();
				}
			}
			{
				for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", curNode))
				{
					// PrescriberAgent elements are wrapped as NameType, not the MandatoryNameType
					// used for Name, so the recursion follows NameType's AdjustPrefix.
					InternalAdjustPrefix(curNode, true);
					NameType element = new NameType(curNode);
					element.AdjustPrefix();
				}
			}
			{
				for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode))
				{
					InternalAdjustPrefix(curNode, true);
					CommunicationNumbersType element = new CommunicationNumbersType(curNode);
					element.AdjustPrefix();
				}
			}
		}

		// Set xsi:type
		internal void SetXsiType()
		{
			// The cast requires the wrapped DOM node to be an element; a node of another kind
			// makes it throw InvalidCastException.
			XmlElement el = (XmlElement)this.domNode;
			// Passing the XML Schema instance namespace URI puts the "type" attribute in that
			// namespace, and its value names this schema type; calling the method again sets the
			// existing attribute rather than adding a second one.
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "PrescriberRxFillType");
		}

		/// <summary>
		/// Must run once the field initializers have built the collections and before any
		/// enumeration; it only overwrites references, so calling it again changes nothing.
		/// </summary>
		private void SetCollectionParents()
		{
			MyIdentifications.Parent = this;
			MySpecialtys.Parent = this;
			MyClinicNames.Parent = this;
			MyNames.Parent = this;
			MyAddresss.Parent = this;
			MyPrescriberAgents.Parent = this;
			MyCommunicationNumberss.Parent = this;
		}


		/// <summary>
		/// Enumerable view over the Identification children used by foreach; it holds no items,
		/// only the parent reference, and each GetEnumerator call returns a fresh enumerator
		/// positioned before the first element. The six collection classes below follow the same
		/// pattern.
		/// </summary>
		internal class IdentificationCollection : System.Collections.IEnumerable
		{
			private PrescriberRxFillType parent;
			/// <summary>
			/// The explicit non-generic implementation forwards to the typed GetEnumerator, so
			/// foreach inside this assembly binds to the typed method and yields
			/// OptionalProviderIDType, while code holding a plain IEnumerable still works.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Write-only: SetCollectionParents is the only place in this class that sets it, and
			/// it cannot be read back.
			/// </summary>
			internal PrescriberRxFillType Parent { set { parent = value; } }
			internal PrescriberRxFillType.IdentificationEnumerator GetEnumerator()
			{
				return new PrescriberRxFillType.IdentificationEnumerator(parent);
			}
		}

		/// <summary>
		/// One collection per wrapper instance, created by the field initializer and parented in
		/// every constructor.
		/// </summary>
		internal PrescriberRxFillType.IdentificationCollection MyIdentifications = new PrescriberRxFillType.IdentificationCollection();

		/// <summary>
		/// Index-based enumerator with no snapshot: each MoveNext re-reads IdentificationCount and
		/// each Current fetches again from the DOM.
		/// </summary>
		internal class IdentificationEnumerator : System.Collections.IEnumerator
		{
			private readonly PrescriberRxFillType parent;
			/// <summary>
			/// Position among the Identification children; -1 means before the first.
			/// </summary>
			private int nIndex;

			internal IdentificationEnumerator(PrescriberRxFillType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal OptionalProviderIDType Current
			{
				get {
					// Each read builds a new wrapper for the child at nIndex, so two reads of
					// Current give distinct objects. Before the first MoveNext, and after Reset,
					// the index is -1.
					return parent.GetIdentificationAt(nIndex);
				}
			}
			#region IEnumerator Members

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				// The index is advanced first and then compared with the live count. With one
				// Identification child, the first call gives 0 and 0 < 1 is true; the second gives
				// 1 and 1 < 1 is false, ending the loop. Adding or removing children during a loop
				// shifts what later steps see.
				nIndex ++ ;
				return (nIndex < parent.IdentificationCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}

			#endregion
		}

		// Element wrapper methods

		//
		// Identification access methods
		//

		// Count / Min / Max

		internal static int IdentificationMinCount
		{
			// Schema bounds for Identification are 0 to 1. These bounds are fixed constants and no
			// method in this class reads them, so appending a second Identification is not
			// prevented and the count would report 2.
			get {
				return 0;
			}
		}

		internal static int IdentificationMaxCount
		{
			get {
				return 1;
			}
		}

		internal int IdentificationCount
		{
			get {
				// The count is taken from the DOM on every call, using the same type, namespace
				// and name triple as the getters, so it always reflects the current tree.
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
			}
		}

		internal OptionalProviderIDType Identification
		{
			get {
				// Shortcut for index 0, the same as GetIdentification below; since the minimum is
				// 0, test HasIdentification first when the element may be absent.
				return GetIdentificationAt(0);
			}
		}

		// Getter methods

		internal static int GetIdentificationMinCount() { return 0; }

		/// <summary>
		/// The method forms repeat the values of the static properties above; if a bound changes,
		/// both must change together.
		/// </summary>
		internal static int GetIdentificationMaxCount() { return 1; }

		internal int GetIdentificationCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); }

		internal bool HasIdentification() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); }

		/// <summary>
		/// Creates an Identification element in this node's owner document, in the messaging
		/// namespace with no prefix, but does not attach it; it is not in the tree until handed to
		/// AddIdentification, InsertIdentificationAt or ReplaceIdentificationAt.
		/// </summary>
		internal OptionalProviderIDType NewIdentification() { return new OptionalProviderIDType((XmlNode)(this.domNode.OwnerDocument.CreateElement("Identification", "http://www.surescripts.com/messaging"))); }

		/// <summary>
		/// index is the position among Identification children, selected with the same triple as
		/// the count, so the enumerator uses values from 0 to IdentificationCount - 1.
		/// </summary>
		internal OptionalProviderIDType GetIdentificationAt(int index) { return new OptionalProviderIDType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index)); }


		// Cursor moving
		internal XmlNode GetStartingIdentificationCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); }

		/// <summary>
		/// Cursor iteration is the alternative to the enumerator: start with
		/// GetStartingIdentificationCursor, advance with this method until it returns null, and
		/// read each position with GetIdentificationValueAtCursor, the loop shape AdjustPrefix
		/// uses. It steps from node to node, so it does not recount the children on each step.
		/// </summary>
		internal XmlNode GetAdvancedIdentificationCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode); }

		/// <summary>
		/// A null cursor means the walk has finished or never found a child; reading it throws
		/// XmlException with the message "Out of range" instead of wrapping null.
		/// </summary>
		internal OptionalProviderIDType GetIdentificationValueAtCursor(XmlNode curNode) {if(curNode == null) throw new XmlException("Out of range"); return new OptionalProviderIDType(curNode); }

		// Singular Getter

		internal OptionalProviderIDType GetIdentification() { return GetIdentificationAt(0); }

		// Remove methods

		internal void RemoveIdentificationAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index); }

		/// <summary>
		/// Removes only the first Identification; with at most one allowed this clears the element,
		/// but any further copies would remain.
		/// </summary>
		internal void RemoveIdentification() { RemoveIdentificationAt(0); }

		// Add methods

		internal XmlNode AddIdentification(OptionalProviderIDType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "Identification", newValue); }


		// Insert methods

		internal void InsertIdentificationAt(OptionalProviderIDType newValue, 
			int index) { InsertDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue); }

		// Replace methods

		internal void ReplaceIdentificationAt(OptionalProviderIDType newValue, 
			int index) { ReplaceDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue); }

		/// <summary>
		/// Same enumerable pattern as IdentificationCollection, except that the items are an__10
		/// values built from element text, not node wrappers.
		/// </summary>
		internal class SpecialtyCollection : System.Collections.IEnumerable
		{
			private PrescriberRxFillType parent;
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal PrescriberRxFillType Parent { set { parent = value; } }
			internal PrescriberRxFillType.SpecialtyEnumerator GetEnumerator()
			{
				return new PrescriberRxFillType.SpecialtyEnumerator(parent);
			}
		}

		internal PrescriberRxFillType.SpecialtyCollection MySpecialtys = new PrescriberRxFillType.SpecialtyCollection();

		internal class SpecialtyEnumerator : System.Collections.IEnumerator
		{
			private readonly PrescriberRxFillType parent;
			private int nIndex;

			internal SpecialtyEnumerator(PrescriberRxFillType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Each read goes back to the DOM for the Specialty child at nIndex and builds a fresh
			/// an__10 from its value.
			/// </summary>
			internal an__10 Current
			{
				get {
					return parent.GetSpecialtyAt(nIndex);
				}
			}
			#region IEnumerator Members

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex ++ ;
				// Live count on every step, as in the Identification enumerator.
				return (nIndex < parent.SpecialtyCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}

			#endregion
		}

		//
		// Specialty access methods
		//

		// Count / Min / Max

		internal static int SpecialtyMinCount
		{
			get {
				return 0;
			}
		}

		internal static int SpecialtyMaxCount
		{
			get {
				// Specialty is optional and single: bounds 0 to 1, reported only.
				return 1;
			}
		}

		internal int SpecialtyCount
		{
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
			}
		}

		internal an__10 Specialty
		{
			get {
				return GetSpecialtyAt(0);
			}
		}

		// Getter methods

		internal static int GetSpecialtyMinCount() { return 0; }

		internal static int GetSpecialtyMaxCount() { return 1; }

		internal int GetSpecialtyCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); }

		internal bool HasSpecialty() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); }

		/// <summary>
		/// No DOM element is created here, unlike the complex children; only an an__10 is built
		/// with its parameterless constructor, and the element appears when the value is passed to
		/// AddSpecialty, InsertSpecialtyAt or ReplaceSpecialtyAt.
		/// </summary>
		internal an__10 NewSpecialty() { return new an__10(); }

		/// <summary>
		/// The indexed path reads the text through GetDomNodeValue, whereas the cursor path below
		/// reads curNode.InnerText directly; a change to how Specialty text is read must be made in
		/// both.
		/// </summary>
		internal an__10 GetSpecialtyAt(int index) { return new an__10(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index))); }


		// Cursor moving
		internal XmlNode GetStartingSpecialtyCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); }

		internal XmlNode GetAdvancedSpecialtyCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode); }

		/// <summary>
		/// Same null-cursor rule as the other cursor readers: throws XmlException "Out of range".
		/// </summary>
		internal an__10 GetSpecialtyValueAtCursor(XmlNode curNode) {if(curNode == null) throw new XmlException("Out of range"); return new an__10(curNode.InnerText); }

		// Singular Getter

		internal an__10 GetSpecialty() { return GetSpecialtyAt(0); }

		// Remove methods

		internal void RemoveSpecialtyAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index); }

		/// <summary>
		/// RemoveSpecialty removes index 0 only. AddSpecialty and InsertSpecialtyAt below skip any
		/// value whose IsNull() is true, AddSpecialty then returning null instead of a node, while
		/// ReplaceSpecialtyAt writes newValue.ToString() with no such check; in every case the
		/// stored content is the value's ToString() text.
		/// </summary>
		internal void RemoveSpecialty() { RemoveSpecialtyAt(0); }

		// Add methods

		internal XmlNode AddSpecialty(an__10 newValue) { return (newValue.IsNull()) ? null : AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", newValue.ToString()); }

		// Insert methods

		internal void InsertSpecialtyAt(an__10 newValue, 
			int index) { if(!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString()); }

		// Replace methods

		internal void ReplaceSpecialtyAt(an__10 newValue, 
			int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString()); }

		/// <summary>
		/// Enumerable view over ClinicName children, yielding an__35 text values in the same way
		/// SpecialtyCollection yields an__10.
		/// </summary>
		internal class ClinicNameCollection : System.Collections.IEnumerable
		{
			private PrescriberRxFillType parent;
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal PrescriberRxFillType Parent { set { parent = value; } }
			internal PrescriberRxFillType.ClinicNameEnumerator GetEnumerator()
			{
				return new PrescriberRxFillType.ClinicNameEnumerator(parent);
			}
		}

		internal PrescriberRxFillType.ClinicNameCollection MyClinicNames = new PrescriberRxFillType.ClinicNameCollection();

		internal class ClinicNameEnumerator : System.Collections.IEnumerator
		{
			private readonly PrescriberRxFillType parent;
			private int nIndex;

			internal ClinicNameEnumerator(PrescriberRxFillType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Builds a new an__35 from the current DOM value at nIndex on every read.
			/// </summary>
			internal an__35 Current
			{
				get {
					return parent.GetClinicNameAt(nIndex);
				}
			}
			#region IEnumerator Members

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex ++ ;
				// Live count on every step, so the loop tracks additions and removals made while
				// enumerating.
				return (nIndex < parent.ClinicNameCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}

			#endregion
		}

		//
		// ClinicName access methods
		//

		// Count / Min / Max

		internal static int ClinicNameMinCount
		{
			get {
				return 0;
			}
		}

		internal static int ClinicNameMaxCount
		{
			get {
				// ClinicName bounds are 0 to 1, reported only.
				return 1;
			}
		}

		internal int ClinicNameCount
		{
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
			}
		}

		internal an__35 ClinicName
		{
			get {
				return GetClinicNameAt(0);
			}
		}

		// Getter methods

		internal static int GetClinicNameMinCount() { return 0; }

		internal static int GetClinicNameMaxCount() { return 1; }

		internal int GetClinicNameCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"); }

		internal bool HasClinicName() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"); }

		/// <summary>
		/// Only constructs an an__35; the ClinicName element is created when the value is added,
		/// inserted or used to replace a child.
		/// </summary>
		internal an__35 NewClinicName() { return new an__35(); }

		/// <summary>
		/// As with Specialty, the indexed getter uses GetDomNodeValue while the cursor reader uses
		/// InnerText.
		/// </summary>
		internal an__35 GetClinicNameAt(int index) { return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index))); }


		// Cursor moving
		internal XmlNode GetStartingClinicNameCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"); }

		internal XmlNode GetAdvancedClinicNameCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", curNode); }

		internal an__35 GetClinicNameValueAtCursor(XmlNode curNode) {if(curNode == null) throw new XmlException("Out of range"); return new an__35(curNode.InnerText); }

		// Singular Getter

		internal an__35 GetClinicName() { return GetClinicNameAt(0); }

		// Remove methods

		internal void RemoveClinicNameAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index); }

		/// <summary>
		/// RemoveClinicName clears index 0. The Add and Insert methods below skip values whose
		/// IsNull() is true, AddClinicName returning null; ReplaceClinicNameAt has no IsNull check
		/// and writes ToString() as it is.
		/// </summary>
		internal void RemoveClinicName() { RemoveClinicNameAt(0); }

		// Add methods

		internal XmlNode AddClinicName(an__35 newValue) { return (newValue.IsNull()) ? null : AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", newValue.ToString()); }

		// Insert methods

		internal void InsertClinicNameAt(an__35 newValue, 
			int index) { if(!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString()); }

		// Replace methods

		internal void ReplaceClinicNameAt(an__35 newValue, 
			int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString()); }

		/// <summary>
		/// Enumerable view over Name children, yielding MandatoryNameType wrappers.
		/// </summary>
		internal class NameCollection : System.Collections.IEnumerable
		{
			private PrescriberRxFillType parent;
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal PrescriberRxFillType Parent { set { parent = value; } }
			internal PrescriberRxFillType.NameEnumerator GetEnumerator()
			{
				return new PrescriberRxFillType.NameEnumerator(parent);
			}
		}

		internal PrescriberRxFillType.NameCollection MyNames = new PrescriberRxFillType.NameCollection();

		internal class NameEnumerator : System.Collections.IEnumerator
		{
			private readonly PrescriberRxFillType parent;
			private int nIndex;

			internal NameEnumerator(PrescriberRxFillType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// A new MandatoryNameType over the Name child at nIndex on each read.
			/// </summary>
			internal MandatoryNameType Current
			{
				get {
					return parent.GetNameAt(nIndex);
				}
			}
			#region IEnumerator Members

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex ++ ;
				// With the expected single Name, the loop runs exactly once: 0 < 1, then 1 < 1
				// stops it.
				return (nIndex < parent.NameCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}

			#endregion
		}

		//
		// Name access methods
		//

		// Count / Min / Max

		internal static int NameMinCount
		{
			get {
				// Name is a required child: minimum and maximum are both 1. Like the other bounds
				// they are constants and nothing in this class enforces them.
				return 1;
			}
		}

		internal static int NameMaxCount
		{
			get {
				return 1;
			}
		}

		internal int NameCount
		{
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Name");
			}
		}

		internal MandatoryNameType Name
		{
			get {
				// Index 0 is the only position the bounds allow, so this property and GetName are
				// the usual way to reach the Name.
				return GetNameAt(0);
			}
		}

		// Getter methods

		internal static int GetNameMinCount() { return 1; }

		internal static int GetNameMaxCount() { return 1; }

		internal int GetNameCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Name"); }

		internal bool HasName() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name"); }

		/// <summary>
		/// Creates a detached Name element in the owner document; it joins the tree only through
		/// AddName, InsertNameAt or ReplaceNameAt.
		/// </summary>
		internal MandatoryNameType NewName() { return new MandatoryNameType((XmlNode)(this.domNode.OwnerDocument.CreateElement("Name", "http://www.surescripts.com/messaging"))); }

		internal MandatoryNameType GetNameAt(int index) { return new MandatoryNameType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Name", index)); }


		// Cursor moving
		internal XmlNode GetStartingNameCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name"); }

		internal XmlNode GetAdvancedNameCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode); }

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor, as the other cursor readers do.
		/// </summary>
		internal MandatoryNameType GetNameValueAtCursor(XmlNode curNode) {if(curNode == null) throw new XmlException("Out of range"); return new MandatoryNameType(curNode); }

		// Singular Getter

		internal MandatoryNameType GetName() { return GetNameAt(0); }

		// Remove methods

		internal void RemoveNameAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Name", index); }

		/// <summary>
		/// After RemoveName the element holds no Name, below its minimum of 1; nothing here adds
		/// one back.
		/// </summary>
		internal void RemoveName() { RemoveNameAt(0); }

		// Add methods

		internal XmlNode AddName(MandatoryNameType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "Name", newValue); }


		// Insert methods

		internal void InsertNameAt(MandatoryNameType newValue, 
			int index) { InsertDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue); }

		// Replace methods

		internal void ReplaceNameAt(MandatoryNameType newValue, 
			int index) { ReplaceDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue); }

		/// <summary>
		/// Enumerable view over Address children, yielding AddressType wrappers.
		/// </summary>
		internal class AddressCollection : System.Collections.IEnumerable
		{
			private PrescriberRxFillType parent;
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal PrescriberRxFillType Parent { set { parent = value; } }
			internal PrescriberRxFillType.AddressEnumerator GetEnumerator()
			{
				return new PrescriberRxFillType.AddressEnumerator(parent);
			}
		}

		internal PrescriberRxFillType.AddressCollection MyAddresss = new PrescriberRxFillType.AddressCollection();

		internal class AddressEnumerator : System.Collections.IEnumerator
		{
			private readonly PrescriberRxFillType parent;
			private int nIndex;

			internal AddressEnumerator(PrescriberRxFillType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// A new AddressType over the child at nIndex on each read; -1 before the first
			/// MoveNext.
			/// </summary>
			internal AddressType Current
			{
				get {
					return parent.GetAddressAt(nIndex);
				}
			}
			#region IEnumerator Members

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex ++ ;
				// Live Address count on each step.
				return (nIndex < parent.AddressCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}

			#endregion
		}

		//
		// Address access methods
		//

		// Count / Min / Max

		internal static int AddressMinCount
		{
			get {
				// Address bounds are 0 to 1, reported only.
				return 0;
			}
		}

		internal static int AddressMaxCount
		{
			get {
				return 1;
			}
		}

		internal int AddressCount
		{
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Address");
			}
		}

		internal AddressType Address
		{
			get {
				// Address may be absent (minimum 0), so check HasAddress before relying on index
				// 0.
				return GetAddressAt(0);
			}
		}

		// Getter methods

		internal static int GetAddressMinCount() { return 0; }

		internal static int GetAddressMaxCount() { return 1; }

		internal int GetAddressCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); }

		internal bool HasAddress() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); }

		/// <summary>
		/// Creates a detached Address element in the owner document; it joins the tree only through
		/// AddAddress, InsertAddressAt or ReplaceAddressAt.
		/// </summary>
		internal AddressType NewAddress() { return new AddressType((XmlNode)(this.domNode.OwnerDocument.CreateElement("Address", "http://www.surescripts.com/messaging"))); }

		internal AddressType GetAddressAt(int index) { return new AddressType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Address", index)); }


		// Cursor moving
		internal XmlNode GetStartingAddressCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); }

		internal XmlNode GetAdvancedAddressCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode); }

		/// <summary>
		/// Null cursor throws XmlException "Out of range".
		/// </summary>
		internal AddressType GetAddressValueAtCursor(XmlNode curNode) {if(curNode == null) throw new XmlException("Out of range"); return new AddressType(curNode); }

		// Singular Getter

		internal AddressType GetAddress() { return GetAddressAt(0); }

		// Remove methods

		internal void RemoveAddressAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Address", index); }

		/// <summary>
		/// Removes the first Address only.
		/// </summary>
		internal void RemoveAddress() { RemoveAddressAt(0); }

		// Add methods

		internal XmlNode AddAddress(AddressType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "Address", newValue); }


		// Insert methods

		internal void InsertAddressAt(AddressType newValue, 
			int index) { InsertDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue); }

		// Replace methods

		internal void ReplaceAddressAt(AddressType newValue, 
			int index) { ReplaceDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue); }

		/// <summary>
		/// Enumerable view over PrescriberAgent children, yielding NameType wrappers.
		/// </summary>
		internal class PrescriberAgentCollection : System.Collections.IEnumerable
		{
			private PrescriberRxFillType parent;
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal PrescriberRxFillType Parent { set { parent = value; } }
			internal PrescriberRxFillType.PrescriberAgentEnumerator GetEnumerator()
			{
				return new PrescriberRxFillType.PrescriberAgentEnumerator(parent);
			}
		}

		internal PrescriberRxFillType.PrescriberAgentCollection MyPrescriberAgents = new PrescriberRxFillType.PrescriberAgentCollection();

		internal class PrescriberAgentEnumerator : System.Collections.IEnumerator
		{
			private readonly PrescriberRxFillType parent;
			private int nIndex;

			internal PrescriberAgentEnumerator(PrescriberRxFillType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// A new NameType over the PrescriberAgent child at nIndex on each read.
			/// </summary>
			internal NameType Current
			{
				get {
					return parent.GetPrescriberAgentAt(nIndex);
				}
			}
			#region IEnumerator Members

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex ++ ;
				// Live PrescriberAgent count on each step.
				return (nIndex < parent.PrescriberAgentCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}

			#endregion
		}

		//
		// PrescriberAgent access methods
		//

		// Count / Min / Max

		internal static int PrescriberAgentMinCount
		{
			get {
				// PrescriberAgent bounds are 0 to 1, reported only.
				return 0;
			}
		}

		internal static int PrescriberAgentMaxCount
		{
			get {
				return 1;
			}
		}

		internal int PrescriberAgentCount
		{
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent");
			}
		}

		internal NameType PrescriberAgent
		{
			get {
				return GetPrescriberAgentAt(0);
			}
		}

		// Getter methods

		internal static int GetPrescriberAgentMinCount() { return 0; }

		internal static int GetPrescriberAgentMaxCount() { return 1; }

		internal int GetPrescriberAgentCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent"); }

		internal bool HasPrescriberAgent() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent"); }

		/// <summary>
		/// The new element is named PrescriberAgent but wrapped as NameType, so the name-type
		/// accessors apply to it; it stays detached until added, inserted or used as a replacement.
		/// </summary>
		internal NameType NewPrescriberAgent() { return new NameType((XmlNode)(this.domNode.OwnerDocument.CreateElement("PrescriberAgent", "http://www.surescripts.com/messaging"))); }

		internal NameType GetPrescriberAgentAt(int index) { return new NameType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", index)); }


		// Cursor moving
		internal XmlNode GetStartingPrescriberAgentCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent"); }

		internal XmlNode GetAdvancedPrescriberAgentCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", curNode); }

		/// <summary>
		/// Null cursor throws XmlException "Out of range".
		/// </summary>
		internal NameType GetPrescriberAgentValueAtCursor(XmlNode curNode) {if(curNode == null) throw new XmlException("Out of range"); return new NameType(curNode); }

		// Singular Getter

		internal NameType GetPrescriberAgent() { return GetPrescriberAgentAt(0); }

		// Remove methods

		internal void RemovePrescriberAgentAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", index); }

		/// <summary>
		/// Removes the first PrescriberAgent only.
		/// </summary>
		internal void RemovePrescriberAgent() { RemovePrescriberAgentAt(0); }

		// Add methods

		internal XmlNode AddPrescriberAgent(NameType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "PrescriberAgent", newValue); }


		// Insert methods

		internal void InsertPrescriberAgentAt(NameType newValue, 
			int index) { InsertDomElementAt("http://www.surescripts.com/messaging", "PrescriberAgent", index, newValue); }

		// Replace methods

		internal void ReplacePrescriberAgentAt(NameType newValue, 
			int index) { ReplaceDomElementAt("http://www.surescripts.com/messaging", "PrescriberAgent", index, newValue); }

		/// <summary>
		/// Enumerable view over CommunicationNumbers children, yielding CommunicationNumbersType
		/// wrappers.
		/// </summary>
		internal class CommunicationNumbersCollection : System.Collections.IEnumerable
		{
			private PrescriberRxFillType parent;
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal PrescriberRxFillType Parent { set { parent = value; } }
			internal PrescriberRxFillType.CommunicationNumbersEnumerator GetEnumerator()
			{
				return new PrescriberRxFillType.CommunicationNumbersEnumerator(parent);
			}
		}

		/// <summary>
		/// The field name keeps its doubled trailing s; SetCollectionParents refers to it by this
		/// name.
		/// </summary>
		internal PrescriberRxFillType.CommunicationNumbersCollection MyCommunicationNumberss = new PrescriberRxFillType.CommunicationNumbersCollection();

		internal class CommunicationNumbersEnumerator : System.Collections.IEnumerator
		{
			private readonly PrescriberRxFillType parent;
			private int nIndex;

			internal CommunicationNumbersEnumerator(PrescriberRxFillType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// A new CommunicationNumbersType over the child at nIndex on each read.
			/// </summary>
			internal CommunicationNumbersType Current
			{
				get {
					return parent.GetCommunicationNumbersAt(nIndex);
				}
			}
			#region IEnumerator Members

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex ++ ;
				// Live CommunicationNumbers count on each step.
				return (nIndex < parent.CommunicationNumbersCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return Current; }
			}

			#endregion
		}

		//
		// CommunicationNumbers access methods
		//

		// Count / Min / Max

		internal static int CommunicationNumbersMinCount
		{
			get {
				// CommunicationNumbers is required: minimum and maximum are both 1, reported only,
				// as with Name.
				return 1;
			}
		}

		internal static int CommunicationNumbersMaxCount
		{
			get {
				return 1;
			}
		}

		internal int CommunicationNumbersCount
		{
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
			}
		}

		internal CommunicationNumbersType CommunicationNumbers
		{
			get {
				// Index 0 is the only position the bounds allow, so this property and
				// GetCommunicationNumbers reach the single required child.
				return GetCommunicationNumbersAt(0);
			}
		}

		// Getter methods

		internal static int GetCommunicationNumbersMinCount() { return 1; }

		internal static int GetCommunicationNumbersMaxCount() { return 1; }

		internal int GetCommunicationNumbersCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); }

		internal bool HasCommunicationNumbers() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); }

		/// <summary>
		/// Creates a detached CommunicationNumbers element in the owner document; it joins the tree
		/// only through the Add, Insert or Replace methods below.
		/// </summary>
		internal CommunicationNumbersType NewCommunicationNumbers() { return new CommunicationNumbersType((XmlNode)(this.domNode.OwnerDocument.CreateElement("CommunicationNumbers", "http://www.surescripts.com/messaging"))); }

		internal CommunicationNumbersType GetCommunicationNumbersAt(int index) { return new CommunicationNumbersType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index)); }


		// Cursor moving
		internal XmlNode GetStartingCommunicationNumbersCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); }

		internal XmlNode GetAdvancedCommunicationNumbersCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode); }

		/// <summary>
		/// Null cursor throws XmlException "Out of range".
		/// </summary>
		internal CommunicationNumbersType GetCommunicationNumbersValueAtCursor(XmlNode curNode) {if(curNode == null) throw new XmlException("Out of range"); return new CommunicationNumbersType(curNode); }

		// Singular Getter

		internal CommunicationNumbersType GetCommunicationNumbers() { return GetCommunicationNumbersAt(0); }

		// Remove methods

		internal void RemoveCommunicationNumbersAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index); }

		/// <summary>
		/// Removing index 0 leaves the element below its minimum of 1 unless another
		/// CommunicationNumbers is added afterwards.
		/// </summary>
		internal void RemoveCommunicationNumbers() { RemoveCommunicationNumbersAt(0); }

		// Add methods

		internal XmlNode AddCommunicationNumbers(CommunicationNumbersType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "CommunicationNumbers", newValue); }


		// Insert methods

		internal void InsertCommunicationNumbersAt(CommunicationNumbersType newValue, 
			int index) { InsertDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue); }

		// Replace methods

		internal void ReplaceCommunicationNumbersAt(CommunicationNumbersType newValue, 
			int index) { ReplaceDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue); }
	} // End of class PrescriberRxFillType
}

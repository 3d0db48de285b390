/*
 * Wraps one XML element and gives typed read, write and enumeration access to its seven kinds of
 * child elements, all matched in one fixed messaging namespace. No child data is cached: every
 * count, getter, enumerator step and removal goes back to the live DOM through the inherited Node
 * helpers, so each returned value reflects the tree at call time. Each constructor wires the seven
 * collection fields back to this instance before any enumeration can run. AdjustPrefix walks the
 * same seven kinds and hands complex children to their own wrappers so their descendants are
 * processed too.
 */
#pragma warning disable

using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
	/// <summary>
	/// Identification, Name, Address, PrescriberAgent and CommunicationNumbers are returned as
	/// wrapper objects built on the child element. Specialty and ClinicName are returned as an__10
	/// and an__35 values built from a string. Those values hold only the text read at that moment,
	/// so later DOM changes do not affect them, and their text reaches the DOM only through the
	/// Add, Insert or Replace calls.
	/// </summary>
	internal class PrescriberType : Node {

		/// <summary>
		/// Every constructor calls SetCollectionParents in its body. The collection fields already
		/// exist at that point because C# runs instance field initializers before the base
		/// constructor, so the parent assignments never hit a null field.
		/// </summary>
		internal PrescriberType(XmlDocument doc) : base(doc) {SetCollectionParents();}
		internal PrescriberType(XmlNode node) : base(node) {SetCollectionParents();}
		internal PrescriberType(Node node) : base(node) {SetCollectionParents();}
		/// <summary>
		/// Forwards the document, namespace URI, prefix and name to the base constructor, then
		/// wires the collections the same way as the other three forms.
		/// </summary>
		internal PrescriberType(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name) {SetCollectionParents();}

		/// <summary>
		/// Processes each child of the seven listed kinds, one kind after another in a fixed order.
		/// Each child first goes through InternalAdjustPrefix with true. For kinds that have their
		/// own wrapper type, a temporary wrapper's AdjustPrefix then continues into that child's
		/// descendants. Children with any other name or namespace are not visited.
		/// </summary>
		internal override void AdjustPrefix() {

			// Cursor loop: it starts at the first matching child and steps to the next child with
			// the same namespace and name. It ends when the helper returns null, so with no
			// Identification child the body never runs.
			for (System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode)) {
				InternalAdjustPrefix(curNode, true);
				// The wrapper is used only for the recursive call and is dropped afterwards.
				MandatoryProviderIDType tmpType = new MandatoryProviderIDType(curNode);
				tmpType.AdjustPrefix();
			}

			// Specialty and ClinicName carry plain text, so only the element itself is processed
			// and no wrapper is built.
			for (System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}

			for (System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}

			for (System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode)) {
				InternalAdjustPrefix(curNode, true);
				MandatoryNameType tmpType = new MandatoryNameType(curNode);
				tmpType.AdjustPrefix();
			}

			for (System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode)) {
				InternalAdjustPrefix(curNode, true);
				AddressType tmpType = new AddressType(curNode);
				tmpType.AdjustPrefix();
			}

			for (System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", curNode)) {
				InternalAdjustPrefix(curNode, true);
				// PrescriberAgent children are wrapped as NameType, matching the agent accessors
				// below, while Name children use MandatoryNameType.
				NameType tmpType = new NameType(curNode);
				tmpType.AdjustPrefix();
			}

			for (System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode)) {
				InternalAdjustPrefix(curNode, true);
				CommunicationNumbersType tmpType = new CommunicationNumbersType(curNode);
				tmpType.AdjustPrefix();
			}
		}

		/// <summary>
		/// Marks this element with an xsi:type attribute in the XML Schema instance namespace whose
		/// value is the literal PrescriberType.
		/// </summary>
		internal void SetXsiType() {
			// The cast throws InvalidCastException when domNode is not an XmlElement.
			XmlElement el = (XmlElement) domNode;
			// This overload takes local name, namespace URI and value, and the DOM picks the
			// prefix. Calling it again overwrites the same attribute instead of adding a second
			// one.
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "PrescriberType");
		}

		/// <summary>
		/// Gives each collection a reference back to this instance. Without it, GetEnumerator would
		/// hand a null parent to the enumerator, and the first MoveNext would throw
		/// NullReferenceException while reading the count.
		/// </summary>
		private void SetCollectionParents() {
			this.MyIdentifications.Parent = this;
			this.MySpecialtys.Parent = this;
			this.MyClinicNames.Parent = this;
			this.MyNames.Parent = this;
			this.MyAddresss.Parent = this;
			this.MyPrescriberAgents.Parent = this;
			this.MyCommunicationNumberss.Parent = this;
		}
		/// <summary>
		/// A view with no storage of its own: it remembers only the owning PrescriberType. It
		/// creates a fresh enumerator on every GetEnumerator call, so two foreach loops over it
		/// never share a position.
		/// </summary>
		internal class IdentificationCollection : IEnumerable {
			IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
			/// <summary>
			/// The typed GetEnumerator lets foreach yield MandatoryProviderIDType directly; the
			/// explicit IEnumerable version just forwards to it.
			/// </summary>
			internal IdentificationEnumerator GetEnumerator() {return new IdentificationEnumerator(parent);}

			private PrescriberType parent;
			/// <summary>
			/// Write-only, and assigned only by SetCollectionParents.
			/// </summary>
			internal PrescriberType Parent {set {parent = value;}}
		}
		/// <summary>
		/// Index-based enumerator over the parent's Identification children.
		/// </summary>
		internal class IdentificationEnumerator : IEnumerator {

			private readonly PrescriberType parent;
			/// <summary>
			/// Position among the matching children; -1 means before the first one.
			/// </summary>
			private int nIndex;

			internal IdentificationEnumerator(PrescriberType par) {
				parent = par;
				nIndex = -1;
			}
			
			/// <summary>
			/// Builds a new wrapper by index on each read, so reading Current twice gives two
			/// wrapper objects over the same child. Before the first MoveNext the index of -1 is
			/// passed through unchanged.
			/// </summary>
			internal MandatoryProviderIDType Current {get {return(parent.GetIdentificationAt(nIndex));}}
			
			public void Reset() {nIndex = -1;}
			
			/// <summary>
			/// The count is re-read from the DOM on every step rather than captured at the start.
			/// With one Identification child, the first call moves to 0 and returns true because 0
			/// &lt; 1, and the second moves to 1 and returns false. Removing children during the
			/// loop shortens the run.
			/// </summary>
			public bool MoveNext() {
				nIndex ++;
				return(nIndex < parent.IdentificationCount);
			}

			object IEnumerator.Current {get {return(Current);}}
		}
		/// <summary>
		/// Same pattern as the Identification pair, but Current yields an__10 values built from
		/// element text rather than node wrappers.
		/// </summary>
		internal class SpecialtyCollection : IEnumerable {
			IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
			internal SpecialtyEnumerator GetEnumerator() {return new SpecialtyEnumerator(parent);}

			private PrescriberType parent;
			internal PrescriberType Parent {set {parent = value;}}
		}
		internal class SpecialtyEnumerator : IEnumerator {

			private readonly PrescriberType parent;
			private int nIndex;

			internal SpecialtyEnumerator(PrescriberType par) {
				parent = par;
				nIndex = -1;
			}
			
			/// <summary>
			/// Each read goes through GetSpecialtyAt, so the text is fetched from the DOM again
			/// every time.
			/// </summary>
			internal an__10 Current {get {return(parent.GetSpecialtyAt(nIndex));}}
			
			public void Reset() {nIndex = -1;}
			
			public bool MoveNext() {
				nIndex ++;
				return(nIndex < parent.SpecialtyCount);
			}

			object IEnumerator.Current {get {return(Current);}}
		}
		/// <summary>
		/// Same collection and enumerator pattern for ClinicName, yielding an__35 text values.
		/// </summary>
		internal class ClinicNameCollection : IEnumerable {
			IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
			internal ClinicNameEnumerator GetEnumerator() {return new ClinicNameEnumerator(parent);}

			private PrescriberType parent;
			internal PrescriberType Parent {set {parent = value;}}
		}
		internal class ClinicNameEnumerator : IEnumerator {

			private readonly PrescriberType parent;
			private int nIndex;

			internal ClinicNameEnumerator(PrescriberType par) {
				parent = par;
				nIndex = -1;
			}
			
			internal an__35 Current {get {return(parent.GetClinicNameAt(nIndex));}}
			
			public void Reset() {nIndex = -1;}
			
			public bool MoveNext() {
				nIndex ++;
				return(nIndex < parent.ClinicNameCount);
			}

			object IEnumerator.Current {get {return(Current);}}
		}
		/// <summary>
		/// Same pattern for Name, yielding MandatoryNameType wrappers.
		/// </summary>
		internal class NameCollection : IEnumerable {
			IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
			internal NameEnumerator GetEnumerator() {return new NameEnumerator(parent);}

			private PrescriberType parent;
			internal PrescriberType Parent {set {parent = value;}}
		}
		internal class NameEnumerator : IEnumerator {

			private readonly PrescriberType parent;
			private int nIndex;

			internal NameEnumerator(PrescriberType par) {
				parent = par;
				nIndex = -1;
			}
			
			internal MandatoryNameType Current {get {return(parent.GetNameAt(nIndex));}}
			
			public void Reset() {nIndex = -1;}
			
			public bool MoveNext() {
				nIndex ++;
				return(nIndex < parent.NameCount);
			}

			object IEnumerator.Current {get {return(Current);}}
		}
		/// <summary>
		/// Same pattern for Address, yielding AddressType wrappers.
		/// </summary>
		internal class AddressCollection : IEnumerable {
			IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
			internal AddressEnumerator GetEnumerator() {return new AddressEnumerator(parent);}

			private PrescriberType parent;
			internal PrescriberType Parent {set {parent = value;}}
		}
		internal class AddressEnumerator : IEnumerator {

			private readonly PrescriberType parent;
			private int nIndex;

			internal AddressEnumerator(PrescriberType par) {
				parent = par;
				nIndex = -1;
			}
			
			internal AddressType Current {get {return(parent.GetAddressAt(nIndex));}}
			
			public void Reset() {nIndex = -1;}
			
			public bool MoveNext() {
				nIndex ++;
				return(nIndex < parent.AddressCount);
			}

			object IEnumerator.Current {get {return(Current);}}
		}
		/// <summary>
		/// Same pattern for PrescriberAgent, yielding NameType wrappers.
		/// </summary>
		internal class PrescriberAgentCollection : IEnumerable {
			IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
			internal PrescriberAgentEnumerator GetEnumerator() {return new PrescriberAgentEnumerator(parent);}

			private PrescriberType parent;
			internal PrescriberType Parent {set {parent = value;}}
		}
		internal class PrescriberAgentEnumerator : IEnumerator {

			private readonly PrescriberType parent;
			private int nIndex;

			internal PrescriberAgentEnumerator(PrescriberType par) {
				parent = par;
				nIndex = -1;
			}
			
			internal NameType Current {get {return(parent.GetPrescriberAgentAt(nIndex));}}
			
			public void Reset() {nIndex = -1;}
			
			public bool MoveNext() {
				nIndex ++;
				return(nIndex < parent.PrescriberAgentCount);
			}

			object IEnumerator.Current {get {return(Current);}}
		}
		/// <summary>
		/// Same pattern for CommunicationNumbers, yielding CommunicationNumbersType wrappers.
		/// </summary>
		internal class CommunicationNumbersCollection : IEnumerable {
			IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
			internal CommunicationNumbersEnumerator GetEnumerator() {return new CommunicationNumbersEnumerator(parent);}

			private PrescriberType parent;
			internal PrescriberType Parent {set {parent = value;}}
		}
		internal class CommunicationNumbersEnumerator : IEnumerator {

			private readonly PrescriberType parent;
			private int nIndex;

			internal CommunicationNumbersEnumerator(PrescriberType par) {
				parent = par;
				nIndex = -1;
			}
			
			internal CommunicationNumbersType Current {get {return(parent.GetCommunicationNumbersAt(nIndex));}}
			
			public void Reset() {nIndex = -1;}
			
			public bool MoveNext() {
				nIndex ++;
				return(nIndex < parent.CommunicationNumbersCount);
			}

			object IEnumerator.Current {get {return(Current);}}
		}
		/// <summary>
		/// Created by field initializers, so they exist before any constructor body runs; each
		/// constructor then points them at this instance.
		/// </summary>
		internal IdentificationCollection MyIdentifications = new IdentificationCollection();
		internal SpecialtyCollection MySpecialtys = new SpecialtyCollection();
		internal ClinicNameCollection MyClinicNames = new ClinicNameCollection();
		internal NameCollection MyNames = new NameCollection();
		internal AddressCollection MyAddresss = new AddressCollection();
		internal PrescriberAgentCollection MyPrescriberAgents = new PrescriberAgentCollection();
		internal CommunicationNumbersCollection MyCommunicationNumberss = new CommunicationNumbersCollection();
		/// <summary>
		/// Static cardinality bounds for Identification: exactly one. Nothing in this class reads
		/// them, so a caller that must respect them has to compare against IdentificationCount
		/// itself.
		/// </summary>
		internal static int IdentificationMinCount {get {return(1);}} 
		internal static int IdentificationMaxCount {get {return(1);}} 
		/// <summary>
		/// Counts the matching child elements in the DOM on each access. The property and
		/// GetIdentificationCount return the same number.
		/// </summary>
		internal int IdentificationCount {get {return(DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"));}}
		/// <summary>
		/// Shorthand for index 0, the same as GetIdentification.
		/// </summary>
		internal MandatoryProviderIDType Identification {get {return(GetIdentificationAt(0));}}
		internal static int GetIdentificationMinCount() {return(1);}
		internal static int GetIdentificationMaxCount() {return(1);}
		internal int GetIdentificationCount() {return(DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"));}
		internal bool HasIdentification() {return(HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"));}
		/// <summary>
		/// Creates an Identification element with the messaging namespace in this element's owner
		/// document, but does not attach it. The caller fills the returned wrapper and passes it to
		/// AddIdentification, InsertIdentificationAt or ReplaceIdentificationAt. Using
		/// OwnerDocument keeps the new node in the same document as this element.
		/// </summary>
		internal MandatoryProviderIDType NewIdentification() {return(new MandatoryProviderIDType(domNode.OwnerDocument.CreateElement("Identification", "http://www.surescripts.com/messaging")));}
		/// <summary>
		/// The index goes to GetDomChildAt with the same element type, namespace and name that
		/// DomChildCount uses. That is why the enumerator can pair index &lt; IdentificationCount
		/// with this call.
		/// </summary>
		internal MandatoryProviderIDType GetIdentificationAt(int index) {return(new MandatoryProviderIDType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index)));}
		/// <summary>
		/// Cursor alternative to indexed access. Start here, read each element with
		/// GetIdentificationValueAtCursor, and advance with GetAdvancedIdentificationCursor until
		/// it returns null, as AdjustPrefix does.
		/// </summary>
		internal XmlNode GetStartingIdentificationCursor() {return(GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"));}
		internal XmlNode GetAdvancedIdentificationCursor(XmlNode curNode) {return(GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode));}
		/// <summary>
		/// A null cursor marks the end of a cursor walk. It raises XmlException with the message
		/// Out of range instead of being wrapped.
		/// </summary>
		internal MandatoryProviderIDType GetIdentificationValueAtCursor(XmlNode curNode) {if (curNode == null) {throw new XmlException("Out of range");} return(new MandatoryProviderIDType(curNode));}
		internal MandatoryProviderIDType GetIdentification() {return GetIdentificationAt(0);}
		/// <summary>
		/// Removes by position among Identification children; RemoveIdentification is the index 0
		/// case.
		/// </summary>
		internal void RemoveIdentificationAt(int index) {RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index);}
		internal void RemoveIdentification() {RemoveIdentificationAt(0);}
		/// <summary>
		/// Hands the wrapper to AppendDomElement with the element's namespace and name and returns
		/// the node that call reports. Insert and Replace below use the same namespace and name
		/// plus a position.
		/// </summary>
		internal XmlNode AddIdentification(MandatoryProviderIDType newValue) {return(AppendDomElement("http://www.surescripts.com/messaging", "Identification", newValue));}
		internal void InsertIdentificationAt(MandatoryProviderIDType newValue, int index) {InsertDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);}
		internal void ReplaceIdentificationAt(MandatoryProviderIDType newValue, int index) {ReplaceDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);}
		/// <summary>
		/// Specialty is optional: zero or one.
		/// </summary>
		internal static int SpecialtyMinCount {get {return(0);}} 
		internal static int SpecialtyMaxCount {get {return(1);}} 
		internal int SpecialtyCount {get {return(DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"));}}
		/// <summary>
		/// Reads the first Specialty child through GetSpecialtyAt, so every access touches the DOM.
		/// </summary>
		internal an__10 Specialty {get {return(GetSpecialtyAt(0));}}
		internal static int GetSpecialtyMinCount() {return(0);}
		internal static int GetSpecialtyMaxCount() {return(1);}
		internal int GetSpecialtyCount() {return(DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"));}
		internal bool HasSpecialty() {return(HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"));}
		/// <summary>
		/// Unlike the element kinds, this returns a standalone an__10 from its parameterless
		/// constructor. No DOM node exists until AddSpecialty or InsertSpecialtyAt writes its text.
		/// </summary>
		internal an__10 NewSpecialty() {return(new an__10());}
		/// <summary>
		/// Reads the child's value through GetDomNodeValue and copies it into a new an__10. The
		/// cursor variant reads the node's InnerText instead.
		/// </summary>
		internal an__10 GetSpecialtyAt(int index) {return(new an__10(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index))));}
		internal XmlNode GetStartingSpecialtyCursor() {return(GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"));}
		internal XmlNode GetAdvancedSpecialtyCursor(XmlNode curNode) {return(GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode));}
		/// <summary>
		/// InnerText concatenates all descendant text of the element.
		/// </summary>
		internal an__10 GetSpecialtyValueAtCursor(XmlNode curNode) {if (curNode == null) {throw new XmlException("Out of range");} return(new an__10(curNode.InnerText));}
		internal an__10 GetSpecialty() {return GetSpecialtyAt(0);}
		internal void RemoveSpecialtyAt(int index) {RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index);}
		internal void RemoveSpecialty() {RemoveSpecialtyAt(0);}
		/// <summary>
		/// Writes newValue.ToString() as a new Specialty text element. When newValue reports
		/// IsNull, nothing is appended and null is returned, so callers must handle a null result.
		/// </summary>
		internal XmlNode AddSpecialty(an__10 newValue) {if (!newValue.IsNull()) {return(AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", newValue.ToString()));} return(null);}
		/// <summary>
		/// Same IsNull guard as AddSpecialty, but a null value is dropped with no signal because
		/// the method returns void.
		/// </summary>
		internal void InsertSpecialtyAt(an__10 newValue, int index) {if (!newValue.IsNull()) {InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());} }
		/// <summary>
		/// Has no IsNull guard: the value's ToString() text is written to the child at index in
		/// every case.
		/// </summary>
		internal void ReplaceSpecialtyAt(an__10 newValue, int index) {ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());}
		/// <summary>
		/// ClinicName follows the same optional text pattern as Specialty, with an__35 as its value
		/// type.
		/// </summary>
		internal static int ClinicNameMinCount {get {return(0);}} 
		internal static int ClinicNameMaxCount {get {return(1);}} 
		internal int ClinicNameCount {get {return(DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"));}}
		internal an__35 ClinicName {get {return(GetClinicNameAt(0));}}
		internal static int GetClinicNameMinCount() {return(0);}
		internal static int GetClinicNameMaxCount() {return(1);}
		internal int GetClinicNameCount() {return(DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"));}
		internal bool HasClinicName() {return(HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"));}
		internal an__35 NewClinicName() {return(new an__35());}
		/// <summary>
		/// Reads with GetDomNodeValue, while GetClinicNameValueAtCursor below reads InnerText.
		/// </summary>
		internal an__35 GetClinicNameAt(int index) {return(new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index))));}
		internal XmlNode GetStartingClinicNameCursor() {return(GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"));}
		internal XmlNode GetAdvancedClinicNameCursor(XmlNode curNode) {return(GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", curNode));}
		internal an__35 GetClinicNameValueAtCursor(XmlNode curNode) {if (curNode == null) {throw new XmlException("Out of range");} return(new an__35(curNode.InnerText));}
		internal an__35 GetClinicName() {return GetClinicNameAt(0);}
		internal void RemoveClinicNameAt(int index) {RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index);}
		internal void RemoveClinicName() {RemoveClinicNameAt(0);}
		/// <summary>
		/// A value whose IsNull is true produces no element and a null return.
		/// </summary>
		internal XmlNode AddClinicName(an__35 newValue) {if (!newValue.IsNull()) {return(AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", newValue.ToString()));} return(null);}
		internal void InsertClinicNameAt(an__35 newValue, int index) {if (!newValue.IsNull()) {InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString());} }
		/// <summary>
		/// Writes without an IsNull check, unlike the Add and Insert methods.
		/// </summary>
		internal void ReplaceClinicNameAt(an__35 newValue, int index) {ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString());}
		/// <summary>
		/// Name is required: the minimum and maximum are both 1, as for Identification.
		/// </summary>
		internal static int NameMinCount {get {return(1);}} 
		internal static int NameMaxCount {get {return(1);}} 
		internal int NameCount {get {return(DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Name"));}}
		internal MandatoryNameType Name {get {return(GetNameAt(0));}}
		internal static int GetNameMinCount() {return(1);}
		internal static int GetNameMaxCount() {return(1);}
		internal int GetNameCount() {return(DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Name"));}
		internal bool HasName() {return(HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name"));}
		/// <summary>
		/// Returns a detached Name element in this element's document. It becomes part of the tree
		/// only when passed to AddName, InsertNameAt or ReplaceNameAt.
		/// </summary>
		internal MandatoryNameType NewName() {return(new MandatoryNameType(domNode.OwnerDocument.CreateElement("Name", "http://www.surescripts.com/messaging")));}
		internal MandatoryNameType GetNameAt(int index) {return(new MandatoryNameType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Name", index)));}
		internal XmlNode GetStartingNameCursor() {return(GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name"));}
		internal XmlNode GetAdvancedNameCursor(XmlNode curNode) {return(GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode));}
		internal MandatoryNameType GetNameValueAtCursor(XmlNode curNode) {if (curNode == null) {throw new XmlException("Out of range");} return(new MandatoryNameType(curNode));}
		internal MandatoryNameType GetName() {return GetNameAt(0);}
		internal void RemoveNameAt(int index) {RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Name", index);}
		internal void RemoveName() {RemoveNameAt(0);}
		/// <summary>
		/// Same element-append path as AddIdentification, using the element name Name.
		/// </summary>
		internal XmlNode AddName(MandatoryNameType newValue) {return(AppendDomElement("http://www.surescripts.com/messaging", "Name", newValue));}
		internal void InsertNameAt(MandatoryNameType newValue, int index) {InsertDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue);}
		internal void ReplaceNameAt(MandatoryNameType newValue, int index) {ReplaceDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue);}
		/// <summary>
		/// Address is optional: zero or one.
		/// </summary>
		internal static int AddressMinCount {get {return(0);}} 
		internal static int AddressMaxCount {get {return(1);}} 
		internal int AddressCount {get {return(DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Address"));}}
		internal AddressType Address {get {return(GetAddressAt(0));}}
		internal static int GetAddressMinCount() {return(0);}
		internal static int GetAddressMaxCount() {return(1);}
		internal int GetAddressCount() {return(DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Address"));}
		internal bool HasAddress() {return(HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address"));}
		/// <summary>
		/// Same detached-element pattern as NewName, for Address.
		/// </summary>
		internal AddressType NewAddress() {return(new AddressType(domNode.OwnerDocument.CreateElement("Address", "http://www.surescripts.com/messaging")));}
		internal AddressType GetAddressAt(int index) {return(new AddressType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Address", index)));}
		internal XmlNode GetStartingAddressCursor() {return(GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address"));}
		internal XmlNode GetAdvancedAddressCursor(XmlNode curNode) {return(GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode));}
		internal AddressType GetAddressValueAtCursor(XmlNode curNode) {if (curNode == null) {throw new XmlException("Out of range");} return(new AddressType(curNode));}
		internal AddressType GetAddress() {return GetAddressAt(0);}
		internal void RemoveAddressAt(int index) {RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Address", index);}
		internal void RemoveAddress() {RemoveAddressAt(0);}
		internal XmlNode AddAddress(AddressType newValue) {return(AppendDomElement("http://www.surescripts.com/messaging", "Address", newValue));}
		internal void InsertAddressAt(AddressType newValue, int index) {InsertDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);}
		internal void ReplaceAddressAt(AddressType newValue, int index) {ReplaceDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);}
		/// <summary>
		/// PrescriberAgent is optional and uses NameType rather than the MandatoryNameType used by
		/// Name.
		/// </summary>
		internal static int PrescriberAgentMinCount {get {return(0);}} 
		internal static int PrescriberAgentMaxCount {get {return(1);}} 
		internal int PrescriberAgentCount {get {return(DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent"));}}
		internal NameType PrescriberAgent {get {return(GetPrescriberAgentAt(0));}}
		internal static int GetPrescriberAgentMinCount() {return(0);}
		internal static int GetPrescriberAgentMaxCount() {return(1);}
		internal int GetPrescriberAgentCount() {return(DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent"));}
		internal bool HasPrescriberAgent() {return(HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent"));}
		/// <summary>
		/// The new element is named PrescriberAgent, not Name, even though it is wrapped as
		/// NameType. The element name, not the wrapper type, decides which accessors find it.
		/// </summary>
		internal NameType NewPrescriberAgent() {return(new NameType(domNode.OwnerDocument.CreateElement("PrescriberAgent", "http://www.surescripts.com/messaging")));}
		internal NameType GetPrescriberAgentAt(int index) {return(new NameType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", index)));}
		internal XmlNode GetStartingPrescriberAgentCursor() {return(GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent"));}
		internal XmlNode GetAdvancedPrescriberAgentCursor(XmlNode curNode) {return(GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", curNode));}
		internal NameType GetPrescriberAgentValueAtCursor(XmlNode curNode) {if (curNode == null) {throw new XmlException("Out of range");} return(new NameType(curNode));}
		internal NameType GetPrescriberAgent() {return GetPrescriberAgentAt(0);}
		internal void RemovePrescriberAgentAt(int index) {RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", index);}
		internal void RemovePrescriberAgent() {RemovePrescriberAgentAt(0);}
		internal XmlNode AddPrescriberAgent(NameType newValue) {return(AppendDomElement("http://www.surescripts.com/messaging", "PrescriberAgent", newValue));}
		internal void InsertPrescriberAgentAt(NameType newValue, int index) {InsertDomElementAt("http://www.surescripts.com/messaging", "PrescriberAgent", index, newValue);}
		internal void ReplacePrescriberAgentAt(NameType newValue, int index) {ReplaceDomElementAt("http://www.surescripts.com/messaging", "PrescriberAgent", index, newValue);}
		/// <summary>
		/// CommunicationNumbers is optional: zero or one.
		/// </summary>
		internal static int CommunicationNumbersMinCount {get {return(0);}} 
		internal static int CommunicationNumbersMaxCount {get {return(1);}} 
		internal int CommunicationNumbersCount {get {return(DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"));}}
		internal CommunicationNumbersType CommunicationNumbers {get {return(GetCommunicationNumbersAt(0));}}
		internal static int GetCommunicationNumbersMinCount() {return(0);}
		internal static int GetCommunicationNumbersMaxCount() {return(1);}
		internal int GetCommunicationNumbersCount() {return(DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"));}
		internal bool HasCommunicationNumbers() {return(HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"));}
		/// <summary>
		/// Returns a detached CommunicationNumbers element in this element's document, to be
		/// attached with AddCommunicationNumbers or InsertCommunicationNumbersAt.
		/// </summary>
		internal CommunicationNumbersType NewCommunicationNumbers() {return(new CommunicationNumbersType(domNode.OwnerDocument.CreateElement("CommunicationNumbers", "http://www.surescripts.com/messaging")));}
		internal CommunicationNumbersType GetCommunicationNumbersAt(int index) {return(new CommunicationNumbersType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index)));}
		internal XmlNode GetStartingCommunicationNumbersCursor() {return(GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"));}
		internal XmlNode GetAdvancedCommunicationNumbersCursor(XmlNode curNode) {return(GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode));}
		/// <summary>
		/// Throws XmlException on a null cursor, the value that marks the end of a cursor walk.
		/// </summary>
		internal CommunicationNumbersType GetCommunicationNumbersValueAtCursor(XmlNode curNode) {if (curNode == null) {throw new XmlException("Out of range");} return(new CommunicationNumbersType(curNode));}
		internal CommunicationNumbersType GetCommunicationNumbers() {return GetCommunicationNumbersAt(0);}
		internal void RemoveCommunicationNumbersAt(int index) {RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index);}
		internal void RemoveCommunicationNumbers() {RemoveCommunicationNumbersAt(0);}
		/// <summary>
		/// A wrapper from NewCommunicationNumbers already has its element in this document, with
		/// the namespace and name used here.
		/// </summary>
		internal XmlNode AddCommunicationNumbers(CommunicationNumbersType newValue) {return(AppendDomElement("http://www.surescripts.com/messaging", "CommunicationNumbers", newValue));}
		internal void InsertCommunicationNumbersAt(CommunicationNumbersType newValue, int index) {InsertDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);}
		/// <summary>
		/// Replaces the CommunicationNumbers child at index with the element held by newValue,
		/// using the same namespace and name filter as the count and getters.
		/// </summary>
		internal void ReplaceCommunicationNumbersAt(CommunicationNumbersType newValue, int index) {ReplaceDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);}
	}
}

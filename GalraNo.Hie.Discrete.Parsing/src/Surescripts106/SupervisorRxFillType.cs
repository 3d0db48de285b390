/*
 * Wraps one XML element in the messaging namespace and gives typed access to its six child
 * elements: Identification, Specialty, Name, ClinicName, Address and CommunicationNumbers. Each
 * child kind has the same set of members: fixed count bounds, a live count, indexed get, insert,
 * replace and remove, a start-and-advance cursor, and an enumerable collection. Every read and
 * write goes straight to the underlying DOM through the base Node helpers, so this object holds no
 * copy of child data and sees changes made by any other wrapper of the same node. The complex
 * children come back as new wrapper objects around their DOM nodes, while Specialty and ClinicName
 * are text elements read into and written from an__10 and an__35 values through their string form.
 * Each constructor binds the six collection objects to this instance before any enumeration can
 * use them.
 */
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using XmlException = System.Xml.XmlException;


namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Derives from the library's Node base class, which owns domNode and the DomChild and
	/// DomElement helpers that every member here calls with the fixed namespace URI and a local
	/// name.
	/// </summary>
	internal class SupervisorRxFillType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// Each collection field is created by its initializer but has no parent until
		/// SetCollectionParents runs. In C#, field initializers run before the base constructor, so
		/// these objects exist by the time any constructor body calls SetCollectionParents.
		/// </summary>
		internal SupervisorRxFillType.IdentificationCollection MyIdentifications = new SupervisorRxFillType.IdentificationCollection();
		internal SupervisorRxFillType.SpecialtyCollection MySpecialtys = new SupervisorRxFillType.SpecialtyCollection();
		internal SupervisorRxFillType.NameCollection MyNames = new SupervisorRxFillType.NameCollection();
		internal SupervisorRxFillType.ClinicNameCollection MyClinicNames = new SupervisorRxFillType.ClinicNameCollection();
		internal SupervisorRxFillType.AddressCollection MyAddresss = new SupervisorRxFillType.AddressCollection();
		internal SupervisorRxFillType.CommunicationNumbersCollection MyCommunicationNumberss = new SupervisorRxFillType.CommunicationNumbersCollection();
		/// <summary>
		/// All four constructors pass their argument to the matching base constructor and then link
		/// the collections; adding a constructor without that call would leave every enumerator
		/// with a null parent.
		/// </summary>
		internal SupervisorRxFillType(XmlDocument doc) : base(doc)
		{
			this.SetCollectionParents();
		}
		internal SupervisorRxFillType(XmlNode node) : base(node)
		{
			this.SetCollectionParents();
		}
		internal SupervisorRxFillType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
		{
			this.SetCollectionParents();
		}
		/// <summary>
		/// Builds a new element from the given namespace, prefix and local name through the base
		/// class, rather than wrapping an existing node.
		/// </summary>
		internal SupervisorRxFillType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			this.SetCollectionParents();
		}
		/// <summary>
		/// Walks the child kinds in declaration order and, for each matching element, calls
		/// InternalAdjustPrefix with true. Complex children are then wrapped and recursed into, so
		/// the adjustment reaches every level the schema types define.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// The first-child and next-child pair matches only Element nodes with this namespace
			// and local name, so text, comments and children from other namespaces are skipped.
			for (XmlNode cur = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); cur != null; cur = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", cur))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(cur, true);
				// A throwaway wrapper is enough here because the recursive call works on the DOM
				// node, and the wrapper is not kept afterwards.
				new OptionalProviderIDType(cur).AdjustPrefix();
			}
			for (XmlNode cur = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); cur != null; cur = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", cur))
			{
				// Specialty holds only text, so there are no nested elements to recurse into.
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(cur, true);
			}
			for (XmlNode cur = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name"); cur != null; cur = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name", cur))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(cur, true);
				new MandatoryNameType(cur).AdjustPrefix();
			}
			for (XmlNode cur = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"); cur != null; cur = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", cur))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(cur, true);
			}
			for (XmlNode cur = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address"); cur != null; cur = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", cur))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(cur, true);
				new AddressType(cur).AdjustPrefix();
			}
			for (XmlNode cur = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); cur != null; cur = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", cur))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(cur, true);
				new CommunicationNumbersType(cur).AdjustPrefix();
			}
		}
		/// <summary>
		/// Writes a type attribute in the XML Schema instance namespace with the value
		/// SupervisorRxFillType on this element. The DOM picks the prefix for that namespace. The
		/// cast assumes domNode is an XmlElement.
		/// </summary>
		internal void SetXsiType()
		{
			XmlElement thisElement = (XmlElement)this.domNode;
			thisElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "SupervisorRxFillType");
		}
		/// <summary>
		/// Gives each of the six collections a back-reference to this instance; their enumerators
		/// read counts and items through it.
		/// </summary>
		private void SetCollectionParents()
		{
			this.MyIdentifications.Parent = this;
			this.MySpecialtys.Parent = this;
			this.MyNames.Parent = this;
			this.MyClinicNames.Parent = this;
			this.MyAddresss.Parent = this;
			this.MyCommunicationNumberss.Parent = this;
		}
		
		#region Identification
		/// <summary>
		/// Identification may be absent or appear once. These static bounds only report the allowed
		/// range; the Add and Insert methods below never read them.
		/// </summary>
		internal static int IdentificationMinCount
		{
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
		/// <summary>
		/// Counted fresh from the DOM on every access, so the value changes as soon as children are
		/// added or removed by any path.
		/// </summary>
		internal int IdentificationCount
		{
			get {
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
			}
		}
		/// <summary>
		/// Shorthand for index 0, the only position the max count of 1 allows.
		/// </summary>
		internal OptionalProviderIDType Identification
		{
			get {
				return this.GetIdentificationAt(0);
			}
		}
		/// <summary>
		/// Method forms of the static bounds, returning the same constants as the properties above.
		/// </summary>
		internal static int GetIdentificationMinCount()
		{
			return 0;
		}
		internal static int GetIdentificationMaxCount()
		{
			return 1;
		}
		internal int GetIdentificationCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}
		/// <summary>
		/// True when at least one Identification element in the namespace is present.
		/// </summary>
		internal bool HasIdentification()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}
		/// <summary>
		/// Creates an Identification element in this node's owner document without attaching it.
		/// The caller fills the returned wrapper and passes it to AddIdentification,
		/// InsertIdentificationAt or ReplaceIdentificationAt to place it in the tree.
		/// </summary>
		internal OptionalProviderIDType NewIdentification()
		{
			return new OptionalProviderIDType(this.domNode.OwnerDocument.CreateElement("Identification", "http://www.surescripts.com/messaging"));
		}
		/// <summary>
		/// Looks up the index-th matching element through GetDomChildAt and wraps it. What an index
		/// beyond the count yields depends on GetDomChildAt.
		/// </summary>
		internal OptionalProviderIDType GetIdentificationAt(int index)
		{
			return new OptionalProviderIDType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index));
		}
		/// <summary>
		/// Cursor iteration works on raw nodes: take the start cursor, loop while it is not null,
		/// advance with GetAdvancedIdentificationCursor, and read each value through
		/// GetIdentificationValueAtCursor. AdjustPrefix uses the same first and next walk.
		/// </summary>
		internal XmlNode GetStartingIdentificationCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
		}
		internal XmlNode GetAdvancedIdentificationCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode);
		}
		/// <summary>
		/// A null cursor means the walk has passed the last match, so it is reported as an
		/// XmlException rather than wrapped. The alias at the top binds XmlException to the
		/// System.Xml type.
		/// </summary>
		internal OptionalProviderIDType GetIdentificationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new OptionalProviderIDType(curNode);
		}
		internal OptionalProviderIDType GetIdentification()
		{
			return this.GetIdentificationAt(0);
		}
		/// <summary>
		/// The index counts only Identification elements, not all children. For example, index 0
		/// removes the first Identification even if other elements come before it.
		/// </summary>
		internal void RemoveIdentificationAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index);
		}
		/// <summary>
		/// Removes the first Identification through the indexed form.
		/// </summary>
		internal void RemoveIdentification()
		{
			this.RemoveIdentificationAt(0);
		}
		/// <summary>
		/// Hands newValue to AppendDomElement under the Identification name and returns the node it
		/// reports. Nothing here checks IdentificationMaxCount, so a caller wanting one child
		/// checks HasIdentification first.
		/// </summary>
		internal XmlNode AddIdentification(OptionalProviderIDType newValue)
		{
			return this.AppendDomElement("http://www.surescripts.com/messaging", "Identification", newValue);
		}
		/// <summary>
		/// Places newValue before the index-th existing Identification; the position is counted
		/// among Identification elements only.
		/// </summary>
		internal void InsertIdentificationAt(OptionalProviderIDType newValue, int index)
		{
			this.InsertDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
		}
		/// <summary>
		/// Swaps the index-th Identification for the element held by newValue.
		/// </summary>
		internal void ReplaceIdentificationAt(OptionalProviderIDType newValue, int index)
		{
			this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
		}
		#endregion
		#region Specialty
		/// <summary>
		/// Specialty is optional and appears at most once.
		/// </summary>
		internal static int SpecialtyMinCount
		{
			get {
				return 0;
			}
		}
		internal static int SpecialtyMaxCount
		{
			get {
				return 1;
			}
		}
		internal int SpecialtyCount
		{
			get {
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
			}
		}
		/// <summary>
		/// Returns the text of the first Specialty as an an__10 value, not as a node wrapper. Edits
		/// to the returned value do not reach the DOM until they are written back with
		/// ReplaceSpecialtyAt.
		/// </summary>
		internal an__10 Specialty
		{
			get {
				return this.GetSpecialtyAt(0);
			}
		}
		internal static int GetSpecialtyMinCount()
		{
			return 0;
		}
		internal static int GetSpecialtyMaxCount()
		{
			return 1;
		}
		internal int GetSpecialtyCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}
		internal bool HasSpecialty()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}
		/// <summary>
		/// Unlike the complex kinds, this creates no DOM element. It returns an empty an__10 for
		/// the caller to fill before AddSpecialty turns its string form into a child element.
		/// </summary>
		internal an__10 NewSpecialty()
		{
			return new an__10();
		}
		/// <summary>
		/// Reads the child's text through GetDomNodeValue and builds an an__10 from it.
		/// </summary>
		internal an__10 GetSpecialtyAt(int index)
		{
			return new an__10(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index)));
		}
		internal XmlNode GetStartingSpecialtyCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
		}
		internal XmlNode GetAdvancedSpecialtyCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode);
		}
		/// <summary>
		/// Builds the value from the cursor node's InnerText, which concatenates all descendant
		/// text, instead of using GetDomNodeValue.
		/// </summary>
		internal an__10 GetSpecialtyValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new an__10(curNode.InnerText);
		}
		internal an__10 GetSpecialty()
		{
			return this.GetSpecialtyAt(0);
		}
		internal void RemoveSpecialtyAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index);
		}
		internal void RemoveSpecialty()
		{
			this.RemoveSpecialtyAt(0);
		}
		/// <summary>
		/// When newValue.IsNull() is true nothing is appended and null is returned. Otherwise a
		/// Specialty element with newValue.ToString() as text is added and its node returned.
		/// </summary>
		internal XmlNode AddSpecialty(an__10 newValue)
		{
			if (newValue.IsNull() == false)
			{
				return this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", newValue.ToString());
			}
			return null;
		}
		/// <summary>
		/// A value whose IsNull() is true is dropped without any change and without an error.
		/// </summary>
		internal void InsertSpecialtyAt(an__10 newValue, int index)
		{
			if (newValue.IsNull() == false)
			{
				this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Writes newValue.ToString() into the index-th Specialty through ReplaceDomChildAt.
		/// </summary>
		internal void ReplaceSpecialtyAt(an__10 newValue, int index)
		{
			this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());
		}
		#endregion
		#region Name
		/// <summary>
		/// Name has a minimum count of 1, so a complete element carries exactly one Name. The bound
		/// is only reported and is not enforced by RemoveName or the count.
		/// </summary>
		internal static int NameMinCount
		{
			get {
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
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name");
			}
		}
		/// <summary>
		/// Wraps the first Name element; reads and writes through the returned MandatoryNameType
		/// act on that live node.
		/// </summary>
		internal MandatoryNameType Name
		{
			get {
				return this.GetNameAt(0);
			}
		}
		internal static int GetNameMinCount()
		{
			return 1;
		}
		internal static int GetNameMaxCount()
		{
			return 1;
		}
		internal int GetNameCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name");
		}
		internal bool HasName()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name");
		}
		/// <summary>
		/// Creates a detached Name element in the owner document for the caller to fill and then
		/// attach with AddName, InsertNameAt or ReplaceNameAt.
		/// </summary>
		internal MandatoryNameType NewName()
		{
			return new MandatoryNameType(this.domNode.OwnerDocument.CreateElement("Name", "http://www.surescripts.com/messaging"));
		}
		internal MandatoryNameType GetNameAt(int index)
		{
			return new MandatoryNameType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name", index));
		}
		internal XmlNode GetStartingNameCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name");
		}
		internal XmlNode GetAdvancedNameCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode);
		}
		/// <summary>
		/// Throws XmlException on a null cursor, matching the other kinds, so a loop that checks
		/// the cursor before reading never reaches the throw.
		/// </summary>
		internal MandatoryNameType GetNameValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new MandatoryNameType(curNode);
		}
		internal MandatoryNameType GetName()
		{
			return this.GetNameAt(0);
		}
		internal void RemoveNameAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name", index);
		}
		internal void RemoveName()
		{
			this.RemoveNameAt(0);
		}
		/// <summary>
		/// Appends through AppendDomElement. Because NameMaxCount is 1, a second AddName yields two
		/// Name children unless the caller uses ReplaceNameAt when HasName is already true.
		/// </summary>
		internal XmlNode AddName(MandatoryNameType newValue)
		{
			return this.AppendDomElement("http://www.surescripts.com/messaging", "Name", newValue);
		}
		internal void InsertNameAt(MandatoryNameType newValue, int index)
		{
			this.InsertDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue);
		}
		internal void ReplaceNameAt(MandatoryNameType newValue, int index)
		{
			this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue);
		}
		#endregion
		#region ClinicName
		/// <summary>
		/// ClinicName is an optional text element with at most one occurrence.
		/// </summary>
		internal static int ClinicNameMinCount
		{
			get {
				return 0;
			}
		}
		internal static int ClinicNameMaxCount
		{
			get {
				return 1;
			}
		}
		internal int ClinicNameCount
		{
			get {
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
			}
		}
		/// <summary>
		/// Returns the first ClinicName's text as an an__35 value through GetClinicNameAt(0).
		/// </summary>
		internal an__35 ClinicName
		{
			get {
				return this.GetClinicNameAt(0);
			}
		}
		internal static int GetClinicNameMinCount()
		{
			return 0;
		}
		internal static int GetClinicNameMaxCount()
		{
			return 1;
		}
		internal int GetClinicNameCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
		}
		internal bool HasClinicName()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
		}
		/// <summary>
		/// Returns an empty an__35 with no DOM node behind it; only AddClinicName or
		/// InsertClinicNameAt creates the element.
		/// </summary>
		internal an__35 NewClinicName()
		{
			return new an__35();
		}
		/// <summary>
		/// Reads the index-th ClinicName's text through GetDomNodeValue.
		/// </summary>
		internal an__35 GetClinicNameAt(int index)
		{
			return new an__35(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index)));
		}
		internal XmlNode GetStartingClinicNameCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
		}
		internal XmlNode GetAdvancedClinicNameCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", curNode);
		}
		/// <summary>
		/// Uses curNode.InnerText for the value, the same as the Specialty cursor read.
		/// </summary>
		internal an__35 GetClinicNameValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new an__35(curNode.InnerText);
		}
		internal an__35 GetClinicName()
		{
			return this.GetClinicNameAt(0);
		}
		internal void RemoveClinicNameAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index);
		}
		internal void RemoveClinicName()
		{
			this.RemoveClinicNameAt(0);
		}
		/// <summary>
		/// A value whose IsNull() is true adds nothing and returns null, so a null return means no
		/// element was created.
		/// </summary>
		internal XmlNode AddClinicName(an__35 newValue)
		{
			if (newValue.IsNull() == false)
			{
				return this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", newValue.ToString());
			}
			return null;
		}
		/// <summary>
		/// Skips the insert when the value reports IsNull(), leaving the DOM unchanged.
		/// </summary>
		internal void InsertClinicNameAt(an__35 newValue, int index)
		{
			if (newValue.IsNull() == false)
			{
				this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Writes the value's string form into the existing ClinicName at index.
		/// </summary>
		internal void ReplaceClinicNameAt(an__35 newValue, int index)
		{
			this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString());
		}
		#endregion
		#region Address
		/// <summary>
		/// Address is optional, at most one, and is recursed into by AdjustPrefix through
		/// AddressType.
		/// </summary>
		internal static int AddressMinCount
		{
			get {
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
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
			}
		}
		internal AddressType Address
		{
			get {
				return this.GetAddressAt(0);
			}
		}
		internal static int GetAddressMinCount()
		{
			return 0;
		}
		internal static int GetAddressMaxCount()
		{
			return 1;
		}
		internal int GetAddressCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
		}
		internal bool HasAddress()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
		}
		/// <summary>
		/// Creates a detached Address element owned by the same document so it can later be
		/// appended under this node.
		/// </summary>
		internal AddressType NewAddress()
		{
			return new AddressType(this.domNode.OwnerDocument.CreateElement("Address", "http://www.surescripts.com/messaging"));
		}
		/// <summary>
		/// Wraps the index-th Address node; several calls for the same index give separate wrappers
		/// over one node.
		/// </summary>
		internal AddressType GetAddressAt(int index)
		{
			return new AddressType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", index));
		}
		internal XmlNode GetStartingAddressCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
		}
		internal XmlNode GetAdvancedAddressCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode);
		}
		internal AddressType GetAddressValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new AddressType(curNode);
		}
		internal AddressType GetAddress()
		{
			return this.GetAddressAt(0);
		}
		internal void RemoveAddressAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", index);
		}
		internal void RemoveAddress()
		{
			this.RemoveAddressAt(0);
		}
		/// <summary>
		/// Appends the Address held by newValue and returns the node that AppendDomElement reports.
		/// </summary>
		internal XmlNode AddAddress(AddressType newValue)
		{
			return this.AppendDomElement("http://www.surescripts.com/messaging", "Address", newValue);
		}
		internal void InsertAddressAt(AddressType newValue, int index)
		{
			this.InsertDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
		}
		internal void ReplaceAddressAt(AddressType newValue, int index)
		{
			this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
		}
		#endregion
		#region CommunicationNumbers
		/// <summary>
		/// CommunicationNumbers, like Name, has a minimum and maximum of 1.
		/// </summary>
		internal static int CommunicationNumbersMinCount
		{
			get {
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
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
			}
		}
		internal CommunicationNumbersType CommunicationNumbers
		{
			get {
				return this.GetCommunicationNumbersAt(0);
			}
		}
		internal static int GetCommunicationNumbersMinCount()
		{
			return 1;
		}
		internal static int GetCommunicationNumbersMaxCount()
		{
			return 1;
		}
		internal int GetCommunicationNumbersCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
		}
		internal bool HasCommunicationNumbers()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
		}
		/// <summary>
		/// Creates a detached CommunicationNumbers element in the owner document for later
		/// attachment.
		/// </summary>
		internal CommunicationNumbersType NewCommunicationNumbers()
		{
			return new CommunicationNumbersType(this.domNode.OwnerDocument.CreateElement("CommunicationNumbers", "http://www.surescripts.com/messaging"));
		}
		internal CommunicationNumbersType GetCommunicationNumbersAt(int index)
		{
			return new CommunicationNumbersType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index));
		}
		internal XmlNode GetStartingCommunicationNumbersCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
		}
		internal XmlNode GetAdvancedCommunicationNumbersCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode);
		}
		/// <summary>
		/// Wraps the cursor node directly; a null cursor raises XmlException.
		/// </summary>
		internal CommunicationNumbersType GetCommunicationNumbersValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new CommunicationNumbersType(curNode);
		}
		internal CommunicationNumbersType GetCommunicationNumbers()
		{
			return this.GetCommunicationNumbersAt(0);
		}
		internal void RemoveCommunicationNumbersAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index);
		}
		internal void RemoveCommunicationNumbers()
		{
			this.RemoveCommunicationNumbersAt(0);
		}
		/// <summary>
		/// Appends newValue's element under the CommunicationNumbers name and returns the node
		/// AppendDomElement reports.
		/// </summary>
		internal XmlNode AddCommunicationNumbers(CommunicationNumbersType newValue)
		{
			return this.AppendDomElement("http://www.surescripts.com/messaging", "CommunicationNumbers", newValue);
		}
		internal void InsertCommunicationNumbersAt(CommunicationNumbersType newValue, int index)
		{
			this.InsertDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
		}
		/// <summary>
		/// Replaces the index-th CommunicationNumbers element with the one held by newValue.
		/// </summary>
		internal void ReplaceCommunicationNumbersAt(CommunicationNumbersType newValue, int index)
		{
			this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
		}
		#endregion
		/// <summary>
		/// Gives foreach access over the Identification children. The parent must be set before
		/// GetEnumerator is called; SetCollectionParents does this in every constructor.
		/// </summary>
		internal class IdentificationCollection : IEnumerable
		{
			private SupervisorRxFillType parent;
			internal SupervisorRxFillType Parent
			{
				set {
					this.parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			/// <summary>
			/// Returns a fresh enumerator each time, so separate foreach loops keep separate
			/// positions.
			/// </summary>
			internal SupervisorRxFillType.IdentificationEnumerator GetEnumerator()
			{
				return new SupervisorRxFillType.IdentificationEnumerator(this.parent);
			}
		}
		/// <summary>
		/// Walks Identification children by index and reads the parent's live count on each step,
		/// so adding or removing children during a loop shifts which elements are visited.
		/// </summary>
		internal class IdentificationEnumerator : IEnumerator
		{
			private readonly SupervisorRxFillType parent;
			private int nIndex;
			internal IdentificationEnumerator(SupervisorRxFillType par)
			{
				this.parent = par;
				// Starting at -1 makes the first MoveNext land on index 0, as IEnumerator
				// requires.
				this.nIndex = -1;
			}
			/// <summary>
			/// Re-fetches the element from the DOM on each access through GetIdentificationAt, so
			/// reading Current twice gives two wrappers of the same node.
			/// </summary>
			internal OptionalProviderIDType Current
			{
				get {
					return this.parent.GetIdentificationAt(this.nIndex);
				}
			}
			public void Reset()
			{
				this.nIndex = -1;
			}
			/// <summary>
			/// Increments first, then compares with the current count. With one Identification
			/// child, the first call moves to 0 and returns true because 0 &lt; 1, and the second
			/// moves to 1 and returns false because 1 &lt; 1 is false.
			/// </summary>
			public bool MoveNext()
			{
				this.nIndex++;
				return this.nIndex < this.parent.IdentificationCount;
			}
			/// <summary>
			/// The non-generic IEnumerator member forwards to the typed Current, so foreach over
			/// IEnumerable gets the same object.
			/// </summary>
			object IEnumerator.Current
			{
				get {
					return this.Current;
				}
			}
		}
		/// <summary>
		/// Enumerable view of the Specialty children, yielding an__10 values read from each
		/// element's text.
		/// </summary>
		internal class SpecialtyCollection : IEnumerable
		{
			private SupervisorRxFillType parent;
			internal SupervisorRxFillType Parent
			{
				set {
					this.parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal SupervisorRxFillType.SpecialtyEnumerator GetEnumerator()
			{
				return new SupervisorRxFillType.SpecialtyEnumerator(this.parent);
			}
		}
		/// <summary>
		/// Walks Specialty children by index against the live SpecialtyCount; each Current builds a
		/// new an__10 from the DOM text.
		/// </summary>
		internal class SpecialtyEnumerator : IEnumerator
		{
			private readonly SupervisorRxFillType parent;
			private int nIndex;
			internal SpecialtyEnumerator(SupervisorRxFillType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			internal an__10 Current
			{
				get {
					return this.parent.GetSpecialtyAt(this.nIndex);
				}
			}
			public void Reset()
			{
				this.nIndex = -1;
			}
			/// <summary>
			/// Returns false once nIndex reaches SpecialtyCount; with no Specialty present the
			/// first call returns false because 0 &lt; 0 is false.
			/// </summary>
			public bool MoveNext()
			{
				this.nIndex++;
				return this.nIndex < this.parent.SpecialtyCount;
			}
			object IEnumerator.Current
			{
				get {
					return this.Current;
				}
			}
		}
		/// <summary>
		/// Enumerable view of the Name children, bound to the parent by SetCollectionParents.
		/// </summary>
		internal class NameCollection : IEnumerable
		{
			private SupervisorRxFillType parent;
			internal SupervisorRxFillType Parent
			{
				set {
					this.parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal SupervisorRxFillType.NameEnumerator GetEnumerator()
			{
				return new SupervisorRxFillType.NameEnumerator(this.parent);
			}
		}
		/// <summary>
		/// Walks Name children by index, yielding MandatoryNameType wrappers over the live nodes.
		/// </summary>
		internal class NameEnumerator : IEnumerator
		{
			private readonly SupervisorRxFillType parent;
			private int nIndex;
			internal NameEnumerator(SupervisorRxFillType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			internal MandatoryNameType Current
			{
				get {
					return this.parent.GetNameAt(this.nIndex);
				}
			}
			public void Reset()
			{
				this.nIndex = -1;
			}
			/// <summary>
			/// Compares against NameCount after incrementing, so the loop ends as soon as the index
			/// reaches the number of Name elements present now.
			/// </summary>
			public bool MoveNext()
			{
				this.nIndex++;
				return this.nIndex < this.parent.NameCount;
			}
			object IEnumerator.Current
			{
				get {
					return this.Current;
				}
			}
		}
		/// <summary>
		/// Enumerable view of the ClinicName children, yielding an__35 values.
		/// </summary>
		internal class ClinicNameCollection : IEnumerable
		{
			private SupervisorRxFillType parent;
			internal SupervisorRxFillType Parent
			{
				set {
					this.parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal SupervisorRxFillType.ClinicNameEnumerator GetEnumerator()
			{
				return new SupervisorRxFillType.ClinicNameEnumerator(this.parent);
			}
		}
		/// <summary>
		/// Walks ClinicName children by index; Current reads the text again through GetClinicNameAt
		/// on each access.
		/// </summary>
		internal class ClinicNameEnumerator : IEnumerator
		{
			private readonly SupervisorRxFillType parent;
			private int nIndex;
			internal ClinicNameEnumerator(SupervisorRxFillType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			internal an__35 Current
			{
				get {
					return this.parent.GetClinicNameAt(this.nIndex);
				}
			}
			public void Reset()
			{
				this.nIndex = -1;
			}
			/// <summary>
			/// Advances and checks against the live ClinicNameCount, so a ClinicName added mid-loop
			/// is reached if it lands after the current index.
			/// </summary>
			public bool MoveNext()
			{
				this.nIndex++;
				return this.nIndex < this.parent.ClinicNameCount;
			}
			object IEnumerator.Current
			{
				get {
					return this.Current;
				}
			}
		}
		/// <summary>
		/// Enumerable view of the Address children, bound to the parent by SetCollectionParents.
		/// </summary>
		internal class AddressCollection : IEnumerable
		{
			private SupervisorRxFillType parent;
			internal SupervisorRxFillType Parent
			{
				set {
					this.parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal SupervisorRxFillType.AddressEnumerator GetEnumerator()
			{
				return new SupervisorRxFillType.AddressEnumerator(this.parent);
			}
		}
		/// <summary>
		/// Walks Address children by index, yielding AddressType wrappers over live nodes.
		/// </summary>
		internal class AddressEnumerator : IEnumerator
		{
			private readonly SupervisorRxFillType parent;
			private int nIndex;
			internal AddressEnumerator(SupervisorRxFillType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			internal AddressType Current
			{
				get {
					return this.parent.GetAddressAt(this.nIndex);
				}
			}
			public void Reset()
			{
				this.nIndex = -1;
			}
			/// <summary>
			/// Returns true while nIndex is below AddressCount; after Reset the next call restarts
			/// at 0.
			/// </summary>
			public bool MoveNext()
			{
				this.nIndex++;
				return this.nIndex < this.parent.AddressCount;
			}
			object IEnumerator.Current
			{
				get {
					return this.Current;
				}
			}
		}
		/// <summary>
		/// Enumerable view of the CommunicationNumbers children.
		/// </summary>
		internal class CommunicationNumbersCollection : IEnumerable
		{
			private SupervisorRxFillType parent;
			internal SupervisorRxFillType Parent
			{
				set {
					this.parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal SupervisorRxFillType.CommunicationNumbersEnumerator GetEnumerator()
			{
				return new SupervisorRxFillType.CommunicationNumbersEnumerator(this.parent);
			}
		}
		/// <summary>
		/// Walks CommunicationNumbers children by index against the live count, creating a new
		/// wrapper on each read of Current.
		/// </summary>
		internal class CommunicationNumbersEnumerator : IEnumerator
		{
			private readonly SupervisorRxFillType parent;
			private int nIndex;
			internal CommunicationNumbersEnumerator(SupervisorRxFillType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}
			internal CommunicationNumbersType Current
			{
				get {
					return this.parent.GetCommunicationNumbersAt(this.nIndex);
				}
			}
			public void Reset()
			{
				this.nIndex = -1;
			}
			/// <summary>
			/// With the required single CommunicationNumbers present, this returns true once for
			/// index 0 and then false at index 1.
			/// </summary>
			public bool MoveNext()
			{
				this.nIndex++;
				return this.nIndex < this.parent.CommunicationNumbersCount;
			}
			object IEnumerator.Current
			{
				get {
					return this.Current;
				}
			}
		}
	}
}

/*
 * Wraps one pharmacy element of an XML message and gives typed read and write access to its six
 * kinds of child element. The static limits allow each kind zero or one time. Every accessor
 * queries the DOM again through base class helpers, keyed by the messaging namespace and a local
 * name, so the wrapper keeps no copies of child data. Structured children come back as wrapper
 * objects built over the child node, while Specialty and StoreName come back as an__10 and an__35
 * values made from element text. Nested collection and enumerator classes iterate each kind by
 * index, and they can do so only after the constructors have handed them this object; AdjustPrefix
 * walks all children and recurses into the structured ones.
 */
namespace GalraNo.Hie.Discrete.Parsing
{
    namespace Types.Surescripts106
    {
        using System;
        using System.Xml;
        using System.Collections;
        using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

        internal class OptionalPharmacyType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
        {
            /// <summary>
            /// Each collection field is created by its initializer before any constructor body
            /// runs, but its parent stays null until SetCollectionParents runs. Iterating before
            /// that makes MoveNext throw NullReferenceException when it dereferences parent.
            /// </summary>
            internal IdentificationCollection MyIdentifications = new IdentificationCollection();
            internal SpecialtyCollection MySpecialtys = new SpecialtyCollection();
            internal PharmacistCollection MyPharmacists = new PharmacistCollection();
            internal StoreNameCollection MyStoreNames = new StoreNameCollection();
            internal AddressCollection MyAddresss = new AddressCollection();
            internal CommunicationNumbersCollection MyCommunicationNumberss = new CommunicationNumbersCollection();
    
            /// <summary>
            /// The four constructors differ only in what the base class is built from: a document,
            /// an existing DOM node, another wrapper, or a new element named by namespace, prefix
            /// and local name. Each one ends with SetCollectionParents so that the six collection
            /// fields can enumerate this object.
            /// </summary>
            internal OptionalPharmacyType(System.Xml.XmlDocument doc)
                : base(doc)
            {
                SetCollectionParents();
            }

            internal OptionalPharmacyType(System.Xml.XmlNode node)
                : base(node)
            {
                SetCollectionParents();
            }

            internal OptionalPharmacyType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
                : base(node)
            {
                SetCollectionParents();
            }

            internal OptionalPharmacyType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, System.String namespaceURI, System.String prefix, System.String name)
                : base(doc, namespaceURI, prefix, name)
            {
                SetCollectionParents();
            }

            /// <summary>
            /// Visits every child of each kind in a fixed order: Identification, Specialty,
            /// Pharmacist, StoreName, Address, CommunicationNumbers. Each node gets
            /// InternalAdjustPrefix(curNode, true). Structured children are then wrapped in their
            /// own type and that type's AdjustPrefix runs, so the pass reaches the whole subtree;
            /// Specialty and StoreName hold only text and get no recursive call.
            /// </summary>
            internal override void AdjustPrefix()
            {

                // Each loop starts at the first matching child and advances from the current node,
                // ending when the lookup returns null; with no Identification child the body never
                // runs.
                for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode))
                {
                    InternalAdjustPrefix(curNode, true);
                    // The wrapper exists only to make the recursive call into
                    // OptionalProviderIDType's own AdjustPrefix and is dropped at the end of the
                    // iteration.
                    OptionalProviderIDType tmpObj = new OptionalProviderIDType(curNode);
                    tmpObj.AdjustPrefix();
                }

                for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode))
                {
                    // Text-only child: only InternalAdjustPrefix runs on this node, with no
                    // wrapper and no recursion.
                    InternalAdjustPrefix(curNode, true);
                }

                for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacist", curNode))
                {
                    InternalAdjustPrefix(curNode, true);
                    // For Pharmacist the recursion continues in OptionalNameType.AdjustPrefix.
                    OptionalNameType tmpObj = new OptionalNameType(curNode);
                    tmpObj.AdjustPrefix();
                }

                for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StoreName", curNode))
                {
                    InternalAdjustPrefix(curNode, true);
                }

                for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode))
                {
                    InternalAdjustPrefix(curNode, true);
                    // Address and CommunicationNumbers recurse the same way, through AddressType
                    // and CommunicationNumbersType.
                    AddressType tmpObj = new AddressType(curNode);
                    tmpObj.AdjustPrefix();
                }

                for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode))
                {
                    InternalAdjustPrefix(curNode, true);
                    CommunicationNumbersType tmpObj = new CommunicationNumbersType(curNode);
                    tmpObj.AdjustPrefix();
                }

            }

            /// <summary>
            /// Writes the type attribute in the XML Schema instance namespace on this object's own
            /// element, with the value OptionalPharmacyType. The cast requires domNode to be an
            /// XmlElement and throws InvalidCastException otherwise. Calling it again sets the same
            /// attribute again rather than adding a second one.
            /// </summary>
            internal void SetXsiType()
            {
                System.Xml.XmlElement el = (System.Xml.XmlElement)domNode;
				el.SetAttribute("type","http://www.w3.org/2001/XMLSchema-instance","OptionalPharmacyType");
			}

            /// <summary>
            /// Gives each collection a back reference to this wrapper, and every enumerator a
            /// collection creates reads counts and items through that reference. All four
            /// constructors call this, after the field initializers have created the collections.
            /// </summary>
            private void SetCollectionParents()
            {
                MyIdentifications.Parent = this;
                MySpecialtys.Parent = this;
                MyPharmacists.Parent = this;
                MyStoreNames.Parent = this;
                MyAddresss.Parent = this;
                MyCommunicationNumberss.Parent = this;
            }

            //Identification
            internal static int IdentificationMinCount
            {
                // These are the static bounds for Identification: minimum 0 here and maximum 1
                // below, so the element is optional and single. GetIdentificationMinCount and
                // GetIdentificationMaxCount return the same constants.
                get
				{
                    return 0;
                }
            }

			internal static int IdentificationMaxCount
			{
                get
				{
                    return 1;
                }
            }

            /// <summary>
            /// Counts matching Identification children anew on every read, so the value changes as
            /// soon as children are added or removed. IdentificationEnumerator.MoveNext compares
            /// its position against this value.
            /// </summary>
            internal int IdentificationCount
			{
                get
				{
                    return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging","Identification");
                }
            }

			/// <summary>
			/// Gives the same result as GetIdentification(): the wrapper for index 0. With no
			/// Identification child, the outcome depends on how GetDomChildAt handles a missing
			/// index, so check HasIdentification or IdentificationCount first.
			/// </summary>
			internal OptionalProviderIDType Identification
			{
                get
				{
                    return GetIdentificationAt(0);
                }
            }


			internal static int GetIdentificationMinCount()
            {
                return 0;
            }

			internal static int GetIdentificationMaxCount()
			{
                return 1;
            }

			/// <summary>
			/// Method form of IdentificationCount, using the same lookup.
			/// </summary>
			internal int GetIdentificationCount()
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging","Identification");
            }

			/// <summary>
			/// Presence test for an Identification child. Use it before Identification or
			/// GetIdentificationAt(0) to avoid indexing past the end.
			/// </summary>
			internal bool HasIdentification()
			{
				return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging","Identification");
            }


			/// <summary>
			/// Creates an Identification element in this node's owner document, under the messaging
			/// namespace with no prefix, and wraps it. XmlDocument.CreateElement does not insert
			/// the node, so it stays outside the tree until some call places it, such as
			/// AddIdentification. If domNode is itself an XmlDocument, OwnerDocument is null and
			/// this throws NullReferenceException.
			/// </summary>
			internal OptionalProviderIDType NewIdentification()
			{
                return new OptionalProviderIDType(domNode.OwnerDocument.CreateElement("Identification","http://www.surescripts.com/messaging"));
            }

            /// <summary>
            /// Index 0 is the first Identification child, which is where IdentificationEnumerator
            /// begins. Given the maximum of one, 0 is the only index a conforming node has.
            /// </summary>
            internal OptionalProviderIDType GetIdentificationAt(int index)
			{
				return new OptionalProviderIDType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","Identification",index));
            }

			/// <summary>
			/// The cursor pair walks children without indexes: take the starting cursor, read
			/// GetIdentificationValueAtCursor while the cursor is non-null, then advance from it. A
			/// null cursor marks the end, the same test the loops in AdjustPrefix use.
			/// </summary>
			internal System.Xml.XmlNode GetStartingIdentificationCursor()
			{
				return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging","Identification");
            }

			internal System.Xml.XmlNode GetAdvancedIdentificationCursor(System.Xml.XmlNode curNode)
			{
				return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging","Identification", curNode);
            }

			/// <summary>
			/// A null cursor is rejected with XmlException("Out of range"), so reading past the
			/// last child throws instead of wrapping null. A non-null cursor is wrapped as it is,
			/// without checking its name.
			/// </summary>
			internal OptionalProviderIDType GetIdentificationValueAtCursor(System.Xml.XmlNode curNode)
			{
                if (curNode == null)
				{
                    throw (new System.Xml.XmlException("Out of range"));
                }
                
				return new OptionalProviderIDType(curNode);
            }

			internal OptionalProviderIDType GetIdentification()
			{
                return GetIdentificationAt(0);
            }

			/// <summary>
			/// Deletes the Identification child at index; RemoveIdentification is this call with
			/// index 0, the only slot the limits allow.
			/// </summary>
			internal void RemoveIdentificationAt(int index)
			{
				RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","Identification",index);
            }

			internal void RemoveIdentification()
			{
                RemoveIdentificationAt(0);
            }

            /// <summary>
            /// Passes the namespace, the local name and the wrapper to AppendDomElement and returns
            /// the XmlNode that helper gives back. That node can then serve as a cursor for the
            /// Get...Cursor methods.
            /// </summary>
            internal System.Xml.XmlNode AddIdentification(OptionalProviderIDType newValue)
			{
                return AppendDomElement("http://www.surescripts.com/messaging","Identification",newValue);
            }

            /// <summary>
            /// Insert and replace take the value before the index, while the base helpers they call
            /// take the index before the value; keep the order straight when adding similar
            /// methods.
            /// </summary>
            internal void InsertIdentificationAt(OptionalProviderIDType newValue, int index)
			{
                InsertDomElementAt("http://www.surescripts.com/messaging","Identification",index, newValue);
            }

            internal void ReplaceIdentificationAt(OptionalProviderIDType newValue, int index)
			{
                ReplaceDomElementAt("http://www.surescripts.com/messaging","Identification",index, newValue);
            }


            //Specialty
            internal static int SpecialtyMinCount
            {
                // Specialty has the same 0-to-1 limits but is a text child, so its accessors pass
                // strings through an__10 rather than wrapper nodes.
                get
				{
                    return 0;
                }
            }

			internal static int SpecialtyMaxCount
			{
                get
				{
                    return 1;
                }
            }

            internal int SpecialtyCount
			{
                get
				{
                    return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging","Specialty");
                }
            }

			/// <summary>
			/// Returns an an__10 built from the first Specialty child's value, not a handle on the
			/// node. Changes to the returned object reach the document only if it is written back,
			/// for example with ReplaceSpecialtyAt.
			/// </summary>
			internal an__10 Specialty
			{
                get
				{
                    return GetSpecialtyAt(0);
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
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging","Specialty");
            }

			internal bool HasSpecialty()
			{
				return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging","Specialty");
            }


			/// <summary>
			/// Unlike NewIdentification, this creates no element at all, only a bare an__10 from
			/// its parameterless constructor, to be filled and then passed to AddSpecialty or
			/// InsertSpecialtyAt.
			/// </summary>
			internal an__10 NewSpecialty()
			{
                return new an__10();
            }

            /// <summary>
            /// The indexed read goes through GetDomNodeValue, whereas GetSpecialtyValueAtCursor
            /// takes curNode.InnerText. Keep the two in step when changing how text is read.
            /// </summary>
            internal an__10 GetSpecialtyAt(int index)
			{
				return new an__10(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","Specialty", index)));
            }

			internal System.Xml.XmlNode GetStartingSpecialtyCursor()
			{
				return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging","Specialty");
            }

			internal System.Xml.XmlNode GetAdvancedSpecialtyCursor(System.Xml.XmlNode curNode)
			{
				return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging","Specialty", curNode);
            }

			internal an__10 GetSpecialtyValueAtCursor(System.Xml.XmlNode curNode)
			{
                if (curNode == null)
				{
                    throw (new System.Xml.XmlException("Out of range"));
                }

				// InnerText joins the text of all descendants, so any markup inside Specialty is
				// flattened into one string.
				return new an__10(curNode.InnerText);
            }

			internal an__10 GetSpecialty()
			{
                return GetSpecialtyAt(0);
            }

			internal void RemoveSpecialtyAt(int index)
			{
				RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","Specialty",index);
            }

			internal void RemoveSpecialty()
			{
                RemoveSpecialtyAt(0);
            }

            /// <summary>
            /// When newValue.IsNull() is true, nothing is written and null is returned instead of a
            /// node, so callers must handle a null return. Otherwise the element text is
            /// newValue.ToString().
            /// </summary>
            internal System.Xml.XmlNode AddSpecialty(an__10 newValue)
			{
				if (!newValue.IsNull())
				{
                    return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging","Specialty",newValue.ToString());
                }
                return null;
            }

            /// <summary>
            /// Uses the same IsNull guard as AddSpecialty, but with no return value, a skipped
            /// insert gives the caller no signal.
            /// </summary>
            internal void InsertSpecialtyAt(an__10 newValue, int index)
			{
				if (!newValue.IsNull())
				{
                    InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","Specialty",index, newValue.ToString());
                }
            }

            /// <summary>
            /// There is no IsNull guard here: the text at index is replaced with whatever
            /// newValue.ToString() yields.
            /// </summary>
            internal void ReplaceSpecialtyAt(an__10 newValue, int index)
            {
                 ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","Specialty",index, newValue.ToString());
            }

            //Pharmacist
            internal static int PharmacistMinCount
            {
                // Pharmacist is a structured child, handled like Identification but wrapped as
                // OptionalNameType, and likewise limited to zero or one.
                get
				{
                    return 0;
                }
            }

			internal static int PharmacistMaxCount
			{
                get
				{
                    return 1;
                }
            }

            internal int PharmacistCount
			{
                get
				{
                    return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging","Pharmacist");
                }
            }

			/// <summary>
			/// Returns GetPharmacistAt(0); check HasPharmacist first when the child may be absent.
			/// </summary>
			internal OptionalNameType Pharmacist
			{
                get
				{
                    return GetPharmacistAt(0);
                }
            }


			internal static int GetPharmacistMinCount()
            {
                return 0;
            }

			internal static int GetPharmacistMaxCount()
			{
                return 1;
            }

			internal int GetPharmacistCount()
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging","Pharmacist");
            }

			internal bool HasPharmacist()
			{
				return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging","Pharmacist");
            }


			/// <summary>
			/// Builds an unplaced Pharmacist element in the owner document. The null OwnerDocument
			/// case described for NewIdentification applies here too.
			/// </summary>
			internal OptionalNameType NewPharmacist()
			{
                return new OptionalNameType(domNode.OwnerDocument.CreateElement("Pharmacist","http://www.surescripts.com/messaging"));
            }

            internal OptionalNameType GetPharmacistAt(int index)
			{
				return new OptionalNameType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","Pharmacist",index));
            }

			internal System.Xml.XmlNode GetStartingPharmacistCursor()
			{
				return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging","Pharmacist");
            }

			internal System.Xml.XmlNode GetAdvancedPharmacistCursor(System.Xml.XmlNode curNode)
			{
				return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging","Pharmacist", curNode);
            }

			/// <summary>
			/// Throws the same "Out of range" XmlException on a null cursor as the other cursor
			/// readers, and wraps the node without checking that it is a Pharmacist.
			/// </summary>
			internal OptionalNameType GetPharmacistValueAtCursor(System.Xml.XmlNode curNode)
			{
                if (curNode == null)
				{
                    throw (new System.Xml.XmlException("Out of range"));
                }
                
				return new OptionalNameType(curNode);
            }

			internal OptionalNameType GetPharmacist()
			{
                return GetPharmacistAt(0);
            }

			internal void RemovePharmacistAt(int index)
			{
				RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","Pharmacist",index);
            }

			internal void RemovePharmacist()
			{
                RemovePharmacistAt(0);
            }

            internal System.Xml.XmlNode AddPharmacist(OptionalNameType newValue)
			{
                return AppendDomElement("http://www.surescripts.com/messaging","Pharmacist",newValue);
            }

            internal void InsertPharmacistAt(OptionalNameType newValue, int index)
			{
                InsertDomElementAt("http://www.surescripts.com/messaging","Pharmacist",index, newValue);
            }

            internal void ReplacePharmacistAt(OptionalNameType newValue, int index)
			{
                ReplaceDomElementAt("http://www.surescripts.com/messaging","Pharmacist",index, newValue);
            }


            //StoreName
            internal static int StoreNameMinCount
            {
                // StoreName mirrors Specialty: zero or one text child, read and written as an
                // an__35 value.
                get
				{
                    return 0;
                }
            }

			internal static int StoreNameMaxCount
			{
                get
				{
                    return 1;
                }
            }

            internal int StoreNameCount
			{
                get
				{
                    return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging","StoreName");
                }
            }

			internal an__35 StoreName
			{
                get
				{
                    return GetStoreNameAt(0);
                }
            }


			internal static int GetStoreNameMinCount()
            {
                return 0;
            }

			internal static int GetStoreNameMaxCount()
			{
                return 1;
            }

			internal int GetStoreNameCount()
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging","StoreName");
            }

			internal bool HasStoreName()
			{
				return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging","StoreName");
            }


			internal an__35 NewStoreName()
			{
                return new an__35();
            }

            /// <summary>
            /// The indexed read uses GetDomNodeValue, while GetStoreNameValueAtCursor below uses
            /// InnerText.
            /// </summary>
            internal an__35 GetStoreNameAt(int index)
			{
				return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","StoreName", index)));
            }

			internal System.Xml.XmlNode GetStartingStoreNameCursor()
			{
				return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging","StoreName");
            }

			internal System.Xml.XmlNode GetAdvancedStoreNameCursor(System.Xml.XmlNode curNode)
			{
				return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging","StoreName", curNode);
            }

			internal an__35 GetStoreNameValueAtCursor(System.Xml.XmlNode curNode)
			{
                if (curNode == null)
				{
                    throw (new System.Xml.XmlException("Out of range"));
                }

				return new an__35(curNode.InnerText);
            }

			internal an__35 GetStoreName()
			{
                return GetStoreNameAt(0);
            }

			internal void RemoveStoreNameAt(int index)
			{
				RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","StoreName",index);
            }

			internal void RemoveStoreName()
			{
                RemoveStoreNameAt(0);
            }

            /// <summary>
            /// Returns null and adds no element when newValue.IsNull() is true, so a null return
            /// does not mean the append failed in the DOM.
            /// </summary>
            internal System.Xml.XmlNode AddStoreName(an__35 newValue)
			{
				if (!newValue.IsNull())
				{
                    return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging","StoreName",newValue.ToString());
                }
                return null;
            }

            internal void InsertStoreNameAt(an__35 newValue, int index)
			{
				if (!newValue.IsNull())
				{
                    InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","StoreName",index, newValue.ToString());
                }
            }

            /// <summary>
            /// Like ReplaceSpecialtyAt, this writes ToString() without the IsNull check that
            /// AddStoreName and InsertStoreNameAt apply.
            /// </summary>
            internal void ReplaceStoreNameAt(an__35 newValue, int index)
            {
                 ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","StoreName",index, newValue.ToString());
            }

            //Address
            internal static int AddressMinCount
            {
                // Address follows the Identification pattern with AddressType wrappers, limited to
                // zero or one.
                get
				{
                    return 0;
                }
            }

			internal static int AddressMaxCount
			{
                get
				{
                    return 1;
                }
            }

            internal int AddressCount
			{
                get
				{
                    return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging","Address");
                }
            }

			/// <summary>
			/// Each read builds a new AddressType, so two reads of Address give two distinct
			/// wrapper objects.
			/// </summary>
			internal AddressType Address
			{
                get
				{
                    return GetAddressAt(0);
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
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging","Address");
            }

			internal bool HasAddress()
			{
				return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging","Address");
            }


			internal AddressType NewAddress()
			{
                return new AddressType(domNode.OwnerDocument.CreateElement("Address","http://www.surescripts.com/messaging"));
            }

            internal AddressType GetAddressAt(int index)
			{
				return new AddressType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","Address",index));
            }

			internal System.Xml.XmlNode GetStartingAddressCursor()
			{
				return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging","Address");
            }

			internal System.Xml.XmlNode GetAdvancedAddressCursor(System.Xml.XmlNode curNode)
			{
				return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging","Address", curNode);
            }

			internal AddressType GetAddressValueAtCursor(System.Xml.XmlNode curNode)
			{
                if (curNode == null)
				{
                    throw (new System.Xml.XmlException("Out of range"));
                }
                
				return new AddressType(curNode);
            }

			internal AddressType GetAddress()
			{
                return GetAddressAt(0);
            }

			internal void RemoveAddressAt(int index)
			{
				RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","Address",index);
            }

			internal void RemoveAddress()
			{
                RemoveAddressAt(0);
            }

            /// <summary>
            /// Address writes go through the element helpers, as for Identification and Pharmacist,
            /// not through the text helpers used by StoreName.
            /// </summary>
            internal System.Xml.XmlNode AddAddress(AddressType newValue)
			{
                return AppendDomElement("http://www.surescripts.com/messaging","Address",newValue);
            }

            internal void InsertAddressAt(AddressType newValue, int index)
			{
                InsertDomElementAt("http://www.surescripts.com/messaging","Address",index, newValue);
            }

            internal void ReplaceAddressAt(AddressType newValue, int index)
			{
                ReplaceDomElementAt("http://www.surescripts.com/messaging","Address",index, newValue);
            }


            //CommunicationNumbers
            internal static int CommunicationNumbersMinCount
            {
                // CommunicationNumbers, the last of the six kinds, is again limited to zero or one
                // and wrapped as CommunicationNumbersType.
                get
				{
                    return 0;
                }
            }

			internal static int CommunicationNumbersMaxCount
			{
                get
				{
                    return 1;
                }
            }

            internal int CommunicationNumbersCount
			{
                get
				{
                    return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging","CommunicationNumbers");
                }
            }

			internal CommunicationNumbersType CommunicationNumbers
			{
                get
				{
                    return GetCommunicationNumbersAt(0);
                }
            }


			internal static int GetCommunicationNumbersMinCount()
            {
                return 0;
            }

			internal static int GetCommunicationNumbersMaxCount()
			{
                return 1;
            }

			internal int GetCommunicationNumbersCount()
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging","CommunicationNumbers");
            }

			internal bool HasCommunicationNumbers()
			{
				return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging","CommunicationNumbers");
            }


			/// <summary>
			/// Creates an unplaced element, as NewIdentification does. Place it with
			/// AddCommunicationNumbers or with an insert or replace call.
			/// </summary>
			internal CommunicationNumbersType NewCommunicationNumbers()
			{
                return new CommunicationNumbersType(domNode.OwnerDocument.CreateElement("CommunicationNumbers","http://www.surescripts.com/messaging"));
            }

            internal CommunicationNumbersType GetCommunicationNumbersAt(int index)
			{
				return new CommunicationNumbersType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","CommunicationNumbers",index));
            }

			internal System.Xml.XmlNode GetStartingCommunicationNumbersCursor()
			{
				return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging","CommunicationNumbers");
            }

			internal System.Xml.XmlNode GetAdvancedCommunicationNumbersCursor(System.Xml.XmlNode curNode)
			{
				return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging","CommunicationNumbers", curNode);
            }

			/// <summary>
			/// Throws XmlException on a null cursor and otherwise wraps the node unchecked.
			/// </summary>
			internal CommunicationNumbersType GetCommunicationNumbersValueAtCursor(System.Xml.XmlNode curNode)
			{
                if (curNode == null)
				{
                    throw (new System.Xml.XmlException("Out of range"));
                }
                
				return new CommunicationNumbersType(curNode);
            }

			internal CommunicationNumbersType GetCommunicationNumbers()
			{
                return GetCommunicationNumbersAt(0);
            }

			/// <summary>
			/// RemoveCommunicationNumbers below removes index 0.
			/// </summary>
			internal void RemoveCommunicationNumbersAt(int index)
			{
				RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging","CommunicationNumbers",index);
            }

			internal void RemoveCommunicationNumbers()
			{
                RemoveCommunicationNumbersAt(0);
            }

            internal System.Xml.XmlNode AddCommunicationNumbers(CommunicationNumbersType newValue)
			{
                return AppendDomElement("http://www.surescripts.com/messaging","CommunicationNumbers",newValue);
            }

            internal void InsertCommunicationNumbersAt(CommunicationNumbersType newValue, int index)
			{
                InsertDomElementAt("http://www.surescripts.com/messaging","CommunicationNumbers",index, newValue);
            }

            internal void ReplaceCommunicationNumbersAt(CommunicationNumbersType newValue, int index)
			{
                ReplaceDomElementAt("http://www.surescripts.com/messaging","CommunicationNumbers",index, newValue);
            }



    
            /// <summary>
            /// Holds nothing but the parent reference, so each enumeration reads the current DOM
            /// rather than a stored list.
            /// </summary>
            internal class IdentificationCollection : IEnumerable
            {
                private OptionalPharmacyType parent;
    
                /// <summary>
                /// Write-only; SetCollectionParents sets it. Assigning a different
                /// OptionalPharmacyType makes later enumerators walk that object's children
                /// instead.
                /// </summary>
                internal OptionalPharmacyType Parent
                {
                    set
                    {
                        parent = value;
                    }
                }
    
                /// <summary>
                /// The explicit interface form serves non-generic foreach. It forwards to the typed
                /// GetEnumerator, whose result already implements IEnumerator, so the cast cannot
                /// fail.
                /// </summary>
                IEnumerator IEnumerable.GetEnumerator()
                {
                    return (IEnumerator) GetEnumerator();
                }
    
                /// <summary>
                /// Each call returns a fresh enumerator positioned before the first item, so
                /// separate walks never share an index.
                /// </summary>
                internal IdentificationEnumerator GetEnumerator()
                {
                    return new IdentificationEnumerator(parent);
                }
            }
    
            /// <summary>
            /// Index-based enumerator: it keeps only a position and reads the parent again on each
            /// step.
            /// </summary>
            internal class IdentificationEnumerator : IEnumerator
            {
                private readonly OptionalPharmacyType parent;
                /// <summary>
                /// Position among the Identification children; -1 means before the first.
                /// </summary>
                private int nIndex;

                internal IdentificationEnumerator(OptionalPharmacyType par)
                {
                    parent = par;
                    nIndex = -1;
                }
    
    
                /// <summary>
                /// Builds the item with GetIdentificationAt(nIndex) on every read, so reading
                /// Current twice gives two wrappers. Before MoveNext, or after MoveNext returns
                /// false, the index is -1 or equal to the count, and the result depends on
                /// GetDomChildAt.
                /// </summary>
                internal OptionalProviderIDType Current
                {
                    get
                    {
                        return(parent.GetIdentificationAt(nIndex));
                    }
                }
    
                public void Reset()
                {
                    nIndex = -1;
                }
    
                /// <summary>
                /// Advances, then checks against the live IdentificationCount. With one child, the
                /// first call makes nIndex 0 and 0 &lt; 1 is true; the second makes it 1 and 1 &lt;
                /// 1 is false.
                /// </summary>
                public bool MoveNext()
                {
                    nIndex++;
                    return(nIndex < parent.IdentificationCount);
                }
    
                /// <summary>
                /// The non-generic Current returns the same typed wrapper, boxed as object.
                /// </summary>
                object IEnumerator.Current
                {
                    get
                    {
                        return(Current);
                    }
                }
            }
    

            /// <summary>
            /// Has the same shape as IdentificationCollection but yields an__10 values read from
            /// text.
            /// </summary>
            internal class SpecialtyCollection : IEnumerable
            {
                private OptionalPharmacyType parent;
    
                internal OptionalPharmacyType Parent
                {
                    set
                    {
                        parent = value;
                    }
                }
    
                IEnumerator IEnumerable.GetEnumerator()
                {
                    return (IEnumerator) GetEnumerator();
                }
    
                internal SpecialtyEnumerator GetEnumerator()
                {
                    return new SpecialtyEnumerator(parent);
                }
            }
    
            internal class SpecialtyEnumerator : IEnumerator
            {
                private readonly OptionalPharmacyType parent;
                private int nIndex;

                internal SpecialtyEnumerator(OptionalPharmacyType par)
                {
                    parent = par;
                    nIndex = -1;
                }
    
    
                /// <summary>
                /// Each read makes a new an__10 from the child's value via GetSpecialtyAt.
                /// </summary>
                internal an__10 Current
                {
                    get
                    {
                        return(parent.GetSpecialtyAt(nIndex));
                    }
                }
    
                public void Reset()
                {
                    nIndex = -1;
                }
    
                /// <summary>
                /// Compares against SpecialtyCount. With no Specialty child, the first MoveNext
                /// tests 0 &lt; 0, which is false, so a foreach body never runs.
                /// </summary>
                public bool MoveNext()
                {
                    nIndex++;
                    return(nIndex < parent.SpecialtyCount);
                }
    
                object IEnumerator.Current
                {
                    get
                    {
                        return(Current);
                    }
                }
            }
    

            /// <summary>
            /// Iterates Pharmacist children as OptionalNameType wrappers through the parent's
            /// indexed getter.
            /// </summary>
            internal class PharmacistCollection : IEnumerable
            {
                private OptionalPharmacyType parent;
    
                internal OptionalPharmacyType Parent
                {
                    set
                    {
                        parent = value;
                    }
                }
    
                IEnumerator IEnumerable.GetEnumerator()
                {
                    return (IEnumerator) GetEnumerator();
                }
    
                internal PharmacistEnumerator GetEnumerator()
                {
                    return new PharmacistEnumerator(parent);
                }
            }
    
            internal class PharmacistEnumerator : IEnumerator
            {
                private readonly OptionalPharmacyType parent;
                private int nIndex;

                internal PharmacistEnumerator(OptionalPharmacyType par)
                {
                    parent = par;
                    nIndex = -1;
                }
    
    
                internal OptionalNameType Current
                {
                    get
                    {
                        return(parent.GetPharmacistAt(nIndex));
                    }
                }
    
                public void Reset()
                {
                    nIndex = -1;
                }
    
                /// <summary>
                /// Keeps no snapshot: PharmacistCount is read again on every call.
                /// </summary>
                public bool MoveNext()
                {
                    nIndex++;
                    return(nIndex < parent.PharmacistCount);
                }
    
                object IEnumerator.Current
                {
                    get
                    {
                        return(Current);
                    }
                }
            }
    

            /// <summary>
            /// Iterates StoreName text children as an__35 values.
            /// </summary>
            internal class StoreNameCollection : IEnumerable
            {
                private OptionalPharmacyType parent;
    
                internal OptionalPharmacyType Parent
                {
                    set
                    {
                        parent = value;
                    }
                }
    
                IEnumerator IEnumerable.GetEnumerator()
                {
                    return (IEnumerator) GetEnumerator();
                }
    
                internal StoreNameEnumerator GetEnumerator()
                {
                    return new StoreNameEnumerator(parent);
                }
            }
    
            internal class StoreNameEnumerator : IEnumerator
            {
                private readonly OptionalPharmacyType parent;
                private int nIndex;

                internal StoreNameEnumerator(OptionalPharmacyType par)
                {
                    parent = par;
                    nIndex = -1;
                }
    
    
                internal an__35 Current
                {
                    get
                    {
                        return(parent.GetStoreNameAt(nIndex));
                    }
                }
    
                /// <summary>
                /// Returns the position to -1, so the next MoveNext starts again at index 0.
                /// </summary>
                public void Reset()
                {
                    nIndex = -1;
                }
    
                public bool MoveNext()
                {
                    nIndex++;
                    return(nIndex < parent.StoreNameCount);
                }
    
                object IEnumerator.Current
                {
                    get
                    {
                        return(Current);
                    }
                }
            }
    

            /// <summary>
            /// Walks Address children as AddressType wrappers, created one per Current read.
            /// </summary>
            internal class AddressCollection : IEnumerable
            {
                private OptionalPharmacyType parent;
    
                internal OptionalPharmacyType Parent
                {
                    set
                    {
                        parent = value;
                    }
                }
    
                IEnumerator IEnumerable.GetEnumerator()
                {
                    return (IEnumerator) GetEnumerator();
                }
    
                internal AddressEnumerator GetEnumerator()
                {
                    return new AddressEnumerator(parent);
                }
            }
    
            internal class AddressEnumerator : IEnumerator
            {
                private readonly OptionalPharmacyType parent;
                private int nIndex;

                internal AddressEnumerator(OptionalPharmacyType par)
                {
                    parent = par;
                    nIndex = -1;
                }
    
    
                internal AddressType Current
                {
                    get
                    {
                        return(parent.GetAddressAt(nIndex));
                    }
                }
    
                public void Reset()
                {
                    nIndex = -1;
                }
    
                public bool MoveNext()
                {
                    nIndex++;
                    return(nIndex < parent.AddressCount);
                }
    
                object IEnumerator.Current
                {
                    get
                    {
                        return(Current);
                    }
                }
            }
    

            /// <summary>
            /// Iterates CommunicationNumbers children. Like the other collections, it needs its
            /// parent set, or MoveNext throws NullReferenceException.
            /// </summary>
            internal class CommunicationNumbersCollection : IEnumerable
            {
                private OptionalPharmacyType parent;
    
                internal OptionalPharmacyType Parent
                {
                    set
                    {
                        parent = value;
                    }
                }
    
                IEnumerator IEnumerable.GetEnumerator()
                {
                    return (IEnumerator) GetEnumerator();
                }
    
                internal CommunicationNumbersEnumerator GetEnumerator()
                {
                    return new CommunicationNumbersEnumerator(parent);
                }
            }
    
            internal class CommunicationNumbersEnumerator : IEnumerator
            {
                private readonly OptionalPharmacyType parent;
                private int nIndex;

                internal CommunicationNumbersEnumerator(OptionalPharmacyType par)
                {
                    parent = par;
                    nIndex = -1;
                }
    
    
                internal CommunicationNumbersType Current
                {
                    get
                    {
                        return(parent.GetCommunicationNumbersAt(nIndex));
                    }
                }
    
                public void Reset()
                {
                    nIndex = -1;
                }
    
                /// <summary>
                /// If the parent holds two CommunicationNumbers children despite the maximum of
                /// one, the walk still yields both, since it stops on the live count and not on
                /// CommunicationNumbersMaxCount.
                /// </summary>
                public bool MoveNext()
                {
                    nIndex++;
                    return(nIndex < parent.CommunicationNumbersCount);
                }
    
                object IEnumerator.Current
                {
                    get
                    {
                        return(Current);
                    }
                }
            }
    

        }
    }
}

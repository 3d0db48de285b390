/*
 * Wraps one XML element of the messaging namespace and gives typed access to its eight patient
 * child elements, each found by namespace and local name through helpers inherited from the Node
 * base. For each child the class offers count, presence, indexed read, cursor walk, add, insert,
 * replace and remove. PatientRelationship and Gender are read and written as text converted
 * through their value types. The other six are handled as wrappers around the element node itself.
 * Every constructor links the eight nested collection objects back to this instance, and their
 * enumerators query the DOM again on each step.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using System.Xml;
    using System.Collections;

    /// <summary>
    /// This class corresponds to complex type "PatientType". 
    /// </summary>
    /// <summary>Complex type {http://www.surescripts.com/messaging}PatientType.</summary>
    internal class PatientType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
    {
        /// <summary>
        /// Each collection is created by its initializer but has no parent until
        /// setCollectionParents runs in the constructor. It exists so callers can foreach over the
        /// matching children; for example, foreach over MyNames yields one MandatoryPatientNameType
        /// per Name element.
        /// </summary>
        internal PatientRelationshipCollection MyPatientRelationships = new PatientRelationshipCollection();
        internal IdentificationCollection MyIdentifications = new IdentificationCollection();
        internal NameCollection MyNames = new NameCollection();
        internal GenderCollection MyGenders = new GenderCollection();
        internal DateOfBirthCollection MyDateOfBirths = new DateOfBirthCollection();
        internal AddressCollection MyAddresss = new AddressCollection();
        internal CommunicationNumbersCollection MyCommunicationNumberss = new CommunicationNumbersCollection();
        internal PatientLocationCollection MyPatientLocations = new PatientLocationCollection();

        /// <summary>Constructor that takes the root-node of a XmlDocument.</summary>
        internal PatientType(XmlDocument doc)
            : base(doc)
        {
            // Links the eight collection fields to this instance. Without this step, the
            // enumerators they create would hold a null parent and throw NullReferenceException on
            // the first MoveNext.
            setCollectionParents();
        }

        /// <summary>Constructor that takes an XmlNode.</summary>
        internal PatientType(XmlNode node)
            : base(node)
        {
            setCollectionParents();
        }
        /// <summary>
        /// Wraps an existing Node. Like every other constructor here, it must end with
        /// setCollectionParents so that foreach over the collection fields works.
        /// </summary>
        internal PatientType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
            : base(node)
        {
            setCollectionParents();
        }

        /// <summary>
        /// Creates the node from a document plus namespace, prefix and local name, then links the
        /// collections the same way the other constructors do.
        /// </summary>
        internal PatientType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
            : base(doc, namespaceURI, prefix, name)
        {
            setCollectionParents();
        }

        /// <summary>
        /// Adjusts the prefixes of child elements one element name at a time, in a fixed order: all
        /// PatientRelationship children first, then Identification, Name, Gender, DateOfBirth,
        /// Address, CommunicationNumbers and PatientLocation. Each loop starts at the first
        /// matching child and follows GetDomNextChild until it returns null, so the loop for an
        /// absent optional element simply does not run.
        /// </summary>
        internal override void AdjustPrefix()
        {
            for (XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship"); curNode != null; curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship", curNode))
            {
                // PatientRelationship holds only text, so only the child element itself is
                // adjusted and there is nothing beneath it to recurse into.
                InternalAdjustPrefix(curNode, true);
            }

            for (XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); curNode != null; curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode))
            {
                // The Identification element itself is adjusted before the wrapper recurses into
                // its own children.
                InternalAdjustPrefix(curNode, true);
                // A temporary PatientIDType over the same node carries the adjustment down to the
                // grandchildren; the wrapper is not kept afterwards.
                new PatientIDType(curNode).AdjustPrefix();
            }

            for (XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name"); curNode != null; curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                // Name children recurse through MandatoryPatientNameType, the same type that
                // GetNameAt returns.
                new MandatoryPatientNameType(curNode).AdjustPrefix();
            }

            for (XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Gender"); curNode != null; curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Gender", curNode))
            {
                // Like PatientRelationship, Gender is text-only, so no typed wrapper is built for
                // recursion.
                InternalAdjustPrefix(curNode, true);
            }

            for (XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateOfBirth"); curNode != null; curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateOfBirth", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                // DateOfBirth recurses through DateType, the same wrapper type that
                // GetDateOfBirthAt returns.
                new DateType(curNode).AdjustPrefix();
            }

            for (XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address"); curNode != null; curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType(curNode).AdjustPrefix();
            }

            for (XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); curNode != null; curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType(curNode).AdjustPrefix();
            }

            for (XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientLocation"); curNode != null; curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientLocation", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                // PatientLocation has the last loop. A child element name added to this type needs
                // its own loop in this method, or its prefix is never adjusted here.
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PatientLocationType(curNode).AdjustPrefix();
            }
        }
        /// <summary>Sets the typeAttribute to PatientType.</summary>
        internal void SetXsiType()
        {
            // The explicit cast requires the wrapped node to be an XmlElement; any other node type
            // throws InvalidCastException at this point.
            System.Xml.XmlElement elem = (XmlElement)domNode;
            // Uses the localName, namespaceURI, value overload, so the attribute is named type in
            // the XML Schema instance namespace. Calling this method again updates that same
            // attribute instead of adding a second one.
            elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "PatientType");
        }

        /// <summary>
        /// Sets the parent for all collections
        /// </summary>
        private void setCollectionParents()
        {
            // The order of these assignments does not matter, but every collection field needs
            // one. A collection added to the class and left out of this method would enumerate
            // with a null parent.
            this.MyPatientRelationships.Parent = this;
            this.MyIdentifications.Parent = this;
            this.MyNames.Parent = this;
            this.MyGenders.Parent = this;
            this.MyDateOfBirths.Parent = this;
            this.MyAddresss.Parent = this;
            this.MyCommunicationNumberss.Parent = this;
            this.MyPatientLocations.Parent = this;
        }

        #region PatientRelationship
        /// <summary>
        /// Lower schema bound for PatientRelationship; zero means the element may be absent. The
        /// add and insert methods in this class never read these bounds, so keeping the count
        /// within them is left to callers.
        /// </summary>
        internal static int PatientRelationshipMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// Upper bound of one occurrence, the same as for every other child of this type.
        /// </summary>
        internal static int PatientRelationshipMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Queries the live DOM children on each read instead of caching, so the value changes as
        /// soon as an element is added or removed. The PatientRelationship enumerator depends on
        /// this in MoveNext.
        /// </summary>
        internal int PatientRelationshipCount
        {
            get
            {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship");
            }
        }

        #region #CustomComplexElementProperty at 0 of PatientType

        /// <summary>
        /// Shortcut for the first PatientRelationship. Each read converts the element's value again
        /// into a new PatientRelationshipType3.
        /// </summary>
        internal PatientRelationshipType3 PatientRelationship
        {
            get
            {
                return this.GetPatientRelationshipAt(0);
            }
        }
        #endregion
        /// <summary>
        /// Method form of PatientRelationshipMinCount with the same constant. Both forms must be
        /// changed together if the bound changes.
        /// </summary>
        internal static int GetPatientRelationshipMinCount()
        {
            return 0;
        }

        internal static int GetPatientRelationshipMaxCount()
        {
            return 1;
        }

        /// <summary>
        /// Runs the same DOM query as the PatientRelationshipCount property, offered as a method.
        /// </summary>
        internal int GetPatientRelationshipCount()
        {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship");
        }

        /// <summary>
        /// Tests whether the element is present without reading or converting its value.
        /// </summary>
        internal bool HasPatientRelationship()
        {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship");
        }

        /// <summary>
        /// Returns a default-constructed value with no DOM node behind it. Nothing reaches the
        /// document until the value is passed to AddPatientRelationship or
        /// InsertPatientRelationshipAt.
        /// </summary>
        internal PatientRelationshipType3 NewPatientRelationship()
        {
            return new PatientRelationshipType3();
        }

        /// <summary>
        /// Picks the index-th child among PatientRelationship elements only, reads it through
        /// GetDomNodeValue and builds the result from that value rather than from the node. To
        /// write a change back, use ReplacePatientRelationshipAt.
        /// </summary>
        internal PatientRelationshipType3 GetPatientRelationshipAt(int index)
        {
            return new PatientRelationshipType3(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship", index)));
        }

        /// <summary>
        /// Cursor walk: start here, then pass the previous node to
        /// GetAdvancedPatientRelationshipCursor until it returns null. A null start means there is
        /// no such child.
        /// </summary>
        internal XmlNode GetStartingPatientRelationshipCursor()
        {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship");
        }

        /// <summary>
        /// Moves from curNode to the next child with the same namespace and local name, skipping
        /// any other elements in between.
        /// </summary>
        internal XmlNode GetAdvancedPatientRelationshipCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship", curNode);
        }

        /// <summary>
        /// Reads the value at a cursor obtained from the two cursor methods above.
        /// </summary>
        internal PatientRelationshipType3 GetPatientRelationshipValueAtCursor(XmlNode curNode)
        {
            // A null cursor, as returned once the walk passes the last child, is reported as an
            // XmlException rather than a NullReferenceException.
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }

            // Takes the element's InnerText, the concatenated text of all its descendants, as the
            // value.
            return new PatientRelationshipType3(curNode.InnerText);
        }

        /// <summary>
        /// Same result as the shortcut property: the value at index zero.
        /// </summary>
        internal PatientRelationshipType3 GetPatientRelationship()
        {
            return GetPatientRelationshipAt(0);
        }

        /// <summary>
        /// The index counts PatientRelationship children only, as in GetPatientRelationshipAt.
        /// </summary>
        internal void RemovePatientRelationshipAt(int index)
        {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship", index);
        }

        /// <summary>
        /// Removes only the first matching child; any further PatientRelationship elements stay in
        /// place.
        /// </summary>
        internal void RemovePatientRelationship()
        {
            RemovePatientRelationshipAt(0);
        }

        /// <summary>
        /// A value whose IsNull is true is not written: no element is appended and null is
        /// returned, so callers must allow for a null result. Otherwise the value's ToString text
        /// becomes the content of the new element, and that node is returned.
        /// </summary>
        internal XmlNode AddPatientRelationship(PatientRelationshipType3 newValue)
        {
            if (!newValue.IsNull())
            {
                return this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship", newValue.ToString());
            }
            return null;
        }

        /// <summary>
        /// As in AddPatientRelationship, an IsNull value is dropped without error. Because nothing
        /// is returned, a skipped insert cannot be detected from the call itself.
        /// </summary>
        internal void InsertPatientRelationshipAt(PatientRelationshipType3 newValue, int index)
        {
            if (!newValue.IsNull())
            {
                this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship", index, newValue.ToString());
            }
        }

        /// <summary>
        /// There is no IsNull check here, unlike add and insert: whatever newValue.ToString()
        /// yields is written, and a null reference throws NullReferenceException.
        /// </summary>
        internal void ReplacePatientRelationshipAt(PatientRelationshipType3 newValue, int index)
        {
            this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientRelationship", index, newValue.ToString());
        }
        #endregion

        #region Identification
        /// <summary>
        /// Identification is optional and single: zero or one occurrence.
        /// </summary>
        internal static int IdentificationMinCount
        {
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
        /// Live count of Identification children, queried again on every access like the other
        /// counts.
        /// </summary>
        internal int IdentificationCount
        {
            get
            {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
            }
        }

        #region #CustomComplexElementProperty at 0 of PatientType

        /// <summary>
        /// Returns a PatientIDType wrapping the first Identification element node itself, not a
        /// value parsed from its text as PatientRelationship does.
        /// </summary>
        internal PatientIDType Identification
        {
            get
            {
                return this.GetIdentificationAt(0);
            }
        }
        #endregion
        /// <summary>
        /// Method twin of IdentificationMinCount, returning the same zero.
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
        /// Tests for presence without building a wrapper.
        /// </summary>
        internal bool HasIdentification()
        {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
        }

        /// <summary>
        /// Creates an Identification element in the messaging namespace, owned by this node's
        /// document but not yet in the tree. It becomes part of the document only when passed to
        /// AddIdentification, InsertIdentificationAt or ReplaceIdentificationAt.
        /// </summary>
        internal PatientIDType NewIdentification()
        {
            return new PatientIDType(domNode.OwnerDocument.CreateElement("Identification", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Wraps the index-th Identification child; the index counts matching elements only.
        /// </summary>
        internal PatientIDType GetIdentificationAt(int index)
        {
            return new PatientIDType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index));
        }

        /// <summary>
        /// Follows the same cursor protocol as PatientRelationship, but the values read at the
        /// cursor wrap element nodes.
        /// </summary>
        internal XmlNode GetStartingIdentificationCursor()
        {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
        }

        internal XmlNode GetAdvancedIdentificationCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode);
        }

        internal PatientIDType GetIdentificationValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }

            // Wraps the cursor node itself, so the returned object stays tied to that element.
            return new PatientIDType(curNode);
        }

        internal PatientIDType GetIdentification()
        {
            return GetIdentificationAt(0);
        }

        internal void RemoveIdentificationAt(int index)
        {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index);
        }

        internal void RemoveIdentification()
        {
            RemoveIdentificationAt(0);
        }

        /// <summary>
        /// Passes the wrapper object, with namespace and name, to AppendDomElement instead of
        /// converting it to text. For that reason there is no IsNull filter here as there is for
        /// the text-valued children.
        /// </summary>
        internal XmlNode AddIdentification(PatientIDType newValue)
        {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Identification", newValue);
        }

        /// <summary>
        /// The index counts Identification children only, and the wrapper goes to
        /// InsertDomElementAt unchanged.
        /// </summary>
        internal void InsertIdentificationAt(PatientIDType newValue, int index)
        {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
        }

        /// <summary>
        /// Replacement goes through ReplaceDomElementAt with the wrapper, matching how add and
        /// insert handle this element.
        /// </summary>
        internal void ReplaceIdentificationAt(PatientIDType newValue, int index)
        {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
        }
        #endregion

        #region Name
        /// <summary>
        /// Name is required and single: exactly one occurrence. Gender and DateOfBirth are the
        /// other two children with these one-to-one bounds.
        /// </summary>
        internal static int NameMinCount
        {
            get
            {
                return 1;
            }
        }

        internal static int NameMaxCount
        {
            get
            {
                return 1;
            }
        }

        internal int NameCount
        {
            get
            {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name");
            }
        }

        #region #CustomComplexElementProperty at 0 of PatientType

        /// <summary>
        /// Shortcut to the required Name, wrapping the live element at index zero.
        /// </summary>
        internal MandatoryPatientNameType Name
        {
            get
            {
                return this.GetNameAt(0);
            }
        }
        #endregion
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
        /// Creates a Name element that is not yet attached. When a Name already exists, calling
        /// AddName with it leaves two Name children; ReplaceNameAt with index 0 keeps the count at
        /// one.
        /// </summary>
        internal MandatoryPatientNameType NewName()
        {
            return new MandatoryPatientNameType(domNode.OwnerDocument.CreateElement("Name", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Builds a MandatoryPatientNameType over the index-th Name child.
        /// </summary>
        internal MandatoryPatientNameType GetNameAt(int index)
        {
            return new MandatoryPatientNameType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name", index));
        }

        internal XmlNode GetStartingNameCursor()
        {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name");
        }

        internal XmlNode GetAdvancedNameCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode);
        }

        internal MandatoryPatientNameType GetNameValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }

            // Wraps the cursor node after the null check above.
            return new MandatoryPatientNameType(curNode);
        }

        internal MandatoryPatientNameType GetName()
        {
            return GetNameAt(0);
        }

        internal void RemoveNameAt(int index)
        {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name", index);
        }

        internal void RemoveName()
        {
            RemoveNameAt(0);
        }

        /// <summary>
        /// Appends without consulting NameCount. To keep exactly one Name, call
        /// ReplaceNameAt(value, 0) when HasName returns true.
        /// </summary>
        internal XmlNode AddName(MandatoryPatientNameType newValue)
        {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Name", newValue);
        }

        internal void InsertNameAt(MandatoryPatientNameType newValue, int index)
        {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue);
        }

        internal void ReplaceNameAt(MandatoryPatientNameType newValue, int index)
        {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue);
        }
        #endregion

        #region Gender
        /// <summary>
        /// Gender is required and single. Like PatientRelationship, it is stored as text converted
        /// through GenderType rather than as a wrapped element.
        /// </summary>
        internal static int GenderMinCount
        {
            get
            {
                return 1;
            }
        }

        internal static int GenderMaxCount
        {
            get
            {
                return 1;
            }
        }

        internal int GenderCount
        {
            get
            {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Gender");
            }
        }

        #region #CustomComplexElementProperty at 0 of PatientType

        /// <summary>
        /// Each read converts the first Gender element's value into a new GenderType that is not
        /// tied to the element.
        /// </summary>
        internal GenderType Gender
        {
            get
            {
                return this.GetGenderAt(0);
            }
        }
        #endregion
        internal static int GetGenderMinCount()
        {
            return 1;
        }

        internal static int GetGenderMaxCount()
        {
            return 1;
        }

        internal int GetGenderCount()
        {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Gender");
        }

        internal bool HasGender()
        {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Gender");
        }

        /// <summary>
        /// Returns an empty GenderType with no element behind it, unlike NewName or NewDateOfBirth,
        /// which create a DOM element.
        /// </summary>
        internal GenderType NewGender()
        {
            return new GenderType();
        }

        /// <summary>
        /// Reads the index-th Gender child through GetDomNodeValue and builds a GenderType from
        /// that value.
        /// </summary>
        internal GenderType GetGenderAt(int index)
        {
            return new GenderType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Gender", index)));
        }

        internal XmlNode GetStartingGenderCursor()
        {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Gender");
        }

        internal XmlNode GetAdvancedGenderCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Gender", curNode);
        }

        internal GenderType GetGenderValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }

            // The cursor node's InnerText is the source of the value here.
            return new GenderType(curNode.InnerText);
        }

        internal GenderType GetGender()
        {
            return GetGenderAt(0);
        }

        internal void RemoveGenderAt(int index)
        {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Gender", index);
        }

        internal void RemoveGender()
        {
            RemoveGenderAt(0);
        }

        /// <summary>
        /// IsNull values are skipped and null is returned. Because Gender has a minimum of one, a
        /// caller that only adds an IsNull GenderType leaves the required element absent.
        /// </summary>
        internal XmlNode AddGender(GenderType newValue)
        {
            if (!newValue.IsNull())
            {
                return this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Gender", newValue.ToString());
            }
            return null;
        }

        /// <summary>
        /// Does nothing for an IsNull value and reports nothing back.
        /// </summary>
        internal void InsertGenderAt(GenderType newValue, int index)
        {
            if (!newValue.IsNull())
            {
                this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Gender", index, newValue.ToString());
            }
        }

        /// <summary>
        /// No IsNull check: the value's text is written into the child at the given index.
        /// </summary>
        internal void ReplaceGenderAt(GenderType newValue, int index)
        {
            this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Gender", index, newValue.ToString());
        }
        #endregion

        #region DateOfBirth
        /// <summary>
        /// DateOfBirth is required and single, and it is handled as an element wrapped by DateType.
        /// </summary>
        internal static int DateOfBirthMinCount
        {
            get
            {
                return 1;
            }
        }

        internal static int DateOfBirthMaxCount
        {
            get
            {
                return 1;
            }
        }

        internal int DateOfBirthCount
        {
            get
            {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateOfBirth");
            }
        }

        #region #CustomComplexElementProperty at 0 of PatientType

        /// <summary>
        /// Wraps the first DateOfBirth element node.
        /// </summary>
        internal DateType DateOfBirth
        {
            get
            {
                return this.GetDateOfBirthAt(0);
            }
        }
        #endregion
        internal static int GetDateOfBirthMinCount()
        {
            return 1;
        }

        internal static int GetDateOfBirthMaxCount()
        {
            return 1;
        }

        internal int GetDateOfBirthCount()
        {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateOfBirth");
        }

        internal bool HasDateOfBirth()
        {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateOfBirth");
        }

        /// <summary>
        /// Creates a DateOfBirth element in the messaging namespace that is not part of the tree
        /// until it is added, inserted or used as a replacement.
        /// </summary>
        internal DateType NewDateOfBirth()
        {
            return new DateType(domNode.OwnerDocument.CreateElement("DateOfBirth", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Builds a DateType over the index-th DateOfBirth child; AdjustPrefix builds the same
        /// wrapper type for its recursion.
        /// </summary>
        internal DateType GetDateOfBirthAt(int index)
        {
            return new DateType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateOfBirth", index));
        }

        internal XmlNode GetStartingDateOfBirthCursor()
        {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateOfBirth");
        }

        internal XmlNode GetAdvancedDateOfBirthCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateOfBirth", curNode);
        }

        /// <summary>
        /// Throws XmlException on a null cursor; otherwise wraps the node.
        /// </summary>
        internal DateType GetDateOfBirthValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }

            return new DateType(curNode);
        }

        internal DateType GetDateOfBirth()
        {
            return GetDateOfBirthAt(0);
        }

        internal void RemoveDateOfBirthAt(int index)
        {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateOfBirth", index);
        }

        internal void RemoveDateOfBirth()
        {
            RemoveDateOfBirthAt(0);
        }

        /// <summary>
        /// Appends through the wrapper. Check HasDateOfBirth first to stay within the maximum of
        /// one.
        /// </summary>
        internal XmlNode AddDateOfBirth(DateType newValue)
        {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "DateOfBirth", newValue);
        }

        internal void InsertDateOfBirthAt(DateType newValue, int index)
        {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "DateOfBirth", index, newValue);
        }

        internal void ReplaceDateOfBirthAt(DateType newValue, int index)
        {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "DateOfBirth", index, newValue);
        }
        #endregion

        #region Address
        /// <summary>
        /// Address is optional and single.
        /// </summary>
        internal static int AddressMinCount
        {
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
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
            }
        }

        #region #CustomComplexElementProperty at 0 of PatientType

        /// <summary>
        /// AddressType is fully qualified throughout this region; the name resolves to the
        /// namespace this class itself is declared in.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType Address
        {
            get
            {
                return this.GetAddressAt(0);
            }
        }
        #endregion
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
        /// Creates an Address element owned by this node's document, not yet attached.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType NewAddress()
        {
            return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType(domNode.OwnerDocument.CreateElement("Address", "http://www.surescripts.com/messaging"));
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType GetAddressAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", index));
        }

        internal XmlNode GetStartingAddressCursor()
        {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
        }

        internal XmlNode GetAdvancedAddressCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode);
        }

        /// <summary>
        /// Throws XmlException on a null cursor; otherwise wraps the Address node.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType GetAddressValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }

            return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType(curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType GetAddress()
        {
            return GetAddressAt(0);
        }

        internal void RemoveAddressAt(int index)
        {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", index);
        }

        internal void RemoveAddress()
        {
            RemoveAddressAt(0);
        }

        /// <summary>
        /// Appends the wrapper without checking AddressCount against the maximum of one.
        /// </summary>
        internal XmlNode AddAddress(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType newValue)
        {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Address", newValue);
        }

        internal void InsertAddressAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType newValue, int index)
        {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
        }

        internal void ReplaceAddressAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType newValue, int index)
        {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
        }
        #endregion

        #region CommunicationNumbers
        /// <summary>
        /// CommunicationNumbers is optional and single.
        /// </summary>
        internal static int CommunicationNumbersMinCount
        {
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
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
            }
        }

        #region #CustomComplexElementProperty at 0 of PatientType

        /// <summary>
        /// Wraps the first CommunicationNumbers element node.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType CommunicationNumbers
        {
            get
            {
                return this.GetCommunicationNumbersAt(0);
            }
        }
        #endregion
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
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
        }

        internal bool HasCommunicationNumbers()
        {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
        }

        /// <summary>
        /// Creates a CommunicationNumbers element that is not yet in the tree.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType NewCommunicationNumbers()
        {
            return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType(domNode.OwnerDocument.CreateElement("CommunicationNumbers", "http://www.surescripts.com/messaging"));
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType GetCommunicationNumbersAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index));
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
        /// Throws XmlException on a null cursor; otherwise wraps the node.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType GetCommunicationNumbersValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }

            return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType(curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType GetCommunicationNumbers()
        {
            return GetCommunicationNumbersAt(0);
        }

        internal void RemoveCommunicationNumbersAt(int index)
        {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index);
        }

        internal void RemoveCommunicationNumbers()
        {
            RemoveCommunicationNumbersAt(0);
        }

        /// <summary>
        /// Appends through AppendDomElement with the wrapper, like the other element-valued
        /// children.
        /// </summary>
        internal XmlNode AddCommunicationNumbers(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType newValue)
        {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "CommunicationNumbers", newValue);
        }

        internal void InsertCommunicationNumbersAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType newValue, int index)
        {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
        }

        internal void ReplaceCommunicationNumbersAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType newValue, int index)
        {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
        }
        #endregion

        #region PatientLocation
        /// <summary>
        /// PatientLocation is optional and single, and it is the last child handled by this type.
        /// </summary>
        internal static int PatientLocationMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int PatientLocationMaxCount
        {
            get
            {
                return 1;
            }
        }

        internal int PatientLocationCount
        {
            get
            {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientLocation");
            }
        }

        #region #CustomComplexElementProperty at 0 of PatientType

        /// <summary>
        /// Wraps the first PatientLocation element node.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PatientLocationType PatientLocation
        {
            get
            {
                return this.GetPatientLocationAt(0);
            }
        }
        #endregion
        internal static int GetPatientLocationMinCount()
        {
            return 0;
        }

        internal static int GetPatientLocationMaxCount()
        {
            return 1;
        }

        internal int GetPatientLocationCount()
        {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientLocation");
        }

        internal bool HasPatientLocation()
        {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientLocation");
        }

        /// <summary>
        /// Creates a PatientLocation element that is not yet attached.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PatientLocationType NewPatientLocation()
        {
            return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PatientLocationType(domNode.OwnerDocument.CreateElement("PatientLocation", "http://www.surescripts.com/messaging"));
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PatientLocationType GetPatientLocationAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PatientLocationType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientLocation", index));
        }

        internal XmlNode GetStartingPatientLocationCursor()
        {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientLocation");
        }

        internal XmlNode GetAdvancedPatientLocationCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientLocation", curNode);
        }

        /// <summary>
        /// Throws XmlException on a null cursor; otherwise wraps the node.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PatientLocationType GetPatientLocationValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }

            return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PatientLocationType(curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PatientLocationType GetPatientLocation()
        {
            return GetPatientLocationAt(0);
        }

        internal void RemovePatientLocationAt(int index)
        {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PatientLocation", index);
        }

        internal void RemovePatientLocation()
        {
            RemovePatientLocationAt(0);
        }

        /// <summary>
        /// Appends the wrapper; HasPatientLocation tells whether one already exists.
        /// </summary>
        internal XmlNode AddPatientLocation(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PatientLocationType newValue)
        {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "PatientLocation", newValue);
        }

        internal void InsertPatientLocationAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PatientLocationType newValue, int index)
        {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "PatientLocation", index, newValue);
        }

        internal void ReplacePatientLocationAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PatientLocationType newValue, int index)
        {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "PatientLocation", index, newValue);
        }
        #endregion

        #region Inner classes and enumerators
        /// <summary>
        /// Thin IEnumerable over the PatientRelationship children. It stores nothing but its
        /// parent, so each enumeration reads the document as it stands when the enumeration runs.
        /// </summary>
        internal class PatientRelationshipCollection : IEnumerable
        {
            /// <summary>
            /// Assigned by setCollectionParents through the setter-only Parent property.
            /// </summary>
            private PatientType parent;
            internal PatientType Parent
            {
                set { parent = value; }
            }

            /// <summary>
            /// The non-generic interface entry point forwards to the typed method, so both paths
            /// produce the same enumerator.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }

            /// <summary>
            /// This typed GetEnumerator lets callers inside the assembly get
            /// PatientRelationshipType3 items without casting from object.
            /// </summary>
            internal PatientRelationshipEnumerator GetEnumerator()
            {
                return new PatientRelationshipEnumerator(this.parent);
            }

        }

        /// <summary>
        /// Index-based enumerator: it keeps only a position and asks the parent for the count and
        /// the item on each call, so it holds no DOM node between steps.
        /// </summary>
        internal class PatientRelationshipEnumerator : IEnumerator
        {
            private readonly PatientType parent;
            /// <summary>
            /// Position among the matching children; -1 means before the first item.
            /// </summary>
            private int nIndex;

            internal PatientRelationshipEnumerator(PatientType par)
            {
                this.parent = par;
                // Starting at -1 makes the first MoveNext land on index 0.
                this.nIndex = -1;
            }

            /// <summary>
            /// Builds the value again on each access, so two reads of Current return two separate
            /// objects.
            /// </summary>
            internal PatientRelationshipType3 Current
            {
                get { return parent.GetPatientRelationshipAt(nIndex); }
            }

            /// <summary>
            /// Resets the iterator
            /// </summary>
            public void Reset()
            {
                // Moves back to before the first item; the next MoveNext lands on index 0 again.
                this.nIndex = -1;
            }

            /// <summary>
            /// Moves to the next element
            /// </summary>
            public bool MoveNext()
            {
                // Example with one PatientRelationship child: the first call moves -1 to 0, and 0
                // < 1 returns true; the second call moves to 1, and 1 < 1 returns false.
                this.nIndex++;
                // The count is queried again on each step. Removing the current child during a
                // foreach shifts the following child down to the current index, so the next step
                // passes over it.
                return (this.nIndex < this.parent.PatientRelationshipCount);
            }

            /// <summary>
            /// Exposes the typed Current as object for the non-generic IEnumerator interface.
            /// </summary>
            object IEnumerator.Current
            {
                get { return Current; }
            }

        }
        /// <summary>
        /// Same pattern as PatientRelationshipCollection, for Identification children.
        /// </summary>
        internal class IdentificationCollection : IEnumerable
        {
            private PatientType parent;
            internal PatientType Parent
            {
                set { parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }

            internal IdentificationEnumerator GetEnumerator()
            {
                return new IdentificationEnumerator(this.parent);
            }

        }

        /// <summary>
        /// Enumerator over Identification children, whose Current wraps element nodes rather than
        /// parsed values.
        /// </summary>
        internal class IdentificationEnumerator : IEnumerator
        {
            private readonly PatientType parent;
            private int nIndex;

            internal IdentificationEnumerator(PatientType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }

            /// <summary>
            /// Each access creates a new PatientIDType over the element at nIndex.
            /// </summary>
            internal PatientIDType Current
            {
                get { return parent.GetIdentificationAt(nIndex); }
            }

            /// <summary>
            /// Resets the iterator
            /// </summary>
            public void Reset()
            {
                this.nIndex = -1;
            }

            /// <summary>
            /// Moves to the next element
            /// </summary>
            public bool MoveNext()
            {
                this.nIndex++;
                // With no Identification child, the first call moves to 0 and 0 < 0 returns false,
                // so a foreach body never runs.
                return (this.nIndex < this.parent.IdentificationCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }

        }
        /// <summary>
        /// Collection over Name children. When the document keeps the one-to-one bounds, it yields
        /// exactly one item.
        /// </summary>
        internal class NameCollection : IEnumerable
        {
            private PatientType parent;
            internal PatientType Parent
            {
                set { parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }

            internal NameEnumerator GetEnumerator()
            {
                return new NameEnumerator(this.parent);
            }

        }

        /// <summary>
        /// Enumerator over Name children, built the same way as the others.
        /// </summary>
        internal class NameEnumerator : IEnumerator
        {
            private readonly PatientType parent;
            private int nIndex;

            internal NameEnumerator(PatientType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }

            /// <summary>
            /// Each access wraps the Name element at nIndex in a new MandatoryPatientNameType.
            /// </summary>
            internal MandatoryPatientNameType Current
            {
                get { return parent.GetNameAt(nIndex); }
            }

            /// <summary>
            /// Resets the iterator
            /// </summary>
            public void Reset()
            {
                this.nIndex = -1;
            }

            /// <summary>
            /// Moves to the next element
            /// </summary>
            public bool MoveNext()
            {
                this.nIndex++;
                // Bounded by the live NameCount; with a single Name, the loop runs once.
                return (this.nIndex < this.parent.NameCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }

        }
        /// <summary>
        /// Collection over Gender children, whose items are converted values rather than element
        /// wrappers.
        /// </summary>
        internal class GenderCollection : IEnumerable
        {
            private PatientType parent;
            internal PatientType Parent
            {
                set { parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }

            internal GenderEnumerator GetEnumerator()
            {
                return new GenderEnumerator(this.parent);
            }

        }

        /// <summary>
        /// Enumerator over Gender children.
        /// </summary>
        internal class GenderEnumerator : IEnumerator
        {
            private readonly PatientType parent;
            private int nIndex;

            internal GenderEnumerator(PatientType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }

            internal GenderType Current
            {
                // Each access reads the Gender value again and builds a new GenderType, so an item
                // already returned does not reflect later edits.
                get { return parent.GetGenderAt(nIndex); }
            }

            /// <summary>
            /// Resets the iterator
            /// </summary>
            public void Reset()
            {
                this.nIndex = -1;
            }

            /// <summary>
            /// Moves to the next element
            /// </summary>
            public bool MoveNext()
            {
                this.nIndex++;
                // Bounded by the live GenderCount.
                return (this.nIndex < this.parent.GenderCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }

        }
        /// <summary>
        /// Collection over DateOfBirth children.
        /// </summary>
        internal class DateOfBirthCollection : IEnumerable
        {
            private PatientType parent;
            internal PatientType Parent
            {
                set { parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }

            internal DateOfBirthEnumerator GetEnumerator()
            {
                return new DateOfBirthEnumerator(this.parent);
            }

        }

        /// <summary>
        /// Enumerator over DateOfBirth children, yielding DateType wrappers.
        /// </summary>
        internal class DateOfBirthEnumerator : IEnumerator
        {
            private readonly PatientType parent;
            private int nIndex;

            internal DateOfBirthEnumerator(PatientType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }

            internal DateType Current
            {
                // Each access wraps the DateOfBirth element at nIndex in a new DateType.
                get { return parent.GetDateOfBirthAt(nIndex); }
            }

            /// <summary>
            /// Resets the iterator
            /// </summary>
            public void Reset()
            {
                this.nIndex = -1;
            }

            /// <summary>
            /// Moves to the next element
            /// </summary>
            public bool MoveNext()
            {
                this.nIndex++;
                // Bounded by the live DateOfBirthCount.
                return (this.nIndex < this.parent.DateOfBirthCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }

        }
        /// <summary>
        /// Collection over Address children.
        /// </summary>
        internal class AddressCollection : IEnumerable
        {
            private PatientType parent;
            internal PatientType Parent
            {
                set { parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }

            internal AddressEnumerator GetEnumerator()
            {
                return new AddressEnumerator(this.parent);
            }

        }

        /// <summary>
        /// Enumerator over Address children.
        /// </summary>
        internal class AddressEnumerator : IEnumerator
        {
            private readonly PatientType parent;
            private int nIndex;

            internal AddressEnumerator(PatientType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }

            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType Current
            {
                get { return parent.GetAddressAt(nIndex); }
            }

            /// <summary>
            /// Resets the iterator
            /// </summary>
            public void Reset()
            {
                this.nIndex = -1;
            }

            /// <summary>
            /// Moves to the next element
            /// </summary>
            public bool MoveNext()
            {
                this.nIndex++;
                // Bounded by the live AddressCount; with no Address, the first call returns false.
                return (this.nIndex < this.parent.AddressCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }

        }
        /// <summary>
        /// Collection over CommunicationNumbers children.
        /// </summary>
        internal class CommunicationNumbersCollection : IEnumerable
        {
            private PatientType parent;
            internal PatientType Parent
            {
                set { parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }

            internal CommunicationNumbersEnumerator GetEnumerator()
            {
                return new CommunicationNumbersEnumerator(this.parent);
            }

        }

        /// <summary>
        /// Enumerator over CommunicationNumbers children.
        /// </summary>
        internal class CommunicationNumbersEnumerator : IEnumerator
        {
            private readonly PatientType parent;
            private int nIndex;

            internal CommunicationNumbersEnumerator(PatientType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }

            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType Current
            {
                get { return parent.GetCommunicationNumbersAt(nIndex); }
            }

            /// <summary>
            /// Resets the iterator
            /// </summary>
            public void Reset()
            {
                this.nIndex = -1;
            }

            /// <summary>
            /// Moves to the next element
            /// </summary>
            public bool MoveNext()
            {
                this.nIndex++;
                // Bounded by the live CommunicationNumbersCount.
                return (this.nIndex < this.parent.CommunicationNumbersCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }

        }
        /// <summary>
        /// Collection over PatientLocation children, the last of the eight collection types.
        /// </summary>
        internal class PatientLocationCollection : IEnumerable
        {
            private PatientType parent;
            internal PatientType Parent
            {
                set { parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }

            internal PatientLocationEnumerator GetEnumerator()
            {
                return new PatientLocationEnumerator(this.parent);
            }

        }

        /// <summary>
        /// Enumerator over PatientLocation children.
        /// </summary>
        internal class PatientLocationEnumerator : IEnumerator
        {
            private readonly PatientType parent;
            private int nIndex;

            internal PatientLocationEnumerator(PatientType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }

            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PatientLocationType Current
            {
                // Each access wraps the PatientLocation element at nIndex in a new
                // PatientLocationType.
                get { return parent.GetPatientLocationAt(nIndex); }
            }

            /// <summary>
            /// Resets the iterator
            /// </summary>
            public void Reset()
            {
                this.nIndex = -1;
            }

            /// <summary>
            /// Moves to the next element
            /// </summary>
            public bool MoveNext()
            {
                this.nIndex++;
                // Bounded by the live PatientLocationCount; with no PatientLocation child, the
                // first call returns false.
                return (this.nIndex < this.parent.PatientLocationCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }

        }
        #endregion
    }
}

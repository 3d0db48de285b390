namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    using System;
    using System.Xml;
    using System.Collections;
    using System.Net.Sockets;
    using System.Runtime.InteropServices;
    using GalraNo.Hie.Discrete.Parsing.Utils;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
    
    /// <summary>
    /// A field that may contain a Null Flavor value.
    /// </summary>
    internal class adxp_city : Node
    {
        /// <summary>
        /// A collection of nullFlavor attributes.
        /// </summary>
        internal adxp_city.nullFlavorCollection MynullFlavors = new adxp_city.nullFlavorCollection();

        /// <summary>
        /// A collection of representation attributes.
        /// </summary>
        internal adxp_city.representationCollection Myrepresentations = new adxp_city.representationCollection();

        /// <summary>
        /// A collection of mediaType attributes.
        /// </summary>
        internal adxp_city.mediaTypeCollection MymediaTypes = new adxp_city.mediaTypeCollection();

        /// <summary>
        /// A collection of language attributes.
        /// </summary>
        internal adxp_city.languageCollection Mylanguages = new adxp_city.languageCollection();

        /// <summary>
        /// A collection of compression attributes.
        /// </summary>
        internal adxp_city.compressionCollection Mycompressions = new adxp_city.compressionCollection();

        /// <summary>
        /// A collection of integrityCheck attributes.
        /// </summary>
        internal adxp_city.integrityCheckCollection MyintegrityChecks = new adxp_city.integrityCheckCollection();

        /// <summary>
        /// A collection of integrityCheckAlgorithm attributes.
        /// </summary>
        internal adxp_city.integrityCheckAlgorithmCollection MyintegrityCheckAlgorithms = new adxp_city.integrityCheckAlgorithmCollection();

        /// <summary>
        /// A collection of partType attributes.
        /// </summary>
        internal adxp_city.partTypeCollection MypartTypes = new adxp_city.partTypeCollection();

        /// <summary>
        /// Default Constructor
        /// </summary>
        internal adxp_city(XmlDocument doc) : 
                base(doc)
        {
            // Sets the collection parents before any caller can enumerate them. The same call is
            // repeated in each constructor below.
            SetCollectionParents();
        }

        /// <summary>
        /// This constructor is used to wrap an Dom Element
        /// </summary>
        /// <param name="node"> an XmlNode to be wrapped</param>
        internal adxp_city(XmlNode node) : 
                base(node)
        {
            // Wrapping an existing element still needs the back-links, because the collection
            // fields are new objects for every wrapper.
            SetCollectionParents();
        }

        /// <summary>
        /// This constructor is used for making strongly typed copies of nodes.
        /// </summary>
        /// <param name="node"> an XmlNode to be strongly typed</param>
        internal adxp_city(Node node) : 
                base(node)
        {
            // A typed copy gets its own collection objects, so their parent must be set to this
            // instance and not the source.
            SetCollectionParents();
        }

        /// <summary>
        /// This constructor is used to wrap an explicit Dom node
        /// </summary>
        /// <param name="doc"> The Dom document context</param>
        /// <param name="namespaceURI"> The namespace URI of the node</param>
        /// <param name="prefix"> The prefix of the node</param>
        /// <param name="name"> The name of the node</param>
        internal adxp_city(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : 
                base(doc, namespaceURI, prefix, name)
        {
            // Kept in step with the other constructors so enumeration works no matter how the node
            // was created.
            SetCollectionParents();
        }

        /// <summary>
        /// public access properties.
        /// </summary>
        internal SchemaString GetValue()
        {
            // Reads the text of the wrapped node on each call; nothing is cached, so later DOM
            // edits show up at once.
            return new SchemaString(Node.GetDomNodeValue(this.domNode));
        }

        /// <summary>
        /// newValue.ToString() is called directly, so a null argument throws a
        /// NullReferenceException before the DOM is touched.
        /// </summary>
        internal void SetValue(ISchemaType newValue)
        {
            Node.SetDomNodeValue(this.domNode, newValue.ToString());
        }

        /// <summary>
        /// Same effect as SetValue; it exists as a second entry point for the same write.
        /// </summary>
        internal void Assign(ISchemaType newValue)
        {
            SetValue(newValue);
        }

        /// <summary>
        /// Same read and write as GetValue and SetValue. The setter also throws a
        /// NullReferenceException when given null.
        /// </summary>
        internal SchemaString Value
        {
            get
            {
                return new SchemaString(Node.GetDomNodeValue(this.domNode));
            }
            set
            {
                Node.SetDomNodeValue(this.domNode, value.ToString());
            }
        }

        /// <summary>
        /// This method AdjustPrefix
        /// </summary>
        internal override void AdjustPrefix()
        {
            // Each attribute is matched with an empty namespace URI, meaning an unqualified
            // attribute, and is passed to InternalAdjustPrefix with false. The eight loops cover
            // every attribute this type knows. An attribute added to the type needs its own loop
            // here, or its prefix is left unadjusted.
            for (
            	System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"); 
            	curNode != null; 
            	curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode)
            )
            {
                // Every nullFlavor attribute found is visited, even though MaxCount is 1.
                InternalAdjustPrefix(curNode, false);
            }
            for (
            	System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation"); 
            	curNode != null; 
            	curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", curNode)
            )
            {
                InternalAdjustPrefix(curNode, false);
            }
            for (
            	System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType"); 
            	curNode != null; 
            	curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", curNode)
            )
            {
                InternalAdjustPrefix(curNode, false);
            }
            for (
            	System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language"); 
            	curNode != null; 
            	curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", curNode)
            )
            {
                InternalAdjustPrefix(curNode, false);
            }
            for (
            	System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression"); 
            	curNode != null; 
            	curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", curNode)
            )
            {
                InternalAdjustPrefix(curNode, false);
            }
            for (
            	System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck"); 
            	curNode != null; 
            	curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", curNode)
            )
            {
                InternalAdjustPrefix(curNode, false);
            }
            for (
            	System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm"); 
            	curNode != null; 
            	curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", curNode)
            )
            {
                InternalAdjustPrefix(curNode, false);
            }
            // partType is handled the same way as the other attributes, with an empty namespace
            // and false.
            for (
            	System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType"); 
            	curNode != null; 
            	curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", curNode)
            )
            {
                InternalAdjustPrefix(curNode, false);
            }
        }

        /// <summary>
        /// nullFlavor is an attribute
        /// </summary>
        internal static int GetnullFlavorMinCount()
        {
            // Zero means the attribute is optional, so an element without it is valid for this
            // type.
            return 0;
        }

        /// <summary>
        /// nullFlavor is an attribute
        /// </summary>
        internal static int nullFlavorMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// nullFlavor is an attribute
        /// </summary>
        internal static int GetnullFlavorMaxCount()
        {
            // Only reports the limit. AddnullFlavor and InsertnullFlavorAt do not read this value,
            // so they do not block a second attribute.
            return 1;
        }

        /// <summary>
        /// nullFlavor is an attribute
        /// </summary>
        internal static int nullFlavorMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// This method returns the nullFlavorCount.
        /// </summary>
        internal int GetnullFlavorCount()
        {
            // Counts only unqualified nullFlavor attributes; a prefixed attribute with the same
            // local name is not counted.
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }

        /// <summary>
        /// nullFlavor is an attribute
        /// </summary>
        internal int nullFlavorCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
            }
        }

        /// <summary>
        /// This method determines if nullFlavor exists.
        /// </summary>
        internal bool HasnullFlavor()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }

        /// <summary>
        /// This method creates nullFlavor.
        /// </summary>
        internal NullFlavor NewnullFlavor()
        {
            return new NullFlavor();
        }

        /// <summary>
        /// This method returns the nullFlavor at in index.
        /// </summary>
        internal NullFlavor GetnullFlavorAt(int index)
        {
            // Index 0 is the first match. How an index past the end behaves is decided by
            // GetDomChildAt, so check the count first.
            return new NullFlavor(Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index)));
        }

        /// <summary>
        /// This method returns the starting cursor for nullFlavor
        /// </summary>
        internal System.Xml.XmlNode GetStartingnullFlavorCursor()
        {
            // Returns null when the attribute is absent. A loop starts here and calls the advance
            // method until it gets null.
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }

        /// <summary>
        /// This method returns the advanced cursor for the given nullFlavor cursor.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode)
        {
            // Returns null after the last match, which ends a cursor loop.
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode);
        }

        /// <summary>
        /// This method returns the nullFlavor for the given cursor.
        /// </summary>
        internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode)
        {
            // A null cursor, meaning the walk has ended or the attribute is absent, is reported as
            // an XmlException rather than a null value.
            if ( curNode == null )
                throw new System.Xml.XmlException("Out of range");
            return new NullFlavor(curNode.Value);
        }

        /// <summary>
        /// This method returns the nullFlavor.
        /// </summary>
        internal NullFlavor GetnullFlavor()
        {
            // Reads only the first occurrence; with MaxCount 1 that is the only one expected.
            return GetnullFlavorAt(0);
        }

        /// <summary>
        /// This method returns the nullFlavor.
        /// </summary>
        internal NullFlavor nullFlavor
        {
            get
            {
                // Same as GetnullFlavor; the property has no setter, so writes go through the Add,
                // Insert and Replace methods.
                return GetnullFlavorAt(0);
            }
        }

        /// <summary>
        /// This method removes an nullFlavor at index.
        /// </summary>
        internal void RemovenullFlavorAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index);
        }

        /// <summary>
        /// This method removes a nullFlavor.
        /// </summary>
        internal void RemovenullFlavor()
        {
            // Removes the first occurrence only.
            RemovenullFlavorAt(0);
        }

        /// <summary>
        /// This method adds a nullFlavor.
        /// </summary>
        internal void AddnullFlavor(NullFlavor newValue)
        {
            // A value that reports IsNull is silently skipped, so the call can leave the element
            // unchanged.
            if ( !newValue.IsNull() )
            AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", newValue.ToString());
        }

        /// <summary>
        /// This method inserts a nullFlavor at a given index.
        /// </summary>
        internal void InsertnullFlavorAt(NullFlavor newValue, int index)
        {
            // Skips IsNull values in the same way as AddnullFlavor, leaving the element unchanged.
            if ( !newValue.IsNull() )
            InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }

        /// <summary>
        /// This method replaces a nullFlavor at a given index.
        /// </summary>
        internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
        {
            // No IsNull check here, so whatever ToString returns is written over the existing
            // value.
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }

        /// <summary>
        /// representation is an attribute
        /// </summary>
        internal static int GetrepresentationMinCount()
        {
            return 0;
        }

        /// <summary>
        /// representation is an attribute
        /// </summary>
        internal static int representationMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// representation is an attribute
        /// </summary>
        internal static int GetrepresentationMaxCount()
        {
            // Only reports the limit; the Add and Insert methods do not read it.
            return 1;
        }

        /// <summary>
        /// representation is an attribute
        /// </summary>
        internal static int representationMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// This method returns the representationCount.
        /// </summary>
        internal int GetrepresentationCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation");
        }

        /// <summary>
        /// representation is an attribute
        /// </summary>
        internal int representationCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation");
            }
        }

        /// <summary>
        /// This method determines if representation exists.
        /// </summary>
        internal bool Hasrepresentation()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation");
        }

        /// <summary>
        /// This method creates representation.
        /// </summary>
        internal BinaryDataEncoding Newrepresentation()
        {
            return new BinaryDataEncoding();
        }

        /// <summary>
        /// This method returns the representation at in index.
        /// </summary>
        internal BinaryDataEncoding GetrepresentationAt(int index)
        {
            // Index 0 is the first match; check representationCount before reading past it.
            return new BinaryDataEncoding(Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", index)));
        }

        /// <summary>
        /// This method returns the starting cursor for representation
        /// </summary>
        internal System.Xml.XmlNode GetStartingrepresentationCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation");
        }

        /// <summary>
        /// This method returns the advanced cursor for the given representation cursor.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedrepresentationCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", curNode);
        }

        /// <summary>
        /// This method returns the representation for the given cursor.
        /// </summary>
        internal BinaryDataEncoding GetrepresentationValueAtCursor(System.Xml.XmlNode curNode)
        {
            // A null cursor means the walk has ended or the attribute is absent, and is reported
            // as an XmlException.
            if ( curNode == null )
                throw new System.Xml.XmlException("Out of range");
            return new BinaryDataEncoding(curNode.Value);
        }

        /// <summary>
        /// This method returns the representation.
        /// </summary>
        internal BinaryDataEncoding Getrepresentation()
        {
            // Reads the first occurrence only.
            return GetrepresentationAt(0);
        }

        /// <summary>
        /// This method returns the representation.
        /// </summary>
        internal BinaryDataEncoding representation
        {
            get
            {
                return GetrepresentationAt(0);
            }
        }

        /// <summary>
        /// This method removes an representation at index.
        /// </summary>
        internal void RemoverepresentationAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", index);
        }

        /// <summary>
        /// This method removes a representation.
        /// </summary>
        internal void Removerepresentation()
        {
            RemoverepresentationAt(0);
        }

        /// <summary>
        /// This method adds a representation.
        /// </summary>
        internal void Addrepresentation(BinaryDataEncoding newValue)
        {
            // IsNull values are skipped, so this call may leave the element unchanged.
            if ( !newValue.IsNull() )
            AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", newValue.ToString());
        }

        /// <summary>
        /// This method inserts a representation at a given index.
        /// </summary>
        internal void InsertrepresentationAt(BinaryDataEncoding newValue, int index)
        {
            // IsNull values are skipped, as in Addrepresentation.
            if ( !newValue.IsNull() )
            InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", index, newValue.ToString());
        }

        /// <summary>
        /// This method replaces a representation at a given index.
        /// </summary>
        internal void ReplacerepresentationAt(BinaryDataEncoding newValue, int index)
        {
            // No IsNull check; the value's ToString result is written as is.
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", index, newValue.ToString());
        }

        /// <summary>
        /// mediaType is an attribute
        /// </summary>
        internal static int GetmediaTypeMinCount()
        {
            return 0;
        }

        /// <summary>
        /// mediaType is an attribute
        /// </summary>
        internal static int mediaTypeMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// mediaType is an attribute
        /// </summary>
        internal static int GetmediaTypeMaxCount()
        {
            // Only reports the limit; the Add and Insert methods do not read it.
            return 1;
        }

        /// <summary>
        /// mediaType is an attribute
        /// </summary>
        internal static int mediaTypeMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// This method returns the mediaTypeCount.
        /// </summary>
        internal int GetmediaTypeCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType");
        }

        /// <summary>
        /// mediaType is an attribute
        /// </summary>
        internal int mediaTypeCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType");
            }
        }

        /// <summary>
        /// This method determines if mediaType exists.
        /// </summary>
        internal bool HasmediaType()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType");
        }

        /// <summary>
        /// This method creates mediaType.
        /// </summary>
        internal SchemaString NewmediaType()
        {
            return new SchemaString();
        }

        /// <summary>
        /// This method returns the mediaType at in index.
        /// </summary>
        internal SchemaString GetmediaTypeAt(int index)
        {
            // Index 0 is the first match; check mediaTypeCount before reading past it.
            return new SchemaString(Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", index)));
        }

        /// <summary>
        /// This method returns the starting cursor for mediaType
        /// </summary>
        internal System.Xml.XmlNode GetStartingmediaTypeCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType");
        }

        /// <summary>
        /// This method returns the advanced cursor for the given mediaType cursor.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedmediaTypeCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", curNode);
        }

        /// <summary>
        /// This method returns the mediaType for the given cursor.
        /// </summary>
        internal SchemaString GetmediaTypeValueAtCursor(System.Xml.XmlNode curNode)
        {
            // A null cursor means the walk has ended or the attribute is absent, and is reported
            // as an XmlException.
            if ( curNode == null )
                throw new System.Xml.XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }

        /// <summary>
        /// This method returns the mediaType.
        /// </summary>
        internal SchemaString GetmediaType()
        {
            return GetmediaTypeAt(0);
        }

        /// <summary>
        /// This method returns the mediaType.
        /// </summary>
        internal SchemaString mediaType
        {
            get
            {
                return GetmediaTypeAt(0);
            }
        }

        /// <summary>
        /// This method removes an mediaType at index.
        /// </summary>
        internal void RemovemediaTypeAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", index);
        }

        /// <summary>
        /// This method removes a mediaType.
        /// </summary>
        internal void RemovemediaType()
        {
            RemovemediaTypeAt(0);
        }

        /// <summary>
        /// This method adds a mediaType.
        /// </summary>
        internal void AddmediaType(SchemaString newValue)
        {
            // IsNull values are skipped, so this call may leave the element unchanged.
            if ( !newValue.IsNull() )
            AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", newValue.ToString());
        }

        /// <summary>
        /// This method inserts a mediaType at a given index.
        /// </summary>
        internal void InsertmediaTypeAt(SchemaString newValue, int index)
        {
            if ( !newValue.IsNull() )
            InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", index, newValue.ToString());
        }

        /// <summary>
        /// This method replaces a mediaType at a given index.
        /// </summary>
        internal void ReplacemediaTypeAt(SchemaString newValue, int index)
        {
            // No IsNull check; the value's ToString result is written as is.
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", index, newValue.ToString());
        }

        /// <summary>
        /// language is an attribute
        /// </summary>
        internal static int GetlanguageMinCount()
        {
            return 0;
        }

        /// <summary>
        /// language is an attribute
        /// </summary>
        internal static int languageMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// language is an attribute
        /// </summary>
        internal static int GetlanguageMaxCount()
        {
            // Only reports the limit; the Add and Insert methods do not read it.
            return 1;
        }

        /// <summary>
        /// language is an attribute
        /// </summary>
        internal static int languageMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// This method returns the languageCount.
        /// </summary>
        internal int GetlanguageCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
        }

        /// <summary>
        /// language is an attribute
        /// </summary>
        internal int languageCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
            }
        }

        /// <summary>
        /// This method determines if language exists.
        /// </summary>
        internal bool Haslanguage()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
        }

        /// <summary>
        /// This method creates language.
        /// </summary>
        internal SchemaString Newlanguage()
        {
            return new SchemaString();
        }

        /// <summary>
        /// This method returns the language at in index.
        /// </summary>
        internal SchemaString GetlanguageAt(int index)
        {
            // Index 0 is the first match; check languageCount before reading past it.
            return new SchemaString(Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index)));
        }

        /// <summary>
        /// This method returns the starting cursor for language
        /// </summary>
        internal System.Xml.XmlNode GetStartinglanguageCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
        }

        /// <summary>
        /// This method returns the advanced cursor for the given language cursor.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedlanguageCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", curNode);
        }

        /// <summary>
        /// This method returns the language for the given cursor.
        /// </summary>
        internal SchemaString GetlanguageValueAtCursor(System.Xml.XmlNode curNode)
        {
            // A null cursor means the walk has ended or the attribute is absent, and is reported
            // as an XmlException.
            if ( curNode == null )
                throw new System.Xml.XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }

        /// <summary>
        /// This method returns the language.
        /// </summary>
        internal SchemaString Getlanguage()
        {
            return GetlanguageAt(0);
        }

        /// <summary>
        /// This method returns the language.
        /// </summary>
        internal SchemaString language
        {
            get
            {
                return GetlanguageAt(0);
            }
        }

        /// <summary>
        /// This method removes an language at index.
        /// </summary>
        internal void RemovelanguageAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index);
        }

        /// <summary>
        /// This method removes a language.
        /// </summary>
        internal void Removelanguage()
        {
            RemovelanguageAt(0);
        }

        /// <summary>
        /// This method adds a language.
        /// </summary>
        internal void Addlanguage(SchemaString newValue)
        {
            // IsNull values are skipped, so this call may leave the element unchanged.
            if ( !newValue.IsNull() )
            AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", newValue.ToString());
        }

        /// <summary>
        /// This method inserts a language at a given index.
        /// </summary>
        internal void InsertlanguageAt(SchemaString newValue, int index)
        {
            if ( !newValue.IsNull() )
            InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index, newValue.ToString());
        }

        /// <summary>
        /// This method replaces a language at a given index.
        /// </summary>
        internal void ReplacelanguageAt(SchemaString newValue, int index)
        {
            // No IsNull check; the value's ToString result is written as is.
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index, newValue.ToString());
        }

        /// <summary>
        /// compression is an attribute
        /// </summary>
        internal static int GetcompressionMinCount()
        {
            return 0;
        }

        /// <summary>
        /// compression is an attribute
        /// </summary>
        internal static int compressionMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// compression is an attribute
        /// </summary>
        internal static int GetcompressionMaxCount()
        {
            // Only reports the limit; the Add and Insert methods do not read it.
            return 1;
        }

        /// <summary>
        /// compression is an attribute
        /// </summary>
        internal static int compressionMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// This method returns the compressionCount.
        /// </summary>
        internal int GetcompressionCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression");
        }

        /// <summary>
        /// compression is an attribute
        /// </summary>
        internal int compressionCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression");
            }
        }

        /// <summary>
        /// This method determines if compression exists.
        /// </summary>
        internal bool Hascompression()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression");
        }

        /// <summary>
        /// This method creates compression.
        /// </summary>
        internal CompressionAlgorithm Newcompression()
        {
            return new CompressionAlgorithm();
        }

        /// <summary>
        /// This method returns the compression at in index.
        /// </summary>
        internal CompressionAlgorithm GetcompressionAt(int index)
        {
            // Index 0 is the first match; check compressionCount before reading past it.
            return new CompressionAlgorithm(Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", index)));
        }

        /// <summary>
        /// This method returns the starting cursor for compression
        /// </summary>
        internal System.Xml.XmlNode GetStartingcompressionCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression");
        }

        /// <summary>
        /// This method returns the advanced cursor for the given compression cursor.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedcompressionCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", curNode);
        }

        /// <summary>
        /// This method returns the compression for the given cursor.
        /// </summary>
        internal CompressionAlgorithm GetcompressionValueAtCursor(System.Xml.XmlNode curNode)
        {
            // A null cursor means the walk has ended or the attribute is absent, and is reported
            // as an XmlException.
            if ( curNode == null )
                throw new System.Xml.XmlException("Out of range");
            return new CompressionAlgorithm(curNode.Value);
        }

        /// <summary>
        /// This method returns the compression.
        /// </summary>
        internal CompressionAlgorithm Getcompression()
        {
            return GetcompressionAt(0);
        }

        /// <summary>
        /// This method returns the compression.
        /// </summary>
        internal CompressionAlgorithm compression
        {
            get
            {
                return GetcompressionAt(0);
            }
        }

        /// <summary>
        /// This method removes an compression at index.
        /// </summary>
        internal void RemovecompressionAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", index);
        }

        /// <summary>
        /// This method removes a compression.
        /// </summary>
        internal void Removecompression()
        {
            RemovecompressionAt(0);
        }

        /// <summary>
        /// This method adds a compression.
        /// </summary>
        internal void Addcompression(CompressionAlgorithm newValue)
        {
            // IsNull values are skipped, so this call may leave the element unchanged.
            if ( !newValue.IsNull() )
            AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", newValue.ToString());
        }

        /// <summary>
        /// This method inserts a compression at a given index.
        /// </summary>
        internal void InsertcompressionAt(CompressionAlgorithm newValue, int index)
        {
            if ( !newValue.IsNull() )
            InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", index, newValue.ToString());
        }

        /// <summary>
        /// This method replaces a compression at a given index.
        /// </summary>
        internal void ReplacecompressionAt(CompressionAlgorithm newValue, int index)
        {
            // No IsNull check; the value's ToString result is written as is.
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", index, newValue.ToString());
        }

        /// <summary>
        /// integrityCheck is an attribute
        /// </summary>
        internal static int GetintegrityCheckMinCount()
        {
            return 0;
        }

        /// <summary>
        /// integrityCheck is an attribute
        /// </summary>
        internal static int integrityCheckMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// integrityCheck is an attribute
        /// </summary>
        internal static int GetintegrityCheckMaxCount()
        {
            // Only reports the limit; the Add and Insert methods do not read it.
            return 1;
        }

        /// <summary>
        /// integrityCheck is an attribute
        /// </summary>
        internal static int integrityCheckMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// This method returns the integrityCheckCount.
        /// </summary>
        internal int GetintegrityCheckCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck");
        }

        /// <summary>
        /// integrityCheck is an attribute
        /// </summary>
        internal int integrityCheckCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck");
            }
        }

        /// <summary>
        /// This method determines if integrityCheck exists.
        /// </summary>
        internal bool HasintegrityCheck()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck");
        }

        /// <summary>
        /// This method creates integrityCheck.
        /// </summary>
        internal SchemaBase64Binary NewintegrityCheck()
        {
            return new SchemaBase64Binary();
        }

        /// <summary>
        /// This method returns the integrityCheck at in index.
        /// </summary>
        internal SchemaBase64Binary GetintegrityCheckAt(int index)
        {
            // The attribute text is passed to SchemaBase64Binary as it is; any decoding happens in
            // that type.
            return new SchemaBase64Binary(Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", index)));
        }

        /// <summary>
        /// This method returns the starting cursor for integrityCheck
        /// </summary>
        internal System.Xml.XmlNode GetStartingintegrityCheckCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck");
        }

        /// <summary>
        /// This method returns the advanced cursor for the given integrityCheck cursor.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedintegrityCheckCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", curNode);
        }

        /// <summary>
        /// This method returns the integrityCheck for the given cursor.
        /// </summary>
        internal SchemaBase64Binary GetintegrityCheckValueAtCursor(System.Xml.XmlNode curNode)
        {
            // A null cursor means the walk has ended or the attribute is absent, and is reported
            // as an XmlException.
            if ( curNode == null )
                throw new System.Xml.XmlException("Out of range");
            return new SchemaBase64Binary(curNode.Value);
        }

        /// <summary>
        /// This method returns the integrityCheck.
        /// </summary>
        internal SchemaBase64Binary GetintegrityCheck()
        {
            return GetintegrityCheckAt(0);
        }

        /// <summary>
        /// This method returns the integrityCheck.
        /// </summary>
        internal SchemaBase64Binary integrityCheck
        {
            get
            {
                return GetintegrityCheckAt(0);
            }
        }

        /// <summary>
        /// This method removes an integrityCheck at index.
        /// </summary>
        internal void RemoveintegrityCheckAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", index);
        }

        /// <summary>
        /// This method removes a integrityCheck.
        /// </summary>
        internal void RemoveintegrityCheck()
        {
            RemoveintegrityCheckAt(0);
        }

        /// <summary>
        /// This method adds a integrityCheck.
        /// </summary>
        internal void AddintegrityCheck(SchemaBase64Binary newValue)
        {
            // IsNull values are skipped; otherwise the value's ToString result is stored as the
            // attribute text.
            if ( !newValue.IsNull() )
            AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", newValue.ToString());
        }

        /// <summary>
        /// This method inserts a integrityCheck at a given index.
        /// </summary>
        internal void InsertintegrityCheckAt(SchemaBase64Binary newValue, int index)
        {
            if ( !newValue.IsNull() )
            InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", index, newValue.ToString());
        }

        /// <summary>
        /// This method replaces a integrityCheck at a given index.
        /// </summary>
        internal void ReplaceintegrityCheckAt(SchemaBase64Binary newValue, int index)
        {
            // No IsNull check; the value's ToString result is written as is.
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", index, newValue.ToString());
        }

        /// <summary>
        /// integrityCheckAlgorithm is an attribute
        /// </summary>
        internal static int GetintegrityCheckAlgorithmMinCount()
        {
            return 0;
        }

        /// <summary>
        /// integrityCheckAlgorithm is an attribute
        /// </summary>
        internal static int integrityCheckAlgorithmMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// integrityCheckAlgorithm is an attribute
        /// </summary>
        internal static int GetintegrityCheckAlgorithmMaxCount()
        {
            // Only reports the limit; the Add and Insert methods do not read it.
            return 1;
        }

        /// <summary>
        /// integrityCheckAlgorithm is an attribute
        /// </summary>
        internal static int integrityCheckAlgorithmMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// This method returns the integrityCheckAlgorithmCount.
        /// </summary>
        internal int GetintegrityCheckAlgorithmCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm");
        }

        /// <summary>
        /// integrityCheckAlgorithm is an attribute
        /// </summary>
        internal int integrityCheckAlgorithmCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm");
            }
        }

        /// <summary>
        /// This method determines if integrityCheckAlgorithm exists.
        /// </summary>
        internal bool HasintegrityCheckAlgorithm()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm");
        }

        /// <summary>
        /// This method creates integrityCheckAlgorithm.
        /// </summary>
        internal IntegrityCheckAlgorithm NewintegrityCheckAlgorithm()
        {
            return new IntegrityCheckAlgorithm();
        }

        /// <summary>
        /// This method returns the integrityCheckAlgorithm at in index.
        /// </summary>
        internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithmAt(int index)
        {
            // Index 0 is the first match; check integrityCheckAlgorithmCount before reading past
            // it.
            return new IntegrityCheckAlgorithm(Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", index)));
        }

        /// <summary>
        /// This method returns the starting cursor for integrityCheckAlgorithm
        /// </summary>
        internal System.Xml.XmlNode GetStartingintegrityCheckAlgorithmCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm");
        }

        /// <summary>
        /// This method returns the advanced cursor for the given integrityCheckAlgorithm cursor.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedintegrityCheckAlgorithmCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", curNode);
        }

        /// <summary>
        /// This method returns the integrityCheckAlgorithm for the given cursor.
        /// </summary>
        internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithmValueAtCursor(System.Xml.XmlNode curNode)
        {
            // A null cursor means the walk has ended or the attribute is absent, and is reported
            // as an XmlException.
            if ( curNode == null )
                throw new System.Xml.XmlException("Out of range");
            return new IntegrityCheckAlgorithm(curNode.Value);
        }

        /// <summary>
        /// This method returns the integrityCheckAlgorithm.
        /// </summary>
        internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithm()
        {
            return GetintegrityCheckAlgorithmAt(0);
        }

        /// <summary>
        /// This method returns the integrityCheckAlgorithm.
        /// </summary>
        internal IntegrityCheckAlgorithm integrityCheckAlgorithm
        {
            get
            {
                return GetintegrityCheckAlgorithmAt(0);
            }
        }

        /// <summary>
        /// This method removes an integrityCheckAlgorithm at index.
        /// </summary>
        internal void RemoveintegrityCheckAlgorithmAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", index);
        }

        /// <summary>
        /// This method removes a integrityCheckAlgorithm.
        /// </summary>
        internal void RemoveintegrityCheckAlgorithm()
        {
            RemoveintegrityCheckAlgorithmAt(0);
        }

        /// <summary>
        /// This method adds a integrityCheckAlgorithm.
        /// </summary>
        internal void AddintegrityCheckAlgorithm(IntegrityCheckAlgorithm newValue)
        {
            // IsNull values are skipped, so this call may leave the element unchanged.
            if ( !newValue.IsNull() )
            AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", newValue.ToString());
        }

        /// <summary>
        /// This method inserts a integrityCheckAlgorithm at a given index.
        /// </summary>
        internal void InsertintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index)
        {
            if ( !newValue.IsNull() )
            InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString());
        }

        /// <summary>
        /// This method replaces a integrityCheckAlgorithm at a given index.
        /// </summary>
        internal void ReplaceintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index)
        {
            // No IsNull check; the value's ToString result is written as is.
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString());
        }

        /// <summary>
        /// partType is an attribute
        /// </summary>
        internal static int GetpartTypeMinCount()
        {
            return 0;
        }

        /// <summary>
        /// partType is an attribute
        /// </summary>
        internal static int partTypeMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// partType is an attribute
        /// </summary>
        internal static int GetpartTypeMaxCount()
        {
            // Only reports the limit; the Add and Insert methods do not read it.
            return 1;
        }

        /// <summary>
        /// partType is an attribute
        /// </summary>
        internal static int partTypeMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// This method returns the partTypeCount.
        /// </summary>
        internal int GetpartTypeCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType");
        }

        /// <summary>
        /// partType is an attribute
        /// </summary>
        internal int partTypeCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType");
            }
        }

        /// <summary>
        /// This method determines if partType exists.
        /// </summary>
        internal bool HaspartType()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType");
        }

        /// <summary>
        /// This method creates partType.
        /// </summary>
        internal SchemaString NewpartType()
        {
            return new SchemaString();
        }

        /// <summary>
        /// This method returns the partType at in index.
        /// </summary>
        internal SchemaString GetpartTypeAt(int index)
        {
            // Index 0 is the first match; check partTypeCount before reading past it.
            return new SchemaString(Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", index)));
        }

        /// <summary>
        /// This method returns the starting cursor for partType
        /// </summary>
        internal System.Xml.XmlNode GetStartingpartTypeCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType");
        }

        /// <summary>
        /// This method returns the advanced cursor for the given partType cursor.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedpartTypeCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", curNode);
        }

        /// <summary>
        /// This method returns the partType for the given cursor.
        /// </summary>
        internal SchemaString GetpartTypeValueAtCursor(System.Xml.XmlNode curNode)
        {
            // A null cursor means the walk has ended or the attribute is absent, and is reported
            // as an XmlException.
            if ( curNode == null )
                throw new System.Xml.XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }

        /// <summary>
        /// This method returns the partType.
        /// </summary>
        internal SchemaString GetpartType()
        {
            return GetpartTypeAt(0);
        }

        /// <summary>
        /// This method returns the partType.
        /// </summary>
        internal SchemaString partType
        {
            get
            {
                return GetpartTypeAt(0);
            }
        }

        /// <summary>
        /// This method removes an partType at index.
        /// </summary>
        internal void RemovepartTypeAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", index);
        }

        /// <summary>
        /// This method removes a partType.
        /// </summary>
        internal void RemovepartType()
        {
            RemovepartTypeAt(0);
        }

        /// <summary>
        /// This method adds a partType.
        /// </summary>
        internal void AddpartType(SchemaString newValue)
        {
            // IsNull values are skipped, so this call may leave the element unchanged.
            if ( !newValue.IsNull() )
            AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", newValue.ToString());
        }

        /// <summary>
        /// This method inserts a partType at a given index.
        /// </summary>
        internal void InsertpartTypeAt(SchemaString newValue, int index)
        {
            if ( !newValue.IsNull() )
            InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", index, newValue.ToString());
        }

        /// <summary>
        /// This method replaces a partType at a given index.
        /// </summary>
        internal void ReplacepartTypeAt(SchemaString newValue, int index)
        {
            // No IsNull check; the value's ToString result is written as is.
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", index, newValue.ToString());
        }

        /// <summary>
        /// This method will addText node to this XmlNode
        /// </summary>
        ///<param name="newValue"> </param>
        internal void AddTextNode(SchemaString newValue)
        {
            // Appends a new text child and leaves existing text in place. To overwrite the node's
            // value, use SetValue or Value.
            AppendDomChild(Node.NodeType.Text, "", "", newValue.ToString());
        }

        /// <summary>
        /// This method will add ProcessingInstruction to this XmlNode
        /// </summary>
        ///<param name="name"> </param>
        ///<param name="newValue"> </param>
        internal void AddProcessingInstruction(SchemaString name, SchemaString newValue)
        {
            // The name argument becomes the processing-instruction target and newValue its data;
            // both are turned into text with ToString.
            AppendDomChild(Node.NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString());
        }

        /// <summary>
        /// This method will add CDATA node to this XmlNode
        /// </summary>
        ///<param name="newValue"> </param>
        internal void AddCDataNode(SchemaString newValue)
        {
            // Appends a CDATA section after any existing children and does not replace them.
            AppendDomChild(Node.NodeType.CData, "", "", newValue.ToString());
        }

        /// <summary>
        /// This method will add Comment to this XmlNode
        /// </summary>
        ///<param name="newValue"> </param>
        internal void AddComment(SchemaString newValue)
        {
            // Appends a comment child; the node's value is not affected.
            AppendDomChild(Node.NodeType.Comment, "", "", newValue.ToString());
        }

        /// <summary>
        /// Every constructor calls this so that the eight collection fields point back at this
        /// node. Their enumerators read counts and values through that parent, so an enumerator
        /// built without it fails with a NullReferenceException on its first MoveNext.
        /// </summary>
        private void SetCollectionParents()
        {
            MynullFlavors.Parent = this;
            Myrepresentations.Parent = this;
            MymediaTypes.Parent = this;
            Mylanguages.Parent = this;
            Mycompressions.Parent = this;
            MyintegrityChecks.Parent = this;
            MyintegrityCheckAlgorithms.Parent = this;
            MypartTypes.Parent = this;
        }

        /// <summary>
        /// This class is used to enumerate nullFlavorCollection
        /// </summary>
        internal class nullFlavorCollection : IEnumerable
        {
            /// <summary>
            /// Stays null until the owning adxp_city sets Parent; every constructor of the owner
            /// does that.
            /// </summary>
            private adxp_city parent;

            /// <summary>
            /// This method sets the parent for the Enumerator
            /// </summary>
            internal adxp_city Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// This method gets the Enumerator
            /// </summary>
            internal adxp_city.nullFlavorEnumerator GetEnumerator()
            {
                // Each call returns a fresh enumerator at index -1, so nested or repeated foreach
                // loops over the same collection do not affect each other.
                return new adxp_city.nullFlavorEnumerator(parent);
            }

            /// <summary>
            /// The non-generic path returns the same typed enumerator, so foreach over the plain
            /// IEnumerable sees the same items.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// This class is used to enumerate nullFlavorCollections
        /// </summary>
        internal class nullFlavorEnumerator : IEnumerator
        {
            private int nIndex;
            private adxp_city parent;

            internal nullFlavorEnumerator(adxp_city par)
            {
                parent = par;
                // Starts one before the first item, as IEnumerator requires. The first MoveNext
                // moves the index to 0.
                nIndex = -1;
            }

            /// <summary>
            /// This method resets the Enumerator
            /// </summary>
            public void Reset()
            {
                // Reset only rewinds the index and keeps the same parent, so a second pass reads
                // the DOM as it stands at that moment.
                nIndex = -1;
            }

            /// <summary>
            /// This method increments the Enumerator
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                // The count is read again on every step, so attributes added or removed during a
                // loop change where it ends. Removing the current item shifts later items down by
                // one index.
                return (nIndex < parent.nullFlavorCount);
            }

            /// <summary>
            /// This method returns the current nullFlavor using the Enumerator
            /// </summary>
            internal NullFlavor Current
            {
                get
                {
                    // Current holds no cached value and asks the parent for the item at the
                    // current index each time. Read it only after MoveNext has returned true,
                    // because before that the index is -1.
                    return (parent.GetnullFlavorAt(nIndex));
                }
            }

            /// <summary>
            /// Callers of the non-generic interface receive the typed item boxed as Object. It is
            /// the same value the typed Current returns.
            /// </summary>
            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// This class is used to enumerate representationCollection
        /// </summary>
        internal class representationCollection : IEnumerable
        {
            /// <summary>
            /// Null until the owner sets Parent, which all of its constructors do.
            /// </summary>
            private adxp_city parent;

            /// <summary>
            /// This method sets the parent for the Enumerator
            /// </summary>
            internal adxp_city Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// This method gets the Enumerator
            /// </summary>
            internal adxp_city.representationEnumerator GetEnumerator()
            {
                return new adxp_city.representationEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// This class is used to enumerate representationCollections
        /// </summary>
        internal class representationEnumerator : IEnumerator
        {
            private int nIndex;
            private adxp_city parent;

            internal representationEnumerator(adxp_city par)
            {
                parent = par;
                // Starts before the first item; the first MoveNext moves the index to 0.
                nIndex = -1;
            }

            /// <summary>
            /// This method resets the Enumerator
            /// </summary>
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// This method increments the Enumerator
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                // The count is re-read on each step; changing representation attributes during a
                // loop changes where it stops.
                return (nIndex < parent.representationCount);
            }

            /// <summary>
            /// This method returns the current representation using the Enumerator
            /// </summary>
            internal BinaryDataEncoding Current
            {
                get
                {
                    // Fetched from the parent on each read; only valid after MoveNext has returned
                    // true.
                    return (parent.GetrepresentationAt(nIndex));
                }
            }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// This class is used to enumerate mediaTypeCollection
        /// </summary>
        internal class mediaTypeCollection : IEnumerable
        {
            /// <summary>
            /// Null until the owner sets Parent, which all of its constructors do.
            /// </summary>
            private adxp_city parent;

            /// <summary>
            /// This method sets the parent for the Enumerator
            /// </summary>
            internal adxp_city Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// This method gets the Enumerator
            /// </summary>
            internal adxp_city.mediaTypeEnumerator GetEnumerator()
            {
                return new adxp_city.mediaTypeEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// This class is used to enumerate mediaTypeCollections
        /// </summary>
        internal class mediaTypeEnumerator : IEnumerator
        {
            private int nIndex;
            private adxp_city parent;

            internal mediaTypeEnumerator(adxp_city par)
            {
                parent = par;
                // Starts before the first item; the first MoveNext moves the index to 0.
                nIndex = -1;
            }

            /// <summary>
            /// This method resets the Enumerator
            /// </summary>
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// This method increments the Enumerator
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                // The count is re-read on each step; changing mediaType attributes during a loop
                // changes where it stops.
                return (nIndex < parent.mediaTypeCount);
            }

            /// <summary>
            /// This method returns the current mediaType using the Enumerator
            /// </summary>
            internal SchemaString Current
            {
                get
                {
                    // Fetched from the parent on each read; only valid after MoveNext has returned
                    // true.
                    return (parent.GetmediaTypeAt(nIndex));
                }
            }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// This class is used to enumerate languageCollection
        /// </summary>
        internal class languageCollection : IEnumerable
        {
            /// <summary>
            /// Null until the owner sets Parent, which all of its constructors do.
            /// </summary>
            private adxp_city parent;

            /// <summary>
            /// This method sets the parent for the Enumerator
            /// </summary>
            internal adxp_city Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// This method gets the Enumerator
            /// </summary>
            internal adxp_city.languageEnumerator GetEnumerator()
            {
                return new adxp_city.languageEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// This class is used to enumerate languageCollections
        /// </summary>
        internal class languageEnumerator : IEnumerator
        {
            private int nIndex;
            private adxp_city parent;

            internal languageEnumerator(adxp_city par)
            {
                parent = par;
                // Starts before the first item; the first MoveNext moves the index to 0.
                nIndex = -1;
            }

            /// <summary>
            /// This method resets the Enumerator
            /// </summary>
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// This method increments the Enumerator
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                // The count is re-read on each step; changing language attributes during a loop
                // changes where it stops.
                return (nIndex < parent.languageCount);
            }

            /// <summary>
            /// This method returns the current language using the Enumerator
            /// </summary>
            internal SchemaString Current
            {
                get
                {
                    // Fetched from the parent on each read; only valid after MoveNext has returned
                    // true.
                    return (parent.GetlanguageAt(nIndex));
                }
            }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// This class is used to enumerate compressionCollection
        /// </summary>
        internal class compressionCollection : IEnumerable
        {
            /// <summary>
            /// Null until the owner sets Parent, which all of its constructors do.
            /// </summary>
            private adxp_city parent;

            /// <summary>
            /// This method sets the parent for the Enumerator
            /// </summary>
            internal adxp_city Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// This method gets the Enumerator
            /// </summary>
            internal adxp_city.compressionEnumerator GetEnumerator()
            {
                return new adxp_city.compressionEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// This class is used to enumerate compressionCollections
        /// </summary>
        internal class compressionEnumerator : IEnumerator
        {
            private int nIndex;
            private adxp_city parent;

            internal compressionEnumerator(adxp_city par)
            {
                parent = par;
                // Starts before the first item; the first MoveNext moves the index to 0.
                nIndex = -1;
            }

            /// <summary>
            /// This method resets the Enumerator
            /// </summary>
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// This method increments the Enumerator
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                // The count is re-read on each step; changing compression attributes during a loop
                // changes where it stops.
                return (nIndex < parent.compressionCount);
            }

            /// <summary>
            /// This method returns the current compression using the Enumerator
            /// </summary>
            internal CompressionAlgorithm Current
            {
                get
                {
                    // Fetched from the parent on each read; only valid after MoveNext has returned
                    // true.
                    return (parent.GetcompressionAt(nIndex));
                }
            }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// This class is used to enumerate integrityCheckCollection
        /// </summary>
        internal class integrityCheckCollection : IEnumerable
        {
            /// <summary>
            /// Null until the owner sets Parent, which all of its constructors do.
            /// </summary>
            private adxp_city parent;

            /// <summary>
            /// This method sets the parent for the Enumerator
            /// </summary>
            internal adxp_city Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// This method gets the Enumerator
            /// </summary>
            internal adxp_city.integrityCheckEnumerator GetEnumerator()
            {
                return new adxp_city.integrityCheckEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// This class is used to enumerate integrityCheckCollections
        /// </summary>
        internal class integrityCheckEnumerator : IEnumerator
        {
            private int nIndex;
            private adxp_city parent;

            internal integrityCheckEnumerator(adxp_city par)
            {
                parent = par;
                // Starts before the first item; the first MoveNext moves the index to 0.
                nIndex = -1;
            }

            /// <summary>
            /// This method resets the Enumerator
            /// </summary>
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// This method increments the Enumerator
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                // The count is re-read on each step; changing integrityCheck attributes during a
                // loop changes where it stops.
                return (nIndex < parent.integrityCheckCount);
            }

            /// <summary>
            /// This method returns the current integrityCheck using the Enumerator
            /// </summary>
            internal SchemaBase64Binary Current
            {
                get
                {
                    // Fetched from the parent on each read; only valid after MoveNext has returned
                    // true.
                    return (parent.GetintegrityCheckAt(nIndex));
                }
            }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// This class is used to enumerate integrityCheckAlgorithmCollection
        /// </summary>
        internal class integrityCheckAlgorithmCollection : IEnumerable
        {
            /// <summary>
            /// Null until the owner sets Parent, which all of its constructors do.
            /// </summary>
            private adxp_city parent;

            /// <summary>
            /// This method sets the parent for the Enumerator
            /// </summary>
            internal adxp_city Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// This method gets the Enumerator
            /// </summary>
            internal adxp_city.integrityCheckAlgorithmEnumerator GetEnumerator()
            {
                return new adxp_city.integrityCheckAlgorithmEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// This class is used to enumerate integrityCheckAlgorithmCollections
        /// </summary>
        internal class integrityCheckAlgorithmEnumerator : IEnumerator
        {
            private int nIndex;
            private adxp_city parent;

            internal integrityCheckAlgorithmEnumerator(adxp_city par)
            {
                parent = par;
                // Starts before the first item; the first MoveNext moves the index to 0.
                nIndex = -1;
            }

            /// <summary>
            /// This method resets the Enumerator
            /// </summary>
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// This method increments the Enumerator
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                // The count is re-read on each step; changing integrityCheckAlgorithm attributes
                // during a loop changes where it stops.
                return (nIndex < parent.integrityCheckAlgorithmCount);
            }

            /// <summary>
            /// This method returns the current integrityCheckAlgorithm using the Enumerator
            /// </summary>
            internal IntegrityCheckAlgorithm Current
            {
                get
                {
                    // Fetched from the parent on each read; only valid after MoveNext has returned
                    // true.
                    return (parent.GetintegrityCheckAlgorithmAt(nIndex));
                }
            }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// This class is used to enumerate partTypeCollection
        /// </summary>
        internal class partTypeCollection : IEnumerable
        {
            /// <summary>
            /// Null until the owner sets Parent, which all of its constructors do.
            /// </summary>
            private adxp_city parent;

            /// <summary>
            /// This method sets the parent for the Enumerator
            /// </summary>
            internal adxp_city Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// This method gets the Enumerator
            /// </summary>
            internal adxp_city.partTypeEnumerator GetEnumerator()
            {
                return new adxp_city.partTypeEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// This class is used to enumerate partTypeCollections
        /// </summary>
        internal class partTypeEnumerator : IEnumerator
        {
            private int nIndex;
            private adxp_city parent;

            internal partTypeEnumerator(adxp_city par)
            {
                parent = par;
                // Starts before the first item; the first MoveNext moves the index to 0.
                nIndex = -1;
            }

            /// <summary>
            /// This method resets the Enumerator
            /// </summary>
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// This method increments the Enumerator
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                // The count is re-read on each step; changing partType attributes during a loop
                // changes where it stops.
                return (nIndex < parent.partTypeCount);
            }

            /// <summary>
            /// This method returns the current partType using the Enumerator
            /// </summary>
            internal SchemaString Current
            {
                get
                {
                    // Fetched from the parent on each read; only valid after MoveNext has returned
                    // true.
                    return (parent.GetpartTypeAt(nIndex));
                }
            }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }
    }
}

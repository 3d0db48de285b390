/*
 * Wraps one XML DOM element as a typed object: its text content is read and written as a
 * SchemaString, and eight optional attributes (nullFlavor, representation, mediaType, language,
 * compression, integrityCheck, integrityCheckAlgorithm, partType) each get the same family of
 * accessors. Every accessor passes the attribute name with an empty namespace URI to a helper of
 * the base Node class, so all state lives in the DOM and nothing is cached in this object. Values
 * come back as new wrapper objects built from the attribute's string and go in as the ToString()
 * text of the given wrapper. Each constructor calls SetCollectionParents, because the nested
 * collection objects hold only a back-reference to this instance and their enumerators ask it for
 * the count and the item on every step. Add and Insert methods skip a value whose IsNull() is
 * true, while Replace methods write it regardless.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    /// <summary>
    /// A Node subclass whose members all work on the DOM element held by the base class, reached
    /// through domNode and the base helpers. The eight attributes share one pattern: static minimum
    /// and maximum counts, a live count and presence test, index-based get, remove, insert and
    /// replace, a node cursor, and a nested collection with its enumerator. A change to how one
    /// attribute is read or written usually has to be repeated for the other seven, or they behave
    /// differently.
    /// </summary>
    internal class adxp_postalCode : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node // type="adxp_postalCode"
    {
        /// <summary>
        /// The eight collection fields are created by field initializers, which in C# run before
        /// the base constructor and before any constructor body, so SetCollectionParents can always
        /// assign their Parent. These objects hold no items themselves; they only give foreach
        /// access to the attribute of the matching name on this element.
        /// </summary>
        internal adxp_postalCode.nullFlavorCollection MynullFlavors = new adxp_postalCode.nullFlavorCollection ();
        internal adxp_postalCode.representationCollection Myrepresentations = new adxp_postalCode.representationCollection ();
        internal adxp_postalCode.mediaTypeCollection MymediaTypes = new adxp_postalCode.mediaTypeCollection ();
        internal adxp_postalCode.languageCollection Mylanguages = new adxp_postalCode.languageCollection ();
        internal adxp_postalCode.compressionCollection Mycompressions = new adxp_postalCode.compressionCollection ();
        internal adxp_postalCode.integrityCheckCollection MyintegrityChecks = new adxp_postalCode.integrityCheckCollection ();
        internal adxp_postalCode.integrityCheckAlgorithmCollection MyintegrityCheckAlgorithms = new adxp_postalCode.integrityCheckAlgorithmCollection ();
        /// <summary>
        /// partType is the last attribute handled here; it also comes last in AdjustPrefix and
        /// SetCollectionParents, which repeat the same fixed order of the eight names.
        /// </summary>
        internal adxp_postalCode.partTypeCollection MypartTypes = new adxp_postalCode.partTypeCollection ();

        /// <summary>
        /// Builds the element from an XmlDocument through the base constructor, then links the
        /// collections back to this instance.
        /// </summary>
        internal adxp_postalCode (System.Xml.XmlDocument doc) : base (doc)
        {
            // Without this call each collection's parent stays null, and the first MoveNext of its
            // enumerator fails with a NullReferenceException when it reads the count from that
            // null parent.
            SetCollectionParents ();
        }

        /// <summary>
        /// Wraps an existing System.Xml node; the attributes already present on it are what the
        /// count and get methods below report from the start.
        /// </summary>
        internal adxp_postalCode (System.Xml.XmlNode node): base (node)
        {
            SetCollectionParents ();
        }

        /// <summary>
        /// Builds from another Node wrapper through the base constructor; the collections must
        /// still be re-linked, because they belong to this new object and not to the wrapper passed
        /// in.
        /// </summary>
        internal adxp_postalCode (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node): base (node)
        {
            SetCollectionParents ();
        }

        /// <summary>
        /// Creates a new element with the given namespace URI, prefix and local name inside the
        /// given Document; the collection linking step is the same as in the other three
        /// constructors.
        /// </summary>
        internal adxp_postalCode (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name): base (doc, namespaceURI, prefix, name)
        {
            SetCollectionParents ();
        }

        /// <summary>
        /// Reads the element's current text through GetDomNodeValue and wraps it in a new
        /// SchemaString on each call, so a value written later by SetValue or the Value setter is
        /// seen by the next read.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetValue()
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(domNode));
        }

        /// <summary>
        /// Accepts any ISchemaType and stores only its ToString() text, so the caller's wrapper
        /// type is lost once written. newValue must not be null, because ToString() is called on it
        /// directly.
        /// </summary>
        internal void SetValue(GalraNo.Hie.Discrete.Parsing.Utils.ISchemaType newValue)
        {
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.SetDomNodeValue (domNode, newValue.ToString());
        }

        /// <summary>
        /// Same effect as SetValue; it exists so callers can set the element's text through an
        /// Assign call.
        /// </summary>
        internal void Assign(GalraNo.Hie.Discrete.Parsing.Utils.ISchemaType newValue)
        {
            SetValue (newValue);
        }

        /// <summary>
        /// Property form of GetValue and SetValue: the getter rebuilds a SchemaString from the DOM
        /// on every read, and the setter writes value.ToString() with the same null precondition as
        /// SetValue.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Value
        {
            get
            {
                return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(domNode));
            }

            set
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.SetDomNodeValue (domNode, value.ToString());
            }

        }

        /// <summary>
        /// Visits every attribute node of each of the eight names, one name after another in a
        /// fixed order, and hands each node to InternalAdjustPrefix with false as its second
        /// argument. Names not in this list are never visited, so an attribute added to the class
        /// must also get a loop here.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // Cursor loop used throughout: GetDomFirstChild gives the first attribute node with
            // this name and an empty namespace URI, and GetDomNextChild continues from the node it
            // is given; the loop stops when either returns null.
            for (System.Xml.XmlNode curNode = GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
                curNode != null;
                curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode))
            {
                InternalAdjustPrefix (curNode, false);
            }
            for (System.Xml.XmlNode curNode = GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation");
                curNode != null;
                curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", curNode))
            {
                InternalAdjustPrefix (curNode, false);
            }
            for (System.Xml.XmlNode curNode = GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType");
                curNode != null;
                curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", curNode))
            {
                InternalAdjustPrefix (curNode, false);
            }
            // language attributes are adjusted like the others; the order of these loops follows
            // the field order, not any dependency between attributes.
            for (System.Xml.XmlNode curNode = GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
                curNode != null;
                curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", curNode))
            {
                InternalAdjustPrefix (curNode, false);
            }
            for (System.Xml.XmlNode curNode = GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression");
                curNode != null;
                curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", curNode))
            {
                InternalAdjustPrefix (curNode, false);
            }
            for (System.Xml.XmlNode curNode = GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck");
                curNode != null;
                curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", curNode))
            {
                InternalAdjustPrefix (curNode, false);
            }
            for (System.Xml.XmlNode curNode = GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm");
                curNode != null;
                curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", curNode))
            {
                InternalAdjustPrefix (curNode, false);
            }
            // Last loop of the walk; after it returns, all eight named attributes present on the
            // element have been passed to InternalAdjustPrefix.
            for (System.Xml.XmlNode curNode = GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType");
                curNode != null;
                curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", curNode))
            {
                InternalAdjustPrefix (curNode, false);
            }
        }

        /// <summary>
        /// The minimum of 0 means nullFlavor is optional. These bounds are fixed constants, and no
        /// method of this class reads them, so callers who want them enforced compare the live
        /// count against them themselves.
        /// </summary>
        internal static int GetnullFlavorMinCount()
        {
            return 0;
        }

        /// <summary>
        /// Property form of GetnullFlavorMinCount, returning the same constant 0.
        /// </summary>
        internal static int nullFlavorMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// The maximum of 1 means at most one nullFlavor is expected, which is why GetnullFlavor
        /// and the nullFlavor property read only index 0.
        /// </summary>
        internal static int GetnullFlavorMaxCount()
        {
            return 1;
        }

        internal static int nullFlavorMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Counts the nullFlavor attributes in the DOM at the time of the call; nothing is stored,
        /// so the value changes at once after Add, Insert or Remove.
        /// </summary>
        internal int GetnullFlavorCount()
        {
            return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }

        /// <summary>
        /// Property form of the count; the nullFlavor enumerator reads this property on every
        /// MoveNext, so a count that changes mid-enumeration changes where the loop ends.
        /// </summary>
        internal int nullFlavorCount
        {
            get
            {
                return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
            }
        }

        /// <summary>
        /// Asks the base for presence instead of comparing a count with zero.
        /// </summary>
        internal bool HasnullFlavor()
        {
            return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }

        /// <summary>
        /// Returns a fresh NullFlavor built with its parameterless constructor and not attached to
        /// the DOM; it is stored only if passed to AddnullFlavor, InsertnullFlavorAt or
        /// ReplacenullFlavorAt.
        /// </summary>
        internal NullFlavor NewnullFlavor()
        {
            return new NullFlavor ();
        }

        /// <summary>
        /// Finds the index-th nullFlavor attribute with GetDomChildAt, reads its text through
        /// GetDomNodeValue and builds a new NullFlavor from that string. Index 0 is the first
        /// match, and with a maximum of one it is the only valid index.
        /// </summary>
        internal NullFlavor GetnullFlavorAt(int index)
        {
            return new NullFlavor (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index)));
        }

        /// <summary>
        /// Starts a cursor walk over the nullFlavor attributes and returns the raw XmlNode instead
        /// of a NullFlavor; pass it to GetnullFlavorValueAtCursor to read it and to
        /// GetAdvancednullFlavorCursor to move on.
        /// </summary>
        internal System.Xml.XmlNode GetStartingnullFlavorCursor()
        {
            return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }

        /// <summary>
        /// Moves the cursor to the next nullFlavor attribute after curNode; a null result ends the
        /// walk in the same way the AdjustPrefix loops end.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode);
        }

        /// <summary>
        /// Reads the value at the cursor from curNode.Value directly, without going through
        /// GetDomNodeValue as GetnullFlavorAt does.
        /// </summary>
        internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode)
        {
            // A null cursor, which is what the start and advance methods return once no attribute
            // is left, raises XmlException "Out of range" instead of building a NullFlavor from
            // nothing.
            if (curNode == null) throw new System.Xml.XmlException ("Out of range");

            return new NullFlavor (curNode.Value);
        }

        /// <summary>
        /// Single-value shortcut: the same as GetnullFlavorAt(0), so it carries the same behaviour
        /// as that call when no nullFlavor attribute is present.
        /// </summary>
        internal NullFlavor GetnullFlavor()
        {
            return GetnullFlavorAt(0);
        }

        /// <summary>
        /// Read-only property form of GetnullFlavor; there is no setter, so writes go through
        /// AddnullFlavor or ReplacenullFlavorAt.
        /// </summary>
        internal NullFlavor nullFlavor
        {
            get
            {
                return GetnullFlavorAt(0);
            }
        }

        /// <summary>
        /// Removes the index-th nullFlavor attribute through RemoveDomChildAt; after this the count
        /// drops by one and later indexes shift down.
        /// </summary>
        internal void RemovenullFlavorAt(int index)
        {
            RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index);
        }

        /// <summary>
        /// Removes the first and, under the maximum of one, only nullFlavor attribute.
        /// </summary>
        internal void RemovenullFlavor()
        {
            RemovenullFlavorAt(0);
        }

        /// <summary>
        /// Appends a nullFlavor attribute holding newValue.ToString(). When newValue.IsNull() is
        /// true the call returns without changing the DOM or signalling anything, so a following
        /// count still shows the old number.
        /// </summary>
        internal void AddnullFlavor(NullFlavor newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", newValue.ToString ());
        }

        /// <summary>
        /// Same IsNull() guard as AddnullFlavor, but places the new attribute at the given index
        /// through InsertDomChildAt instead of appending it.
        /// </summary>
        internal void InsertnullFlavorAt(NullFlavor newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }

        /// <summary>
        /// Overwrites the index-th nullFlavor with newValue.ToString(). Unlike Add and Insert there
        /// is no IsNull() guard here, so the text of a value reporting IsNull() is written as it
        /// is.
        /// </summary>
        internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
        {
            ReplaceDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }

        /// <summary>
        /// representation follows the nullFlavor pattern exactly, but its values are
        /// BinaryDataEncoding wrappers built from and written as strings; the bounds are again 0
        /// and 1.
        /// </summary>
        internal static int GetrepresentationMinCount()
        {
            return 0;
        }

        internal static int representationMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// With a maximum of 1, Getrepresentation and the representation property read only index
        /// 0.
        /// </summary>
        internal static int GetrepresentationMaxCount()
        {
            return 1;
        }

        internal static int representationMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Live count of representation attributes with an empty namespace URI, read from the DOM
        /// on each call.
        /// </summary>
        internal int GetrepresentationCount()
        {
            return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation");
        }

        internal int representationCount
        {
            get
            {
                return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation");
            }
        }

        internal bool Hasrepresentation()
        {
            return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation");
        }

        /// <summary>
        /// Detached BinaryDataEncoding from its parameterless constructor; it reaches the DOM only
        /// through Addrepresentation, InsertrepresentationAt or ReplacerepresentationAt.
        /// </summary>
        internal BinaryDataEncoding Newrepresentation()
        {
            return new BinaryDataEncoding ();
        }

        /// <summary>
        /// Looks up the index-th representation attribute, reads its text with GetDomNodeValue and
        /// parses it into a new BinaryDataEncoding from that string.
        /// </summary>
        internal BinaryDataEncoding GetrepresentationAt(int index)
        {
            return new BinaryDataEncoding (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", index)));
        }

        /// <summary>
        /// Cursor start for representation: returns the first matching attribute node, or null when
        /// the walk has nothing to visit.
        /// </summary>
        internal System.Xml.XmlNode GetStartingrepresentationCursor()
        {
            return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation");
        }

        internal System.Xml.XmlNode GetAdvancedrepresentationCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", curNode);
        }

        /// <summary>
        /// A null cursor raises XmlException "Out of range"; otherwise curNode.Value is wrapped
        /// directly, bypassing GetDomNodeValue.
        /// </summary>
        internal BinaryDataEncoding GetrepresentationValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) throw new System.Xml.XmlException ("Out of range");

            return new BinaryDataEncoding (curNode.Value);
        }

        /// <summary>
        /// Equivalent to GetrepresentationAt(0).
        /// </summary>
        internal BinaryDataEncoding Getrepresentation()
        {
            return GetrepresentationAt(0);
        }

        internal BinaryDataEncoding representation
        {
            get
            {
                return GetrepresentationAt(0);
            }
        }

        /// <summary>
        /// Deletes the index-th representation attribute; indexes of later matches move down by
        /// one.
        /// </summary>
        internal void RemoverepresentationAt(int index)
        {
            RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", index);
        }

        internal void Removerepresentation()
        {
            RemoverepresentationAt(0);
        }

        /// <summary>
        /// Appends only when IsNull() is false; a value reporting IsNull() leaves the element
        /// unchanged without any error.
        /// </summary>
        internal void Addrepresentation(BinaryDataEncoding newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", newValue.ToString ());
        }

        internal void InsertrepresentationAt(BinaryDataEncoding newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", index, newValue.ToString());
        }

        /// <summary>
        /// No IsNull() guard, unlike Addrepresentation and InsertrepresentationAt: whatever
        /// newValue.ToString() returns is written.
        /// </summary>
        internal void ReplacerepresentationAt(BinaryDataEncoding newValue, int index)
        {
            ReplaceDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "representation", index, newValue.ToString());
        }

        /// <summary>
        /// mediaType holds plain SchemaString values; its members mirror the representation ones,
        /// with the same 0 and 1 bounds.
        /// </summary>
        internal static int GetmediaTypeMinCount()
        {
            return 0;
        }

        internal static int mediaTypeMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int GetmediaTypeMaxCount()
        {
            return 1;
        }

        internal static int mediaTypeMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Counts mediaType attributes in the DOM at call time; the mediaType enumerator uses this
        /// through the mediaTypeCount property.
        /// </summary>
        internal int GetmediaTypeCount()
        {
            return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType");
        }

        internal int mediaTypeCount
        {
            get
            {
                return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType");
            }
        }

        internal bool HasmediaType()
        {
            return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType");
        }

        /// <summary>
        /// Returns an empty SchemaString from the parameterless constructor, not attached to the
        /// element.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewmediaType()
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString ();
        }

        /// <summary>
        /// Reads the index-th mediaType attribute's text through GetDomNodeValue and wraps it in a
        /// new SchemaString.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetmediaTypeAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", index)));
        }

        internal System.Xml.XmlNode GetStartingmediaTypeCursor()
        {
            return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType");
        }

        internal System.Xml.XmlNode GetAdvancedmediaTypeCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", curNode);
        }

        /// <summary>
        /// A null cursor raises XmlException "Out of range"; a non-null one is read from
        /// curNode.Value.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetmediaTypeValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) throw new System.Xml.XmlException ("Out of range");

            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (curNode.Value);
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetmediaType()
        {
            return GetmediaTypeAt(0);
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString mediaType
        {
            get
            {
                return GetmediaTypeAt(0);
            }
        }

        internal void RemovemediaTypeAt(int index)
        {
            RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", index);
        }

        internal void RemovemediaType()
        {
            RemovemediaTypeAt(0);
        }

        /// <summary>
        /// Appends a mediaType attribute from newValue.ToString() only when newValue.IsNull() is
        /// false.
        /// </summary>
        internal void AddmediaType(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", newValue.ToString ());
        }

        internal void InsertmediaTypeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", index, newValue.ToString());
        }

        /// <summary>
        /// Writes without the IsNull() check done by the Add and Insert methods.
        /// </summary>
        internal void ReplacemediaTypeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            ReplaceDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", index, newValue.ToString());
        }

        /// <summary>
        /// language also carries SchemaString values and repeats the mediaType pattern with bounds
        /// 0 and 1.
        /// </summary>
        internal static int GetlanguageMinCount()
        {
            return 0;
        }

        internal static int languageMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int GetlanguageMaxCount()
        {
            return 1;
        }

        internal static int languageMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Live count of language attributes, so the result can differ between two calls if the
        /// element was changed in between.
        /// </summary>
        internal int GetlanguageCount()
        {
            return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
        }

        internal int languageCount
        {
            get
            {
                return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
            }
        }

        internal bool Haslanguage()
        {
            return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Newlanguage()
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString ();
        }

        /// <summary>
        /// Builds a new SchemaString from the index-th language attribute's text read with
        /// GetDomNodeValue.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetlanguageAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index)));
        }

        internal System.Xml.XmlNode GetStartinglanguageCursor()
        {
            return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
        }

        internal System.Xml.XmlNode GetAdvancedlanguageCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", curNode);
        }

        /// <summary>
        /// Throws XmlException "Out of range" for a null cursor, otherwise wraps curNode.Value.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetlanguageValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) throw new System.Xml.XmlException ("Out of range");

            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (curNode.Value);
        }

        /// <summary>
        /// Same as GetlanguageAt(0), the only index allowed by the maximum of one.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Getlanguage()
        {
            return GetlanguageAt(0);
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString language
        {
            get
            {
                return GetlanguageAt(0);
            }
        }

        internal void RemovelanguageAt(int index)
        {
            RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index);
        }

        internal void Removelanguage()
        {
            RemovelanguageAt(0);
        }

        /// <summary>
        /// Writes nothing when newValue.IsNull() is true; otherwise appends a language attribute
        /// with its ToString() text.
        /// </summary>
        internal void Addlanguage(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", newValue.ToString ());
        }

        internal void InsertlanguageAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index, newValue.ToString());
        }

        /// <summary>
        /// Replaces the index-th language attribute's text without checking IsNull().
        /// </summary>
        internal void ReplacelanguageAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            ReplaceDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index, newValue.ToString());
        }

        /// <summary>
        /// compression values are CompressionAlgorithm wrappers; the members otherwise follow the
        /// nullFlavor pattern, with bounds 0 and 1.
        /// </summary>
        internal static int GetcompressionMinCount()
        {
            return 0;
        }

        internal static int compressionMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int GetcompressionMaxCount()
        {
            return 1;
        }

        internal static int compressionMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Counts compression attributes on each call; nothing is cached between calls.
        /// </summary>
        internal int GetcompressionCount()
        {
            return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression");
        }

        internal int compressionCount
        {
            get
            {
                return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression");
            }
        }

        internal bool Hascompression()
        {
            return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression");
        }

        /// <summary>
        /// Detached CompressionAlgorithm from its parameterless constructor; it is stored only
        /// through Addcompression, InsertcompressionAt or ReplacecompressionAt.
        /// </summary>
        internal CompressionAlgorithm Newcompression()
        {
            return new CompressionAlgorithm ();
        }

        /// <summary>
        /// Reads the index-th compression attribute with GetDomChildAt and GetDomNodeValue and
        /// builds a CompressionAlgorithm from that string.
        /// </summary>
        internal CompressionAlgorithm GetcompressionAt(int index)
        {
            return new CompressionAlgorithm (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", index)));
        }

        internal System.Xml.XmlNode GetStartingcompressionCursor()
        {
            return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression");
        }

        internal System.Xml.XmlNode GetAdvancedcompressionCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", curNode);
        }

        /// <summary>
        /// Null cursor gives XmlException "Out of range"; otherwise the CompressionAlgorithm is
        /// built from curNode.Value.
        /// </summary>
        internal CompressionAlgorithm GetcompressionValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) throw new System.Xml.XmlException ("Out of range");

            return new CompressionAlgorithm (curNode.Value);
        }

        internal CompressionAlgorithm Getcompression()
        {
            return GetcompressionAt(0);
        }

        internal CompressionAlgorithm compression
        {
            get
            {
                return GetcompressionAt(0);
            }
        }

        internal void RemovecompressionAt(int index)
        {
            RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", index);
        }

        internal void Removecompression()
        {
            RemovecompressionAt(0);
        }

        /// <summary>
        /// Appends the compression attribute only for a value whose IsNull() is false.
        /// </summary>
        internal void Addcompression(CompressionAlgorithm newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", newValue.ToString ());
        }

        internal void InsertcompressionAt(CompressionAlgorithm newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", index, newValue.ToString());
        }

        /// <summary>
        /// Replace path without the IsNull() guard used by Addcompression and InsertcompressionAt.
        /// </summary>
        internal void ReplacecompressionAt(CompressionAlgorithm newValue, int index)
        {
            ReplaceDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "compression", index, newValue.ToString());
        }

        /// <summary>
        /// integrityCheck values are SchemaBase64Binary wrappers: the attribute holds their text
        /// form and reads rebuild the wrapper from that text. Bounds are 0 and 1.
        /// </summary>
        internal static int GetintegrityCheckMinCount()
        {
            return 0;
        }

        internal static int integrityCheckMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int GetintegrityCheckMaxCount()
        {
            return 1;
        }

        internal static int integrityCheckMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Live count of integrityCheck attributes with an empty namespace URI.
        /// </summary>
        internal int GetintegrityCheckCount()
        {
            return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck");
        }

        internal int integrityCheckCount
        {
            get
            {
                return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck");
            }
        }

        internal bool HasintegrityCheck()
        {
            return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck");
        }

        /// <summary>
        /// Returns a new SchemaBase64Binary from the parameterless constructor, detached from the
        /// DOM.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary NewintegrityCheck()
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary ();
        }

        /// <summary>
        /// Builds a SchemaBase64Binary from the index-th integrityCheck attribute's text, read
        /// through GetDomNodeValue.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary GetintegrityCheckAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", index)));
        }

        internal System.Xml.XmlNode GetStartingintegrityCheckCursor()
        {
            return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck");
        }

        internal System.Xml.XmlNode GetAdvancedintegrityCheckCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException "Out of range"; a non-null one is read from
        /// curNode.Value.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary GetintegrityCheckValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) throw new System.Xml.XmlException ("Out of range");

            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary (curNode.Value);
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary GetintegrityCheck()
        {
            return GetintegrityCheckAt(0);
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary integrityCheck
        {
            get
            {
                return GetintegrityCheckAt(0);
            }
        }

        internal void RemoveintegrityCheckAt(int index)
        {
            RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", index);
        }

        internal void RemoveintegrityCheck()
        {
            RemoveintegrityCheckAt(0);
        }

        /// <summary>
        /// Stores newValue.ToString() as the attribute text, and only when newValue.IsNull() is
        /// false.
        /// </summary>
        internal void AddintegrityCheck(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", newValue.ToString ());
        }

        internal void InsertintegrityCheckAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", index, newValue.ToString());
        }

        /// <summary>
        /// Writes the text of newValue whether or not it reports IsNull().
        /// </summary>
        internal void ReplaceintegrityCheckAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary newValue, int index)
        {
            ReplaceDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheck", index, newValue.ToString());
        }

        /// <summary>
        /// integrityCheckAlgorithm values are IntegrityCheckAlgorithm wrappers; this group is
        /// handled the same way as integrityCheck, with bounds 0 and 1.
        /// </summary>
        internal static int GetintegrityCheckAlgorithmMinCount()
        {
            return 0;
        }

        internal static int integrityCheckAlgorithmMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int GetintegrityCheckAlgorithmMaxCount()
        {
            return 1;
        }

        internal static int integrityCheckAlgorithmMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Counts integrityCheckAlgorithm attributes at the time of the call.
        /// </summary>
        internal int GetintegrityCheckAlgorithmCount()
        {
            return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm");
        }

        internal int integrityCheckAlgorithmCount
        {
            get
            {
                return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm");
            }
        }

        internal bool HasintegrityCheckAlgorithm()
        {
            return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm");
        }

        /// <summary>
        /// Detached IntegrityCheckAlgorithm from its parameterless constructor.
        /// </summary>
        internal IntegrityCheckAlgorithm NewintegrityCheckAlgorithm()
        {
            return new IntegrityCheckAlgorithm ();
        }

        /// <summary>
        /// Builds a new IntegrityCheckAlgorithm from the index-th matching attribute's text, read
        /// with GetDomNodeValue.
        /// </summary>
        internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithmAt(int index)
        {
            return new IntegrityCheckAlgorithm (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", index)));
        }

        internal System.Xml.XmlNode GetStartingintegrityCheckAlgorithmCursor()
        {
            return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm");
        }

        internal System.Xml.XmlNode GetAdvancedintegrityCheckAlgorithmCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", curNode);
        }

        /// <summary>
        /// Throws XmlException "Out of range" for a null cursor, otherwise wraps curNode.Value.
        /// </summary>
        internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithmValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) throw new System.Xml.XmlException ("Out of range");

            return new IntegrityCheckAlgorithm (curNode.Value);
        }

        internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithm()
        {
            return GetintegrityCheckAlgorithmAt(0);
        }

        internal IntegrityCheckAlgorithm integrityCheckAlgorithm
        {
            get
            {
                return GetintegrityCheckAlgorithmAt(0);
            }
        }

        internal void RemoveintegrityCheckAlgorithmAt(int index)
        {
            RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", index);
        }

        internal void RemoveintegrityCheckAlgorithm()
        {
            RemoveintegrityCheckAlgorithmAt(0);
        }

        /// <summary>
        /// Appends only when newValue.IsNull() is false; otherwise the element is left unchanged.
        /// </summary>
        internal void AddintegrityCheckAlgorithm(IntegrityCheckAlgorithm newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", newValue.ToString ());
        }

        internal void InsertintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString());
        }

        /// <summary>
        /// Replaces the index-th value without an IsNull() check.
        /// </summary>
        internal void ReplaceintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index)
        {
            ReplaceDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString());
        }

        /// <summary>
        /// partType holds SchemaString values and closes the set of eight attributes, again with
        /// bounds 0 and 1.
        /// </summary>
        internal static int GetpartTypeMinCount()
        {
            return 0;
        }

        internal static int partTypeMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int GetpartTypeMaxCount()
        {
            return 1;
        }

        internal static int partTypeMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Live count of partType attributes, read from the DOM on each call.
        /// </summary>
        internal int GetpartTypeCount()
        {
            return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType");
        }

        internal int partTypeCount
        {
            get
            {
                return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType");
            }
        }

        internal bool HaspartType()
        {
            return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType");
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewpartType()
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString ();
        }

        /// <summary>
        /// Reads the index-th partType attribute's text through GetDomNodeValue into a new
        /// SchemaString.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetpartTypeAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", index)));
        }

        internal System.Xml.XmlNode GetStartingpartTypeCursor()
        {
            return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType");
        }

        internal System.Xml.XmlNode GetAdvancedpartTypeCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", curNode);
        }

        /// <summary>
        /// Null cursor gives XmlException "Out of range"; otherwise curNode.Value is wrapped.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetpartTypeValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) throw new System.Xml.XmlException ("Out of range");

            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (curNode.Value);
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetpartType()
        {
            return GetpartTypeAt(0);
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString partType
        {
            get
            {
                return GetpartTypeAt(0);
            }
        }

        internal void RemovepartTypeAt(int index)
        {
            RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", index);
        }

        internal void RemovepartType()
        {
            RemovepartTypeAt(0);
        }

        /// <summary>
        /// Appends a partType attribute only when newValue.IsNull() is false.
        /// </summary>
        internal void AddpartType(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", newValue.ToString ());
        }

        internal void InsertpartTypeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", index, newValue.ToString());
        }

        /// <summary>
        /// Replaces the partType text without the IsNull() guard used by AddpartType and
        /// InsertpartTypeAt.
        /// </summary>
        internal void ReplacepartTypeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            ReplaceDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "partType", index, newValue.ToString());
        }

        /// <summary>
        /// Appends a text child built from newValue.ToString(), with empty namespace URI and name.
        /// There is no IsNull() check here, unlike the attribute Add methods.
        /// </summary>
        internal void AddTextNode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
        {
            AppendDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Text, "", "", newValue.ToString());
        }

        /// <summary>
        /// Appends a processing instruction whose name is name.ToString() and whose value is
        /// newValue.ToString(); both arguments must be non-null, since ToString() is called on
        /// each.
        /// </summary>
        internal void AddProcessingInstruction(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString name, GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
        {
            AppendDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString());
        }

        /// <summary>
        /// Appends a CDATA child holding newValue.ToString(), with empty namespace URI and name as
        /// for AddTextNode.
        /// </summary>
        internal void AddCDataNode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
        {
            AppendDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.CData, "", "", newValue.ToString());
        }

        /// <summary>
        /// Appends an XML comment child with newValue.ToString() as its text.
        /// </summary>
        internal void AddComment(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
        {
            AppendDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Comment, "", "", newValue.ToString());
        }

        /// <summary>
        /// Links each of the eight collection fields back to this instance. Every constructor calls
        /// it, and the collections depend on it, since an unlinked collection hands a null parent
        /// to each enumerator it creates.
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
        /// Enumerable view of the nullFlavor attributes that holds no items: each GetEnumerator
        /// call creates a new enumerator over the linked parent, so every foreach starts at the
        /// beginning and sees the DOM as it stands at that time.
        /// </summary>
        internal class nullFlavorCollection: System.Collections.IEnumerable
        {
            /// <summary>
            /// Set only through the write-only Parent property, which SetCollectionParents uses; no
            /// getter exists.
            /// </summary>
            private adxp_postalCode parent;

            internal adxp_postalCode Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// Typed GetEnumerator, which a foreach over this collection uses in place of the
            /// interface method, so the loop variable is a NullFlavor rather than object.
            /// </summary>
            internal nullFlavorEnumerator GetEnumerator()
            {
                return new nullFlavorEnumerator (parent);
            }

            /// <summary>
            /// Interface path for non-generic callers; it returns the same new enumerator, cast to
            /// IEnumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
        }

        /// <summary>
        /// Index-based enumerator that calls the parent's public accessors instead of the DOM
        /// directly. Example with one nullFlavor attribute: nIndex starts at -1, the first MoveNext
        /// sets it to 0 and returns 0 &lt; 1, true; the second sets it to 1 and returns 1 &lt; 1,
        /// false.
        /// </summary>
        internal class nullFlavorEnumerator: System.Collections.IEnumerator
        {
            /// <summary>
            /// Puts the enumerator back before the first item, the same state the constructor sets
            /// up.
            /// </summary>
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Increments before comparing, and reads nullFlavorCount from the parent on every
            /// call, so removing or adding attributes during a loop moves the end point.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.nullFlavorCount;
            }

            /// <summary>
            /// Reads the item from the DOM on each access through GetnullFlavorAt(nIndex); nothing
            /// is cached, so two reads of Current may differ if the element changes in between.
            /// </summary>
            internal NullFlavor Current
            {
                get
                {
                    return parent.GetnullFlavorAt(nIndex);
                }
            }

            /// <summary>
            /// Non-generic Current returns the same NullFlavor as the typed one, as object.
            /// </summary>
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

            /// <summary>
            /// Position of the current item; -1 means before the first, which is why MoveNext
            /// increments before comparing.
            /// </summary>
            private int nIndex;
            private adxp_postalCode parent;

            /// <summary>
            /// par is normally the collection's parent field, which is null unless
            /// SetCollectionParents has run.
            /// </summary>
            internal nullFlavorEnumerator(adxp_postalCode par)
            {
                parent = par;
                nIndex = -1;
            }
        }

        /// <summary>
        /// Same shape as nullFlavorCollection, yielding BinaryDataEncoding values for the
        /// representation attributes.
        /// </summary>
        internal class representationCollection: System.Collections.IEnumerable
        {
            private adxp_postalCode parent;

            internal adxp_postalCode Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal representationEnumerator GetEnumerator()
            {
                return new representationEnumerator (parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
        }

        /// <summary>
        /// Walks representation attributes by index from -1, calling representationCount and
        /// GetrepresentationAt on the parent at each step.
        /// </summary>
        internal class representationEnumerator: System.Collections.IEnumerator
        {
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Pre-increments and compares with the live representation count.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.representationCount;
            }

            /// <summary>
            /// Rebuilds the BinaryDataEncoding from the DOM on every access.
            /// </summary>
            internal BinaryDataEncoding Current
            {
                get
                {
                    return parent.GetrepresentationAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

            private int nIndex;
            private adxp_postalCode parent;

            internal representationEnumerator(adxp_postalCode par)
            {
                parent = par;
                nIndex = -1;
            }
        }

        /// <summary>
        /// Enumerable view over mediaType attributes, producing SchemaString values through a new
        /// enumerator per call.
        /// </summary>
        internal class mediaTypeCollection: System.Collections.IEnumerable
        {
            private adxp_postalCode parent;

            internal adxp_postalCode Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal mediaTypeEnumerator GetEnumerator()
            {
                return new mediaTypeEnumerator (parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
        }

        /// <summary>
        /// Index enumerator for mediaType: the same -1 start and live-count bound as the nullFlavor
        /// one.
        /// </summary>
        internal class mediaTypeEnumerator: System.Collections.IEnumerator
        {
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Re-reads mediaTypeCount on every step, so the end follows the current DOM.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.mediaTypeCount;
            }

            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
            {
                get
                {
                    return parent.GetmediaTypeAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

            private int nIndex;
            private adxp_postalCode parent;

            internal mediaTypeEnumerator(adxp_postalCode par)
            {
                parent = par;
                nIndex = -1;
            }
        }

        /// <summary>
        /// Collection for the language attributes; it keeps only the parent reference set by
        /// SetCollectionParents.
        /// </summary>
        internal class languageCollection: System.Collections.IEnumerable
        {
            private adxp_postalCode parent;

            internal adxp_postalCode Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal languageEnumerator GetEnumerator()
            {
                return new languageEnumerator (parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over language attributes, reading each SchemaString through GetlanguageAt at
        /// the current index.
        /// </summary>
        internal class languageEnumerator: System.Collections.IEnumerator
        {
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Advances then compares with the live languageCount.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.languageCount;
            }

            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
            {
                get
                {
                    return parent.GetlanguageAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

            private int nIndex;
            private adxp_postalCode parent;

            internal languageEnumerator(adxp_postalCode par)
            {
                parent = par;
                nIndex = -1;
            }
        }

        /// <summary>
        /// Collection yielding CompressionAlgorithm values for the compression attributes.
        /// </summary>
        internal class compressionCollection: System.Collections.IEnumerable
        {
            private adxp_postalCode parent;

            internal adxp_postalCode Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal compressionEnumerator GetEnumerator()
            {
                return new compressionEnumerator (parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
        }

        /// <summary>
        /// Same -1 start and live count as the other enumerators, using compressionCount and
        /// GetcompressionAt.
        /// </summary>
        internal class compressionEnumerator: System.Collections.IEnumerator
        {
            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.compressionCount;
            }

            /// <summary>
            /// Each read calls GetcompressionAt(nIndex) on the parent, building a new
            /// CompressionAlgorithm.
            /// </summary>
            internal CompressionAlgorithm Current
            {
                get
                {
                    return parent.GetcompressionAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

            private int nIndex;
            private adxp_postalCode parent;

            internal compressionEnumerator(adxp_postalCode par)
            {
                parent = par;
                nIndex = -1;
            }
        }

        /// <summary>
        /// Collection over integrityCheck attributes, producing SchemaBase64Binary values.
        /// </summary>
        internal class integrityCheckCollection: System.Collections.IEnumerable
        {
            private adxp_postalCode parent;

            internal adxp_postalCode Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal integrityCheckEnumerator GetEnumerator()
            {
                return new integrityCheckEnumerator (parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator for integrityCheck; MoveNext bounds against integrityCheckCount and Current
        /// reads GetintegrityCheckAt.
        /// </summary>
        internal class integrityCheckEnumerator: System.Collections.IEnumerator
        {
            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.integrityCheckCount;
            }

            /// <summary>
            /// Rebuilt from the attribute text on each access.
            /// </summary>
            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary Current
            {
                get
                {
                    return parent.GetintegrityCheckAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

            private int nIndex;
            private adxp_postalCode parent;

            internal integrityCheckEnumerator(adxp_postalCode par)
            {
                parent = par;
                nIndex = -1;
            }
        }

        /// <summary>
        /// Collection yielding IntegrityCheckAlgorithm values for the integrityCheckAlgorithm
        /// attributes.
        /// </summary>
        internal class integrityCheckAlgorithmCollection: System.Collections.IEnumerable
        {
            private adxp_postalCode parent;

            internal adxp_postalCode Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal integrityCheckAlgorithmEnumerator GetEnumerator()
            {
                return new integrityCheckAlgorithmEnumerator (parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
        }

        /// <summary>
        /// Index enumerator using integrityCheckAlgorithmCount and GetintegrityCheckAlgorithmAt,
        /// starting before the first item at -1.
        /// </summary>
        internal class integrityCheckAlgorithmEnumerator: System.Collections.IEnumerator
        {
            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.integrityCheckAlgorithmCount;
            }

            /// <summary>
            /// Reads the current item from the DOM through the parent on every access.
            /// </summary>
            internal IntegrityCheckAlgorithm Current
            {
                get
                {
                    return parent.GetintegrityCheckAlgorithmAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

            private int nIndex;
            private adxp_postalCode parent;

            internal integrityCheckAlgorithmEnumerator(adxp_postalCode par)
            {
                parent = par;
                nIndex = -1;
            }
        }

        /// <summary>
        /// Collection for the partType attributes, the last of the eight that SetCollectionParents
        /// links.
        /// </summary>
        internal class partTypeCollection: System.Collections.IEnumerable
        {
            private adxp_postalCode parent;

            internal adxp_postalCode Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal partTypeEnumerator GetEnumerator()
            {
                return new partTypeEnumerator (parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator) GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over partType attributes with the same increment-then-compare step as the
        /// others.
        /// </summary>
        internal class partTypeEnumerator: System.Collections.IEnumerator
        {
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Compares the new index with partTypeCount read from the parent on this call.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.partTypeCount;
            }

            /// <summary>
            /// Builds the SchemaString from the DOM through GetpartTypeAt(nIndex) on each access.
            /// </summary>
            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
            {
                get
                {
                    return parent.GetpartTypeAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

            private int nIndex;
            private adxp_postalCode parent;

            /// <summary>
            /// Stores the parent and starts before the first item, so MoveNext has to be called
            /// before Current.
            /// </summary>
            internal partTypeEnumerator(adxp_postalCode par)
            {
                parent = par;
                nIndex = -1;
            }
        }
    }
}

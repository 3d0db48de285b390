/*
 * Wraps one product element of an XML document in the CCR namespace and gives typed access to its
 * ten kinds of child elements: ProductName, BrandName, Strength, Form, Concentration, Size,
 * Manufacturer, IDs, ProductSequencePosition and MultipleProductModifier. No child data is cached:
 * every count, getter, cursor and enumerator step goes back to the live DOM through helpers
 * inherited from the base Node class, so edits made through one accessor show up at once in all
 * the others. Each child kind follows the same pattern, with min and max counts, a live count,
 * indexed and cursor access, and add, insert, replace and remove calls. Nested collection objects
 * hold a back-reference to this instance, which every constructor wires through
 * SetCollectionParents before the object is used. AdjustPrefix walks the same child kinds and
 * hands each one to its own wrapper type, so the prefix adjustment reaches down the whole subtree.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
    /// <summary>
    /// Each child kind's values come back as a new wrapper around the matching DOM element:
    /// CodedDescriptionType, StrengthType, FormType, ConcentrationType, SizeType,
    /// ActorReferenceType or IDType. ProductSequencePosition is the one exception; its value is the
    /// element's text, parsed into a SchemaLong. Two wrappers taken from the same index point at
    /// the same element, so a change made through either one changes the document.
    /// </summary>
    internal class ProductType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
    {
        /// <summary>
        /// These enumerable views are created by field initializers, which in C# run before any
        /// constructor body. Their parent is still null until SetCollectionParents runs at the end
        /// of each constructor, so enumerating them before that point has no ProductType to read
        /// from.
        /// </summary>
        internal ProductType.ProductNameCollection MyProductNames = new ProductType.ProductNameCollection();
        internal ProductType.BrandNameCollection MyBrandNames = new ProductType.BrandNameCollection();
        internal ProductType.StrengthCollection MyStrengths = new ProductType.StrengthCollection();
        internal ProductType.FormCollection MyForms = new ProductType.FormCollection();
        internal ProductType.ConcentrationCollection MyConcentrations = new ProductType.ConcentrationCollection();
        internal ProductType.SizeCollection MySizes = new ProductType.SizeCollection();
        internal ProductType.ManufacturerCollection MyManufacturers = new ProductType.ManufacturerCollection();
        /// <summary>
        /// The doubled "s" comes from the child element name IDs plus the usual "My...s" naming of
        /// these fields; it is the IDs collection, not a separate kind.
        /// </summary>
        internal ProductType.IDsCollection MyIDss = new ProductType.IDsCollection();
        internal ProductType.ProductSequencePositionCollection MyProductSequencePositions = new ProductType.ProductSequencePositionCollection();
        internal ProductType.MultipleProductModifierCollection MyMultipleProductModifiers = new ProductType.MultipleProductModifierCollection();

        /// <summary>
        /// Wraps the given XmlDocument through the base class, then points the ten collections back
        /// at this instance.
        /// </summary>
        internal ProductType(System.Xml.XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Wraps an existing XmlNode, which is usually a Product element already in a parsed
        /// document. Reads and writes then act on that node in place.
        /// </summary>
        internal ProductType(System.Xml.XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Builds a typed view over the DOM node held by another Node wrapper, so both wrappers
        /// share the same underlying XML.
        /// </summary>
        internal ProductType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// The base class is given a Document plus a namespace URI, prefix and element name to
        /// create or locate the element. Afterwards the collections are wired the same way as in
        /// the other constructors.
        /// </summary>
        internal ProductType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Goes through the child kinds in schema order. For each matching element it calls the
        /// shared static InternalAdjustPrefix with true, then wraps the element in its schema type
        /// and calls that type's AdjustPrefix, so nested children get the same treatment one level
        /// down, and so on recursively.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // The loop follows the same cursor pattern the public cursor methods expose: start at
            // the first ProductName child, step to the next sibling with that name, and stop when
            // the helper returns null. A Product with no ProductName child runs the body zero
            // times.
            for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductName"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductName", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                // The temporary CodedDescriptionType is used only to reach that type's own
                // AdjustPrefix for this node's subtree. It is not kept anywhere.
                new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(curNode).AdjustPrefix();
            }
            for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "BrandName"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "BrandName", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(curNode).AdjustPrefix();
            }
            for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Strength"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Strength", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                // Strength children are wrapped as StrengthType, so the recursive pass follows the
                // structure of that type rather than the coded-description one.
                new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.StrengthType(curNode).AdjustPrefix();
            }
            for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Form"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Form", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.FormType(curNode).AdjustPrefix();
            }
            for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Concentration"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Concentration", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ConcentrationType(curNode).AdjustPrefix();
            }
            for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Size"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Size", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.SizeType(curNode).AdjustPrefix();
            }
            for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Manufacturer"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Manufacturer", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                // Manufacturer holds an actor reference, so ActorReferenceType decides how its own
                // children are adjusted.
                new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType(curNode).AdjustPrefix();
            }
            for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IDs"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IDs", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                // Each IDs element is handed to IDType, the same type that NewIDs and GetIDsAt
                // return.
                new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.IDType(curNode).AdjustPrefix();
            }
            // ProductSequencePosition holds only a number as text and has no wrapper type with
            // children. Its loop therefore adjusts the element itself and does not recurse.
            for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductSequencePosition"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductSequencePosition", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
            }
            for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "MultipleProductModifier"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "MultipleProductModifier", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                // MultipleProductModifier shares the CodedDescriptionType wrapper with ProductName
                // and BrandName, so all three are adjusted the same way.
                new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(curNode).AdjustPrefix();
            }
    	}

        /// <summary>
        /// Must run in every constructor. Each collection's enumerators read counts and items
        /// through this back-reference, so if one assignment were dropped, that collection would
        /// create enumerators with a null parent.
        /// </summary>
        private void SetCollectionParents()
        {
            this.MyProductNames.Parent = this;
            this.MyBrandNames.Parent = this;
            this.MyStrengths.Parent = this;
            this.MyForms.Parent = this;
            this.MyConcentrations.Parent = this;
            this.MySizes.Parent = this;
            this.MyManufacturers.Parent = this;
            this.MyIDss.Parent = this;
            this.MyProductSequencePositions.Parent = this;
            this.MyMultipleProductModifiers.Parent = this;
        }

        // ProductName
        internal static int ProductNameMinCount
        {
            // The lower bound for ProductName is 1, and together with the max of 1 that means
            // exactly one occurrence. The constant is descriptive only: nothing in this class
            // checks it before removing the element.
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Because the max is 1, the single-value accessors ProductName and GetProductName read
        /// index 0 and RemoveProductName removes only index 0.
        /// </summary>
        internal static int ProductNameMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Counted fresh from the DOM on each read. A document that breaks the schema, with two
        /// ProductName children for example, reports 2 here even though the max count is 1.
        /// </summary>
        internal int ProductNameCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductName");
            }
        }

        /// <summary>
        /// A shortcut for index 0. It builds a new CodedDescriptionType wrapper on every read and
        /// does not cache one.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType ProductName { get { return GetProductNameAt(0); } }

        /// <summary>
        /// A non-generic enumerator over the ProductName children that asks the parent for both the
        /// count and the item at each step. It works by index, not by keeping a DOM node, so
        /// removing an earlier item while enumerating shifts the items that are still to come.
        /// </summary>
        internal class ProductNameEnumerator : System.Collections.IEnumerator
        {
            private readonly GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType parent;
            /// <summary>
            /// Starts at -1, before the first element, as IEnumerator expects. Current is only
            /// meaningful after MoveNext has returned true.
            /// </summary>
            private int nIndex;
            internal ProductNameEnumerator(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType Current
            {
                // Each read calls GetProductNameAt with the current index, so reading Current
                // twice gives two separate wrappers over the same element.
                get {   return parent.GetProductNameAt(nIndex);  }
            }
            object System.Collections.IEnumerator.Current {    get { return Current; } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Increments first and then compares with the live count. With one ProductName the
            /// first call moves from -1 to 0 and returns true (0 &lt; 1), and the second moves to 1
            /// and returns false.
            /// </summary>
            public bool MoveNext() { nIndex ++ ; return nIndex < parent.ProductNameCount; }
        }

        /// <summary>
        /// A lightweight enumerable view with no storage of its own. Every GetEnumerator call
        /// starts a fresh enumerator over the parent's current children.
        /// </summary>
        internal class ProductNameCollection : System.Collections.IEnumerable
        {
            private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType parent;
            /// <summary>
            /// Write-only. It is set once by SetCollectionParents, and the field is what gets
            /// passed to each new enumerator.
            /// </summary>
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
            /// <summary>
            /// The explicit IEnumerable implementation above forwards here, so callers through the
            /// interface and callers of this typed method get the same kind of enumerator.
            /// </summary>
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType.ProductNameEnumerator GetEnumerator()
            {
                return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType.ProductNameEnumerator(parent);
            }
        }

        /// <summary>
        /// The method form of ProductNameMinCount, returning the same constant for callers that
        /// prefer a method call.
        /// </summary>
        internal static int GetProductNameMinCount()
        {
            return 1;
        }

        internal static int GetProductNameMaxCount()
        {
            return 1;
        }

        /// <summary>
        /// The same live DOM count as the ProductNameCount property.
        /// </summary>
        internal int GetProductNameCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductName");
        }

        /// <summary>
        /// Asks the DOM helper directly whether any matching child exists.
        /// </summary>
        internal bool HasProductName()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductName");
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType NewProductName()
        {
            // XmlDocument.CreateElement makes an element that is owned by the document but not yet
            // attached to the tree. The caller must pass the wrapper to AddProductName or
            // InsertProductNameAt to put it into the tree.
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(this.domNode.OwnerDocument.CreateElement("ProductName", "urn:astm-org:CCR"));
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetProductNameAt(int index)
        {
            // The index counts only ProductName children in the CCR namespace. Index 0 is the
            // first such child, whatever other child elements come before it.
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductName", index));
        }

        /// <summary>
        /// Returns the first matching child, or null if there is none. This starts the cursor walk
        /// used with GetAdvancedProductNameCursor and GetProductNameValueAtCursor.
        /// </summary>
        internal System.Xml.XmlNode GetStartingProductNameCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductName");
        }

        /// <summary>
        /// Returns the next ProductName sibling after curNode, or null after the last one. Loop
        /// until null: for example, with two children the walk is first, second, then null.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedProductNameCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductName", curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetProductNameValueAtCursor(System.Xml.XmlNode curNode)
        {
            // A null cursor means the walk has gone past the end, so reading a value from it is
            // reported as an XmlException instead of wrapping null.
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(curNode);
        }

        /// <summary>
        /// The method form of the ProductName property, always at index 0.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetProductName()
        {
            return GetProductNameAt(0);
        }

        /// <summary>
        /// The index has the same meaning as in GetProductNameAt, counting only ProductName
        /// children.
        /// </summary>
        internal void RemoveProductNameAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductName", index);
        }

        /// <summary>
        /// Removes index 0 once. With a max count of 1 that covers the single allowed occurrence.
        /// </summary>
        internal void RemoveProductName()
        {
            RemoveProductNameAt(0);
        }

        /// <summary>
        /// Passes the wrapper to the base helper with the CCR namespace and the ProductName element
        /// name. Nothing here compares the current count with ProductNameMaxCount first.
        /// </summary>
        internal void AddProductName(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "ProductName", newValue);
        }

        /// <summary>
        /// Puts the value at the given position among the ProductName children. The base helper
        /// decides where that falls among the other child elements.
        /// </summary>
        internal void InsertProductNameAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "ProductName", index, newValue);
        }

        /// <summary>
        /// Swaps the value at the given ProductName index for the new wrapper's content through the
        /// base helper.
        /// </summary>
        internal void ReplaceProductNameAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "ProductName", index, newValue);
        }

        // BrandName
        internal static int BrandNameMinCount
        {
            // BrandName is optional, with zero or one occurrence, so HasBrandName should be
            // checked before reading index 0.
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// Because the max is 1, RemoveBrandName deletes only the first occurrence.
        /// </summary>
        internal static int BrandNameMaxCount
        {
            get
            {
                return 1;
            }
        }

        internal int BrandNameCount
        {
            get
            {
                // Counted live, like every count in this class, so it reflects adds and removes
                // made through any accessor.
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "BrandName");
            }
        }

        /// <summary>
        /// Reads index 0 on every access. With no BrandName present, the result depends on how the
        /// base class and the wrapper deal with a missing child.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType BrandName { get { return GetBrandNameAt(0); } }

        /// <summary>
        /// Same index-based design as the ProductName enumerator, bounded by the live
        /// BrandNameCount.
        /// </summary>
        internal class BrandNameEnumerator : System.Collections.IEnumerator
        {
            private readonly GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType parent;
            private int nIndex;
            internal BrandNameEnumerator(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType Current
            {
                get {   return parent.GetBrandNameAt(nIndex);  }
            }
            object System.Collections.IEnumerator.Current {    get { return Current; } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// With zero BrandName children the first call moves to 0 and returns false at once, so
            /// an empty document runs a foreach body zero times.
            /// </summary>
            public bool MoveNext() { nIndex ++ ; return nIndex < parent.BrandNameCount; }
        }

        /// <summary>
        /// Enumerable view over BrandName children. Its parent is wired in SetCollectionParents.
        /// </summary>
        internal class BrandNameCollection : System.Collections.IEnumerable
        {
            private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType parent;
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType.BrandNameEnumerator GetEnumerator()
            {
                return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType.BrandNameEnumerator(parent);
            }
        }

        /// <summary>
        /// Method form of BrandNameMinCount. The zero means the element may be absent.
        /// </summary>
        internal static int GetBrandNameMinCount()
        {
            return 0;
        }

        internal static int GetBrandNameMaxCount()
        {
            return 1;
        }

        internal int GetBrandNameCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "BrandName");
        }

        /// <summary>
        /// The usual guard before reading BrandName or GetBrandName, since the element is optional.
        /// </summary>
        internal bool HasBrandName()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "BrandName");
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType NewBrandName()
        {
            // Creates a detached BrandName element in the CCR namespace. It has to be added or
            // inserted before it appears in the document.
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(this.domNode.OwnerDocument.CreateElement("BrandName", "urn:astm-org:CCR"));
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetBrandNameAt(int index)
        {
            // Wraps the matching child at the given index among BrandName elements only.
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "BrandName", index));
        }

        internal System.Xml.XmlNode GetStartingBrandNameCursor()
        {
            // First BrandName child, or null when there is none. For this optional element, null
            // is a normal first result.
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "BrandName");
        }

        internal System.Xml.XmlNode GetAdvancedBrandNameCursor(System.Xml.XmlNode curNode)
        {
            // Because the max is 1, a valid document gives null on the first advance.
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "BrandName", curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetBrandNameValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
            {
                // Same end-of-walk guard as for the other cursors: null throws instead of
                // returning an empty wrapper.
                throw new System.Xml.XmlException("Out of range");
            }
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetBrandName()
        {
            return GetBrandNameAt(0);
        }

        internal void RemoveBrandNameAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "BrandName", index);
        }

        internal void RemoveBrandName()
        {
            // A single removal at index 0, matching the max count of 1.
            RemoveBrandNameAt(0);
        }

        internal void AddBrandName(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue)
        {
            // Appends a BrandName through the base helper. Existing BrandName children are not
            // checked against the max of 1 first.
            AppendDomElement("urn:astm-org:CCR", "BrandName", newValue);
        }

        internal void InsertBrandNameAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue, int index)
        {
            // Inserts at the given position among BrandName children.
            InsertDomElementAt("urn:astm-org:CCR", "BrandName", index, newValue);
        }

        internal void ReplaceBrandNameAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue, int index)
        {
            // Replaces the BrandName at the given index.
            ReplaceDomElementAt("urn:astm-org:CCR", "BrandName", index, newValue);
        }

        // Strength
        internal static int StrengthMinCount
        {
            // Strength is optional and may repeat: the minimum is zero and the maximum is
            // unbounded.
            get
            {
                return 0;
            }
        }

        internal static int StrengthMaxCount
        {
            // int.MaxValue is the marker for an unbounded maximum. The same value appears for
            // Form, Concentration, Size and IDs.
            get
            {
                return int.MaxValue;
            }
        }

        internal int StrengthCount
        {
            get
            {
                // The real number of Strength children, which the enumerator and RemoveStrength
                // both rely on.
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Strength");
            }
        }

        /// <summary>
        /// Gives only the first Strength. Use the collection, the cursors or GetStrengthAt to reach
        /// the others.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.StrengthType Strength { get { return GetStrengthAt(0); } }

        /// <summary>
        /// Walks all Strength children by index against the live StrengthCount.
        /// </summary>
        internal class StrengthEnumerator : System.Collections.IEnumerator
        {
            private readonly GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType parent;
            private int nIndex;
            internal StrengthEnumerator(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.StrengthType Current
            {
                get {   return parent.GetStrengthAt(nIndex);  }
            }
            object System.Collections.IEnumerator.Current {    get { return Current; } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// With three Strength children MoveNext returns true for indexes 0, 1 and 2 and false
            /// at 3. If one is removed mid-walk, the count drops to 2 and the walk ends one step
            /// sooner.
            /// </summary>
            public bool MoveNext() { nIndex ++ ; return nIndex < parent.StrengthCount; }
        }

        /// <summary>
        /// Enumerable view over the repeating Strength children.
        /// </summary>
        internal class StrengthCollection : System.Collections.IEnumerable
        {
            private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType parent;
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType.StrengthEnumerator GetEnumerator()
            {
                return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType.StrengthEnumerator(parent);
            }
        }

        /// <summary>
        /// Zero minimum, so an empty Strength list is valid.
        /// </summary>
        internal static int GetStrengthMinCount()
        {
            return 0;
        }

        /// <summary>
        /// Method form of the unbounded maximum.
        /// </summary>
        internal static int GetStrengthMaxCount()
        {
            return int.MaxValue;
        }

        internal int GetStrengthCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Strength");
        }

        internal bool HasStrength()
        {
            // Checked once per loop pass in RemoveStrength to find out whether anything is left.
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Strength");
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.StrengthType NewStrength()
        {
            // Creates a detached Strength element wrapped as StrengthType, ready for AddStrength
            // or InsertStrengthAt.
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.StrengthType(this.domNode.OwnerDocument.CreateElement("Strength", "urn:astm-org:CCR"));
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.StrengthType GetStrengthAt(int index)
        {
            // Index 0 is the first Strength child in document order.
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.StrengthType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Strength", index));
        }

        internal System.Xml.XmlNode GetStartingStrengthCursor()
        {
            // Cursor walks suit repeating elements, because each step is one sibling hop instead
            // of an indexed lookup from the start.
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Strength");
        }

        internal System.Xml.XmlNode GetAdvancedStrengthCursor(System.Xml.XmlNode curNode)
        {
            // Steps to the next Strength sibling, or null after the last one.
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Strength", curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.StrengthType GetStrengthValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
            {
                // Guards against reading past the end of a cursor walk.
                throw new System.Xml.XmlException("Out of range");
            }
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.StrengthType(curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.StrengthType GetStrength()
        {
            // Returns only the first Strength, like the Strength property.
            return GetStrengthAt(0);
        }

        internal void RemoveStrengthAt(int index)
        {
            // Removes by position among Strength children only.
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Strength", index);
        }

        internal void RemoveStrength()
        {
            // Unlike the single-valued kinds, Strength can repeat, so this removes index 0 until
            // none remain. With three children it runs three times, and each pass shifts the rest
            // down to index 0.
            while (HasStrength())
            {
                RemoveStrengthAt(0);
            }
        }

        internal void AddStrength(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.StrengthType newValue)
        {
            // Appends another Strength. Since the maximum is unbounded, there is no count to
            // respect.
            AppendDomElement("urn:astm-org:CCR", "Strength", newValue);
        }

        internal void InsertStrengthAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.StrengthType newValue, int index)
        {
            // Inserts at a position among the existing Strength children.
            InsertDomElementAt("urn:astm-org:CCR", "Strength", index, newValue);
        }

        internal void ReplaceStrengthAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.StrengthType newValue, int index)
        {
            // Replaces the Strength at the given index.
            ReplaceDomElementAt("urn:astm-org:CCR", "Strength", index, newValue);
        }

        // Form
        internal static int FormMinCount
        {
            // Form is optional and repeating, with the same bounds as Strength.
            get
            {
                return 0;
            }
        }

        internal static int FormMaxCount
        {
            get
            {
                return int.MaxValue;
            }
        }

        internal int FormCount
        {
            get
            {
                // Live count of Form children.
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Form");
            }
        }

        /// <summary>
        /// Only the first Form is returned.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.FormType Form { get { return GetFormAt(0); } }

        internal class FormEnumerator : System.Collections.IEnumerator
        {
            private readonly GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType parent;
            private int nIndex;
            internal FormEnumerator(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.FormType Current
            {
                get {   return parent.GetFormAt(nIndex);  }
            }
            object System.Collections.IEnumerator.Current {    get { return Current; } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Stops once the incremented index reaches the live FormCount.
            /// </summary>
            public bool MoveNext() { nIndex ++ ; return nIndex < parent.FormCount; }
        }

        /// <summary>
        /// Enumerable view over the Form children.
        /// </summary>
        internal class FormCollection : System.Collections.IEnumerable
        {
            private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType parent;
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType.FormEnumerator GetEnumerator()
            {
                return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType.FormEnumerator(parent);
            }
        }

        internal static int GetFormMinCount()
        {
            return 0;
        }

        internal static int GetFormMaxCount()
        {
            return int.MaxValue;
        }

        internal int GetFormCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Form");
        }

        internal bool HasForm()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Form");
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.FormType NewForm()
        {
            // Creates a detached Form element that callers fill in and then add or insert.
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.FormType(this.domNode.OwnerDocument.CreateElement("Form", "urn:astm-org:CCR"));
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.FormType GetFormAt(int index)
        {
            // Index counted among Form children only.
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.FormType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Form", index));
        }

        internal System.Xml.XmlNode GetStartingFormCursor()
        {
            // Starts a cursor walk over Form children; null means there are none.
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Form");
        }

        internal System.Xml.XmlNode GetAdvancedFormCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Form", curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.FormType GetFormValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
            {
                // Reading a null cursor throws an XmlException instead of wrapping null.
                throw new System.Xml.XmlException("Out of range");
            }
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.FormType(curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.FormType GetForm()
        {
            return GetFormAt(0);
        }

        internal void RemoveFormAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Form", index);
        }

        internal void RemoveForm()
        {
            // Repeats the removal at index 0 while any Form is left, so all of them are cleared.
            while (HasForm())
            {
                RemoveFormAt(0);
            }
        }

        internal void AddForm(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.FormType newValue)
        {
            // Appends a Form without a count check, since the maximum is unbounded.
            AppendDomElement("urn:astm-org:CCR", "Form", newValue);
        }

        internal void InsertFormAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.FormType newValue, int index)
        {
            // Inserts at the given Form position.
            InsertDomElementAt("urn:astm-org:CCR", "Form", index, newValue);
        }

        internal void ReplaceFormAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.FormType newValue, int index)
        {
            // Replaces the Form at the given index.
            ReplaceDomElementAt("urn:astm-org:CCR", "Form", index, newValue);
        }

        // Concentration
        internal static int ConcentrationMinCount
        {
            // Concentration is optional and repeating.
            get
            {
                return 0;
            }
        }

        internal static int ConcentrationMaxCount
        {
            get
            {
                return int.MaxValue;
            }
        }

        internal int ConcentrationCount
        {
            get
            {
                // Live count of Concentration children.
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Concentration");
            }
        }

        /// <summary>
        /// First Concentration only.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ConcentrationType Concentration { get { return GetConcentrationAt(0); } }

        internal class ConcentrationEnumerator : System.Collections.IEnumerator
        {
            private readonly GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType parent;
            private int nIndex;
            internal ConcentrationEnumerator(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ConcentrationType Current
            {
                get {   return parent.GetConcentrationAt(nIndex);  }
            }
            object System.Collections.IEnumerator.Current {    get { return Current; } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Same increment-then-compare step against the live ConcentrationCount.
            /// </summary>
            public bool MoveNext() { nIndex ++ ; return nIndex < parent.ConcentrationCount; }
        }

        /// <summary>
        /// Enumerable view over the Concentration children.
        /// </summary>
        internal class ConcentrationCollection : System.Collections.IEnumerable
        {
            private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType parent;
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType.ConcentrationEnumerator GetEnumerator()
            {
                return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType.ConcentrationEnumerator(parent);
            }
        }

        internal static int GetConcentrationMinCount()
        {
            return 0;
        }

        internal static int GetConcentrationMaxCount()
        {
            return int.MaxValue;
        }

        internal int GetConcentrationCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Concentration");
        }

        internal bool HasConcentration()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Concentration");
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ConcentrationType NewConcentration()
        {
            // Creates a detached Concentration element wrapped as ConcentrationType.
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ConcentrationType(this.domNode.OwnerDocument.CreateElement("Concentration", "urn:astm-org:CCR"));
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ConcentrationType GetConcentrationAt(int index)
        {
            // Index counted among Concentration children only.
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ConcentrationType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Concentration", index));
        }

        internal System.Xml.XmlNode GetStartingConcentrationCursor()
        {
            // First Concentration child, or null.
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Concentration");
        }

        internal System.Xml.XmlNode GetAdvancedConcentrationCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Concentration", curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ConcentrationType GetConcentrationValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
            {
                // End-of-walk guard for Concentration cursors.
                throw new System.Xml.XmlException("Out of range");
            }
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ConcentrationType(curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ConcentrationType GetConcentration()
        {
            return GetConcentrationAt(0);
        }

        internal void RemoveConcentrationAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Concentration", index);
        }

        internal void RemoveConcentration()
        {
            // Clears every Concentration by removing index 0 until HasConcentration returns false.
            while (HasConcentration())
            {
                RemoveConcentrationAt(0);
            }
        }

        internal void AddConcentration(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ConcentrationType newValue)
        {
            // Appends another Concentration with no limit to check.
            AppendDomElement("urn:astm-org:CCR", "Concentration", newValue);
        }

        internal void InsertConcentrationAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ConcentrationType newValue, int index)
        {
            // Inserts at the given Concentration position.
            InsertDomElementAt("urn:astm-org:CCR", "Concentration", index, newValue);
        }

        internal void ReplaceConcentrationAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ConcentrationType newValue, int index)
        {
            // Replaces the Concentration at the given index.
            ReplaceDomElementAt("urn:astm-org:CCR", "Concentration", index, newValue);
        }

        // Size
        internal static int SizeMinCount
        {
            // Size is optional and repeating.
            get
            {
                return 0;
            }
        }

        internal static int SizeMaxCount
        {
            get
            {
                return int.MaxValue;
            }
        }

        internal int SizeCount
        {
            get
            {
                // Live count of Size children.
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Size");
            }
        }

        /// <summary>
        /// First Size only.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.SizeType Size { get { return GetSizeAt(0); } }

        internal class SizeEnumerator : System.Collections.IEnumerator
        {
            private readonly GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType parent;
            private int nIndex;
            internal SizeEnumerator(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.SizeType Current
            {
                get {   return parent.GetSizeAt(nIndex);  }
            }
            object System.Collections.IEnumerator.Current {    get { return Current; } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Same live-count bound as the other enumerators.
            /// </summary>
            public bool MoveNext() { nIndex ++ ; return nIndex < parent.SizeCount; }
        }

        /// <summary>
        /// Enumerable view over the Size children.
        /// </summary>
        internal class SizeCollection : System.Collections.IEnumerable
        {
            private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType parent;
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType.SizeEnumerator GetEnumerator()
            {
                return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType.SizeEnumerator(parent);
            }
        }

        internal static int GetSizeMinCount()
        {
            return 0;
        }

        internal static int GetSizeMaxCount()
        {
            return int.MaxValue;
        }

        internal int GetSizeCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Size");
        }

        internal bool HasSize()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Size");
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.SizeType NewSize()
        {
            // Creates a detached Size element wrapped as SizeType.
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.SizeType(this.domNode.OwnerDocument.CreateElement("Size", "urn:astm-org:CCR"));
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.SizeType GetSizeAt(int index)
        {
            // Index counted among Size children only.
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.SizeType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Size", index));
        }

        internal System.Xml.XmlNode GetStartingSizeCursor()
        {
            // First Size child, or null.
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Size");
        }

        internal System.Xml.XmlNode GetAdvancedSizeCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Size", curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.SizeType GetSizeValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
            {
                // End-of-walk guard for Size cursors.
                throw new System.Xml.XmlException("Out of range");
            }
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.SizeType(curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.SizeType GetSize()
        {
            return GetSizeAt(0);
        }

        internal void RemoveSizeAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Size", index);
        }

        internal void RemoveSize()
        {
            // Clears every Size child one by one from the front.
            while (HasSize())
            {
                RemoveSizeAt(0);
            }
        }

        internal void AddSize(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.SizeType newValue)
        {
            // Appends another Size with no limit to check.
            AppendDomElement("urn:astm-org:CCR", "Size", newValue);
        }

        internal void InsertSizeAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.SizeType newValue, int index)
        {
            // Inserts at the given Size position.
            InsertDomElementAt("urn:astm-org:CCR", "Size", index, newValue);
        }

        internal void ReplaceSizeAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.SizeType newValue, int index)
        {
            // Replaces the Size at the given index.
            ReplaceDomElementAt("urn:astm-org:CCR", "Size", index, newValue);
        }

        // Manufacturer
        internal static int ManufacturerMinCount
        {
            // Manufacturer is optional, with zero or one occurrence.
            get
            {
                return 0;
            }
        }

        internal static int ManufacturerMaxCount
        {
            // The max of 1 is why RemoveManufacturer removes only index 0.
            get
            {
                return 1;
            }
        }

        internal int ManufacturerCount
        {
            get
            {
                // Live count of Manufacturer children.
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Manufacturer");
            }
        }

        /// <summary>
        /// Manufacturer is typed as an actor reference, not a coded description.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType Manufacturer { get { return GetManufacturerAt(0); } }

        internal class ManufacturerEnumerator : System.Collections.IEnumerator
        {
            private readonly GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType parent;
            private int nIndex;
            internal ManufacturerEnumerator(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType Current
            {
                get {   return parent.GetManufacturerAt(nIndex);  }
            }
            object System.Collections.IEnumerator.Current {    get { return Current; } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// With one Manufacturer this yields exactly one item; with none it yields nothing.
            /// </summary>
            public bool MoveNext() { nIndex ++ ; return nIndex < parent.ManufacturerCount; }
        }

        /// <summary>
        /// Enumerable view over the Manufacturer children.
        /// </summary>
        internal class ManufacturerCollection : System.Collections.IEnumerable
        {
            private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType parent;
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType.ManufacturerEnumerator GetEnumerator()
            {
                return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType.ManufacturerEnumerator(parent);
            }
        }

        internal static int GetManufacturerMinCount()
        {
            return 0;
        }

        internal static int GetManufacturerMaxCount()
        {
            return 1;
        }

        internal int GetManufacturerCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Manufacturer");
        }

        internal bool HasManufacturer()
        {
            // The guard to use before reading Manufacturer, since it is optional.
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Manufacturer");
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType NewManufacturer()
        {
            // Creates a detached Manufacturer element wrapped as ActorReferenceType.
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType(this.domNode.OwnerDocument.CreateElement("Manufacturer", "urn:astm-org:CCR"));
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType GetManufacturerAt(int index)
        {
            // Index counted among Manufacturer children only.
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Manufacturer", index));
        }

        internal System.Xml.XmlNode GetStartingManufacturerCursor()
        {
            // First Manufacturer child, or null.
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Manufacturer");
        }

        internal System.Xml.XmlNode GetAdvancedManufacturerCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Manufacturer", curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType GetManufacturerValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
            {
                // End-of-walk guard for Manufacturer cursors.
                throw new System.Xml.XmlException("Out of range");
            }
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType(curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType GetManufacturer()
        {
            return GetManufacturerAt(0);
        }

        internal void RemoveManufacturerAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Manufacturer", index);
        }

        internal void RemoveManufacturer()
        {
                // A single removal at index 0, matching the max count of 1.
                RemoveManufacturerAt(0);
        }

        internal void AddManufacturer(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType newValue)
        {
            // Appends a Manufacturer through the base helper. Existing Manufacturer children are
            // not checked against the max of 1 first.
            AppendDomElement("urn:astm-org:CCR", "Manufacturer", newValue);
        }

        internal void InsertManufacturerAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType newValue, int index)
        {
            // Inserts at the given Manufacturer position.
            InsertDomElementAt("urn:astm-org:CCR", "Manufacturer", index, newValue);
        }

        internal void ReplaceManufacturerAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ActorReferenceType newValue, int index)
        {
            // Replaces the Manufacturer at the given index.
            ReplaceDomElementAt("urn:astm-org:CCR", "Manufacturer", index, newValue);
        }

        // IDs
        internal static int IDsMinCount
        {
            // IDs is optional and repeating.
            get
            {
                return 0;
            }
        }

        internal static int IDsMaxCount
        {
            get
            {
                return int.MaxValue;
            }
        }

        internal int IDsCount
        {
            get
            {
                // Live count of IDs children.
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IDs");
            }
        }

        /// <summary>
        /// Returns only the first IDs element as an IDType.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.IDType IDs { get { return GetIDsAt(0); } }

        internal class IDsEnumerator : System.Collections.IEnumerator
        {
            private readonly GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType parent;
            private int nIndex;
            internal IDsEnumerator(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.IDType Current
            {
                get {   return parent.GetIDsAt(nIndex);  }
            }
            object System.Collections.IEnumerator.Current {    get { return Current; } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Bounded by the live IDsCount.
            /// </summary>
            public bool MoveNext() { nIndex ++ ; return nIndex < parent.IDsCount; }
        }

        /// <summary>
        /// Enumerable view over the IDs children.
        /// </summary>
        internal class IDsCollection : System.Collections.IEnumerable
        {
            private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType parent;
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType.IDsEnumerator GetEnumerator()
            {
                return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType.IDsEnumerator(parent);
            }
        }

        internal static int GetIDsMinCount()
        {
            return 0;
        }

        internal static int GetIDsMaxCount()
        {
            return int.MaxValue;
        }

        internal int GetIDsCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IDs");
        }

        internal bool HasIDs()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IDs");
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.IDType NewIDs()
        {
            // Creates a detached IDs element wrapped as IDType.
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.IDType(this.domNode.OwnerDocument.CreateElement("IDs", "urn:astm-org:CCR"));
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.IDType GetIDsAt(int index)
        {
            // Index counted among IDs children only.
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.IDType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IDs", index));
        }

        internal System.Xml.XmlNode GetStartingIDsCursor()
        {
            // First IDs child, or null.
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IDs");
        }

        internal System.Xml.XmlNode GetAdvancedIDsCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IDs", curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.IDType GetIDsValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
            {
                // End-of-walk guard for IDs cursors.
                throw new System.Xml.XmlException("Out of range");
            }
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.IDType(curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.IDType GetIDs()
        {
            return GetIDsAt(0);
        }

        internal void RemoveIDsAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IDs", index);
        }

        internal void RemoveIDs()
        {
            // Removes IDs elements from the front until none remain.
            while (HasIDs())
            {
                RemoveIDsAt(0);
            }
        }

        internal void AddIDs(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.IDType newValue)
        {
            // Appends another IDs element with no limit to check.
            AppendDomElement("urn:astm-org:CCR", "IDs", newValue);
        }

        internal void InsertIDsAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.IDType newValue, int index)
        {
            // Inserts at the given IDs position.
            InsertDomElementAt("urn:astm-org:CCR", "IDs", index, newValue);
        }

        internal void ReplaceIDsAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.IDType newValue, int index)
        {
            // Replaces the IDs element at the given index.
            ReplaceDomElementAt("urn:astm-org:CCR", "IDs", index, newValue);
        }

        // ProductSequencePosition
        internal static int ProductSequencePositionMinCount
        {
            // ProductSequencePosition is optional, with zero or one occurrence, and holds a plain
            // number instead of nested elements.
            get
            {
                return 0;
            }
        }

        internal static int ProductSequencePositionMaxCount
        {
            get
            {
                return 1;
            }
        }

        internal int ProductSequencePositionCount
        {
            get
            {
                // Live count of ProductSequencePosition children.
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductSequencePosition");
            }
        }

        /// <summary>
        /// Unlike the other kinds, this gives a SchemaLong value parsed from the element's text,
        /// not a wrapper over the element. Changing the SchemaLong does not change the document;
        /// use ReplaceProductSequencePositionAt for that.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong ProductSequencePosition { get { return GetProductSequencePositionAt(0); } }

        internal class ProductSequencePositionEnumerator : System.Collections.IEnumerator
        {
            private readonly GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType parent;
            private int nIndex;
            internal ProductSequencePositionEnumerator(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }
            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong Current
            {
                // Each read parses the element's text again into a fresh SchemaLong.
                get {   return parent.GetProductSequencePositionAt(nIndex);  }
            }
            object System.Collections.IEnumerator.Current {    get { return Current; } }
            public void Reset() { nIndex = -1; }
            public bool MoveNext() { nIndex ++ ; return nIndex < parent.ProductSequencePositionCount; }
        }

        /// <summary>
        /// Enumerable view whose items are SchemaLong values, not element wrappers.
        /// </summary>
        internal class ProductSequencePositionCollection : System.Collections.IEnumerable
        {
            private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType parent;
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType.ProductSequencePositionEnumerator GetEnumerator()
            {
                return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType.ProductSequencePositionEnumerator(parent);
            }
        }

        internal static int GetProductSequencePositionMinCount()
        {
            return 0;
        }

        internal static int GetProductSequencePositionMaxCount()
        {
            return 1;
        }

        internal int GetProductSequencePositionCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductSequencePosition");
        }

        internal bool HasProductSequencePosition()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductSequencePosition");
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong NewProductSequencePosition()
        {
            // Unlike the other New methods, this creates no DOM element. It is just an empty
            // SchemaLong to be filled in and passed to Add or Insert.
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong();
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong GetProductSequencePositionAt(int index)
        {
            // Finds the indexed ProductSequencePosition child, reads its value through the base
            // GetDomNodeValue helper, and parses that into a SchemaLong.
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductSequencePosition", index)));
        }

        internal System.Xml.XmlNode GetStartingProductSequencePositionCursor()
        {
            // First ProductSequencePosition child, or null.
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductSequencePosition");
        }

        internal System.Xml.XmlNode GetAdvancedProductSequencePositionCursor(System.Xml.XmlNode curNode)
        {
            // Because the max is 1, a valid document gives null on the first advance.
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductSequencePosition", curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong GetProductSequencePositionValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            // The cursor path reads the node's InnerText directly and parses that, while the
            // indexed path goes through GetDomNodeValue.
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong(curNode.InnerText);
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong GetProductSequencePosition()
        {
            return GetProductSequencePositionAt(0);
        }

        internal void RemoveProductSequencePositionAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductSequencePosition", index);
        }

        internal void RemoveProductSequencePosition()
        {
                // A single removal at index 0, matching the max count of 1.
                RemoveProductSequencePositionAt(0);
        }

        internal void AddProductSequencePosition(GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong newValue)
        {
            // A SchemaLong that reports IsNull adds nothing. Only a value that is present is
            // written as text through newValue.ToString() into a new child element.
            if (!newValue.IsNull())
            {
                AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductSequencePosition", newValue.ToString());
            }
        }

        internal void InsertProductSequencePositionAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong newValue, int index)
        {
            if (!newValue.IsNull())
            {
                // Same null skip as AddProductSequencePosition: only a present value is inserted,
                // as text, at the given position.
                InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductSequencePosition", index, newValue.ToString());
            }
        }

        internal void ReplaceProductSequencePositionAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong newValue, int index)
        {
            // Writes newValue.ToString() as the text of the child at the given index, with no
            // IsNull check first.
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ProductSequencePosition", index, newValue.ToString());
        }

        // MultipleProductModifier
        internal static int MultipleProductModifierMinCount
        {
            // MultipleProductModifier is optional, with zero or one occurrence.
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// The max of 1 is why RemoveMultipleProductModifier removes only index 0.
        /// </summary>
        internal static int MultipleProductModifierMaxCount
        {
            get
            {
                return 1;
            }
        }

        internal int MultipleProductModifierCount
        {
            get
            {
                // Live count of MultipleProductModifier children.
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "MultipleProductModifier");
            }
        }

        /// <summary>
        /// A coded description like ProductName and BrandName, returned for index 0.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType MultipleProductModifier { get { return GetMultipleProductModifierAt(0); } }

        internal class MultipleProductModifierEnumerator : System.Collections.IEnumerator
        {
            private readonly GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType parent;
            private int nIndex;
            internal MultipleProductModifierEnumerator(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType Current
            {
                get {   return parent.GetMultipleProductModifierAt(nIndex);  }
            }
            object System.Collections.IEnumerator.Current {    get { return Current; } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Same increment-then-compare step against the live count.
            /// </summary>
            public bool MoveNext() { nIndex ++ ; return nIndex < parent.MultipleProductModifierCount; }
        }

        /// <summary>
        /// Enumerable view over the MultipleProductModifier children.
        /// </summary>
        internal class MultipleProductModifierCollection : System.Collections.IEnumerable
        {
            private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType parent;
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType.MultipleProductModifierEnumerator GetEnumerator()
            {
                return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.ProductType.MultipleProductModifierEnumerator(parent);
            }
        }

        internal static int GetMultipleProductModifierMinCount()
        {
            return 0;
        }

        internal static int GetMultipleProductModifierMaxCount()
        {
            return 1;
        }

        internal int GetMultipleProductModifierCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "MultipleProductModifier");
        }

        internal bool HasMultipleProductModifier()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "MultipleProductModifier");
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType NewMultipleProductModifier()
        {
            // Creates a detached MultipleProductModifier element wrapped as CodedDescriptionType.
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(this.domNode.OwnerDocument.CreateElement("MultipleProductModifier", "urn:astm-org:CCR"));
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetMultipleProductModifierAt(int index)
        {
            // Index counted among MultipleProductModifier children only.
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "MultipleProductModifier", index));
        }

        internal System.Xml.XmlNode GetStartingMultipleProductModifierCursor()
        {
            // First MultipleProductModifier child, or null.
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "MultipleProductModifier");
        }

        internal System.Xml.XmlNode GetAdvancedMultipleProductModifierCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "MultipleProductModifier", curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetMultipleProductModifierValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
            {
                // End-of-walk guard for MultipleProductModifier cursors.
                throw new System.Xml.XmlException("Out of range");
            }
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetMultipleProductModifier()
        {
            return GetMultipleProductModifierAt(0);
        }

        internal void RemoveMultipleProductModifierAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "MultipleProductModifier", index);
        }

        internal void RemoveMultipleProductModifier()
        {
                // A single removal at index 0, matching the max count of 1.
                RemoveMultipleProductModifierAt(0);
        }

        internal void AddMultipleProductModifier(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue)
        {
            // Appends through the base helper. Existing MultipleProductModifier children are not
            // checked against the max of 1 first.
            AppendDomElement("urn:astm-org:CCR", "MultipleProductModifier", newValue);
        }

        internal void InsertMultipleProductModifierAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue, int index)
        {
            // Inserts at the given MultipleProductModifier position.
            InsertDomElementAt("urn:astm-org:CCR", "MultipleProductModifier", index, newValue);
        }

        internal void ReplaceMultipleProductModifierAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue, int index)
        {
            // Replaces the MultipleProductModifier at the given index.
            ReplaceDomElementAt("urn:astm-org:CCR", "MultipleProductModifier", index, newValue);
        }
    }
}

using System.Collections;
using System.Xml;

using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    /// <summary>
    /// Each reader builds a new wrapper object from a string taken from the child element's text.
    /// To change what is stored, pass a value to the matching Add, Insert or Replace call. The
    /// Remove calls delete whole child elements.
    /// </summary>
    class DrugCodedType : Node
    {
        /// <summary>
        /// Enumerable view over the ProductCode children. Field initializers run before any
        /// constructor body, so this object already exists when SetCollectionParents assigns its
        /// parent.
        /// </summary>
        internal ProductCodeCollection         MyProductCodes           = new ProductCodeCollection();
        /// <summary>
        /// Qualifier children are kept under their own element name, so they are counted and
        /// indexed apart from ProductCode.
        /// </summary>
        internal ProductCodeQualifierCollection MyProductCodeQualifiers = new ProductCodeQualifierCollection();
        /// <summary>
        /// Strength values are read as an__70, unlike the code fields, which use an__35 or an__15.
        /// </summary>
        internal StrengthCollection            MyStrengths              = new StrengthCollection();
        internal DrugDBCodeCollection          MyDrugDBCodes            = new DrugDBCodeCollection();
        internal DrugDBCodeQualifierCollection MyDrugDBCodeQualifiers   = new DrugDBCodeQualifierCollection();
        /// <summary>
        /// FormSourceCode and StrengthSourceCode both carry SourceCodeList values but are separate
        /// element names.
        /// </summary>
        internal FormSourceCodeCollection      MyFormSourceCodes        = new FormSourceCodeCollection();
        internal FormCodeCollection            MyFormCodes              = new FormCodeCollection();
        internal StrengthSourceCodeCollection  MyStrengthSourceCodes    = new StrengthSourceCodeCollection();
        internal StrengthCodeCollection        MyStrengthCodes          = new StrengthCodeCollection();
        /// <summary>
        /// DEASchedule is the last kind handled in AdjustPrefix and in SetCollectionParents.
        /// </summary>
        internal DEAScheduleCollection         MyDEASchedules           = new DEAScheduleCollection();


        #region Constructor/destructor
        /// <summary>
        /// Every constructor passes its argument to the matching Node base constructor and then
        /// wires the ten collections. An enumerator from a collection that was never wired holds a
        /// null parent, and its first MoveNext throws NullReferenceException.
        /// </summary>
        internal DrugCodedType(XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Wraps an existing DOM node; the collections are wired the same way as in the other
        /// constructors.
        /// </summary>
        internal DrugCodedType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Builds on an existing Node; the collections again receive this instance as their parent.
        /// </summary>
        internal DrugCodedType(Node node) : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Asks the base class to create the element from the given namespace, prefix and name,
        /// then wires the collections.
        /// </summary>
        internal DrugCodedType(Document doc, 
                    string namespaceURI, 
                    string prefix, 
                    string name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
        #endregion

        /// <summary>
        /// Visits the children of the ten kinds in a fixed order, all ProductCode elements first
        /// and all DEASchedule elements last. It hands every match to InternalAdjustPrefix with
        /// true. Children with any other name or namespace are not visited.
        /// </summary>
        internal override void AdjustPrefix()
        {
            XmlNode curNode;
            
            // adjust prefix for each child element
            curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCode");
            // The loop ends when GetDomNextChild returns null after the last match. With no
            // ProductCode child, the first lookup is already null and the body never runs.
            while (curNode != null)
            {
                // The next step starts from curNode, so the walk relies on curNode still being
                // among the children after this call.
                InternalAdjustPrefix(curNode, true);
                curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCode", curNode);
            }
            
            // adjust prefix for each child element
            curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCodeQualifier");
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCodeQualifier", curNode);
            }
            
            // adjust prefix for each child element
            curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Strength");
            // Same walk over Strength children; a missing Strength element simply skips this loop.
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Strength", curNode);
            }
            
            // adjust prefix for each child element
            curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCode");
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCode", curNode);
            }
            
            // adjust prefix for each child element
            curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCodeQualifier");
            // Same walk over DrugDBCodeQualifier children.
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCodeQualifier", curNode);
            }
            
            // adjust prefix for each child element
            curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FormSourceCode");
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FormSourceCode", curNode);
            }
            
            // adjust prefix for each child element
            curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FormCode");
            // Same walk over FormCode children; FormSourceCode elements were handled by the loop
            // above.
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FormCode", curNode);
            }
            
            // adjust prefix for each child element
            curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthSourceCode");
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthSourceCode", curNode);
            }
            
            // adjust prefix for each child element
            curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthCode");
            // Same walk over StrengthCode children.
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthCode", curNode);
            }
            
            // adjust prefix for each child element
            curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DEASchedule");
            // Final loop; once it ends, every child of the ten kinds in this namespace has been
            // handed over once.
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DEASchedule", curNode);
            }
        }

        /// <summary>
        /// Sets an attribute named type in the XML Schema instance namespace to DrugCodedType on
        /// this element. The cast throws InvalidCastException if domNode is not an element. A
        /// repeat call overwrites the same attribute rather than adding a second one.
        /// </summary>
        internal void SetXsiType()
        {
            XmlElement elem = (XmlElement)domNode;
            elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "DrugCodedType");
        }        
        
        #region Internal properties
        /// <summary>
        /// Gives each collection a back-reference to this instance. The enumerators read counts and
        /// values only through that reference.
        /// </summary>
        private void SetCollectionParents()
        {
            MyProductCodes.Parent           = this;
            MyProductCodeQualifiers.Parent  = this;
            MyStrengths.Parent              = this;
            MyDrugDBCodes.Parent            = this;
            MyDrugDBCodeQualifiers.Parent   = this;
            MyFormSourceCodes.Parent        = this;
            MyFormCodes.Parent              = this;
            MyStrengthSourceCodes.Parent    = this;
            MyStrengthCodes.Parent          = this;
            MyDEASchedules.Parent           = this;
        }
 
        /// <summary>
        /// Schema limits for ProductCode: optional, at most one. AddProductCode and
        /// InsertProductCodeAt do not read these values, so keeping to one element is up to the
        /// caller, for example by testing HasProductCode first.
        /// </summary>
        static internal int ProductCodeMinCount
        { 
            get { return 0; } 
        }
        static internal int ProductCodeMaxCount
        { 
            get { return 1; } 
        }
        /// <summary>
        /// Counted from the DOM on every read. A document holding more ProductCode children than
        /// the maximum is still counted in full; two such children give 2.
        /// </summary>
        internal int ProductCodeCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCode");
            }
        }
        /// <summary>
        /// Shorthand for GetProductCodeAt(0). Reading it when HasProductCode() is false follows
        /// that method's out-of-range path.
        /// </summary>
        internal an__35 ProductCode
        {
            get { return GetProductCodeAt(0); }
        }
        /// <summary>
        /// Method forms of the two limit properties, returning the same 0 and 1.
        /// </summary>
        static internal int GetProductCodeMinCount()
        {
            return 0;
        }

        static internal int GetProductCodeMaxCount()
        {
            return 1;
        }

        /// <summary>
        /// Same DOM query as the ProductCodeCount property.
        /// </summary>
        internal int GetProductCodeCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCode");
        }

        /// <summary>
        /// Presence test that builds no value, so callers can check before reading ProductCode.
        /// </summary>
        internal bool HasProductCode()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCode");
        }

        /// <summary>
        /// Returns a new, unattached value. Nothing reaches the DOM until it is passed to an add,
        /// insert or replace call.
        /// </summary>
        internal an__35 NewProductCode()
        {
            return new an__35();
        }

        /// <summary>
        /// Uses the same namespace and name filter as the count, so index is a position among
        /// ProductCode children. The node's value is read with GetDomNodeValue and wrapped in a new
        /// an__35.
        /// </summary>
        internal an__35 GetProductCodeAt(int index)
        {
            // this may throw out of range exception
            return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCode", index)));
        }

        /// <summary>
        /// Start of a cursor walk. Read each node with GetProductCodeValueAtCursor and step with
        /// GetAdvancedProductCodeCursor until it returns null; this is the loop shape AdjustPrefix
        /// uses.
        /// </summary>
        internal XmlNode GetStartingProductCodeCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCode");
        }

        /// <summary>
        /// Returns the next ProductCode sibling after curNode, or null once past the last match.
        /// </summary>
        internal XmlNode GetAdvancedProductCodeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCode", curNode);
        }

        /// <summary>
        /// Reads curNode.InnerText directly rather than going through GetDomNodeValue as the index
        /// path does. A null cursor, which the advance call returns past the end, is reported as an
        /// XmlException.
        /// </summary>
        internal an__35 GetProductCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new an__35(curNode.InnerText);
        }

        /// <summary>
        /// Method form of the ProductCode property, with the same result and the same failure on an
        /// empty element.
        /// </summary>
        internal an__35 GetProductCode()
        {
            // this may throw out of range exception
            return GetProductCodeAt(0);
        }

        /// <summary>
        /// The index uses the same namespace and name filter, so 0 means the first ProductCode
        /// child even if other children come before it.
        /// </summary>
        internal void RemoveProductCodeAt(int index)
        {
            // this may throw out of range exception
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCode", index);
        }

        /// <summary>
        /// Removes the first ProductCode child; under the limit of one, this clears the field.
        /// </summary>
        internal void RemoveProductCode()
        {
            // this may throw out of range exception
            RemoveProductCodeAt(0);
        }

        /// <summary>
        /// Writes newValue.ToString() as the text of a new ProductCode child and returns that node.
        /// A value whose IsNull() is true writes nothing and yields null, so check the result
        /// before using it.
        /// </summary>
        internal XmlNode AddProductCode(an__35 newValue)
        {
            // only add if not null
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCode", newValue.ToString());
            return null;
        }

        /// <summary>
        /// Returns nothing, so a caller cannot tell a skipped IsNull() value from a completed
        /// insert. Compare ProductCodeCount before and after if that matters.
        /// </summary>
        internal void InsertProductCodeAt(an__35 newValue, int index)
        {
            // only insert if not null
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCode", index, newValue.ToString());

        }
        /// <summary>
        /// Writes newValue.ToString() into the child at index with no IsNull() test. The text the
        /// value renders is stored even for a value that the add and insert calls would skip.
        /// </summary>
        internal void ReplaceProductCodeAt(an__35 newValue, int index)
        {
            // this replaces an existing nodes value
            // the only way to remove, is to use the Remove<name>At() api
            // this would also be the only reason to use the Insert<name>At() api
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCode", index, newValue.ToString());
        }

        /// <summary>
        /// Holds no items itself. Each GetEnumerator call starts a new walk over the parent's
        /// current ProductCode children, so a foreach over MyProductCodes reflects the DOM at that
        /// moment.
        /// </summary>
        internal class ProductCodeCollection : IEnumerable
        {
            private DrugCodedType parent;
            /// <summary>
            /// Write-only link to the owning instance, assigned by SetCollectionParents; every
            /// enumerator takes its parent from here.
            /// </summary>
            internal DrugCodedType Parent {
                set { this.parent = value; }
            }

            /// <summary>
            /// Explicit interface method that hands out the same enumerator as the typed
            /// GetEnumerator.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal ProductCodeEnumerator GetEnumerator()
            {
                return new ProductCodeEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator that walks by index. Starting at -1 means Current is valid only after a
        /// MoveNext that returned true. With one child, the first MoveNext moves to 0 and returns
        /// true (0 &lt; 1); the next moves to 1 and returns false (1 &lt; 1 fails).
        /// </summary>
        internal class ProductCodeEnumerator : IEnumerator
        {
            private readonly DrugCodedType parent;
            /// <summary>
            /// Position among ProductCode children: -1 before the first MoveNext and after Reset.
            /// </summary>
            private int nIndex;

            internal ProductCodeEnumerator(DrugCodedType par)
            {
                this.parent = par;
                nIndex = -1;
            }
            /// <summary>
            /// Looks up the element at nIndex on every access, so two reads can differ if the DOM
            /// changed in between.
            /// </summary>
            internal an__35 Current
            {
                get { return parent.GetProductCodeAt(nIndex); }
            }

          
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// The count is read again at each step, so a removal during the walk shifts later
            /// elements down. With two children, removing index 0 while positioned at 0 leaves a
            /// count of 1. The next step moves to 1 and returns false, so the former second element
            /// is never visited.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.ProductCodeCount);
            }

            /// <summary>
            /// Untyped view of the typed Current for callers that use IEnumerator.
            /// </summary>
            object IEnumerator.Current
            {
                get { return Current; }
            }
        }
        /// <summary>
        /// ProductCodeQualifier has the same optional, single-occurrence limits; like every kind
        /// here, they are reported but not enforced.
        /// </summary>
        static internal int ProductCodeQualifierMinCount
        { 
            get { return 0; } 
        }
        static internal int ProductCodeQualifierMaxCount
        { 
            get { return 1; } 
        }
        /// <summary>
        /// Live count of qualifier children. Nothing in this class ties it to ProductCodeCount, so
        /// either element may exist without the other.
        /// </summary>
        internal int ProductCodeQualifierCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCodeQualifier");
            }
        }
        /// <summary>
        /// First qualifier; with none present this follows GetProductCodeQualifierAt(0) into its
        /// out-of-range path.
        /// </summary>
        internal ProductCodeQualifierType ProductCodeQualifier
        {
            get { return GetProductCodeQualifierAt(0); }
        }
        static internal int GetProductCodeQualifierMinCount()
        {
            return 0;
        }

        static internal int GetProductCodeQualifierMaxCount()
        {
            return 1;
        }

        internal int GetProductCodeQualifierCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCodeQualifier");
        }

        /// <summary>
        /// Use this before reading ProductCodeQualifier to avoid the exception path on an element
        /// that lacks one.
        /// </summary>
        internal bool HasProductCodeQualifier()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCodeQualifier");
        }

        /// <summary>
        /// Unattached ProductCodeQualifierType for a caller to fill and then add.
        /// </summary>
        internal ProductCodeQualifierType NewProductCodeQualifier()
        {
            return new ProductCodeQualifierType();
        }

        /// <summary>
        /// Same lookup as GetProductCodeAt, but the text is wrapped in ProductCodeQualifierType.
        /// </summary>
        internal ProductCodeQualifierType GetProductCodeQualifierAt(int index)
        {
            // this may throw out of range exception
            return new ProductCodeQualifierType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCodeQualifier", index)));
        }

        /// <summary>
        /// Returns null when the element has no qualifier child, which a cursor loop takes as an
        /// immediate end.
        /// </summary>
        internal XmlNode GetStartingProductCodeQualifierCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCodeQualifier");
        }

        internal XmlNode GetAdvancedProductCodeQualifierCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCodeQualifier", curNode);
        }

        /// <summary>
        /// InnerText concatenates all text beneath the element, so nested markup inside a qualifier
        /// would be flattened into one string before wrapping.
        /// </summary>
        internal ProductCodeQualifierType GetProductCodeQualifierValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new ProductCodeQualifierType(curNode.InnerText);
        }

        internal ProductCodeQualifierType GetProductCodeQualifier()
        {
            // this may throw out of range exception
            return GetProductCodeQualifierAt(0);
        }

        /// <summary>
        /// Positions count only ProductCodeQualifier children; removing one does not touch the
        /// ProductCode element.
        /// </summary>
        internal void RemoveProductCodeQualifierAt(int index)
        {
            // this may throw out of range exception
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCodeQualifier", index);
        }

        internal void RemoveProductCodeQualifier()
        {
            // this may throw out of range exception
            RemoveProductCodeQualifierAt(0);
        }

        /// <summary>
        /// A non-null return is the newly created qualifier element. Null means the value reported
        /// IsNull() and the DOM is unchanged.
        /// </summary>
        internal XmlNode AddProductCodeQualifier(ProductCodeQualifierType newValue)
        {
            // only add if not null
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCodeQualifier", newValue.ToString());
            return null;
        }

        /// <summary>
        /// Skips IsNull() values silently, as the other insert calls do.
        /// </summary>
        internal void InsertProductCodeQualifierAt(ProductCodeQualifierType newValue, int index)
        {
            // only insert if not null
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCodeQualifier", index, newValue.ToString());

        }
        /// <summary>
        /// Stores newValue.ToString() at index with no IsNull() check, the same as the other
        /// replace calls.
        /// </summary>
        internal void ReplaceProductCodeQualifierAt(ProductCodeQualifierType newValue, int index)
        {
            // this replaces an existing nodes value
            // the only way to remove, is to use the Remove<name>At() api
            // this would also be the only reason to use the Insert<name>At() api
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ProductCodeQualifier", index, newValue.ToString());
        }

        /// <summary>
        /// Same live, stateless design as ProductCodeCollection, applied to qualifier children.
        /// </summary>
        internal class ProductCodeQualifierCollection : IEnumerable
        {
            private DrugCodedType parent;
            internal DrugCodedType Parent {
                set { this.parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal ProductCodeQualifierEnumerator GetEnumerator()
            {
                return new ProductCodeQualifierEnumerator(parent);
            }
        }

        /// <summary>
        /// Walks qualifier children by position. Reset returns it to -1, so the next MoveNext
        /// starts again at index 0.
        /// </summary>
        internal class ProductCodeQualifierEnumerator : IEnumerator
        {
            private readonly DrugCodedType parent;
            private int nIndex;

            internal ProductCodeQualifierEnumerator(DrugCodedType par)
            {
                this.parent = par;
                nIndex = -1;
            }
            internal ProductCodeQualifierType Current
            {
                get { return parent.GetProductCodeQualifierAt(nIndex); }
            }

          
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Counts again on each step; with no qualifier, the first call moves to 0 and returns
            /// false (0 &lt; 0 fails).
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.ProductCodeQualifierCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }
        /// <summary>
        /// Strength is optional and may occur at most once, going by these constants.
        /// </summary>
        static internal int StrengthMinCount
        { 
            get { return 0; } 
        }
        static internal int StrengthMaxCount
        { 
            get { return 1; } 
        }
        /// <summary>
        /// Counts only elements named Strength; StrengthSourceCode and StrengthCode elements do not
        /// add to it.
        /// </summary>
        internal int StrengthCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Strength");
            }
        }
        /// <summary>
        /// Strength is the only kind in this class read as an__70.
        /// </summary>
        internal an__70 Strength
        {
            get { return GetStrengthAt(0); }
        }
        static internal int GetStrengthMinCount()
        {
            return 0;
        }

        static internal int GetStrengthMaxCount()
        {
            return 1;
        }

        internal int GetStrengthCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Strength");
        }

        /// <summary>
        /// A true result means GetStrengthAt(0) has an element to read.
        /// </summary>
        internal bool HasStrength()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Strength");
        }

        /// <summary>
        /// New an__70 for the caller to fill; it is stored only once passed to AddStrength,
        /// InsertStrengthAt or ReplaceStrengthAt.
        /// </summary>
        internal an__70 NewStrength()
        {
            return new an__70();
        }

        /// <summary>
        /// Looks up the index-th Strength child and wraps its value, read through GetDomNodeValue,
        /// in a new an__70.
        /// </summary>
        internal an__70 GetStrengthAt(int index)
        {
            // this may throw out of range exception
            return new an__70(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Strength", index)));
        }

        /// <summary>
        /// Cursor start for Strength; pair it with GetAdvancedStrengthCursor and stop on null.
        /// </summary>
        internal XmlNode GetStartingStrengthCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Strength");
        }

        internal XmlNode GetAdvancedStrengthCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Strength", curNode);
        }

        /// <summary>
        /// A null cursor is reported as XmlException; otherwise the element's InnerText becomes the
        /// new an__70.
        /// </summary>
        internal an__70 GetStrengthValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new an__70(curNode.InnerText);
        }

        internal an__70 GetStrength()
        {
            // this may throw out of range exception
            return GetStrengthAt(0);
        }

        /// <summary>
        /// Removes only the Strength child at index; the StrengthSourceCode and StrengthCode
        /// elements stay in place.
        /// </summary>
        internal void RemoveStrengthAt(int index)
        {
            // this may throw out of range exception
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Strength", index);
        }

        internal void RemoveStrength()
        {
            // this may throw out of range exception
            RemoveStrengthAt(0);
        }

        /// <summary>
        /// Returns the created Strength node, or null if newValue.IsNull() held and nothing was
        /// written.
        /// </summary>
        internal XmlNode AddStrength(an__70 newValue)
        {
            // only add if not null
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Strength", newValue.ToString());
            return null;
        }

        /// <summary>
        /// Insert form of AddStrength, with the same IsNull() skip and no result to report it.
        /// </summary>
        internal void InsertStrengthAt(an__70 newValue, int index)
        {
            // only insert if not null
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Strength", index, newValue.ToString());

        }
        /// <summary>
        /// Overwrites the text of the Strength child at index with newValue.ToString().
        /// </summary>
        internal void ReplaceStrengthAt(an__70 newValue, int index)
        {
            // this replaces an existing nodes value
            // the only way to remove, is to use the Remove<name>At() api
            // this would also be the only reason to use the Insert<name>At() api
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Strength", index, newValue.ToString());
        }

        /// <summary>
        /// Enumerable over Strength children, wired by SetCollectionParents; it holds no state
        /// beyond the parent link.
        /// </summary>
        internal class StrengthCollection : IEnumerable
        {
            private DrugCodedType parent;
            internal DrugCodedType Parent {
                set { this.parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal StrengthEnumerator GetEnumerator()
            {
                return new StrengthEnumerator(parent);
            }
        }

        /// <summary>
        /// Position-based walk over Strength children, re-reading the count and the current element
        /// from the DOM.
        /// </summary>
        internal class StrengthEnumerator : IEnumerator
        {
            private readonly DrugCodedType parent;
            private int nIndex;

            internal StrengthEnumerator(DrugCodedType par)
            {
                this.parent = par;
                nIndex = -1;
            }
            internal an__70 Current
            {
                get { return parent.GetStrengthAt(nIndex); }
            }

          
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Step then compare: the increment comes first so that the -1 start lands on index 0
            /// at the first call.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.StrengthCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }
        /// <summary>
        /// DrugDBCode has the same 0 and 1 limits as the other kinds.
        /// </summary>
        static internal int DrugDBCodeMinCount
        { 
            get { return 0; } 
        }
        static internal int DrugDBCodeMaxCount
        { 
            get { return 1; } 
        }
        /// <summary>
        /// Live count of DrugDBCode children only.
        /// </summary>
        internal int DrugDBCodeCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCode");
            }
        }
        /// <summary>
        /// Uses the an__35 wrapper, as ProductCode does, but is stored under its own element name,
        /// so the two never share counts or indexes.
        /// </summary>
        internal an__35 DrugDBCode
        {
            get { return GetDrugDBCodeAt(0); }
        }
        static internal int GetDrugDBCodeMinCount()
        {
            return 0;
        }

        static internal int GetDrugDBCodeMaxCount()
        {
            return 1;
        }

        internal int GetDrugDBCodeCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCode");
        }

        /// <summary>
        /// Presence test for DrugDBCode that reads no value.
        /// </summary>
        internal bool HasDrugDBCode()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCode");
        }

        internal an__35 NewDrugDBCode()
        {
            return new an__35();
        }

        /// <summary>
        /// Index lookup under the DrugDBCode name; its value is read with GetDomNodeValue and
        /// wrapped in an__35.
        /// </summary>
        internal an__35 GetDrugDBCodeAt(int index)
        {
            // this may throw out of range exception
            return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCode", index)));
        }

        internal XmlNode GetStartingDrugDBCodeCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCode");
        }

        internal XmlNode GetAdvancedDrugDBCodeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCode", curNode);
        }

        /// <summary>
        /// Cursor reader for DrugDBCode: XmlException on a null cursor, otherwise InnerText wrapped
        /// in an__35.
        /// </summary>
        internal an__35 GetDrugDBCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new an__35(curNode.InnerText);
        }

        internal an__35 GetDrugDBCode()
        {
            // this may throw out of range exception
            return GetDrugDBCodeAt(0);
        }

        /// <summary>
        /// Deletes the DrugDBCode child at index; its qualifier is a separate element and is left
        /// as it is.
        /// </summary>
        internal void RemoveDrugDBCodeAt(int index)
        {
            // this may throw out of range exception
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCode", index);
        }

        internal void RemoveDrugDBCode()
        {
            // this may throw out of range exception
            RemoveDrugDBCodeAt(0);
        }

        /// <summary>
        /// Appends a DrugDBCode child holding newValue.ToString() and returns it, or returns null
        /// for an IsNull() value.
        /// </summary>
        internal XmlNode AddDrugDBCode(an__35 newValue)
        {
            // only add if not null
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCode", newValue.ToString());
            return null;
        }

        /// <summary>
        /// Does nothing for an IsNull() value and gives no sign that it skipped.
        /// </summary>
        internal void InsertDrugDBCodeAt(an__35 newValue, int index)
        {
            // only insert if not null
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCode", index, newValue.ToString());

        }
        /// <summary>
        /// Writes newValue.ToString() into the existing DrugDBCode child at index without an
        /// IsNull() test.
        /// </summary>
        internal void ReplaceDrugDBCodeAt(an__35 newValue, int index)
        {
            // this replaces an existing nodes value
            // the only way to remove, is to use the Remove<name>At() api
            // this would also be the only reason to use the Insert<name>At() api
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCode", index, newValue.ToString());
        }

        /// <summary>
        /// Live enumerable over DrugDBCode children through the parent link.
        /// </summary>
        internal class DrugDBCodeCollection : IEnumerable
        {
            private DrugCodedType parent;
            internal DrugCodedType Parent {
                set { this.parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal DrugDBCodeEnumerator GetEnumerator()
            {
                return new DrugDBCodeEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerates DrugDBCode children by index from -1, reading each one through
        /// GetDrugDBCodeAt.
        /// </summary>
        internal class DrugDBCodeEnumerator : IEnumerator
        {
            private readonly DrugCodedType parent;
            private int nIndex;

            internal DrugDBCodeEnumerator(DrugCodedType par)
            {
                this.parent = par;
                nIndex = -1;
            }
            internal an__35 Current
            {
                get { return parent.GetDrugDBCodeAt(nIndex); }
            }

          
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Checks the bound against a fresh DrugDBCodeCount, so elements added during a walk
            /// are reached if they land after the current index.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.DrugDBCodeCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }
        /// <summary>
        /// DrugDBCodeQualifier is optional and single by these constants.
        /// </summary>
        static internal int DrugDBCodeQualifierMinCount
        { 
            get { return 0; } 
        }
        static internal int DrugDBCodeQualifierMaxCount
        { 
            get { return 1; } 
        }
        internal int DrugDBCodeQualifierCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCodeQualifier");
            }
        }
        /// <summary>
        /// First DrugDBCodeQualifier child wrapped in DrugDBCodeQualifierType; reading it when none
        /// exists follows the out-of-range path.
        /// </summary>
        internal DrugDBCodeQualifierType DrugDBCodeQualifier
        {
            get { return GetDrugDBCodeQualifierAt(0); }
        }
        static internal int GetDrugDBCodeQualifierMinCount()
        {
            return 0;
        }

        static internal int GetDrugDBCodeQualifierMaxCount()
        {
            return 1;
        }

        internal int GetDrugDBCodeQualifierCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCodeQualifier");
        }

        /// <summary>
        /// Presence test for the qualifier, apart from whether DrugDBCode itself is present.
        /// </summary>
        internal bool HasDrugDBCodeQualifier()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCodeQualifier");
        }

        internal DrugDBCodeQualifierType NewDrugDBCodeQualifier()
        {
            return new DrugDBCodeQualifierType();
        }

        /// <summary>
        /// Index lookup under the DrugDBCodeQualifier name, wrapped in DrugDBCodeQualifierType.
        /// </summary>
        internal DrugDBCodeQualifierType GetDrugDBCodeQualifierAt(int index)
        {
            // this may throw out of range exception
            return new DrugDBCodeQualifierType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCodeQualifier", index)));
        }

        internal XmlNode GetStartingDrugDBCodeQualifierCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCodeQualifier");
        }

        internal XmlNode GetAdvancedDrugDBCodeQualifierCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCodeQualifier", curNode);
        }

        /// <summary>
        /// XmlException on a null cursor; otherwise the qualifier's InnerText is wrapped.
        /// </summary>
        internal DrugDBCodeQualifierType GetDrugDBCodeQualifierValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new DrugDBCodeQualifierType(curNode.InnerText);
        }

        internal DrugDBCodeQualifierType GetDrugDBCodeQualifier()
        {
            // this may throw out of range exception
            return GetDrugDBCodeQualifierAt(0);
        }

        /// <summary>
        /// Removes the qualifier child at index and leaves DrugDBCode alone.
        /// </summary>
        internal void RemoveDrugDBCodeQualifierAt(int index)
        {
            // this may throw out of range exception
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCodeQualifier", index);
        }

        internal void RemoveDrugDBCodeQualifier()
        {
            // this may throw out of range exception
            RemoveDrugDBCodeQualifierAt(0);
        }

        /// <summary>
        /// Returns the new qualifier node, or null when newValue.IsNull() is true.
        /// </summary>
        internal XmlNode AddDrugDBCodeQualifier(DrugDBCodeQualifierType newValue)
        {
            // only add if not null
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCodeQualifier", newValue.ToString());
            return null;
        }

        /// <summary>
        /// Insert form with the usual silent skip of IsNull() values.
        /// </summary>
        internal void InsertDrugDBCodeQualifierAt(DrugDBCodeQualifierType newValue, int index)
        {
            // only insert if not null
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCodeQualifier", index, newValue.ToString());

        }
        /// <summary>
        /// Replaces the qualifier text at index with newValue.ToString(), unconditionally.
        /// </summary>
        internal void ReplaceDrugDBCodeQualifierAt(DrugDBCodeQualifierType newValue, int index)
        {
            // this replaces an existing nodes value
            // the only way to remove, is to use the Remove<name>At() api
            // this would also be the only reason to use the Insert<name>At() api
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDBCodeQualifier", index, newValue.ToString());
        }

        /// <summary>
        /// Live enumerable over DrugDBCodeQualifier children.
        /// </summary>
        internal class DrugDBCodeQualifierCollection : IEnumerable
        {
            private DrugCodedType parent;
            internal DrugCodedType Parent {
                set { this.parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal DrugDBCodeQualifierEnumerator GetEnumerator()
            {
                return new DrugDBCodeQualifierEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walker for qualifier children; Current reads the DOM each time it is accessed.
        /// </summary>
        internal class DrugDBCodeQualifierEnumerator : IEnumerator
        {
            private readonly DrugCodedType parent;
            private int nIndex;

            internal DrugDBCodeQualifierEnumerator(DrugCodedType par)
            {
                this.parent = par;
                nIndex = -1;
            }
            internal DrugDBCodeQualifierType Current
            {
                get { return parent.GetDrugDBCodeQualifierAt(nIndex); }
            }

          
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Increments first, so -1 becomes 0 on the first call, then tests it against the live
            /// qualifier count.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.DrugDBCodeQualifierCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }
        /// <summary>
        /// FormSourceCode limits: optional, at most one.
        /// </summary>
        static internal int FormSourceCodeMinCount
        { 
            get { return 0; } 
        }
        static internal int FormSourceCodeMaxCount
        { 
            get { return 1; } 
        }
        /// <summary>
        /// Counts FormSourceCode elements only; FormCode children are counted separately.
        /// </summary>
        internal int FormSourceCodeCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FormSourceCode");
            }
        }
        /// <summary>
        /// FormSourceCode is read as SourceCodeList, as is StrengthSourceCode.
        /// </summary>
        internal SourceCodeList FormSourceCode
        {
            get { return GetFormSourceCodeAt(0); }
        }
        static internal int GetFormSourceCodeMinCount()
        {
            return 0;
        }

        static internal int GetFormSourceCodeMaxCount()
        {
            return 1;
        }

        internal int GetFormSourceCodeCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FormSourceCode");
        }

        internal bool HasFormSourceCode()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FormSourceCode");
        }

        /// <summary>
        /// Empty SourceCodeList to fill before adding.
        /// </summary>
        internal SourceCodeList NewFormSourceCode()
        {
            return new SourceCodeList();
        }

        /// <summary>
        /// Finds the index-th FormSourceCode child and builds a SourceCodeList from its value.
        /// </summary>
        internal SourceCodeList GetFormSourceCodeAt(int index)
        {
            // this may throw out of range exception
            return new SourceCodeList(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FormSourceCode", index)));
        }

        internal XmlNode GetStartingFormSourceCodeCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FormSourceCode");
        }

        internal XmlNode GetAdvancedFormSourceCodeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FormSourceCode", curNode);
        }

        /// <summary>
        /// A null cursor is reported as XmlException; otherwise InnerText is passed to the
        /// SourceCodeList constructor.
        /// </summary>
        internal SourceCodeList GetFormSourceCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new SourceCodeList(curNode.InnerText);
        }

        internal SourceCodeList GetFormSourceCode()
        {
            // this may throw out of range exception
            return GetFormSourceCodeAt(0);
        }

        /// <summary>
        /// Removes the FormSourceCode child at index; FormCode is unaffected.
        /// </summary>
        internal void RemoveFormSourceCodeAt(int index)
        {
            // this may throw out of range exception
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FormSourceCode", index);
        }

        internal void RemoveFormSourceCode()
        {
            // this may throw out of range exception
            RemoveFormSourceCodeAt(0);
        }

        /// <summary>
        /// Stores newValue.ToString() as the element text, so the SourceCodeList is kept only in
        /// its string form. Returns null for an IsNull() value.
        /// </summary>
        internal XmlNode AddFormSourceCode(SourceCodeList newValue)
        {
            // only add if not null
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FormSourceCode", newValue.ToString());
            return null;
        }

        /// <summary>
        /// Silent skip for IsNull() values; otherwise inserts at index.
        /// </summary>
        internal void InsertFormSourceCodeAt(SourceCodeList newValue, int index)
        {
            // only insert if not null
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FormSourceCode", index, newValue.ToString());

        }
        /// <summary>
        /// Writes the string form of newValue over the child at index, with no IsNull() test.
        /// </summary>
        internal void ReplaceFormSourceCodeAt(SourceCodeList newValue, int index)
        {
            // this replaces an existing nodes value
            // the only way to remove, is to use the Remove<name>At() api
            // this would also be the only reason to use the Insert<name>At() api
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FormSourceCode", index, newValue.ToString());
        }

        /// <summary>
        /// Live enumerable over FormSourceCode children.
        /// </summary>
        internal class FormSourceCodeCollection : IEnumerable
        {
            private DrugCodedType parent;
            internal DrugCodedType Parent {
                set { this.parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal FormSourceCodeEnumerator GetEnumerator()
            {
                return new FormSourceCodeEnumerator(parent);
            }
        }

        /// <summary>
        /// Walks FormSourceCode children by position, building a new SourceCodeList each time
        /// Current is read.
        /// </summary>
        internal class FormSourceCodeEnumerator : IEnumerator
        {
            private readonly DrugCodedType parent;
            private int nIndex;

            internal FormSourceCodeEnumerator(DrugCodedType par)
            {
                this.parent = par;
                nIndex = -1;
            }
            internal SourceCodeList Current
            {
                get { return parent.GetFormSourceCodeAt(nIndex); }
            }

          
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// An empty element gives false on the first call, because 0 &lt; 0 fails.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.FormSourceCodeCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }
        /// <summary>
        /// FormCode limits: optional, at most one.
        /// </summary>
        static internal int FormCodeMinCount
        { 
            get { return 0; } 
        }
        static internal int FormCodeMaxCount
        { 
            get { return 1; } 
        }
        internal int FormCodeCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FormCode");
            }
        }
        /// <summary>
        /// FormCode is read as an__15, the same wrapper StrengthCode uses.
        /// </summary>
        internal an__15 FormCode
        {
            get { return GetFormCodeAt(0); }
        }
        static internal int GetFormCodeMinCount()
        {
            return 0;
        }

        static internal int GetFormCodeMaxCount()
        {
            return 1;
        }

        internal int GetFormCodeCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FormCode");
        }

        /// <summary>
        /// Presence test for FormCode.
        /// </summary>
        internal bool HasFormCode()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FormCode");
        }

        internal an__15 NewFormCode()
        {
            return new an__15();
        }

        /// <summary>
        /// Index lookup under the FormCode name; its value is wrapped in an__15.
        /// </summary>
        internal an__15 GetFormCodeAt(int index)
        {
            // this may throw out of range exception
            return new an__15(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FormCode", index)));
        }

        internal XmlNode GetStartingFormCodeCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FormCode");
        }

        internal XmlNode GetAdvancedFormCodeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FormCode", curNode);
        }

        /// <summary>
        /// XmlException on a null cursor; otherwise InnerText is wrapped in an__15.
        /// </summary>
        internal an__15 GetFormCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new an__15(curNode.InnerText);
        }

        internal an__15 GetFormCode()
        {
            // this may throw out of range exception
            return GetFormCodeAt(0);
        }

        /// <summary>
        /// Deletes the FormCode child at index.
        /// </summary>
        internal void RemoveFormCodeAt(int index)
        {
            // this may throw out of range exception
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FormCode", index);
        }

        internal void RemoveFormCode()
        {
            // this may throw out of range exception
            RemoveFormCodeAt(0);
        }

        /// <summary>
        /// Returns the new FormCode node, or null when newValue.IsNull() is true.
        /// </summary>
        internal XmlNode AddFormCode(an__15 newValue)
        {
            // only add if not null
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FormCode", newValue.ToString());
            return null;
        }

        /// <summary>
        /// No result is returned, so a skipped IsNull() value looks the same as a completed insert.
        /// </summary>
        internal void InsertFormCodeAt(an__15 newValue, int index)
        {
            // only insert if not null
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FormCode", index, newValue.ToString());

        }
        /// <summary>
        /// Overwrites the FormCode text at index with newValue.ToString() and does not test
        /// IsNull().
        /// </summary>
        internal void ReplaceFormCodeAt(an__15 newValue, int index)
        {
            // this replaces an existing nodes value
            // the only way to remove, is to use the Remove<name>At() api
            // this would also be the only reason to use the Insert<name>At() api
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FormCode", index, newValue.ToString());
        }

        /// <summary>
        /// Live enumerable over FormCode children.
        /// </summary>
        internal class FormCodeCollection : IEnumerable
        {
            private DrugCodedType parent;
            internal DrugCodedType Parent {
                set { this.parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal FormCodeEnumerator GetEnumerator()
            {
                return new FormCodeEnumerator(parent);
            }
        }

        /// <summary>
        /// Position-based walk over FormCode children.
        /// </summary>
        internal class FormCodeEnumerator : IEnumerator
        {
            private readonly DrugCodedType parent;
            private int nIndex;

            internal FormCodeEnumerator(DrugCodedType par)
            {
                this.parent = par;
                nIndex = -1;
            }
            internal an__15 Current
            {
                get { return parent.GetFormCodeAt(nIndex); }
            }

          
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Re-counts on each step; removing the current element mid-walk makes the next element
            /// be skipped, as described for ProductCode.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.FormCodeCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }
        /// <summary>
        /// StrengthSourceCode limits: optional, at most one.
        /// </summary>
        static internal int StrengthSourceCodeMinCount
        { 
            get { return 0; } 
        }
        static internal int StrengthSourceCodeMaxCount
        { 
            get { return 1; } 
        }
        internal int StrengthSourceCodeCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthSourceCode");
            }
        }
        /// <summary>
        /// SourceCodeList wrapper, as for FormSourceCode, but stored under the StrengthSourceCode
        /// name.
        /// </summary>
        internal SourceCodeList StrengthSourceCode
        {
            get { return GetStrengthSourceCodeAt(0); }
        }
        static internal int GetStrengthSourceCodeMinCount()
        {
            return 0;
        }

        static internal int GetStrengthSourceCodeMaxCount()
        {
            return 1;
        }

        internal int GetStrengthSourceCodeCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthSourceCode");
        }

        /// <summary>
        /// Presence test for StrengthSourceCode.
        /// </summary>
        internal bool HasStrengthSourceCode()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthSourceCode");
        }

        internal SourceCodeList NewStrengthSourceCode()
        {
            return new SourceCodeList();
        }

        /// <summary>
        /// Index lookup under the StrengthSourceCode name, wrapped in SourceCodeList.
        /// </summary>
        internal SourceCodeList GetStrengthSourceCodeAt(int index)
        {
            // this may throw out of range exception
            return new SourceCodeList(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthSourceCode", index)));
        }

        internal XmlNode GetStartingStrengthSourceCodeCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthSourceCode");
        }

        internal XmlNode GetAdvancedStrengthSourceCodeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthSourceCode", curNode);
        }

        /// <summary>
        /// XmlException on a null cursor; otherwise InnerText becomes a SourceCodeList.
        /// </summary>
        internal SourceCodeList GetStrengthSourceCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new SourceCodeList(curNode.InnerText);
        }

        internal SourceCodeList GetStrengthSourceCode()
        {
            // this may throw out of range exception
            return GetStrengthSourceCodeAt(0);
        }

        /// <summary>
        /// Removes the StrengthSourceCode child at index; Strength and StrengthCode stay.
        /// </summary>
        internal void RemoveStrengthSourceCodeAt(int index)
        {
            // this may throw out of range exception
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthSourceCode", index);
        }

        internal void RemoveStrengthSourceCode()
        {
            // this may throw out of range exception
            RemoveStrengthSourceCodeAt(0);
        }

        /// <summary>
        /// Appends the string form of newValue and returns the node, or returns null for an
        /// IsNull() value.
        /// </summary>
        internal XmlNode AddStrengthSourceCode(SourceCodeList newValue)
        {
            // only add if not null
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthSourceCode", newValue.ToString());
            return null;
        }

        /// <summary>
        /// Inserts at index unless newValue.IsNull() is true.
        /// </summary>
        internal void InsertStrengthSourceCodeAt(SourceCodeList newValue, int index)
        {
            // only insert if not null
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthSourceCode", index, newValue.ToString());

        }
        /// <summary>
        /// Writes newValue.ToString() into the child at index without an IsNull() check.
        /// </summary>
        internal void ReplaceStrengthSourceCodeAt(SourceCodeList newValue, int index)
        {
            // this replaces an existing nodes value
            // the only way to remove, is to use the Remove<name>At() api
            // this would also be the only reason to use the Insert<name>At() api
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthSourceCode", index, newValue.ToString());
        }

        /// <summary>
        /// Live enumerable over StrengthSourceCode children.
        /// </summary>
        internal class StrengthSourceCodeCollection : IEnumerable
        {
            private DrugCodedType parent;
            internal DrugCodedType Parent {
                set { this.parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal StrengthSourceCodeEnumerator GetEnumerator()
            {
                return new StrengthSourceCodeEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walker over StrengthSourceCode children.
        /// </summary>
        internal class StrengthSourceCodeEnumerator : IEnumerator
        {
            private readonly DrugCodedType parent;
            private int nIndex;

            internal StrengthSourceCodeEnumerator(DrugCodedType par)
            {
                this.parent = par;
                nIndex = -1;
            }
            internal SourceCodeList Current
            {
                get { return parent.GetStrengthSourceCodeAt(nIndex); }
            }

          
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Moves first, then compares with the live count.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.StrengthSourceCodeCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }
        /// <summary>
        /// StrengthCode limits: optional, at most one.
        /// </summary>
        static internal int StrengthCodeMinCount
        { 
            get { return 0; } 
        }
        static internal int StrengthCodeMaxCount
        { 
            get { return 1; } 
        }
        internal int StrengthCodeCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthCode");
            }
        }
        /// <summary>
        /// an__15 wrapper, shared with FormCode, read from the first StrengthCode child.
        /// </summary>
        internal an__15 StrengthCode
        {
            get { return GetStrengthCodeAt(0); }
        }
        static internal int GetStrengthCodeMinCount()
        {
            return 0;
        }

        static internal int GetStrengthCodeMaxCount()
        {
            return 1;
        }

        internal int GetStrengthCodeCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthCode");
        }

        /// <summary>
        /// Presence test for StrengthCode.
        /// </summary>
        internal bool HasStrengthCode()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthCode");
        }

        internal an__15 NewStrengthCode()
        {
            return new an__15();
        }

        /// <summary>
        /// Index lookup under the StrengthCode name; its value is wrapped in an__15.
        /// </summary>
        internal an__15 GetStrengthCodeAt(int index)
        {
            // this may throw out of range exception
            return new an__15(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthCode", index)));
        }

        internal XmlNode GetStartingStrengthCodeCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthCode");
        }

        internal XmlNode GetAdvancedStrengthCodeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthCode", curNode);
        }

        /// <summary>
        /// XmlException on a null cursor; otherwise InnerText is wrapped.
        /// </summary>
        internal an__15 GetStrengthCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new an__15(curNode.InnerText);
        }

        internal an__15 GetStrengthCode()
        {
            // this may throw out of range exception
            return GetStrengthCodeAt(0);
        }

        /// <summary>
        /// Deletes the StrengthCode child at index.
        /// </summary>
        internal void RemoveStrengthCodeAt(int index)
        {
            // this may throw out of range exception
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthCode", index);
        }

        internal void RemoveStrengthCode()
        {
            // this may throw out of range exception
            RemoveStrengthCodeAt(0);
        }

        /// <summary>
        /// Returns the new StrengthCode node, or null if nothing was written because IsNull() held.
        /// </summary>
        internal XmlNode AddStrengthCode(an__15 newValue)
        {
            // only add if not null
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthCode", newValue.ToString());
            return null;
        }

        /// <summary>
        /// Skips IsNull() values without any signal.
        /// </summary>
        internal void InsertStrengthCodeAt(an__15 newValue, int index)
        {
            // only insert if not null
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthCode", index, newValue.ToString());

        }
        /// <summary>
        /// Replaces the text at index with newValue.ToString(), whatever IsNull() reports.
        /// </summary>
        internal void ReplaceStrengthCodeAt(an__15 newValue, int index)
        {
            // this replaces an existing nodes value
            // the only way to remove, is to use the Remove<name>At() api
            // this would also be the only reason to use the Insert<name>At() api
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StrengthCode", index, newValue.ToString());
        }

        /// <summary>
        /// Live enumerable over StrengthCode children.
        /// </summary>
        internal class StrengthCodeCollection : IEnumerable
        {
            private DrugCodedType parent;
            internal DrugCodedType Parent {
                set { this.parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal StrengthCodeEnumerator GetEnumerator()
            {
                return new StrengthCodeEnumerator(parent);
            }
        }

        /// <summary>
        /// Position-based walk over StrengthCode children.
        /// </summary>
        internal class StrengthCodeEnumerator : IEnumerator
        {
            private readonly DrugCodedType parent;
            private int nIndex;

            internal StrengthCodeEnumerator(DrugCodedType par)
            {
                this.parent = par;
                nIndex = -1;
            }
            internal an__15 Current
            {
                get { return parent.GetStrengthCodeAt(nIndex); }
            }

          
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Step then compare against StrengthCodeCount.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.StrengthCodeCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }
        /// <summary>
        /// DEASchedule limits: optional, at most one.
        /// </summary>
        static internal int DEAScheduleMinCount
        { 
            get { return 0; } 
        }
        static internal int DEAScheduleMaxCount
        { 
            get { return 1; } 
        }
        /// <summary>
        /// Counts DEASchedule children afresh on each read.
        /// </summary>
        internal int DEAScheduleCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DEASchedule");
            }
        }
        /// <summary>
        /// First DEASchedule child wrapped in DEAScheduleType; reading it when none exists goes
        /// through the out-of-range path of GetDEAScheduleAt.
        /// </summary>
        internal DEAScheduleType DEASchedule
        {
            get { return GetDEAScheduleAt(0); }
        }
        static internal int GetDEAScheduleMinCount()
        {
            return 0;
        }

        static internal int GetDEAScheduleMaxCount()
        {
            return 1;
        }

        internal int GetDEAScheduleCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DEASchedule");
        }

        /// <summary>
        /// Presence test for DEASchedule.
        /// </summary>
        internal bool HasDEASchedule()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DEASchedule");
        }

        internal DEAScheduleType NewDEASchedule()
        {
            return new DEAScheduleType();
        }

        /// <summary>
        /// Index lookup under the DEASchedule name, wrapped in DEAScheduleType.
        /// </summary>
        internal DEAScheduleType GetDEAScheduleAt(int index)
        {
            // this may throw out of range exception
            return new DEAScheduleType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DEASchedule", index)));
        }

        internal XmlNode GetStartingDEAScheduleCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DEASchedule");
        }

        internal XmlNode GetAdvancedDEAScheduleCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DEASchedule", curNode);
        }

        /// <summary>
        /// XmlException on a null cursor; otherwise InnerText becomes a DEAScheduleType.
        /// </summary>
        internal DEAScheduleType GetDEAScheduleValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new DEAScheduleType(curNode.InnerText);
        }

        internal DEAScheduleType GetDEASchedule()
        {
            // this may throw out of range exception
            return GetDEAScheduleAt(0);
        }

        /// <summary>
        /// Removes the DEASchedule child at index.
        /// </summary>
        internal void RemoveDEAScheduleAt(int index)
        {
            // this may throw out of range exception
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DEASchedule", index);
        }

        internal void RemoveDEASchedule()
        {
            // this may throw out of range exception
            RemoveDEAScheduleAt(0);
        }

        /// <summary>
        /// Returns the created DEASchedule node, or null when newValue.IsNull() is true.
        /// </summary>
        internal XmlNode AddDEASchedule(DEAScheduleType newValue)
        {
            // only add if not null
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DEASchedule", newValue.ToString());
            return null;
        }

        /// <summary>
        /// Insert form with a silent skip for IsNull() values.
        /// </summary>
        internal void InsertDEAScheduleAt(DEAScheduleType newValue, int index)
        {
            // only insert if not null
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DEASchedule", index, newValue.ToString());

        }
        /// <summary>
        /// Overwrites the DEASchedule text at index with newValue.ToString(), with no IsNull()
        /// test.
        /// </summary>
        internal void ReplaceDEAScheduleAt(DEAScheduleType newValue, int index)
        {
            // this replaces an existing nodes value
            // the only way to remove, is to use the Remove<name>At() api
            // this would also be the only reason to use the Insert<name>At() api
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DEASchedule", index, newValue.ToString());
        }

        /// <summary>
        /// Live enumerable over DEASchedule children, the last collection wired in
        /// SetCollectionParents.
        /// </summary>
        internal class DEAScheduleCollection : IEnumerable
        {
            private DrugCodedType parent;
            internal DrugCodedType Parent {
                set { this.parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal DEAScheduleEnumerator GetEnumerator()
            {
                return new DEAScheduleEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walker over DEASchedule children; Current builds a new DEAScheduleType on each
        /// read.
        /// </summary>
        internal class DEAScheduleEnumerator : IEnumerator
        {
            private readonly DrugCodedType parent;
            private int nIndex;

            internal DEAScheduleEnumerator(DrugCodedType par)
            {
                this.parent = par;
                nIndex = -1;
            }
            internal DEAScheduleType Current
            {
                get { return parent.GetDEAScheduleAt(nIndex); }
            }

          
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// With a single DEASchedule child, the first call moves to 0 and returns true; the
            /// second moves to 1 and returns false.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.DEAScheduleCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }

        #endregion /* Internal Properties */
    }
}

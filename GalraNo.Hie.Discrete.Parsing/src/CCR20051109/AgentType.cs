/*
 * Wraps one XML element in the urn:astm-org:CCR namespace and gives access to five optional child
 * element kinds: Products, EnvironmentalAgents, Problems, Procedures and Results. Each kind gets
 * the same set of count, lookup, cursor, create, add, insert, replace and remove members, all of
 * which delegate to the Node base class's DOM helpers. Every read builds a fresh typed wrapper
 * around the matching child node, so no child data is cached here and each call reads the DOM as
 * it is at that moment. The five nested collection fields give foreach access through a
 * back-reference to this object, which every constructor sets via SetCollectionParents.
 * AdjustPrefix walks the same five kinds in a fixed order and recurses into each child's own
 * AdjustPrefix.
 */
#pragma warning disable 1591

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109 {
        using System;
        using System.Collections;
        using System.Xml;
        using System.Xml.Schema;
        using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

        
        internal class AgentType : Node {
            /// <summary>
            /// Each collection field stores nothing but its parent reference. Its enumerator asks
            /// AgentType for counts and items on every step, so it sees children that were added or
            /// removed after the field was created.
            /// </summary>
            internal ProductsCollection MyProductss = new ProductsCollection();
            internal EnvironmentalAgentsCollection MyEnvironmentalAgentss = new EnvironmentalAgentsCollection();
            internal ProblemsCollection MyProblemss = new ProblemsCollection();
            internal ProceduresCollection MyProceduress = new ProceduresCollection();
            internal ResultsCollection MyResultss = new ResultsCollection();

            /// <summary>
            /// All four constructors end with SetCollectionParents, and any new constructor must do
            /// the same. Otherwise the collection fields keep a null parent, and the first MoveNext
            /// on their enumerators throws NullReferenceException when it reads the parent's count.
            /// </summary>
            internal AgentType(XmlDocument doc) : base(doc) {
                this.SetCollectionParents();
            }
        
            //Constructor
            internal AgentType(XmlNode node) : base(node) {
                this.SetCollectionParents();
            }
            //Constructor
            internal AgentType(Node node) : base(node) {
                this.SetCollectionParents();
            }

            //Constructor: Called by AddXXXX()
            internal AgentType(Document doc, string namespaceURI, string prefix,
                               string name)
                : base(doc, namespaceURI, prefix, name) {
                this.SetCollectionParents();
            }

            /// <summary>
            /// Groups are visited in the order Products, EnvironmentalAgents, Problems, Procedures,
            /// Results. Within a group the cursor starts at the first matching element, and
            /// GetDomNextChild returning null ends the loop, so a group with no matching children
            /// is skipped. Each match first goes through InternalAdjustPrefix(curNode, true), then
            /// is wrapped in its typed class so that class's AdjustPrefix handles the next level
            /// down.
            /// </summary>
            internal override void AdjustPrefix() {
                XmlNode curNode;
                for (curNode = this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Products");
                     curNode != null;
                     curNode = this.GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Products", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    // The wrapper here must be the same type the Products accessors return,
                    // ProductsType2, so the recursion applies that type's own AdjustPrefix.
                    ProductsType2 tmpNode = new ProductsType2(curNode);
                    tmpNode.AdjustPrefix();
                }

                for (curNode = this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "EnvironmentalAgents");
                     curNode != null;
                     curNode = this.GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "EnvironmentalAgents", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    EnvironmentalAgentsType tmpNode = new EnvironmentalAgentsType(curNode);
                    tmpNode.AdjustPrefix();
                }

                for (curNode = this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Problems");
                     curNode != null;
                     curNode = this.GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Problems", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    ProblemsType tmpNode = new ProblemsType(curNode);
                    tmpNode.AdjustPrefix();
                }

                for (curNode = this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Procedures");
                     curNode != null;
                     curNode = this.GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Procedures", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    // ProceduresType2 is the type the Procedures accessors below return, so the
                    // recursion follows the same wrapper callers get.
                    ProceduresType2 tmpNode = new ProceduresType2(curNode);
                    tmpNode.AdjustPrefix();
                }

                for (curNode = this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Results");
                     curNode != null;
                     curNode = this.GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Results", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    ResultsType tmpNode = new ResultsType(curNode);
                    tmpNode.AdjustPrefix();
                }
            }

            /// <summary>
            /// Gives each collection field its back-reference to this instance. This is the only
            /// setup their enumerators depend on.
            /// </summary>
            void SetCollectionParents() {
                this.MyProductss.Parent = this;
                this.MyEnvironmentalAgentss.Parent = this;
                this.MyProblemss.Parent = this;
                this.MyProceduress.Parent = this;
                this.MyResultss.Parent = this;
            }

            /// <summary>
            /// Counts the Products children present at call time; GetProductsCount runs the
            /// identical query. ProductsEnumerator.MoveNext re-reads this property on every step.
            /// </summary>
            internal int ProductsCount {
                get { return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Products"); }
            }

            // Products Max count = 1
            internal static int ProductsMaxCount {
                // These bounds are plain constants for callers. AddProducts and InsertProductsAt
                // do not consult them, so keeping at most one Products child is up to the caller,
                // for example by checking HasProducts before adding.
                get { return 1; }
            }

            // Products Min count = 0
            internal static int ProductsMinCount {
                get { return 0; }
            }

            /// <summary>
            /// Identical to GetProducts: returns the element at index 0, matching the max count of
            /// 1. What happens when no Products child exists is decided by GetDomChildAt and the
            /// ProductsType2 constructor.
            /// </summary>
            internal ProductsType2 Products {
                get { return this.GetProductsAt(0); }
            }

            // Products accessor methods
            internal int GetProductsCount() {
                return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Products");
            }

            internal bool HasProducts() {
                return this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Products");
            }

            /// <summary>
            /// Creates the element through the owning XmlDocument, which leaves it unattached. It
            /// becomes part of this element only once it is passed to AddProducts, InsertProductsAt
            /// or ReplaceProductsAt.
            /// </summary>
            internal ProductsType2 NewProducts() {
                return new ProductsType2(this.domNode.OwnerDocument.CreateElement("Products", "urn:astm-org:CCR"));
            }

            internal static int GetProductsMinCount() {
                return 0;
            }

            internal static int GetProductsMaxCount() {
                return 1;
            }

            /// <summary>
            /// The lookup is filtered by node type, namespace and local name, so index is a
            /// position among Products elements only. Index 0 is the first Products even if other
            /// child elements precede it.
            /// </summary>
            internal ProductsType2 GetProductsAt(int index) {
                return new ProductsType2(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Products", index));
            }

            /// <summary>
            /// Cursor walk: start here, advance with GetAdvancedProductsCursor, and stop when the
            /// cursor is null, as AdjustPrefix does. A null start means there are no Products
            /// children.
            /// </summary>
            internal XmlNode GetStartingProductsCursor() {
                return this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Products");
            }

            internal XmlNode GetAdvancedProductsCursor(XmlNode curNode) {
                return this.GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Products", curNode);
            }

            /// <summary>
            /// A null cursor, which is what advancing past the last element yields, raises
            /// XmlException "Out of range" instead of wrapping null. Test the cursor before reading
            /// through it.
            /// </summary>
            internal ProductsType2 GetProductsValueAtCursor(XmlNode curNode) {
                if (curNode == null) {
                    throw new XmlException("Out of range");
                }
                return new ProductsType2(curNode);
            }

            internal ProductsType2 GetProducts() {
                return this.GetProductsAt(0);
            }

            /// <summary>
            /// Takes the index in the Products-only numbering. RemoveProducts below removes only
            /// index 0, so with two Products children present, one remains afterward.
            /// </summary>
            internal void RemoveProductsAt(int index) {
                RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Products", index);
            }

            internal void RemoveProducts() {
                this.RemoveProductsAt(0);
            }

            internal void AddProducts(ProductsType2 newValue) {
                AppendDomElement("urn:astm-org:CCR", "Products", newValue);
            }

            /// <summary>
            /// Insert and Replace use the same Products-only index numbering as GetProductsAt.
            /// </summary>
            internal void InsertProductsAt(ProductsType2 newValue, int index) {
                InsertDomElementAt("urn:astm-org:CCR", "Products", index, newValue);
            }

            internal void ReplaceProductsAt(ProductsType2 newValue, int index) {
                ReplaceDomElementAt("urn:astm-org:CCR", "Products", index, newValue);
            }



            /// <summary>
            /// This group mirrors the Products group member for member. It uses
            /// EnvironmentalAgentsType as the wrapper, the same 0-to-1 bounds, and the same live
            /// count that EnvironmentalAgentsEnumerator reads.
            /// </summary>
            internal int EnvironmentalAgentsCount {
                get { return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "EnvironmentalAgents"); }
            }

            // EnvironmentalAgents Max count = 1
            internal static int EnvironmentalAgentsMaxCount {
                get { return 1; }
            }

            // EnvironmentalAgents Min count = 0
            internal static int EnvironmentalAgentsMinCount {
                get { return 0; }
            }

            internal EnvironmentalAgentsType EnvironmentalAgents {
                get { return this.GetEnvironmentalAgentsAt(0); }
            }

            // EnvironmentalAgents accessor methods
            internal int GetEnvironmentalAgentsCount() {
                return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "EnvironmentalAgents");
            }

            internal bool HasEnvironmentalAgents() {
                return this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "EnvironmentalAgents");
            }

            /// <summary>
            /// Like NewProducts, the element comes back detached until AddEnvironmentalAgents,
            /// InsertEnvironmentalAgentsAt or ReplaceEnvironmentalAgentsAt places it.
            /// </summary>
            internal EnvironmentalAgentsType NewEnvironmentalAgents() {
                return new EnvironmentalAgentsType(this.domNode.OwnerDocument.CreateElement("EnvironmentalAgents", "urn:astm-org:CCR"));
            }

            internal static int GetEnvironmentalAgentsMinCount() {
                return 0;
            }

            internal static int GetEnvironmentalAgentsMaxCount() {
                return 1;
            }

            internal EnvironmentalAgentsType GetEnvironmentalAgentsAt(int index) {
                return new EnvironmentalAgentsType(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "EnvironmentalAgents", index));
            }

            internal XmlNode GetStartingEnvironmentalAgentsCursor() {
                return this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "EnvironmentalAgents");
            }

            internal XmlNode GetAdvancedEnvironmentalAgentsCursor(XmlNode curNode) {
                return this.GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "EnvironmentalAgents", curNode);
            }

            /// <summary>
            /// Throws XmlException "Out of range" on a null cursor, which is what
            /// GetAdvancedEnvironmentalAgentsCursor yields after the last match.
            /// </summary>
            internal EnvironmentalAgentsType GetEnvironmentalAgentsValueAtCursor(XmlNode curNode) {
                if (curNode == null) {
                    throw new XmlException("Out of range");
                }
                return new EnvironmentalAgentsType(curNode);
            }

            internal EnvironmentalAgentsType GetEnvironmentalAgents() {
                return this.GetEnvironmentalAgentsAt(0);
            }

            internal void RemoveEnvironmentalAgentsAt(int index) {
                RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "EnvironmentalAgents", index);
            }

            /// <summary>
            /// Removes only the first EnvironmentalAgents child, not all of them.
            /// </summary>
            internal void RemoveEnvironmentalAgents() {
                this.RemoveEnvironmentalAgentsAt(0);
            }

            internal void AddEnvironmentalAgents(EnvironmentalAgentsType newValue) {
                AppendDomElement("urn:astm-org:CCR", "EnvironmentalAgents", newValue);
            }

            internal void InsertEnvironmentalAgentsAt(EnvironmentalAgentsType newValue, int index) {
                InsertDomElementAt("urn:astm-org:CCR", "EnvironmentalAgents", index, newValue);
            }

            internal void ReplaceEnvironmentalAgentsAt(EnvironmentalAgentsType newValue, int index) {
                ReplaceDomElementAt("urn:astm-org:CCR", "EnvironmentalAgents", index, newValue);
            }



            /// <summary>
            /// Same member pattern for Problems children, wrapped as ProblemsType, bounds 0 to 1.
            /// The count is read live by ProblemsEnumerator.MoveNext.
            /// </summary>
            internal int ProblemsCount {
                get { return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Problems"); }
            }

            // Problems Max count = 1
            internal static int ProblemsMaxCount {
                get { return 1; }
            }

            // Problems Min count = 0
            internal static int ProblemsMinCount {
                get { return 0; }
            }

            internal ProblemsType Problems {
                get { return this.GetProblemsAt(0); }
            }

            // Problems accessor methods
            internal int GetProblemsCount() {
                return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Problems");
            }

            internal bool HasProblems() {
                return this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Problems");
            }

            /// <summary>
            /// Returned detached. AddProblems, InsertProblemsAt or ReplaceProblemsAt must place it
            /// before ProblemsCount includes it.
            /// </summary>
            internal ProblemsType NewProblems() {
                return new ProblemsType(this.domNode.OwnerDocument.CreateElement("Problems", "urn:astm-org:CCR"));
            }

            internal static int GetProblemsMinCount() {
                return 0;
            }

            internal static int GetProblemsMaxCount() {
                return 1;
            }

            internal ProblemsType GetProblemsAt(int index) {
                return new ProblemsType(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Problems", index));
            }

            internal XmlNode GetStartingProblemsCursor() {
                return this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Problems");
            }

            internal XmlNode GetAdvancedProblemsCursor(XmlNode curNode) {
                return this.GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Problems", curNode);
            }

            /// <summary>
            /// A null cursor raises XmlException "Out of range" rather than producing a wrapper
            /// around null.
            /// </summary>
            internal ProblemsType GetProblemsValueAtCursor(XmlNode curNode) {
                if (curNode == null) {
                    throw new XmlException("Out of range");
                }
                return new ProblemsType(curNode);
            }

            internal ProblemsType GetProblems() {
                return this.GetProblemsAt(0);
            }

            internal void RemoveProblemsAt(int index) {
                RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Problems", index);
            }

            /// <summary>
            /// Removes only index 0; any further Problems children stay in place.
            /// </summary>
            internal void RemoveProblems() {
                this.RemoveProblemsAt(0);
            }

            internal void AddProblems(ProblemsType newValue) {
                AppendDomElement("urn:astm-org:CCR", "Problems", newValue);
            }

            internal void InsertProblemsAt(ProblemsType newValue, int index) {
                InsertDomElementAt("urn:astm-org:CCR", "Problems", index, newValue);
            }

            internal void ReplaceProblemsAt(ProblemsType newValue, int index) {
                ReplaceDomElementAt("urn:astm-org:CCR", "Problems", index, newValue);
            }



            /// <summary>
            /// Same member pattern for Procedures children, wrapped as ProceduresType2, bounds 0 to
            /// 1.
            /// </summary>
            internal int ProceduresCount {
                get { return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Procedures"); }
            }

            // Procedures Max count = 1
            internal static int ProceduresMaxCount {
                get { return 1; }
            }

            // Procedures Min count = 0
            internal static int ProceduresMinCount {
                get { return 0; }
            }

            internal ProceduresType2 Procedures {
                get { return this.GetProceduresAt(0); }
            }

            // Procedures accessor methods
            internal int GetProceduresCount() {
                return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Procedures");
            }

            internal bool HasProcedures() {
                return this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Procedures");
            }

            /// <summary>
            /// Returned detached until one of the add, insert or replace methods places it.
            /// </summary>
            internal ProceduresType2 NewProcedures() {
                return new ProceduresType2(this.domNode.OwnerDocument.CreateElement("Procedures", "urn:astm-org:CCR"));
            }

            internal static int GetProceduresMinCount() {
                return 0;
            }

            internal static int GetProceduresMaxCount() {
                return 1;
            }

            internal ProceduresType2 GetProceduresAt(int index) {
                return new ProceduresType2(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Procedures", index));
            }

            internal XmlNode GetStartingProceduresCursor() {
                return this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Procedures");
            }

            internal XmlNode GetAdvancedProceduresCursor(XmlNode curNode) {
                return this.GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Procedures", curNode);
            }

            /// <summary>
            /// A null cursor, which marks the end of the Procedures walk, raises XmlException "Out
            /// of range".
            /// </summary>
            internal ProceduresType2 GetProceduresValueAtCursor(XmlNode curNode) {
                if (curNode == null) {
                    throw new XmlException("Out of range");
                }
                return new ProceduresType2(curNode);
            }

            internal ProceduresType2 GetProcedures() {
                return this.GetProceduresAt(0);
            }

            internal void RemoveProceduresAt(int index) {
                RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Procedures", index);
            }

            /// <summary>
            /// Removes only index 0 among Procedures children.
            /// </summary>
            internal void RemoveProcedures() {
                this.RemoveProceduresAt(0);
            }

            internal void AddProcedures(ProceduresType2 newValue) {
                AppendDomElement("urn:astm-org:CCR", "Procedures", newValue);
            }

            internal void InsertProceduresAt(ProceduresType2 newValue, int index) {
                InsertDomElementAt("urn:astm-org:CCR", "Procedures", index, newValue);
            }

            internal void ReplaceProceduresAt(ProceduresType2 newValue, int index) {
                ReplaceDomElementAt("urn:astm-org:CCR", "Procedures", index, newValue);
            }



            /// <summary>
            /// Same member pattern for Results children, wrapped as ResultsType, bounds 0 to 1.
            /// </summary>
            internal int ResultsCount {
                get { return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Results"); }
            }

            // Results Max count = 1
            internal static int ResultsMaxCount {
                get { return 1; }
            }

            // Results Min count = 0
            internal static int ResultsMinCount {
                get { return 0; }
            }

            internal ResultsType Results {
                get { return this.GetResultsAt(0); }
            }

            // Results accessor methods
            internal int GetResultsCount() {
                return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Results");
            }

            internal bool HasResults() {
                return this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Results");
            }

            /// <summary>
            /// Returned detached until AddResults, InsertResultsAt or ReplaceResultsAt places it.
            /// </summary>
            internal ResultsType NewResults() {
                return new ResultsType(this.domNode.OwnerDocument.CreateElement("Results", "urn:astm-org:CCR"));
            }

            internal static int GetResultsMinCount() {
                return 0;
            }

            internal static int GetResultsMaxCount() {
                return 1;
            }

            internal ResultsType GetResultsAt(int index) {
                return new ResultsType(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Results", index));
            }

            internal XmlNode GetStartingResultsCursor() {
                return this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Results");
            }

            internal XmlNode GetAdvancedResultsCursor(XmlNode curNode) {
                return this.GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Results", curNode);
            }

            /// <summary>
            /// A null cursor raises XmlException "Out of range" instead of wrapping null.
            /// </summary>
            internal ResultsType GetResultsValueAtCursor(XmlNode curNode) {
                if (curNode == null) {
                    throw new XmlException("Out of range");
                }
                return new ResultsType(curNode);
            }

            internal ResultsType GetResults() {
                return this.GetResultsAt(0);
            }

            internal void RemoveResultsAt(int index) {
                RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Results", index);
            }

            /// <summary>
            /// Removes only index 0 among Results children.
            /// </summary>
            internal void RemoveResults() {
                this.RemoveResultsAt(0);
            }

            internal void AddResults(ResultsType newValue) {
                AppendDomElement("urn:astm-org:CCR", "Results", newValue);
            }

            internal void InsertResultsAt(ResultsType newValue, int index) {
                InsertDomElementAt("urn:astm-org:CCR", "Results", index, newValue);
            }

            internal void ReplaceResultsAt(ResultsType newValue, int index) {
                ReplaceDomElementAt("urn:astm-org:CCR", "Results", index, newValue);
            }


            /// <summary>
            /// IEnumerable is implemented explicitly alongside a typed GetEnumerator. A foreach
            /// over MyProductss inside the assembly binds to the typed method and yields
            /// ProductsType2 without casts.
            /// </summary>
            internal class ProductsCollection : IEnumerable {
                private AgentType parent;
                internal AgentType Parent {
                    set { this.parent = value; }
                }

                IEnumerator IEnumerable.GetEnumerator() {
                    return this.GetEnumerator();
                }

                internal ProductsEnumerator GetEnumerator() {
                    return new ProductsEnumerator(this.parent);
                }
            }

            /// <summary>
            /// Index-based enumerator over the parent's current Products children; nIndex starts at
            /// -1 so the first MoveNext lands on 0. With one child, MoveNext gives 0 &lt; 1 true
            /// and Current returns GetProductsAt(0), then the next MoveNext gives 1 &lt; 1 false.
            /// </summary>
            internal class ProductsEnumerator : IEnumerator {
                readonly AgentType parent;
                int nIndex;

                internal ProductsEnumerator(AgentType par) {
                    this.parent = par;
                    this.nIndex = -1;
                }


                /// <summary>
                /// Builds a new wrapper on every read. Reading before the first MoveNext, or after
                /// MoveNext returned false, passes -1 or the count to GetProductsAt.
                /// </summary>
                internal ProductsType2 Current {
                    get { return (this.parent.GetProductsAt(this.nIndex)); }
                }

                public void Reset() {
                    this.nIndex = -1;
                }


                /// <summary>
                /// The count is re-read on each step, so removing Products children during a loop
                /// shortens the loop instead of raising an invalidation error.
                /// </summary>
                public bool MoveNext() {
                    this.nIndex++;
                    return (this.nIndex < this.parent.ProductsCount);
                }


                Object IEnumerator.Current {
                    get { return (this.Current); }
                }
            }


            /// <summary>
            /// Same shape as ProductsCollection, bound to EnvironmentalAgents children.
            /// </summary>
            internal class EnvironmentalAgentsCollection : IEnumerable {
                private AgentType parent;
                internal AgentType Parent {
                    set { this.parent = value; }
                }

                IEnumerator IEnumerable.GetEnumerator() {
                    return this.GetEnumerator();
                }

                internal EnvironmentalAgentsEnumerator GetEnumerator() {
                    return new EnvironmentalAgentsEnumerator(this.parent);
                }
            }

            /// <summary>
            /// Steps nIndex from -1 and compares it with the live EnvironmentalAgentsCount on each
            /// MoveNext.
            /// </summary>
            internal class EnvironmentalAgentsEnumerator : IEnumerator {
                readonly AgentType parent;
                int nIndex;

                internal EnvironmentalAgentsEnumerator(AgentType par) {
                    this.parent = par;
                    this.nIndex = -1;
                }


                internal EnvironmentalAgentsType Current {
                    get { return (this.parent.GetEnvironmentalAgentsAt(this.nIndex)); }
                }

                public void Reset() {
                    this.nIndex = -1;
                }


                public bool MoveNext() {
                    this.nIndex++;
                    return (this.nIndex < this.parent.EnvironmentalAgentsCount);
                }


                Object IEnumerator.Current {
                    get { return (this.Current); }
                }
            }


            /// <summary>
            /// Same shape as ProductsCollection, bound to Problems children.
            /// </summary>
            internal class ProblemsCollection : IEnumerable {
                private AgentType parent;
                internal AgentType Parent {
                    set { this.parent = value; }
                }

                IEnumerator IEnumerable.GetEnumerator() {
                    return this.GetEnumerator();
                }

                internal ProblemsEnumerator GetEnumerator() {
                    return new ProblemsEnumerator(this.parent);
                }
            }

            /// <summary>
            /// Current builds a fresh ProblemsType for nIndex on every read; Reset returns to -1.
            /// </summary>
            internal class ProblemsEnumerator : IEnumerator {
                readonly AgentType parent;
                int nIndex;

                internal ProblemsEnumerator(AgentType par) {
                    this.parent = par;
                    this.nIndex = -1;
                }


                internal ProblemsType Current {
                    get { return (this.parent.GetProblemsAt(this.nIndex)); }
                }

                public void Reset() {
                    this.nIndex = -1;
                }


                public bool MoveNext() {
                    this.nIndex++;
                    return (this.nIndex < this.parent.ProblemsCount);
                }


                Object IEnumerator.Current {
                    get { return (this.Current); }
                }
            }


            /// <summary>
            /// Same shape as ProductsCollection, bound to Procedures children.
            /// </summary>
            internal class ProceduresCollection : IEnumerable {
                private AgentType parent;
                internal AgentType Parent {
                    set { this.parent = value; }
                }

                IEnumerator IEnumerable.GetEnumerator() {
                    return this.GetEnumerator();
                }

                internal ProceduresEnumerator GetEnumerator() {
                    return new ProceduresEnumerator(this.parent);
                }
            }

            /// <summary>
            /// MoveNext compares the incremented index with ProceduresCount, read anew on each
            /// call.
            /// </summary>
            internal class ProceduresEnumerator : IEnumerator {
                readonly AgentType parent;
                int nIndex;

                internal ProceduresEnumerator(AgentType par) {
                    this.parent = par;
                    this.nIndex = -1;
                }


                internal ProceduresType2 Current {
                    get { return (this.parent.GetProceduresAt(this.nIndex)); }
                }

                public void Reset() {
                    this.nIndex = -1;
                }


                public bool MoveNext() {
                    this.nIndex++;
                    return (this.nIndex < this.parent.ProceduresCount);
                }


                Object IEnumerator.Current {
                    get { return (this.Current); }
                }
            }


            /// <summary>
            /// Same shape as ProductsCollection, bound to Results children.
            /// </summary>
            internal class ResultsCollection : IEnumerable {
                private AgentType parent;
                internal AgentType Parent {
                    set { this.parent = value; }
                }

                IEnumerator IEnumerable.GetEnumerator() {
                    return this.GetEnumerator();
                }

                internal ResultsEnumerator GetEnumerator() {
                    return new ResultsEnumerator(this.parent);
                }
            }

            /// <summary>
            /// With no Results children, the first MoveNext gives 0 &lt; 0 false, so a foreach body
            /// never runs.
            /// </summary>
            internal class ResultsEnumerator : IEnumerator {
                readonly AgentType parent;
                int nIndex;

                internal ResultsEnumerator(AgentType par) {
                    this.parent = par;
                    this.nIndex = -1;
                }


                internal ResultsType Current {
                    get { return (this.parent.GetResultsAt(this.nIndex)); }
                }

                public void Reset() {
                    this.nIndex = -1;
                }


                public bool MoveNext() {
                    this.nIndex++;
                    return (this.nIndex < this.parent.ResultsCount);
                }


                Object IEnumerator.Current {
                    get { return (this.Current); }
                }
            }
        }
    }

/*
 * Wraps one element in the urn:astm-org:CCR namespace and gives typed access to its ten kinds of
 * child elements: Product, Quantity, Directions, PatientInstructions, FulfillmentInstructions,
 * Refills, SeriesNumber, Consent, Reaction and FulfillmentHistory. Every accessor finds children
 * by node type, namespace and local name through base-class helpers such as DomChildCount,
 * GetDomChildAt, GetDomFirstChild and GetDomNextChild, so counts are worked out on each call
 * rather than stored here. Each child kind has a collection field, an enumerator that re-reads the
 * count on every step, index-based get, insert, replace and remove methods, and a cursor trio for
 * walking nodes in order. Every constructor sets the parents of all ten collections, and
 * AdjustPrefix walks all ten child kinds before handing over to the base type.
 */
using System.Xml;
using System.Collections;
using Xml = GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	/// <summary>
	/// Derives from CCRCodedDataObjectType, the same type this class uses to wrap its Consent
	/// children, so a Consent child offers the base members of this class but none of the child
	/// accessors below.
	/// </summary>
	internal class StructuredProductType : CCRCodedDataObjectType
	{
		/// <summary>
		/// Each of these ten collection fields holds only a parent reference, never nodes.
		/// SetCollectionParents fills that reference in, and an enumerator reads the children from
		/// the parent's DOM each time it is asked.
		/// </summary>
		internal StructuredProductType.ProductCollection MyProducts = new StructuredProductType.ProductCollection();
		internal StructuredProductType.QuantityCollection MyQuantitys = new StructuredProductType.QuantityCollection();
		internal StructuredProductType.DirectionsCollection MyDirectionss = new StructuredProductType.DirectionsCollection();
		internal StructuredProductType.PatientInstructionsCollection MyPatientInstructionss = new StructuredProductType.PatientInstructionsCollection();
		internal StructuredProductType.FulfillmentInstructionsCollection MyFulfillmentInstructionss = new StructuredProductType.FulfillmentInstructionsCollection();
		internal StructuredProductType.RefillsCollection MyRefillss = new StructuredProductType.RefillsCollection();
		/// <summary>
		/// Unlike the other nine fields, this one enumerates SchemaString text values rather than
		/// element wrappers.
		/// </summary>
		internal StructuredProductType.SeriesNumberCollection MySeriesNumbers = new StructuredProductType.SeriesNumberCollection();
		internal StructuredProductType.ConsentCollection MyConsents = new StructuredProductType.ConsentCollection();
		internal StructuredProductType.ReactionCollection MyReactions = new StructuredProductType.ReactionCollection();
		internal StructuredProductType.FulfillmentHistoryCollection MyFulfillmentHistorys = new StructuredProductType.FulfillmentHistoryCollection();
		/// <summary>
		/// All four constructors pass their arguments straight to the base and then call
		/// SetCollectionParents. Without that call, the Parent of each collection stays null, and
		/// the first MoveNext on its enumerator would throw a NullReferenceException when it reads
		/// the count.
		/// </summary>
		internal StructuredProductType (XmlDocument doc): base (doc)
		{
			SetCollectionParents();
		}

		internal StructuredProductType (XmlNode node): base (node)
		{
			SetCollectionParents();
		}

		internal StructuredProductType (Xml.Node node): base (node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// The base receives the document plus namespace, prefix and element name. Any new
		/// constructor added here must also end with SetCollectionParents.
		/// </summary>
		internal StructuredProductType (Xml.Document doc, string namespaceURI, string prefix, string name): base (doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Walks the children kind by kind: for each matching element it calls
		/// Xml.Node.InternalAdjustPrefix and, for nine of the ten kinds, wraps the node in its
		/// typed class so that the child's own AdjustPrefix handles the child's descendants.
		/// base.AdjustPrefix runs last, after all ten loops.
		/// </summary>
		internal override void AdjustPrefix ()
		{
			// GetDomFirstChild returns the first Product element and GetDomNextChild returns the
			// one after curNode. A null result ends the loop, so when there are no Product
			// children the body never runs.
			for (XmlNode curNode = GetDomFirstChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Product"); curNode != null; curNode = GetDomNextChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Product", curNode))
			{
				Xml.Node.InternalAdjustPrefix (curNode, true);
				ProductType tmpInstance;
				// The wrapper is built only so that the child's own AdjustPrefix can run on the
				// node; it is dropped at the end of each pass.
				tmpInstance = new ProductType (curNode);
				tmpInstance.AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Quantity"); curNode != null; curNode = GetDomNextChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Quantity", curNode))
			{
				Xml.Node.InternalAdjustPrefix (curNode, true);
				QuantityType tmpInstance;
				tmpInstance = new QuantityType (curNode);
				tmpInstance.AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Directions"); curNode != null; curNode = GetDomNextChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Directions", curNode))
			{
				Xml.Node.InternalAdjustPrefix (curNode, true);
				DirectionsType tmpInstance;
				tmpInstance = new DirectionsType (curNode);
				tmpInstance.AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PatientInstructions"); curNode != null; curNode = GetDomNextChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PatientInstructions", curNode))
			{
				Xml.Node.InternalAdjustPrefix (curNode, true);
				PatientInstructionsType tmpInstance;
				tmpInstance = new PatientInstructionsType (curNode);
				tmpInstance.AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FulfillmentInstructions"); curNode != null; curNode = GetDomNextChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FulfillmentInstructions", curNode))
			{
				Xml.Node.InternalAdjustPrefix (curNode, true);
				FulfillmentInstructionsType tmpInstance;
				tmpInstance = new FulfillmentInstructionsType (curNode);
				tmpInstance.AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Refills"); curNode != null; curNode = GetDomNextChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Refills", curNode))
			{
				Xml.Node.InternalAdjustPrefix (curNode, true);
				RefillsType tmpInstance;
				tmpInstance = new RefillsType (curNode);
				tmpInstance.AdjustPrefix ();
			}
			// SeriesNumber children carry text that is read back as SchemaString, so there is no
			// typed wrapper to recurse into. Only the element itself is adjusted.
			for (XmlNode curNode = GetDomFirstChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SeriesNumber"); curNode != null; curNode = GetDomNextChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SeriesNumber", curNode))
			{
				Xml.Node.InternalAdjustPrefix (curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Consent"); curNode != null; curNode = GetDomNextChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Consent", curNode))
			{
				Xml.Node.InternalAdjustPrefix (curNode, true);
				// Consent children are wrapped in the base type CCRCodedDataObjectType, so the
				// recursion uses the base version of AdjustPrefix and not the override in this
				// class.
				CCRCodedDataObjectType tmpInstance;
				tmpInstance = new CCRCodedDataObjectType (curNode);
				tmpInstance.AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Reaction"); curNode != null; curNode = GetDomNextChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Reaction", curNode))
			{
				Xml.Node.InternalAdjustPrefix (curNode, true);
				ReactionType tmpInstance;
				tmpInstance = new ReactionType (curNode);
				tmpInstance.AdjustPrefix ();
			}
			for (XmlNode curNode = GetDomFirstChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FulfillmentHistory"); curNode != null; curNode = GetDomNextChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FulfillmentHistory", curNode))
			{
				Xml.Node.InternalAdjustPrefix (curNode, true);
				FulfillmentHistoryType tmpInstance;
				tmpInstance = new FulfillmentHistoryType (curNode);
				tmpInstance.AdjustPrefix ();
			}
			// Called after every child loop has finished, so the base type's own adjustment sees
			// children whose prefixes have already been handled here.
			base.AdjustPrefix ();
		}

		/// <summary>
		/// Gives each collection a back-reference to this object. The reference is the only state a
		/// collection holds and is what its enumerators read from.
		/// </summary>
		private void SetCollectionParents ()
		{
			this.MyProducts.Parent = this;
			this.MyQuantitys.Parent = this;
			this.MyDirectionss.Parent = this;
			this.MyPatientInstructionss.Parent = this;
			this.MyFulfillmentInstructionss.Parent = this;
			this.MyRefillss.Parent = this;
			this.MySeriesNumbers.Parent = this;
			this.MyConsents.Parent = this;
			this.MyReactions.Parent = this;
			this.MyFulfillmentHistorys.Parent = this;
		}
		/// <summary>
		/// Lets code iterate over MyProducts. Each GetEnumerator call returns a fresh
		/// ProductEnumerator starting at -1, so separate loops over the same collection keep
		/// separate positions.
		/// </summary>
		internal class ProductCollection : IEnumerable
		{
			private StructuredProductType parent;
			/// <summary>
			/// The property has only a setter. The stored parent is read only when an enumerator is
			/// created and is passed on to it.
			/// </summary>
			internal StructuredProductType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator ()
			{
				return this.GetEnumerator ();
			}

			/// <summary>
			/// Typed form that callers can invoke directly to get an enumerator whose Current is a
			/// ProductType. The explicit IEnumerable method above returns the same kind of object.
			/// </summary>
			internal StructuredProductType.ProductEnumerator GetEnumerator ()
			{
				return new StructuredProductType.ProductEnumerator (this.parent);
			}
		}
		/// <summary>
		/// Walks the Product children by index. nIndex starts at -1, and MoveNext adds one and
		/// compares it with ProductCount. With two Product children, MoveNext returns true at 0 and
		/// 1 and false at 2.
		/// </summary>
		internal class ProductEnumerator : IEnumerator
		{
			private readonly StructuredProductType parent;
			private int nIndex;
			internal ProductEnumerator (StructuredProductType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}

			/// <summary>
			/// Every read calls GetProductAt(nIndex), which builds a new ProductType each time, so
			/// two reads at the same position return two distinct wrapper objects.
			/// </summary>
			internal ProductType Current
			{
				get
				{
					return this.parent.GetProductAt (this.nIndex);
				}
			}

			/// <summary>
			/// Going back to -1 means that the next MoveNext lands on index 0 again.
			/// </summary>
			public void Reset ()
			{
				this.nIndex = -1;
			}

			/// <summary>
			/// The count is read again on every call, so Product children added or removed between
			/// steps change where the walk stops.
			/// </summary>
			public bool MoveNext ()
			{
				this.nIndex++;
				return this.nIndex < this.parent.ProductCount;
			}

			/// <summary>
			/// Returns the same ProductType as the typed Current, typed as object for non-generic
			/// IEnumerator callers.
			/// </summary>
			object IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}

		/// <summary>
		/// Bounds for Product are at least one and at most int.MaxValue, which stands for
		/// unbounded. None of the methods in this class compare a count with these values.
		/// </summary>
		internal static int ProductMinCount
		{
			get
			{
				return 1;
			}
		}

		internal static int ProductMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		/// <summary>
		/// Same call as GetProductCount(). The count comes from DomChildCount on each read and is
		/// never cached in this class.
		/// </summary>
		internal int ProductCount
		{
			get
			{
				return DomChildCount (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Product");
			}
		}

		/// <summary>
		/// Shorthand for GetProductAt(0), the first Product child. It returns the same result as
		/// GetProduct().
		/// </summary>
		internal ProductType Product
		{
			get
			{
				return GetProductAt (0);
			}
		}

		/// <summary>
		/// Method form of ProductMinCount. Both return the constant 1.
		/// </summary>
		internal static int GetProductMinCount ()
		{
			return 1;
		}

		internal static int GetProductMaxCount ()
		{
			return int.MaxValue;
		}

		internal int GetProductCount ()
		{
			return DomChildCount (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Product");
		}

		/// <summary>
		/// Returns true if HasDomChild finds at least one Product element. RemoveProduct uses it as
		/// its loop condition.
		/// </summary>
		internal bool HasProduct ()
		{
			return HasDomChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Product");
		}

		/// <summary>
		/// CreateElement makes a Product element in the CCR namespace, with no prefix given,
		/// belonging to the same document as this node. Nothing here attaches it; a caller places
		/// it with AddProduct, InsertProductAt or ReplaceProductAt.
		/// </summary>
		internal ProductType NewProduct ()
		{
			return new ProductType ((XmlNode) this.domNode.OwnerDocument.CreateElement ("Product", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// The index is passed to GetDomChildAt together with the Product name and the CCR
		/// namespace. The result is wrapped in a new ProductType on every call.
		/// </summary>
		internal ProductType GetProductAt (int index)
		{
			return new ProductType (GetDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Product", index));
		}

		/// <summary>
		/// Cursor walk: start here, move on with GetAdvancedProductCursor, and read each node with
		/// GetProductValueAtCursor. A null cursor marks the end, as the loops in AdjustPrefix rely
		/// on.
		/// </summary>
		internal XmlNode GetStartingProductCursor ()
		{
			return GetDomFirstChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Product");
		}

		internal XmlNode GetAdvancedProductCursor (XmlNode curNode)
		{
			return GetDomNextChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Product", curNode);
		}

		/// <summary>
		/// A null cursor, which is what the walk yields past the last Product or when there are
		/// none, is rejected with XmlException "Out of range" instead of being wrapped.
		/// </summary>
		internal ProductType GetProductValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException ("Out of range");
			}

			return new ProductType (curNode);
		}

		/// <summary>
		/// Method twin of the Product property. It reads index 0 through GetProductAt.
		/// </summary>
		internal ProductType GetProduct ()
		{
			return GetProductAt (0);
		}

		internal void RemoveProductAt (int index)
		{
			RemoveDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Product", index);
		}

		/// <summary>
		/// Always removes index 0 until HasProduct is false. With three Product children, index 0
		/// is removed three times and none remain, which is below ProductMinCount.
		/// </summary>
		internal void RemoveProduct ()
		{
			while (HasProduct ())
			{
				RemoveProductAt (0);
			}
		}

		/// <summary>
		/// AppendDomElement receives the wrapper along with the Product name and CCR namespace.
		/// InsertProductAt and ReplaceProductAt below do the same at a given index.
		/// </summary>
		internal void AddProduct (ProductType newValue)
		{
			AppendDomElement ("urn:astm-org:CCR", "Product", newValue);
		}

		internal void InsertProductAt (ProductType newValue, int index)
		{
			InsertDomElementAt ("urn:astm-org:CCR", "Product", index, newValue);
		}

		internal void ReplaceProductAt (ProductType newValue, int index)
		{
			ReplaceDomElementAt ("urn:astm-org:CCR", "Product", index, newValue);
		}
		/// <summary>
		/// Same pattern as ProductCollection, yielding QuantityType items from the parent's
		/// Quantity children.
		/// </summary>
		internal class QuantityCollection : IEnumerable
		{
			private StructuredProductType parent;
			internal StructuredProductType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator ()
			{
				return this.GetEnumerator ();
			}

			internal StructuredProductType.QuantityEnumerator GetEnumerator ()
			{
				return new StructuredProductType.QuantityEnumerator (this.parent);
			}
		}
		/// <summary>
		/// With no Quantity children, the first MoveNext compares 0 with a count of 0 and returns
		/// false, so a loop over MyQuantitys runs zero times.
		/// </summary>
		internal class QuantityEnumerator : IEnumerator
		{
			private readonly StructuredProductType parent;
			private int nIndex;
			internal QuantityEnumerator (StructuredProductType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}

			/// <summary>
			/// Builds a new QuantityType from GetQuantityAt(nIndex) on every read.
			/// </summary>
			internal QuantityType Current
			{
				get
				{
					return this.parent.GetQuantityAt (this.nIndex);
				}
			}

			public void Reset ()
			{
				this.nIndex = -1;
			}

			/// <summary>
			/// QuantityCount is re-evaluated on each step, just as in ProductEnumerator.
			/// </summary>
			public bool MoveNext ()
			{
				this.nIndex++;
				return this.nIndex < this.parent.QuantityCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}

		/// <summary>
		/// Quantity is optional, so the minimum is 0, and it is unbounded above (int.MaxValue). As
		/// with Product, no method here enforces these bounds.
		/// </summary>
		internal static int QuantityMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int QuantityMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		/// <summary>
		/// Recomputed from the DOM on each read, the same as GetQuantityCount().
		/// </summary>
		internal int QuantityCount
		{
			get
			{
				return DomChildCount (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Quantity");
			}
		}

		/// <summary>
		/// First Quantity child through GetQuantityAt(0). Check HasQuantity first, because index 0
		/// need not exist.
		/// </summary>
		internal QuantityType Quantity
		{
			get
			{
				return GetQuantityAt (0);
			}
		}

		internal static int GetQuantityMinCount ()
		{
			return 0;
		}

		internal static int GetQuantityMaxCount ()
		{
			return int.MaxValue;
		}

		internal int GetQuantityCount ()
		{
			return DomChildCount (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Quantity");
		}

		internal bool HasQuantity ()
		{
			return HasDomChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Quantity");
		}

		/// <summary>
		/// Creates a detached Quantity element in this node's document and wraps it. A caller must
		/// still add it through AddQuantity, InsertQuantityAt or ReplaceQuantityAt.
		/// </summary>
		internal QuantityType NewQuantity ()
		{
			return new QuantityType ((XmlNode) this.domNode.OwnerDocument.CreateElement ("Quantity", "urn:astm-org:CCR"));
		}

		internal QuantityType GetQuantityAt (int index)
		{
			return new QuantityType (GetDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Quantity", index));
		}

		internal XmlNode GetStartingQuantityCursor ()
		{
			return GetDomFirstChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Quantity");
		}

		internal XmlNode GetAdvancedQuantityCursor (XmlNode curNode)
		{
			return GetDomNextChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Quantity", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" for the null cursor that ends a walk started with
		/// GetStartingQuantityCursor.
		/// </summary>
		internal QuantityType GetQuantityValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException ("Out of range");
			}

			return new QuantityType (curNode);
		}

		internal QuantityType GetQuantity ()
		{
			return GetQuantityAt (0);
		}

		internal void RemoveQuantityAt (int index)
		{
			RemoveDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Quantity", index);
		}

		/// <summary>
		/// Removes index 0 for as long as any Quantity child exists. For example, two children
		/// means two passes, and zero children means none.
		/// </summary>
		internal void RemoveQuantity ()
		{
			while (HasQuantity ())
			{
				RemoveQuantityAt (0);
			}
		}

		internal void AddQuantity (QuantityType newValue)
		{
			AppendDomElement ("urn:astm-org:CCR", "Quantity", newValue);
		}

		internal void InsertQuantityAt (QuantityType newValue, int index)
		{
			InsertDomElementAt ("urn:astm-org:CCR", "Quantity", index, newValue);
		}

		internal void ReplaceQuantityAt (QuantityType newValue, int index)
		{
			ReplaceDomElementAt ("urn:astm-org:CCR", "Quantity", index, newValue);
		}
		/// <summary>
		/// Same pattern as ProductCollection, for Directions children typed DirectionsType.
		/// </summary>
		internal class DirectionsCollection : IEnumerable
		{
			private StructuredProductType parent;
			internal StructuredProductType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator ()
			{
				return this.GetEnumerator ();
			}

			internal StructuredProductType.DirectionsEnumerator GetEnumerator ()
			{
				return new StructuredProductType.DirectionsEnumerator (this.parent);
			}
		}
		/// <summary>
		/// Starts before the first Directions child. Each MoveNext moves one place forward and
		/// checks against DirectionsCount.
		/// </summary>
		internal class DirectionsEnumerator : IEnumerator
		{
			private readonly StructuredProductType parent;
			private int nIndex;
			internal DirectionsEnumerator (StructuredProductType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}

			/// <summary>
			/// Returns a new DirectionsType for the current index on every read.
			/// </summary>
			internal DirectionsType Current
			{
				get
				{
					return this.parent.GetDirectionsAt (this.nIndex);
				}
			}

			public void Reset ()
			{
				this.nIndex = -1;
			}

			public bool MoveNext ()
			{
				this.nIndex++;
				return this.nIndex < this.parent.DirectionsCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}

		/// <summary>
		/// Directions is optional and unbounded: at least 0, at most int.MaxValue.
		/// </summary>
		internal static int DirectionsMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int DirectionsMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		/// <summary>
		/// Same DomChildCount call as GetDirectionsCount(), made afresh each time.
		/// </summary>
		internal int DirectionsCount
		{
			get
			{
				return DomChildCount (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Directions");
			}
		}

		internal DirectionsType Directions
		{
			get
			{
				return GetDirectionsAt (0);
			}
		}

		internal static int GetDirectionsMinCount ()
		{
			return 0;
		}

		internal static int GetDirectionsMaxCount ()
		{
			return int.MaxValue;
		}

		internal int GetDirectionsCount ()
		{
			return DomChildCount (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Directions");
		}

		internal bool HasDirections ()
		{
			return HasDomChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Directions");
		}

		/// <summary>
		/// Creates the element in this node's document but leaves it unattached until a caller
		/// adds, inserts or replaces with it.
		/// </summary>
		internal DirectionsType NewDirections ()
		{
			return new DirectionsType ((XmlNode) this.domNode.OwnerDocument.CreateElement ("Directions", "urn:astm-org:CCR"));
		}

		internal DirectionsType GetDirectionsAt (int index)
		{
			return new DirectionsType (GetDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Directions", index));
		}

		internal XmlNode GetStartingDirectionsCursor ()
		{
			return GetDomFirstChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Directions");
		}

		internal XmlNode GetAdvancedDirectionsCursor (XmlNode curNode)
		{
			return GetDomNextChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Directions", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" when given a null cursor. Otherwise it wraps the node
		/// in a new DirectionsType.
		/// </summary>
		internal DirectionsType GetDirectionsValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException ("Out of range");
			}

			return new DirectionsType (curNode);
		}

		internal DirectionsType GetDirections ()
		{
			return GetDirectionsAt (0);
		}

		internal void RemoveDirectionsAt (int index)
		{
			RemoveDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Directions", index);
		}

		/// <summary>
		/// Loops on HasDirections and removes index 0 each time, so every Directions child is
		/// removed.
		/// </summary>
		internal void RemoveDirections ()
		{
			while (HasDirections ())
			{
				RemoveDirectionsAt (0);
			}
		}

		internal void AddDirections (DirectionsType newValue)
		{
			AppendDomElement ("urn:astm-org:CCR", "Directions", newValue);
		}

		internal void InsertDirectionsAt (DirectionsType newValue, int index)
		{
			InsertDomElementAt ("urn:astm-org:CCR", "Directions", index, newValue);
		}

		internal void ReplaceDirectionsAt (DirectionsType newValue, int index)
		{
			ReplaceDomElementAt ("urn:astm-org:CCR", "Directions", index, newValue);
		}
		/// <summary>
		/// Same pattern as ProductCollection, for PatientInstructions children typed
		/// PatientInstructionsType.
		/// </summary>
		internal class PatientInstructionsCollection : IEnumerable
		{
			private StructuredProductType parent;
			internal StructuredProductType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator ()
			{
				return this.GetEnumerator ();
			}

			internal StructuredProductType.PatientInstructionsEnumerator GetEnumerator ()
			{
				return new StructuredProductType.PatientInstructionsEnumerator (this.parent);
			}
		}
		/// <summary>
		/// nIndex starts at -1, and MoveNext compares it with PatientInstructionsCount after each
		/// increment.
		/// </summary>
		internal class PatientInstructionsEnumerator : IEnumerator
		{
			private readonly StructuredProductType parent;
			private int nIndex;
			internal PatientInstructionsEnumerator (StructuredProductType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}

			internal PatientInstructionsType Current
			{
				get
				{
					return this.parent.GetPatientInstructionsAt (this.nIndex);
				}
			}

			public void Reset ()
			{
				this.nIndex = -1;
			}

			public bool MoveNext ()
			{
				this.nIndex++;
				return this.nIndex < this.parent.PatientInstructionsCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}

		internal static int PatientInstructionsMinCount
		{
			get
			{
				return 0;
			}
		}

		/// <summary>
		/// PatientInstructions may appear at most once, so the bounds are 0 and 1. The count itself
		/// is still taken from the DOM and can be higher, because Add and Insert do not check it.
		/// </summary>
		internal static int PatientInstructionsMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int PatientInstructionsCount
		{
			get
			{
				return DomChildCount (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PatientInstructions");
			}
		}

		/// <summary>
		/// First PatientInstructions child, read through GetPatientInstructionsAt(0).
		/// </summary>
		internal PatientInstructionsType PatientInstructions
		{
			get
			{
				return GetPatientInstructionsAt (0);
			}
		}

		internal static int GetPatientInstructionsMinCount ()
		{
			return 0;
		}

		internal static int GetPatientInstructionsMaxCount ()
		{
			return 1;
		}

		internal int GetPatientInstructionsCount ()
		{
			return DomChildCount (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PatientInstructions");
		}

		internal bool HasPatientInstructions ()
		{
			return HasDomChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PatientInstructions");
		}

		/// <summary>
		/// Creates an unattached PatientInstructions element in the same document, ready for
		/// AddPatientInstructions or InsertPatientInstructionsAt.
		/// </summary>
		internal PatientInstructionsType NewPatientInstructions ()
		{
			return new PatientInstructionsType ((XmlNode) this.domNode.OwnerDocument.CreateElement ("PatientInstructions", "urn:astm-org:CCR"));
		}

		internal PatientInstructionsType GetPatientInstructionsAt (int index)
		{
			return new PatientInstructionsType (GetDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PatientInstructions", index));
		}

		internal XmlNode GetStartingPatientInstructionsCursor ()
		{
			return GetDomFirstChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PatientInstructions");
		}

		internal XmlNode GetAdvancedPatientInstructionsCursor (XmlNode curNode)
		{
			return GetDomNextChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PatientInstructions", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" for a null cursor.
		/// </summary>
		internal PatientInstructionsType GetPatientInstructionsValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException ("Out of range");
			}

			return new PatientInstructionsType (curNode);
		}

		internal PatientInstructionsType GetPatientInstructions ()
		{
			return GetPatientInstructionsAt (0);
		}

		internal void RemovePatientInstructionsAt (int index)
		{
			RemoveDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PatientInstructions", index);
		}

		/// <summary>
		/// Removes only the element at index 0, with no loop as RemoveProduct has. With one
		/// PatientInstructions child, none remain; with two, one remains.
		/// </summary>
		internal void RemovePatientInstructions ()
		{
			RemovePatientInstructionsAt (0);
		}

		internal void AddPatientInstructions (PatientInstructionsType newValue)
		{
			AppendDomElement ("urn:astm-org:CCR", "PatientInstructions", newValue);
		}

		internal void InsertPatientInstructionsAt (PatientInstructionsType newValue, int index)
		{
			InsertDomElementAt ("urn:astm-org:CCR", "PatientInstructions", index, newValue);
		}

		internal void ReplacePatientInstructionsAt (PatientInstructionsType newValue, int index)
		{
			ReplaceDomElementAt ("urn:astm-org:CCR", "PatientInstructions", index, newValue);
		}
		/// <summary>
		/// Same pattern as ProductCollection, for FulfillmentInstructions children typed
		/// FulfillmentInstructionsType.
		/// </summary>
		internal class FulfillmentInstructionsCollection : IEnumerable
		{
			private StructuredProductType parent;
			internal StructuredProductType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator ()
			{
				return this.GetEnumerator ();
			}

			internal StructuredProductType.FulfillmentInstructionsEnumerator GetEnumerator ()
			{
				return new StructuredProductType.FulfillmentInstructionsEnumerator (this.parent);
			}
		}
		/// <summary>
		/// nIndex starts at -1. Each MoveNext checks the freshly counted FulfillmentInstructions
		/// children.
		/// </summary>
		internal class FulfillmentInstructionsEnumerator : IEnumerator
		{
			private readonly StructuredProductType parent;
			private int nIndex;
			internal FulfillmentInstructionsEnumerator (StructuredProductType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}

			internal FulfillmentInstructionsType Current
			{
				get
				{
					return this.parent.GetFulfillmentInstructionsAt (this.nIndex);
				}
			}

			public void Reset ()
			{
				this.nIndex = -1;
			}

			public bool MoveNext ()
			{
				this.nIndex++;
				return this.nIndex < this.parent.FulfillmentInstructionsCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}

		internal static int FulfillmentInstructionsMinCount
		{
			get
			{
				return 0;
			}
		}

		/// <summary>
		/// FulfillmentInstructions bounds are 0 and 1, the optional single-occurrence case.
		/// </summary>
		internal static int FulfillmentInstructionsMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int FulfillmentInstructionsCount
		{
			get
			{
				return DomChildCount (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FulfillmentInstructions");
			}
		}

		/// <summary>
		/// First FulfillmentInstructions child through GetFulfillmentInstructionsAt(0).
		/// </summary>
		internal FulfillmentInstructionsType FulfillmentInstructions
		{
			get
			{
				return GetFulfillmentInstructionsAt (0);
			}
		}

		internal static int GetFulfillmentInstructionsMinCount ()
		{
			return 0;
		}

		internal static int GetFulfillmentInstructionsMaxCount ()
		{
			return 1;
		}

		internal int GetFulfillmentInstructionsCount ()
		{
			return DomChildCount (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FulfillmentInstructions");
		}

		internal bool HasFulfillmentInstructions ()
		{
			return HasDomChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FulfillmentInstructions");
		}

		/// <summary>
		/// The new element is not yet part of the tree; pass the wrapper to
		/// AddFulfillmentInstructions or a positional method.
		/// </summary>
		internal FulfillmentInstructionsType NewFulfillmentInstructions ()
		{
			return new FulfillmentInstructionsType ((XmlNode) this.domNode.OwnerDocument.CreateElement ("FulfillmentInstructions", "urn:astm-org:CCR"));
		}

		internal FulfillmentInstructionsType GetFulfillmentInstructionsAt (int index)
		{
			return new FulfillmentInstructionsType (GetDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FulfillmentInstructions", index));
		}

		internal XmlNode GetStartingFulfillmentInstructionsCursor ()
		{
			return GetDomFirstChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FulfillmentInstructions");
		}

		internal XmlNode GetAdvancedFulfillmentInstructionsCursor (XmlNode curNode)
		{
			return GetDomNextChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FulfillmentInstructions", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException "Out of range".
		/// </summary>
		internal FulfillmentInstructionsType GetFulfillmentInstructionsValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException ("Out of range");
			}

			return new FulfillmentInstructionsType (curNode);
		}

		internal FulfillmentInstructionsType GetFulfillmentInstructions ()
		{
			return GetFulfillmentInstructionsAt (0);
		}

		internal void RemoveFulfillmentInstructionsAt (int index)
		{
			RemoveDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FulfillmentInstructions", index);
		}

		/// <summary>
		/// A single removal at index 0, like RemovePatientInstructions. Extra
		/// FulfillmentInstructions children beyond the first stay in place.
		/// </summary>
		internal void RemoveFulfillmentInstructions ()
		{
			RemoveFulfillmentInstructionsAt (0);
		}

		internal void AddFulfillmentInstructions (FulfillmentInstructionsType newValue)
		{
			AppendDomElement ("urn:astm-org:CCR", "FulfillmentInstructions", newValue);
		}

		internal void InsertFulfillmentInstructionsAt (FulfillmentInstructionsType newValue, int index)
		{
			InsertDomElementAt ("urn:astm-org:CCR", "FulfillmentInstructions", index, newValue);
		}

		internal void ReplaceFulfillmentInstructionsAt (FulfillmentInstructionsType newValue, int index)
		{
			ReplaceDomElementAt ("urn:astm-org:CCR", "FulfillmentInstructions", index, newValue);
		}
		/// <summary>
		/// Same pattern as ProductCollection, for Refills children typed RefillsType.
		/// </summary>
		internal class RefillsCollection : IEnumerable
		{
			private StructuredProductType parent;
			internal StructuredProductType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator ()
			{
				return this.GetEnumerator ();
			}

			internal StructuredProductType.RefillsEnumerator GetEnumerator ()
			{
				return new StructuredProductType.RefillsEnumerator (this.parent);
			}
		}
		/// <summary>
		/// Counts from -1 upward. MoveNext stops when nIndex reaches RefillsCount.
		/// </summary>
		internal class RefillsEnumerator : IEnumerator
		{
			private readonly StructuredProductType parent;
			private int nIndex;
			internal RefillsEnumerator (StructuredProductType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}

			/// <summary>
			/// Builds a new RefillsType from GetRefillsAt(nIndex) on every read.
			/// </summary>
			internal RefillsType Current
			{
				get
				{
					return this.parent.GetRefillsAt (this.nIndex);
				}
			}

			public void Reset ()
			{
				this.nIndex = -1;
			}

			public bool MoveNext ()
			{
				this.nIndex++;
				return this.nIndex < this.parent.RefillsCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}

		internal static int RefillsMinCount
		{
			get
			{
				return 0;
			}
		}

		/// <summary>
		/// Refills bounds are 0 and 1.
		/// </summary>
		internal static int RefillsMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int RefillsCount
		{
			get
			{
				return DomChildCount (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Refills");
			}
		}

		/// <summary>
		/// First Refills child through GetRefillsAt(0).
		/// </summary>
		internal RefillsType Refills
		{
			get
			{
				return GetRefillsAt (0);
			}
		}

		internal static int GetRefillsMinCount ()
		{
			return 0;
		}

		internal static int GetRefillsMaxCount ()
		{
			return 1;
		}

		internal int GetRefillsCount ()
		{
			return DomChildCount (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Refills");
		}

		internal bool HasRefills ()
		{
			return HasDomChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Refills");
		}

		/// <summary>
		/// Creates a detached Refills element in this node's document. It must be placed with
		/// AddRefills, InsertRefillsAt or ReplaceRefillsAt.
		/// </summary>
		internal RefillsType NewRefills ()
		{
			return new RefillsType ((XmlNode) this.domNode.OwnerDocument.CreateElement ("Refills", "urn:astm-org:CCR"));
		}

		internal RefillsType GetRefillsAt (int index)
		{
			return new RefillsType (GetDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Refills", index));
		}

		internal XmlNode GetStartingRefillsCursor ()
		{
			return GetDomFirstChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Refills");
		}

		internal XmlNode GetAdvancedRefillsCursor (XmlNode curNode)
		{
			return GetDomNextChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Refills", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException "Out of range".
		/// </summary>
		internal RefillsType GetRefillsValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException ("Out of range");
			}

			return new RefillsType (curNode);
		}

		internal RefillsType GetRefills ()
		{
			return GetRefillsAt (0);
		}

		internal void RemoveRefillsAt (int index)
		{
			RemoveDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Refills", index);
		}

		/// <summary>
		/// Removes index 0 once rather than looping until none are left.
		/// </summary>
		internal void RemoveRefills ()
		{
			RemoveRefillsAt (0);
		}

		internal void AddRefills (RefillsType newValue)
		{
			AppendDomElement ("urn:astm-org:CCR", "Refills", newValue);
		}

		internal void InsertRefillsAt (RefillsType newValue, int index)
		{
			InsertDomElementAt ("urn:astm-org:CCR", "Refills", index, newValue);
		}

		internal void ReplaceRefillsAt (RefillsType newValue, int index)
		{
			ReplaceDomElementAt ("urn:astm-org:CCR", "Refills", index, newValue);
		}
		/// <summary>
		/// Same pattern as ProductCollection, but the items are SchemaString values holding each
		/// SeriesNumber element's text, not element wrappers.
		/// </summary>
		internal class SeriesNumberCollection : IEnumerable
		{
			private StructuredProductType parent;
			internal StructuredProductType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator ()
			{
				return this.GetEnumerator ();
			}

			internal StructuredProductType.SeriesNumberEnumerator GetEnumerator ()
			{
				return new StructuredProductType.SeriesNumberEnumerator (this.parent);
			}
		}
		/// <summary>
		/// Walks SeriesNumber children by index like the other enumerators. Current yields text
		/// values.
		/// </summary>
		internal class SeriesNumberEnumerator : IEnumerator
		{
			private readonly StructuredProductType parent;
			private int nIndex;
			internal SeriesNumberEnumerator (StructuredProductType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}

			/// <summary>
			/// Each read builds a new SchemaString from the text of the element at nIndex, through
			/// GetSeriesNumberAt.
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get
				{
					return this.parent.GetSeriesNumberAt (this.nIndex);
				}
			}

			public void Reset ()
			{
				this.nIndex = -1;
			}

			public bool MoveNext ()
			{
				this.nIndex++;
				return this.nIndex < this.parent.SeriesNumberCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}

		internal static int SeriesNumberMinCount
		{
			get
			{
				return 0;
			}
		}

		/// <summary>
		/// SeriesNumber bounds are 0 and 1.
		/// </summary>
		internal static int SeriesNumberMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int SeriesNumberCount
		{
			get
			{
				return DomChildCount (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SeriesNumber");
			}
		}

		/// <summary>
		/// Text of the first SeriesNumber element, read through GetSeriesNumberAt(0).
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString SeriesNumber
		{
			get
			{
				return GetSeriesNumberAt (0);
			}
		}

		internal static int GetSeriesNumberMinCount ()
		{
			return 0;
		}

		internal static int GetSeriesNumberMaxCount ()
		{
			return 1;
		}

		internal int GetSeriesNumberCount ()
		{
			return DomChildCount (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SeriesNumber");
		}

		internal bool HasSeriesNumber ()
		{
			return HasDomChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SeriesNumber");
		}

		/// <summary>
		/// Returns a SchemaString built with the no-argument constructor and touches no DOM. Unlike
		/// the element kinds, no element exists until AddSeriesNumber or InsertSeriesNumberAt
		/// writes the text.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewSeriesNumber ()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString ();
		}

		/// <summary>
		/// Reads the value of the index-th SeriesNumber element through Xml.Node.GetDomNodeValue
		/// and wraps it in a new SchemaString. No typed node wrapper is involved.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetSeriesNumberAt (int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (Xml.Node.GetDomNodeValue (GetDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SeriesNumber", index)));
		}

		internal XmlNode GetStartingSeriesNumberCursor ()
		{
			return GetDomFirstChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SeriesNumber");
		}

		internal XmlNode GetAdvancedSeriesNumberCursor (XmlNode curNode)
		{
			return GetDomNextChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SeriesNumber", curNode);
		}

		/// <summary>
		/// Reads curNode.InnerText directly rather than going through Xml.Node.GetDomNodeValue as
		/// GetSeriesNumberAt does. A null cursor still throws XmlException "Out of range".
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetSeriesNumberValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException ("Out of range");
			}

			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (curNode.InnerText);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetSeriesNumber ()
		{
			return GetSeriesNumberAt (0);
		}

		internal void RemoveSeriesNumberAt (int index)
		{
			RemoveDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SeriesNumber", index);
		}

		/// <summary>
		/// Removes only the element at index 0.
		/// </summary>
		internal void RemoveSeriesNumber ()
		{
			RemoveSeriesNumberAt (0);
		}

		/// <summary>
		/// A value whose IsNull() returns true is skipped and no element is appended. Otherwise its
		/// ToString() text becomes the content of a new SeriesNumber element through
		/// AppendDomChild.
		/// </summary>
		internal void AddSeriesNumber (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (!newValue.IsNull ())
			{
				AppendDomChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SeriesNumber", newValue.ToString ());
			}
		}

		/// <summary>
		/// Same IsNull() guard as AddSeriesNumber. A value that passes is written as text into a
		/// new element at index, through InsertDomChildAt.
		/// </summary>
		internal void InsertSeriesNumberAt (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			if (!newValue.IsNull ())
			{
				InsertDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SeriesNumber", index, newValue.ToString ());
			}
		}

		/// <summary>
		/// Writes newValue.ToString() into the SeriesNumber element at index through
		/// ReplaceDomChildAt. No IsNull() branch is taken here.
		/// </summary>
		internal void ReplaceSeriesNumberAt (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			ReplaceDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "SeriesNumber", index, newValue.ToString ());
		}
		/// <summary>
		/// Same pattern as ProductCollection. Consent items are typed as the base class
		/// CCRCodedDataObjectType.
		/// </summary>
		internal class ConsentCollection : IEnumerable
		{
			private StructuredProductType parent;
			internal StructuredProductType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator ()
			{
				return this.GetEnumerator ();
			}

			internal StructuredProductType.ConsentEnumerator GetEnumerator ()
			{
				return new StructuredProductType.ConsentEnumerator (this.parent);
			}
		}
		/// <summary>
		/// nIndex starts at -1 and is checked against ConsentCount after each increment.
		/// </summary>
		internal class ConsentEnumerator : IEnumerator
		{
			private readonly StructuredProductType parent;
			private int nIndex;
			internal ConsentEnumerator (StructuredProductType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}

			/// <summary>
			/// Returns a new CCRCodedDataObjectType wrapper for the current Consent node on each
			/// read.
			/// </summary>
			internal CCRCodedDataObjectType Current
			{
				get
				{
					return this.parent.GetConsentAt (this.nIndex);
				}
			}

			public void Reset ()
			{
				this.nIndex = -1;
			}

			public bool MoveNext ()
			{
				this.nIndex++;
				return this.nIndex < this.parent.ConsentCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}

		internal static int ConsentMinCount
		{
			get
			{
				return 0;
			}
		}

		/// <summary>
		/// Consent bounds are 0 and 1.
		/// </summary>
		internal static int ConsentMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int ConsentCount
		{
			get
			{
				return DomChildCount (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Consent");
			}
		}

		/// <summary>
		/// First Consent child through GetConsentAt(0), typed as the base class.
		/// </summary>
		internal CCRCodedDataObjectType Consent
		{
			get
			{
				return GetConsentAt (0);
			}
		}

		internal static int GetConsentMinCount ()
		{
			return 0;
		}

		internal static int GetConsentMaxCount ()
		{
			return 1;
		}

		internal int GetConsentCount ()
		{
			return DomChildCount (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Consent");
		}

		internal bool HasConsent ()
		{
			return HasDomChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Consent");
		}

		/// <summary>
		/// Creates an unattached Consent element in this node's document and wraps it in the base
		/// type. It joins the tree only through AddConsent, InsertConsentAt or ReplaceConsentAt.
		/// </summary>
		internal CCRCodedDataObjectType NewConsent ()
		{
			return new CCRCodedDataObjectType ((XmlNode) this.domNode.OwnerDocument.CreateElement ("Consent", "urn:astm-org:CCR"));
		}

		internal CCRCodedDataObjectType GetConsentAt (int index)
		{
			return new CCRCodedDataObjectType (GetDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Consent", index));
		}

		internal XmlNode GetStartingConsentCursor ()
		{
			return GetDomFirstChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Consent");
		}

		internal XmlNode GetAdvancedConsentCursor (XmlNode curNode)
		{
			return GetDomNextChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Consent", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException "Out of range". Otherwise the node is wrapped in the
		/// base type.
		/// </summary>
		internal CCRCodedDataObjectType GetConsentValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException ("Out of range");
			}

			return new CCRCodedDataObjectType (curNode);
		}

		internal CCRCodedDataObjectType GetConsent ()
		{
			return GetConsentAt (0);
		}

		internal void RemoveConsentAt (int index)
		{
			RemoveDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Consent", index);
		}

		/// <summary>
		/// Removes the Consent element at index 0 once.
		/// </summary>
		internal void RemoveConsent ()
		{
			RemoveConsentAt (0);
		}

		internal void AddConsent (CCRCodedDataObjectType newValue)
		{
			AppendDomElement ("urn:astm-org:CCR", "Consent", newValue);
		}

		internal void InsertConsentAt (CCRCodedDataObjectType newValue, int index)
		{
			InsertDomElementAt ("urn:astm-org:CCR", "Consent", index, newValue);
		}

		internal void ReplaceConsentAt (CCRCodedDataObjectType newValue, int index)
		{
			ReplaceDomElementAt ("urn:astm-org:CCR", "Consent", index, newValue);
		}
		/// <summary>
		/// Same pattern as ProductCollection, for Reaction children typed ReactionType.
		/// </summary>
		internal class ReactionCollection : IEnumerable
		{
			private StructuredProductType parent;
			internal StructuredProductType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator ()
			{
				return this.GetEnumerator ();
			}

			internal StructuredProductType.ReactionEnumerator GetEnumerator ()
			{
				return new StructuredProductType.ReactionEnumerator (this.parent);
			}
		}
		/// <summary>
		/// Index walk from -1. MoveNext re-reads ReactionCount on each call.
		/// </summary>
		internal class ReactionEnumerator : IEnumerator
		{
			private readonly StructuredProductType parent;
			private int nIndex;
			internal ReactionEnumerator (StructuredProductType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}

			/// <summary>
			/// Each read wraps the Reaction node at nIndex in a new ReactionType.
			/// </summary>
			internal ReactionType Current
			{
				get
				{
					return this.parent.GetReactionAt (this.nIndex);
				}
			}

			public void Reset ()
			{
				this.nIndex = -1;
			}

			public bool MoveNext ()
			{
				this.nIndex++;
				return this.nIndex < this.parent.ReactionCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}

		internal static int ReactionMinCount
		{
			get
			{
				return 0;
			}
		}

		/// <summary>
		/// Reaction bounds are 0 and 1.
		/// </summary>
		internal static int ReactionMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int ReactionCount
		{
			get
			{
				return DomChildCount (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Reaction");
			}
		}

		/// <summary>
		/// First Reaction child through GetReactionAt(0).
		/// </summary>
		internal ReactionType Reaction
		{
			get
			{
				return GetReactionAt (0);
			}
		}

		internal static int GetReactionMinCount ()
		{
			return 0;
		}

		internal static int GetReactionMaxCount ()
		{
			return 1;
		}

		internal int GetReactionCount ()
		{
			return DomChildCount (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Reaction");
		}

		internal bool HasReaction ()
		{
			return HasDomChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Reaction");
		}

		/// <summary>
		/// Creates a detached Reaction element in the same document, to be placed by AddReaction or
		/// a positional method.
		/// </summary>
		internal ReactionType NewReaction ()
		{
			return new ReactionType ((XmlNode) this.domNode.OwnerDocument.CreateElement ("Reaction", "urn:astm-org:CCR"));
		}

		internal ReactionType GetReactionAt (int index)
		{
			return new ReactionType (GetDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Reaction", index));
		}

		internal XmlNode GetStartingReactionCursor ()
		{
			return GetDomFirstChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Reaction");
		}

		internal XmlNode GetAdvancedReactionCursor (XmlNode curNode)
		{
			return GetDomNextChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Reaction", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException "Out of range".
		/// </summary>
		internal ReactionType GetReactionValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException ("Out of range");
			}

			return new ReactionType (curNode);
		}

		internal ReactionType GetReaction ()
		{
			return GetReactionAt (0);
		}

		internal void RemoveReactionAt (int index)
		{
			RemoveDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Reaction", index);
		}

		/// <summary>
		/// Removes index 0 once. Any later Reaction children stay in place.
		/// </summary>
		internal void RemoveReaction ()
		{
			RemoveReactionAt (0);
		}

		internal void AddReaction (ReactionType newValue)
		{
			AppendDomElement ("urn:astm-org:CCR", "Reaction", newValue);
		}

		internal void InsertReactionAt (ReactionType newValue, int index)
		{
			InsertDomElementAt ("urn:astm-org:CCR", "Reaction", index, newValue);
		}

		internal void ReplaceReactionAt (ReactionType newValue, int index)
		{
			ReplaceDomElementAt ("urn:astm-org:CCR", "Reaction", index, newValue);
		}
		/// <summary>
		/// Same pattern as ProductCollection, for FulfillmentHistory children typed
		/// FulfillmentHistoryType. Its members are declared public, whereas the other collections
		/// use internal.
		/// </summary>
		public class FulfillmentHistoryCollection : IEnumerable
		{
			private StructuredProductType parent;
			public StructuredProductType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator ()
			{
				return this.GetEnumerator ();
			}

			public StructuredProductType.FulfillmentHistoryEnumerator GetEnumerator ()
			{
				return new StructuredProductType.FulfillmentHistoryEnumerator (this.parent);
			}
		}
		/// <summary>
		/// Walks FulfillmentHistory children from -1 upward, re-reading FulfillmentHistoryCount on
		/// each MoveNext.
		/// </summary>
		internal class FulfillmentHistoryEnumerator : IEnumerator
		{
			private readonly StructuredProductType parent;
			private int nIndex;
			public FulfillmentHistoryEnumerator (StructuredProductType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}

			/// <summary>
			/// Returns a new FulfillmentHistoryType for the node at nIndex on every read.
			/// </summary>
			public FulfillmentHistoryType Current
			{
				get
				{
					return this.parent.GetFulfillmentHistoryAt (this.nIndex);
				}
			}

			public void Reset ()
			{
				this.nIndex = -1;
			}

			public bool MoveNext ()
			{
				this.nIndex++;
				return this.nIndex < this.parent.FulfillmentHistoryCount;
			}

			object IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}

		internal static int FulfillmentHistoryMinCount
		{
			get
			{
				return 0;
			}
		}

		/// <summary>
		/// FulfillmentHistory bounds are 0 and 1.
		/// </summary>
		internal static int FulfillmentHistoryMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int FulfillmentHistoryCount
		{
			get
			{
				return DomChildCount (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FulfillmentHistory");
			}
		}

		/// <summary>
		/// First FulfillmentHistory child through GetFulfillmentHistoryAt(0).
		/// </summary>
		internal FulfillmentHistoryType FulfillmentHistory
		{
			get
			{
				return GetFulfillmentHistoryAt (0);
			}
		}

		internal static int GetFulfillmentHistoryMinCount ()
		{
			return 0;
		}

		internal static int GetFulfillmentHistoryMaxCount ()
		{
			return 1;
		}

		internal int GetFulfillmentHistoryCount ()
		{
			return DomChildCount (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FulfillmentHistory");
		}

		internal bool HasFulfillmentHistory ()
		{
			return HasDomChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FulfillmentHistory");
		}

		/// <summary>
		/// Creates an unattached FulfillmentHistory element in this node's document. It joins the
		/// tree only through AddFulfillmentHistory, InsertFulfillmentHistoryAt or
		/// ReplaceFulfillmentHistoryAt.
		/// </summary>
		internal FulfillmentHistoryType NewFulfillmentHistory ()
		{
			return new FulfillmentHistoryType ((XmlNode) this.domNode.OwnerDocument.CreateElement ("FulfillmentHistory", "urn:astm-org:CCR"));
		}

		internal FulfillmentHistoryType GetFulfillmentHistoryAt (int index)
		{
			return new FulfillmentHistoryType (GetDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FulfillmentHistory", index));
		}

		internal XmlNode GetStartingFulfillmentHistoryCursor ()
		{
			return GetDomFirstChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FulfillmentHistory");
		}

		internal XmlNode GetAdvancedFulfillmentHistoryCursor (XmlNode curNode)
		{
			return GetDomNextChild (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FulfillmentHistory", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException "Out of range". Otherwise the node is wrapped in a new
		/// FulfillmentHistoryType.
		/// </summary>
		internal FulfillmentHistoryType GetFulfillmentHistoryValueAtCursor (XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException ("Out of range");
			}

			return new FulfillmentHistoryType (curNode);
		}

		internal FulfillmentHistoryType GetFulfillmentHistory ()
		{
			return GetFulfillmentHistoryAt (0);
		}

		internal void RemoveFulfillmentHistoryAt (int index)
		{
			RemoveDomChildAt (Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FulfillmentHistory", index);
		}

		/// <summary>
		/// Removes the element at index 0 once, like the other single-occurrence kinds.
		/// </summary>
		internal void RemoveFulfillmentHistory ()
		{
			RemoveFulfillmentHistoryAt (0);
		}

		/// <summary>
		/// AppendDomElement receives the wrapper with the FulfillmentHistory name and the CCR
		/// namespace. The count bounds above are not checked first.
		/// </summary>
		internal void AddFulfillmentHistory (FulfillmentHistoryType newValue)
		{
			AppendDomElement ("urn:astm-org:CCR", "FulfillmentHistory", newValue);
		}

		internal void InsertFulfillmentHistoryAt (FulfillmentHistoryType newValue, int index)
		{
			InsertDomElementAt ("urn:astm-org:CCR", "FulfillmentHistory", index, newValue);
		}

		internal void ReplaceFulfillmentHistoryAt (FulfillmentHistoryType newValue, int index)
		{
			ReplaceDomElementAt ("urn:astm-org:CCR", "FulfillmentHistory", index, newValue);
		}
	}

}

/*
 * Wraps an XML element and works on its "Product" children in the "urn:astm-org:CCR" namespace
 * straight on the DOM: counting, reading, adding, inserting, replacing and removing them, with
 * nothing cached. Each getter returns a new StructuredProductType built around the matching child
 * node, so the same child can be wrapped many times. MyProducts allows foreach over the children;
 * each constructor links it back to this instance. Its enumerator moves by index and counts the
 * children again on every step.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	// ********** Collection class **********

	class ProductsType2 : Node
	{
		internal ProductCollection MyProducts = new ProductCollection();

		// ********** Constructors **********

		internal ProductsType2(XmlDocument doc) : base(doc)
		{
			// Without this link MyProducts has a null parent, and the enumerator's MoveNext would
			// throw when it reads ProductCount.
			this.SetCollectionParents();
		}

		internal ProductsType2(XmlNode node) : base(node)
		{
			this.SetCollectionParents();
		}

		internal ProductsType2(Node node) : base(node)
		{
			this.SetCollectionParents();
		}

		internal ProductsType2(Document doc, string namespaceURI, string prefix,
			string name) : base(doc, namespaceURI, prefix, name)
		{
			this.SetCollectionParents();
		}

		// ********** Internal Use Methods **********

		internal override void AdjustPrefix()
		{
			for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Product");
				curNode != null;
				curNode = this.GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Product", curNode))
			{
				// Each Product child goes first to InternalAdjustPrefix and then to a wrapper's
				// own AdjustPrefix, so the walk reaches nested elements too.
				InternalAdjustPrefix(curNode, true);
				StructuredProductType curValue = new StructuredProductType(curNode);
				curValue.AdjustPrefix();
			}
		}

		private void SetCollectionParents()
		{
			this.MyProducts.Parent = this;
		}

		// ********** Properties **********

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

		internal int ProductCount
		{
			get
			{
				// The count comes from the DOM on each call, so it shows changes made through any
				// other wrapper of the same element.
				return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Product");
			}
		}

		// Not a collection

		internal StructuredProductType Product
		{
			get
			{
				// Same result as GetProduct: a wrapper for the first Product child.
				return this.GetProductAt(0);
			}
		}

		// ********** Methods **********

		// Count methods

		internal static int GetProductMinCount()
		{
			return 1;
		}

		internal static int GetProductMaxCount()
		{
			return int.MaxValue;
		}

		internal int GetProductCount()
		{
			return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Product");
		}

		internal bool HasProduct()
		{
			return this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Product");
		}

		// New methods

		internal StructuredProductType NewProduct()
		{
			// The new element belongs to the owner document but has no parent yet; it joins this
			// element only once passed to AddProduct, InsertProductAt or ReplaceProductAt.
			return new StructuredProductType(this.domNode.OwnerDocument.
				CreateElement("Product", "urn:astm-org:CCR"));
		}

		// Get methods

		internal StructuredProductType GetProductAt(int index)
		{
			return new StructuredProductType(this.GetDomChildAt(NodeType.Element,
				"urn:astm-org:CCR", "Product", index));
		}

		// These 3 methods are for the C# collection interface

		internal XmlNode GetStartingProductCursor()
		{
			return this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Product");
		}

		internal XmlNode GetAdvancedProductCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Product", curNode);
		}

		internal StructuredProductType GetProductValueAtCursor(XmlNode curNode)
		{
			// A null cursor marks the end of the walk, the same value that ends the loop in
			// AdjustPrefix.
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new StructuredProductType(curNode);
		}

		internal StructuredProductType GetProduct()
		{
			return this.GetProductAt(0);
		}

		// Remove methods

		internal void RemoveProductAt(int index)
		{
			this.RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Product", index);
		}

		internal void RemoveProduct()
		{
			// Always removes index 0 until none are left, so three Product children take three
			// removals.
			while (this.HasProduct())
				this.RemoveProductAt(0);
		}

		// Add methods

		internal void AddProduct(StructuredProductType newValue)
		{
			this.AppendDomElement("urn:astm-org:CCR", "Product", newValue);
		}

		// Insert methods

		internal void InsertProductAt(StructuredProductType newValue, int index)
		{
			this.InsertDomElementAt("urn:astm-org:CCR", "Product", index, newValue);
		}

		// Set methods

		internal void ReplaceProductAt(StructuredProductType newValue, int index)
		{
			this.ReplaceDomElementAt("urn:astm-org:CCR", "Product", index, newValue);
		}

		// ********** ProductCollection Class Declaration **********

		internal class ProductCollection:IEnumerable
		{
			// Data members

			private ProductsType2 parent;

			// Properties

			internal ProductsType2 Parent
			{
				set
				{
					this.parent = value;
				}
			}

			// Methods

			IEnumerator IEnumerable.GetEnumerator()
			{
				// Each call gives a fresh enumerator that starts before the first Product.
				return this.GetEnumerator();
			}

			internal ProductEnumerator GetEnumerator()
			{
				return new ProductEnumerator(this.parent);
			}
		}

		// ********** ProductEnumerator Class Declaration **********

		internal class ProductEnumerator:IEnumerator
		{
			// Data members

			private readonly ProductsType2 parent;
			private int nIndex;

			// Constructors

			internal ProductEnumerator(ProductsType2 par)
			{
				this.parent = par;
				// Starting at -1 means the first MoveNext moves to index 0.
				this.nIndex = -1;
			}

			// Properties

			internal StructuredProductType Current
			{
				get
				{
					// Builds a new wrapper on each read; before the first MoveNext this passes -1
					// to GetProductAt.
					return this.parent.GetProductAt(this.nIndex);
				}
			}

			// Methods

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				// The count is read again each step: with two Products the calls return true,
				// true, then false at index 2, and removing children during the loop ends it
				// sooner.
				return(this.nIndex < this.parent.ProductCount);
			}

			// Explicit interface references

			Object IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}
		}
	}
}

/*
 * Wraps an XML element holding one or more CCR-namespace Payer children, each presented as an
 * InsuranceType over the child node. Each constructor ends in SetCollectionParents so MyPayers can
 * enumerate this instance. AdjustPrefix walks the Payer children and hands each on to
 * InsuranceType.AdjustPrefix. Reading is by index, by the Payer property (index 0) or by a cursor
 * walk; writing goes through NewPayer followed by one of the add, insert or replace methods.
 */
using System.Collections.Generic;
using System.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	/// <summary>
	/// Provides a data access object for elements of type 'PayersType'
	/// </summary>
	internal class PayersType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// Constructs a new instance of PayersType
		/// </summary>
		internal PayersType(System.Xml.XmlDocument doc)
			: base(doc)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Constructs a new instance of PayersType
		/// </summary>
		internal PayersType(System.Xml.XmlNode node)
			: base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Constructs a new instance of PayersType
		/// </summary>
		internal PayersType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
			: base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Constructs a new instance of PayersType
		/// </summary>
		internal PayersType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		internal override void AdjustPrefix()
		{
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Payer"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Payer", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// Recurses into each Payer as an InsuranceType so prefix adjustment carries past
				// this level into that type's own AdjustPrefix.
				new InsuranceType(curNode).AdjustPrefix();
			}
		}
		#region Properties

		internal class PayerCollection : System.Collections.IEnumerable
		{
			private PayersType parent;
			internal PayersType Parent
			{
				set { parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}
			/// <summary>
			/// Unlike the other collections of this kind, GetEnumerator here is public and
			/// PayerEnumerator.Current is public too, so foreach over MyPayers binds to this method
			/// and yields InsuranceType without a cast.
			/// </summary>
			public PayerEnumerator GetEnumerator()
			{
				return new PayerEnumerator(parent);
			}
		}

		internal class PayerEnumerator : System.Collections.IEnumerator
		{
			private readonly PayersType parent;
			private int nIndex;
			internal PayerEnumerator(PayersType par)
			{
				parent = par;
				nIndex = -1;
			}
			public InsuranceType Current
			{
				get
				{
					return (parent.GetPayerAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Moves first, then compares with PayerCount read fresh from the DOM: with one Payer,
			/// the first call gives index 0 and true, the second gives 1 and false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.PayerCount);
			}
			object System.Collections.IEnumerator.Current
			{
				get { return (Current); }
			}
		}
		internal PayerCollection MyPayers = new PayerCollection();
		private void SetCollectionParents()
		{
			MyPayers.Parent = this;
		}

		internal static int PayerMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int PayerMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		internal int PayerCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Payer");
			}
		}
		internal InsuranceType Payer
		{
			get
			{
				return GetPayerAt(0);
			}
		}
		internal static int GetPayerMinCount()
		{
			return 1;
		}
		internal static int GetPayerMaxCount()
		{
			return int.MaxValue;
		}
		internal int GetPayerCount()
		{
			// Get count of all child elements
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Payer");
		}
		internal bool HasPayer()
		{
			// Test for zero occurences
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Payer");
		}
		/// <summary>
		/// Creates a Payer element in the same owner document but leaves it unattached; the caller
		/// fills it and then passes it to AddPayer, InsertPayerAt or ReplacePayerAt.
		/// </summary>
		internal InsuranceType NewPayer()
		{
			return new InsuranceType((XmlNode)domNode.OwnerDocument.CreateElement("Payer", "urn:astm-org:CCR"));
		}
		internal InsuranceType GetPayerAt(int index)
		{
			return new InsuranceType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Payer", index));
		}
		internal XmlNode GetStartingPayerCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Payer");
		}
		internal XmlNode GetAdvancedPayerCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Payer", curNode);
		}
		/// <summary>
		/// A null cursor, which marks the end of a cursor walk, raises XmlException; otherwise the
		/// node itself is wrapped without an index lookup.
		/// </summary>
		internal InsuranceType GetPayerValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new InsuranceType(curNode);
		}
		internal InsuranceType GetPayer()
		{
			return GetPayerAt(0);
		}
		internal void RemovePayerAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Payer", index);
		}
		/// <summary>
		/// Removes from index 0 until HasPayer reports none left, so every Payer goes, even though
		/// the declared minimum is one.
		/// </summary>
		internal void RemovePayer()
		{
			while (HasPayer()) RemovePayerAt(0);
		}
		internal void AddPayer(InsuranceType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Payer", newValue);
		}
		internal void InsertPayerAt(InsuranceType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Payer", index, newValue);
		}
		internal void ReplacePayerAt(InsuranceType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Payer", index, newValue);
		}
		#endregion
	}
}

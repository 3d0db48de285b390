/*
 * Extends PQ with one more unprefixed attribute, "operator", whose text is wrapped in SetOperator
 * values instead of SchemaString. Its accessors follow PQ's pattern: counts and presence, indexed
 * get, remove, add, insert and replace, a cursor walk, and an enumerable collection that reads the
 * live node on each step. The inherited "value" and "unit" accessors remain available unchanged.
 * Every constructor links the operator collection back to this node after PQ's constructor has
 * linked its own.
 */
using System;
using System.Xml;

using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	internal class SXCM_PQ : PQ
	{
		#region Constructors
		/// <summary>
		/// PQ's constructor has already run its own SetCollectionParents, so this call sets only
		/// the operator collection's parent.
		/// </summary>
		internal SXCM_PQ(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}

		internal SXCM_PQ(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}

		internal SXCM_PQ(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
			: base(node)
		{
			SetCollectionParents();
		}

		internal SXCM_PQ(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		#endregion // Constructors

		#region Collections
		internal operator2Collection Myoperator2s = new operator2Collection();
		#endregion //Collections

		#region Methods
		/// <summary>
		/// Adjusts every "operator" attribute first and then calls PQ.AdjustPrefix, which goes on
		/// to "value", then "unit", then whatever QTY handles.
		/// </summary>
		internal override void AdjustPrefix() 
		{
			XmlNode DOMNode = null;
			DOMNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator");
			while (DOMNode != null)
			{
				Node.InternalAdjustPrefix(DOMNode, false);
				DOMNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator", DOMNode);
			}

			base.AdjustPrefix();
		}

		/// <summary>
		/// The bounds 0 and 1 are declared constants, and Addoperator2 and Insertoperator2At do not
		/// consult them.
		/// </summary>
		internal static int Getoperator2MinCount() { return 0; }
		internal static int operator2MinCount { get { return 0; } }
		internal static int Getoperator2MaxCount() { return 1; }
		internal static int operator2MaxCount { get { return 1; } }
		internal int Getoperator2Count() 
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator");
		}
		internal int operator2Count
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator");
			}
		}
		internal bool Hasoperator2() 
		{	
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator");
		}

		internal SetOperator Newoperator2() 
		{
			return new SetOperator();
		}

		/// <summary>
		/// Wraps the text of the "operator" attribute at the given index in a new SetOperator.
		/// Getoperator2 and the operator2 property both read index 0.
		/// </summary>
		internal SetOperator Getoperator2At(int index) 
		{
			return new SetOperator(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator", index)));
		}

		internal XmlNode GetStartingoperator2Cursor() 
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator");
		}

		internal XmlNode GetAdvancedoperator2Cursor(XmlNode curNode) 
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator", curNode);
		}
			
		/// <summary>
		/// A null cursor, reached after the last "operator" attribute, raises XmlException "Out of
		/// range".
		/// </summary>
		internal SetOperator Getoperator2ValueAtCursor(XmlNode curNode) 
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SetOperator(curNode.Value);
		}
		
		internal SetOperator Getoperator2() 
		{
			return Getoperator2At(0);
		}

		internal SetOperator operator2
		{
			get
			{
				return Getoperator2At(0);
			}
		}

		internal void Removeoperator2At(int index) 
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator", index);
		}

		internal void Removeoperator2() 
		{
			Removeoperator2At(0);
		}

		/// <summary>
		/// An operator whose IsNull is true is skipped without error. Replaceoperator2At has no
		/// such check and writes newValue.ToString() as given.
		/// </summary>
		internal void Addoperator2(SetOperator newValue) 
		{
			if (!newValue.IsNull())
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator", newValue.ToString());
		}

		internal void Insertoperator2At(SetOperator newValue, int index) 
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator", index, newValue.ToString());
		}
		internal void Replaceoperator2At(SetOperator newValue, int index) 
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator", index, newValue.ToString());
		}
		#endregion // Methods


		#region Set Collection Parents

		/// <summary>
		/// This method is private to this class, so it does not replace PQ's method of the same
		/// name. Both run, PQ's first, because each constructor calls its own.
		/// </summary>
		private void SetCollectionParents()
		{
			Myoperator2s.Parent = this;
		}

		#endregion //Set Collection Parents

		#region Collection Types

		internal class operator2Collection : System.Collections.IEnumerable
		{
			private SXCM_PQ parent;

			internal SXCM_PQ Parent
			{
				set
				{
					parent = value;
				}
			}

			internal operator2Enumerator GetEnumerator()
			{
				return new operator2Enumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Works by index like PQ's enumerators and starts at -1. Each MoveNext compares the new
		/// index with a fresh operator2Count: with no "operator" attribute, the first MoveNext
		/// tests 0 &lt; 0 and returns false.
		/// </summary>
		internal class operator2Enumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private SXCM_PQ parent;

			internal operator2Enumerator(SXCM_PQ par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.operator2Count;
			}

			internal SetOperator Current
			{
				get
				{
					return parent.Getoperator2At(nIndex);
				}
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		#endregion // Collection Types
	}
}

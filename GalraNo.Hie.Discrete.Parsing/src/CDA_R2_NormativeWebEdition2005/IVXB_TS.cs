/*
 * Wraps an XML element through the TS2 base and exposes its optional unqualified "inclusive"
 * attribute as a SchemaBoolean. Each accessor names the attribute by empty namespace and local
 * name and hands off to the base class DOM helpers, so values are read from the document on every
 * call rather than cached. The constructors link the Myinclusives collection to this instance,
 * which lets foreach walk the attribute by index through inclusiveEnumerator.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    internal class IVXB_TS : TS2
    {
		/// <summary>
		/// Enumerable view over the inclusive attribute; it holds no values of its own and only
		/// works once a constructor has set its Parent.
		/// </summary>
		internal IVXB_TS.inclusiveCollection Myinclusives = new IVXB_TS.inclusiveCollection();

		internal IVXB_TS(XmlDocument doc) : base(doc) 
		{
			SetCollectionParents();
		}

		internal IVXB_TS(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}

		internal IVXB_TS(Node node) : base(node)
		{
			SetCollectionParents();
		}

		internal IVXB_TS(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}


		internal override void AdjustPrefix()
		{
			// Walks every matching attribute node with the first/next helpers so each one gets its
			// prefix adjusted before the base class handles the rest of the element.
			for (XmlNode aNode = this.GetDomFirstChild(NodeType.Attribute, "", "inclusive"); aNode != null; aNode = this.GetDomNextChild(NodeType.Attribute, "", "inclusive", aNode))
			{
				InternalAdjustPrefix(aNode, false);
			}


			base.AdjustPrefix();
		}

		/// <summary>
		/// Schema occurrence limits: the attribute is optional and appears at most once. These are
		/// only reported; the add and insert methods do not consult them.
		/// </summary>
		internal static int GetinclusiveMinCount() { return 0;}
		internal static int inclusiveMinCount { get { return 0; } }
		internal static int GetinclusiveMaxCount() { return 1;}
		internal static int inclusiveMaxCount { get { return 1; } }
		internal int GetinclusiveCount() 
		{
			return DomChildCount(NodeType.Attribute, "", "inclusive");
		}
		internal int inclusiveCount { get { return DomChildCount(NodeType.Attribute, "", "inclusive"); } }
		internal bool Hasinclusive() 
		{
			return this.HasDomChild(NodeType.Attribute, "", "inclusive");
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean Newinclusive() 
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean();
		}

		/// <summary>
		/// Reads the attribute text at the given position and parses it into a new SchemaBoolean.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean GetinclusiveAt(int index) 
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "inclusive", index)));
		}
		internal XmlNode GetStartinginclusiveCursor() 
		{
			return GetDomFirstChild(NodeType.Attribute, "", "inclusive");
		}
		/// <summary>
		/// Cursor iteration: start from GetStartinginclusiveCursor and pass each returned node back
		/// in; a null result marks the end.
		/// </summary>
		internal XmlNode GetAdvancedinclusiveCursor(XmlNode curNode) 
		{
			return GetDomNextChild(NodeType.Attribute, "", "inclusive", curNode);
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean GetinclusiveValueAtCursor(XmlNode curNode) 
		{
			// A null cursor means iteration ran past the last node, so it is reported as an
			// XmlException instead of reading Value.
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean(curNode.Value);
		}

		/// <summary>
		/// Single-value shortcut over position 0, matching the maximum count of one.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean Getinclusive() {
			return this.GetinclusiveAt(0);
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean inclusive {
			get {
				return this.GetinclusiveAt(0);
			}
		}

		internal void RemoveinclusiveAt(int index) 
		{
			RemoveDomChildAt(NodeType.Attribute, "", "inclusive", index);
		}

		internal void Removeinclusive() {
			this.RemoveinclusiveAt(0);
		}

		internal void Addinclusive(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue) 
		{
			// A null SchemaBoolean adds nothing, so Hasinclusive stays false rather than gaining
			// an empty attribute.
			if (newValue.IsNull() == false)
				AppendDomChild(NodeType.Attribute, "", "inclusive", newValue.ToString());
		}
		internal void InsertinclusiveAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue, int index) 
		{
			if (newValue.IsNull() == false)
				InsertDomChildAt(NodeType.Attribute, "", "inclusive", index, newValue.ToString());
		}
		internal void ReplaceinclusiveAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue, int index) {
			ReplaceDomChildAt(NodeType.Attribute, "", "inclusive", index, newValue.ToString());
		}

		/// <summary>
		/// Called from every constructor so enumeration of Myinclusives has a parent to query.
		/// </summary>
		private void SetCollectionParents() {
			this.Myinclusives.Parent = this;
		}

		internal class inclusiveCollection : System.Collections.IEnumerable
		{   
			private IVXB_TS parent;
			internal IVXB_TS Parent { set { parent = value;}}

			internal IVXB_TS.inclusiveEnumerator GetEnumerator() 
			{
				return new IVXB_TS.inclusiveEnumerator(parent);
			}
		
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}

		}

		internal class inclusiveEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			private IVXB_TS parent;
			internal inclusiveEnumerator(IVXB_TS par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() 
			{
				nIndex = -1;
			}
			/// <summary>
			/// The index starts at -1, so the first call moves to 0; the count is re-read on each
			/// step, so removing the attribute mid-loop ends enumeration early.
			/// </summary>
			public bool MoveNext() 
			{
				nIndex++;
				return(nIndex < parent.inclusiveCount);
			}
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean Current 
			{
				get {
					return(parent.GetinclusiveAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}

		} 

    }
}

/*
 * Wraps an XML element as a PQ node derived from QTY, and exposes its two unprefixed attributes,
 * "value" and "unit", as string-typed values. Every accessor works directly on the wrapped node's
 * attributes through inherited DOM helpers. Nothing is cached, so each call sees the current
 * document. Each attribute gets the same set of members: declared min and max counts, a count and
 * presence test, and indexed get, remove, add, insert and replace. It also gets a cursor walk and
 * an enumerable collection whose enumerator asks the node for the count and the item on every
 * step. Every constructor links those collections back to this node before they can be used.
 */
using System;
using System.Xml;

using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	internal class PQ : QTY
	{
		#region Constructors
		/// <summary>
		/// Each constructor runs the matching base constructor and then SetCollectionParents. The
		/// collection fields already exist from their initializers at that point, so only the
		/// back-links remain to be set.
		/// </summary>
		internal PQ(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}

		internal PQ(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}

		internal PQ(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
			: base(node)
		{
			SetCollectionParents();
		}

		internal PQ(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		#endregion // Constructors

		#region Collections
		/// <summary>
		/// These are enumerable views over the "value" and "unit" attributes. They hold no data of
		/// their own and read through the parent that SetCollectionParents assigns.
		/// </summary>
		internal value2Collection Myvalue2s = new value2Collection();
		internal unitCollection Myunits = new unitCollection();
		#endregion //Collections

		#region Methods
		/// <summary>
		/// Walks every attribute named "value" and then every one named "unit", passing each to
		/// Node.InternalAdjustPrefix with false. Only after that does QTY adjust the rest, and
		/// SXCM_PQ calls this after handling its own attribute.
		/// </summary>
		internal override void AdjustPrefix() 
		{
			XmlNode DOMNode = null;
			DOMNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value");
			// Each next node is fetched relative to the current one, and the loop ends when
			// GetDomNextChild returns null.
			while (DOMNode != null)
			{
				Node.InternalAdjustPrefix(DOMNode, false);
				DOMNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value", DOMNode);
			}

			DOMNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "unit");
			while (DOMNode != null)
			{
				Node.InternalAdjustPrefix(DOMNode, false);
				DOMNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "unit", DOMNode);
			}

			base.AdjustPrefix();
		}

		/// <summary>
		/// The declared bounds mean the attribute may be absent (0) or present once (1). These are
		/// constants only, and Addvalue2 and Insertvalue2At do not check them.
		/// </summary>
		internal static int Getvalue2MinCount() { return 0; }
		internal static int value2MinCount { get { return 0; } }
		internal static int Getvalue2MaxCount() { return 1; }
		internal static int value2MaxCount { get { return 1; } }
		/// <summary>
		/// Counts the "value" attributes on every call instead of caching, so the figure follows
		/// later adds and removes. value2Count does the same, and it is what the enumerator reads.
		/// </summary>
		internal int Getvalue2Count() 
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value");
		}
		internal int value2Count
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value");
			}
		}
		internal bool Hasvalue2() 
		{	
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value");
		}

		internal SchemaString Newvalue2() 
		{
			return new SchemaString();
		}

		/// <summary>
		/// Finds the "value" attribute at the given index and wraps its text, read through
		/// Node.GetDomNodeValue, in a new SchemaString.
		/// </summary>
		internal SchemaString Getvalue2At(int index) 
		{
			return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value", index)));
		}

		/// <summary>
		/// To walk with a cursor, start with GetStartingvalue2Cursor, step with
		/// GetAdvancedvalue2Cursor and read with Getvalue2ValueAtCursor. A null cursor means the
		/// walk is over.
		/// </summary>
		internal XmlNode GetStartingvalue2Cursor() 
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value");
		}

		internal XmlNode GetAdvancedvalue2Cursor(XmlNode curNode) 
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value", curNode);
		}
			
		/// <summary>
		/// Reads the text directly from the XmlNode. A null cursor, as returned after the last
		/// attribute, raises XmlException "Out of range" instead of a null reference error.
		/// </summary>
		internal SchemaString Getvalue2ValueAtCursor(XmlNode curNode) 
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}
		
		/// <summary>
		/// Getvalue2 and the value2 property both read index 0, the only position the max count of
		/// 1 allows.
		/// </summary>
		internal SchemaString Getvalue2() 
		{
			return Getvalue2At(0);
		}

		internal SchemaString value2
		{
			get
			{
				return Getvalue2At(0);
			}
		}

		internal void Removevalue2At(int index) 
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value", index);
		}

		internal void Removevalue2() 
		{
			Removevalue2At(0);
		}

		/// <summary>
		/// A SchemaString whose IsNull is true is skipped without error, so adding an empty value
		/// leaves the node unchanged; Insertvalue2At follows the same rule.
		/// </summary>
		internal void Addvalue2(SchemaString newValue) 
		{
			if (!newValue.IsNull())
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value", newValue.ToString());
		}

		internal void Insertvalue2At(SchemaString newValue, int index) 
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value", index, newValue.ToString());
		}
		/// <summary>
		/// Unlike add and insert, this has no IsNull check, and the replacement text is always
		/// newValue.ToString().
		/// </summary>
		internal void Replacevalue2At(SchemaString newValue, int index) 
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value", index, newValue.ToString());
		}

		/// <summary>
		/// The unit accessors mirror the value accessors one for one and differ only in the
		/// attribute name "unit".
		/// </summary>
		internal static int GetunitMinCount() { return 0; }
		internal static int unitMinCount { get { return 0; } }
		internal static int GetunitMaxCount() { return 1; }
		internal static int unitMaxCount { get { return 1; } }
		internal int GetunitCount() 
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "unit");
		}
		internal int unitCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "unit");
			}
		}
		internal bool Hasunit() 
		{	
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "unit");
		}

		internal SchemaString Newunit() 
		{
			return new SchemaString();
		}

		internal SchemaString GetunitAt(int index) 
		{
			return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "unit", index)));
		}

		internal XmlNode GetStartingunitCursor() 
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "unit");
		}

		internal XmlNode GetAdvancedunitCursor(XmlNode curNode) 
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "unit", curNode);
		}
			
		internal SchemaString GetunitValueAtCursor(XmlNode curNode) 
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}
		
		internal SchemaString Getunit() 
		{
			return GetunitAt(0);
		}

		internal SchemaString unit
		{
			get
			{
				return GetunitAt(0);
			}
		}

		internal void RemoveunitAt(int index) 
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "unit", index);
		}

		internal void Removeunit() 
		{
			RemoveunitAt(0);
		}

		/// <summary>
		/// As with Addvalue2, a null SchemaString is dropped, while ReplaceunitAt writes whatever
		/// ToString gives.
		/// </summary>
		internal void Addunit(SchemaString newValue) 
		{
			if (!newValue.IsNull())
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "unit", newValue.ToString());
		}

		internal void InsertunitAt(SchemaString newValue, int index) 
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "unit", index, newValue.ToString());
		}
		internal void ReplaceunitAt(SchemaString newValue, int index) 
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "unit", index, newValue.ToString());
		}
		#endregion // Methods


		#region Set Collection Parents

		/// <summary>
		/// Gives each collection its owning node. Without this, an enumerator would hold a null
		/// parent and MoveNext would throw NullReferenceException. The method is private, so
		/// SXCM_PQ's method of the same name does not replace it.
		/// </summary>
		private void SetCollectionParents()
		{
			Myvalue2s.Parent = this;
			Myunits.Parent = this;
		}

		#endregion //Set Collection Parents

		#region Collection Types

		/// <summary>
		/// Each GetEnumerator call returns a fresh value2Enumerator bound to the parent, so
		/// separate foreach loops keep separate positions.
		/// </summary>
		internal class value2Collection : System.Collections.IEnumerable
		{
			private PQ parent;

			internal PQ Parent
			{
				set
				{
					parent = value;
				}
			}

			internal value2Enumerator GetEnumerator()
			{
				return new value2Enumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// This enumerator works by position and starts at -1, so MoveNext must be called before
		/// Current. Each step re-reads value2Count: with one "value" attribute, the first MoveNext
		/// moves to 0 and returns true (0 &lt; 1), and the second moves to 1 and returns false.
		/// </summary>
		internal class value2Enumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private PQ parent;

			internal value2Enumerator(PQ par)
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
				return nIndex < parent.value2Count;
			}

			internal SchemaString Current
			{
				get
				{
					// Reads the item from the parent on every access rather than storing it.
					return parent.Getvalue2At(nIndex);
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

		/// <summary>
		/// Uses the same pattern as value2Collection and value2Enumerator, but reads "unit" through
		/// unitCount and GetunitAt.
		/// </summary>
		internal class unitCollection : System.Collections.IEnumerable
		{
			private PQ parent;

			internal PQ Parent
			{
				set
				{
					parent = value;
				}
			}

			internal unitEnumerator GetEnumerator()
			{
				return new unitEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class unitEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private PQ parent;

			internal unitEnumerator(PQ par)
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
				return nIndex < parent.unitCount;
			}

			internal SchemaString Current
			{
				get
				{
					return parent.GetunitAt(nIndex);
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

/*
 * Wraps one DOM element and gives typed access to its Value, CodingSystem and Version children in
 * the urn:astm-org:CCR namespace, each read and written as a SchemaString. All three child kinds
 * get the same set of members: fixed minimum and maximum counts, a live count taken from the DOM,
 * index and cursor readers, and add, insert, replace and remove methods that edit the DOM through
 * the Node base helpers. Each constructor links the three collection fields back to the new
 * instance so their enumerators can query it. AdjustPrefix walks every child of the three kinds.
 */
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	internal class CodeType : Node
	{
		internal CodeType(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}
		internal CodeType(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		internal CodeType(Node node) : base(node)
		{
			SetCollectionParents();
		}
		internal CodeType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Visits every Value child, then every CodingSystem child, then every Version child, and
		/// passes each to InternalAdjustPrefix with true. These children hold only text, so no
		/// wrapper's own AdjustPrefix is called on them, unlike the Comment children in
		/// CommentsType.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Value"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Value", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "CodingSystem"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "CodingSystem", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Version"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Version", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
		}
		/// <summary>
		/// Field initializers create the collections with no parent, so every constructor must call
		/// this. A collection left without a parent would give its enumerator a null parent, and
		/// MoveNext would then fail when it reads the count.
		/// </summary>
		private void SetCollectionParents()
		{
			MyValue2s.Parent = this;
			MyCodingSystems.Parent = this;
			MyVersions.Parent = this;
		}
		/// <summary>
		/// These are fixed schema bounds: exactly one Value child is expected. They are only
		/// reported, and nothing in this class compares them with Value2Count.
		/// </summary>
		internal static int Value2MinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int Value2MaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// The count is taken from the DOM on every call, so it reflects edits made through any of
		/// the methods below.
		/// </summary>
		internal int Value2Count
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Value");
			}
		}
		/// <summary>
		/// Gives the same result as GetValue2 and GetValue2At(0): the first Value child, read
		/// through GetValue2At.
		/// </summary>
		internal SchemaString Value2
		{
			get
			{
				return GetValue2At(0);
			}
		}
		internal static int GetValue2MinCount()
		{
			return 1;
		}
		internal static int GetValue2MaxCount()
		{
			return 1;
		}
		internal int GetValue2Count()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Value");
		}
		internal bool HasValue2()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Value");
		}
		/// <summary>
		/// Returns a fresh SchemaString that is not attached to the document. It reaches the DOM
		/// only through AddValue2, InsertValue2At or ReplaceValue2At.
		/// </summary>
		internal SchemaString NewValue2()
		{
			return new SchemaString();
		}
		internal SchemaString GetValue2At(int index)
		{
			// Finds the Value child at the given index with GetDomChildAt, reads it with
			// GetDomNodeValue and wraps the result. The cursor reader below reads InnerText
			// instead.
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Value", index)));
		}
		/// <summary>
		/// To walk by cursor, start here, advance with GetAdvancedValue2Cursor and stop when the
		/// cursor is null. This is the same loop AdjustPrefix uses, and it avoids a fresh index
		/// lookup for each child.
		/// </summary>
		internal XmlNode GetStartingValue2Cursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Value");
		}
		internal XmlNode GetAdvancedValue2Cursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Value", curNode);
		}
		/// <summary>
		/// A null cursor, which is what the walk returns once it passes the last Value child,
		/// raises XmlException rather than yielding an empty value.
		/// </summary>
		internal SchemaString GetValue2ValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new SchemaString(curNode.InnerText);
		}
		internal SchemaString GetValue2()
		{
			return GetValue2At(0);
		}
		internal void RemoveValue2At(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Value", index);
		}
		/// <summary>
		/// Removes only the first Value child. Since at most one is expected, that clears the field
		/// in the normal case.
		/// </summary>
		internal void RemoveValue2()
		{
			RemoveValue2At(0);
		}
		/// <summary>
		/// A SchemaString that reports IsNull is dropped silently, so adding it leaves the DOM and
		/// Value2Count unchanged. InsertValue2At does the same, but ReplaceValue2At has no such
		/// check and writes newValue.ToString() whatever it holds.
		/// </summary>
		internal void AddValue2(SchemaString newValue)
		{
			if (!newValue.IsNull())
			{
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "Value", newValue.ToString());
			}
		}
		internal void InsertValue2At(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Value", index, newValue.ToString());
			}
		}
		internal void ReplaceValue2At(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Value", index, newValue.ToString());
		}
		/// <summary>
		/// MyValue2s returns this type so a foreach can run over the Value children. It stores
		/// nothing except the parent link set by SetCollectionParents.
		/// </summary>
		internal class Value2Collection : IEnumerable
		{
			private CodeType parent;
			internal CodeType Parent
			{
				set
				{
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal Value2Enumerator GetEnumerator()
			{
				return new Value2Enumerator(parent);
			}
		}
		/// <summary>
		/// The enumerator works by index and keeps no copy of the values. Each read of Current
		/// re-reads the parent's Value child at nIndex, so DOM edits made during enumeration change
		/// what later steps see.
		/// </summary>
		internal class Value2Enumerator : IEnumerator
		{
			private readonly CodeType parent;
			private int nIndex;
			internal Value2Enumerator(CodeType par)
			{
				parent = par;
				// Starts before the first element, as IEnumerator requires, so Current must not be
				// read until MoveNext has returned true.
				nIndex = -1;
			}
			internal SchemaString Current
			{
				get
				{
					return parent.GetValue2At(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Advances first, then compares with the live count. With one Value child, the first
			/// call sets nIndex to 0 and returns true (0 &lt; 1), and the second sets it to 1 and
			/// returns false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.Value2Count;
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
		internal Value2Collection MyValue2s = new Value2Collection();
		/// <summary>
		/// CodingSystem is optional, with zero or one child expected. As with Value, these bounds
		/// are only reported.
		/// </summary>
		internal static int CodingSystemMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int CodingSystemMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int CodingSystemCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CodingSystem");
			}
		}
		internal SchemaString CodingSystem
		{
			get
			{
				return GetCodingSystemAt(0);
			}
		}
		internal static int GetCodingSystemMinCount()
		{
			return 0;
		}
		internal static int GetCodingSystemMaxCount()
		{
			return 1;
		}
		internal int GetCodingSystemCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CodingSystem");
		}
		internal bool HasCodingSystem()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "CodingSystem");
		}
		internal SchemaString NewCodingSystem()
		{
			return new SchemaString();
		}
		internal SchemaString GetCodingSystemAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CodingSystem", index)));
		}
		internal XmlNode GetStartingCodingSystemCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "CodingSystem");
		}
		internal XmlNode GetAdvancedCodingSystemCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "CodingSystem", curNode);
		}
		internal SchemaString GetCodingSystemValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new SchemaString(curNode.InnerText);
		}
		internal SchemaString GetCodingSystem()
		{
			return GetCodingSystemAt(0);
		}
		internal void RemoveCodingSystemAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CodingSystem", index);
		}
		internal void RemoveCodingSystem()
		{
			RemoveCodingSystemAt(0);
		}
		internal void AddCodingSystem(SchemaString newValue)
		{
			if (!newValue.IsNull())
			{
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "CodingSystem", newValue.ToString());
			}
		}
		internal void InsertCodingSystemAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CodingSystem", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Unlike AddCodingSystem and InsertCodingSystemAt, this writes even when newValue reports
		/// IsNull.
		/// </summary>
		internal void ReplaceCodingSystemAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CodingSystem", index, newValue.ToString());
		}
		internal class CodingSystemCollection : IEnumerable
		{
			private CodeType parent;
			internal CodeType Parent
			{
				set
				{
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal CodingSystemEnumerator GetEnumerator()
			{
				return new CodingSystemEnumerator(parent);
			}
		}
		internal class CodingSystemEnumerator : IEnumerator
		{
			private readonly CodeType parent;
			private int nIndex;
			internal CodingSystemEnumerator(CodeType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal SchemaString Current
			{
				get
				{
					return parent.GetCodingSystemAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.CodingSystemCount;
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
		/// <summary>
		/// Enumerable view over the CodingSystem children, linked to this instance by
		/// SetCollectionParents.
		/// </summary>
		internal CodingSystemCollection MyCodingSystems = new CodingSystemCollection();
		/// <summary>
		/// Version is likewise optional, with zero or one child expected.
		/// </summary>
		internal static int VersionMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int VersionMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int VersionCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Version");
			}
		}
		internal SchemaString Version
		{
			get
			{
				return GetVersionAt(0);
			}
		}
		internal static int GetVersionMinCount()
		{
			return 0;
		}
		internal static int GetVersionMaxCount()
		{
			return 1;
		}
		internal int GetVersionCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Version");
		}
		internal bool HasVersion()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Version");
		}
		internal SchemaString NewVersion()
		{
			return new SchemaString();
		}
		internal SchemaString GetVersionAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Version", index)));
		}
		internal XmlNode GetStartingVersionCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Version");
		}
		internal XmlNode GetAdvancedVersionCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Version", curNode);
		}
		internal SchemaString GetVersionValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new SchemaString(curNode.InnerText);
		}
		internal SchemaString GetVersion()
		{
			return GetVersionAt(0);
		}
		internal void RemoveVersionAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Version", index);
		}
		/// <summary>
		/// Removes only the first Version child, and any later ones stay in place.
		/// </summary>
		internal void RemoveVersion()
		{
			RemoveVersionAt(0);
		}
		internal void AddVersion(SchemaString newValue)
		{
			if (!newValue.IsNull())
			{
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "Version", newValue.ToString());
			}
		}
		internal void InsertVersionAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Version", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Unlike AddVersion and InsertVersionAt, this writes even when newValue reports IsNull.
		/// </summary>
		internal void ReplaceVersionAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Version", index, newValue.ToString());
		}
		internal class VersionCollection : IEnumerable
		{
			private CodeType parent;
			internal CodeType Parent
			{
				set
				{
					parent = value;
				}
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal VersionEnumerator GetEnumerator()
			{
				return new VersionEnumerator(parent);
			}
		}
		internal class VersionEnumerator : IEnumerator
		{
			private readonly CodeType parent;
			private int nIndex;
			internal VersionEnumerator(CodeType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal SchemaString Current
			{
				get
				{
					return parent.GetVersionAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.VersionCount;
			}
			object IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
		internal VersionCollection MyVersions = new VersionCollection();
	}
}

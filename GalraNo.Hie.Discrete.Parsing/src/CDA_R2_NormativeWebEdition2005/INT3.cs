/*
 * Wraps an XML element derived from QTY that carries one optional attribute, exposed in C# as
 * value2 but stored under the XML attribute name value. Reads build a SchemaLong from the
 * attribute text each time, and writes go straight to the DOM. A value2Collection, linked back to
 * this object by SetCollectionParents, supports enumeration, and the member layout follows the
 * per-attribute pattern of II.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;


namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {

	internal class INT3 : QTY {
		internal value2Collection Myvalue2s = new value2Collection();
		/// <summary>
		/// Each constructor must finish with SetCollectionParents, or enumerating Myvalue2s
		/// dereferences a null parent.
		/// </summary>
		internal INT3(XmlDocument doc) : base(doc) { SetCollectionParents(); }
		internal INT3(XmlNode node) : base(node) { SetCollectionParents(); }
		internal INT3(Node node) : base(node) { SetCollectionParents(); }
		internal INT3(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents(); }
		/// <summary>
		/// Only the value attribute is visited here; the remaining attributes are left to QTY and
		/// its bases through base.AdjustPrefix.
		/// </summary>
		internal override void AdjustPrefix() {
			for (XmlNode curAttr = GetDomFirstChild(Node.NodeType.Attribute, "", "value"); curAttr != null; curAttr = GetDomNextChild(Node.NodeType.Attribute, "", "value", curAttr)) {
				Node.InternalAdjustPrefix(curAttr, false);
			}
			base.AdjustPrefix();
		}
		internal class value2Collection : System.Collections.IEnumerable {
			private INT3 parent;
			internal INT3 Parent {
				set { parent = value; }
			}
			internal value2Enumerator GetEnumerator() {
				return new value2Enumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}
		internal class value2Enumerator : System.Collections.IEnumerator {
			int nIndex;
			INT3 parent;
			internal value2Enumerator(INT3 par) {
				parent = par;
				nIndex = -1;
			}
			public void Reset() {
				nIndex = -1;
			}
			/// <summary>
			/// Re-reads value2Count on each step, so removing the attribute mid-walk ends the
			/// enumeration early.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return nIndex < parent.value2Count;
			}
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong Current {
				get { return parent.Getvalue2At(nIndex); }
			}
			object System.Collections.IEnumerator.Current {
				get { return Current; }
			}
		}
		/// <summary>
		/// Bounds 0 and 1: the value attribute is optional and single, and Addvalue2 does not check
		/// against them.
		/// </summary>
		internal static int Getvalue2MinCount() {
			return 0;
		}
		internal static int value2MinCount {
			get { return 0; }
		}
		internal static int Getvalue2MaxCount() {
			return 1;
		}
		internal static int value2MaxCount {
			get { return 1; }
		}
		/// <summary>
		/// Any rename must keep the string "value" used by every DOM call in this file in step,
		/// since the C# name value2 never appears in the XML.
		/// </summary>
		internal int Getvalue2Count() {
			return DomChildCount(Node.NodeType.Attribute, "", "value");
		}
		internal int value2Count {
			get { return DomChildCount(Node.NodeType.Attribute, "", "value"); }
		}
		internal Boolean Hasvalue2() {
			return HasDomChild(Node.NodeType.Attribute, "", "value");
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong Newvalue2() {
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong();
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong Getvalue2At(int index) {
			// The raw attribute text goes to the SchemaLong constructor on every call, so parsing
			// happens per read.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong(Node.GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute, "", "value", index)));
		}
		internal XmlNode GetStartingvalue2Cursor() {
			return GetDomFirstChild(Node.NodeType.Attribute, "", "value");
		}
		internal XmlNode GetAdvancedvalue2Cursor(XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Attribute, "", "value", curNode);
		}
		/// <summary>
		/// A null cursor ends a walk started by GetStartingvalue2Cursor and is rejected with
		/// XmlException.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong Getvalue2ValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong(curNode.Value);
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong Getvalue2() {
			return Getvalue2At(0);
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong value2 {
			get { return Getvalue2At(0); }
		}
		internal void Removevalue2At(int index) {
			RemoveDomChildAt(Node.NodeType.Attribute, "", "value", index);
		}
		internal void Removevalue2() {
			Removevalue2At(0);
		}
		/// <summary>
		/// When IsNull is true the append is skipped.
		/// </summary>
		internal void Addvalue2(GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong newValue) {
			if (!newValue.IsNull()) {
				AppendDomChild(Node.NodeType.Attribute, "", "value", newValue.ToString());
			}
		}
		internal void Insertvalue2At(GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong newValue, int index) {
			if (!newValue.IsNull()) {
				InsertDomChildAt(Node.NodeType.Attribute, "", "value", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Writes the ToString text without the IsNull check made by Addvalue2 and Insertvalue2At.
		/// </summary>
		internal void Replacevalue2At(GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong newValue, int index) {
			ReplaceDomChildAt(Node.NodeType.Attribute, "", "value", index, newValue.ToString());
		}
		/// <summary>
		/// Only one collection exists here, so this is the only link to set.
		/// </summary>
		private void SetCollectionParents() {
			Myvalue2s.Parent = this;
		}
	}
}

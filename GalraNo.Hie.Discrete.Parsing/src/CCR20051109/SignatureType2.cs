/*
 * Wraps an XML element whose one handled child is SignatureID in the urn:astm-org:CCR namespace,
 * read and written as SchemaString text directly from the DOM on every call. The declared bounds
 * say exactly one SignatureID is expected, yet the count, getters and enumerator report what is
 * actually present, so zero or several may be seen. Constructors link SignatureIDCollection to
 * this instance so that foreach walks the live children by index, and the cursor methods give the
 * same walk by node.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System;
using System.Xml;
using System.Collections;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	/// <summary>
	/// Derives from Node directly; its AdjustPrefix visits only SignatureID children.
	/// </summary>
	internal class SignatureType2 : Node {
		/// <summary>
		/// Holds no items itself; it needs the parent link set by SetCollectionParents before it
		/// can be enumerated.
		/// </summary>
		internal SignatureIDCollection MySignatureIDs = new SignatureIDCollection();
		internal SignatureType2(XmlDocument doc) : base(doc) {
			SetCollectionParents();
		}
		internal SignatureType2(XmlNode node) : base(node) {
			SetCollectionParents();
		}
		internal SignatureType2(Node node) : base(node) {
			SetCollectionParents();
		}
		internal SignatureType2(Document doc, String namespaceURI, String prefix,
				String name) : base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}
		internal override void AdjustPrefix() {
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "SignatureID"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "SignatureID", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
		}

		private void SetCollectionParents() {
			MySignatureIDs.Parent = this;
		}

		/// <summary>
		/// A minimum and maximum of 1 mark SignatureID as required and single. Add, Insert and
		/// Remove below never consult these bounds, so a caller can leave the element with none or
		/// with more than one.
		/// </summary>
		internal static Int32 SignatureIDMinCount {
			get { return 1; }
		}
		internal static Int32 SignatureIDMaxCount {
			get { return 1; }
		}
		internal Int32 SignatureIDCount {
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "SignatureID"); }
		}
		internal SchemaString SignatureID {
			get { return GetSignatureIDAt(0); }
		}
		internal class SignatureIDCollection : IEnumerable {
			private SignatureType2 parent;
			internal SignatureType2 Parent {
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			internal SignatureIDEnumerator GetEnumerator() {
				return new SignatureIDEnumerator(parent);
			}
		}
		/// <summary>
		/// Starts at -1, and each MoveNext compares against the live SignatureIDCount. Example:
		/// with one child it yields index 0, then returns false at 1.
		/// </summary>
		internal class SignatureIDEnumerator : IEnumerator {
			readonly private SignatureType2 parent;
			private Int32 nIndex;
			internal SignatureIDEnumerator(SignatureType2 par) {
				parent = par;
				nIndex = -1;
			}
			internal SchemaString Current {
				get { return (parent.GetSignatureIDAt(nIndex)); }
			}
		    public void Reset() {
		    	nIndex = -1;
		    }
		    public Boolean MoveNext() {
		    	nIndex ++;
		    	return (nIndex < parent.SignatureIDCount);
		    }
		    Object IEnumerator.Current {
		    	get { return (Current); }
		    }
		}
		internal static Int32 GetSignatureIDMinCount() {
			return 1;
		}
		internal static Int32 GetSignatureIDMaxCount() {
			return 1;
		}
		internal Int32 GetSignatureIDCount() {
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "SignatureID");
		}
		internal Boolean HasSignatureID() {
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "SignatureID");
		}
		/// <summary>
		/// Detached empty value; nothing enters the document until it is passed to AddSignatureID
		/// or InsertSignatureIDAt.
		/// </summary>
		internal SchemaString NewSignatureID() {
			return new SchemaString();
		}
		internal SchemaString GetSignatureIDAt(Int32 index) {
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "SignatureID", index)));
		}
		internal XmlNode GetStartingSignatureIDCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "SignatureID");
		}
		internal XmlNode GetAdvancedSignatureIDCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "SignatureID", curNode);
		}
		/// <summary>
		/// A null cursor marks the end of a
		/// GetStartingSignatureIDCursor/GetAdvancedSignatureIDCursor walk, so reading it raises
		/// XmlException.
		/// </summary>
		internal SchemaString GetSignatureIDValueAtCursor(XmlNode curNode) {	
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new SchemaString(curNode.InnerText);
		}
		internal SchemaString GetSignatureID() {
			return GetSignatureIDAt(0);
		}
		internal void RemoveSignatureIDAt(Int32 index) {
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "SignatureID", index);
		}
		internal void RemoveSignatureID() {
			// Removes the first SignatureID, which can leave the element below its minimum count
			// of one.
			RemoveSignatureIDAt(0);
		}
		internal void AddSignatureID(SchemaString newValue) {
			// A null SchemaString is skipped without an error, so no empty SignatureID element is
			// written.
			if (!newValue.IsNull()) {			
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "SignatureID", newValue.ToString());
			}
		}

		internal void InsertSignatureIDAt(SchemaString newValue, Int32 index) {
			if (!newValue.IsNull()) {			
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "SignatureID", index, newValue.ToString());
			}
		}

		/// <summary>
		/// No IsNull check here, unlike Add and Insert; newValue.ToString() is written as it is.
		/// </summary>
		internal void ReplaceSignatureIDAt(SchemaString newValue, Int32 index) {
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "SignatureID", index, newValue.ToString());
		}
	}
}

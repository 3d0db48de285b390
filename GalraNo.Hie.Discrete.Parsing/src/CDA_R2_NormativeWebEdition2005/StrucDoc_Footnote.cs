/*
 * Gives typed read and write access to one XML node: three optional unqualified attributes (ID,
 * language, styleCode) and nine element kinds in the urn:hl7-org:v3 namespace. Every accessor
 * hands a node type, namespace and local name to helpers on the Node base, so the DOM is the only
 * state kept, and counts and items are re-read on each call. Each kind has a collection and
 * enumerator pair, and each pair reaches back to this instance through a parent pointer. Each
 * constructor sets that pointer in SetCollectionParents. AdjustPrefix visits the attributes, then
 * each element kind, and recurses through fresh wrappers.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Xml;
using System.Collections;


namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {
	/// <summary>
	/// Holds no data of its own beyond what the Node base wraps. The twelve collection fields below
	/// are views that read through this instance rather than copies of the DOM.
	/// </summary>
	internal class StrucDoc_Footnote : Node {
		/// <summary>
		/// View over the ID attribute with no storage of its own. Its parent stays null until
		/// SetCollectionParents runs, which each constructor here does.
		/// </summary>
		internal IDCollection MyIDs = new IDCollection();

		/// <summary>
		/// Each GetEnumerator call builds a fresh enumerator positioned before the first item, so
		/// separate loops over the same view don't share a position.
		/// </summary>
		internal class IDCollection : IEnumerable {
			private StrucDoc_Footnote parent;

			internal StrucDoc_Footnote Parent {
				set { parent = value; }
			}
			/// <summary>
			/// Returns the concrete enumerator type, so a direct caller gets SchemaString items
			/// from Current without a cast.
			/// </summary>
			internal IDEnumerator GetEnumerator() {
				return new IDEnumerator(parent);
			}
			/// <summary>
			/// Non-generic bridge that hands back the same enumerator object through the
			/// IEnumerator interface.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index-based walk. It stores only a position and asks the parent for the count and item
		/// on every step. Adding or removing ID attributes mid-loop therefore changes what later
		/// steps see instead of raising an error.
		/// </summary>
		internal class IDEnumerator : System.Collections.IEnumerator {
			int nIndex;
			StrucDoc_Footnote parent;
			internal IDEnumerator(StrucDoc_Footnote par) {
            	parent = par;
            	// Start at -1 so the first MoveNext lands on index 0. With no ID attribute, that
            	// first call compares 0 < 0 and returns false, so the loop body never runs.
            	nIndex = -1;
        	}
        	public void Reset() {
           		// Returns to the before-first position. The parent is not consulted again until
           		// the next MoveNext.
           		nIndex = -1;
			}
			public bool MoveNext() {
				// Increment before testing the bound. With one ID attribute the calls give 0 < 1
				// true, then 1 < 1 false, so exactly one item is visited.
				nIndex++;
				return(nIndex < parent.IDCount);
			}
			internal SchemaString Current {
				get {
					// Builds a new SchemaString from the DOM on every access, so it shows the
					// attribute's value at that moment, not a snapshot taken by MoveNext.
					return(parent.GetIDAt(nIndex));
				}
			}
			/// <summary>
			/// Interface form of Current; returns the same value the typed getter gives.
			/// </summary>
			object IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}

		/// <summary>
		/// View over the language attribute, tied to this instance by SetCollectionParents.
		/// </summary>
		internal languageCollection Mylanguages = new languageCollection();

		internal class languageCollection : IEnumerable {
			private StrucDoc_Footnote parent;

			internal StrucDoc_Footnote Parent {
				set { parent = value; }
			}
			internal languageEnumerator GetEnumerator() {
				return new languageEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Same walk as IDEnumerator, bounded by languageCount and reading items through
		/// GetlanguageAt.
		/// </summary>
		internal class languageEnumerator : System.Collections.IEnumerator {
			int nIndex;
			StrucDoc_Footnote parent;
			internal languageEnumerator(StrucDoc_Footnote par) {
            	parent = par;
            	nIndex = -1;
        	}
        	public void Reset() {
           		nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.languageCount);
			}
			internal SchemaString Current {
				get {
					return(parent.GetlanguageAt(nIndex));
				}
			}
			object IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}

		/// <summary>
		/// View over the styleCode attribute, tied to this instance by SetCollectionParents.
		/// </summary>
		internal styleCodeCollection MystyleCodes = new styleCodeCollection();

		internal class styleCodeCollection : IEnumerable {
			private StrucDoc_Footnote parent;

			internal StrucDoc_Footnote Parent {
				set { parent = value; }
			}
			internal styleCodeEnumerator GetEnumerator() {
				return new styleCodeEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Same walk as IDEnumerator, bounded by styleCodeCount and reading items through
		/// GetstyleCodeAt.
		/// </summary>
		internal class styleCodeEnumerator : System.Collections.IEnumerator {
			int nIndex;
			StrucDoc_Footnote parent;
			internal styleCodeEnumerator(StrucDoc_Footnote par) {
            	parent = par;
            	nIndex = -1;
        	}
        	public void Reset() {
           		nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.styleCodeCount);
			}
			internal SchemaString Current {
				get {
					return(parent.GetstyleCodeAt(nIndex));
				}
			}
			object IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}

		/// <summary>
		/// View over content child elements. Unlike the attribute views, it yields StrucDoc_Content
		/// wrappers rather than strings.
		/// </summary>
		internal contentCollection Mycontents = new contentCollection();

		internal class contentCollection : IEnumerable {
			private StrucDoc_Footnote parent;

			internal StrucDoc_Footnote Parent {
				set { parent = value; }
			}
			internal contentEnumerator GetEnumerator() {
				return new contentEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Same index walk as the attribute enumerators, bounded by contentCount. The walk only
		/// ends when MoveNext sees the live count exceeded.
		/// </summary>
		internal class contentEnumerator : System.Collections.IEnumerator {
			int nIndex;
			StrucDoc_Footnote parent;
			internal contentEnumerator(StrucDoc_Footnote par) {
            	parent = par;
            	nIndex = -1;
        	}
        	public void Reset() {
           		nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.contentCount);
			}
			/// <summary>
			/// Each access returns a new StrucDoc_Content made by GetcontentAt, so two reads of
			/// Current are distinct objects over the same DOM element.
			/// </summary>
			internal StrucDoc_Content Current {
				get {
					return(parent.GetcontentAt(nIndex));
				}
			}
			object IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}

		/// <summary>
		/// View over linkHtml child elements, yielding StrucDoc_LinkHtml wrappers.
		/// </summary>
		internal linkHtmlCollection MylinkHtmls = new linkHtmlCollection();

		internal class linkHtmlCollection : IEnumerable {
			private StrucDoc_Footnote parent;

			internal StrucDoc_Footnote Parent {
				set { parent = value; }
			}
			internal linkHtmlEnumerator GetEnumerator() {
				return new linkHtmlEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index walk bounded by linkHtmlCount. Items come from GetlinkHtmlAt as a new wrapper per
		/// access.
		/// </summary>
		internal class linkHtmlEnumerator : System.Collections.IEnumerator {
			int nIndex;
			StrucDoc_Footnote parent;
			internal linkHtmlEnumerator(StrucDoc_Footnote par) {
            	parent = par;
            	nIndex = -1;
        	}
        	public void Reset() {
           		nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.linkHtmlCount);
			}
			internal StrucDoc_LinkHtml Current {
				get {
					return(parent.GetlinkHtmlAt(nIndex));
				}
			}
			object IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}

		/// <summary>
		/// View over sub child elements, yielding StrucDoc_Sub wrappers.
		/// </summary>
		internal subCollection Mysubs = new subCollection();

		internal class subCollection : IEnumerable {
			private StrucDoc_Footnote parent;

			internal StrucDoc_Footnote Parent {
				set { parent = value; }
			}
			internal subEnumerator GetEnumerator() {
				return new subEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index walk bounded by subCount. Items come from GetsubAt as a new wrapper per access.
		/// </summary>
		internal class subEnumerator : System.Collections.IEnumerator {
			int nIndex;
			StrucDoc_Footnote parent;
			internal subEnumerator(StrucDoc_Footnote par) {
            	parent = par;
            	nIndex = -1;
        	}
        	public void Reset() {
           		nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.subCount);
			}
			internal StrucDoc_Sub Current {
				get {
					return(parent.GetsubAt(nIndex));
				}
			}
			object IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}

		/// <summary>
		/// View over sup child elements, yielding StrucDoc_Sup wrappers.
		/// </summary>
		internal supCollection Mysups = new supCollection();

		internal class supCollection : IEnumerable {
			private StrucDoc_Footnote parent;

			internal StrucDoc_Footnote Parent {
				set { parent = value; }
			}
			internal supEnumerator GetEnumerator() {
				return new supEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index walk bounded by supCount. Items come from GetsupAt as a new wrapper per access.
		/// </summary>
		internal class supEnumerator : System.Collections.IEnumerator {
			int nIndex;
			StrucDoc_Footnote parent;
			internal supEnumerator(StrucDoc_Footnote par) {
            	parent = par;
            	nIndex = -1;
        	}
        	public void Reset() {
           		nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.supCount);
			}
			internal StrucDoc_Sup Current {
				get {
					return(parent.GetsupAt(nIndex));
				}
			}
			object IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}

		/// <summary>
		/// View over br child elements, yielding StrucDoc_Br wrappers.
		/// </summary>
		internal brCollection Mybrs = new brCollection();

		internal class brCollection : IEnumerable {
			private StrucDoc_Footnote parent;

			internal StrucDoc_Footnote Parent {
				set { parent = value; }
			}
			internal brEnumerator GetEnumerator() {
				return new brEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index walk bounded by brCount. Items come from GetbrAt as a new wrapper per access.
		/// </summary>
		internal class brEnumerator : System.Collections.IEnumerator {
			int nIndex;
			StrucDoc_Footnote parent;
			internal brEnumerator(StrucDoc_Footnote par) {
            	parent = par;
            	nIndex = -1;
        	}
        	public void Reset() {
           		nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.brCount);
			}
			internal StrucDoc_Br Current {
				get {
					return(parent.GetbrAt(nIndex));
				}
			}
			object IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}

		/// <summary>
		/// View over renderMultiMedia child elements, yielding StrucDoc_RenderMultiMedia wrappers.
		/// </summary>
		internal renderMultiMediaCollection MyrenderMultiMedias = new renderMultiMediaCollection();

		internal class renderMultiMediaCollection : IEnumerable {
			private StrucDoc_Footnote parent;

			internal StrucDoc_Footnote Parent {
				set { parent = value; }
			}
			internal renderMultiMediaEnumerator GetEnumerator() {
				return new renderMultiMediaEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index walk bounded by renderMultiMediaCount. Items come from GetrenderMultiMediaAt as a
		/// new wrapper per access.
		/// </summary>
		internal class renderMultiMediaEnumerator : System.Collections.IEnumerator {
			int nIndex;
			StrucDoc_Footnote parent;
			internal renderMultiMediaEnumerator(StrucDoc_Footnote par) {
            	parent = par;
            	nIndex = -1;
        	}
        	public void Reset() {
           		nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.renderMultiMediaCount);
			}
			internal StrucDoc_RenderMultiMedia Current {
				get {
					return(parent.GetrenderMultiMediaAt(nIndex));
				}
			}
			object IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}

		/// <summary>
		/// View over paragraph child elements, yielding StrucDoc_Paragraph wrappers.
		/// </summary>
		internal paragraphCollection Myparagraphs = new paragraphCollection();

		internal class paragraphCollection : IEnumerable {
			private StrucDoc_Footnote parent;

			internal StrucDoc_Footnote Parent {
				set { parent = value; }
			}
			internal paragraphEnumerator GetEnumerator() {
				return new paragraphEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index walk bounded by paragraphCount. Items come from GetparagraphAt as a new wrapper
		/// per access.
		/// </summary>
		internal class paragraphEnumerator : System.Collections.IEnumerator {
			int nIndex;
			StrucDoc_Footnote parent;
			internal paragraphEnumerator(StrucDoc_Footnote par) {
            	parent = par;
            	nIndex = -1;
        	}
        	public void Reset() {
           		nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.paragraphCount);
			}
			internal StrucDoc_Paragraph Current {
				get {
					return(parent.GetparagraphAt(nIndex));
				}
			}
			object IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}

		/// <summary>
		/// View over list child elements, yielding StrucDoc_List wrappers.
		/// </summary>
		internal listCollection Mylists = new listCollection();

		internal class listCollection : IEnumerable {
			private StrucDoc_Footnote parent;

			internal StrucDoc_Footnote Parent {
				set { parent = value; }
			}
			internal listEnumerator GetEnumerator() {
				return new listEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index walk bounded by listCount. Items come from GetlistAt as a new wrapper per access.
		/// </summary>
		internal class listEnumerator : System.Collections.IEnumerator {
			int nIndex;
			StrucDoc_Footnote parent;
			internal listEnumerator(StrucDoc_Footnote par) {
            	parent = par;
            	nIndex = -1;
        	}
        	public void Reset() {
           		nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.listCount);
			}
			internal StrucDoc_List Current {
				get {
					return(parent.GetlistAt(nIndex));
				}
			}
			object IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}

		/// <summary>
		/// View over table child elements, yielding StrucDoc_Table wrappers.
		/// </summary>
		internal tableCollection Mytables = new tableCollection();

		internal class tableCollection : IEnumerable {
			private StrucDoc_Footnote parent;

			internal StrucDoc_Footnote Parent {
				set { parent = value; }
			}
			internal tableEnumerator GetEnumerator() {
				return new tableEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index walk bounded by tableCount. Items come from GettableAt as a new wrapper per
		/// access.
		/// </summary>
		internal class tableEnumerator : System.Collections.IEnumerator {
			int nIndex;
			StrucDoc_Footnote parent;
			internal tableEnumerator(StrucDoc_Footnote par) {
            	parent = par;
            	nIndex = -1;
        	}
        	public void Reset() {
           		nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.tableCount);
			}
			internal StrucDoc_Table Current {
				get {
					return(parent.GettableAt(nIndex));
				}
			}
			object IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}

		/// <summary>
		/// The four constructors differ only in what they pass to the Node base. C# runs field
		/// initializers before the base constructor, so all twelve collection objects already exist
		/// when SetCollectionParents wires them here.
		/// </summary>
		internal StrucDoc_Footnote(XmlDocument doc) : base(doc) {
			SetCollectionParents();
		}

		/// <summary>
		/// Wraps an existing DOM node. The element accessors' GetStarting cursors and AdjustPrefix
		/// call this overload on their children.
		/// </summary>
		internal StrucDoc_Footnote(XmlNode node) : base(node) {
			SetCollectionParents();
		}

		/// <summary>
		/// Builds from another Node wrapper, then wires the collection views the same way.
		/// </summary>
		internal StrucDoc_Footnote(Node node) : base(node) {
			SetCollectionParents();
		}

		/// <summary>
		/// Passes the namespace, prefix and name through to the base. Wiring the views afterwards
		/// keeps enumeration usable on a newly built node.
		/// </summary>
		internal StrucDoc_Footnote(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}

		/// <summary>
		/// Reads the wrapped node's text through GetDomNodeValue and wraps it in a new
		/// SchemaString. The Value getter does the same work.
		/// </summary>
		internal SchemaString GetValue() {
			return new SchemaString(GetDomNodeValue(domNode));
		}

		/// <summary>
		/// Stores the argument's ToString text. A null argument throws NullReferenceException at
		/// that call. No IsNull check is made here, unlike in AddID.
		/// </summary>
		internal void SetValue(ISchemaType newValue) {
			SetDomNodeValue(domNode, newValue.ToString());
		}

		/// <summary>
		/// Alias for SetValue, so both names write the same text by the same path.
		/// </summary>
		internal void Assign(ISchemaType newValue) {
			SetValue(newValue);
		}

		/// <summary>
		/// Property form of GetValue and SetValue. The setter calls value.ToString() directly, so a
		/// null assignment throws as SetValue does.
		/// </summary>
		internal SchemaString Value {
			get {
				return(new SchemaString(GetDomNodeValue(domNode)));
			}
			set {
				SetDomNodeValue(domNode, value.ToString());
			}
		}

		/// <summary>
		/// Visits the matching attributes first, then each element kind in a fixed order.
		/// Attributes pass false to InternalAdjustPrefix and elements pass true. A kind with no
		/// loop here is never reached, so its subtree keeps whatever prefixes it had.
		/// </summary>
		internal override void AdjustPrefix() {
			// Cursor loop shape used for every kind: start at the first match, stop when the
			// cursor is null, and advance from the node just handled.
			for(XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "ID");
				DomNode != null;
				DomNode = GetDomNextChild(NodeType.Attribute, "", "ID", DomNode)) {
				InternalAdjustPrefix(DomNode, false);
			}

			for(XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "language");
				DomNode != null;
				DomNode = GetDomNextChild(NodeType.Attribute, "", "language", DomNode)) {
				InternalAdjustPrefix(DomNode, false);
			}

			for(XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "styleCode");
				DomNode != null;
				DomNode = GetDomNextChild(NodeType.Attribute, "", "styleCode", DomNode)) {
				InternalAdjustPrefix(DomNode, false);
			}
			// Element loops differ from the attribute loops in two ways: they pass the true flag,
			// and they make a recursive call so nested descendants are also visited.
			for(XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "content");
				DomNode != null;
				DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "content", DomNode)) {
				InternalAdjustPrefix(DomNode, true);
				// The wrapper exists only to reach the child's own AdjustPrefix and is dropped
				// after the call. The DOM node keeps any change made.
				StrucDoc_Content TempStrucDoc_Content = new StrucDoc_Content(DomNode);
				TempStrucDoc_Content.AdjustPrefix();
			}
			for(XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml");
				DomNode != null;
				DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml", DomNode)) {
				InternalAdjustPrefix(DomNode, true);
				StrucDoc_LinkHtml TempStrucDoc_LinkHtml = new StrucDoc_LinkHtml(DomNode);
				TempStrucDoc_LinkHtml.AdjustPrefix();
			}
			for(XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sub");
				DomNode != null;
				DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sub", DomNode)) {
				InternalAdjustPrefix(DomNode, true);
				StrucDoc_Sub TempStrucDoc_Sub = new StrucDoc_Sub(DomNode);
				TempStrucDoc_Sub.AdjustPrefix();
			}
			for(XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sup");
				DomNode != null;
				DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sup", DomNode)) {
				InternalAdjustPrefix(DomNode, true);
				StrucDoc_Sup TempStrucDoc_Sup = new StrucDoc_Sup(DomNode);
				TempStrucDoc_Sup.AdjustPrefix();
			}
			for(XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "br");
				DomNode != null;
				DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "br", DomNode)) {
				InternalAdjustPrefix(DomNode, true);
				StrucDoc_Br TempStrucDoc_Br = new StrucDoc_Br(DomNode);
				TempStrucDoc_Br.AdjustPrefix();
			}
			for(XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia");
				DomNode != null;
				DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", DomNode)) {
				InternalAdjustPrefix(DomNode, true);
				StrucDoc_RenderMultiMedia TempStrucDoc_RenderMultiMedia = new StrucDoc_RenderMultiMedia(DomNode);
				TempStrucDoc_RenderMultiMedia.AdjustPrefix();
			}
			for(XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "paragraph");
				DomNode != null;
				DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "paragraph", DomNode)) {
				InternalAdjustPrefix(DomNode, true);
				StrucDoc_Paragraph TempStrucDoc_Paragraph = new StrucDoc_Paragraph(DomNode);
				TempStrucDoc_Paragraph.AdjustPrefix();
			}
			for(XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "list");
				DomNode != null;
				DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "list", DomNode)) {
				InternalAdjustPrefix(DomNode, true);
				StrucDoc_List TempStrucDoc_List = new StrucDoc_List(DomNode);
				TempStrucDoc_List.AdjustPrefix();
			}
			for(XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "table");
				DomNode != null;
				DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "table", DomNode)) {
				InternalAdjustPrefix(DomNode, true);
				StrucDoc_Table TempStrucDoc_Table = new StrucDoc_Table(DomNode);
				TempStrucDoc_Table.AdjustPrefix();
			}

		}


		/// <summary>
		/// Occurrence bounds as constants: 0..1 for each of the three attributes and 1..1 for each
		/// element kind. They are only reported. None of the Add or Insert methods in this class
		/// consults them before writing.
		/// </summary>
		internal static int GetIDMinCount() {
			return 0;
		}

		internal static int IDMinCount {
			get {
				return 0;
			}
		}

		internal static int GetIDMaxCount() {
			return 1;
		}

		internal static int IDMaxCount {
			get {
				return 1;
			}
		}

		/// <summary>
		/// Counts on each call by asking the base for attributes named ID with an empty namespace.
		/// The enumerators use this live value as their bound.
		/// </summary>
		internal int GetIDCount() {
			return DomChildCount(NodeType.Attribute, "", "ID");
		}

		internal int IDCount {
			get {
				return DomChildCount(NodeType.Attribute, "", "ID");
			}
		}

		/// <summary>
		/// True when at least one unqualified ID attribute is present. It uses the same name and
		/// namespace key as the count.
		/// </summary>
		internal bool HasID() {
			return HasDomChild(NodeType.Attribute, "", "ID");

		}

		/// <summary>
		/// Produces a detached SchemaString. Nothing reaches the DOM until it is passed to AddID,
		/// InsertIDAt or ReplaceIDAt.
		/// </summary>
		internal SchemaString NewID() {
			return new SchemaString();
		}

		/// <summary>
		/// Finds the index-th matching attribute and reads it through GetDomNodeValue. Meaningful
		/// indexes run from 0 to IDCount - 1, so with the max count of 1 only index 0 is in range.
		/// </summary>
		internal SchemaString GetIDAt(int index) {
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "ID", index)));
		}

		/// <summary>
		/// Cursor start. AdjustPrefix's loop condition shows that a null cursor marks the end of
		/// the matches.
		/// </summary>
		internal XmlNode GetStartingIDCursor() {
			return GetDomFirstChild(NodeType.Attribute, "", "ID");
		}

		/// <summary>
		/// Moves from the node last returned to the next attribute with the same key. Pass the node
		/// itself, not an index.
		/// </summary>
		internal XmlNode GetAdvancedIDCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Attribute, "", "ID", curNode);
		}

		/// <summary>
		/// Rejects a null cursor with XmlException "Out of range", so a caller must stop once the
		/// advance call yields null. Reads curNode.Value directly rather than through
		/// GetDomNodeValue.
		/// </summary>
		internal SchemaString GetIDValueAtCursor(XmlNode curNode) {
			if( curNode == null) throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}

		/// <summary>
		/// Shorthand for index 0, the only slot the max count allows. The ID property below is the
		/// same lookup.
		/// </summary>
		internal SchemaString GetID() {
			return GetIDAt(0);
		}

		internal SchemaString ID {
			get {
				return GetIDAt(0);
			}
		}

		/// <summary>
		/// Removes by position among matching ID attributes only. Other attributes do not shift the
		/// index.
		/// </summary>
		internal void RemoveIDAt(int index) {
			RemoveDomChildAt(NodeType.Attribute, "", "ID", index);
		}

		/// <summary>
		/// Removes the first ID attribute by delegating to RemoveIDAt with index 0.
		/// </summary>
		internal void RemoveID() {
			RemoveIDAt(0);
		}

		/// <summary>
		/// Skips values whose IsNull is true: nothing is appended and nothing signals the skip,
		/// since the method returns void.
		/// </summary>
		internal void AddID(SchemaString newValue) {
			if(!newValue.IsNull()) {
				AppendDomChild(NodeType.Attribute, "", "ID", newValue.ToString());
			}
		}

		/// <summary>
		/// Same IsNull guard as AddID, then inserts at the given position among ID attributes.
		/// </summary>
		internal void InsertIDAt(SchemaString newValue, int index) {
			if(!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Unlike Add and Insert, writes newValue.ToString() with no IsNull check, so a
		/// null-flagged value is still written as whatever text ToString gives.
		/// </summary>
		internal void ReplaceIDAt(SchemaString newValue, int index) {
			ReplaceDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString());
		}

		/// <summary>
		/// The language accessors repeat the ID pattern keyed on the unqualified name language:
		/// bounds 0..1, live count, cursors, and IsNull-guarded Add and Insert.
		/// </summary>
		internal static int GetlanguageMinCount() {
			return 0;
		}

		internal static int languageMinCount {
			get {
				return 0;
			}
		}

		internal static int GetlanguageMaxCount() {
			return 1;
		}

		internal static int languageMaxCount {
			get {
				return 1;
			}
		}

		internal int GetlanguageCount() {
			return DomChildCount(NodeType.Attribute, "", "language");
		}

		internal int languageCount {
			get {
				return DomChildCount(NodeType.Attribute, "", "language");
			}
		}

		internal bool Haslanguage() {
			return HasDomChild(NodeType.Attribute, "", "language");

		}

		internal SchemaString Newlanguage() {
			return new SchemaString();
		}

		/// <summary>
		/// Reads the index-th language attribute; with the max of 1, index 0 is the only meaningful
		/// slot.
		/// </summary>
		internal SchemaString GetlanguageAt(int index) {
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "language", index)));
		}

		internal XmlNode GetStartinglanguageCursor() {
			return GetDomFirstChild(NodeType.Attribute, "", "language");
		}

		internal XmlNode GetAdvancedlanguageCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Attribute, "", "language", curNode);
		}

		/// <summary>
		/// Same null-cursor XmlException as the ID cursor reader. Stop on a null advance result
		/// before calling.
		/// </summary>
		internal SchemaString GetlanguageValueAtCursor(XmlNode curNode) {
			if( curNode == null) throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}

		internal SchemaString Getlanguage() {
			return GetlanguageAt(0);
		}

		internal SchemaString language {
			get {
				return GetlanguageAt(0);
			}
		}

		internal void RemovelanguageAt(int index) {
			RemoveDomChildAt(NodeType.Attribute, "", "language", index);
		}

		internal void Removelanguage() {
			RemovelanguageAt(0);
		}

		/// <summary>
		/// Appends only when IsNull is false. Replacement through ReplacelanguageAt has no such
		/// guard.
		/// </summary>
		internal void Addlanguage(SchemaString newValue) {
			if(!newValue.IsNull()) {
				AppendDomChild(NodeType.Attribute, "", "language", newValue.ToString());
			}
		}

		internal void InsertlanguageAt(SchemaString newValue, int index) {
			if(!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
			}
		}

		internal void ReplacelanguageAt(SchemaString newValue, int index) {
			ReplaceDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
		}

		/// <summary>
		/// The styleCode accessors repeat the ID pattern keyed on the unqualified name styleCode,
		/// with bounds 0..1.
		/// </summary>
		internal static int GetstyleCodeMinCount() {
			return 0;
		}

		internal static int styleCodeMinCount {
			get {
				return 0;
			}
		}

		internal static int GetstyleCodeMaxCount() {
			return 1;
		}

		internal static int styleCodeMaxCount {
			get {
				return 1;
			}
		}

		internal int GetstyleCodeCount() {
			return DomChildCount(NodeType.Attribute, "", "styleCode");
		}

		internal int styleCodeCount {
			get {
				return DomChildCount(NodeType.Attribute, "", "styleCode");
			}
		}

		internal bool HasstyleCode() {
			return HasDomChild(NodeType.Attribute, "", "styleCode");

		}

		internal SchemaString NewstyleCode() {
			return new SchemaString();
		}

		/// <summary>
		/// Reads the index-th styleCode attribute by value; index 0 is the only slot the bound
		/// allows.
		/// </summary>
		internal SchemaString GetstyleCodeAt(int index) {
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "styleCode", index)));
		}

		internal XmlNode GetStartingstyleCodeCursor() {
			return GetDomFirstChild(NodeType.Attribute, "", "styleCode");
		}

		internal XmlNode GetAdvancedstyleCodeCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Attribute, "", "styleCode", curNode);
		}

		internal SchemaString GetstyleCodeValueAtCursor(XmlNode curNode) {
			if( curNode == null) throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}

		internal SchemaString GetstyleCode() {
			return GetstyleCodeAt(0);
		}

		internal SchemaString styleCode {
			get {
				return GetstyleCodeAt(0);
			}
		}

		internal void RemovestyleCodeAt(int index) {
			RemoveDomChildAt(NodeType.Attribute, "", "styleCode", index);
		}

		internal void RemovestyleCode() {
			RemovestyleCodeAt(0);
		}

		/// <summary>
		/// Appends only when IsNull is false; otherwise it returns without writing.
		/// </summary>
		internal void AddstyleCode(SchemaString newValue) {
			if(!newValue.IsNull()) {
				AppendDomChild(NodeType.Attribute, "", "styleCode", newValue.ToString());
			}
		}

		internal void InsertstyleCodeAt(SchemaString newValue, int index) {
			if(!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Writes ToString of the value with no IsNull check, unlike AddstyleCode.
		/// </summary>
		internal void ReplacestyleCodeAt(SchemaString newValue, int index) {
			ReplaceDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString());
		}

		/// <summary>
		/// From here on, accessors key on local name plus the urn:hl7-org:v3 namespace. An element
		/// named content in another namespace, or in none, is neither counted nor returned.
		/// </summary>
		internal static int GetcontentMinCount() {
			return 1;
		}

		internal static int contentMinCount {
			get {
				return 1;
			}
		}

		internal static int GetcontentMaxCount() {
			return 1;
		}

		internal static int contentMaxCount {
			get {
				return 1;
			}
		}

		/// <summary>
		/// Live count of content children in the urn:hl7-org:v3 namespace. It bounds
		/// contentEnumerator.
		/// </summary>
		internal int GetcontentCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "content");
		}

		internal int contentCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "content");
			}
		}

		internal bool Hascontent() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "content");

		}

		/// <summary>
		/// Creates the element in the document that owns this node, so it can later be attached
		/// here, but leaves it detached; attach it with Addcontent, InsertcontentAt or
		/// ReplacecontentAt. If domNode were itself an XmlDocument, OwnerDocument would be null and
		/// this would throw NullReferenceException.
		/// </summary>
		internal StrucDoc_Content Newcontent() {
			return new StrucDoc_Content((XmlNode)(domNode.OwnerDocument.CreateElement("content", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Returns a new wrapper on every call, so two calls for the same index give distinct
		/// objects over one DOM element.
		/// </summary>
		internal StrucDoc_Content GetcontentAt(int index) {
			return new StrucDoc_Content(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "content", index));
		}

		internal XmlNode GetStartingcontentCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "content");
		}

		internal XmlNode GetAdvancedcontentCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "content", curNode);
		}

		/// <summary>
		/// Wraps the cursor node as given without checking its name or namespace. Only the null
		/// case is rejected, with XmlException.
		/// </summary>
		internal StrucDoc_Content GetcontentValueAtCursor(XmlNode curNode) {
			if( curNode == null) throw new XmlException("Out of range");
			return new StrucDoc_Content(curNode);
		}

		/// <summary>
		/// Shorthand for index 0, matching the 1..1 bound. The content property below does the same
		/// lookup.
		/// </summary>
		internal StrucDoc_Content Getcontent() {
			return GetcontentAt(0);
		}

		internal StrucDoc_Content content {
			get {
				return GetcontentAt(0);
			}
		}

		internal void RemovecontentAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "content", index);
		}

		internal void Removecontent() {
			RemovecontentAt(0);
		}

		/// <summary>
		/// Passes the wrapper, not a raw node, to AppendDomElement along with the namespace and
		/// local name. Element adds have no IsNull-style guard.
		/// </summary>
		internal void Addcontent(StrucDoc_Content newValue) {
			AppendDomElement("urn:hl7-org:v3", "content", newValue);
		}

		/// <summary>
		/// Inserts the wrapped element at the given position among content children. As with
		/// Addcontent, no bound or null check is made here.
		/// </summary>
		internal void InsertcontentAt(StrucDoc_Content newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "content", index, newValue);
		}

		/// <summary>
		/// Replaces the content child at the given position with the wrapped element, with no bound
		/// or null check here.
		/// </summary>
		internal void ReplacecontentAt(StrucDoc_Content newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "content", index, newValue);
		}

		/// <summary>
		/// The linkHtml accessors follow the content pattern with local name linkHtml and bounds
		/// 1..1.
		/// </summary>
		internal static int GetlinkHtmlMinCount() {
			return 1;
		}

		internal static int linkHtmlMinCount {
			get {
				return 1;
			}
		}

		internal static int GetlinkHtmlMaxCount() {
			return 1;
		}

		internal static int linkHtmlMaxCount {
			get {
				return 1;
			}
		}

		internal int GetlinkHtmlCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "linkHtml");
		}

		internal int linkHtmlCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "linkHtml");
			}
		}

		internal bool HaslinkHtml() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml");

		}

		/// <summary>
		/// Creates a detached linkHtml element in this node's owner document; it joins the tree
		/// only through an Add, Insert or Replace call.
		/// </summary>
		internal StrucDoc_LinkHtml NewlinkHtml() {
			return new StrucDoc_LinkHtml((XmlNode)(domNode.OwnerDocument.CreateElement("linkHtml", "urn:hl7-org:v3")));
		}

		internal StrucDoc_LinkHtml GetlinkHtmlAt(int index) {
			return new StrucDoc_LinkHtml(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "linkHtml", index));
		}

		internal XmlNode GetStartinglinkHtmlCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml");
		}

		internal XmlNode GetAdvancedlinkHtmlCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml", curNode);
		}

		/// <summary>
		/// Only a null cursor is rejected; any other node is wrapped as given.
		/// </summary>
		internal StrucDoc_LinkHtml GetlinkHtmlValueAtCursor(XmlNode curNode) {
			if( curNode == null) throw new XmlException("Out of range");
			return new StrucDoc_LinkHtml(curNode);
		}

		internal StrucDoc_LinkHtml GetlinkHtml() {
			return GetlinkHtmlAt(0);
		}

		internal StrucDoc_LinkHtml linkHtml {
			get {
				return GetlinkHtmlAt(0);
			}
		}

		internal void RemovelinkHtmlAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "linkHtml", index);
		}

		internal void RemovelinkHtml() {
			RemovelinkHtmlAt(0);
		}

		/// <summary>
		/// Appends through AppendDomElement with no check against linkHtmlMaxCount.
		/// </summary>
		internal void AddlinkHtml(StrucDoc_LinkHtml newValue) {
			AppendDomElement("urn:hl7-org:v3", "linkHtml", newValue);
		}

		internal void InsertlinkHtmlAt(StrucDoc_LinkHtml newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "linkHtml", index, newValue);
		}

		internal void ReplacelinkHtmlAt(StrucDoc_LinkHtml newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "linkHtml", index, newValue);
		}

		/// <summary>
		/// The sub accessors follow the content pattern with local name sub and bounds 1..1.
		/// </summary>
		internal static int GetsubMinCount() {
			return 1;
		}

		internal static int subMinCount {
			get {
				return 1;
			}
		}

		internal static int GetsubMaxCount() {
			return 1;
		}

		internal static int subMaxCount {
			get {
				return 1;
			}
		}

		internal int GetsubCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sub");
		}

		internal int subCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sub");
			}
		}

		internal bool Hassub() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "sub");

		}

		/// <summary>
		/// Creates a detached sub element in this node's owner document.
		/// </summary>
		internal StrucDoc_Sub Newsub() {
			return new StrucDoc_Sub((XmlNode)(domNode.OwnerDocument.CreateElement("sub", "urn:hl7-org:v3")));
		}

		internal StrucDoc_Sub GetsubAt(int index) {
			return new StrucDoc_Sub(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sub", index));
		}

		internal XmlNode GetStartingsubCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sub");
		}

		internal XmlNode GetAdvancedsubCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sub", curNode);
		}

		/// <summary>
		/// Rejects only a null cursor, with XmlException, before wrapping it.
		/// </summary>
		internal StrucDoc_Sub GetsubValueAtCursor(XmlNode curNode) {
			if( curNode == null) throw new XmlException("Out of range");
			return new StrucDoc_Sub(curNode);
		}

		internal StrucDoc_Sub Getsub() {
			return GetsubAt(0);
		}

		internal StrucDoc_Sub sub {
			get {
				return GetsubAt(0);
			}
		}

		internal void RemovesubAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sub", index);
		}

		internal void Removesub() {
			RemovesubAt(0);
		}

		/// <summary>
		/// Appends through AppendDomElement with no check against subMaxCount.
		/// </summary>
		internal void Addsub(StrucDoc_Sub newValue) {
			AppendDomElement("urn:hl7-org:v3", "sub", newValue);
		}

		internal void InsertsubAt(StrucDoc_Sub newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "sub", index, newValue);
		}

		internal void ReplacesubAt(StrucDoc_Sub newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "sub", index, newValue);
		}

		/// <summary>
		/// The sup accessors follow the content pattern with local name sup and bounds 1..1.
		/// </summary>
		internal static int GetsupMinCount() {
			return 1;
		}

		internal static int supMinCount {
			get {
				return 1;
			}
		}

		internal static int GetsupMaxCount() {
			return 1;
		}

		internal static int supMaxCount {
			get {
				return 1;
			}
		}

		internal int GetsupCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sup");
		}

		internal int supCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sup");
			}
		}

		internal bool Hassup() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "sup");

		}

		/// <summary>
		/// Creates a detached sup element in this node's owner document.
		/// </summary>
		internal StrucDoc_Sup Newsup() {
			return new StrucDoc_Sup((XmlNode)(domNode.OwnerDocument.CreateElement("sup", "urn:hl7-org:v3")));
		}

		internal StrucDoc_Sup GetsupAt(int index) {
			return new StrucDoc_Sup(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sup", index));
		}

		internal XmlNode GetStartingsupCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sup");
		}

		internal XmlNode GetAdvancedsupCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sup", curNode);
		}

		internal StrucDoc_Sup GetsupValueAtCursor(XmlNode curNode) {
			if( curNode == null) throw new XmlException("Out of range");
			return new StrucDoc_Sup(curNode);
		}

		internal StrucDoc_Sup Getsup() {
			return GetsupAt(0);
		}

		internal StrucDoc_Sup sup {
			get {
				return GetsupAt(0);
			}
		}

		internal void RemovesupAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sup", index);
		}

		internal void Removesup() {
			RemovesupAt(0);
		}

		/// <summary>
		/// Appends through AppendDomElement with no check against supMaxCount.
		/// </summary>
		internal void Addsup(StrucDoc_Sup newValue) {
			AppendDomElement("urn:hl7-org:v3", "sup", newValue);
		}

		internal void InsertsupAt(StrucDoc_Sup newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "sup", index, newValue);
		}

		internal void ReplacesupAt(StrucDoc_Sup newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "sup", index, newValue);
		}

		/// <summary>
		/// The br accessors follow the content pattern with local name br and bounds 1..1.
		/// </summary>
		internal static int GetbrMinCount() {
			return 1;
		}

		internal static int brMinCount {
			get {
				return 1;
			}
		}

		internal static int GetbrMaxCount() {
			return 1;
		}

		internal static int brMaxCount {
			get {
				return 1;
			}
		}

		internal int GetbrCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "br");
		}

		internal int brCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "br");
			}
		}

		internal bool Hasbr() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "br");

		}

		/// <summary>
		/// Creates a detached br element in this node's owner document.
		/// </summary>
		internal StrucDoc_Br Newbr() {
			return new StrucDoc_Br((XmlNode)(domNode.OwnerDocument.CreateElement("br", "urn:hl7-org:v3")));
		}

		internal StrucDoc_Br GetbrAt(int index) {
			return new StrucDoc_Br(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "br", index));
		}

		internal XmlNode GetStartingbrCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "br");
		}

		internal XmlNode GetAdvancedbrCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "br", curNode);
		}

		internal StrucDoc_Br GetbrValueAtCursor(XmlNode curNode) {
			if( curNode == null) throw new XmlException("Out of range");
			return new StrucDoc_Br(curNode);
		}

		internal StrucDoc_Br Getbr() {
			return GetbrAt(0);
		}

		internal StrucDoc_Br br {
			get {
				return GetbrAt(0);
			}
		}

		internal void RemovebrAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "br", index);
		}

		internal void Removebr() {
			RemovebrAt(0);
		}

		/// <summary>
		/// Appends through AppendDomElement with no check against brMaxCount.
		/// </summary>
		internal void Addbr(StrucDoc_Br newValue) {
			AppendDomElement("urn:hl7-org:v3", "br", newValue);
		}

		internal void InsertbrAt(StrucDoc_Br newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "br", index, newValue);
		}

		internal void ReplacebrAt(StrucDoc_Br newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "br", index, newValue);
		}

		/// <summary>
		/// The renderMultiMedia accessors follow the content pattern with local name
		/// renderMultiMedia and bounds 1..1.
		/// </summary>
		internal static int GetrenderMultiMediaMinCount() {
			return 1;
		}

		internal static int renderMultiMediaMinCount {
			get {
				return 1;
			}
		}

		internal static int GetrenderMultiMediaMaxCount() {
			return 1;
		}

		internal static int renderMultiMediaMaxCount {
			get {
				return 1;
			}
		}

		internal int GetrenderMultiMediaCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia");
		}

		internal int renderMultiMediaCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia");
			}
		}

		internal bool HasrenderMultiMedia() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia");

		}

		/// <summary>
		/// Creates a detached renderMultiMedia element in this node's owner document.
		/// </summary>
		internal StrucDoc_RenderMultiMedia NewrenderMultiMedia() {
			return new StrucDoc_RenderMultiMedia((XmlNode)(domNode.OwnerDocument.CreateElement("renderMultiMedia", "urn:hl7-org:v3")));
		}

		internal StrucDoc_RenderMultiMedia GetrenderMultiMediaAt(int index) {
			return new StrucDoc_RenderMultiMedia(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", index));
		}

		internal XmlNode GetStartingrenderMultiMediaCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia");
		}

		internal XmlNode GetAdvancedrenderMultiMediaCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", curNode);
		}

		internal StrucDoc_RenderMultiMedia GetrenderMultiMediaValueAtCursor(XmlNode curNode) {
			if( curNode == null) throw new XmlException("Out of range");
			return new StrucDoc_RenderMultiMedia(curNode);
		}

		internal StrucDoc_RenderMultiMedia GetrenderMultiMedia() {
			return GetrenderMultiMediaAt(0);
		}

		internal StrucDoc_RenderMultiMedia renderMultiMedia {
			get {
				return GetrenderMultiMediaAt(0);
			}
		}

		internal void RemoverenderMultiMediaAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", index);
		}

		internal void RemoverenderMultiMedia() {
			RemoverenderMultiMediaAt(0);
		}

		/// <summary>
		/// Appends through AppendDomElement with no check against renderMultiMediaMaxCount.
		/// </summary>
		internal void AddrenderMultiMedia(StrucDoc_RenderMultiMedia newValue) {
			AppendDomElement("urn:hl7-org:v3", "renderMultiMedia", newValue);
		}

		internal void InsertrenderMultiMediaAt(StrucDoc_RenderMultiMedia newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "renderMultiMedia", index, newValue);
		}

		internal void ReplacerenderMultiMediaAt(StrucDoc_RenderMultiMedia newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "renderMultiMedia", index, newValue);
		}

		/// <summary>
		/// The paragraph accessors follow the content pattern with local name paragraph and bounds
		/// 1..1.
		/// </summary>
		internal static int GetparagraphMinCount() {
			return 1;
		}

		internal static int paragraphMinCount {
			get {
				return 1;
			}
		}

		internal static int GetparagraphMaxCount() {
			return 1;
		}

		internal static int paragraphMaxCount {
			get {
				return 1;
			}
		}

		internal int GetparagraphCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "paragraph");
		}

		internal int paragraphCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "paragraph");
			}
		}

		internal bool Hasparagraph() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "paragraph");

		}

		/// <summary>
		/// Creates a detached paragraph element in this node's owner document.
		/// </summary>
		internal StrucDoc_Paragraph Newparagraph() {
			return new StrucDoc_Paragraph((XmlNode)(domNode.OwnerDocument.CreateElement("paragraph", "urn:hl7-org:v3")));
		}

		internal StrucDoc_Paragraph GetparagraphAt(int index) {
			return new StrucDoc_Paragraph(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "paragraph", index));
		}

		internal XmlNode GetStartingparagraphCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "paragraph");
		}

		internal XmlNode GetAdvancedparagraphCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "paragraph", curNode);
		}

		internal StrucDoc_Paragraph GetparagraphValueAtCursor(XmlNode curNode) {
			if( curNode == null) throw new XmlException("Out of range");
			return new StrucDoc_Paragraph(curNode);
		}

		internal StrucDoc_Paragraph Getparagraph() {
			return GetparagraphAt(0);
		}

		internal StrucDoc_Paragraph paragraph {
			get {
				return GetparagraphAt(0);
			}
		}

		internal void RemoveparagraphAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "paragraph", index);
		}

		internal void Removeparagraph() {
			RemoveparagraphAt(0);
		}

		/// <summary>
		/// Appends through AppendDomElement with no check against paragraphMaxCount.
		/// </summary>
		internal void Addparagraph(StrucDoc_Paragraph newValue) {
			AppendDomElement("urn:hl7-org:v3", "paragraph", newValue);
		}

		internal void InsertparagraphAt(StrucDoc_Paragraph newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "paragraph", index, newValue);
		}

		internal void ReplaceparagraphAt(StrucDoc_Paragraph newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "paragraph", index, newValue);
		}

		/// <summary>
		/// The list accessors follow the content pattern with local name list and bounds 1..1.
		/// </summary>
		internal static int GetlistMinCount() {
			return 1;
		}

		internal static int listMinCount {
			get {
				return 1;
			}
		}

		internal static int GetlistMaxCount() {
			return 1;
		}

		internal static int listMaxCount {
			get {
				return 1;
			}
		}

		internal int GetlistCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "list");
		}

		internal int listCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "list");
			}
		}

		internal bool Haslist() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "list");

		}

		/// <summary>
		/// Creates a detached list element in this node's owner document.
		/// </summary>
		internal StrucDoc_List Newlist() {
			return new StrucDoc_List((XmlNode)(domNode.OwnerDocument.CreateElement("list", "urn:hl7-org:v3")));
		}

		internal StrucDoc_List GetlistAt(int index) {
			return new StrucDoc_List(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "list", index));
		}

		internal XmlNode GetStartinglistCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "list");
		}

		internal XmlNode GetAdvancedlistCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "list", curNode);
		}

		internal StrucDoc_List GetlistValueAtCursor(XmlNode curNode) {
			if( curNode == null) throw new XmlException("Out of range");
			return new StrucDoc_List(curNode);
		}

		internal StrucDoc_List Getlist() {
			return GetlistAt(0);
		}

		internal StrucDoc_List list {
			get {
				return GetlistAt(0);
			}
		}

		internal void RemovelistAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "list", index);
		}

		internal void Removelist() {
			RemovelistAt(0);
		}

		/// <summary>
		/// Appends through AppendDomElement with no check against listMaxCount.
		/// </summary>
		internal void Addlist(StrucDoc_List newValue) {
			AppendDomElement("urn:hl7-org:v3", "list", newValue);
		}

		internal void InsertlistAt(StrucDoc_List newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "list", index, newValue);
		}

		internal void ReplacelistAt(StrucDoc_List newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "list", index, newValue);
		}

		/// <summary>
		/// The table accessors follow the content pattern with local name table and bounds 1..1.
		/// </summary>
		internal static int GettableMinCount() {
			return 1;
		}

		internal static int tableMinCount {
			get {
				return 1;
			}
		}

		internal static int GettableMaxCount() {
			return 1;
		}

		internal static int tableMaxCount {
			get {
				return 1;
			}
		}

		internal int GettableCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "table");
		}

		internal int tableCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "table");
			}
		}

		internal bool Hastable() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "table");

		}

		/// <summary>
		/// Creates a detached table element in this node's owner document.
		/// </summary>
		internal StrucDoc_Table Newtable() {
			return new StrucDoc_Table((XmlNode)(domNode.OwnerDocument.CreateElement("table", "urn:hl7-org:v3")));
		}

		internal StrucDoc_Table GettableAt(int index) {
			return new StrucDoc_Table(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "table", index));
		}

		internal XmlNode GetStartingtableCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "table");
		}

		internal XmlNode GetAdvancedtableCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "table", curNode);
		}

		internal StrucDoc_Table GettableValueAtCursor(XmlNode curNode) {
			if( curNode == null) throw new XmlException("Out of range");
			return new StrucDoc_Table(curNode);
		}

		internal StrucDoc_Table Gettable() {
			return GettableAt(0);
		}

		internal StrucDoc_Table table {
			get {
				return GettableAt(0);
			}
		}

		internal void RemovetableAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "table", index);
		}

		internal void Removetable() {
			RemovetableAt(0);
		}

		/// <summary>
		/// Appends through AppendDomElement with no check against tableMaxCount.
		/// </summary>
		internal void Addtable(StrucDoc_Table newValue) {
			AppendDomElement("urn:hl7-org:v3", "table", newValue);
		}

		internal void InserttableAt(StrucDoc_Table newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "table", index, newValue);
		}

		internal void ReplacetableAt(StrucDoc_Table newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "table", index, newValue);
		}

		/// <summary>
		/// Appends a text node with empty namespace and name. Its node type is neither Attribute
		/// nor Element, so it is outside the typed counts and enumerators above. The argument is
		/// not checked with IsNull.
		/// </summary>
		internal void AddTextNode(SchemaString newValue) {
			AppendDomChild(NodeType.Text, "", "", newValue.ToString());
		}

		/// <summary>
		/// The name argument is passed as the node name, which for a processing instruction is its
		/// target. The value becomes its content.
		/// </summary>
		internal void AddProcessingInstruction(SchemaString name, SchemaString newValue) {
			AppendDomChild(NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString());
		}

		/// <summary>
		/// Appends a CDATA node by the same path as AddTextNode, differing only in node type.
		/// </summary>
		internal void AddCDataNode(SchemaString newValue) {
			AppendDomChild(NodeType.CData, "", "", newValue.ToString());
		}

		/// <summary>
		/// Appends an XML comment node by the same path as AddTextNode, differing only in node
		/// type.
		/// </summary>
		internal void AddComment(SchemaString newValue) {
			AppendDomChild(NodeType.Comment, "", "", newValue.ToString());
		}

		/// <summary>
		/// Must cover every collection field. A view left out keeps a null parent, and its
		/// enumerator's first MoveNext would throw NullReferenceException when reading the count.
		/// </summary>
		private void SetCollectionParents() {
			MyIDs.Parent = this;
			Mylanguages.Parent = this;
			MystyleCodes.Parent = this;
			Mycontents.Parent = this;
			MylinkHtmls.Parent = this;
			Mysubs.Parent = this;
			Mysups.Parent = this;
			Mybrs.Parent = this;
			MyrenderMultiMedias.Parent = this;
			Myparagraphs.Parent = this;
			Mylists.Parent = this;
			Mytables.Parent = this;
		}
	}
}

/*
 * Wraps one XML element of the en_family type and gives typed access to its own text and to nine
 * optional attributes: nullFlavor, representation, mediaType, language, compression,
 * integrityCheck, integrityCheckAlgorithm, partType and qualifier. Every read and write goes
 * straight to the DOM through helpers of the Node base class, so counts and values are not cached
 * here and reflect the attributes present at the moment of the call. Each attribute gets the same
 * set of members: static minimum and maximum counts, a live count, index-based get, insert,
 * replace and remove, a cursor walk, and a nested collection with an enumerator for foreach. The
 * nested collections keep a back reference that every constructor sets through
 * SetCollectionParents, and enumeration only works after that call.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using System.Xml;
using System.Collections;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	internal class en_family : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// Enumerable view over this element's nullFlavor attributes. It stores nothing but the
		/// owning element, so it enumerates whatever attributes exist when MoveNext runs, not a
		/// snapshot taken when the loop began.
		/// </summary>
		internal class nullFlavorCollection:IEnumerable
		{
			/// <summary>
			/// Back reference to the owning element; it stays null until the Parent setter runs.
			/// </summary>
			private en_family parent;
			internal en_family Parent
			{
				// Set-only. SetCollectionParents assigns it from every constructor; before that,
				// an enumerator made from this collection throws NullReferenceException on its
				// first MoveNext, because it reads the count through a null parent.
				set { parent = value; }
			}

			/// <summary>
			/// Each call returns a fresh enumerator positioned before the first item, so two loops
			/// over the same collection do not share a position.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator() {return new nullFlavorEnumerator(parent);}
			/// <summary>
			/// The non-generic interface method forwards to the typed one, so both paths walk the
			/// same attributes and differ only in the static type of Current.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
		}

		/// <summary>
		/// Walks nullFlavor attributes by index, asking the parent for the count and the value on
		/// every step rather than copying them up front.
		/// </summary>
		internal class nullFlavorEnumerator:IEnumerator
		{
			/// <summary>
			/// Starts at -1, meaning before the first item; MoveNext must be called once before
			/// Current refers to a real attribute.
			/// </summary>
			private int nIndex;
			private en_family parent;

			internal nullFlavorEnumerator(en_family par) 
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Puts the enumerator back before the first item so the same instance can walk the
			/// attributes again.
			/// </summary>
			public void Reset() {nIndex = -1;}

			/// <summary>
			/// Increments first, then compares against the live count. With one nullFlavor
			/// attribute, the first call moves to 0 and returns true (0 &lt; 1); the second moves
			/// to 1 and returns false. Because the count is reread on each call, adding or removing
			/// attributes during a loop changes where it stops.
			/// </summary>
			public bool MoveNext() {nIndex ++; return nIndex < parent.nullFlavorCount;}
			/// <summary>
			/// Builds a new NullFlavor from the attribute at the current index on every read, so
			/// changing the returned object does not change the DOM.
			/// </summary>
			internal NullFlavor Current {get {return parent.GetnullFlavorAt(nIndex);}}

			/// <summary>
			/// Returns the same freshly built value as the typed property, typed as object for
			/// callers that use the non-generic interface.
			/// </summary>
			Object IEnumerator.Current {get{return Current;}}
		}

		/// <summary>
		/// Same shape as the nullFlavor collection, bound to the representation attributes; its
		/// parent must also be set before enumeration.
		/// </summary>
		internal class representationCollection:IEnumerable
		{
			private en_family parent;
			internal en_family Parent
			{
				set { parent = value; }
			}

			internal representationEnumerator GetEnumerator() {return new representationEnumerator(parent);}
			IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
		}

		internal class representationEnumerator:IEnumerator
		{
			private int nIndex;
			private en_family parent;

			internal representationEnumerator(en_family par) 
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() {nIndex = -1;}

			/// <summary>
			/// Stops once the index reaches representationCount, which is reread from the DOM on
			/// each call.
			/// </summary>
			public bool MoveNext() {nIndex ++; return nIndex < parent.representationCount;}
			/// <summary>
			/// Yields BinaryDataEncoding values, each newly built from the attribute's text.
			/// </summary>
			internal BinaryDataEncoding Current {get {return parent.GetrepresentationAt(nIndex);}}

			Object IEnumerator.Current {get{return Current;}}
		}

		/// <summary>
		/// Collection over mediaType attributes; unlike nullFlavor and representation, the values
		/// come back as plain SchemaString.
		/// </summary>
		internal class mediaTypeCollection:IEnumerable
		{
			private en_family parent;
			internal en_family Parent
			{
				set { parent = value; }
			}

			internal mediaTypeEnumerator GetEnumerator() {return new mediaTypeEnumerator(parent);}
			IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
		}

		internal class mediaTypeEnumerator:IEnumerator
		{
			private int nIndex;
			private en_family parent;

			internal mediaTypeEnumerator(en_family par) 
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() {nIndex = -1;}

			/// <summary>
			/// Bounded by mediaTypeCount; with the attribute absent, the first call already returns
			/// false (0 &lt; 0 fails).
			/// </summary>
			public bool MoveNext() {nIndex ++; return nIndex < parent.mediaTypeCount;}
			internal SchemaString Current {get {return parent.GetmediaTypeAt(nIndex);}}

			Object IEnumerator.Current {get{return Current;}}
		}

		/// <summary>
		/// Collection over language attributes; like mediaType it yields SchemaString values.
		/// </summary>
		internal class languageCollection:IEnumerable
		{
			private en_family parent;
			internal en_family Parent
			{
				set { parent = value; }
			}

			internal languageEnumerator GetEnumerator() {return new languageEnumerator(parent);}
			IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
		}

		internal class languageEnumerator:IEnumerator
		{
			private int nIndex;
			private en_family parent;

			internal languageEnumerator(en_family par) 
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() {nIndex = -1;}

			/// <summary>
			/// Uses the live languageCount, so the loop sees 0 or 1 items for a well-formed element
			/// whose maximum is 1.
			/// </summary>
			public bool MoveNext() {nIndex ++; return nIndex < parent.languageCount;}
			internal SchemaString Current {get {return parent.GetlanguageAt(nIndex);}}

			Object IEnumerator.Current {get{return Current;}}
		}

		/// <summary>
		/// Collection over compression attributes, yielding CompressionAlgorithm values.
		/// </summary>
		internal class compressionCollection:IEnumerable
		{
			private en_family parent;
			internal en_family Parent
			{
				set { parent = value; }
			}

			internal compressionEnumerator GetEnumerator() {return new compressionEnumerator(parent);}
			IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
		}

		internal class compressionEnumerator:IEnumerator
		{
			private int nIndex;
			private en_family parent;

			internal compressionEnumerator(en_family par) 
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() {nIndex = -1;}

			/// <summary>
			/// Bounded by compressionCount, read fresh from the DOM on each step.
			/// </summary>
			public bool MoveNext() {nIndex ++; return nIndex < parent.compressionCount;}
			internal CompressionAlgorithm Current {get {return parent.GetcompressionAt(nIndex);}}

			Object IEnumerator.Current {get{return Current;}}
		}

		/// <summary>
		/// Collection over integrityCheck attributes; each value is built as SchemaBase64Binary
		/// from the attribute text.
		/// </summary>
		internal class integrityCheckCollection:IEnumerable
		{
			private en_family parent;
			internal en_family Parent
			{
				set { parent = value; }
			}

			internal integrityCheckEnumerator GetEnumerator() {return new integrityCheckEnumerator(parent);}
			IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
		}

		internal class integrityCheckEnumerator:IEnumerator
		{
			private int nIndex;
			private en_family parent;

			internal integrityCheckEnumerator(en_family par) 
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() {nIndex = -1;}

			/// <summary>
			/// Bounded by integrityCheckCount, reread on each step.
			/// </summary>
			public bool MoveNext() {nIndex ++; return nIndex < parent.integrityCheckCount;}
			internal SchemaBase64Binary Current {get {return parent.GetintegrityCheckAt(nIndex);}}

			Object IEnumerator.Current {get{return Current;}}
		}

		/// <summary>
		/// Collection over integrityCheckAlgorithm attributes, yielding IntegrityCheckAlgorithm
		/// values.
		/// </summary>
		internal class integrityCheckAlgorithmCollection:IEnumerable
		{
			private en_family parent;
			internal en_family Parent
			{
				set { parent = value; }
			}

			internal integrityCheckAlgorithmEnumerator GetEnumerator() {return new integrityCheckAlgorithmEnumerator(parent);}
			IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
		}

		internal class integrityCheckAlgorithmEnumerator:IEnumerator
		{
			private int nIndex;
			private en_family parent;

			internal integrityCheckAlgorithmEnumerator(en_family par) 
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() {nIndex = -1;}

			public bool MoveNext() {nIndex ++; return nIndex < parent.integrityCheckAlgorithmCount;}
			internal IntegrityCheckAlgorithm Current {get {return parent.GetintegrityCheckAlgorithmAt(nIndex);}}

			Object IEnumerator.Current {get{return Current;}}
		}

		/// <summary>
		/// Collection over partType attributes, yielding SchemaString values.
		/// </summary>
		internal class partTypeCollection:IEnumerable
		{
			private en_family parent;
			internal en_family Parent
			{
				set { parent = value; }
			}

			internal partTypeEnumerator GetEnumerator() {return new partTypeEnumerator(parent);}
			IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
		}

		internal class partTypeEnumerator:IEnumerator
		{
			private int nIndex;
			private en_family parent;

			internal partTypeEnumerator(en_family par) 
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() {nIndex = -1;}

			public bool MoveNext() {nIndex ++; return nIndex < parent.partTypeCount;}
			internal SchemaString Current {get {return parent.GetpartTypeAt(nIndex);}}

			Object IEnumerator.Current {get{return Current;}}
		}

		/// <summary>
		/// Collection over qualifier attributes, the last of the nine; the set of collections here
		/// matches the assignments in SetCollectionParents.
		/// </summary>
		internal class qualifierCollection:IEnumerable
		{
			private en_family parent;
			internal en_family Parent
			{
				set { parent = value; }
			}

			internal qualifierEnumerator GetEnumerator() {return new qualifierEnumerator(parent);}
			IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
		}

		internal class qualifierEnumerator:IEnumerator
		{
			private int nIndex;
			private en_family parent;

			internal qualifierEnumerator(en_family par) 
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset() {nIndex = -1;}

			/// <summary>
			/// Bounded by qualifierCount; as with the other enumerators, Current is only meaningful
			/// after this returns true.
			/// </summary>
			public bool MoveNext() {nIndex ++; return nIndex < parent.qualifierCount;}
			internal SchemaString Current {get {return parent.GetqualifierAt(nIndex);}}

			Object IEnumerator.Current {get{return Current;}}
		}


		/// <summary>
		/// The nine collection fields are created at field initialization without a parent, and the
		/// constructors link each one to this element. A collection added here also needs a
		/// matching line in SetCollectionParents, or enumerating it throws.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		internal representationCollection Myrepresentations = new representationCollection();
		internal mediaTypeCollection MymediaTypes = new mediaTypeCollection();
		internal languageCollection Mylanguages = new languageCollection();
		internal compressionCollection Mycompressions = new compressionCollection();
		internal integrityCheckCollection MyintegrityChecks = new integrityCheckCollection();
		internal integrityCheckAlgorithmCollection MyintegrityCheckAlgorithms = new integrityCheckAlgorithmCollection();
		internal partTypeCollection MypartTypes = new partTypeCollection();
		internal qualifierCollection Myqualifiers = new qualifierCollection();
		/// <summary>
		/// Wraps an XmlDocument. Like the other three constructors, it links the collections only
		/// after the base constructor has run.
		/// </summary>
		internal en_family (XmlDocument doc) : base (doc) 
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Wraps an existing DOM node, so attributes already on that node are visible at once to
		/// the counts, getters and enumerators.
		/// </summary>
		internal en_family (XmlNode node) : base (node) 
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Builds from another Node wrapper; SetCollectionParents links this instance's own
		/// collections, not those of the source wrapper.
		/// </summary>
		internal en_family (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base (node) 
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Passes namespace, prefix and local name to the base constructor for a newly named
		/// element in the given document.
		/// </summary>
		internal en_family (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base (doc, namespaceURI, prefix, name) 
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Reads the element's own value through GetDomNodeValue and wraps it in a new SchemaString
		/// on every call.
		/// </summary>
		internal SchemaString GetValue()
		{
			return new SchemaString(GetDomNodeValue(domNode));
		}

		/// <summary>
		/// Stores newValue.ToString() as the element's value; a null newValue throws
		/// NullReferenceException before the DOM is touched.
		/// </summary>
		internal void SetValue(ISchemaType newValue)
		{
			SetDomNodeValue(domNode, newValue.ToString());
		}

		/// <summary>
		/// Forwards to SetValue, so both entry points store the same string.
		/// </summary>
		internal void Assign(ISchemaType newValue)
		{
			SetValue(newValue);
		}

		/// <summary>
		/// Property form of GetValue and SetValue with the same conversions; the getter returns a
		/// new SchemaString each time, and the setter calls ToString on the assigned value.
		/// </summary>
		internal SchemaString Value
		{
			get
			{
				return new SchemaString(GetDomNodeValue(domNode));
			}
			set {SetDomNodeValue(domNode, value.ToString());}
		}

		// This method fixes up namespace prefixes so that they are valid within
		// the context of this element.  This is called typically after this
		// element has been moved to be a child of another element.
		internal override void AdjustPrefix()
		{
			// Each loop starts at the first attribute with one name and steps to the next until
			// the helper returns null, so a name with no attributes skips its loop entirely. All
			// nine attribute names are visited, in the same order as the accessor groups below.
			for (XmlNode DomChild = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); DomChild != null; DomChild = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", DomChild))
				InternalAdjustPrefix(DomChild, false);
			for (XmlNode DomChild = GetDomFirstChild(NodeType.Attribute, "", "representation"); DomChild != null; DomChild = GetDomNextChild(NodeType.Attribute, "", "representation", DomChild))
				InternalAdjustPrefix(DomChild, false);
			for (XmlNode DomChild = GetDomFirstChild(NodeType.Attribute, "", "mediaType"); DomChild != null; DomChild = GetDomNextChild(NodeType.Attribute, "", "mediaType", DomChild))
				InternalAdjustPrefix(DomChild, false);
			for (XmlNode DomChild = GetDomFirstChild(NodeType.Attribute, "", "language"); DomChild != null; DomChild = GetDomNextChild(NodeType.Attribute, "", "language", DomChild))
				InternalAdjustPrefix(DomChild, false);
			for (XmlNode DomChild = GetDomFirstChild(NodeType.Attribute, "", "compression"); DomChild != null; DomChild = GetDomNextChild(NodeType.Attribute, "", "compression", DomChild))
				InternalAdjustPrefix(DomChild, false);
			for (XmlNode DomChild = GetDomFirstChild(NodeType.Attribute, "", "integrityCheck"); DomChild != null; DomChild = GetDomNextChild(NodeType.Attribute, "", "integrityCheck", DomChild))
				InternalAdjustPrefix(DomChild, false);
			for (XmlNode DomChild = GetDomFirstChild(NodeType.Attribute, "", "integrityCheckAlgorithm"); DomChild != null; DomChild = GetDomNextChild(NodeType.Attribute, "", "integrityCheckAlgorithm", DomChild))
				InternalAdjustPrefix(DomChild, false);
			for (XmlNode DomChild = GetDomFirstChild(NodeType.Attribute, "", "partType"); DomChild != null; DomChild = GetDomNextChild(NodeType.Attribute, "", "partType", DomChild))
				InternalAdjustPrefix(DomChild, false);
			for (XmlNode DomChild = GetDomFirstChild(NodeType.Attribute, "", "qualifier"); DomChild != null; DomChild = GetDomNextChild(NodeType.Attribute, "", "qualifier", DomChild))
				InternalAdjustPrefix(DomChild, false);
		}

		/// <summary>
		/// Static bounds for nullFlavor: at least 0 and at most 1 occurrence. They are only
		/// reported; the Add and Insert methods here do not compare them with the current count.
		/// </summary>
		internal static int GetnullFlavorMinCount() {return 0;}

		internal static int nullFlavorMinCount {get {return 0;}}
		internal static int GetnullFlavorMaxCount() {return 1;}

		internal static int nullFlavorMaxCount {get {return 1;}}
		/// <summary>
		/// Counts matching attributes in the DOM on each call. The property below returns the same
		/// number, and the enumerator's MoveNext uses it as its bound.
		/// </summary>
		internal int GetnullFlavorCount()
		{
			return DomChildCount(NodeType.Attribute, "", "nullFlavor");
		}

		internal int nullFlavorCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "nullFlavor");
			}
		}

		/// <summary>
		/// True when at least one nullFlavor attribute is present, which lets callers test before
		/// GetnullFlavor reads index 0.
		/// </summary>
		internal bool HasnullFlavor() 
		{
			return HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}
		/// <summary>
		/// Returns a new NullFlavor that is not attached to the element; it reaches the DOM only
		/// when passed to Add, Insert or Replace.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}

		/// <summary>
		/// Looks up the attribute at the given index and wraps its text in a new NullFlavor; with a
		/// maximum of 1, index 0 is the only position a valid element fills.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor",index)));
		}
		/// <summary>
		/// Starts a cursor walk: the first nullFlavor attribute, or null when there is none. A
		/// typical loop starts here, reads each node with GetnullFlavorValueAtCursor and advances
		/// until the cursor is null.
		/// </summary>
		internal XmlNode GetStartingnullFlavorCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
		}
		/// <summary>
		/// Returns the next matching attribute after curNode, or null after the last one, which
		/// ends a cursor loop.
		/// </summary>
		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
		}
		/// <summary>
		/// Reads curNode.Value directly rather than through GetDomNodeValue. A null cursor, as
		/// returned at the end of a walk, raises XmlException with the message "Out of range".
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new NullFlavor(curNode.Value);
		}
		/// <summary>
		/// Shortcut for index 0, the single allowed occurrence; the property below does the same.
		/// </summary>
		internal NullFlavor GetnullFlavor() {return GetnullFlavorAt(0);}

		internal NullFlavor nullFlavor {get {return GetnullFlavorAt(0);}}
		/// <summary>
		/// Removes the attribute at the given index, so the live count and any running enumerator
		/// see one fewer item afterward.
		/// </summary>
		internal void RemovenullFlavorAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor",index);
		}

		/// <summary>
		/// Removes the first occurrence, at index 0.
		/// </summary>
		internal void RemovenullFlavor() 
		{
			RemovenullFlavorAt(0);
		}
		/// <summary>
		/// Appends only when IsNull is false, so a value in its null state is silently dropped and
		/// leaves the element unchanged.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			if(!((NullFlavor)(newValue)).IsNull())
				AppendDomChild(NodeType.Attribute, "", "nullFlavor", ((NullFlavor)(newValue)).ToString());
		}
		/// <summary>
		/// Same IsNull guard as Add, but places the new attribute at the given index instead of at
		/// the end.
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if(!((NullFlavor)(newValue)).IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "nullFlavor",index, ((NullFlavor)(newValue)).ToString());
		}
		/// <summary>
		/// Unlike Add and Insert, this has no IsNull check: it always writes ToString() of the
		/// value over the attribute at the index.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor",index, ((NullFlavor)(newValue)).ToString());
		}

		/// <summary>
		/// representation has the same 0..1 bounds as every other attribute here.
		/// </summary>
		internal static int GetrepresentationMinCount() {return 0;}

		internal static int representationMinCount {get {return 0;}}
		internal static int GetrepresentationMaxCount() {return 1;}

		internal static int representationMaxCount {get {return 1;}}
		/// <summary>
		/// Live count of representation attributes, reread from the DOM on every call.
		/// </summary>
		internal int GetrepresentationCount()
		{
			return DomChildCount(NodeType.Attribute, "", "representation");
		}

		internal int representationCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "representation");
			}
		}

		internal bool Hasrepresentation() 
		{
			return HasDomChild(NodeType.Attribute, "", "representation");
		}
		internal BinaryDataEncoding Newrepresentation()
		{
			return new BinaryDataEncoding();
		}

		/// <summary>
		/// Wraps the text of the indexed representation attribute in a new BinaryDataEncoding.
		/// </summary>
		internal BinaryDataEncoding GetrepresentationAt(int index)
		{
			return new BinaryDataEncoding(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "representation",index)));
		}
		internal XmlNode GetStartingrepresentationCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "representation");
		}
		internal XmlNode GetAdvancedrepresentationCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "representation", curNode);
		}
		/// <summary>
		/// Reads the cursor node's Value directly; a null cursor raises XmlException "Out of
		/// range".
		/// </summary>
		internal BinaryDataEncoding GetrepresentationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new BinaryDataEncoding(curNode.Value);
		}
		internal BinaryDataEncoding Getrepresentation() {return GetrepresentationAt(0);}

		internal BinaryDataEncoding representation {get {return GetrepresentationAt(0);}}
		internal void RemoverepresentationAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "representation",index);
		}

		internal void Removerepresentation() 
		{
			RemoverepresentationAt(0);
		}
		/// <summary>
		/// Skips values whose IsNull is true; otherwise appends the value's ToString() as a
		/// representation attribute.
		/// </summary>
		internal void Addrepresentation(BinaryDataEncoding newValue)
		{
			if(!((BinaryDataEncoding)(newValue)).IsNull())
				AppendDomChild(NodeType.Attribute, "", "representation", ((BinaryDataEncoding)(newValue)).ToString());
		}
		internal void InsertrepresentationAt(BinaryDataEncoding newValue, int index)
		{
			if(!((BinaryDataEncoding)(newValue)).IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "representation",index, ((BinaryDataEncoding)(newValue)).ToString());
		}
		/// <summary>
		/// Writes without an IsNull check, so the replacement always goes through.
		/// </summary>
		internal void ReplacerepresentationAt(BinaryDataEncoding newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "representation",index, ((BinaryDataEncoding)(newValue)).ToString());
		}

		/// <summary>
		/// mediaType may occur 0 or 1 times.
		/// </summary>
		internal static int GetmediaTypeMinCount() {return 0;}

		internal static int mediaTypeMinCount {get {return 0;}}
		internal static int GetmediaTypeMaxCount() {return 1;}

		internal static int mediaTypeMaxCount {get {return 1;}}
		internal int GetmediaTypeCount()
		{
			return DomChildCount(NodeType.Attribute, "", "mediaType");
		}

		internal int mediaTypeCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "mediaType");
			}
		}

		internal bool HasmediaType() 
		{
			return HasDomChild(NodeType.Attribute, "", "mediaType");
		}
		internal SchemaString NewmediaType()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Returns the indexed mediaType attribute's text as a new SchemaString.
		/// </summary>
		internal SchemaString GetmediaTypeAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "mediaType",index)));
		}
		internal XmlNode GetStartingmediaTypeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "mediaType");
		}
		internal XmlNode GetAdvancedmediaTypeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "mediaType", curNode);
		}
		/// <summary>
		/// Same null-cursor rule as the other cursor readers: null gives XmlException "Out of
		/// range".
		/// </summary>
		internal SchemaString GetmediaTypeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}
		internal SchemaString GetmediaType() {return GetmediaTypeAt(0);}

		internal SchemaString mediaType {get {return GetmediaTypeAt(0);}}
		internal void RemovemediaTypeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "mediaType",index);
		}

		internal void RemovemediaType() 
		{
			RemovemediaTypeAt(0);
		}
		/// <summary>
		/// Values in their null state are not appended.
		/// </summary>
		internal void AddmediaType(SchemaString newValue)
		{
			if(!((SchemaString)(newValue)).IsNull())
				AppendDomChild(NodeType.Attribute, "", "mediaType", ((SchemaString)(newValue)).ToString());
		}
		internal void InsertmediaTypeAt(SchemaString newValue, int index)
		{
			if(!((SchemaString)(newValue)).IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "mediaType",index, ((SchemaString)(newValue)).ToString());
		}
		/// <summary>
		/// Overwrites the indexed mediaType with no IsNull check.
		/// </summary>
		internal void ReplacemediaTypeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "mediaType",index, ((SchemaString)(newValue)).ToString());
		}

		/// <summary>
		/// language may occur 0 or 1 times.
		/// </summary>
		internal static int GetlanguageMinCount() {return 0;}

		internal static int languageMinCount {get {return 0;}}
		internal static int GetlanguageMaxCount() {return 1;}

		internal static int languageMaxCount {get {return 1;}}
		internal int GetlanguageCount()
		{
			return DomChildCount(NodeType.Attribute, "", "language");
		}

		internal int languageCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "language");
			}
		}

		internal bool Haslanguage() 
		{
			return HasDomChild(NodeType.Attribute, "", "language");
		}
		internal SchemaString Newlanguage()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Wraps the indexed language attribute's text in a new SchemaString.
		/// </summary>
		internal SchemaString GetlanguageAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "language",index)));
		}
		internal XmlNode GetStartinglanguageCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "language");
		}
		internal XmlNode GetAdvancedlanguageCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "language", curNode);
		}
		/// <summary>
		/// A null cursor gives XmlException "Out of range"; otherwise the node's Value is wrapped.
		/// </summary>
		internal SchemaString GetlanguageValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}
		internal SchemaString Getlanguage() {return GetlanguageAt(0);}

		internal SchemaString language {get {return GetlanguageAt(0);}}
		internal void RemovelanguageAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "language",index);
		}

		internal void Removelanguage() 
		{
			RemovelanguageAt(0);
		}
		/// <summary>
		/// Values in their null state are not appended.
		/// </summary>
		internal void Addlanguage(SchemaString newValue)
		{
			if(!((SchemaString)(newValue)).IsNull())
				AppendDomChild(NodeType.Attribute, "", "language", ((SchemaString)(newValue)).ToString());
		}
		internal void InsertlanguageAt(SchemaString newValue, int index)
		{
			if(!((SchemaString)(newValue)).IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "language",index, ((SchemaString)(newValue)).ToString());
		}
		/// <summary>
		/// Overwrites the indexed language with no IsNull check.
		/// </summary>
		internal void ReplacelanguageAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "language",index, ((SchemaString)(newValue)).ToString());
		}

		/// <summary>
		/// compression may occur 0 or 1 times.
		/// </summary>
		internal static int GetcompressionMinCount() {return 0;}

		internal static int compressionMinCount {get {return 0;}}
		internal static int GetcompressionMaxCount() {return 1;}

		internal static int compressionMaxCount {get {return 1;}}
		internal int GetcompressionCount()
		{
			return DomChildCount(NodeType.Attribute, "", "compression");
		}

		internal int compressionCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "compression");
			}
		}

		internal bool Hascompression() 
		{
			return HasDomChild(NodeType.Attribute, "", "compression");
		}
		internal CompressionAlgorithm Newcompression()
		{
			return new CompressionAlgorithm();
		}

		/// <summary>
		/// Wraps the indexed compression attribute's text in a new CompressionAlgorithm.
		/// </summary>
		internal CompressionAlgorithm GetcompressionAt(int index)
		{
			return new CompressionAlgorithm(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "compression",index)));
		}
		internal XmlNode GetStartingcompressionCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "compression");
		}
		internal XmlNode GetAdvancedcompressionCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "compression", curNode);
		}
		/// <summary>
		/// A null cursor gives XmlException "Out of range".
		/// </summary>
		internal CompressionAlgorithm GetcompressionValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new CompressionAlgorithm(curNode.Value);
		}
		internal CompressionAlgorithm Getcompression() {return GetcompressionAt(0);}

		internal CompressionAlgorithm compression {get {return GetcompressionAt(0);}}
		internal void RemovecompressionAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "compression",index);
		}

		internal void Removecompression() 
		{
			RemovecompressionAt(0);
		}
		/// <summary>
		/// Appends only when IsNull is false.
		/// </summary>
		internal void Addcompression(CompressionAlgorithm newValue)
		{
			if(!((CompressionAlgorithm)(newValue)).IsNull())
				AppendDomChild(NodeType.Attribute, "", "compression", ((CompressionAlgorithm)(newValue)).ToString());
		}
		internal void InsertcompressionAt(CompressionAlgorithm newValue, int index)
		{
			if(!((CompressionAlgorithm)(newValue)).IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "compression",index, ((CompressionAlgorithm)(newValue)).ToString());
		}
		/// <summary>
		/// Overwrites the indexed compression with no IsNull check.
		/// </summary>
		internal void ReplacecompressionAt(CompressionAlgorithm newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "compression",index, ((CompressionAlgorithm)(newValue)).ToString());
		}

		/// <summary>
		/// integrityCheck may occur 0 or 1 times.
		/// </summary>
		internal static int GetintegrityCheckMinCount() {return 0;}

		internal static int integrityCheckMinCount {get {return 0;}}
		internal static int GetintegrityCheckMaxCount() {return 1;}

		internal static int integrityCheckMaxCount {get {return 1;}}
		internal int GetintegrityCheckCount()
		{
			return DomChildCount(NodeType.Attribute, "", "integrityCheck");
		}

		internal int integrityCheckCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "integrityCheck");
			}
		}

		internal bool HasintegrityCheck() 
		{
			return HasDomChild(NodeType.Attribute, "", "integrityCheck");
		}
		internal SchemaBase64Binary NewintegrityCheck()
		{
			return new SchemaBase64Binary();
		}

		/// <summary>
		/// Builds a SchemaBase64Binary from the attribute text; the text is passed to its
		/// constructor as is.
		/// </summary>
		internal SchemaBase64Binary GetintegrityCheckAt(int index)
		{
			return new SchemaBase64Binary(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "integrityCheck",index)));
		}
		internal XmlNode GetStartingintegrityCheckCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "integrityCheck");
		}
		internal XmlNode GetAdvancedintegrityCheckCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "integrityCheck", curNode);
		}
		/// <summary>
		/// A null cursor gives XmlException "Out of range"; otherwise the node's Value goes to the
		/// SchemaBase64Binary constructor.
		/// </summary>
		internal SchemaBase64Binary GetintegrityCheckValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new SchemaBase64Binary(curNode.Value);
		}
		internal SchemaBase64Binary GetintegrityCheck() {return GetintegrityCheckAt(0);}

		internal SchemaBase64Binary integrityCheck {get {return GetintegrityCheckAt(0);}}
		internal void RemoveintegrityCheckAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "integrityCheck",index);
		}

		internal void RemoveintegrityCheck() 
		{
			RemoveintegrityCheckAt(0);
		}
		/// <summary>
		/// Stores the value's ToString() form and skips it when IsNull is true.
		/// </summary>
		internal void AddintegrityCheck(SchemaBase64Binary newValue)
		{
			if(!((SchemaBase64Binary)(newValue)).IsNull())
				AppendDomChild(NodeType.Attribute, "", "integrityCheck", ((SchemaBase64Binary)(newValue)).ToString());
		}
		internal void InsertintegrityCheckAt(SchemaBase64Binary newValue, int index)
		{
			if(!((SchemaBase64Binary)(newValue)).IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "integrityCheck",index, ((SchemaBase64Binary)(newValue)).ToString());
		}
		/// <summary>
		/// Overwrites the indexed integrityCheck with no IsNull check.
		/// </summary>
		internal void ReplaceintegrityCheckAt(SchemaBase64Binary newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "integrityCheck",index, ((SchemaBase64Binary)(newValue)).ToString());
		}

		/// <summary>
		/// integrityCheckAlgorithm may occur 0 or 1 times.
		/// </summary>
		internal static int GetintegrityCheckAlgorithmMinCount() {return 0;}

		internal static int integrityCheckAlgorithmMinCount {get {return 0;}}
		internal static int GetintegrityCheckAlgorithmMaxCount() {return 1;}

		internal static int integrityCheckAlgorithmMaxCount {get {return 1;}}
		internal int GetintegrityCheckAlgorithmCount()
		{
			return DomChildCount(NodeType.Attribute, "", "integrityCheckAlgorithm");
		}

		internal int integrityCheckAlgorithmCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "integrityCheckAlgorithm");
			}
		}

		internal bool HasintegrityCheckAlgorithm() 
		{
			return HasDomChild(NodeType.Attribute, "", "integrityCheckAlgorithm");
		}
		internal IntegrityCheckAlgorithm NewintegrityCheckAlgorithm()
		{
			return new IntegrityCheckAlgorithm();
		}

		/// <summary>
		/// Wraps the indexed attribute's text in a new IntegrityCheckAlgorithm.
		/// </summary>
		internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithmAt(int index)
		{
			return new IntegrityCheckAlgorithm(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm",index)));
		}
		internal XmlNode GetStartingintegrityCheckAlgorithmCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "integrityCheckAlgorithm");
		}
		internal XmlNode GetAdvancedintegrityCheckAlgorithmCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "integrityCheckAlgorithm", curNode);
		}
		/// <summary>
		/// A null cursor gives XmlException "Out of range".
		/// </summary>
		internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithmValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new IntegrityCheckAlgorithm(curNode.Value);
		}
		internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithm() {return GetintegrityCheckAlgorithmAt(0);}

		internal IntegrityCheckAlgorithm integrityCheckAlgorithm {get {return GetintegrityCheckAlgorithmAt(0);}}
		internal void RemoveintegrityCheckAlgorithmAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm",index);
		}

		internal void RemoveintegrityCheckAlgorithm() 
		{
			RemoveintegrityCheckAlgorithmAt(0);
		}
		/// <summary>
		/// Appends only when IsNull is false.
		/// </summary>
		internal void AddintegrityCheckAlgorithm(IntegrityCheckAlgorithm newValue)
		{
			if(!((IntegrityCheckAlgorithm)(newValue)).IsNull())
				AppendDomChild(NodeType.Attribute, "", "integrityCheckAlgorithm", ((IntegrityCheckAlgorithm)(newValue)).ToString());
		}
		internal void InsertintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index)
		{
			if(!((IntegrityCheckAlgorithm)(newValue)).IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm",index, ((IntegrityCheckAlgorithm)(newValue)).ToString());
		}
		/// <summary>
		/// Overwrites the indexed integrityCheckAlgorithm with no IsNull check.
		/// </summary>
		internal void ReplaceintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm",index, ((IntegrityCheckAlgorithm)(newValue)).ToString());
		}

		/// <summary>
		/// partType may occur 0 or 1 times.
		/// </summary>
		internal static int GetpartTypeMinCount() {return 0;}

		internal static int partTypeMinCount {get {return 0;}}
		internal static int GetpartTypeMaxCount() {return 1;}

		internal static int partTypeMaxCount {get {return 1;}}
		internal int GetpartTypeCount()
		{
			return DomChildCount(NodeType.Attribute, "", "partType");
		}

		internal int partTypeCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "partType");
			}
		}

		internal bool HaspartType() 
		{
			return HasDomChild(NodeType.Attribute, "", "partType");
		}
		internal SchemaString NewpartType()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Wraps the indexed partType attribute's text in a new SchemaString.
		/// </summary>
		internal SchemaString GetpartTypeAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "partType",index)));
		}
		internal XmlNode GetStartingpartTypeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "partType");
		}
		internal XmlNode GetAdvancedpartTypeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "partType", curNode);
		}
		/// <summary>
		/// A null cursor gives XmlException "Out of range".
		/// </summary>
		internal SchemaString GetpartTypeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}
		internal SchemaString GetpartType() {return GetpartTypeAt(0);}

		internal SchemaString partType {get {return GetpartTypeAt(0);}}
		internal void RemovepartTypeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "partType",index);
		}

		internal void RemovepartType() 
		{
			RemovepartTypeAt(0);
		}
		/// <summary>
		/// Appends only when IsNull is false.
		/// </summary>
		internal void AddpartType(SchemaString newValue)
		{
			if(!((SchemaString)(newValue)).IsNull())
				AppendDomChild(NodeType.Attribute, "", "partType", ((SchemaString)(newValue)).ToString());
		}
		internal void InsertpartTypeAt(SchemaString newValue, int index)
		{
			if(!((SchemaString)(newValue)).IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "partType",index, ((SchemaString)(newValue)).ToString());
		}
		/// <summary>
		/// Overwrites the indexed partType with no IsNull check.
		/// </summary>
		internal void ReplacepartTypeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "partType",index, ((SchemaString)(newValue)).ToString());
		}

		/// <summary>
		/// qualifier may occur 0 or 1 times.
		/// </summary>
		internal static int GetqualifierMinCount() {return 0;}

		internal static int qualifierMinCount {get {return 0;}}
		internal static int GetqualifierMaxCount() {return 1;}

		internal static int qualifierMaxCount {get {return 1;}}
		internal int GetqualifierCount()
		{
			return DomChildCount(NodeType.Attribute, "", "qualifier");
		}

		internal int qualifierCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "qualifier");
			}
		}

		internal bool Hasqualifier() 
		{
			return HasDomChild(NodeType.Attribute, "", "qualifier");
		}
		internal SchemaString Newqualifier()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Wraps the indexed qualifier attribute's text in a new SchemaString.
		/// </summary>
		internal SchemaString GetqualifierAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "qualifier",index)));
		}
		internal XmlNode GetStartingqualifierCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "qualifier");
		}
		internal XmlNode GetAdvancedqualifierCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "qualifier", curNode);
		}
		/// <summary>
		/// A null cursor gives XmlException "Out of range".
		/// </summary>
		internal SchemaString GetqualifierValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}
		internal SchemaString Getqualifier() {return GetqualifierAt(0);}

		internal SchemaString qualifier {get {return GetqualifierAt(0);}}
		internal void RemovequalifierAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "qualifier",index);
		}

		internal void Removequalifier() 
		{
			RemovequalifierAt(0);
		}
		/// <summary>
		/// Appends only when IsNull is false.
		/// </summary>
		internal void Addqualifier(SchemaString newValue)
		{
			if(!((SchemaString)(newValue)).IsNull())
				AppendDomChild(NodeType.Attribute, "", "qualifier", ((SchemaString)(newValue)).ToString());
		}
		internal void InsertqualifierAt(SchemaString newValue, int index)
		{
			if(!((SchemaString)(newValue)).IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "qualifier",index, ((SchemaString)(newValue)).ToString());
		}
		/// <summary>
		/// Overwrites the indexed qualifier with no IsNull check.
		/// </summary>
		internal void ReplacequalifierAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "qualifier",index, ((SchemaString)(newValue)).ToString());
		}

		/// <summary>
		/// Appends a text child with empty namespace and name; unlike the attribute adders, there
		/// is no IsNull check, so the ToString() result is always passed on.
		/// </summary>
		internal void AddTextNode(SchemaString newValue) 
		{
			AppendDomChild(NodeType.Text,"","",newValue.ToString());
		}
		/// <summary>
		/// The name argument supplies the processing instruction's target and newValue its data,
		/// both converted with ToString().
		/// </summary>
		internal void AddProcessingInstruction(SchemaString name, SchemaString newValue) 
		{
			AppendDomChild(NodeType.ProcessingInstruction,"",name.ToString(),newValue.ToString());
		}
		/// <summary>
		/// Appends a CDATA child whose content is newValue.ToString(), with empty namespace and
		/// name.
		/// </summary>
		internal void AddCDataNode(SchemaString newValue) 
		{
			AppendDomChild(NodeType.CData,"","",newValue.ToString());
		}
		/// <summary>
		/// Appends an XML comment child whose text is newValue.ToString().
		/// </summary>
		internal void AddComment(SchemaString newValue) 
		{
			AppendDomChild(NodeType.Comment,"","",newValue.ToString());
		}

		/// <summary>
		/// Called from every constructor after the base constructor; it gives each of the nine
		/// collections this element as parent, without which their enumerators would dereference
		/// null on the first MoveNext.
		/// </summary>
		private void SetCollectionParents()
		{
			MynullFlavors.Parent = this;
			Myrepresentations.Parent = this;
			MymediaTypes.Parent = this;
			Mylanguages.Parent = this;
			Mycompressions.Parent = this;
			MyintegrityChecks.Parent = this;
			MyintegrityCheckAlgorithms.Parent = this;
			MypartTypes.Parent = this;
			Myqualifiers.Parent = this;
		}
	}
}

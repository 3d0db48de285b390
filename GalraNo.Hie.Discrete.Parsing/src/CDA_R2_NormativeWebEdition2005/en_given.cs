/*
 * Wraps one XML element as a Node. It exposes the element's text value and nine optional
 * attributes: nullFlavor, representation, mediaType, language, compression, integrityCheck,
 * integrityCheckAlgorithm, partType and qualifier. Each attribute gets the same member set: static
 * min/max counts, a live count and presence test, indexed get, insert, replace and remove, a
 * cursor walk over the matching XmlNode objects, and a collection/enumerator pair. Every read and
 * write goes through inherited DOM helpers, and the class holds no attribute values itself. The
 * nine collection fields are created by field initializers but only receive their owner when a
 * constructor calls SetCollectionParents, so every constructor must end with that call.
 */
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	/// <summary>
	/// All DOM access is inherited from Node, including domNode, which the Value members read and
	/// write.
	/// </summary>
	internal class en_given : Node 		  
	{
		/// <summary>
		/// The four constructors mirror the Node base constructors: from an XmlDocument, an
		/// existing XmlNode, another Node, or a Document with namespace, prefix and local name.
		/// Each body calls SetCollectionParents after the base constructor has run. Without it the
		/// collection Parent fields stay null, and the first MoveNext on one of their enumerators
		/// would throw NullReferenceException when it reads the parent's count.
		/// </summary>
		internal en_given(XmlDocument doc) : base(doc)
		{SetCollectionParents();}
		internal en_given(XmlNode node) : base(node)
		{SetCollectionParents();}
		internal en_given(Node node) : base(node)
		{SetCollectionParents();}
		internal en_given(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{SetCollectionParents();}

			 

		/// <summary>
		/// Reads domNode's value through GetDomNodeValue and wraps it in a new SchemaString on each
		/// call, so two calls return separate wrapper objects.
		/// </summary>
		internal SchemaString GetValue()
		{			
			return new SchemaString(GetDomNodeValue(domNode));
		}

		/// <summary>
		/// Accepts any ISchemaType and stores its ToString() text as the node value, so the written
		/// text is decided entirely by the argument's ToString. A null argument throws
		/// NullReferenceException before SetDomNodeValue is reached.
		/// </summary>
		internal void SetValue(ISchemaType newValue)
		{
			SetDomNodeValue(domNode, newValue.ToString());
		}

		/// <summary>
		/// Only forwards to SetValue, so both names write the same text.
		/// </summary>
		internal void Assign(ISchemaType newValue)
		{
			SetValue(newValue);
		}

		/// <summary>
		/// Property form of GetValue and SetValue. The setter takes a SchemaString rather than any
		/// ISchemaType but writes its ToString() the same way.
		/// </summary>
		internal SchemaString Value
		{
			get
			{
				return new SchemaString(GetDomNodeValue(domNode));
			}
			set
			{
				SetDomNodeValue(domNode, value.ToString());
			}
		}


		/// <summary>
		/// For each of the nine attribute names, this walks every attribute node with that local
		/// name and an empty namespace string and passes it to InternalAdjustPrefix with false. The
		/// list must stay in step with the attribute sections below: an attribute added elsewhere
		/// but not here would be skipped by this pass.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// One cursor is reused by all nine loops. Each loop restarts it with GetDomFirstChild
			// and ends once the advance leaves it null.
			XmlNode tmpNode;
			for (tmpNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", tmpNode))
				InternalAdjustPrefix(tmpNode, false);
			for (tmpNode = GetDomFirstChild(NodeType.Attribute, "", "representation"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Attribute, "", "representation", tmpNode))
				InternalAdjustPrefix(tmpNode, false);
			for (tmpNode = GetDomFirstChild(NodeType.Attribute, "", "mediaType"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Attribute, "", "mediaType", tmpNode))
				InternalAdjustPrefix(tmpNode, false);
			for (tmpNode = GetDomFirstChild(NodeType.Attribute, "", "language"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Attribute, "", "language", tmpNode))
				InternalAdjustPrefix(tmpNode, false);
			for (tmpNode = GetDomFirstChild(NodeType.Attribute, "", "compression"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Attribute, "", "compression", tmpNode))
				InternalAdjustPrefix(tmpNode, false);
			for (tmpNode = GetDomFirstChild(NodeType.Attribute, "", "integrityCheck"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Attribute, "", "integrityCheck", tmpNode))
				InternalAdjustPrefix(tmpNode, false);
			for (tmpNode = GetDomFirstChild(NodeType.Attribute, "", "integrityCheckAlgorithm"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Attribute, "", "integrityCheckAlgorithm", tmpNode))
				InternalAdjustPrefix(tmpNode, false);
			for (tmpNode = GetDomFirstChild(NodeType.Attribute, "", "partType"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Attribute, "", "partType", tmpNode))
				InternalAdjustPrefix(tmpNode, false);
			for (tmpNode = GetDomFirstChild(NodeType.Attribute, "", "qualifier"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Attribute, "", "qualifier", tmpNode))
				InternalAdjustPrefix(tmpNode, false);
		}		
		/// <summary>
		/// nullFlavor may occur 0 times, so the attribute is optional. The static method and the
		/// property below return the same constant.
		/// </summary>
		internal static int GetnullFlavorMinCount()
		{
			return 0;
		}

		internal static int nullFlavorMinCount
		{
			get
			{
				return 0;
			}		
		}	

		/// <summary>
		/// A view over the nullFlavor attributes of its parent that stores no items itself. It
		/// holds only the owner reference, set through the write-only Parent property, and each
		/// GetEnumerator call creates a new enumerator over that owner.
		/// </summary>
		internal class nullFlavorCollection : IEnumerable
		{
			private en_given parent;
			internal en_given Parent
			{
				set { parent = value; }
			}
		
			/// <summary>
			/// Typed form returning nullFlavorEnumerator. The explicit IEnumerable implementation
			/// below forwards here, so non-generic callers get the same enumerator.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Created by its field initializer when the object is built. Its Parent is assigned by
		/// SetCollectionParents, which each constructor calls.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();

		/// <summary>
		/// Index-based enumerator that asks the parent for the count and the value at every step
		/// instead of taking a snapshot of the attributes.
		/// </summary>
		internal class nullFlavorEnumerator : IEnumerator
		{

			private int nIndex;
			en_given parent;
			internal nullFlavorEnumerator(en_given par)
			{
				parent = par;
				// Starts before the first item, so Current only has meaning after a MoveNext that
				// returned true.
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Increments first, then compares with parent.nullFlavorCount, which is read again
			/// from the DOM on every call. With one nullFlavor attribute, the first call sets
			/// nIndex to 0 and 0 &lt; 1 gives true; the second sets 1 and 1 &lt; 1 gives false.
			/// Removing the attribute mid-iteration therefore ends the walk early.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}

			/// <summary>
			/// Builds a new NullFlavor from the attribute at nIndex, through GetnullFlavorAt, on
			/// every read.
			/// </summary>
			internal NullFlavor Current
			{
				get
				{
					return(parent.GetnullFlavorAt(nIndex));
				}
			}

			/// <summary>
			/// Non-generic form that returns the typed Current as object.
			/// </summary>
			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}				
		}

		/// <summary>
		/// nullFlavor may occur at most once. The limit is only reported here; AddnullFlavor and
		/// InsertnullFlavorAt do not consult it.
		/// </summary>
		internal static int GetnullFlavorMaxCount()
		{
			return 1;
		}

		internal static int nullFlavorMaxCount
		{
			get
			{
				return 1;
			}		
		}			

		/// <summary>
		/// Counts attribute children named nullFlavor with an empty namespace string. XML forbids
		/// duplicate attributes on one element, so in parsed input the result is 0 or 1.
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
		/// Presence test to call before GetnullFlavor or the nullFlavor property, both of which
		/// read index 0.
		/// </summary>
		internal bool HasnullFlavor()
		{
			return HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}
	
		/// <summary>
		/// Returns a NullFlavor from its parameterless constructor. It touches no DOM node until it
		/// is passed to AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}

		/// <summary>
		/// Finds the index-th matching attribute with GetDomChildAt, reads its value with
		/// GetDomNodeValue, and wraps that text in a new NullFlavor. When the attribute is present,
		/// index 0 is its only position.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}

		/// <summary>
		/// Cursor walk: start here, read each node with GetnullFlavorValueAtCursor, move on with
		/// GetAdvancednullFlavorCursor, and stop when the cursor is null.
		/// </summary>
		internal XmlNode GetStartingnullFlavorCursor()
		{
			return(GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"));
		}

		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode));
		}

		/// <summary>
		/// A null cursor raises XmlException with the message Out of range, so callers test the
		/// cursor before reading. Otherwise it reads curNode.Value directly, not through
		/// GetDomNodeValue as GetnullFlavorAt does.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return(new NullFlavor(curNode.Value));
		}

		/// <summary>
		/// Single-value shortcut for index 0, matching the maximum count of 1. The nullFlavor
		/// property below does the same.
		/// </summary>
		internal NullFlavor GetnullFlavor()
		{
			return GetnullFlavorAt(0);
		}

		internal NullFlavor nullFlavor
		{
			get
			{
				return GetnullFlavorAt(0);
			}
		}

		/// <summary>
		/// Removes the index-th matching attribute with RemoveDomChildAt. RemovenullFlavor below
		/// passes 0.
		/// </summary>
		internal void RemovenullFlavorAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}

		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}

	
		/// <summary>
		/// Appends the attribute with the value's ToString() text only when IsNull() returns false.
		/// A value that reports null is ignored and the DOM is left unchanged, while a null
		/// reference throws NullReferenceException at the IsNull call.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}		
	
		/// <summary>
		/// Uses the same IsNull guard as AddnullFlavor, then inserts at the given position among
		/// the nullFlavor attributes.
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// Unlike Add and Insert, this has no IsNull check: the value's ToString() text is written
		/// at the index whatever IsNull would report.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
				ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		/// <summary>
		/// representation follows the nullFlavor pattern: at least 0 and at most 1 occurrence, with
		/// values wrapped in BinaryDataEncoding built from the attribute text.
		/// </summary>
		internal static int GetrepresentationMinCount()
		{
			return 0;
		}

		internal static int representationMinCount
		{
			get
			{
				return 0;
			}		
		}	

		/// <summary>
		/// Stores only the owner set by SetCollectionParents; every GetEnumerator call starts a
		/// fresh walk from index -1.
		/// </summary>
		internal class representationCollection : IEnumerable
		{
			private en_given parent;
			internal en_given Parent
			{
				set { parent = value; }
			}
		
			internal representationEnumerator GetEnumerator()
			{
				return new representationEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Its Parent is assigned in SetCollectionParents; until then its enumerators have no owner
		/// to count against.
		/// </summary>
		internal representationCollection Myrepresentations = new representationCollection();

		internal class representationEnumerator : IEnumerator
		{

			private int nIndex;
			en_given parent;
			internal representationEnumerator(en_given par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Re-reads representationCount on each step, so the walk follows attribute changes
			/// made between calls.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.representationCount);
			}

			internal BinaryDataEncoding Current
			{
				get
				{
					return(parent.GetrepresentationAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}				
		}

		/// <summary>
		/// Reported upper bound of 1. Addrepresentation and InsertrepresentationAt do not compare
		/// against it.
		/// </summary>
		internal static int GetrepresentationMaxCount()
		{
			return 1;
		}

		internal static int representationMaxCount
		{
			get
			{
				return 1;
			}		
		}			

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
		/// Wraps the text of the index-th representation attribute in a new BinaryDataEncoding. The
		/// same path serves the enumerator's Current and the representation property.
		/// </summary>
		internal BinaryDataEncoding GetrepresentationAt(int index)
		{
			return new BinaryDataEncoding(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "representation", index)));
		}

		internal XmlNode GetStartingrepresentationCursor()
		{
			return(GetDomFirstChild(NodeType.Attribute, "", "representation"));
		}

		internal XmlNode GetAdvancedrepresentationCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Attribute, "", "representation", curNode));
		}

		/// <summary>
		/// Throws XmlException on a null cursor; otherwise builds the BinaryDataEncoding from
		/// curNode.Value.
		/// </summary>
		internal BinaryDataEncoding GetrepresentationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return(new BinaryDataEncoding(curNode.Value));
		}

		internal BinaryDataEncoding Getrepresentation()
		{
			return GetrepresentationAt(0);
		}

		internal BinaryDataEncoding representation
		{
			get
			{
				return GetrepresentationAt(0);
			}
		}

		internal void RemoverepresentationAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "representation", index);
		}

		internal void Removerepresentation()
		{
			RemoverepresentationAt(0);
		}

	
		/// <summary>
		/// A value whose IsNull() returns true adds nothing, so a caller cannot tell from this
		/// method whether the attribute was written.
		/// </summary>
		internal void Addrepresentation(BinaryDataEncoding newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "representation", newValue.ToString());
		}		
	
		internal void InsertrepresentationAt(BinaryDataEncoding newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "representation", index, newValue.ToString());
		}

		/// <summary>
		/// No IsNull guard here, unlike Addrepresentation and InsertrepresentationAt.
		/// </summary>
		internal void ReplacerepresentationAt(BinaryDataEncoding newValue, int index)
		{
				ReplaceDomChildAt(NodeType.Attribute, "", "representation", index, newValue.ToString());
		}
		/// <summary>
		/// mediaType uses the same pattern with plain SchemaString values: optional, at most one
		/// occurrence.
		/// </summary>
		internal static int GetmediaTypeMinCount()
		{
			return 0;
		}

		internal static int mediaTypeMinCount
		{
			get
			{
				return 0;
			}		
		}	

		/// <summary>
		/// A view over the mediaType attributes, reading through its parent each time it is
		/// enumerated.
		/// </summary>
		internal class mediaTypeCollection : IEnumerable
		{
			private en_given parent;
			internal en_given Parent
			{
				set { parent = value; }
			}
		
			internal mediaTypeEnumerator GetEnumerator()
			{
				return new mediaTypeEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal mediaTypeCollection MymediaTypes = new mediaTypeCollection();

		internal class mediaTypeEnumerator : IEnumerator
		{

			private int nIndex;
			en_given parent;
			internal mediaTypeEnumerator(en_given par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Increments, then checks against the live mediaTypeCount. With no mediaType
			/// attribute, the first call sets nIndex to 0 and 0 &lt; 0 returns false, so the loop
			/// body never runs.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.mediaTypeCount);
			}

			internal SchemaString Current
			{
				get
				{
					return(parent.GetmediaTypeAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}				
		}

		internal static int GetmediaTypeMaxCount()
		{
			return 1;
		}

		internal static int mediaTypeMaxCount
		{
			get
			{
				return 1;
			}		
		}			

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
		/// Builds a new SchemaString from the index-th mediaType attribute's value.
		/// </summary>
		internal SchemaString GetmediaTypeAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "mediaType", index)));
		}

		internal XmlNode GetStartingmediaTypeCursor()
		{
			return(GetDomFirstChild(NodeType.Attribute, "", "mediaType"));
		}

		internal XmlNode GetAdvancedmediaTypeCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Attribute, "", "mediaType", curNode));
		}

		/// <summary>
		/// Reads curNode.Value directly after the null check, which throws XmlException with Out of
		/// range.
		/// </summary>
		internal SchemaString GetmediaTypeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return(new SchemaString(curNode.Value));
		}

		internal SchemaString GetmediaType()
		{
			return GetmediaTypeAt(0);
		}

		internal SchemaString mediaType
		{
			get
			{
				return GetmediaTypeAt(0);
			}
		}

		internal void RemovemediaTypeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "mediaType", index);
		}

		internal void RemovemediaType()
		{
			RemovemediaTypeAt(0);
		}

	
		/// <summary>
		/// Appends only when IsNull() is false; a null reference throws at the IsNull call.
		/// </summary>
		internal void AddmediaType(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "mediaType", newValue.ToString());
		}		
	
		internal void InsertmediaTypeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "mediaType", index, newValue.ToString());
		}

		internal void ReplacemediaTypeAt(SchemaString newValue, int index)
		{
				ReplaceDomChildAt(NodeType.Attribute, "", "mediaType", index, newValue.ToString());
		}
		/// <summary>
		/// language follows the same optional, single-occurrence pattern, with SchemaString values.
		/// </summary>
		internal static int GetlanguageMinCount()
		{
			return 0;
		}

		internal static int languageMinCount
		{
			get
			{
				return 0;
			}		
		}	

		internal class languageCollection : IEnumerable
		{
			private en_given parent;
			internal en_given Parent
			{
				set { parent = value; }
			}
		
			internal languageEnumerator GetEnumerator()
			{
				return new languageEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal languageCollection Mylanguages = new languageCollection();

		internal class languageEnumerator : IEnumerator
		{

			private int nIndex;
			en_given parent;
			internal languageEnumerator(en_given par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// The count is taken from the DOM at each step rather than once at the start.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.languageCount);
			}

			internal SchemaString Current
			{
				get
				{
					return(parent.GetlanguageAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}				
		}

		internal static int GetlanguageMaxCount()
		{
			return 1;
		}

		internal static int languageMaxCount
		{
			get
			{
				return 1;
			}		
		}			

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
		/// Wraps the index-th language attribute's value in a new SchemaString.
		/// </summary>
		internal SchemaString GetlanguageAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "language", index)));
		}

		internal XmlNode GetStartinglanguageCursor()
		{
			return(GetDomFirstChild(NodeType.Attribute, "", "language"));
		}

		internal XmlNode GetAdvancedlanguageCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Attribute, "", "language", curNode));
		}

		internal SchemaString GetlanguageValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return(new SchemaString(curNode.Value));
		}

		internal SchemaString Getlanguage()
		{
			return GetlanguageAt(0);
		}

		internal SchemaString language
		{
			get
			{
				return GetlanguageAt(0);
			}
		}

		internal void RemovelanguageAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "language", index);
		}

		internal void Removelanguage()
		{
			RemovelanguageAt(0);
		}

	
		/// <summary>
		/// Skips values whose IsNull() is true and otherwise appends their ToString() text as the
		/// attribute value.
		/// </summary>
		internal void Addlanguage(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "language", newValue.ToString());
		}		
	
		internal void InsertlanguageAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
		}

		/// <summary>
		/// Writes the ToString() text without the IsNull check that Addlanguage and
		/// InsertlanguageAt apply.
		/// </summary>
		internal void ReplacelanguageAt(SchemaString newValue, int index)
		{
				ReplaceDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
		}
		/// <summary>
		/// compression is optional and limited to one occurrence, with values wrapped in
		/// CompressionAlgorithm.
		/// </summary>
		internal static int GetcompressionMinCount()
		{
			return 0;
		}

		internal static int compressionMinCount
		{
			get
			{
				return 0;
			}		
		}	

		internal class compressionCollection : IEnumerable
		{
			private en_given parent;
			internal en_given Parent
			{
				set { parent = value; }
			}
		
			internal compressionEnumerator GetEnumerator()
			{
				return new compressionEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal compressionCollection Mycompressions = new compressionCollection();

		internal class compressionEnumerator : IEnumerator
		{

			private int nIndex;
			en_given parent;
			internal compressionEnumerator(en_given par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Re-reads compressionCount on every call, so attributes added or removed between
			/// steps change where the walk ends.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.compressionCount);
			}

			internal CompressionAlgorithm Current
			{
				get
				{
					return(parent.GetcompressionAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}				
		}

		internal static int GetcompressionMaxCount()
		{
			return 1;
		}

		internal static int compressionMaxCount
		{
			get
			{
				return 1;
			}		
		}			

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
		/// Wraps the index-th compression attribute's text in a new CompressionAlgorithm.
		/// </summary>
		internal CompressionAlgorithm GetcompressionAt(int index)
		{
			return new CompressionAlgorithm(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "compression", index)));
		}

		internal XmlNode GetStartingcompressionCursor()
		{
			return(GetDomFirstChild(NodeType.Attribute, "", "compression"));
		}

		internal XmlNode GetAdvancedcompressionCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Attribute, "", "compression", curNode));
		}

		/// <summary>
		/// A null cursor throws XmlException; otherwise the value comes straight from
		/// curNode.Value.
		/// </summary>
		internal CompressionAlgorithm GetcompressionValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return(new CompressionAlgorithm(curNode.Value));
		}

		internal CompressionAlgorithm Getcompression()
		{
			return GetcompressionAt(0);
		}

		internal CompressionAlgorithm compression
		{
			get
			{
				return GetcompressionAt(0);
			}
		}

		internal void RemovecompressionAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "compression", index);
		}

		internal void Removecompression()
		{
			RemovecompressionAt(0);
		}

	
		/// <summary>
		/// Appends only when IsNull() returns false, writing the value's ToString() text.
		/// </summary>
		internal void Addcompression(CompressionAlgorithm newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "compression", newValue.ToString());
		}		
	
		internal void InsertcompressionAt(CompressionAlgorithm newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "compression", index, newValue.ToString());
		}

		internal void ReplacecompressionAt(CompressionAlgorithm newValue, int index)
		{
				ReplaceDomChildAt(NodeType.Attribute, "", "compression", index, newValue.ToString());
		}
		/// <summary>
		/// integrityCheck is optional and limited to one occurrence, with values wrapped in
		/// SchemaBase64Binary built from the attribute's text.
		/// </summary>
		internal static int GetintegrityCheckMinCount()
		{
			return 0;
		}

		internal static int integrityCheckMinCount
		{
			get
			{
				return 0;
			}		
		}	

		internal class integrityCheckCollection : IEnumerable
		{
			private en_given parent;
			internal en_given Parent
			{
				set { parent = value; }
			}
		
			internal integrityCheckEnumerator GetEnumerator()
			{
				return new integrityCheckEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal integrityCheckCollection MyintegrityChecks = new integrityCheckCollection();

		internal class integrityCheckEnumerator : IEnumerator
		{

			private int nIndex;
			en_given parent;
			internal integrityCheckEnumerator(en_given par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Compares the incremented index with the live integrityCheckCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.integrityCheckCount);
			}

			internal SchemaBase64Binary Current
			{
				get
				{
					return(parent.GetintegrityCheckAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}				
		}

		internal static int GetintegrityCheckMaxCount()
		{
			return 1;
		}

		internal static int integrityCheckMaxCount
		{
			get
			{
				return 1;
			}		
		}			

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
		/// Passes the index-th integrityCheck attribute's text to the SchemaBase64Binary
		/// constructor, so any conversion of the text happens inside that type.
		/// </summary>
		internal SchemaBase64Binary GetintegrityCheckAt(int index)
		{
			return new SchemaBase64Binary(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "integrityCheck", index)));
		}

		internal XmlNode GetStartingintegrityCheckCursor()
		{
			return(GetDomFirstChild(NodeType.Attribute, "", "integrityCheck"));
		}

		internal XmlNode GetAdvancedintegrityCheckCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Attribute, "", "integrityCheck", curNode));
		}

		internal SchemaBase64Binary GetintegrityCheckValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return(new SchemaBase64Binary(curNode.Value));
		}

		internal SchemaBase64Binary GetintegrityCheck()
		{
			return GetintegrityCheckAt(0);
		}

		internal SchemaBase64Binary integrityCheck
		{
			get
			{
				return GetintegrityCheckAt(0);
			}
		}

		internal void RemoveintegrityCheckAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "integrityCheck", index);
		}

		internal void RemoveintegrityCheck()
		{
			RemoveintegrityCheckAt(0);
		}

	
		/// <summary>
		/// Writes the attribute from the value's ToString() text, and only when IsNull() is false.
		/// </summary>
		internal void AddintegrityCheck(SchemaBase64Binary newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "integrityCheck", newValue.ToString());
		}		
	
		internal void InsertintegrityCheckAt(SchemaBase64Binary newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "integrityCheck", index, newValue.ToString());
		}

		internal void ReplaceintegrityCheckAt(SchemaBase64Binary newValue, int index)
		{
				ReplaceDomChildAt(NodeType.Attribute, "", "integrityCheck", index, newValue.ToString());
		}
		/// <summary>
		/// integrityCheckAlgorithm is optional and limited to one occurrence, with values wrapped
		/// in IntegrityCheckAlgorithm.
		/// </summary>
		internal static int GetintegrityCheckAlgorithmMinCount()
		{
			return 0;
		}

		internal static int integrityCheckAlgorithmMinCount
		{
			get
			{
				return 0;
			}		
		}	

		internal class integrityCheckAlgorithmCollection : IEnumerable
		{
			private en_given parent;
			internal en_given Parent
			{
				set { parent = value; }
			}
		
			internal integrityCheckAlgorithmEnumerator GetEnumerator()
			{
				return new integrityCheckAlgorithmEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal integrityCheckAlgorithmCollection MyintegrityCheckAlgorithms = new integrityCheckAlgorithmCollection();

		internal class integrityCheckAlgorithmEnumerator : IEnumerator
		{

			private int nIndex;
			en_given parent;
			internal integrityCheckAlgorithmEnumerator(en_given par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// The count is re-read from the DOM each time, as in the other enumerators.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.integrityCheckAlgorithmCount);
			}

			internal IntegrityCheckAlgorithm Current
			{
				get
				{
					return(parent.GetintegrityCheckAlgorithmAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}				
		}

		internal static int GetintegrityCheckAlgorithmMaxCount()
		{
			return 1;
		}

		internal static int integrityCheckAlgorithmMaxCount
		{
			get
			{
				return 1;
			}		
		}			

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
		/// Wraps the index-th integrityCheckAlgorithm attribute's text in a new
		/// IntegrityCheckAlgorithm.
		/// </summary>
		internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithmAt(int index)
		{
			return new IntegrityCheckAlgorithm(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index)));
		}

		internal XmlNode GetStartingintegrityCheckAlgorithmCursor()
		{
			return(GetDomFirstChild(NodeType.Attribute, "", "integrityCheckAlgorithm"));
		}

		internal XmlNode GetAdvancedintegrityCheckAlgorithmCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Attribute, "", "integrityCheckAlgorithm", curNode));
		}

		internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithmValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return(new IntegrityCheckAlgorithm(curNode.Value));
		}

		internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithm()
		{
			return GetintegrityCheckAlgorithmAt(0);
		}

		internal IntegrityCheckAlgorithm integrityCheckAlgorithm
		{
			get
			{
				return GetintegrityCheckAlgorithmAt(0);
			}
		}

		internal void RemoveintegrityCheckAlgorithmAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index);
		}

		internal void RemoveintegrityCheckAlgorithm()
		{
			RemoveintegrityCheckAlgorithmAt(0);
		}

	
		/// <summary>
		/// A value reporting IsNull() true leaves the element without the attribute.
		/// </summary>
		internal void AddintegrityCheckAlgorithm(IntegrityCheckAlgorithm newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "integrityCheckAlgorithm", newValue.ToString());
		}		
	
		internal void InsertintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString());
		}

		internal void ReplaceintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index)
		{
				ReplaceDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString());
		}
		/// <summary>
		/// partType is optional and limited to one occurrence, with SchemaString values.
		/// </summary>
		internal static int GetpartTypeMinCount()
		{
			return 0;
		}

		internal static int partTypeMinCount
		{
			get
			{
				return 0;
			}		
		}	

		internal class partTypeCollection : IEnumerable
		{
			private en_given parent;
			internal en_given Parent
			{
				set { parent = value; }
			}
		
			internal partTypeEnumerator GetEnumerator()
			{
				return new partTypeEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal partTypeCollection MypartTypes = new partTypeCollection();

		internal class partTypeEnumerator : IEnumerator
		{

			private int nIndex;
			en_given parent;
			internal partTypeEnumerator(en_given par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Stops when the incremented index reaches the live partTypeCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.partTypeCount);
			}

			internal SchemaString Current
			{
				get
				{
					return(parent.GetpartTypeAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}				
		}

		internal static int GetpartTypeMaxCount()
		{
			return 1;
		}

		internal static int partTypeMaxCount
		{
			get
			{
				return 1;
			}		
		}			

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
		/// Builds a new SchemaString from the index-th partType attribute's text.
		/// </summary>
		internal SchemaString GetpartTypeAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "partType", index)));
		}

		internal XmlNode GetStartingpartTypeCursor()
		{
			return(GetDomFirstChild(NodeType.Attribute, "", "partType"));
		}

		internal XmlNode GetAdvancedpartTypeCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Attribute, "", "partType", curNode));
		}

		internal SchemaString GetpartTypeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return(new SchemaString(curNode.Value));
		}

		internal SchemaString GetpartType()
		{
			return GetpartTypeAt(0);
		}

		internal SchemaString partType
		{
			get
			{
				return GetpartTypeAt(0);
			}
		}

		internal void RemovepartTypeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "partType", index);
		}

		internal void RemovepartType()
		{
			RemovepartTypeAt(0);
		}

	
		/// <summary>
		/// Appends only non-null values, judged by IsNull().
		/// </summary>
		internal void AddpartType(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "partType", newValue.ToString());
		}		
	
		internal void InsertpartTypeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "partType", index, newValue.ToString());
		}

		internal void ReplacepartTypeAt(SchemaString newValue, int index)
		{
				ReplaceDomChildAt(NodeType.Attribute, "", "partType", index, newValue.ToString());
		}
		/// <summary>
		/// qualifier is optional and limited to one occurrence, with SchemaString values; it is the
		/// last of the nine attribute sections.
		/// </summary>
		internal static int GetqualifierMinCount()
		{
			return 0;
		}

		internal static int qualifierMinCount
		{
			get
			{
				return 0;
			}		
		}	

		internal class qualifierCollection : IEnumerable
		{
			private en_given parent;
			internal en_given Parent
			{
				set { parent = value; }
			}
		
			internal qualifierEnumerator GetEnumerator()
			{
				return new qualifierEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal qualifierCollection Myqualifiers = new qualifierCollection();

		internal class qualifierEnumerator : IEnumerator
		{

			private int nIndex;
			en_given parent;
			internal qualifierEnumerator(en_given par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Compares the incremented index with the live qualifierCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.qualifierCount);
			}

			internal SchemaString Current
			{
				get
				{
					return(parent.GetqualifierAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}				
		}

		internal static int GetqualifierMaxCount()
		{
			return 1;
		}

		internal static int qualifierMaxCount
		{
			get
			{
				return 1;
			}		
		}			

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
		/// Wraps the index-th qualifier attribute's text in a new SchemaString.
		/// </summary>
		internal SchemaString GetqualifierAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "qualifier", index)));
		}

		internal XmlNode GetStartingqualifierCursor()
		{
			return(GetDomFirstChild(NodeType.Attribute, "", "qualifier"));
		}

		internal XmlNode GetAdvancedqualifierCursor(XmlNode curNode)
		{
			return(GetDomNextChild(NodeType.Attribute, "", "qualifier", curNode));
		}

		internal SchemaString GetqualifierValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return(new SchemaString(curNode.Value));
		}

		internal SchemaString Getqualifier()
		{
			return GetqualifierAt(0);
		}

		internal SchemaString qualifier
		{
			get
			{
				return GetqualifierAt(0);
			}
		}

		internal void RemovequalifierAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "qualifier", index);
		}

		internal void Removequalifier()
		{
			RemovequalifierAt(0);
		}

	
		/// <summary>
		/// Appends only when IsNull() is false.
		/// </summary>
		internal void Addqualifier(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "qualifier", newValue.ToString());
		}		
	
		internal void InsertqualifierAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "qualifier", index, newValue.ToString());
		}

		/// <summary>
		/// Replaces without an IsNull check, like the other Replace methods.
		/// </summary>
		internal void ReplacequalifierAt(SchemaString newValue, int index)
		{
				ReplaceDomChildAt(NodeType.Attribute, "", "qualifier", index, newValue.ToString());
		}

		/// <summary>
		/// Appends a text child with the value's ToString() text. There is no IsNull check here, so
		/// each call adds a node.
		/// </summary>
		internal void AddTextNode(SchemaString newValue)
		{
			AppendDomChild(NodeType.Text, "", "", newValue.ToString());
		}

		/// <summary>
		/// Appends a processing-instruction child, passing name's text in the name position and
		/// newValue's text as its value.
		/// </summary>
		internal void AddProcessingInstruction(SchemaString name, SchemaString newValue)
		{
			AppendDomChild(NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString());
		}

		/// <summary>
		/// Appends a CDATA child holding the value's text, with no IsNull check.
		/// </summary>
		internal void AddCDataNode(SchemaString newValue)
		{
			AppendDomChild(NodeType.CData, "", "", newValue.ToString());
		}

		/// <summary>
		/// Appends a comment child holding the value's text.
		/// </summary>
		internal void AddComment(SchemaString newValue)
		{
			AppendDomChild(NodeType.Comment, "", "", newValue.ToString());
		}

		/// <summary>
		/// Points each of the nine collection fields back at this instance. It runs in the
		/// constructor bodies, after the field initializers have created the collections. Any new
		/// attribute collection needs a line here, or its enumerators will have a null parent.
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

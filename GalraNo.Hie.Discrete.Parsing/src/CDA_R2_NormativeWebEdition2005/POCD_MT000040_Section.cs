/*
 * Wraps one section element of an XML DOM in a typed view, so callers can read, count, walk, add,
 * insert, replace and remove its parts. Four attributes in no namespace (ID, nullFlavor,
 * classCode, moodCode) are handled as simple values. Thirteen kinds of child element in the
 * urn:hl7-org:v3 namespace are handed out as fresh wrapper objects around the live DOM nodes, so
 * edits made through a wrapper land in the same document. Every accessor goes through the base
 * Node helpers, keyed by node type, namespace and local name, and counts are recomputed from the
 * DOM on each call rather than cached. Each constructor wires the per-member enumerable
 * collections back to this instance, and AdjustPrefix recurses through the child wrappers to fix
 * prefixes across the subtree.
 */
using System;
using System.Collections;
using System.Xml;

using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml.DataTypes;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	// POCD_MT000040_Section
    public class POCD_MT000040_Section : global::GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		#region Collections
		/// <summary>
		/// One enumerable per member. Each holds only a back-reference to this section, set in
		/// SetCollectionParents, and reads the DOM afresh while enumerating, so none of them stores
		/// items of its own. Field initializers run before the base constructor, so these fields
		/// are never null by the time a constructor body runs.
		/// </summary>
		internal IDCollection MyIDs = new IDCollection();
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		internal classCodeCollection MyclassCodes = new classCodeCollection();
		internal moodCodeCollection MymoodCodes = new moodCodeCollection();
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		internal typeIdCollection MytypeIds = new typeIdCollection();
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		/// <summary>
		/// id2 covers the id child element in the HL7 namespace, kept apart from the ID attribute
		/// that MyIDs covers.
		/// </summary>
		internal id2Collection Myid2s = new id2Collection();
		internal codeCollection Mycodes = new codeCollection();
		internal titleCollection Mytitles = new titleCollection();
		internal textCollection Mytexts = new textCollection();
		internal confidentialityCodeCollection MyconfidentialityCodes = new confidentialityCodeCollection();
		internal languageCodeCollection MylanguageCodes = new languageCodeCollection();
		internal authorCollection Myauthors = new authorCollection();
		internal informantCollection Myinformants = new informantCollection();
		internal entryCollection Myentrys = new entryCollection();
		internal componentCollection Mycomponents = new componentCollection();
		#endregion

		#region Constructors
		/// <summary>
		/// Each of the four constructors hands the DOM source to the base Node and then points
		/// every collection at this instance. A new constructor must call SetCollectionParents too,
		/// or enumerating a collection would dereference a null parent.
		/// </summary>
		internal POCD_MT000040_Section (XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
}

		/// <summary>
		/// Wraps an existing DOM node; the accessors then read and write that node's attributes and
		/// children directly.
		/// </summary>
		internal POCD_MT000040_Section (XmlNode node) : base(node)
		{
			SetCollectionParents();
}

		/// <summary>
		/// Built from another Node wrapper; what is shared with it is decided by the base
		/// constructor.
		/// </summary>
		internal POCD_MT000040_Section (global::GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
		{
			SetCollectionParents();
}

		/// <summary>
		/// Creates the wrapper for a named element with the given namespace and prefix inside the
		/// given document, as the base constructor resolves them.
		/// </summary>
		internal POCD_MT000040_Section(global::GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
}
		#endregion

		#region AdjustPrefix
		/// <summary>
		/// Fixes prefixes for the whole subtree. Attributes come first and pass false to
		/// InternalAdjustPrefix. Then each child element kind, in the same order as the accessors
		/// below, passes true and recurses through a typed wrapper, so nested children are handled
		/// by their own AdjustPrefix. A child kind left out of this list keeps its prefix
		/// unadjusted.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Shared cursor. Each loop restarts it at the first match and stops when the
			// next-sibling lookup returns null.
			XmlNode curNode;    

			// Attributes are looked up with an empty namespace, unlike the elements further down.
			for (curNode = GetDomFirstChild(NodeType.Attribute, "", "ID"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "ID", curNode))
				InternalAdjustPrefix(curNode, false);

			for (curNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode))
				InternalAdjustPrefix(curNode, false);

			for (curNode = GetDomFirstChild(NodeType.Attribute, "", "classCode"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "classCode", curNode))
				InternalAdjustPrefix(curNode, false);

			for (curNode = GetDomFirstChild(NodeType.Attribute, "", "moodCode"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "moodCode", curNode))
				InternalAdjustPrefix(curNode, false);

			// From here on the loops handle elements. The true flag tells InternalAdjustPrefix it
			// is dealing with an element rather than an attribute.
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
			{
				// The node itself is adjusted first; the CS2 wrapper is created only for its
				// recursive call and is not kept.
				InternalAdjustPrefix(curNode, true);
				(new CS2(curNode)).AdjustPrefix();
			}

			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				(new POCD_MT000040_InfrastructureRoot_typeId(curNode)).AdjustPrefix();
			}

			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				(new II(curNode)).AdjustPrefix();
			}

			// This is the id element, not the ID attribute handled above; like templateId, it
			// recurses as II.
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				(new II(curNode)).AdjustPrefix();
			}

			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				(new CE(curNode)).AdjustPrefix();
			}

			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "title"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "title", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				(new ST(curNode)).AdjustPrefix();
			}

			// text recurses through StrucDoc_Text, so everything beneath it is handled by that
			// type's AdjustPrefix.
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "text"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "text", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				(new StrucDoc_Text(curNode)).AdjustPrefix();
			}

			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				(new CE(curNode)).AdjustPrefix();
			}

			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "languageCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "languageCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				(new CS2(curNode)).AdjustPrefix();
			}

			// author, informant, entry and component may repeat without limit; each occurrence is
			// adjusted and recursed into separately.
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "author"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "author", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				(new POCD_MT000040_Author(curNode)).AdjustPrefix();
			}

			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "informant"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "informant", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				(new POCD_MT000040_Informant12(curNode)).AdjustPrefix();
			}

			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "entry"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "entry", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				(new POCD_MT000040_Entry(curNode)).AdjustPrefix();
			}

			// This is the last kind. A new child kind needs its own loop here as well as its
			// accessors.
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "component"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "component", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				(new POCD_MT000040_Component5(curNode)).AdjustPrefix();
			}
		}
		#endregion

		#region ID

		#region ID
		/// <summary>
		/// Lower bound: ID is optional. No method in this class reads these bounds; they are
		/// exposed for callers and are not enforced by Add or Insert.
		/// </summary>
		internal static int GetIDMinCount()
		{
			return 0;
		}

		internal static int IDMinCount
		{
			get
			{
				return 0;
			}
		}

		/// <summary>
		/// At most one ID attribute is expected on the element.
		/// </summary>
		internal static int GetIDMaxCount()
		{
			return 1;
		}

		internal static int IDMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Counts live on every call by asking the DOM for no-namespace attributes named ID.
		/// Because attribute names are unique on an XML element, the result can only be 0 or 1.
		/// </summary>
		internal int GetIDCount()
		{
			return DomChildCount(NodeType.Attribute, "", "ID");
		}

		internal int IDCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "ID");
			}
		}

		/// <summary>
		/// True when the attribute exists at all, whatever its value.
		/// </summary>
		internal bool HasID()
		{
			return HasDomChild(NodeType.Attribute, "", "ID");
		}

		/// <summary>
		/// Returns a detached value. Nothing is written to the DOM until it is passed to AddID or
		/// another setter.
		/// </summary>
		internal SchemaString NewID()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Reads the text of the matching attribute and wraps it. Since attribute names are unique,
		/// only index 0 can match; what happens for a missing one is decided by GetDomChildAt and
		/// GetDomNodeValue.
		/// </summary>
		internal SchemaString GetIDAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "ID", index)));
		}

		/// <summary>
		/// Cursor walk: start here, call GetAdvancedIDCursor until it yields null, and read each
		/// step with GetIDValueAtCursor.
		/// </summary>
		internal XmlNode GetStartingIDCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "ID");
		}

		internal XmlNode GetAdvancedIDCursor(XmlNode curNode)
		{
			return (XmlNode)GetDomNextChild(NodeType.Attribute, "", "ID", curNode);
		}

		/// <summary>
		/// A null cursor means the walk has ended or never started, so this throws XmlException
		/// instead of wrapping a missing value.
		/// </summary>
		internal SchemaString GetIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new SchemaString(curNode.Value);
		}

		/// <summary>
		/// Shorthand for index 0, the single permitted occurrence.
		/// </summary>
		internal SchemaString GetID()
		{
			return GetIDAt(0);
		}

		internal SchemaString ID
		{
			get
			{
				return GetIDAt(0);
			}
		}

		/// <summary>
		/// Removes by position among the matching attributes only.
		/// </summary>
		internal void RemoveIDAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "ID", index);
		}

		/// <summary>
		/// With a maximum of one, removing index 0 clears the attribute entirely.
		/// </summary>
		internal void RemoveID()
		{
			RemoveIDAt(0);
		}

		/// <summary>
		/// A value whose IsNull is true is ignored without error; otherwise its ToString form
		/// becomes the attribute text.
		/// </summary>
		internal void AddID(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "ID", newValue.ToString());
		}

		/// <summary>
		/// Uses the same null guard as AddID; index is the position among ID attributes.
		/// </summary>
		internal void InsertIDAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString());
		}

		/// <summary>
		/// Unlike Add and Insert, this has no IsNull check, so the value's ToString result is
		/// written whatever it is.
		/// </summary>
		internal void ReplaceIDAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString());
		}
		#endregion

		#region ID QuickArray
		/// <summary>
		/// Enumerable view over the ID attribute. It stores only the owning section and builds a
		/// new IDEnumerator on each request, so every enumeration starts from the current DOM
		/// state.
		/// </summary>
		internal class IDCollection : IEnumerable
		{
            POCD_MT000040_Section parent;
            internal POCD_MT000040_Section Parent
			{
				set { parent = value; }
			}

			/// <summary>
			/// Typed entry point, so Current comes back as SchemaString rather than object.
			/// </summary>
			internal IDEnumerator GetEnumerator()
			{
				return new IDEnumerator(parent);
			}

		    // Explicit implementation keeps it hidden.
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index-based enumerator. It re-reads IDCount on each MoveNext and fetches by index in
		/// Current, so nodes added or removed mid-loop change what is seen rather than raising an
		/// error.
		/// </summary>
		internal class IDEnumerator : IEnumerator
		{
			int nIndex;
            POCD_MT000040_Section parent;
            internal IDEnumerator(POCD_MT000040_Section par)
			{
				parent = par;
				// -1 puts the enumerator before the first item, as IEnumerator expects; the first
				// MoveNext moves it to 0.
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Example: with one ID attribute, the first call moves to 0 and returns 0 &lt; 1,
			/// which is true; the second moves to 1 and returns false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.IDCount);
			}

            /// <summary>
            /// Builds a new value from the DOM on every read rather than caching it.
            /// </summary>
            internal SchemaString Current
			{
				get
				{
					return(parent.GetIDAt(nIndex));
				}
			}

			/// <summary>
			/// The non-generic path returns the same typed value as object.
			/// </summary>
			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		#endregion
		#endregion

		#region nullFlavor

		#region nullFlavor
		/// <summary>
		/// nullFlavor is optional, with the same 0..1 bounds as ID; nothing in this class checks
		/// them.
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
		/// Counts no-namespace nullFlavor attributes straight from the DOM on each call.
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

		internal bool HasnullFlavor()
		{
			return HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}

		/// <summary>
		/// Returns a detached NullFlavor for filling in before AddnullFlavor; the DOM is not
		/// touched.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}

		/// <summary>
		/// Wraps the attribute text in NullFlavor; how an unexpected code is treated is left to
		/// that type.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}

		internal XmlNode GetStartingnullFlavorCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
		}

		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
		{
			return (XmlNode)GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
		}

		/// <summary>
		/// Throws on a null cursor, so a finished walk cannot be read as a value.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new NullFlavor(curNode.Value);
		}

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

		internal void RemovenullFlavorAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}

		/// <summary>
		/// Removes the single allowed occurrence at index 0.
		/// </summary>
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}

		/// <summary>
		/// Skips null values; a non-null value is written as its ToString form.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}

		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// Writes without the IsNull guard that Add and Insert use.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		#endregion

		#region nullFlavor QuickArray
		/// <summary>
		/// Enumerable over nullFlavor, reading through the owning section on demand.
		/// </summary>
		internal class nullFlavorCollection : IEnumerable
		{
            POCD_MT000040_Section parent;
            internal POCD_MT000040_Section Parent
			{
				set { parent = value; }
			}

			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			}

		    // Explicit implementation keeps it hidden.
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class nullFlavorEnumerator : IEnumerator
		{
			int nIndex;
            POCD_MT000040_Section parent;
            internal nullFlavorEnumerator(POCD_MT000040_Section par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// The count is re-read each step, so a loop over this attribute runs its body zero or
			/// one times.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}

            /// <summary>
            /// Wraps the current attribute value afresh on every access.
            /// </summary>
            internal NullFlavor Current
			{
				get
				{
					return(parent.GetnullFlavorAt(nIndex));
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
		#endregion
		#endregion

		#region classCode

		#region classCode
		/// <summary>
		/// classCode is optional and limited to one occurrence; these bounds are informational
		/// only.
		/// </summary>
		internal static int GetclassCodeMinCount()
		{
			return 0;
		}

		internal static int classCodeMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetclassCodeMaxCount()
		{
			return 1;
		}

		internal static int classCodeMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Live count of the no-namespace classCode attribute.
		/// </summary>
		internal int GetclassCodeCount()
		{
			return DomChildCount(NodeType.Attribute, "", "classCode");
		}

		internal int classCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "classCode");
			}
		}

		internal bool HasclassCode()
		{
			return HasDomChild(NodeType.Attribute, "", "classCode");
		}

		/// <summary>
		/// Detached SchemaString for building a value before it is added.
		/// </summary>
		internal SchemaString NewclassCode()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Reads the value at the given position among classCode attributes; index 0 is the only
		/// one that can exist.
		/// </summary>
		internal SchemaString GetclassCodeAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "classCode", index)));
		}

		internal XmlNode GetStartingclassCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "classCode");
		}

		internal XmlNode GetAdvancedclassCodeCursor(XmlNode curNode)
		{
			return (XmlNode)GetDomNextChild(NodeType.Attribute, "", "classCode", curNode);
		}

		/// <summary>
		/// A null cursor throws XmlException; a non-null one is read through its Value.
		/// </summary>
		internal SchemaString GetclassCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new SchemaString(curNode.Value);
		}

		internal SchemaString GetclassCode()
		{
			return GetclassCodeAt(0);
		}

		internal SchemaString classCode
		{
			get
			{
				return GetclassCodeAt(0);
			}
		}

		internal void RemoveclassCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "classCode", index);
		}

		/// <summary>
		/// Drops the attribute by removing index 0.
		/// </summary>
		internal void RemoveclassCode()
		{
			RemoveclassCodeAt(0);
		}

		/// <summary>
		/// Ignored when the value reports IsNull.
		/// </summary>
		internal void AddclassCode(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "classCode", newValue.ToString());
		}

		internal void InsertclassCodeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}

		/// <summary>
		/// Has no null check, unlike AddclassCode.
		/// </summary>
		internal void ReplaceclassCodeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}
		#endregion

		#region classCode QuickArray
		/// <summary>
		/// Enumerable view using the same on-demand pattern as the ID collection.
		/// </summary>
		internal class classCodeCollection : IEnumerable
		{
            POCD_MT000040_Section parent;
            internal POCD_MT000040_Section Parent
			{
				set { parent = value; }
			}

			internal classCodeEnumerator GetEnumerator()
			{
				return new classCodeEnumerator(parent);
			}

		    // Explicit implementation keeps it hidden.
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class classCodeEnumerator : IEnumerator
		{
			int nIndex;
            POCD_MT000040_Section parent;
            internal classCodeEnumerator(POCD_MT000040_Section par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Advances, then compares with the live count; returns false once past the last
			/// attribute.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.classCodeCount);
			}

            internal SchemaString Current
			{
				get
				{
					return(parent.GetclassCodeAt(nIndex));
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
		#endregion
		#endregion

		#region moodCode

		#region moodCode
		/// <summary>
		/// moodCode is optional, with at most one occurrence.
		/// </summary>
		internal static int GetmoodCodeMinCount()
		{
			return 0;
		}

		internal static int moodCodeMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetmoodCodeMaxCount()
		{
			return 1;
		}

		internal static int moodCodeMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Counts no-namespace moodCode attributes directly from the DOM.
		/// </summary>
		internal int GetmoodCodeCount()
		{
			return DomChildCount(NodeType.Attribute, "", "moodCode");
		}

		internal int moodCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "moodCode");
			}
		}

		internal bool HasmoodCode()
		{
			return HasDomChild(NodeType.Attribute, "", "moodCode");
		}

		internal SchemaString NewmoodCode()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Wraps the GetDomNodeValue result for the matching attribute at the position.
		/// </summary>
		internal SchemaString GetmoodCodeAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "moodCode", index)));
		}

		internal XmlNode GetStartingmoodCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "moodCode");
		}

		internal XmlNode GetAdvancedmoodCodeCursor(XmlNode curNode)
		{
			return (XmlNode)GetDomNextChild(NodeType.Attribute, "", "moodCode", curNode);
		}

		/// <summary>
		/// Rejects a null cursor with XmlException before reading Value.
		/// </summary>
		internal SchemaString GetmoodCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new SchemaString(curNode.Value);
		}

		internal SchemaString GetmoodCode()
		{
			return GetmoodCodeAt(0);
		}

		internal SchemaString moodCode
		{
			get
			{
				return GetmoodCodeAt(0);
			}
		}

		internal void RemovemoodCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "moodCode", index);
		}

		/// <summary>
		/// Only index 0 is removed, matching the single-occurrence limit.
		/// </summary>
		internal void RemovemoodCode()
		{
			RemovemoodCodeAt(0);
		}

		/// <summary>
		/// Values that report IsNull are dropped without writing the attribute.
		/// </summary>
		internal void AddmoodCode(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "moodCode", newValue.ToString());
		}

		internal void InsertmoodCodeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "moodCode", index, newValue.ToString());
		}

		/// <summary>
		/// Writes even when the value reports IsNull.
		/// </summary>
		internal void ReplacemoodCodeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "moodCode", index, newValue.ToString());
		}
		#endregion

		#region moodCode QuickArray
		internal class moodCodeCollection : IEnumerable
		{
            POCD_MT000040_Section parent;
            internal POCD_MT000040_Section Parent
			{
				set { parent = value; }
			}

			internal moodCodeEnumerator GetEnumerator()
			{
				return new moodCodeEnumerator(parent);
			}

		    // Explicit implementation keeps it hidden.
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Re-reads moodCodeCount on each MoveNext, so the loop follows the DOM as it stands at
		/// that moment.
		/// </summary>
		internal class moodCodeEnumerator : IEnumerator
		{
			int nIndex;
            POCD_MT000040_Section parent;
            internal moodCodeEnumerator(POCD_MT000040_Section par)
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
				return(nIndex < parent.moodCodeCount);
			}

            internal SchemaString Current
			{
				get
				{
					return(parent.GetmoodCodeAt(nIndex));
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
		#endregion
		#endregion

		#region realmCode

		#region realmCode
		#region realmCode
		/// <summary>
		/// realmCode is the first child element kind; it is optional and may repeat.
		/// </summary>
		internal static int GetrealmCodeMinCount()
		{
			return 0;
		}

		internal static int realmCodeMinCount
		{
			get
			{
				return 0;
			}
		}

		/// <summary>
		/// int.MaxValue is reported as the limit, so any count fits under it.
		/// </summary>
		internal static int GetrealmCodeMaxCount()
		{
			return int.MaxValue;
		}

		internal static int realmCodeMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}

		/// <summary>
		/// Counts children matched by the HL7 namespace together with the local name realmCode,
		/// freshly on each call.
		/// </summary>
		internal int GetrealmCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		internal int realmCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
			}
		}

		internal bool HasrealmCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		/// <summary>
		/// Creates a realmCode element from this node's owner document, so it belongs to the same
		/// document but is not yet in the tree. Pass it to AddrealmCode, InsertrealmCodeAt or
		/// ReplacerealmCodeAt to place it.
		/// </summary>
		internal CS2 NewrealmCode()
		{
			return new CS2((XmlNode)domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Returns a new CS2 wrapper over the live child, so edits made through it change this
		/// section's DOM.
		/// </summary>
		internal CS2 GetrealmCodeAt(int index)
		{
			return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}

		internal XmlNode GetStartingrealmCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode)
		{
			return (XmlNode)GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
		}

		/// <summary>
		/// Wraps the cursor node itself; throws on null, so the end of a walk is never wrapped.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new CS2(curNode);
		}

		/// <summary>
		/// Returns the first realmCode only; use the indexed or cursor forms to reach later ones.
		/// </summary>
		internal CS2 GetrealmCode()
		{
			return GetrealmCodeAt(0);
		}

		internal CS2 realmCode
		{
			get
			{
				return GetrealmCodeAt(0);
			}
		}

		internal void RemoverealmCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}

		/// <summary>
		/// Because realmCode can repeat, this loops on index 0 until none is left, clearing every
		/// occurrence rather than just the first. Example: with three realmCode children, the loop
		/// runs three times.
		/// </summary>
		internal void RemoverealmCode()
		{
			while (HasrealmCode())
				RemoverealmCodeAt(0);
		}

		/// <summary>
		/// Element setters take the wrapper itself and have no IsNull check like the attribute
		/// setters.
		/// </summary>
		internal void AddrealmCode(CS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}

		/// <summary>
		/// Inserts at a position among the realmCode children, as InsertDomElementAt works it out.
		/// </summary>
		internal void InsertrealmCodeAt(CS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		internal void ReplacerealmCodeAt(CS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		#endregion

		#region realmCode QuickArray
		/// <summary>
		/// Enumerates realmCode children as CS2 wrappers through the parent's indexed getter.
		/// </summary>
		internal class realmCodeCollection : IEnumerable
		{
            POCD_MT000040_Section parent;
            internal POCD_MT000040_Section Parent
			{
				set { parent = value; }
			}

			internal realmCodeEnumerator GetEnumerator()
			{
				return new realmCodeEnumerator(parent);
			}

		    // Explicit implementation keeps it hidden.
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class realmCodeEnumerator : IEnumerator
		{
			int nIndex;
            POCD_MT000040_Section parent;
            internal realmCodeEnumerator(POCD_MT000040_Section par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Example: with two realmCode children, MoveNext returns true at index 0 and 1, then
			/// false at 2.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.realmCodeCount);
			}

            /// <summary>
            /// Each read wraps the child anew, so two reads give two distinct CS2 objects over the
            /// same node.
            /// </summary>
            internal CS2 Current
			{
				get
				{
					return(parent.GetrealmCodeAt(nIndex));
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
		#endregion
		#endregion
		#endregion

		#region typeId

		#region typeId
		#region typeId
		/// <summary>
		/// typeId is an optional child element that may appear at most once.
		/// </summary>
		internal static int GettypeIdMinCount()
		{
			return 0;
		}

		internal static int typeIdMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GettypeIdMaxCount()
		{
			return 1;
		}

		internal static int typeIdMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Live count of typeId elements in the HL7 namespace.
		/// </summary>
		internal int GettypeIdCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		internal int typeIdCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
			}
		}

		internal bool HastypeId()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		/// <summary>
		/// Detached typeId element from the owner document, to be filled in and then placed with
		/// AddtypeId or a sibling method.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return new POCD_MT000040_InfrastructureRoot_typeId((XmlNode)domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Wraps the typeId child at the index in POCD_MT000040_InfrastructureRoot_typeId.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}

		internal XmlNode GetStartingtypeIdCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode)
		{
			return (XmlNode)GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
		}

		/// <summary>
		/// Throws XmlException on a null cursor; otherwise wraps the node.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
		{
			return GettypeIdAt(0);
		}

		internal POCD_MT000040_InfrastructureRoot_typeId typeId
		{
			get
			{
				return GettypeIdAt(0);
			}
		}

		internal void RemovetypeIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}

		/// <summary>
		/// This kind occurs only once, so only index 0 is removed, unlike the looping removers for
		/// repeating kinds.
		/// </summary>
		internal void RemovetypeId()
		{
			RemovetypeIdAt(0);
		}

		/// <summary>
		/// Appends the wrapper's element; the maximum of one is not checked here.
		/// </summary>
		internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
		}

		internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}

		internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}
		#endregion

		#region typeId QuickArray
		internal class typeIdCollection : IEnumerable
		{
            POCD_MT000040_Section parent;
            internal POCD_MT000040_Section Parent
			{
				set { parent = value; }
			}

			internal typeIdEnumerator GetEnumerator()
			{
				return new typeIdEnumerator(parent);
			}

		    // Explicit implementation keeps it hidden.
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index-driven enumerator over typeId, bounded by the live typeIdCount.
		/// </summary>
		internal class typeIdEnumerator : IEnumerator
		{
			int nIndex;
            POCD_MT000040_Section parent;
            internal typeIdEnumerator(POCD_MT000040_Section par)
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
				return(nIndex < parent.typeIdCount);
			}

            internal POCD_MT000040_InfrastructureRoot_typeId Current
			{
				get
				{
					return(parent.GettypeIdAt(nIndex));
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
		#endregion
		#endregion
		#endregion

		#region templateId

		#region templateId
		#region templateId
		/// <summary>
		/// templateId is optional and may repeat.
		/// </summary>
		internal static int GettemplateIdMinCount()
		{
			return 0;
		}

		internal static int templateIdMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GettemplateIdMaxCount()
		{
			return int.MaxValue;
		}

		internal static int templateIdMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}

		/// <summary>
		/// Counts templateId elements in the HL7 namespace on each call.
		/// </summary>
		internal int GettemplateIdCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		internal int templateIdCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
			}
		}

		internal bool HastemplateId()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		/// <summary>
		/// New detached templateId element wrapped as II; it is not part of the tree until added.
		/// </summary>
		internal II NewtemplateId()
		{
			return new II((XmlNode)domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// II wrapper over the live templateId child at the index.
		/// </summary>
		internal II GettemplateIdAt(int index)
		{
			return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}

		internal XmlNode GetStartingtemplateIdCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode)
		{
			return (XmlNode)GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
		}

		internal II GettemplateIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new II(curNode);
		}

		internal II GettemplateId()
		{
			return GettemplateIdAt(0);
		}

		internal II templateId
		{
			get
			{
				return GettemplateIdAt(0);
			}
		}

		internal void RemovetemplateIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}

		/// <summary>
		/// Repeating kind: removes index 0 until HastemplateId is false, so every occurrence goes.
		/// </summary>
		internal void RemovetemplateId()
		{
			while (HastemplateId())
				RemovetemplateIdAt(0);
		}

		/// <summary>
		/// Appends another templateId; no bound is enforced.
		/// </summary>
		internal void AddtemplateId(II newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
		}

		internal void InserttemplateIdAt(II newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}

		internal void ReplacetemplateIdAt(II newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}
		#endregion

		#region templateId QuickArray
		/// <summary>
		/// This collection and its enumerator give their members public access, unlike most others
		/// here, but the nested types themselves stay internal.
		/// </summary>
		internal class templateIdCollection : IEnumerable
		{
            POCD_MT000040_Section parent;
            internal POCD_MT000040_Section Parent
			{
				set { parent = value; }
			}

			public templateIdEnumerator GetEnumerator()
			{
				return new templateIdEnumerator(parent);
			}

		    // Explicit implementation keeps it hidden.
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class templateIdEnumerator : IEnumerator
		{
			int nIndex;
            POCD_MT000040_Section parent;
			public templateIdEnumerator(POCD_MT000040_Section par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Re-reads the count each step, so appending templateId children mid-loop extends the
			/// walk.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.templateIdCount);
			}

			public II Current
			{
				get
				{
					return(parent.GettemplateIdAt(nIndex));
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
		#endregion
		#endregion
		#endregion

		#region id2

		#region id2
		#region id2
		/// <summary>
		/// id2 maps to the id child element; it is optional and single.
		/// </summary>
		internal static int Getid2MinCount()
		{
			return 0;
		}

		internal static int id2MinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int Getid2MaxCount()
		{
			return 1;
		}

		internal static int id2MaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Counts id elements in the HL7 namespace; the ID attribute is counted separately by
		/// GetIDCount.
		/// </summary>
		internal int Getid2Count()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id");
		}

		internal int id2Count
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id");
			}
		}

		internal bool Hasid2()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "id");
		}

		/// <summary>
		/// The element created is named id; only the member names use id2.
		/// </summary>
		internal II Newid2()
		{
			return new II((XmlNode)domNode.OwnerDocument.CreateElement("id", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// II wrapper over the live id child at the index.
		/// </summary>
		internal II Getid2At(int index)
		{
			return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index));
		}

		internal XmlNode GetStartingid2Cursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id");
		}

		internal XmlNode GetAdvancedid2Cursor(XmlNode curNode)
		{
			return (XmlNode)GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", curNode);
		}

		internal II Getid2ValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new II(curNode);
		}

		internal II Getid2()
		{
			return Getid2At(0);
		}

		internal II id2
		{
			get
			{
				return Getid2At(0);
			}
		}

		internal void Removeid2At(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index);
		}

		/// <summary>
		/// Removes only the first id child, matching its single-occurrence limit.
		/// </summary>
		internal void Removeid2()
		{
			Removeid2At(0);
		}

		/// <summary>
		/// Appends the wrapper under the element name id.
		/// </summary>
		internal void Addid2(II newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "id", newValue);
		}

		internal void Insertid2At(II newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "id", index, newValue);
		}

		internal void Replaceid2At(II newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "id", index, newValue);
		}
		#endregion

		#region id2 QuickArray
		internal class id2Collection : IEnumerable
		{
            POCD_MT000040_Section parent;
            internal POCD_MT000040_Section Parent
			{
				set { parent = value; }
			}

			internal id2Enumerator GetEnumerator()
			{
				return new id2Enumerator(parent);
			}

		    // Explicit implementation keeps it hidden.
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class id2Enumerator : IEnumerator
		{
			int nIndex;
            POCD_MT000040_Section parent;
            internal id2Enumerator(POCD_MT000040_Section par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Bounded by id2Count, which counts id elements.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.id2Count);
			}

            internal II Current
			{
				get
				{
					return(parent.Getid2At(nIndex));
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
		#endregion
		#endregion
		#endregion

		#region code

		#region code
		#region code
		/// <summary>
		/// code is optional, with at most one occurrence.
		/// </summary>
		internal static int GetcodeMinCount()
		{
			return 0;
		}

		internal static int codeMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetcodeMaxCount()
		{
			return 1;
		}

		internal static int codeMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Counts code elements in the HL7 namespace.
		/// </summary>
		internal int GetcodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "code");
		}

		internal int codeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "code");
			}
		}

		internal bool Hascode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "code");
		}

		/// <summary>
		/// Detached code element wrapped as CE, for building before it is added.
		/// </summary>
		internal CE Newcode()
		{
			return new CE((XmlNode)domNode.OwnerDocument.CreateElement("code", "urn:hl7-org:v3"));
		}

		internal CE GetcodeAt(int index)
		{
			return new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index));
		}

		internal XmlNode GetStartingcodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code");
		}

		internal XmlNode GetAdvancedcodeCursor(XmlNode curNode)
		{
			return (XmlNode)GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curNode);
		}

		/// <summary>
		/// A null cursor throws; otherwise the node is wrapped as CE.
		/// </summary>
		internal CE GetcodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new CE(curNode);
		}

		internal CE Getcode()
		{
			return GetcodeAt(0);
		}

		internal CE code
		{
			get
			{
				return GetcodeAt(0);
			}
		}

		internal void RemovecodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index);
		}

		/// <summary>
		/// Removes index 0 only.
		/// </summary>
		internal void Removecode()
		{
			RemovecodeAt(0);
		}

		/// <summary>
		/// Appends without consulting GetcodeMaxCount.
		/// </summary>
		internal void Addcode(CE newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "code", newValue);
		}

		internal void InsertcodeAt(CE newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "code", index, newValue);
		}

		internal void ReplacecodeAt(CE newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "code", index, newValue);
		}
		#endregion

		#region code QuickArray
		internal class codeCollection : IEnumerable
		{
            POCD_MT000040_Section parent;
            internal POCD_MT000040_Section Parent
			{
				set { parent = value; }
			}

			internal codeEnumerator GetEnumerator()
			{
				return new codeEnumerator(parent);
			}

		    // Explicit implementation keeps it hidden.
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Enumerates code children by calling GetcodeAt on each step.
		/// </summary>
		internal class codeEnumerator : IEnumerator
		{
			int nIndex;
            POCD_MT000040_Section parent;
            internal codeEnumerator(POCD_MT000040_Section par)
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
				return(nIndex < parent.codeCount);
			}

            internal CE Current
			{
				get
				{
					return(parent.GetcodeAt(nIndex));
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
		#endregion
		#endregion
		#endregion

		#region title

		#region title
		#region title
		/// <summary>
		/// title is optional and single.
		/// </summary>
		internal static int GettitleMinCount()
		{
			return 0;
		}

		internal static int titleMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GettitleMaxCount()
		{
			return 1;
		}

		internal static int titleMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Live count of title elements.
		/// </summary>
		internal int GettitleCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "title");
		}

		internal int titleCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "title");
			}
		}

		internal bool Hastitle()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "title");
		}

		/// <summary>
		/// Detached title element wrapped as ST.
		/// </summary>
		internal ST Newtitle()
		{
			return new ST((XmlNode)domNode.OwnerDocument.CreateElement("title", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// ST wrapper over the title child at the index.
		/// </summary>
		internal ST GettitleAt(int index)
		{
			return new ST(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "title", index));
		}

		internal XmlNode GetStartingtitleCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "title");
		}

		internal XmlNode GetAdvancedtitleCursor(XmlNode curNode)
		{
			return (XmlNode)GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "title", curNode);
		}

		internal ST GettitleValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new ST(curNode);
		}

		internal ST Gettitle()
		{
			return GettitleAt(0);
		}

		internal ST title
		{
			get
			{
				return GettitleAt(0);
			}
		}

		internal void RemovetitleAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "title", index);
		}

		/// <summary>
		/// title occurs only once, so only index 0 is removed.
		/// </summary>
		internal void Removetitle()
		{
			RemovetitleAt(0);
		}

		/// <summary>
		/// Appends the wrapper under the element name title.
		/// </summary>
		internal void Addtitle(ST newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "title", newValue);
		}

		internal void InserttitleAt(ST newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "title", index, newValue);
		}

		internal void ReplacetitleAt(ST newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "title", index, newValue);
		}
		#endregion

		#region title QuickArray
		internal class titleCollection : IEnumerable
		{
            POCD_MT000040_Section parent;
            internal POCD_MT000040_Section Parent
			{
				set { parent = value; }
			}

			internal titleEnumerator GetEnumerator()
			{
				return new titleEnumerator(parent);
			}

		    // Explicit implementation keeps it hidden.
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class titleEnumerator : IEnumerator
		{
			int nIndex;
            POCD_MT000040_Section parent;
            internal titleEnumerator(POCD_MT000040_Section par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Advances, then checks against titleCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.titleCount);
			}

            internal ST Current
			{
				get
				{
					return(parent.GettitleAt(nIndex));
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
		#endregion
		#endregion
		#endregion

		#region text

		#region text
		#region text
		/// <summary>
		/// text is optional and single.
		/// </summary>
		internal static int GettextMinCount()
		{
			return 0;
		}

		internal static int textMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GettextMaxCount()
		{
			return 1;
		}

		internal static int textMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Counts text elements in the HL7 namespace.
		/// </summary>
		internal int GettextCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "text");
		}

		internal int textCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "text");
			}
		}

		internal bool Hastext()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "text");
		}

		/// <summary>
		/// Detached text element wrapped as StrucDoc_Text.
		/// </summary>
		internal StrucDoc_Text Newtext()
		{
			return new StrucDoc_Text((XmlNode)domNode.OwnerDocument.CreateElement("text", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Wraps the live text child so its content can be read or edited through StrucDoc_Text.
		/// </summary>
		internal StrucDoc_Text GettextAt(int index)
		{
			return new StrucDoc_Text(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "text", index));
		}

		internal XmlNode GetStartingtextCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "text");
		}

		internal XmlNode GetAdvancedtextCursor(XmlNode curNode)
		{
			return (XmlNode)GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "text", curNode);
		}

		internal StrucDoc_Text GettextValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new StrucDoc_Text(curNode);
		}

		internal StrucDoc_Text Gettext()
		{
			return GettextAt(0);
		}

		internal StrucDoc_Text text
		{
			get
			{
				return GettextAt(0);
			}
		}

		internal void RemovetextAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "text", index);
		}

		/// <summary>
		/// Removes only index 0.
		/// </summary>
		internal void Removetext()
		{
			RemovetextAt(0);
		}

		internal void Addtext(StrucDoc_Text newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "text", newValue);
		}

		internal void InserttextAt(StrucDoc_Text newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "text", index, newValue);
		}

		internal void ReplacetextAt(StrucDoc_Text newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "text", index, newValue);
		}
		#endregion

		#region text QuickArray
		internal class textCollection : IEnumerable
		{
            POCD_MT000040_Section parent;
            internal POCD_MT000040_Section Parent
			{
				set { parent = value; }
			}

			internal textEnumerator GetEnumerator()
			{
				return new textEnumerator(parent);
			}

		    // Explicit implementation keeps it hidden.
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Enumerator over text children; it re-reads the count on each step.
		/// </summary>
		internal class textEnumerator : IEnumerator
		{
			int nIndex;
            POCD_MT000040_Section parent;
            internal textEnumerator(POCD_MT000040_Section par)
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
				return(nIndex < parent.textCount);
			}

            internal StrucDoc_Text Current
			{
				get
				{
					return(parent.GettextAt(nIndex));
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
		#endregion
		#endregion
		#endregion

		#region confidentialityCode

		#region confidentialityCode
		#region confidentialityCode
		/// <summary>
		/// confidentialityCode is optional and single, and is wrapped as CE like code.
		/// </summary>
		internal static int GetconfidentialityCodeMinCount()
		{
			return 0;
		}

		internal static int confidentialityCodeMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetconfidentialityCodeMaxCount()
		{
			return 1;
		}

		internal static int confidentialityCodeMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Counts confidentialityCode elements on each call.
		/// </summary>
		internal int GetconfidentialityCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode");
		}

		internal int confidentialityCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode");
			}
		}

		internal bool HasconfidentialityCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode");
		}

		/// <summary>
		/// Detached confidentialityCode element wrapped as CE.
		/// </summary>
		internal CE NewconfidentialityCode()
		{
			return new CE((XmlNode)domNode.OwnerDocument.CreateElement("confidentialityCode", "urn:hl7-org:v3"));
		}

		internal CE GetconfidentialityCodeAt(int index)
		{
			return new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode", index));
		}

		internal XmlNode GetStartingconfidentialityCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode");
		}

		internal XmlNode GetAdvancedconfidentialityCodeCursor(XmlNode curNode)
		{
			return (XmlNode)GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode", curNode);
		}

		/// <summary>
		/// Throws XmlException for a null cursor.
		/// </summary>
		internal CE GetconfidentialityCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new CE(curNode);
		}

		internal CE GetconfidentialityCode()
		{
			return GetconfidentialityCodeAt(0);
		}

		internal CE confidentialityCode
		{
			get
			{
				return GetconfidentialityCodeAt(0);
			}
		}

		internal void RemoveconfidentialityCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode", index);
		}

		/// <summary>
		/// Removes index 0 only.
		/// </summary>
		internal void RemoveconfidentialityCode()
		{
			RemoveconfidentialityCodeAt(0);
		}

		internal void AddconfidentialityCode(CE newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "confidentialityCode", newValue);
		}

		internal void InsertconfidentialityCodeAt(CE newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "confidentialityCode", index, newValue);
		}

		internal void ReplaceconfidentialityCodeAt(CE newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "confidentialityCode", index, newValue);
		}
		#endregion

		#region confidentialityCode QuickArray
		internal class confidentialityCodeCollection : IEnumerable
		{
            POCD_MT000040_Section parent;
            internal POCD_MT000040_Section Parent
			{
				set { parent = value; }
			}

			internal confidentialityCodeEnumerator GetEnumerator()
			{
				return new confidentialityCodeEnumerator(parent);
			}

		    // Explicit implementation keeps it hidden.
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class confidentialityCodeEnumerator : IEnumerator
		{
			int nIndex;
            POCD_MT000040_Section parent;
            internal confidentialityCodeEnumerator(POCD_MT000040_Section par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Returns true while the index stays below confidentialityCodeCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.confidentialityCodeCount);
			}

            internal CE Current
			{
				get
				{
					return(parent.GetconfidentialityCodeAt(nIndex));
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
		#endregion
		#endregion
		#endregion

		#region languageCode

		#region languageCode
		#region languageCode
		/// <summary>
		/// languageCode is optional and single, and is wrapped as CS2 like realmCode.
		/// </summary>
		internal static int GetlanguageCodeMinCount()
		{
			return 0;
		}

		internal static int languageCodeMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetlanguageCodeMaxCount()
		{
			return 1;
		}

		internal static int languageCodeMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Counts languageCode elements from the DOM.
		/// </summary>
		internal int GetlanguageCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "languageCode");
		}

		internal int languageCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "languageCode");
			}
		}

		internal bool HaslanguageCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "languageCode");
		}

		/// <summary>
		/// Detached languageCode element wrapped as CS2.
		/// </summary>
		internal CS2 NewlanguageCode()
		{
			return new CS2((XmlNode)domNode.OwnerDocument.CreateElement("languageCode", "urn:hl7-org:v3"));
		}

		internal CS2 GetlanguageCodeAt(int index)
		{
			return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "languageCode", index));
		}

		internal XmlNode GetStartinglanguageCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "languageCode");
		}

		internal XmlNode GetAdvancedlanguageCodeCursor(XmlNode curNode)
		{
			return (XmlNode)GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "languageCode", curNode);
		}

		internal CS2 GetlanguageCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new CS2(curNode);
		}

		internal CS2 GetlanguageCode()
		{
			return GetlanguageCodeAt(0);
		}

		internal CS2 languageCode
		{
			get
			{
				return GetlanguageCodeAt(0);
			}
		}

		internal void RemovelanguageCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "languageCode", index);
		}

		/// <summary>
		/// RemoverealmCode, which uses the same CS2 type, clears every occurrence; this removes
		/// only index 0 because languageCode is single.
		/// </summary>
		internal void RemovelanguageCode()
		{
			RemovelanguageCodeAt(0);
		}

		internal void AddlanguageCode(CS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "languageCode", newValue);
		}

		internal void InsertlanguageCodeAt(CS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "languageCode", index, newValue);
		}

		internal void ReplacelanguageCodeAt(CS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "languageCode", index, newValue);
		}
		#endregion

		#region languageCode QuickArray
		internal class languageCodeCollection : IEnumerable
		{
            POCD_MT000040_Section parent;
            internal POCD_MT000040_Section Parent
			{
				set { parent = value; }
			}

			internal languageCodeEnumerator GetEnumerator()
			{
				return new languageCodeEnumerator(parent);
			}

		    // Explicit implementation keeps it hidden.
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class languageCodeEnumerator : IEnumerator
		{
			int nIndex;
            POCD_MT000040_Section parent;
            internal languageCodeEnumerator(POCD_MT000040_Section par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Advances, then compares with languageCodeCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.languageCodeCount);
			}

            internal CS2 Current
			{
				get
				{
					return(parent.GetlanguageCodeAt(nIndex));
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
		#endregion
		#endregion
		#endregion

		#region author

		#region author
		#region author
		/// <summary>
		/// author is optional and may repeat.
		/// </summary>
		internal static int GetauthorMinCount()
		{
			return 0;
		}

		internal static int authorMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetauthorMaxCount()
		{
			return int.MaxValue;
		}

		internal static int authorMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}

		/// <summary>
		/// Counts author elements in the HL7 namespace.
		/// </summary>
		internal int GetauthorCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "author");
		}

		internal int authorCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "author");
			}
		}

		internal bool Hasauthor()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "author");
		}

		/// <summary>
		/// Detached author element wrapped as POCD_MT000040_Author.
		/// </summary>
		internal POCD_MT000040_Author Newauthor()
		{
			return new POCD_MT000040_Author((XmlNode)domNode.OwnerDocument.CreateElement("author", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Wrapper over the live author child at the index.
		/// </summary>
		internal POCD_MT000040_Author GetauthorAt(int index)
		{
			return new POCD_MT000040_Author(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "author", index));
		}

		internal XmlNode GetStartingauthorCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "author");
		}

		internal XmlNode GetAdvancedauthorCursor(XmlNode curNode)
		{
			return (XmlNode)GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "author", curNode);
		}

		internal POCD_MT000040_Author GetauthorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new POCD_MT000040_Author(curNode);
		}

		internal POCD_MT000040_Author Getauthor()
		{
			return GetauthorAt(0);
		}

		internal POCD_MT000040_Author author
		{
			get
			{
				return GetauthorAt(0);
			}
		}

		internal void RemoveauthorAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "author", index);
		}

		/// <summary>
		/// Loops until no author is left, removing every occurrence. Example: two authors take two
		/// passes, each at index 0, because the second shifts down once the first is removed.
		/// </summary>
		internal void Removeauthor()
		{
			while (Hasauthor())
				RemoveauthorAt(0);
		}

		/// <summary>
		/// Appends one more author; repeats are allowed.
		/// </summary>
		internal void Addauthor(POCD_MT000040_Author newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "author", newValue);
		}

		internal void InsertauthorAt(POCD_MT000040_Author newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "author", index, newValue);
		}

		internal void ReplaceauthorAt(POCD_MT000040_Author newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "author", index, newValue);
		}
		#endregion

		#region author QuickArray
		internal class authorCollection : IEnumerable
		{
            POCD_MT000040_Section parent;
            internal POCD_MT000040_Section Parent
			{
				set { parent = value; }
			}

			internal authorEnumerator GetEnumerator()
			{
				return new authorEnumerator(parent);
			}

		    // Explicit implementation keeps it hidden.
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Re-reads authorCount each step. Removing the current author inside a loop skips the one
		/// that shifts into its slot, because the next MoveNext moves past that index.
		/// </summary>
		internal class authorEnumerator : IEnumerator
		{
			int nIndex;
            POCD_MT000040_Section parent;
            internal authorEnumerator(POCD_MT000040_Section par)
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
				return(nIndex < parent.authorCount);
			}

            internal POCD_MT000040_Author Current
			{
				get
				{
					return(parent.GetauthorAt(nIndex));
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
		#endregion
		#endregion
		#endregion

		#region informant

		#region informant
		#region informant
		/// <summary>
		/// informant is optional and may repeat; it is wrapped as POCD_MT000040_Informant12.
		/// </summary>
		internal static int GetinformantMinCount()
		{
			return 0;
		}

		internal static int informantMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetinformantMaxCount()
		{
			return int.MaxValue;
		}

		internal static int informantMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}

		/// <summary>
		/// Counts informant elements from the DOM.
		/// </summary>
		internal int GetinformantCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "informant");
		}

		internal int informantCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "informant");
			}
		}

		internal bool Hasinformant()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "informant");
		}

		/// <summary>
		/// Detached informant element, not yet in the tree.
		/// </summary>
		internal POCD_MT000040_Informant12 Newinformant()
		{
			return new POCD_MT000040_Informant12((XmlNode)domNode.OwnerDocument.CreateElement("informant", "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_Informant12 GetinformantAt(int index)
		{
			return new POCD_MT000040_Informant12(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "informant", index));
		}

		internal XmlNode GetStartinginformantCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "informant");
		}

		internal XmlNode GetAdvancedinformantCursor(XmlNode curNode)
		{
			return (XmlNode)GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "informant", curNode);
		}

		internal POCD_MT000040_Informant12 GetinformantValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new POCD_MT000040_Informant12(curNode);
		}

		internal POCD_MT000040_Informant12 Getinformant()
		{
			return GetinformantAt(0);
		}

		internal POCD_MT000040_Informant12 informant
		{
			get
			{
				return GetinformantAt(0);
			}
		}

		internal void RemoveinformantAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "informant", index);
		}

		/// <summary>
		/// Removes every informant child by repeatedly taking index 0.
		/// </summary>
		internal void Removeinformant()
		{
			while (Hasinformant())
				RemoveinformantAt(0);
		}

		internal void Addinformant(POCD_MT000040_Informant12 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "informant", newValue);
		}

		internal void InsertinformantAt(POCD_MT000040_Informant12 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "informant", index, newValue);
		}

		internal void ReplaceinformantAt(POCD_MT000040_Informant12 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "informant", index, newValue);
		}
		#endregion

		#region informant QuickArray
		internal class informantCollection : IEnumerable
		{
            POCD_MT000040_Section parent;
            internal POCD_MT000040_Section Parent
			{
				set { parent = value; }
			}

			internal informantEnumerator GetEnumerator()
			{
				return new informantEnumerator(parent);
			}

		    // Explicit implementation keeps it hidden.
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class informantEnumerator : IEnumerator
		{
			int nIndex;
            POCD_MT000040_Section parent;
            internal informantEnumerator(POCD_MT000040_Section par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Advances, then compares with the live informantCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.informantCount);
			}

            internal POCD_MT000040_Informant12 Current
			{
				get
				{
					return(parent.GetinformantAt(nIndex));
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
		#endregion
		#endregion
		#endregion

		#region entry

		#region entry
		#region entry
		/// <summary>
		/// entry is optional and may repeat.
		/// </summary>
		internal static int GetentryMinCount()
		{
			return 0;
		}

		internal static int entryMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetentryMaxCount()
		{
			return int.MaxValue;
		}

		internal static int entryMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}

		/// <summary>
		/// Counts entry elements in the HL7 namespace.
		/// </summary>
		internal int GetentryCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "entry");
		}

		internal int entryCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "entry");
			}
		}

		internal bool Hasentry()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "entry");
		}

		/// <summary>
		/// Detached entry element wrapped as POCD_MT000040_Entry.
		/// </summary>
		internal POCD_MT000040_Entry Newentry()
		{
			return new POCD_MT000040_Entry((XmlNode)domNode.OwnerDocument.CreateElement("entry", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Wrapper over the live entry child at the index.
		/// </summary>
		internal POCD_MT000040_Entry GetentryAt(int index)
		{
			return new POCD_MT000040_Entry(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "entry", index));
		}

		internal XmlNode GetStartingentryCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "entry");
		}

		internal XmlNode GetAdvancedentryCursor(XmlNode curNode)
		{
			return (XmlNode)GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "entry", curNode);
		}

		/// <summary>
		/// Throws XmlException on a null cursor; pair it with GetStartingentryCursor and
		/// GetAdvancedentryCursor.
		/// </summary>
		internal POCD_MT000040_Entry GetentryValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new POCD_MT000040_Entry(curNode);
		}

		internal POCD_MT000040_Entry Getentry()
		{
			return GetentryAt(0);
		}

		internal POCD_MT000040_Entry entry
		{
			get
			{
				return GetentryAt(0);
			}
		}

		internal void RemoveentryAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "entry", index);
		}

		/// <summary>
		/// Clears every entry by removing index 0 until Hasentry is false.
		/// </summary>
		internal void Removeentry()
		{
			while (Hasentry())
				RemoveentryAt(0);
		}

		/// <summary>
		/// Appends one more entry; no upper bound applies.
		/// </summary>
		internal void Addentry(POCD_MT000040_Entry newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "entry", newValue);
		}

		internal void InsertentryAt(POCD_MT000040_Entry newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "entry", index, newValue);
		}

		internal void ReplaceentryAt(POCD_MT000040_Entry newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "entry", index, newValue);
		}
		#endregion

		#region entry QuickArray
		/// <summary>
		/// Has public enumerator members, as templateId does; the nested types remain internal.
		/// </summary>
		internal class entryCollection : IEnumerable
		{
            POCD_MT000040_Section parent;
            internal POCD_MT000040_Section Parent
			{
				set { parent = value; }
			}

			public entryEnumerator GetEnumerator()
			{
				return new entryEnumerator(parent);
			}

		    // Explicit implementation keeps it hidden.
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class entryEnumerator : IEnumerator
		{
			int nIndex;
            POCD_MT000040_Section parent;
			public entryEnumerator(POCD_MT000040_Section par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Example: with three entries, MoveNext returns true at 0, 1 and 2, then false at 3.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.entryCount);
			}

			public POCD_MT000040_Entry Current
			{
				get
				{
					return(parent.GetentryAt(nIndex));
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
		#endregion
		#endregion
		#endregion

		#region component

		#region component
		#region component
        /// <summary>
        /// component is optional and may repeat; it is wrapped as POCD_MT000040_Component5.
        /// </summary>
        internal static int GetcomponentMinCount()
		{
			return 0;
		}

		internal static int componentMinCount
		{
			get
			{
				return 0;
			}
		}

        internal static int GetcomponentMaxCount()
		{
			return int.MaxValue;
		}

        internal static int componentMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}

        /// <summary>
        /// Counts component elements in the HL7 namespace.
        /// </summary>
        internal int GetcomponentCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "component");
		}

        internal int componentCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "component");
			}
		}

        internal bool Hascomponent()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "component");
		}

        /// <summary>
        /// Detached component element created from the owner document.
        /// </summary>
        internal POCD_MT000040_Component5 Newcomponent()
		{
			return new POCD_MT000040_Component5((XmlNode)domNode.OwnerDocument.CreateElement("component", "urn:hl7-org:v3"));
		}

        /// <summary>
        /// Wrapper over the live component child at the index.
        /// </summary>
        internal POCD_MT000040_Component5 GetcomponentAt(int index)
		{
			return new POCD_MT000040_Component5(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "component", index));
		}

        internal XmlNode GetStartingcomponentCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "component");
		}

        internal XmlNode GetAdvancedcomponentCursor(XmlNode curNode)
		{
			return (XmlNode)GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "component", curNode);
		}

        internal POCD_MT000040_Component5 GetcomponentValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");

			return new POCD_MT000040_Component5(curNode);
		}

        internal POCD_MT000040_Component5 Getcomponent()
		{
			return GetcomponentAt(0);
		}

        internal POCD_MT000040_Component5 component
		{
			get
			{
				return GetcomponentAt(0);
			}
		}

        internal void RemovecomponentAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "component", index);
		}

        /// <summary>
        /// Removes every component by repeatedly taking index 0.
        /// </summary>
        internal void Removecomponent()
		{
			while (Hascomponent())
				RemovecomponentAt(0);
		}

        /// <summary>
        /// Appends another component without a bound check.
        /// </summary>
        internal void Addcomponent(POCD_MT000040_Component5 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "component", newValue);
		}

        internal void InsertcomponentAt(POCD_MT000040_Component5 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "component", index, newValue);
		}

        internal void ReplacecomponentAt(POCD_MT000040_Component5 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "component", index, newValue);
		}
		#endregion

	    /// <summary>
	    /// Declared public, unlike the other collection and enumerator types, so it can be named
	    /// outside the assembly; the Mycomponents field that holds an instance is still internal.
	    /// </summary>
	    public class componentCollection : IEnumerable
	    {
	        POCD_MT000040_Section parent;
	        public POCD_MT000040_Section Parent
	        {
	            set { parent = value; }
	        }

	        public componentEnumerator GetEnumerator()
	        {
	            return new componentEnumerator(parent);
	        }

	        // Explicit implementation keeps it hidden.
	        System.Collections.IEnumerator IEnumerable.GetEnumerator()
	        {
	            return GetEnumerator();
	        }
	    }

	    /// <summary>
	    /// Public like its collection, with a public constructor, so any holder of a section can
	    /// build one directly. It otherwise works like the other enumerators, reading
	    /// componentCount live on each MoveNext.
	    /// </summary>
	    public class componentEnumerator : IEnumerator
	    {
	        int nIndex;
	        POCD_MT000040_Section parent;
	        public componentEnumerator(POCD_MT000040_Section par)
	        {
	            parent = par;
	            nIndex = -1;
	        }

	        public void Reset()
	        {
	            nIndex = -1;
	        }

	        /// <summary>
	        /// Advances, then compares with componentCount; returns false once the index reaches
	        /// the count.
	        /// </summary>
	        public bool MoveNext()
	        {
	            nIndex++;
	            return (nIndex < parent.componentCount);
	        }

	        public POCD_MT000040_Component5 Current
	        {
	            get
	            {
	                return (parent.GetcomponentAt(nIndex));
	            }
	        }

	        object IEnumerator.Current
	        {
	            get
	            {
	                return (Current);
	            }
	        }
	    }

	    #endregion
		#endregion

		#region SetCollectionParents
		/// <summary>
		/// Points every collection at this section; each constructor calls it. A new collection
		/// field must be added here, or its enumerator will dereference a null parent.
		/// </summary>
		private void SetCollectionParents()
		{
			MyIDs.Parent = this;
			MynullFlavors.Parent = this;
			MyclassCodes.Parent = this;
			MymoodCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			Myid2s.Parent = this;
			Mycodes.Parent = this;
			Mytitles.Parent = this;
			Mytexts.Parent = this;
			MyconfidentialityCodes.Parent = this;
			MylanguageCodes.Parent = this;
			Myauthors.Parent = this;
			Myinformants.Parent = this;
			Myentrys.Parent = this;
			Mycomponents.Parent = this;
		}
		#endregion
	}
}

/*
 * Wraps a clinical-document XML element and gives typed access to its nullFlavor and moodCode
 * attributes and to its child elements in the urn:hl7-org:v3 namespace. Every child name gets the
 * same set of accessors: static minimum and maximum occurrence constants, a live count, a presence
 * test, a New factory that builds an unattached element from the owner document, an indexed
 * getter, cursor walking, and Remove, Add, Insert and Replace. All of these delegate to DOM
 * helpers of the Node base class, passing a node kind, a namespace and a local name. Reads are not
 * cached: each one queries the DOM again and wraps the node it finds in a new typed object such as
 * CE, II or POCD_MT000040_Author. AdjustPrefix visits the attributes and then each child element
 * in declaration order, recursing through the child wrappers. Every constructor links the
 * per-child collection fields back to this instance, so their enumerators can index through the
 * same accessors.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.Interfaces;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	internal class POCD_MT000040_ClinicalDocument: GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node, ICDACodeProperties
	{
	
		/// <summary>
		/// Constructor for a whole XmlDocument. Like the other three overloads, its only work
		/// beyond the base constructor is linking the per-child collections, so any constructor
		/// added later must also call SetCollectionParents.
		/// </summary>
		internal POCD_MT000040_ClinicalDocument(XmlDocument doc): base(doc)
		{
    			// Field initializers run before this body, so all 25 collection objects already
    			// exist here and only need their parent reference. Skipping this call would leave
    			// every collection's enumerator holding a null parent.
    			SetCollectionParents();
		}
		/// <summary>
		/// Constructor over an existing XmlNode. The getters here use the same single-node form for
		/// child wrappers, as in new CE(curNode), and a caller uses it to view an already parsed
		/// element as a clinical document.
		/// </summary>
		internal POCD_MT000040_ClinicalDocument(XmlNode node): base(node)
		{
    			SetCollectionParents();
		}
		/// <summary>
		/// Constructor from another Node wrapper, so the same element can be viewed through this
		/// class. The collections are linked to the new instance, not to the wrapper passed in.
		/// </summary>
		internal POCD_MT000040_ClinicalDocument(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node): base(node)
		{
    			SetCollectionParents();
		}
	    	/// <summary>
	    	/// Passes a Document, namespace URI, prefix and name to the base class, which decides
	    	/// the resulting element. The collection linking afterwards is the same as in the other
	    	/// overloads.
	    	/// </summary>
	    	internal POCD_MT000040_ClinicalDocument(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
    			SetCollectionParents();
		}
	    	
	
		// This method fixes the namespace new attribute for child nodes. This is called recusively.
		internal override void AdjustPrefix()
		{
			// Attributes are handled first and pass false as the second InternalAdjustPrefix
			// argument, while every element loop below passes true. Attribute lookups use an empty
			// namespace string and element lookups use urn:hl7-org:v3. Each loop ends when the
			// next-child helper returns null, the same end signal the cursor methods use.
			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			}

			// classCode goes through the prefix pass just like the other two attributes. This loop
			// is the only place it is reached, because the accessor groups below cover only
			// nullFlavor and moodCode.
			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			}

			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			}

			// Each element loop first fixes the matched element with InternalAdjustPrefix. It then
			// builds the typed wrapper for that element and calls the wrapper's AdjustPrefix,
			// which is how the pass reaches below the direct children. Without the second call,
			// the child's own attributes and descendants would stay unadjusted. The wrapper type
			// must match the one the accessors use, here CS2 as in GetrealmCodeAt.
			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new CS2(curNode).AdjustPrefix();
			}

			// typeId recurses through POCD_MT000040_InfrastructureRoot_typeId, the same type that
			// NewtypeId and GettypeIdAt return.
			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new POCD_MT000040_InfrastructureRoot_typeId(curNode).AdjustPrefix();
			}

			// templateId, id and setId all recurse through II, so a change in how II adjusts its
			// subtree reaches all three elements.
			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new II(curNode).AdjustPrefix();
			}

			// Every id child is visited here even though idMaxCount is 1, so extra id elements are
			// adjusted as well.
			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new II(curNode).AdjustPrefix();
			}

			// code and confidentialityCode both recurse through CE.
			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new CE(curNode).AdjustPrefix();
			}

			// title recurses through ST.
			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "title"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "title", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new ST(curNode).AdjustPrefix();
			}

			// effectiveTime and copyTime both recurse through TS2.
			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "effectiveTime"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "effectiveTime", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new TS2(curNode).AdjustPrefix();
			}

			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "confidentialityCode"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "confidentialityCode", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new CE(curNode).AdjustPrefix();
			}

			// languageCode shares the CS2 wrapper with realmCode.
			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "languageCode"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "languageCode", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new CS2(curNode).AdjustPrefix();
			}

			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "setId"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "setId", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new II(curNode).AdjustPrefix();
			}

			// versionNumber recurses through INT3.
			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "versionNumber"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "versionNumber", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new INT3(curNode).AdjustPrefix();
			}

			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "copyTime"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "copyTime", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new TS2(curNode).AdjustPrefix();
			}

			// From recordTarget onward, the recursion goes into the POCD_MT000040 wrapper types,
			// so a single call on this document carries the pass through each of their subtrees in
			// turn.
			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "recordTarget"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "recordTarget", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new POCD_MT000040_RecordTarget(curNode).AdjustPrefix();
			}

			// author can repeat, so this loop may run many times, each time recursing through a
			// separate POCD_MT000040_Author.
			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "author"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "author", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new POCD_MT000040_Author(curNode).AdjustPrefix();
			}

			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "dataEnterer"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "dataEnterer", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new POCD_MT000040_DataEnterer(curNode).AdjustPrefix();
			}

			// informant elements are wrapped as POCD_MT000040_Informant12, and participant
			// elements further down as POCD_MT000040_Participant1. Each loop's element name and
			// wrapper type must stay paired the same way as in Newinformant and Newparticipant.
			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informant"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informant", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new POCD_MT000040_Informant12(curNode).AdjustPrefix();
			}

			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "custodian"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "custodian", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new POCD_MT000040_Custodian(curNode).AdjustPrefix();
			}

			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informationRecipient"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informationRecipient", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new POCD_MT000040_InformationRecipient(curNode).AdjustPrefix();
			}

			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "legalAuthenticator"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "legalAuthenticator", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new POCD_MT000040_LegalAuthenticator(curNode).AdjustPrefix();
			}

			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "authenticator"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "authenticator", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new POCD_MT000040_Authenticator(curNode).AdjustPrefix();
			}

			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "participant"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "participant", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new POCD_MT000040_Participant1(curNode).AdjustPrefix();
			}

			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "documentationOf"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "documentationOf", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new POCD_MT000040_DocumentationOf(curNode).AdjustPrefix();
			}

			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "authorization"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "authorization", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new POCD_MT000040_Authorization(curNode).AdjustPrefix();
			}

			// component is processed last, and its POCD_MT000040_Component2 wrapper carries the
			// pass into everything beneath the component element. The loop still handles a second
			// component if one is present, even though componentMaxCount is 1.
			for(XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "component"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "component", curNode))
			{
					InternalAdjustPrefix(curNode, true);
					new POCD_MT000040_Component2(curNode).AdjustPrefix();
			}

		}

		/// <summary>
		/// Static occurrence bounds for the nullFlavor attribute, 0 to 1, each offered as a Get
		/// method and as a property returning the same constant. They only describe the schema:
		/// AddnullFlavor and RemovenullFlavor never consult them, so callers that must respect the
		/// bounds compare against nullFlavorCount themselves.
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
		/// The upper bound of 1 matches XML itself, because an element cannot hold two attributes
		/// with the same name.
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
		internal int GetnullFlavorCount()
		{
			// Counts attributes named nullFlavor with no namespace on this element. For an element
			// written with nullFlavor="x" the result is 1; when the attribute is absent it is 0.
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
		}
		internal int nullFlavorCount
		{
			get
			{
				// Property form of the same count, re-evaluated on each read.
				// nullFlavorEnumerator.MoveNext reads it on every step.
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool HasnullFlavor()
		{
			// Presence test for the optional attribute. Call it before GetnullFlavor or the
			// nullFlavor property, both of which read index 0 without checking.
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
		}

		
		internal NullFlavor NewnullFlavor()
		{
			// Returns an empty NullFlavor that is not tied to the element. Nothing appears in the
			// XML until the value is passed to AddnullFlavor, InsertnullFlavorAt or
			// ReplacenullFlavorAt, which write its ToString() text.
			return new NullFlavor();
		}
		internal NullFlavor GetnullFlavorAt(int index)
		{
			// Finds the attribute at the index among nullFlavor matches, reads its text through
			// GetDomNodeValue and builds a new NullFlavor from that string. The NullFlavor
			// receives only a string, so changing it later does not alter the XML; write changes
			// back with ReplacenullFlavorAt.
			return new NullFlavor(GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index)));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingnullFlavorCursor()
		{
			// Starts a manual walk over nullFlavor attributes. Pass the returned node to
			// GetAdvancednullFlavorCursor to get the next one and to GetnullFlavorValueAtCursor to
			// read it. AdjustPrefix walks with the same pair of helpers and treats a null node as
			// the end.
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
		}
		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
		{
			// Returns the next nullFlavor attribute after curNode. Because the attribute cannot
			// repeat, the first advance already ends the walk with null.
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode);
		}
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk has passed the last match. Reading it throws
			// XmlException with the message Out of range, rather than failing later with a null
			// reference.
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			// Reads the text directly from the cursor node's Value, with no index lookup, and
			// wraps it in a new NullFlavor.
			return new NullFlavor(curNode.Value);
		}
		internal NullFlavor GetnullFlavor()
		{
			// Shortcut for index 0, the only position the attribute can occupy.
			return GetnullFlavorAt(0);
		}
		internal NullFlavor nullFlavor
		{
			get
			{
				// Read-only property using the same index 0 lookup. To change the value, use
				// ReplacenullFlavorAt(value, 0), or RemovenullFlavor followed by AddnullFlavor.
				return GetnullFlavorAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemovenullFlavorAt(int index)
		{
			// The index counts only nullFlavor matches, so with at most one such attribute only 0
			// is meaningful.
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index);
		}
		internal void RemovenullFlavor()
		{
				// One removal clears the attribute completely because it cannot repeat. Repeating
				// elements such as realmCode use a while loop instead.
				RemovenullFlavorAt(0);
		}
		internal void AddnullFlavor(NullFlavor newValue)
		{
			// A value whose IsNull() is true is skipped without an exception, leaving the element
			// exactly as it was. Otherwise the text from ToString() becomes the attribute value.
			if (!newValue.IsNull())
				{
					this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", newValue.ToString());
				}
		}
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (!newValue.IsNull())
			{
				// Applies the same IsNull() guard as AddnullFlavor, so only a non-null value is
				// inserted at the given position.
				this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
			}
		}
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			// Unlike Add and Insert, this has no IsNull() check: whatever newValue.ToString()
			// returns is written over the attribute at the index.
			this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		/// <summary>
		/// Static bounds for the moodCode attribute, 0 to 1. As with nullFlavor, they are reported
		/// but no add or remove method checks them.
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
		internal int GetmoodCodeCount()
		{
			// Counts moodCode attributes with no namespace. The result is 0 or 1, since attribute
			// names are unique on an element.
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode");
		}
		internal int moodCodeCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool HasmoodCode()
		{
			// Check this before GetmoodCode or the moodCode property, both of which read index 0.
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode");
		}

		
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewmoodCode()
		{
			// Gives an empty SchemaString that is not connected to the element. It is written only
			// through AddmoodCode, InsertmoodCodeAt or ReplacemoodCodeAt.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetmoodCodeAt(int index)
		{
			// Reads the attribute text through GetDomNodeValue and wraps it in a new SchemaString
			// that holds only that string. Edits to it reach the XML only when written back with
			// ReplacemoodCodeAt.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode", index)));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingmoodCodeCursor()
		{
			// Cursor start for moodCode. The walk ends after at most one step, because the
			// attribute cannot repeat.
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode");
		}
		internal XmlNode GetAdvancedmoodCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode", curNode);
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetmoodCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			// Uses the node's Value directly rather than GetDomNodeValue, then wraps it as a
			// SchemaString.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetmoodCode()
		{
			return GetmoodCodeAt(0);
		}
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString moodCode
		{
			get
			{
				return GetmoodCodeAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemovemoodCodeAt(int index)
		{
			// Removes by position among moodCode matches; index 0 is the only one that can exist.
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode", index);
		}
		internal void RemovemoodCode()
		{
				// A single removal clears moodCode entirely.
				RemovemoodCodeAt(0);
		}
		internal void AddmoodCode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			// A SchemaString whose IsNull() is true is dropped without error, so such a value
			// never creates an attribute.
			if (!newValue.IsNull())
				{
					this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode", newValue.ToString());
				}
		}
		internal void InsertmoodCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				// Insert applies the same IsNull() guard as Add.
				this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode", index, newValue.ToString());
			}
		}
		internal void ReplacemoodCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			// Replace writes newValue.ToString() without the IsNull() guard that Add and Insert
			// apply.
			this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "moodCode", index, newValue.ToString());
		}
		/// <summary>
		/// realmCode may be absent or repeat. The minimum is 0 and the maximum is int.MaxValue, so
		/// any realmCodeCount is within bounds.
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
		internal int GetrealmCodeCount()
		{
			// Counts child elements whose namespace and local name match urn:hl7-org:v3 and
			// realmCode. The DOM is queried again on every call, so the value reflects any change
			// made since the last call.
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		internal int realmCodeCount
		{
			get
			{
				// Property form of the count. realmCodeEnumerator.MoveNext uses it to decide when
				// to stop.
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool HasrealmCode()
		{
			// True when at least one realmCode child exists. RemoverealmCode uses this as its loop
			// condition.
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		
		internal CS2 NewrealmCode()
		{
			// Creates an unprefixed realmCode element in the urn:hl7-org:v3 namespace through the
			// owner document and wraps it as CS2. The element starts outside the tree; fill it
			// through the CS2 and pass it to AddrealmCode, InsertrealmCodeAt or
			// ReplacerealmCodeAt, or it is never written. Using the owner document matters because
			// XmlDocument refuses to insert a node created by a different document.
			return new CS2((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}
		internal CS2 GetrealmCodeAt(int index)
		{
			// The index counts realmCode children only. With two realmCode elements, index 1 is
			// the second one whatever lies between them. Each call builds a new CS2 around the
			// node it finds.
			return new CS2(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingrealmCodeCursor()
		{
			// Cursor start. Walking on with GetAdvancedrealmCodeCursor visits each realmCode in
			// turn without resolving an index at every step.
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode)
		{
			// Returns the realmCode that follows curNode, or null after the last one.
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
		}
		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
		{
			// A null cursor, which GetAdvancedrealmCodeCursor returns after the last match, throws
			// XmlException with the message Out of range here.
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new CS2(curNode);
		}
		internal CS2 GetrealmCode()
		{
			// Returns only the first realmCode. Use GetrealmCodeAt, a cursor walk or MyrealmCodes
			// to reach the others.
			return GetrealmCodeAt(0);
		}
		internal CS2 realmCode
		{
			get
			{
				return GetrealmCodeAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemoverealmCodeAt(int index)
		{
			// Removes the realmCode at the index; later realmCode children move down by one. For
			// example, removing index 0 of three leaves the former indexes 1 and 2 at 0 and 1.
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}
		internal void RemoverealmCode()
		{
			// Clears every realmCode. Each pass removes the current first match, the next one
			// becomes index 0, and the loop stops once HasrealmCode is false, so three realmCode
			// children take three passes.
			while(HasrealmCode())
				RemoverealmCodeAt(0);
		}
		internal void AddrealmCode(CS2 newValue)
		{
			// Appends newValue's element as a realmCode child. No count is compared with a limit,
			// and realmCode is unbounded in any case.
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}
		internal void InsertrealmCodeAt(CS2 newValue, int index)
		{
			// Places newValue's element at the given position among the realmCode children.
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		internal void ReplacerealmCodeAt(CS2 newValue, int index)
		{
			// Puts newValue in place of the realmCode at the index, so realmCodeCount stays the
			// same.
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		/// <summary>
		/// typeId is required exactly once, so both bounds are 1. The bounds are only
		/// informational: AddtypeId appends even when a typeId exists, and RemovetypeId drops it
		/// despite the minimum of 1. Code that builds or edits a document must keep the count at
		/// one itself.
		/// </summary>
		internal static int GettypeIdMinCount()
		{
			return 1;
		}
		internal static int typeIdMinCount
		{
			get
			{
				return 1;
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
		internal int GettypeIdCount()
		{
			// On a document within bounds this returns 1. A value of 0 means GettypeId and the
			// typeId property have nothing at index 0.
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		internal int typeIdCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool HastypeId()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			// Creates an unattached typeId element from the owner document, wrapped as
			// POCD_MT000040_InfrastructureRoot_typeId. It reaches the XML only through AddtypeId,
			// InserttypeIdAt or ReplacetypeIdAt.
			return new POCD_MT000040_InfrastructureRoot_typeId((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
		}
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			// Builds a new POCD_MT000040_InfrastructureRoot_typeId around the typeId child at the
			// index. With the 1..1 bound, normally only index 0 exists.
			return new POCD_MT000040_InfrastructureRoot_typeId(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingtypeIdCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
		}
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
		{
			// Applies the same Out of range rule as every cursor reader in this class.
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
		}
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
		{
			// The usual read for this single-valued child. It assumes a typeId exists, so call
			// HastypeId first on input that may lack one.
			return GettypeIdAt(0);
		}
		internal POCD_MT000040_InfrastructureRoot_typeId typeId
		{
			get
			{
				// Getter only; to swap the typeId, use ReplacetypeIdAt(value, 0).
				return GettypeIdAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemovetypeIdAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}
		internal void RemovetypeId()
		{
				// Removes only index 0. If a document carries two typeId elements, the second
				// survives and becomes index 0.
				RemovetypeIdAt(0);
		}
		internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
		{
			// Appends without checking typeIdCount, so calling it on a document that already has a
			// typeId yields two.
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
		/// <summary>
		/// templateId is optional and may repeat: the minimum is 0 and the maximum is int.MaxValue.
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
		internal int GettemplateIdCount()
		{
			// Number of templateId children. Unlike typeId and id, a count of 0 is within bounds
			// here.
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		internal int templateIdCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool HastemplateId()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		
		internal II NewtemplateId()
		{
			// Makes an unattached templateId element wrapped as II. id and setId use the same II
			// type, but the element name given here decides which accessor family finds the
			// element later.
			return new II((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
		}
		internal II GettemplateIdAt(int index)
		{
			// The index counts templateId children only, so GettemplateIdAt(2) is the third
			// templateId.
			return new II(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingtemplateIdCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
		}
		internal II GettemplateIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			// Builds an II around the cursor node. Pairing this with GetAdvancedtemplateIdCursor
			// visits every templateId in turn.
			return new II(curNode);
		}
		internal II GettemplateId()
		{
			// Returns only the first templateId; the rest are reached by index, by cursor or
			// through MytemplateIds.
			return GettemplateIdAt(0);
		}
		internal II templateId
		{
			get
			{
				return GettemplateIdAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemovetemplateIdAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}
		internal void RemovetemplateId()
		{
			// templateId can repeat, so this loops until HastemplateId is false, removing the
			// current first match each time. A document with four templateId elements is cleared
			// in four passes.
			while(HastemplateId())
				RemovetemplateIdAt(0);
		}
		internal void AddtemplateId(II newValue)
		{
			// Adds one more templateId. The maximum is unbounded, so no count check applies.
			AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
		}
		internal void InserttemplateIdAt(II newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}
		internal void ReplacetemplateIdAt(II newValue, int index)
		{
			// Overwrites the templateId at the index with newValue; the other templateId children
			// keep their positions.
			ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}
		/// <summary>
		/// The document-level id is required exactly once (1..1), but neither Addid nor Removeid
		/// enforces either bound.
		/// </summary>
		internal static int GetidMinCount()
		{
			return 1;
		}
		internal static int idMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GetidMaxCount()
		{
			return 1;
		}
		internal static int idMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetidCount()
		{
			// With the 1..1 bound, any result other than 1 means the document is outside the
			// limits that idMinCount and idMaxCount report.
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
		}
		internal int idCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool Hasid()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
		}

		
		internal II Newid()
		{
			// Creates an unattached id element wrapped as II. It is built in the owner document so
			// it can later be inserted under this element, which XmlDocument would refuse for a
			// node from another document.
			return new II((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("id", "urn:hl7-org:v3"));
		}
		internal II GetidAt(int index)
		{
			// Wraps the id child at the index in a new II.
			return new II(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingidCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
		}
		internal XmlNode GetAdvancedidCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", curNode);
		}
		internal II GetidValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new II(curNode);
		}
		internal II Getid()
		{
			// Reads the single id at index 0. Call Hasid first when the input may be incomplete.
			return GetidAt(0);
		}
		internal II id
		{
			get
			{
				// Getter only; replace the id with ReplaceidAt(value, 0).
				return GetidAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemoveidAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", index);
		}
		internal void Removeid()
		{
				// One removal, matching the 1..1 bound. A second id, if present, moves to index 0.
				RemoveidAt(0);
		}
		internal void Addid(II newValue)
		{
			// Appends an id without comparing idCount with idMaxCount.
			AppendDomElement("urn:hl7-org:v3", "id", newValue);
		}
		internal void InsertidAt(II newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "id", index, newValue);
		}
		internal void ReplaceidAt(II newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "id", index, newValue);
		}
		/// <summary>
		/// code is required exactly once (1..1). As with the other single required children,
		/// Addcode and Removecode do not check the bounds.
		/// </summary>
		internal static int GetcodeMinCount()
		{
			return 1;
		}
		internal static int codeMinCount
		{
			get
			{
				return 1;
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
		internal int GetcodeCount()
		{
			// Counts code children; the result is 1 when the document is within bounds.
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code");
		}
		internal int codeCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool Hascode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code");
		}

		
		public CE Newcode()
		{
			// Public rather than internal, as is Addcode. C# requires a member to be public if it
			// implicitly implements an interface member, and this class declares
			// ICDACodeProperties. The element is created unattached in the owner document and
			// wrapped as CE.
			return new CE((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("code", "urn:hl7-org:v3"));
		}
		internal CE GetcodeAt(int index)
		{
			// Wraps the code child at the index in a new CE.
			return new CE(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingcodeCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code");
		}
		internal XmlNode GetAdvancedcodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code", curNode);
		}
		internal CE GetcodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new CE(curNode);
		}
		internal CE Getcode()
		{
			// Reads the single code at index 0. Check Hascode first on input that may lack one.
			return GetcodeAt(0);
		}
		internal CE code
		{
			get
			{
				return GetcodeAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemovecodeAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code", index);
		}
		internal void Removecode()
		{
				// Removes only index 0, which leaves the document without its required code until
				// a new one is added.
				RemovecodeAt(0);
		}
		public void Addcode(CE newValue)
		{
			// Public companion to Newcode. It appends newValue's element as a code child without
			// checking codeCount, so calling it twice gives two code elements.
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
		/// <summary>
		/// title is optional and single (0..1).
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
		internal int GettitleCount()
		{
			// The result is 0 or 1 on a document within bounds.
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "title");
		}
		internal int titleCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "title");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool Hastitle()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "title");
		}

		
		internal ST Newtitle()
		{
			// Creates an unattached title element in the owner document, wrapped as ST.
			return new ST((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("title", "urn:hl7-org:v3"));
		}
		internal ST GettitleAt(int index)
		{
			// Wraps the title child at the index in a new ST.
			return new ST(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "title", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingtitleCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "title");
		}
		internal XmlNode GetAdvancedtitleCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "title", curNode);
		}
		internal ST GettitleValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new ST(curNode);
		}
		internal ST Gettitle()
		{
			// Reads index 0. The title is optional, so test Hastitle first.
			return GettitleAt(0);
		}
		internal ST title
		{
			get
			{
				return GettitleAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemovetitleAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "title", index);
		}
		internal void Removetitle()
		{
				// A single removal is enough for a 0..1 child; if a second title exists, it
				// remains.
				RemovetitleAt(0);
		}
		internal void Addtitle(ST newValue)
		{
			// Appends a title even when one is present. Compare titleCount with titleMaxCount
			// first to stay within 0..1.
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
		/// <summary>
		/// effectiveTime is required exactly once (1..1); the add and remove methods do not enforce
		/// this.
		/// </summary>
		internal static int GeteffectiveTimeMinCount()
		{
			return 1;
		}
		internal static int effectiveTimeMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GeteffectiveTimeMaxCount()
		{
			return 1;
		}
		internal static int effectiveTimeMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GeteffectiveTimeCount()
		{
			// The result is 1 when the document is within bounds.
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
		}
		internal int effectiveTimeCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool HaseffectiveTime()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
		}

		
		internal TS2 NeweffectiveTime()
		{
			// Creates an unattached effectiveTime element wrapped as TS2, the type copyTime also
			// uses. The element name, not the wrapper type, is what separates the two.
			return new TS2((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("effectiveTime", "urn:hl7-org:v3"));
		}
		internal TS2 GeteffectiveTimeAt(int index)
		{
			// Wraps the effectiveTime child at the index in a new TS2.
			return new TS2(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "effectiveTime", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingeffectiveTimeCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
		}
		internal XmlNode GetAdvancedeffectiveTimeCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "effectiveTime", curNode);
		}
		internal TS2 GeteffectiveTimeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new TS2(curNode);
		}
		internal TS2 GeteffectiveTime()
		{
			// Single read at index 0. Call HaseffectiveTime first on input that may lack it.
			return GeteffectiveTimeAt(0);
		}
		internal TS2 effectiveTime
		{
			get
			{
				// Getter only; replace the value through ReplaceeffectiveTimeAt(value, 0).
				return GeteffectiveTimeAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemoveeffectiveTimeAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "effectiveTime", index);
		}
		internal void RemoveeffectiveTime()
		{
				// Removes index 0 only, leaving the document below its minimum of 1 until a new
				// effectiveTime is added.
				RemoveeffectiveTimeAt(0);
		}
		internal void AddeffectiveTime(TS2 newValue)
		{
			// Appends without a count check, so a second effectiveTime can be created.
			AppendDomElement("urn:hl7-org:v3", "effectiveTime", newValue);
		}
		internal void InserteffectiveTimeAt(TS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "effectiveTime", index, newValue);
		}
		internal void ReplaceeffectiveTimeAt(TS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "effectiveTime", index, newValue);
		}
		/// <summary>
		/// confidentialityCode is required exactly once (1..1). Like the other bounds, this one is
		/// reported but not enforced.
		/// </summary>
		internal static int GetconfidentialityCodeMinCount()
		{
			return 1;
		}
		internal static int confidentialityCodeMinCount
		{
			get
			{
				return 1;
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
		internal int GetconfidentialityCodeCount()
		{
			// Counts confidentialityCode children; the result is 1 on a document within bounds.
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "confidentialityCode");
		}
		internal int confidentialityCodeCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "confidentialityCode");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool HasconfidentialityCode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "confidentialityCode");
		}

		
		internal CE NewconfidentialityCode()
		{
			// Creates an unattached confidentialityCode element wrapped as CE, the same type as
			// code. Only the element name distinguishes the two.
			return new CE((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("confidentialityCode", "urn:hl7-org:v3"));
		}
		internal CE GetconfidentialityCodeAt(int index)
		{
			// Wraps the confidentialityCode child at the index in a new CE.
			return new CE(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "confidentialityCode", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingconfidentialityCodeCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "confidentialityCode");
		}
		internal XmlNode GetAdvancedconfidentialityCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "confidentialityCode", curNode);
		}
		internal CE GetconfidentialityCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new CE(curNode);
		}
		internal CE GetconfidentialityCode()
		{
			// Reads index 0. Check HasconfidentialityCode first on incomplete input.
			return GetconfidentialityCodeAt(0);
		}
		internal CE confidentialityCode
		{
			get
			{
				return GetconfidentialityCodeAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemoveconfidentialityCodeAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "confidentialityCode", index);
		}
		internal void RemoveconfidentialityCode()
		{
			
				// Removes the one expected occurrence, leaving the document under its minimum
				// until a new confidentialityCode is added.
				RemoveconfidentialityCodeAt(0);
		}
		internal void AddconfidentialityCode(CE newValue)
		{
			// Appends without checking confidentialityCodeCount.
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
		/// <summary>
		/// languageCode is optional and single (0..1).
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
		internal int GetlanguageCodeCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "languageCode");
		}
		internal int languageCodeCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "languageCode");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool HaslanguageCode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "languageCode");
		}

		
		internal CS2 NewlanguageCode()
		{
			// Creates an unattached languageCode element wrapped as CS2, the type realmCode also
			// uses.
			return new CS2((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("languageCode", "urn:hl7-org:v3"));
		}
		internal CS2 GetlanguageCodeAt(int index)
		{
			// Wraps the languageCode child at the index in a new CS2.
			return new CS2(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "languageCode", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartinglanguageCodeCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "languageCode");
		}
		internal XmlNode GetAdvancedlanguageCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "languageCode", curNode);
		}
		internal CS2 GetlanguageCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new CS2(curNode);
		}
		internal CS2 GetlanguageCode()
		{
			// Reads index 0. languageCode is optional, so test HaslanguageCode first.
			return GetlanguageCodeAt(0);
		}
		internal CS2 languageCode
		{
			get
			{
				return GetlanguageCodeAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemovelanguageCodeAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "languageCode", index);
		}
		internal void RemovelanguageCode()
		{
				// One removal is enough for a 0..1 child.
				RemovelanguageCodeAt(0);
		}
		internal void AddlanguageCode(CS2 newValue)
		{
			// Appends without comparing languageCodeCount with its maximum of 1.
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
		/// <summary>
		/// setId is optional and single (0..1).
		/// </summary>
		internal static int GetsetIdMinCount()
		{
			return 0;
		}
		internal static int setIdMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetsetIdMaxCount()
		{
			return 1;
		}
		internal static int setIdMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetsetIdCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "setId");
		}
		internal int setIdCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "setId");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool HassetId()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "setId");
		}

		
		internal II NewsetId()
		{
			// Creates an unattached setId element wrapped as II, the same type as id and
			// templateId.
			return new II((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("setId", "urn:hl7-org:v3"));
		}
		internal II GetsetIdAt(int index)
		{
			// Wraps the setId child at the index in a new II.
			return new II(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "setId", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingsetIdCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "setId");
		}
		internal XmlNode GetAdvancedsetIdCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "setId", curNode);
		}
		internal II GetsetIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new II(curNode);
		}
		internal II GetsetId()
		{
			// Reads index 0. setId is optional, so check HassetId first.
			return GetsetIdAt(0);
		}
		internal II setId
		{
			get
			{
				return GetsetIdAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemovesetIdAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "setId", index);
		}
		internal void RemovesetId()
		{
				// A single removal is enough for a 0..1 child.
				RemovesetIdAt(0);
		}
		internal void AddsetId(II newValue)
		{
			// Appends without a count check.
			AppendDomElement("urn:hl7-org:v3", "setId", newValue);
		}
		internal void InsertsetIdAt(II newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "setId", index, newValue);
		}
		internal void ReplacesetIdAt(II newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "setId", index, newValue);
		}
		/// <summary>
		/// versionNumber is optional and single (0..1).
		/// </summary>
		internal static int GetversionNumberMinCount()
		{
			return 0;
		}
		internal static int versionNumberMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetversionNumberMaxCount()
		{
			return 1;
		}
		internal static int versionNumberMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetversionNumberCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "versionNumber");
		}
		internal int versionNumberCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "versionNumber");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool HasversionNumber()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "versionNumber");
		}

		
		internal INT3 NewversionNumber()
		{
			// Creates an unattached versionNumber element wrapped as INT3.
			return new INT3((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("versionNumber", "urn:hl7-org:v3"));
		}
		internal INT3 GetversionNumberAt(int index)
		{
			// Wraps the versionNumber child at the index in a new INT3.
			return new INT3(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "versionNumber", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingversionNumberCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "versionNumber");
		}
		internal XmlNode GetAdvancedversionNumberCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "versionNumber", curNode);
		}
		internal INT3 GetversionNumberValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new INT3(curNode);
		}
		internal INT3 GetversionNumber()
		{
			// Reads index 0; test HasversionNumber first.
			return GetversionNumberAt(0);
		}
		internal INT3 versionNumber
		{
			get
			{
				return GetversionNumberAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemoveversionNumberAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "versionNumber", index);
		}
		internal void RemoveversionNumber()
		{
				// One removal is enough for a 0..1 child.
				RemoveversionNumberAt(0);
		}
		internal void AddversionNumber(INT3 newValue)
		{
			// Appends without checking versionNumberCount.
			AppendDomElement("urn:hl7-org:v3", "versionNumber", newValue);
		}
		internal void InsertversionNumberAt(INT3 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "versionNumber", index, newValue);
		}
		internal void ReplaceversionNumberAt(INT3 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "versionNumber", index, newValue);
		}
		/// <summary>
		/// copyTime is optional and single (0..1).
		/// </summary>
		internal static int GetcopyTimeMinCount()
		{
			return 0;
		}
		internal static int copyTimeMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetcopyTimeMaxCount()
		{
			return 1;
		}
		internal static int copyTimeMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetcopyTimeCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "copyTime");
		}
		internal int copyTimeCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "copyTime");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool HascopyTime()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "copyTime");
		}

		
		internal TS2 NewcopyTime()
		{
			// Creates an unattached copyTime element wrapped as TS2, the type effectiveTime also
			// uses; the two differ only in element name.
			return new TS2((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("copyTime", "urn:hl7-org:v3"));
		}
		internal TS2 GetcopyTimeAt(int index)
		{
			// Wraps the copyTime child at the index in a new TS2.
			return new TS2(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "copyTime", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingcopyTimeCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "copyTime");
		}
		internal XmlNode GetAdvancedcopyTimeCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "copyTime", curNode);
		}
		internal TS2 GetcopyTimeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new TS2(curNode);
		}
		internal TS2 GetcopyTime()
		{
			// Reads index 0. copyTime is optional, so check HascopyTime first.
			return GetcopyTimeAt(0);
		}
		internal TS2 copyTime
		{
			get
			{
				return GetcopyTimeAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemovecopyTimeAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "copyTime", index);
		}
		internal void RemovecopyTime()
		{
				// Removes index 0 only.
				RemovecopyTimeAt(0);
		}
		internal void AddcopyTime(TS2 newValue)
		{
			// Appends without a count check.
			AppendDomElement("urn:hl7-org:v3", "copyTime", newValue);
		}
		internal void InsertcopyTimeAt(TS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "copyTime", index, newValue);
		}
		internal void ReplacecopyTimeAt(TS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "copyTime", index, newValue);
		}
		/// <summary>
		/// recordTarget is required at least once and may repeat: the minimum is 1 and the maximum
		/// is int.MaxValue.
		/// </summary>
		internal static int GetrecordTargetMinCount()
		{
			return 1;
		}
		internal static int recordTargetMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GetrecordTargetMaxCount()
		{
			return int.MaxValue;
		}
		internal static int recordTargetMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		internal int GetrecordTargetCount()
		{
			// Any value of at least 1 meets the minimum; there is no upper limit to test.
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "recordTarget");
		}
		internal int recordTargetCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "recordTarget");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool HasrecordTarget()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "recordTarget");
		}

		
		internal POCD_MT000040_RecordTarget NewrecordTarget()
		{
			// Creates an unattached recordTarget element wrapped as POCD_MT000040_RecordTarget.
			// Pass it to AddrecordTarget or InsertrecordTargetAt to include it in the XML.
			return new POCD_MT000040_RecordTarget((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("recordTarget", "urn:hl7-org:v3"));
		}
		internal POCD_MT000040_RecordTarget GetrecordTargetAt(int index)
		{
			// The index counts recordTarget children only. With two of them, indexes 0 and 1 are
			// valid and 2 is past the end.
			return new POCD_MT000040_RecordTarget(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "recordTarget", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingrecordTargetCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "recordTarget");
		}
		internal XmlNode GetAdvancedrecordTargetCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "recordTarget", curNode);
		}
		internal POCD_MT000040_RecordTarget GetrecordTargetValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new POCD_MT000040_RecordTarget(curNode);
		}
		internal POCD_MT000040_RecordTarget GetrecordTarget()
		{
			// Returns only the first recordTarget; iterate MyrecordTargets or use a cursor for the
			// rest.
			return GetrecordTargetAt(0);
		}
		internal POCD_MT000040_RecordTarget recordTarget
		{
			get
			{
				return GetrecordTargetAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemoverecordTargetAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "recordTarget", index);
		}
		internal void RemoverecordTarget()
		{
			// Clears every recordTarget child one index-0 removal at a time, stopping when
			// HasrecordTarget is false. Afterwards the document is below its minimum of 1.
			while(HasrecordTarget())
				RemoverecordTargetAt(0);
		}
		internal void AddrecordTarget(POCD_MT000040_RecordTarget newValue)
		{
			// Appends another recordTarget. The maximum is unbounded, so no count check is needed.
			AppendDomElement("urn:hl7-org:v3", "recordTarget", newValue);
		}
		internal void InsertrecordTargetAt(POCD_MT000040_RecordTarget newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "recordTarget", index, newValue);
		}
		internal void ReplacerecordTargetAt(POCD_MT000040_RecordTarget newValue, int index)
		{
			// Overwrites the recordTarget at the index; recordTargetCount is unchanged.
			ReplaceDomElementAt("urn:hl7-org:v3", "recordTarget", index, newValue);
		}
		/// <summary>
		/// author is required at least once and may repeat (1 to int.MaxValue).
		/// </summary>
		internal static int GetauthorMinCount()
		{
			return 1;
		}
		internal static int authorMinCount
		{
			get
			{
				return 1;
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
		internal int GetauthorCount()
		{
			// With three author children this returns 3, GetauthorAt accepts indexes 0 to 2, and
			// Myauthors yields three items.
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "author");
		}
		internal int authorCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "author");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool Hasauthor()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "author");
		}

		
		internal POCD_MT000040_Author Newauthor()
		{
			// Creates an unattached author element wrapped as POCD_MT000040_Author. It is built in
			// the owner document so it can be inserted here.
			return new POCD_MT000040_Author((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("author", "urn:hl7-org:v3"));
		}
		internal POCD_MT000040_Author GetauthorAt(int index)
		{
			// Wraps the author child at the index in a new POCD_MT000040_Author.
			return new POCD_MT000040_Author(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "author", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingauthorCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "author");
		}
		internal XmlNode GetAdvancedauthorCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "author", curNode);
		}
		internal POCD_MT000040_Author GetauthorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new POCD_MT000040_Author(curNode);
		}
		internal POCD_MT000040_Author Getauthor()
		{
			// Returns the first author only; the author property below does the same.
			return GetauthorAt(0);
		}
		internal POCD_MT000040_Author author
		{
			get
			{
				return GetauthorAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemoveauthorAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "author", index);
		}
		internal void Removeauthor()
		{
			// author repeats, so this loops: each pass removes the current first author until none
			// remain, which drops the document below its minimum of 1.
			while(Hasauthor())
				RemoveauthorAt(0);
		}
		internal void Addauthor(POCD_MT000040_Author newValue)
		{
			// Appends one more author without a count check.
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
		/// <summary>
		/// dataEnterer is optional and single (0..1).
		/// </summary>
		internal static int GetdataEntererMinCount()
		{
			return 0;
		}
		internal static int dataEntererMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetdataEntererMaxCount()
		{
			return 1;
		}
		internal static int dataEntererMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetdataEntererCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "dataEnterer");
		}
		internal int dataEntererCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "dataEnterer");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool HasdataEnterer()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "dataEnterer");
		}

		
		internal POCD_MT000040_DataEnterer NewdataEnterer()
		{
			// Creates an unattached dataEnterer element wrapped as POCD_MT000040_DataEnterer.
			return new POCD_MT000040_DataEnterer((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("dataEnterer", "urn:hl7-org:v3"));
		}
		internal POCD_MT000040_DataEnterer GetdataEntererAt(int index)
		{
			// Wraps the dataEnterer child at the index in a new POCD_MT000040_DataEnterer.
			return new POCD_MT000040_DataEnterer(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "dataEnterer", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingdataEntererCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "dataEnterer");
		}
		internal XmlNode GetAdvanceddataEntererCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "dataEnterer", curNode);
		}
		internal POCD_MT000040_DataEnterer GetdataEntererValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new POCD_MT000040_DataEnterer(curNode);
		}
		internal POCD_MT000040_DataEnterer GetdataEnterer()
		{
			// Reads index 0. dataEnterer is optional, so check HasdataEnterer first.
			return GetdataEntererAt(0);
		}
		internal POCD_MT000040_DataEnterer dataEnterer
		{
			get
			{
				return GetdataEntererAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemovedataEntererAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "dataEnterer", index);
		}
		internal void RemovedataEnterer()
		{
				// A single removal suits the 0..1 bound; unlike the repeating children, there is
				// no loop here.
				RemovedataEntererAt(0);
		}
		internal void AdddataEnterer(POCD_MT000040_DataEnterer newValue)
		{
			// Appends without comparing dataEntererCount with its maximum of 1.
			AppendDomElement("urn:hl7-org:v3", "dataEnterer", newValue);
		}
		internal void InsertdataEntererAt(POCD_MT000040_DataEnterer newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "dataEnterer", index, newValue);
		}
		internal void ReplacedataEntererAt(POCD_MT000040_DataEnterer newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "dataEnterer", index, newValue);
		}
		/// <summary>
		/// informant is optional and may repeat (0 to int.MaxValue).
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
		internal int GetinformantCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informant");
		}
		internal int informantCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informant");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool Hasinformant()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informant");
		}

		
		internal POCD_MT000040_Informant12 Newinformant()
		{
			// The element is named informant but wrapped as POCD_MT000040_Informant12;
			// AdjustPrefix pairs the same name and type.
			return new POCD_MT000040_Informant12((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("informant", "urn:hl7-org:v3"));
		}
		internal POCD_MT000040_Informant12 GetinformantAt(int index)
		{
			// Wraps the informant child at the index in a new POCD_MT000040_Informant12.
			return new POCD_MT000040_Informant12(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informant", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartinginformantCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informant");
		}
		internal XmlNode GetAdvancedinformantCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informant", curNode);
		}
		internal POCD_MT000040_Informant12 GetinformantValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new POCD_MT000040_Informant12(curNode);
		}
		internal POCD_MT000040_Informant12 Getinformant()
		{
			// Returns the first informant only.
			return GetinformantAt(0);
		}
		internal POCD_MT000040_Informant12 informant
		{
			get
			{
				return GetinformantAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemoveinformantAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informant", index);
		}
		internal void Removeinformant()
		{
			// Removes every informant by repeated index-0 removal. When none is present, the loop
			// body never runs.
			while(Hasinformant())
				RemoveinformantAt(0);
		}
		internal void Addinformant(POCD_MT000040_Informant12 newValue)
		{
			// Appends another informant; no limit applies.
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
		/// <summary>
		/// informationRecipient is optional and may repeat (0 to int.MaxValue).
		/// </summary>
		internal static int GetinformationRecipientMinCount()
		{
			return 0;
		}
		internal static int informationRecipientMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetinformationRecipientMaxCount()
		{
			return int.MaxValue;
		}
		internal static int informationRecipientMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		internal int GetinformationRecipientCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informationRecipient");
		}
		internal int informationRecipientCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informationRecipient");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool HasinformationRecipient()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informationRecipient");
		}

		
		internal POCD_MT000040_InformationRecipient NewinformationRecipient()
		{
			// Creates an unattached informationRecipient element wrapped as
			// POCD_MT000040_InformationRecipient.
			return new POCD_MT000040_InformationRecipient((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("informationRecipient", "urn:hl7-org:v3"));
		}
		internal POCD_MT000040_InformationRecipient GetinformationRecipientAt(int index)
		{
			// Wraps the informationRecipient child at the index in a new wrapper of the same type.
			return new POCD_MT000040_InformationRecipient(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informationRecipient", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartinginformationRecipientCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informationRecipient");
		}
		internal XmlNode GetAdvancedinformationRecipientCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informationRecipient", curNode);
		}
		internal POCD_MT000040_InformationRecipient GetinformationRecipientValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new POCD_MT000040_InformationRecipient(curNode);
		}
		internal POCD_MT000040_InformationRecipient GetinformationRecipient()
		{
			// Returns the first informationRecipient only; MyinformationRecipients covers them
			// all.
			return GetinformationRecipientAt(0);
		}
		internal POCD_MT000040_InformationRecipient informationRecipient
		{
			get
			{
				return GetinformationRecipientAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemoveinformationRecipientAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informationRecipient", index);
		}
		internal void RemoveinformationRecipient()
		{
			// Loops until HasinformationRecipient is false, so every occurrence is removed, not
			// just the first.
			while(HasinformationRecipient())
				RemoveinformationRecipientAt(0);
		}
		internal void AddinformationRecipient(POCD_MT000040_InformationRecipient newValue)
		{
			// Appends without a count check.
			AppendDomElement("urn:hl7-org:v3", "informationRecipient", newValue);
		}
		internal void InsertinformationRecipientAt(POCD_MT000040_InformationRecipient newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "informationRecipient", index, newValue);
		}
		internal void ReplaceinformationRecipientAt(POCD_MT000040_InformationRecipient newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "informationRecipient", index, newValue);
		}
		/// <summary>
		/// legalAuthenticator is optional and single (0..1).
		/// </summary>
		internal static int GetlegalAuthenticatorMinCount()
		{
			return 0;
		}
		internal static int legalAuthenticatorMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetlegalAuthenticatorMaxCount()
		{
			return 1;
		}
		internal static int legalAuthenticatorMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetlegalAuthenticatorCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "legalAuthenticator");
		}
		internal int legalAuthenticatorCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "legalAuthenticator");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool HaslegalAuthenticator()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "legalAuthenticator");
		}

		
		internal POCD_MT000040_LegalAuthenticator NewlegalAuthenticator()
		{
			// Creates an unattached legalAuthenticator element wrapped as
			// POCD_MT000040_LegalAuthenticator.
			return new POCD_MT000040_LegalAuthenticator((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("legalAuthenticator", "urn:hl7-org:v3"));
		}
		internal POCD_MT000040_LegalAuthenticator GetlegalAuthenticatorAt(int index)
		{
			// Wraps the legalAuthenticator child at the index in a new
			// POCD_MT000040_LegalAuthenticator.
			return new POCD_MT000040_LegalAuthenticator(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "legalAuthenticator", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartinglegalAuthenticatorCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "legalAuthenticator");
		}
		internal XmlNode GetAdvancedlegalAuthenticatorCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "legalAuthenticator", curNode);
		}
		internal POCD_MT000040_LegalAuthenticator GetlegalAuthenticatorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new POCD_MT000040_LegalAuthenticator(curNode);
		}
		internal POCD_MT000040_LegalAuthenticator GetlegalAuthenticator()
		{
			// Reads index 0; test HaslegalAuthenticator first.
			return GetlegalAuthenticatorAt(0);
		}
		internal POCD_MT000040_LegalAuthenticator legalAuthenticator
		{
			get
			{
				return GetlegalAuthenticatorAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemovelegalAuthenticatorAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "legalAuthenticator", index);
		}
		internal void RemovelegalAuthenticator()
		{
				// A single removal, as for every 0..1 or 1..1 child here. authenticator, by
				// contrast, repeats and is cleared by a loop.
				RemovelegalAuthenticatorAt(0);
		}
		internal void AddlegalAuthenticator(POCD_MT000040_LegalAuthenticator newValue)
		{
			// Appends without checking legalAuthenticatorCount.
			AppendDomElement("urn:hl7-org:v3", "legalAuthenticator", newValue);
		}
		internal void InsertlegalAuthenticatorAt(POCD_MT000040_LegalAuthenticator newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "legalAuthenticator", index, newValue);
		}
		internal void ReplacelegalAuthenticatorAt(POCD_MT000040_LegalAuthenticator newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "legalAuthenticator", index, newValue);
		}
		/// <summary>
		/// Unlike legalAuthenticator, authenticator is optional and may repeat (0 to int.MaxValue).
		/// </summary>
		internal static int GetauthenticatorMinCount()
		{
			return 0;
		}
		internal static int authenticatorMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetauthenticatorMaxCount()
		{
			return int.MaxValue;
		}
		internal static int authenticatorMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		internal int GetauthenticatorCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "authenticator");
		}
		internal int authenticatorCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "authenticator");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool Hasauthenticator()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "authenticator");
		}

		
		internal POCD_MT000040_Authenticator Newauthenticator()
		{
			// Creates an unattached authenticator element wrapped as POCD_MT000040_Authenticator.
			return new POCD_MT000040_Authenticator((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("authenticator", "urn:hl7-org:v3"));
		}
		internal POCD_MT000040_Authenticator GetauthenticatorAt(int index)
		{
			return new POCD_MT000040_Authenticator(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "authenticator", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingauthenticatorCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "authenticator");
		}
		internal XmlNode GetAdvancedauthenticatorCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "authenticator", curNode);
		}
		internal POCD_MT000040_Authenticator GetauthenticatorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new POCD_MT000040_Authenticator(curNode);
		}
		internal POCD_MT000040_Authenticator Getauthenticator()
		{
			// Returns the first authenticator only.
			return GetauthenticatorAt(0);
		}
		internal POCD_MT000040_Authenticator authenticator
		{
			get
			{
				return GetauthenticatorAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemoveauthenticatorAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "authenticator", index);
		}
		internal void Removeauthenticator()
		{
			// Clears every authenticator through repeated index-0 removal.
			while(Hasauthenticator())
				RemoveauthenticatorAt(0);
		}
		internal void Addauthenticator(POCD_MT000040_Authenticator newValue)
		{
			// Appends without a count check.
			AppendDomElement("urn:hl7-org:v3", "authenticator", newValue);
		}
		internal void InsertauthenticatorAt(POCD_MT000040_Authenticator newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "authenticator", index, newValue);
		}
		internal void ReplaceauthenticatorAt(POCD_MT000040_Authenticator newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "authenticator", index, newValue);
		}
		/// <summary>
		/// participant is optional and may repeat (0 to int.MaxValue).
		/// </summary>
		internal static int GetparticipantMinCount()
		{
			return 0;
		}
		internal static int participantMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetparticipantMaxCount()
		{
			return int.MaxValue;
		}
		internal static int participantMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		internal int GetparticipantCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "participant");
		}
		internal int participantCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "participant");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool Hasparticipant()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "participant");
		}

		
		internal POCD_MT000040_Participant1 Newparticipant()
		{
			// The element is named participant and wrapped as POCD_MT000040_Participant1, the same
			// pairing AdjustPrefix uses.
			return new POCD_MT000040_Participant1((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("participant", "urn:hl7-org:v3"));
		}
		internal POCD_MT000040_Participant1 GetparticipantAt(int index)
		{
			return new POCD_MT000040_Participant1(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "participant", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingparticipantCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "participant");
		}
		internal XmlNode GetAdvancedparticipantCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "participant", curNode);
		}
		internal POCD_MT000040_Participant1 GetparticipantValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new POCD_MT000040_Participant1(curNode);
		}
		internal POCD_MT000040_Participant1 Getparticipant()
		{
			// Returns the first participant only.
			return GetparticipantAt(0);
		}
		internal POCD_MT000040_Participant1 participant
		{
			get
			{
				return GetparticipantAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemoveparticipantAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "participant", index);
		}
		internal void Removeparticipant()
		{
			// Removes every participant child, one index-0 removal per pass.
			while(Hasparticipant())
				RemoveparticipantAt(0);
		}
		internal void Addparticipant(POCD_MT000040_Participant1 newValue)
		{
			// Appends another participant; the maximum is unbounded.
			AppendDomElement("urn:hl7-org:v3", "participant", newValue);
		}
		internal void InsertparticipantAt(POCD_MT000040_Participant1 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "participant", index, newValue);
		}
		internal void ReplaceparticipantAt(POCD_MT000040_Participant1 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "participant", index, newValue);
		}
		/// <summary>
		/// documentationOf is optional and may repeat (0 to int.MaxValue).
		/// </summary>
		internal static int GetdocumentationOfMinCount()
		{
			return 0;
		}
		internal static int documentationOfMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetdocumentationOfMaxCount()
		{
			return int.MaxValue;
		}
		internal static int documentationOfMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		internal int GetdocumentationOfCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "documentationOf");
		}
		internal int documentationOfCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "documentationOf");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool HasdocumentationOf()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "documentationOf");
		}

		
		internal POCD_MT000040_DocumentationOf NewdocumentationOf()
		{
			// Creates an unattached documentationOf element wrapped as
			// POCD_MT000040_DocumentationOf.
			return new POCD_MT000040_DocumentationOf((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("documentationOf", "urn:hl7-org:v3"));
		}
		internal POCD_MT000040_DocumentationOf GetdocumentationOfAt(int index)
		{
			return new POCD_MT000040_DocumentationOf(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "documentationOf", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingdocumentationOfCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "documentationOf");
		}
		internal XmlNode GetAdvanceddocumentationOfCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "documentationOf", curNode);
		}
		internal POCD_MT000040_DocumentationOf GetdocumentationOfValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new POCD_MT000040_DocumentationOf(curNode);
		}
		internal POCD_MT000040_DocumentationOf GetdocumentationOf()
		{
			// Returns the first documentationOf only.
			return GetdocumentationOfAt(0);
		}
		internal POCD_MT000040_DocumentationOf documentationOf
		{
			get
			{
				return GetdocumentationOfAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemovedocumentationOfAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "documentationOf", index);
		}
		internal void RemovedocumentationOf()
		{
			// Loops until HasdocumentationOf is false, removing the current first match each time.
			while(HasdocumentationOf())
				RemovedocumentationOfAt(0);
		}
		internal void AdddocumentationOf(POCD_MT000040_DocumentationOf newValue)
		{
			// Appends without a count check.
			AppendDomElement("urn:hl7-org:v3", "documentationOf", newValue);
		}
		internal void InsertdocumentationOfAt(POCD_MT000040_DocumentationOf newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "documentationOf", index, newValue);
		}
		internal void ReplacedocumentationOfAt(POCD_MT000040_DocumentationOf newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "documentationOf", index, newValue);
		}
		/// <summary>
		/// authorization is optional and may repeat (0 to int.MaxValue).
		/// </summary>
		internal static int GetauthorizationMinCount()
		{
			return 0;
		}
		internal static int authorizationMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetauthorizationMaxCount()
		{
			return int.MaxValue;
		}
		internal static int authorizationMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		internal int GetauthorizationCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "authorization");
		}
		internal int authorizationCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "authorization");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool Hasauthorization()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "authorization");
		}

		
		internal POCD_MT000040_Authorization Newauthorization()
		{
			// Creates an unattached authorization element wrapped as POCD_MT000040_Authorization.
			return new POCD_MT000040_Authorization((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("authorization", "urn:hl7-org:v3"));
		}
		internal POCD_MT000040_Authorization GetauthorizationAt(int index)
		{
			return new POCD_MT000040_Authorization(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "authorization", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingauthorizationCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "authorization");
		}
		internal XmlNode GetAdvancedauthorizationCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "authorization", curNode);
		}
		internal POCD_MT000040_Authorization GetauthorizationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new POCD_MT000040_Authorization(curNode);
		}
		internal POCD_MT000040_Authorization Getauthorization()
		{
			// Returns the first authorization only.
			return GetauthorizationAt(0);
		}
		internal POCD_MT000040_Authorization authorization
		{
			get
			{
				return GetauthorizationAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemoveauthorizationAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "authorization", index);
		}
		internal void Removeauthorization()
		{
			// Clears every authorization through repeated index-0 removal.
			while(Hasauthorization())
				RemoveauthorizationAt(0);
		}
		internal void Addauthorization(POCD_MT000040_Authorization newValue)
		{
			// Appends without a count check.
			AppendDomElement("urn:hl7-org:v3", "authorization", newValue);
		}
		internal void InsertauthorizationAt(POCD_MT000040_Authorization newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "authorization", index, newValue);
		}
		internal void ReplaceauthorizationAt(POCD_MT000040_Authorization newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "authorization", index, newValue);
		}
		/// <summary>
		/// component is required exactly once (1..1) and comes last, both in accessor order and in
		/// AdjustPrefix.
		/// </summary>
		internal static int GetcomponentMinCount()
		{
			return 1;
		}
		internal static int componentMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GetcomponentMaxCount()
		{
			return 1;
		}
		internal static int componentMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetcomponentCount()
		{
			// The result is 1 when the document is within bounds; AdjustPrefix still visits any
			// extra component elements.
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "component");
		}
		internal int componentCount
		{
			get
			{
				return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "component");
			}
		}
		
		// Has methods for optional or choice elements
		internal bool Hascomponent()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "component");
		}

		
		internal POCD_MT000040_Component2 Newcomponent()
		{
			// Creates an unattached component element wrapped as POCD_MT000040_Component2.
			return new POCD_MT000040_Component2((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("component", "urn:hl7-org:v3"));
		}
		internal POCD_MT000040_Component2 GetcomponentAt(int index)
		{
			// Wraps the component child at the index in a new POCD_MT000040_Component2.
			return new POCD_MT000040_Component2(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "component", index));
		}
		// Warning!!! Not aware of groups in Xml Dom
		internal XmlNode GetStartingcomponentCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "component");
		}
		internal XmlNode GetAdvancedcomponentCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "component", curNode);
		}
		internal POCD_MT000040_Component2 GetcomponentValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			
			return new POCD_MT000040_Component2(curNode);
		}
		internal POCD_MT000040_Component2 Getcomponent()
		{
			// Reads the single component at index 0. Check Hascomponent first on input that may
			// lack it.
			return GetcomponentAt(0);
		}
		internal POCD_MT000040_Component2 component
		{
			get
			{
				// Getter only; replace the component with ReplacecomponentAt(value, 0).
				return GetcomponentAt(0);
			}
		}
		// Remover methods for optional or choice types
		internal void RemovecomponentAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "component", index);
		}
		internal void Removecomponent()
		{
				// Removes index 0 only, leaving the document without its required component.
				RemovecomponentAt(0);
		}
		internal void Addcomponent(POCD_MT000040_Component2 newValue)
		{
			// Appends without checking componentCount, so a second call produces two component
			// elements.
			AppendDomElement("urn:hl7-org:v3", "component", newValue);
		}
		internal void InsertcomponentAt(POCD_MT000040_Component2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "component", index, newValue);
		}
		internal void ReplacecomponentAt(POCD_MT000040_Component2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "component", index, newValue);
		}


// Set all collection parents to this element
        private void SetCollectionParents()
        {
           	// Each collection field is created by its initializer with no parent; these 25
           	// assignments link every one to this instance. An enumerator from an unlinked
           	// collection would hold a null parent, and its first MoveNext would throw
           	// NullReferenceException when reading the count.
           	this.MynullFlavors.Parent = this;
			this.MymoodCodes.Parent = this;
			this.MyrealmCodes.Parent = this;
			this.MytypeIds.Parent = this;
			this.MytemplateIds.Parent = this;
			this.Myids.Parent = this;
			this.Mycodes.Parent = this;
			this.Mytitles.Parent = this;
			this.MyeffectiveTimes.Parent = this;
			this.MyconfidentialityCodes.Parent = this;
			this.MylanguageCodes.Parent = this;
			this.MysetIds.Parent = this;
			this.MyversionNumbers.Parent = this;
			this.MycopyTimes.Parent = this;
			this.MyrecordTargets.Parent = this;
			this.Myauthors.Parent = this;
			this.MydataEnterers.Parent = this;
			this.Myinformants.Parent = this;
			this.MyinformationRecipients.Parent = this;
			this.MylegalAuthenticators.Parent = this;
			this.Myauthenticators.Parent = this;
			this.Myparticipants.Parent = this;
			this.MydocumentationOfs.Parent = this;
			this.Myauthorizations.Parent = this;
			this.Mycomponents.Parent = this;

        }

		/// <summary>
		/// Enumerable view over the nullFlavor attribute. It stores no items; each enumerator it
		/// hands out reads through the parent's count and indexed getter.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();

		internal class nullFlavorCollection : System.Collections.IEnumerable
		{
		   /// <summary>
		   /// Back-reference to the owning document wrapper; it stays null until
		   /// SetCollectionParents assigns it.
		   /// </summary>
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   // Write-only: the parent can be set but cannot be read back through the
              	   // collection.
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal nullFlavorEnumerator GetEnumerator()
               {
                  // Each call returns a new enumerator positioned before the first item, so
                  // separate loops over MynullFlavors keep separate positions.
                  return new nullFlavorEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   // Non-generic entry point that returns the same typed enumerator. C# foreach
                   // only uses a public GetEnumerator pattern method, and the typed one is
                   // internal, so a foreach over the collection goes through this method and its
                   // object-typed Current.
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
		   /// <summary>
		   /// Position among nullFlavor matches: -1 before the first MoveNext, and equal to the
		   /// count once MoveNext has returned false.
		   /// </summary>
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal nullFlavorEnumerator(POCD_MT000040_ClinicalDocument par)
		   {
			  parent = par;
			  nIndex = -1;
		   }
		   
		   public void Reset()
		   {
			     // Returns to the position before the first item. The next MoveNext starts at
			     // index 0 and checks it against the count at that moment.
			     nIndex = -1;
		   }

		   public bool MoveNext()
		   {
			     nIndex++;
                 // Advances first and then compares with nullFlavorCount, read fresh each time.
                 // With one nullFlavor, the first call returns true at index 0 and the second
                 // returns false at index 1.
                 return(nIndex < parent.nullFlavorCount);
          }
                   
		   internal NullFlavor Current
		   {
			     get
			     {
			        // Builds a new NullFlavor from the attribute at nIndex on every read. Reading
			        // Current before the first MoveNext, or after the last one, passes an index
			        // with no matching attribute.
			        return(parent.GetnullFlavorAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        // The interface form returns the typed Current as an object.
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable view over the moodCode attribute, with the same live, index-based behaviour
		/// as MynullFlavors; Current yields SchemaString values.
		/// </summary>
		internal moodCodeCollection MymoodCodes = new moodCodeCollection();

		internal class moodCodeCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal moodCodeEnumerator GetEnumerator()
               {
                  return new moodCodeEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class moodCodeEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal moodCodeEnumerator(POCD_MT000040_ClinicalDocument par)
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
                 // With no moodCode attribute, the first MoveNext compares 0 with 0 and returns
                 // false, so a loop body never runs.
                 return(nIndex < parent.moodCodeCount);
          }
                   
		   internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
		   {
			     get
			     {
			        // Each read parses the attribute text into a new SchemaString.
			        return(parent.GetmoodCodeAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable view over the realmCode children; Current wraps each one as CS2.
		/// </summary>
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();

		internal class realmCodeCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal realmCodeEnumerator GetEnumerator()
               {
                  return new realmCodeEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class realmCodeEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal realmCodeEnumerator(POCD_MT000040_ClinicalDocument par)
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
                 // The count is read again on every step rather than fixed at the start, so the
                 // walk follows changes made during iteration. Removing the current item at nIndex
                 // 0 of three shifts the old index 1 down to 0. The next MoveNext then moves to
                 // index 1, the old index 2, so one item is passed over.
                 return(nIndex < parent.realmCodeCount);
          }
                   
		   internal CS2 Current
		   {
			     get
			     {
			        // Each read of Current builds a new CS2 around the child at nIndex.
			        return(parent.GetrealmCodeAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the typeId children. With the 1..1 bound, a loop normally runs once.
		/// </summary>
		internal typeIdCollection MytypeIds = new typeIdCollection();

		internal class typeIdCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal typeIdEnumerator GetEnumerator()
               {
                  return new typeIdEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class typeIdEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal typeIdEnumerator(POCD_MT000040_ClinicalDocument par)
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
			        // Builds a POCD_MT000040_InfrastructureRoot_typeId around the typeId at
			        // nIndex.
			        return(parent.GettypeIdAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the templateId children, yielding II wrappers.
		/// </summary>
		internal templateIdCollection MytemplateIds = new templateIdCollection();

		internal class templateIdCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal templateIdEnumerator GetEnumerator()
               {
                  return new templateIdEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class templateIdEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal templateIdEnumerator(POCD_MT000040_ClinicalDocument par)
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
                 // Because the count is live, a templateId added during the loop is also visited
                 // if it ends up after the current index.
                 return(nIndex < parent.templateIdCount);
          }
                   
		   internal II Current
		   {
			     get
			     {
			        return(parent.GettemplateIdAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the id children, yielding II. The id, templateId and setId enumerators
		/// all produce II, but each filters by its own element name.
		/// </summary>
		internal idCollection Myids = new idCollection();

		internal class idCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal idEnumerator GetEnumerator()
               {
                  return new idEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class idEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal idEnumerator(POCD_MT000040_ClinicalDocument par)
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
                 return(nIndex < parent.idCount);
          }
                   
		   internal II Current
		   {
			     get
			     {
			        return(parent.GetidAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the code children as CE; a document within bounds gives one iteration.
		/// </summary>
		internal codeCollection Mycodes = new codeCollection();

		internal class codeCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal codeEnumerator GetEnumerator()
               {
                  return new codeEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class codeEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal codeEnumerator(POCD_MT000040_ClinicalDocument par)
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

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the title children as ST; within bounds it gives zero or one iteration.
		/// </summary>
		internal titleCollection Mytitles = new titleCollection();

		internal class titleCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal titleEnumerator GetEnumerator()
               {
                  return new titleEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class titleEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal titleEnumerator(POCD_MT000040_ClinicalDocument par)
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
                 return(nIndex < parent.titleCount);
          }
                   
		   internal ST Current
		   {
			     get
			     {
			        return(parent.GettitleAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the effectiveTime children as TS2.
		/// </summary>
		internal effectiveTimeCollection MyeffectiveTimes = new effectiveTimeCollection();

		internal class effectiveTimeCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal effectiveTimeEnumerator GetEnumerator()
               {
                  return new effectiveTimeEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class effectiveTimeEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal effectiveTimeEnumerator(POCD_MT000040_ClinicalDocument par)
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
                 return(nIndex < parent.effectiveTimeCount);
          }
                   
		   internal TS2 Current
		   {
			     get
			     {
			        return(parent.GeteffectiveTimeAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the confidentialityCode children as CE.
		/// </summary>
		internal confidentialityCodeCollection MyconfidentialityCodes = new confidentialityCodeCollection();

		internal class confidentialityCodeCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal confidentialityCodeEnumerator GetEnumerator()
               {
                  return new confidentialityCodeEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class confidentialityCodeEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal confidentialityCodeEnumerator(POCD_MT000040_ClinicalDocument par)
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
                 return(nIndex < parent.confidentialityCodeCount);
          }
                   
		   internal CE Current
		   {
			     get
			     {
			        return(parent.GetconfidentialityCodeAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the languageCode children as CS2.
		/// </summary>
		internal languageCodeCollection MylanguageCodes = new languageCodeCollection();

		internal class languageCodeCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal languageCodeEnumerator GetEnumerator()
               {
                  return new languageCodeEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class languageCodeEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal languageCodeEnumerator(POCD_MT000040_ClinicalDocument par)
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
                 return(nIndex < parent.languageCodeCount);
          }
                   
		   internal CS2 Current
		   {
			     get
			     {
			        return(parent.GetlanguageCodeAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the setId children as II.
		/// </summary>
		internal setIdCollection MysetIds = new setIdCollection();

		internal class setIdCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal setIdEnumerator GetEnumerator()
               {
                  return new setIdEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class setIdEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal setIdEnumerator(POCD_MT000040_ClinicalDocument par)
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
                 return(nIndex < parent.setIdCount);
          }
                   
		   internal II Current
		   {
			     get
			     {
			        return(parent.GetsetIdAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the versionNumber children as INT3.
		/// </summary>
		internal versionNumberCollection MyversionNumbers = new versionNumberCollection();

		internal class versionNumberCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal versionNumberEnumerator GetEnumerator()
               {
                  return new versionNumberEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class versionNumberEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal versionNumberEnumerator(POCD_MT000040_ClinicalDocument par)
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
                 return(nIndex < parent.versionNumberCount);
          }
                   
		   internal INT3 Current
		   {
			     get
			     {
			        return(parent.GetversionNumberAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the copyTime children as TS2.
		/// </summary>
		internal copyTimeCollection MycopyTimes = new copyTimeCollection();

		internal class copyTimeCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal copyTimeEnumerator GetEnumerator()
               {
                  return new copyTimeEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class copyTimeEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal copyTimeEnumerator(POCD_MT000040_ClinicalDocument par)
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
                 return(nIndex < parent.copyTimeCount);
          }
                   
		   internal TS2 Current
		   {
			     get
			     {
			        return(parent.GetcopyTimeAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the recordTarget children; a document that meets its minimum gives at
		/// least one iteration.
		/// </summary>
		internal recordTargetCollection MyrecordTargets = new recordTargetCollection();

		internal class recordTargetCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal recordTargetEnumerator GetEnumerator()
               {
                  return new recordTargetEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class recordTargetEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal recordTargetEnumerator(POCD_MT000040_ClinicalDocument par)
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
                 // Each step calls recordTargetCount, which queries the DOM again. A loop over n
                 // children therefore makes n + 1 count queries on top of the n lookups done by
                 // Current.
                 return(nIndex < parent.recordTargetCount);
          }
                   
		   internal POCD_MT000040_RecordTarget Current
		   {
			     get
			     {
			        return(parent.GetrecordTargetAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the author children as POCD_MT000040_Author. Removing authors inside the
		/// loop skips items, in the way shown for the realmCode enumerator.
		/// </summary>
		internal authorCollection Myauthors = new authorCollection();

		internal class authorCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal authorEnumerator GetEnumerator()
               {
                  return new authorEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class authorEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal authorEnumerator(POCD_MT000040_ClinicalDocument par)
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
			        // Each read builds a new POCD_MT000040_Author around the author at nIndex.
			        return(parent.GetauthorAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the dataEnterer children; within bounds it gives zero or one iteration.
		/// </summary>
		internal dataEntererCollection MydataEnterers = new dataEntererCollection();

		internal class dataEntererCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal dataEntererEnumerator GetEnumerator()
               {
                  return new dataEntererEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class dataEntererEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal dataEntererEnumerator(POCD_MT000040_ClinicalDocument par)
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
                 return(nIndex < parent.dataEntererCount);
          }
                   
		   internal POCD_MT000040_DataEnterer Current
		   {
			     get
			     {
			        return(parent.GetdataEntererAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the informant children, yielding POCD_MT000040_Informant12.
		/// </summary>
		internal informantCollection Myinformants = new informantCollection();

		internal class informantCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal informantEnumerator GetEnumerator()
               {
                  return new informantEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class informantEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal informantEnumerator(POCD_MT000040_ClinicalDocument par)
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
                 return(nIndex < parent.informantCount);
          }
                   
		   internal POCD_MT000040_Informant12 Current
		   {
			     get
			     {
			        return(parent.GetinformantAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the informationRecipient children, yielding
		/// POCD_MT000040_InformationRecipient.
		/// </summary>
		internal informationRecipientCollection MyinformationRecipients = new informationRecipientCollection();

		internal class informationRecipientCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal informationRecipientEnumerator GetEnumerator()
               {
                  return new informationRecipientEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class informationRecipientEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal informationRecipientEnumerator(POCD_MT000040_ClinicalDocument par)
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
                 return(nIndex < parent.informationRecipientCount);
          }
                   
		   internal POCD_MT000040_InformationRecipient Current
		   {
			     get
			     {
			        return(parent.GetinformationRecipientAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the legalAuthenticator children; within bounds it gives zero or one
		/// iteration.
		/// </summary>
		internal legalAuthenticatorCollection MylegalAuthenticators = new legalAuthenticatorCollection();

		internal class legalAuthenticatorCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal legalAuthenticatorEnumerator GetEnumerator()
               {
                  return new legalAuthenticatorEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class legalAuthenticatorEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal legalAuthenticatorEnumerator(POCD_MT000040_ClinicalDocument par)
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
                 return(nIndex < parent.legalAuthenticatorCount);
          }
                   
		   internal POCD_MT000040_LegalAuthenticator Current
		   {
			     get
			     {
			        return(parent.GetlegalAuthenticatorAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the authenticator children, yielding POCD_MT000040_Authenticator.
		/// </summary>
		internal authenticatorCollection Myauthenticators = new authenticatorCollection();

		internal class authenticatorCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal authenticatorEnumerator GetEnumerator()
               {
                  return new authenticatorEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class authenticatorEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal authenticatorEnumerator(POCD_MT000040_ClinicalDocument par)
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
                 return(nIndex < parent.authenticatorCount);
          }
                   
		   internal POCD_MT000040_Authenticator Current
		   {
			     get
			     {
			        return(parent.GetauthenticatorAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the participant children, yielding POCD_MT000040_Participant1.
		/// </summary>
		internal participantCollection Myparticipants = new participantCollection();

		internal class participantCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal participantEnumerator GetEnumerator()
               {
                  return new participantEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class participantEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal participantEnumerator(POCD_MT000040_ClinicalDocument par)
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
                 return(nIndex < parent.participantCount);
          }
                   
		   internal POCD_MT000040_Participant1 Current
		   {
			     get
			     {
			        return(parent.GetparticipantAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the documentationOf children, yielding POCD_MT000040_DocumentationOf.
		/// </summary>
		internal documentationOfCollection MydocumentationOfs = new documentationOfCollection();

		internal class documentationOfCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal documentationOfEnumerator GetEnumerator()
               {
                  return new documentationOfEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class documentationOfEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal documentationOfEnumerator(POCD_MT000040_ClinicalDocument par)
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
                 return(nIndex < parent.documentationOfCount);
          }
                   
		   internal POCD_MT000040_DocumentationOf Current
		   {
			     get
			     {
			        return(parent.GetdocumentationOfAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the authorization children, yielding POCD_MT000040_Authorization.
		/// </summary>
		internal authorizationCollection Myauthorizations = new authorizationCollection();

		internal class authorizationCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal authorizationEnumerator GetEnumerator()
               {
                  return new authorizationEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class authorizationEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal authorizationEnumerator(POCD_MT000040_ClinicalDocument par)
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
                 return(nIndex < parent.authorizationCount);
          }
                   
		   internal POCD_MT000040_Authorization Current
		   {
			     get
			     {
			        return(parent.GetauthorizationAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		
		/// <summary>
		/// Enumerable over the component children; it is the last of the 25 collections that
		/// SetCollectionParents links.
		/// </summary>
		internal componentCollection Mycomponents = new componentCollection();

		internal class componentCollection : System.Collections.IEnumerable
		{
		   private POCD_MT000040_ClinicalDocument parent;
		   internal POCD_MT000040_ClinicalDocument Parent
              {
              	   set
                  {
                      parent = value;
                  }
               }

               
               internal componentEnumerator GetEnumerator()
               {
                  return new componentEnumerator(parent);
               }

               System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
               {
                   return (System.Collections.IEnumerator)GetEnumerator();
               }
		}

		internal class componentEnumerator : System.Collections.IEnumerator
		{
		   int nIndex;
		   POCD_MT000040_ClinicalDocument parent;
		   
		   internal componentEnumerator(POCD_MT000040_ClinicalDocument par)
		   {
			  parent = par;
			  // Starts before the first item, so the first MoveNext lands on index 0.
			  nIndex = -1;
		   }
		   
		   public void Reset()
		   {
			     nIndex = -1;
		   }

		   public bool MoveNext()
		   {
			     nIndex++;
                 // The same stop rule as every enumerator here: it returns true while the advanced
                 // index is below the live count.
                 return(nIndex < parent.componentCount);
          }
                   
		   internal POCD_MT000040_Component2 Current
		   {
			     get
			     {
			        // Each read builds a new POCD_MT000040_Component2 around the component at
			        // nIndex.
			        return(parent.GetcomponentAt(nIndex));
			     }
          }               

          object System.Collections.IEnumerator.Current
		  {
			     get
			     {
			        return(Current);
			     }
          }
		}
		


	}
}

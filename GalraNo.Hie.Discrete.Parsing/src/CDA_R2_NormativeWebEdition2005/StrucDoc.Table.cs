/*
 * Wraps a table element from the HL7 v3 namespace and gives typed read and write access to its
 * attributes and child elements, passing every read and write to the DOM through base-class
 * helpers instead of caching values. Nine attributes are matched by local name with an empty
 * namespace, and six child element kinds are matched in urn:hl7-org:v3. Each item kind gets the
 * same family of members: static minimum and maximum counts, a live count, indexed get, insert,
 * replace and remove, a cursor walk over raw DOM nodes, and a nested collection and enumerator
 * pair that reads back through this instance by index. Each of the four constructors ends with
 * SetCollectionParents, which links the fifteen collection fields to this instance so their
 * enumerators have a table to query. AdjustPrefix walks the same attributes and elements and
 * recurses into typed wrappers of the child elements.
 */
using System;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	using System.Xml;


	/// <summary>
	/// Apart from the collection fields, the class keeps no state of its own. Each member calls a
	/// base-class helper with a node kind, a namespace URI and a local name, so counts and values
	/// are fetched fresh on every call.
	/// </summary>
	internal class StrucDoc_Table : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// Enumerable view over the parent table's ID attribute. It stores only the parent
		/// reference and builds a new enumerator on each GetEnumerator call, so separate loops over
		/// it keep separate positions.
		/// </summary>
		internal class IDCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Null until the Parent setter runs from SetCollectionParents. GetEnumerator hands
			/// this reference to the enumerator unchanged.
			/// </summary>
			private StrucDoc_Table parent;


			/// <summary>
			/// Write-only, and SetCollectionParents is its only caller in this class. The
			/// collection never exposes its parent again.
			/// </summary>
			internal StrucDoc_Table Parent
			{
				set { parent = value; }
			}


			/// <summary>
			/// Inside this assembly, foreach binds to this typed method through the C# enumerator
			/// pattern, so the loop variable is a SchemaString without a cast.
			/// </summary>
			internal StrucDoc_Table.IDEnumerator GetEnumerator()
			{
				return new StrucDoc_Table.IDEnumerator(parent);
			}


			/// <summary>
			/// Serves callers that see the collection only as IEnumerable. They get the same
			/// enumerator, but Current comes back as object.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}


		}

		/// <summary>
		/// Index-based cursor over the parent's ID attributes. It caches neither the count nor any
		/// value: MoveNext reads IDCount again on each call, and Current builds a new SchemaString
		/// from the DOM on each read.
		/// </summary>
		internal class IDEnumerator : System.Collections.IEnumerator
		{
			/// <summary>
			/// Starts at -1, one step before the first item, because MoveNext increments before it
			/// compares. After the first MoveNext the index is 0.
			/// </summary>
			private int nIndex;
			private StrucDoc_Table parent;


			internal IDEnumerator(StrucDoc_Table par)
			{
				parent = par;
				nIndex = -1;
			}


			/// <summary>
			/// Puts the position back before the first item. The next MoveNext then re-checks
			/// against the count as it is at that moment.
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}


			/// <summary>
			/// Trace with one ID attribute: the first call sets nIndex to 0 and returns 0 &lt; 1,
			/// true; the second sets it to 1 and returns false. With no attribute the first call
			/// already returns false. Calls after the end keep raising nIndex and keep returning
			/// false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.IDCount;
			}


			/// <summary>
			/// Calls GetIDAt with the current index on every read. It only makes sense after
			/// MoveNext has returned true; before that nIndex is -1, and after the end it is past
			/// the count. Either value is passed on unchanged.
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get { return (parent.GetIDAt(nIndex)); }
			}

			/// <summary>
			/// Boxes the typed Current for non-generic consumers. Both forms read the same index,
			/// so both build a fresh value.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{
				get { return (object) (Current); }
			}

		}

		/// <summary>
		/// The field initializer runs before any constructor body, so this object already exists
		/// when SetCollectionParents assigns its parent.
		/// </summary>
		internal IDCollection MyIDs = new IDCollection();


		/// <summary>
		/// Builds the table over a whole XmlDocument via the base constructor. Like the other three
		/// overloads, it finishes by linking the collections. An overload added without that call
		/// would leave all fifteen collections with a null parent.
		/// </summary>
		internal StrucDoc_Table(XmlDocument doc)
			: base(doc)
		{
			SetCollectionParents();
		}


		/// <summary>
		/// Wraps an existing XmlNode. AdjustPrefix and the child accessors in this class build
		/// their typed child wrappers from a DOM node in the same way.
		/// </summary>
		internal StrucDoc_Table(XmlNode node)
			: base(node)
		{
			SetCollectionParents();
		}


		/// <summary>
		/// Takes another base-class Node wrapper and passes it to the base constructor before the
		/// collections are linked.
		/// </summary>
		internal StrucDoc_Table(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
			: base(node)
		{
			SetCollectionParents();
		}


		/// <summary>
		/// Passes the document, namespace URI, prefix and local name straight to the base
		/// constructor. Only the collection linking happens here.
		/// </summary>
		internal StrucDoc_Table(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}


		/// <summary>
		/// Visits the nine attributes first, passing false to InternalAdjustPrefix. It then visits
		/// the six child element kinds, passing true. Each child element is also wrapped in its
		/// typed class and given its own AdjustPrefix call, so the walk descends through the
		/// table's subtree in that fixed order.
		/// </summary>
		internal override void AdjustPrefix()
		{
			{
				// Each block walks matching nodes with GetDomFirstChild, then GetDomNextChild from
				// the previous node, and stops on null. An XML element cannot carry the same
				// attribute twice, so this body runs zero or one times.
				for (System.Xml.XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","ID");
				     DomNode != null;
				     DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","ID",DomNode))
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, false);
			}
			{
				// Same walk for the language attribute. The attribute blocks differ only in the
				// local name they pass.
				for (System.Xml.XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","language");
				     DomNode != null;
				     DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","language",DomNode))
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, false);
			}
			{
				for (System.Xml.XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","styleCode");
				     DomNode != null;
				     DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","styleCode",DomNode))
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, false);
			}
			{
				// The summary attribute gets the same single-node walk with the false flag. No
				// typed wrapper is created for attributes.
				for (System.Xml.XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","summary");
				     DomNode != null;
				     DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","summary",DomNode))
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, false);
			}
			{
				for (System.Xml.XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","width");
				     DomNode != null;
				     DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","width",DomNode))
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, false);
			}
			{
				for (System.Xml.XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","border");
				     DomNode != null;
				     DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","border",DomNode))
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, false);
			}
			{
				// frame is adjusted here like the string-valued attributes, even though its
				// accessors use frameType. The prefix walk sees only the DOM node.
				for (System.Xml.XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","frame");
				     DomNode != null;
				     DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","frame",DomNode))
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, false);
			}
			{
				for (System.Xml.XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","rules");
				     DomNode != null;
				     DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","rules",DomNode))
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, false);
			}
			{
				for (System.Xml.XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellspacing");
				     DomNode != null;
				     DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellspacing",DomNode))
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, false);
			}
			{
				// The last attribute block. After it, matching switches from the empty namespace
				// to the HL7 v3 namespace for elements.
				for (System.Xml.XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellpadding");
				     DomNode != null;
				     DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellpadding",DomNode))
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, false);
			}
			{
				// Elements are matched only in urn:hl7-org:v3. A caption element in any other
				// namespace, or in none, is not visited by this loop.
				for (System.Xml.XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","caption");
				     DomNode != null;
				     DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","caption",DomNode))
				{
					// Each element node is adjusted itself first, with the flag set to true, and
					// only then is its content handled through the typed wrapper.
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
					{
						// A throwaway wrapper whose only job is to reach StrucDoc_Caption's own
						// AdjustPrefix for the caption's subtree. It is not kept after the call.
						GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Caption Tmp = new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Caption(DomNode);
						Tmp.AdjustPrefix();
					}
				}
			}
			{
				// col may repeat without practical limit, so this loop can run many times,
				// recursing into each col in document order.
				for (System.Xml.XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","col");
				     DomNode != null;
				     DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","col",DomNode))
				{
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
					{
						// Each col gets its own StrucDoc_Col wrapper, so any prefix handling for
						// the col's own attributes runs there, not in this class.
						GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Col Tmp = new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Col(DomNode);
						Tmp.AdjustPrefix();
					}
				}
			}
			{
				// colgroup elements are walked the same way. Their nested content is left to
				// StrucDoc_Colgroup.AdjustPrefix.
				for (System.Xml.XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","colgroup");
				     DomNode != null;
				     DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","colgroup",DomNode))
				{
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
					{
						GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Colgroup Tmp = new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Colgroup(DomNode);
						Tmp.AdjustPrefix();
					}
				}
			}
			{
				// thead allows at most one, but the loop does not rely on that; it adjusts however
				// many thead elements the DOM holds.
				for (System.Xml.XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","thead");
				     DomNode != null;
				     DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","thead",DomNode))
				{
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
					{
						GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Thead Tmp = new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Thead(DomNode);
						Tmp.AdjustPrefix();
					}
				}
			}
			{
				// tfoot follows the same pattern as thead: node first, then recursion through a
				// temporary StrucDoc_Tfoot.
				for (System.Xml.XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","tfoot");
				     DomNode != null;
				     DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","tfoot",DomNode))
				{
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
					{
						GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tfoot Tmp = new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tfoot(DomNode);
						Tmp.AdjustPrefix();
					}
				}
			}
			{
				// tbody is the only child kind with a minimum count of one. This loop still
				// handles zero tbody elements without complaint; it simply does not run.
				for (System.Xml.XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","tbody");
				     DomNode != null;
				     DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","tbody",DomNode))
				{
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
					{
						// Recursion into each tbody ends the walk. Rows and cells inside are
						// reached only through StrucDoc_Tbody's own AdjustPrefix.
						GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tbody Tmp = new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tbody(DomNode);
						Tmp.AdjustPrefix();
					}
				}
			}
		}


		/// <summary>
		/// Static schema limits for ID: at least 0, at most 1. AddID and InsertIDAt do not read
		/// these values; they only report the limits to callers.
		/// </summary>
		internal static int GetIDMinCount()
		{
			return 0;
		}


		/// <summary>
		/// Property form of GetIDMinCount returning the same constant. Keep the two equal if either
		/// is ever edited.
		/// </summary>
		internal static int IDMinCount
		{
			get { return 0; }
		}


		/// <summary>
		/// Upper limit of one ID attribute, which also matches the XML rule that an element carries
		/// each attribute at most once.
		/// </summary>
		internal static int GetIDMaxCount()
		{
			return 1;
		}


		internal static int IDMaxCount
		{
			get { return 1; }
		}


		/// <summary>
		/// Counts attribute nodes named ID with an empty namespace, recomputed on every call. For
		/// an attribute the answer can only be 0 or 1.
		/// </summary>
		internal int GetIDCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","ID");
		}


		/// <summary>
		/// Runs the same query as GetIDCount. IDEnumerator.MoveNext reads this property, so this
		/// value bounds every enumeration.
		/// </summary>
		internal int IDCount
		{
			get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","ID"); }
		}


		/// <summary>
		/// Tests presence directly, without counting, by asking for the ID attribute in the empty
		/// namespace.
		/// </summary>
		internal bool HasID()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","ID");
		}


		/// <summary>
		/// Returns a default SchemaString that is not tied to the DOM. It only reaches the table
		/// when passed to AddID, InsertIDAt or ReplaceIDAt.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewID()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}


		/// <summary>
		/// Finds the index-th ID attribute, reads its text through GetDomNodeValue and builds a new
		/// SchemaString from that text alone. The result holds no reference to the attribute node,
		/// so editing it does not change the document.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetIDAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","ID",index)));
		}


		/// <summary>
		/// Cursor alternative to indexing: start with this node, loop while it is not null, step
		/// with GetAdvancedIDCursor and read with GetIDValueAtCursor. A null start means the table
		/// has no ID attribute.
		/// </summary>
		internal System.Xml.XmlNode GetStartingIDCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","ID");
		}


		/// <summary>
		/// Takes the previous cursor node and asks for the next ID match after it. AdjustPrefix
		/// ends its loops on the null this same base helper yields.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedIDCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","ID",curNode);
		}


		/// <summary>
		/// Reads curNode.Value directly, while GetIDAt goes through GetDomNodeValue. A null cursor,
		/// for example one stepped past the last match, raises XmlException with the message Out of
		/// range.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetIDValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
		}


		/// <summary>
		/// Reads index 0, which is the only position the maximum count of one allows.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetID()
		{
			return GetIDAt(0);
		}


		/// <summary>
		/// Property twin of GetID. Both delegate to GetIDAt(0) and build a new SchemaString each
		/// time.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString ID
		{
			get { return GetIDAt(0); }
		}


		/// <summary>
		/// Removes by position among ID attributes only. Other attributes and child elements keep
		/// their places.
		/// </summary>
		internal void RemoveIDAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","ID",index);
		}


		/// <summary>
		/// Removes only index 0. For an item limited to one, that clears it completely; Removecol,
		/// by contrast, loops.
		/// </summary>
		internal void RemoveID()
		{
			RemoveIDAt(0);
		}


		/// <summary>
		/// When newValue.IsNull() is true, nothing is written and no error is raised. Otherwise the
		/// text from ToString is appended as the ID attribute.
		/// </summary>
		internal void AddID(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","ID",newValue.ToString());
		}


		/// <summary>
		/// Same IsNull guard as AddID. Apart from that, index and text go unchanged to
		/// InsertDomChildAt.
		/// </summary>
		internal void InsertIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue,int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","ID",index,newValue.ToString());
		}


		/// <summary>
		/// Unlike AddID and InsertIDAt, no IsNull test comes first. The text from ToString is
		/// passed on whatever the value's null state is.
		/// </summary>
		internal void ReplaceIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue,int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","ID",index,newValue.ToString());
		}


		/// <summary>
		/// Same shape as IDCollection, bound to the language attribute. Its enumerator goes through
		/// languageCount and GetlanguageAt.
		/// </summary>
		internal class languageCollection : System.Collections.IEnumerable
		{
			private StrucDoc_Table parent;


			internal StrucDoc_Table Parent
			{
				set { parent = value; }
			}


			internal StrucDoc_Table.languageEnumerator GetEnumerator()
			{
				return new StrucDoc_Table.languageEnumerator(parent);
			}


			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}


		}

		/// <summary>
		/// Keeps an index into the language attributes and reads through the parent on every step,
		/// with no snapshot taken at creation.
		/// </summary>
		internal class languageEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private StrucDoc_Table parent;


			internal languageEnumerator(StrucDoc_Table par)
			{
				parent = par;
				nIndex = -1;
			}


			public void Reset()
			{
				nIndex = -1;
			}


			/// <summary>
			/// The count is read live. If the language attribute is removed mid-loop, the next
			/// MoveNext sees 0 and stops.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.languageCount;
			}


			/// <summary>
			/// Builds a new SchemaString from the attribute text on each access, through
			/// GetlanguageAt(nIndex).
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get { return (parent.GetlanguageAt(nIndex)); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (object) (Current); }
			}

		}

		/// <summary>
		/// Created by the field initializer before any constructor body runs, then linked by
		/// SetCollectionParents.
		/// </summary>
		internal languageCollection Mylanguages = new languageCollection();


		/// <summary>
		/// Static limits for language: minimum 0, maximum 1. The minimum of zero means a table
		/// without this attribute is within these limits.
		/// </summary>
		internal static int GetlanguageMinCount()
		{
			return 0;
		}


		internal static int languageMinCount
		{
			get { return 0; }
		}


		internal static int GetlanguageMaxCount()
		{
			return 1;
		}


		internal static int languageMaxCount
		{
			get { return 1; }
		}


		/// <summary>
		/// Counts language attributes in the empty namespace. A language attribute bound to some
		/// other namespace URI is not counted.
		/// </summary>
		internal int GetlanguageCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","language");
		}


		internal int languageCount
		{
			get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","language"); }
		}


		internal bool Haslanguage()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","language");
		}


		/// <summary>
		/// Detached default value, the same as NewID. Nothing reaches the DOM until it is passed to
		/// an add, insert or replace method.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Newlanguage()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}


		/// <summary>
		/// Text snapshot of the index-th language attribute, built through GetDomNodeValue and
		/// wrapped in a new SchemaString.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetlanguageAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","language",index)));
		}


		internal System.Xml.XmlNode GetStartinglanguageCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","language");
		}


		internal System.Xml.XmlNode GetAdvancedlanguageCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","language",curNode);
		}


		/// <summary>
		/// A null cursor raises XmlException("Out of range"). Any other node is read through its
		/// Value property.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetlanguageValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Getlanguage()
		{
			return GetlanguageAt(0);
		}


		/// <summary>
		/// Shorthand for GetlanguageAt(0), the single allowed position.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString language
		{
			get { return GetlanguageAt(0); }
		}


		internal void RemovelanguageAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","language",index);
		}


		/// <summary>
		/// Deletes the attribute at index 0, which for language is the only one.
		/// </summary>
		internal void Removelanguage()
		{
			RemovelanguageAt(0);
		}


		/// <summary>
		/// Skipped without error when newValue.IsNull() is true; otherwise ToString's text is
		/// appended.
		/// </summary>
		internal void Addlanguage(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","language",newValue.ToString());
		}


		internal void InsertlanguageAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue,int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","language",index,newValue.ToString());
		}


		/// <summary>
		/// No IsNull check here, unlike Addlanguage; the ToString text is passed straight to
		/// ReplaceDomChildAt.
		/// </summary>
		internal void ReplacelanguageAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue,int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","language",index,newValue.ToString());
		}


		/// <summary>
		/// Enumerable over the styleCode attribute, linked to its table by SetCollectionParents
		/// like the other fourteen collections.
		/// </summary>
		internal class styleCodeCollection : System.Collections.IEnumerable
		{
			private StrucDoc_Table parent;


			internal StrucDoc_Table Parent
			{
				set { parent = value; }
			}


			internal StrucDoc_Table.styleCodeEnumerator GetEnumerator()
			{
				return new StrucDoc_Table.styleCodeEnumerator(parent);
			}


			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}


		}

		/// <summary>
		/// Starts at -1 and advances against the live styleCodeCount on each MoveNext.
		/// </summary>
		internal class styleCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private StrucDoc_Table parent;


			internal styleCodeEnumerator(StrucDoc_Table par)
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
				return nIndex < parent.styleCodeCount;
			}


			/// <summary>
			/// Valid only after a MoveNext that returned true. Each read calls GetstyleCodeAt
			/// again.
			/// </summary>
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get { return (parent.GetstyleCodeAt(nIndex)); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (object) (Current); }
			}

		}

		/// <summary>
		/// Initialized inline so that it exists before SetCollectionParents assigns Parent in the
		/// constructor.
		/// </summary>
		internal styleCodeCollection MystyleCodes = new styleCodeCollection();


		internal static int GetstyleCodeMinCount()
		{
			return 0;
		}


		internal static int styleCodeMinCount
		{
			get { return 0; }
		}


		/// <summary>
		/// At most one styleCode attribute. Neither AddstyleCode nor InsertstyleCodeAt reads this
		/// limit.
		/// </summary>
		internal static int GetstyleCodeMaxCount()
		{
			return 1;
		}


		internal static int styleCodeMaxCount
		{
			get { return 1; }
		}


		/// <summary>
		/// Fresh count of styleCode attributes in the empty namespace, taken on each call.
		/// </summary>
		internal int GetstyleCodeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","styleCode");
		}


		internal int styleCodeCount
		{
			get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","styleCode"); }
		}


		internal bool HasstyleCode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","styleCode");
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewstyleCode()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}


		/// <summary>
		/// Returns the attribute text wrapped in a new SchemaString. The wrapper cannot write back
		/// to the attribute.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetstyleCodeAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","styleCode",index)));
		}


		internal System.Xml.XmlNode GetStartingstyleCodeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","styleCode");
		}


		internal System.Xml.XmlNode GetAdvancedstyleCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","styleCode",curNode);
		}


		/// <summary>
		/// Same guard as the other cursor readers: null gives XmlException, otherwise curNode.Value
		/// is wrapped.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetstyleCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetstyleCode()
		{
			return GetstyleCodeAt(0);
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString styleCode
		{
			get { return GetstyleCodeAt(0); }
		}


		internal void RemovestyleCodeAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","styleCode",index);
		}


		internal void RemovestyleCode()
		{
			RemovestyleCodeAt(0);
		}


		/// <summary>
		/// A null-state value is ignored silently. Callers that need to know whether the attribute
		/// was written can check HasstyleCode afterwards.
		/// </summary>
		internal void AddstyleCode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","styleCode",newValue.ToString());
		}


		internal void InsertstyleCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue,int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","styleCode",index,newValue.ToString());
		}


		/// <summary>
		/// Writes ToString's text at the given index without the IsNull test the add and insert
		/// forms apply.
		/// </summary>
		internal void ReplacestyleCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue,int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","styleCode",index,newValue.ToString());
		}


		/// <summary>
		/// Enumerable over the summary attribute; it behaves like IDCollection apart from the name
		/// it queries.
		/// </summary>
		internal class summaryCollection : System.Collections.IEnumerable
		{
			private StrucDoc_Table parent;


			internal StrucDoc_Table Parent
			{
				set { parent = value; }
			}


			internal StrucDoc_Table.summaryEnumerator GetEnumerator()
			{
				return new StrucDoc_Table.summaryEnumerator(parent);
			}


			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}


		}

		internal class summaryEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private StrucDoc_Table parent;


			internal summaryEnumerator(StrucDoc_Table par)
			{
				parent = par;
				nIndex = -1;
			}


			public void Reset()
			{
				nIndex = -1;
			}


			/// <summary>
			/// Increments first, then compares with the current summaryCount. With no summary
			/// attribute the first call returns false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.summaryCount;
			}


			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get { return (parent.GetsummaryAt(nIndex)); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (object) (Current); }
			}

		}

		/// <summary>
		/// Linked to this table in SetCollectionParents; until then its parent is null.
		/// </summary>
		internal summaryCollection Mysummarys = new summaryCollection();


		internal static int GetsummaryMinCount()
		{
			return 0;
		}


		internal static int summaryMinCount
		{
			get { return 0; }
		}


		internal static int GetsummaryMaxCount()
		{
			return 1;
		}


		internal static int summaryMaxCount
		{
			get { return 1; }
		}


		/// <summary>
		/// Counted on each call from the DOM, never cached.
		/// </summary>
		internal int GetsummaryCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","summary");
		}


		internal int summaryCount
		{
			get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","summary"); }
		}


		internal bool Hassummary()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","summary");
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Newsummary()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}


		/// <summary>
		/// Reads the text of the index-th summary attribute into a new SchemaString.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetsummaryAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","summary",index)));
		}


		internal System.Xml.XmlNode GetStartingsummaryCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","summary");
		}


		internal System.Xml.XmlNode GetAdvancedsummaryCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","summary",curNode);
		}


		/// <summary>
		/// Throws XmlException("Out of range") for a null cursor rather than returning an empty
		/// value.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetsummaryValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Getsummary()
		{
			return GetsummaryAt(0);
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString summary
		{
			get { return GetsummaryAt(0); }
		}


		internal void RemovesummaryAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","summary",index);
		}


		internal void Removesummary()
		{
			RemovesummaryAt(0);
		}


		/// <summary>
		/// Writes nothing for a null-state value; otherwise it appends the summary attribute with
		/// ToString's text.
		/// </summary>
		internal void Addsummary(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","summary",newValue.ToString());
		}


		internal void InsertsummaryAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue,int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","summary",index,newValue.ToString());
		}


		/// <summary>
		/// No IsNull check precedes the replacement, in contrast to Addsummary.
		/// </summary>
		internal void ReplacesummaryAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue,int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","summary",index,newValue.ToString());
		}


		/// <summary>
		/// Enumerable view over the width attribute, with the same structure as the other attribute
		/// collections.
		/// </summary>
		internal class widthCollection : System.Collections.IEnumerable
		{
			private StrucDoc_Table parent;


			internal StrucDoc_Table Parent
			{
				set { parent = value; }
			}


			internal StrucDoc_Table.widthEnumerator GetEnumerator()
			{
				return new StrucDoc_Table.widthEnumerator(parent);
			}


			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}


		}

		internal class widthEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private StrucDoc_Table parent;


			internal widthEnumerator(StrucDoc_Table par)
			{
				parent = par;
				nIndex = -1;
			}


			public void Reset()
			{
				nIndex = -1;
			}


			/// <summary>
			/// Bound is widthCount, re-read on every call.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.widthCount;
			}


			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get { return (parent.GetwidthAt(nIndex)); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (object) (Current); }
			}

		}

		/// <summary>
		/// Created before the constructor body and linked by SetCollectionParents.
		/// </summary>
		internal widthCollection Mywidths = new widthCollection();


		internal static int GetwidthMinCount()
		{
			return 0;
		}


		internal static int widthMinCount
		{
			get { return 0; }
		}


		internal static int GetwidthMaxCount()
		{
			return 1;
		}


		internal static int widthMaxCount
		{
			get { return 1; }
		}


		/// <summary>
		/// Counts width attributes in the empty namespace on every call.
		/// </summary>
		internal int GetwidthCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","width");
		}


		internal int widthCount
		{
			get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","width"); }
		}


		internal bool Haswidth()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","width");
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Newwidth()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}


		/// <summary>
		/// Builds a new SchemaString from the width attribute's text. The width is kept as text,
		/// not parsed into a number.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetwidthAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","width",index)));
		}


		internal System.Xml.XmlNode GetStartingwidthCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","width");
		}


		internal System.Xml.XmlNode GetAdvancedwidthCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","width",curNode);
		}


		/// <summary>
		/// Null cursor raises XmlException("Out of range"); a valid node yields its Value as a
		/// SchemaString.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetwidthValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Getwidth()
		{
			return GetwidthAt(0);
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString width
		{
			get { return GetwidthAt(0); }
		}


		internal void RemovewidthAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","width",index);
		}


		internal void Removewidth()
		{
			RemovewidthAt(0);
		}


		/// <summary>
		/// Values whose IsNull is true are dropped without error.
		/// </summary>
		internal void Addwidth(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","width",newValue.ToString());
		}


		internal void InsertwidthAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue,int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","width",index,newValue.ToString());
		}


		/// <summary>
		/// Replaces using ToString's text without first testing IsNull.
		/// </summary>
		internal void ReplacewidthAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue,int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","width",index,newValue.ToString());
		}


		/// <summary>
		/// Enumerable over the border attribute, linked through SetCollectionParents.
		/// </summary>
		internal class borderCollection : System.Collections.IEnumerable
		{
			private StrucDoc_Table parent;


			internal StrucDoc_Table Parent
			{
				set { parent = value; }
			}


			internal StrucDoc_Table.borderEnumerator GetEnumerator()
			{
				return new StrucDoc_Table.borderEnumerator(parent);
			}


			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}


		}

		internal class borderEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private StrucDoc_Table parent;


			internal borderEnumerator(StrucDoc_Table par)
			{
				parent = par;
				nIndex = -1;
			}


			public void Reset()
			{
				nIndex = -1;
			}


			/// <summary>
			/// Re-reads borderCount each step, so the loop ends as soon as the index reaches the
			/// live count.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.borderCount;
			}


			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get { return (parent.GetborderAt(nIndex)); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (object) (Current); }
			}

		}

		/// <summary>
		/// Inline initializer guarantees the object exists before its Parent is assigned.
		/// </summary>
		internal borderCollection Myborders = new borderCollection();


		internal static int GetborderMinCount()
		{
			return 0;
		}


		internal static int borderMinCount
		{
			get { return 0; }
		}


		internal static int GetborderMaxCount()
		{
			return 1;
		}


		internal static int borderMaxCount
		{
			get { return 1; }
		}


		/// <summary>
		/// Live count of border attributes, 0 or 1 for any single element.
		/// </summary>
		internal int GetborderCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","border");
		}


		internal int borderCount
		{
			get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","border"); }
		}


		internal bool Hasborder()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","border");
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Newborder()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}


		/// <summary>
		/// The border value comes back as text in a new SchemaString; no numeric conversion happens
		/// here.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetborderAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","border",index)));
		}


		internal System.Xml.XmlNode GetStartingborderCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","border");
		}


		internal System.Xml.XmlNode GetAdvancedborderCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","border",curNode);
		}


		/// <summary>
		/// Same null-cursor rule as the other attribute readers.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetborderValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Getborder()
		{
			return GetborderAt(0);
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString border
		{
			get { return GetborderAt(0); }
		}


		internal void RemoveborderAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","border",index);
		}


		internal void Removeborder()
		{
			RemoveborderAt(0);
		}


		/// <summary>
		/// Ignores null-state values and appends the text otherwise.
		/// </summary>
		internal void Addborder(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","border",newValue.ToString());
		}


		internal void InsertborderAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue,int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","border",index,newValue.ToString());
		}


		/// <summary>
		/// Passes ToString's text to ReplaceDomChildAt with no IsNull test.
		/// </summary>
		internal void ReplaceborderAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue,int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","border",index,newValue.ToString());
		}


		/// <summary>
		/// Enumerable over the frame attribute. Its enumerator yields frameType rather than
		/// SchemaString.
		/// </summary>
		internal class frameCollection : System.Collections.IEnumerable
		{
			private StrucDoc_Table parent;


			internal StrucDoc_Table Parent
			{
				set { parent = value; }
			}


			internal StrucDoc_Table.frameEnumerator GetEnumerator()
			{
				return new StrucDoc_Table.frameEnumerator(parent);
			}


			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}


		}

		internal class frameEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private StrucDoc_Table parent;


			internal frameEnumerator(StrucDoc_Table par)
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
				return nIndex < parent.frameCount;
			}


			/// <summary>
			/// Typed as frameType, matching GetframeAt. It is the only attribute enumerator here
			/// not yielding SchemaString.
			/// </summary>
			internal frameType Current
			{
				get { return (parent.GetframeAt(nIndex)); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (object) (Current); }
			}

		}

		/// <summary>
		/// Linked by SetCollectionParents like the rest.
		/// </summary>
		internal frameCollection Myframes = new frameCollection();


		internal static int GetframeMinCount()
		{
			return 0;
		}


		internal static int frameMinCount
		{
			get { return 0; }
		}


		internal static int GetframeMaxCount()
		{
			return 1;
		}


		internal static int frameMaxCount
		{
			get { return 1; }
		}


		/// <summary>
		/// Counts frame attributes in the empty namespace, on each call.
		/// </summary>
		internal int GetframeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","frame");
		}


		internal int frameCount
		{
			get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","frame"); }
		}


		internal bool Hasframe()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","frame");
		}


		/// <summary>
		/// Returns a default frameType not attached to the DOM. It is the frame counterpart of
		/// NewID.
		/// </summary>
		internal frameType Newframe()
		{
			return new frameType();
		}


		/// <summary>
		/// Reads the attribute text through GetDomNodeValue and passes it to frameType's string
		/// constructor, building a new frameType each call.
		/// </summary>
		internal frameType GetframeAt(int index)
		{
			return new frameType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","frame",index)));
		}


		internal System.Xml.XmlNode GetStartingframeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","frame");
		}


		internal System.Xml.XmlNode GetAdvancedframeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","frame",curNode);
		}


		/// <summary>
		/// Null cursor raises XmlException("Out of range"); otherwise curNode.Value goes into a new
		/// frameType.
		/// </summary>
		internal frameType GetframeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new frameType(curNode.Value);
		}


		internal frameType Getframe()
		{
			return GetframeAt(0);
		}


		/// <summary>
		/// Property form of Getframe; both read index 0.
		/// </summary>
		internal frameType frame
		{
			get { return GetframeAt(0); }
		}


		internal void RemoveframeAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","frame",index);
		}


		internal void Removeframe()
		{
			RemoveframeAt(0);
		}


		/// <summary>
		/// Uses frameType's IsNull to decide whether to write. When it writes, the attribute text
		/// is frameType.ToString().
		/// </summary>
		internal void Addframe(frameType newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","frame",newValue.ToString());
		}


		internal void InsertframeAt(frameType newValue,int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","frame",index,newValue.ToString());
		}


		/// <summary>
		/// Serializes through frameType.ToString() and replaces at the index without an IsNull
		/// check.
		/// </summary>
		internal void ReplaceframeAt(frameType newValue,int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","frame",index,newValue.ToString());
		}


		/// <summary>
		/// Enumerable over the cellspacing attribute, built like the other string-valued attribute
		/// collections.
		/// </summary>
		internal class cellspacingCollection : System.Collections.IEnumerable
		{
			private StrucDoc_Table parent;


			internal StrucDoc_Table Parent
			{
				set { parent = value; }
			}


			internal StrucDoc_Table.cellspacingEnumerator GetEnumerator()
			{
				return new StrucDoc_Table.cellspacingEnumerator(parent);
			}


			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}


		}

		internal class cellspacingEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private StrucDoc_Table parent;


			internal cellspacingEnumerator(StrucDoc_Table par)
			{
				parent = par;
				nIndex = -1;
			}


			public void Reset()
			{
				nIndex = -1;
			}


			/// <summary>
			/// Compares the incremented index with the live cellspacingCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.cellspacingCount;
			}


			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get { return (parent.GetcellspacingAt(nIndex)); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (object) (Current); }
			}

		}

		/// <summary>
		/// Created inline, then linked in SetCollectionParents.
		/// </summary>
		internal cellspacingCollection Mycellspacings = new cellspacingCollection();


		internal static int GetcellspacingMinCount()
		{
			return 0;
		}


		internal static int cellspacingMinCount
		{
			get { return 0; }
		}


		internal static int GetcellspacingMaxCount()
		{
			return 1;
		}


		internal static int cellspacingMaxCount
		{
			get { return 1; }
		}


		/// <summary>
		/// Counts cellspacing attributes in the empty namespace on every call.
		/// </summary>
		internal int GetcellspacingCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellspacing");
		}


		internal int cellspacingCount
		{
			get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellspacing"); }
		}


		internal bool Hascellspacing()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellspacing");
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Newcellspacing()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}


		/// <summary>
		/// Wraps the text of the index-th cellspacing attribute in a new SchemaString.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetcellspacingAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellspacing",index)));
		}


		internal System.Xml.XmlNode GetStartingcellspacingCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellspacing");
		}


		internal System.Xml.XmlNode GetAdvancedcellspacingCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellspacing",curNode);
		}


		/// <summary>
		/// Null cursor raises XmlException("Out of range").
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetcellspacingValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Getcellspacing()
		{
			return GetcellspacingAt(0);
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString cellspacing
		{
			get { return GetcellspacingAt(0); }
		}


		internal void RemovecellspacingAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellspacing",index);
		}


		internal void Removecellspacing()
		{
			RemovecellspacingAt(0);
		}


		/// <summary>
		/// Null-state values leave the table untouched; otherwise the text is appended.
		/// </summary>
		internal void Addcellspacing(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellspacing",newValue.ToString());
		}


		internal void InsertcellspacingAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue,int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellspacing",index,newValue.ToString());
		}


		/// <summary>
		/// Replacement writes ToString's text without the IsNull test.
		/// </summary>
		internal void ReplacecellspacingAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue,int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellspacing",index,newValue.ToString());
		}


		/// <summary>
		/// Enumerable over the cellpadding attribute, the last of the nine attribute collections.
		/// </summary>
		internal class cellpaddingCollection : System.Collections.IEnumerable
		{
			private StrucDoc_Table parent;


			internal StrucDoc_Table Parent
			{
				set { parent = value; }
			}


			internal StrucDoc_Table.cellpaddingEnumerator GetEnumerator()
			{
				return new StrucDoc_Table.cellpaddingEnumerator(parent);
			}


			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}


		}

		internal class cellpaddingEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private StrucDoc_Table parent;


			internal cellpaddingEnumerator(StrucDoc_Table par)
			{
				parent = par;
				nIndex = -1;
			}


			public void Reset()
			{
				nIndex = -1;
			}


			/// <summary>
			/// Bound is cellpaddingCount, read fresh on each call.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.cellpaddingCount;
			}


			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get { return (parent.GetcellpaddingAt(nIndex)); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (object) (Current); }
			}

		}

		/// <summary>
		/// Linked by SetCollectionParents after the initializer creates it.
		/// </summary>
		internal cellpaddingCollection Mycellpaddings = new cellpaddingCollection();


		internal static int GetcellpaddingMinCount()
		{
			return 0;
		}


		internal static int cellpaddingMinCount
		{
			get { return 0; }
		}


		internal static int GetcellpaddingMaxCount()
		{
			return 1;
		}


		internal static int cellpaddingMaxCount
		{
			get { return 1; }
		}


		/// <summary>
		/// Counts cellpadding attributes in the empty namespace on every call.
		/// </summary>
		internal int GetcellpaddingCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellpadding");
		}


		internal int cellpaddingCount
		{
			get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellpadding"); }
		}


		internal bool Hascellpadding()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellpadding");
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Newcellpadding()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}


		/// <summary>
		/// Returns the cellpadding text as a new SchemaString, not as a parsed number.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetcellpaddingAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellpadding",index)));
		}


		internal System.Xml.XmlNode GetStartingcellpaddingCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellpadding");
		}


		internal System.Xml.XmlNode GetAdvancedcellpaddingCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellpadding",curNode);
		}


		/// <summary>
		/// Null cursor raises XmlException("Out of range"); otherwise the node's Value is wrapped.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetcellpaddingValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Getcellpadding()
		{
			return GetcellpaddingAt(0);
		}


		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString cellpadding
		{
			get { return GetcellpaddingAt(0); }
		}


		internal void RemovecellpaddingAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellpadding",index);
		}


		internal void Removecellpadding()
		{
			RemovecellpaddingAt(0);
		}


		/// <summary>
		/// Dropped without error when IsNull is true; appended otherwise.
		/// </summary>
		internal void Addcellpadding(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellpadding",newValue.ToString());
		}


		internal void InsertcellpaddingAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue,int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellpadding",index,newValue.ToString());
		}


		/// <summary>
		/// Replaces with ToString's text; no IsNull test runs first.
		/// </summary>
		internal void ReplacecellpaddingAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue,int index)
		{
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute,"","cellpadding",index,newValue.ToString());
		}


		/// <summary>
		/// First of the six element collections. Its enumerator yields StrucDoc_Caption wrappers
		/// over child nodes instead of text values.
		/// </summary>
		internal class captionCollection : System.Collections.IEnumerable
		{
			private StrucDoc_Table parent;


			internal StrucDoc_Table Parent
			{
				set { parent = value; }
			}


			internal StrucDoc_Table.captionEnumerator GetEnumerator()
			{
				return new StrucDoc_Table.captionEnumerator(parent);
			}


			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}


		}

		/// <summary>
		/// Walks caption children by index through GetcaptionAt, reading captionCount live on each
		/// step.
		/// </summary>
		internal class captionEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private StrucDoc_Table parent;


			internal captionEnumerator(StrucDoc_Table par)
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
				return nIndex < parent.captionCount;
			}


			/// <summary>
			/// Each access builds a new StrucDoc_Caption over the child node, so reading Current
			/// twice gives two wrapper objects for the same element.
			/// </summary>
			internal StrucDoc_Caption Current
			{
				get { return (parent.GetcaptionAt(nIndex)); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (object) (Current); }
			}

		}

		/// <summary>
		/// Initialized inline and linked in SetCollectionParents.
		/// </summary>
		internal captionCollection Mycaptions = new captionCollection();


		internal static int GetcaptionMinCount()
		{
			return 0;
		}


		internal static int captionMinCount
		{
			get { return 0; }
		}


		internal static int GetcaptionMaxCount()
		{
			return 1;
		}


		internal static int captionMaxCount
		{
			get { return 1; }
		}


		/// <summary>
		/// Counts caption elements in urn:hl7-org:v3 only. For elements the count is not limited by
		/// XML rules the way attributes are, so it can exceed the maximum of one.
		/// </summary>
		internal int GetcaptionCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","caption");
		}


		internal int captionCount
		{
			get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","caption"); }
		}


		internal bool Hascaption()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","caption");
		}


		/// <summary>
		/// Creates an element named caption in the HL7 v3 namespace, with no prefix, from the owner
		/// document of this table's node, then wraps it. XmlDocument.CreateElement does not insert
		/// the node, so it stays detached until passed to Addcaption, InsertcaptionAt or
		/// ReplacecaptionAt.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Caption Newcaption()
		{
			return (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Caption((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("caption","urn:hl7-org:v3")));
		}


		/// <summary>
		/// Wraps the index-th caption child in a new StrucDoc_Caption. Element wrappers refer to a
		/// node instead of copying text.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Caption GetcaptionAt(int index)
		{
			return (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Caption(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","caption",index)));
		}


		internal System.Xml.XmlNode GetStartingcaptionCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","caption");
		}


		internal System.Xml.XmlNode GetAdvancedcaptionCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","caption",curNode);
		}


		/// <summary>
		/// Null cursor raises XmlException("Out of range"); otherwise the cursor node itself is
		/// wrapped.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Caption GetcaptionValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Caption(curNode));
		}


		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Caption Getcaption()
		{
			return GetcaptionAt(0);
		}


		/// <summary>
		/// Property form of Getcaption, reading index 0.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Caption caption
		{
			get { return GetcaptionAt(0); }
		}


		internal void RemovecaptionAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","caption",index);
		}


		/// <summary>
		/// Removes only the first caption. If the DOM holds more than one, the others remain.
		/// </summary>
		internal void Removecaption()
		{
			RemovecaptionAt(0);
		}


		/// <summary>
		/// Element adds take the wrapper itself, with no IsNull check, and pass the namespace and
		/// local name on to AppendDomElement.
		/// </summary>
		internal void Addcaption(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Caption newValue)
		{
			AppendDomElement("urn:hl7-org:v3","caption",newValue);
		}


		/// <summary>
		/// Inserts at a position among caption children, with the namespace and name given
		/// explicitly.
		/// </summary>
		internal void InsertcaptionAt(StrucDoc_Caption newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "caption", index, newValue);
		}


		/// <summary>
		/// Replaces the caption at index through ReplaceDomElementAt with the same namespace and
		/// name.
		/// </summary>
		internal void ReplacecaptionAt(StrucDoc_Caption newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "caption", index, newValue);
		}


		/// <summary>
		/// Enumerable over col children, which may repeat without practical limit.
		/// </summary>
		internal class colCollection : System.Collections.IEnumerable
		{
			private StrucDoc_Table parent;


			internal StrucDoc_Table Parent
			{
				set { parent = value; }
			}


			internal StrucDoc_Table.colEnumerator GetEnumerator()
			{
				return new StrucDoc_Table.colEnumerator(parent);
			}


			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}


		}

		internal class colEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private StrucDoc_Table parent;


			internal colEnumerator(StrucDoc_Table par)
			{
				parent = par;
				nIndex = -1;
			}


			public void Reset()
			{
				nIndex = -1;
			}


			/// <summary>
			/// With four cols, MoveNext returns true for indices 0 to 3 and false at 4. The count
			/// is re-read at each step.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.colCount;
			}


			/// <summary>
			/// Returns a new StrucDoc_Col over the child node at the current index on each read.
			/// </summary>
			internal StrucDoc_Col Current
			{
				get { return (parent.GetcolAt(nIndex)); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (object) (Current); }
			}

		}

		/// <summary>
		/// Linked in SetCollectionParents like the other collections.
		/// </summary>
		internal colCollection Mycols = new colCollection();


		internal static int GetcolMinCount()
		{
			return 0;
		}


		internal static int colMinCount
		{
			get { return 0; }
		}


		/// <summary>
		/// col has no practical upper limit: the maximum is Int32.MaxValue, the largest count an
		/// int can hold.
		/// </summary>
		internal static int GetcolMaxCount()
		{
			return System.Int32.MaxValue;
		}


		internal static int colMaxCount
		{
			get { return System.Int32.MaxValue; }
		}


		/// <summary>
		/// Counts col elements in urn:hl7-org:v3 on each call.
		/// </summary>
		internal int GetcolCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","col");
		}


		internal int colCount
		{
			get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","col"); }
		}


		internal bool Hascol()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","col");
		}


		/// <summary>
		/// Detached col element from the owner document in the HL7 v3 namespace. It is not part of
		/// the table until added.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Col Newcol()
		{
			return (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Col((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("col","urn:hl7-org:v3")));
		}


		/// <summary>
		/// Wraps the index-th col child in a new StrucDoc_Col.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Col GetcolAt(int index)
		{
			return (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Col(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","col",index)));
		}


		internal System.Xml.XmlNode GetStartingcolCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","col");
		}


		internal System.Xml.XmlNode GetAdvancedcolCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","col",curNode);
		}


		/// <summary>
		/// Null cursor raises XmlException("Out of range").
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Col GetcolValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Col(curNode));
		}


		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Col Getcol()
		{
			return GetcolAt(0);
		}


		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Col col
		{
			get { return GetcolAt(0); }
		}


		internal void RemovecolAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","col",index);
		}


		/// <summary>
		/// Clears every col, not just the first: it removes index 0 while Hascol is true. With
		/// three cols the loop runs three times, and each removal moves the next col to index 0.
		/// </summary>
		internal void Removecol()
		{
			while (Hascol())
				RemovecolAt(0);
		}


		/// <summary>
		/// Appends the given col wrapper's element through AppendDomElement, with no IsNull test.
		/// </summary>
		internal void Addcol(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Col newValue)
		{
			AppendDomElement("urn:hl7-org:v3","col",newValue);
		}


		internal void InsertcolAt(StrucDoc_Col newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "col", index, newValue);
		}


		/// <summary>
		/// Replaces the col at the given index through ReplaceDomElementAt.
		/// </summary>
		internal void ReplacecolAt(StrucDoc_Col newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "col", index, newValue);
		}


		/// <summary>
		/// Enumerable over colgroup children, unbounded like col.
		/// </summary>
		internal class colgroupCollection : System.Collections.IEnumerable
		{
			private StrucDoc_Table parent;


			internal StrucDoc_Table Parent
			{
				set { parent = value; }
			}


			internal StrucDoc_Table.colgroupEnumerator GetEnumerator()
			{
				return new StrucDoc_Table.colgroupEnumerator(parent);
			}


			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}


		}

		internal class colgroupEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private StrucDoc_Table parent;


			internal colgroupEnumerator(StrucDoc_Table par)
			{
				parent = par;
				nIndex = -1;
			}


			public void Reset()
			{
				nIndex = -1;
			}


			/// <summary>
			/// Re-reads colgroupCount on each step, so colgroups removed mid-loop shorten the
			/// remaining walk.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.colgroupCount;
			}


			/// <summary>
			/// A new StrucDoc_Colgroup wrapper is built on each read.
			/// </summary>
			internal StrucDoc_Colgroup Current
			{
				get { return (parent.GetcolgroupAt(nIndex)); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (object) (Current); }
			}

		}

		internal colgroupCollection Mycolgroups = new colgroupCollection();


		internal static int GetcolgroupMinCount()
		{
			return 0;
		}


		internal static int colgroupMinCount
		{
			get { return 0; }
		}


		/// <summary>
		/// Unbounded in practice: the maximum returned is Int32.MaxValue.
		/// </summary>
		internal static int GetcolgroupMaxCount()
		{
			return System.Int32.MaxValue;
		}


		internal static int colgroupMaxCount
		{
			get { return System.Int32.MaxValue; }
		}


		/// <summary>
		/// Live count of colgroup elements in urn:hl7-org:v3.
		/// </summary>
		internal int GetcolgroupCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","colgroup");
		}


		internal int colgroupCount
		{
			get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","colgroup"); }
		}


		internal bool Hascolgroup()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","colgroup");
		}


		/// <summary>
		/// Creates a detached colgroup element from the owner document and wraps it.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Colgroup Newcolgroup()
		{
			return (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Colgroup((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("colgroup","urn:hl7-org:v3")));
		}


		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Colgroup GetcolgroupAt(int index)
		{
			return (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Colgroup(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","colgroup",index)));
		}


		internal System.Xml.XmlNode GetStartingcolgroupCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","colgroup");
		}


		internal System.Xml.XmlNode GetAdvancedcolgroupCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","colgroup",curNode);
		}


		/// <summary>
		/// Null cursor raises XmlException("Out of range"); otherwise the node is wrapped.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Colgroup GetcolgroupValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Colgroup(curNode));
		}


		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Colgroup Getcolgroup()
		{
			return GetcolgroupAt(0);
		}


		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Colgroup colgroup
		{
			get { return GetcolgroupAt(0); }
		}


		internal void RemovecolgroupAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","colgroup",index);
		}


		/// <summary>
		/// Loops until Hascolgroup is false, removing index 0 each time, so all colgroups go.
		/// </summary>
		internal void Removecolgroup()
		{
			while (Hascolgroup())
				RemovecolgroupAt(0);
		}


		/// <summary>
		/// Appends the wrapper's element under the colgroup name in urn:hl7-org:v3.
		/// </summary>
		internal void Addcolgroup(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Colgroup newValue)
		{
			AppendDomElement("urn:hl7-org:v3","colgroup",newValue);
		}


		internal void InsertcolgroupAt(StrucDoc_Colgroup newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "colgroup", index, newValue);
		}


		internal void ReplacecolgroupAt(StrucDoc_Colgroup newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "colgroup", index, newValue);
		}


		/// <summary>
		/// Enumerable over thead children. It exists even though the maximum is one, so the same
		/// loop code works for every item kind.
		/// </summary>
		internal class theadCollection : System.Collections.IEnumerable
		{
			private StrucDoc_Table parent;


			internal StrucDoc_Table Parent
			{
				set { parent = value; }
			}


			internal StrucDoc_Table.theadEnumerator GetEnumerator()
			{
				return new StrucDoc_Table.theadEnumerator(parent);
			}


			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}


		}

		internal class theadEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private StrucDoc_Table parent;


			internal theadEnumerator(StrucDoc_Table par)
			{
				parent = par;
				nIndex = -1;
			}


			public void Reset()
			{
				nIndex = -1;
			}


			/// <summary>
			/// Ends when the index reaches the live theadCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.theadCount;
			}


			internal StrucDoc_Thead Current
			{
				get { return (parent.GettheadAt(nIndex)); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (object) (Current); }
			}

		}

		/// <summary>
		/// Linked in SetCollectionParents.
		/// </summary>
		internal theadCollection Mytheads = new theadCollection();


		internal static int GettheadMinCount()
		{
			return 0;
		}


		internal static int theadMinCount
		{
			get { return 0; }
		}


		/// <summary>
		/// At most one thead. Addthead and InserttheadAt do not read this limit.
		/// </summary>
		internal static int GettheadMaxCount()
		{
			return 1;
		}


		internal static int theadMaxCount
		{
			get { return 1; }
		}


		/// <summary>
		/// Counts thead elements in urn:hl7-org:v3 on each call.
		/// </summary>
		internal int GettheadCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","thead");
		}


		internal int theadCount
		{
			get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","thead"); }
		}


		internal bool Hasthead()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","thead");
		}


		/// <summary>
		/// Detached thead element wrapped in StrucDoc_Thead; it has no parent until added.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Thead Newthead()
		{
			return (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Thead((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("thead","urn:hl7-org:v3")));
		}


		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Thead GettheadAt(int index)
		{
			return (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Thead(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","thead",index)));
		}


		internal System.Xml.XmlNode GetStartingtheadCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","thead");
		}


		internal System.Xml.XmlNode GetAdvancedtheadCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","thead",curNode);
		}


		/// <summary>
		/// Null cursor raises XmlException("Out of range").
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Thead GettheadValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Thead(curNode));
		}


		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Thead Getthead()
		{
			return GettheadAt(0);
		}


		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Thead thead
		{
			get { return GettheadAt(0); }
		}


		internal void RemovetheadAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","thead",index);
		}


		/// <summary>
		/// Removes only index 0. Unlike Removecol, it does not loop, so extra thead elements would
		/// remain.
		/// </summary>
		internal void Removethead()
		{
			RemovetheadAt(0);
		}


		/// <summary>
		/// Appends with no count check and no IsNull check.
		/// </summary>
		internal void Addthead(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Thead newValue)
		{
			AppendDomElement("urn:hl7-org:v3","thead",newValue);
		}


		internal void InserttheadAt(StrucDoc_Thead newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "thead", index, newValue);
		}


		internal void ReplacetheadAt(StrucDoc_Thead newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "thead", index, newValue);
		}


		/// <summary>
		/// Enumerable over tfoot children, structured like theadCollection.
		/// </summary>
		internal class tfootCollection : System.Collections.IEnumerable
		{
			private StrucDoc_Table parent;


			internal StrucDoc_Table Parent
			{
				set { parent = value; }
			}


			internal StrucDoc_Table.tfootEnumerator GetEnumerator()
			{
				return new StrucDoc_Table.tfootEnumerator(parent);
			}


			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}


		}

		internal class tfootEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private StrucDoc_Table parent;


			internal tfootEnumerator(StrucDoc_Table par)
			{
				parent = par;
				nIndex = -1;
			}


			public void Reset()
			{
				nIndex = -1;
			}


			/// <summary>
			/// The live tfootCount is read on each step.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.tfootCount;
			}


			internal StrucDoc_Tfoot Current
			{
				get { return (parent.GettfootAt(nIndex)); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (object) (Current); }
			}

		}

		/// <summary>
		/// Linked in SetCollectionParents.
		/// </summary>
		internal tfootCollection Mytfoots = new tfootCollection();


		internal static int GettfootMinCount()
		{
			return 0;
		}


		internal static int tfootMinCount
		{
			get { return 0; }
		}


		/// <summary>
		/// At most one tfoot, reported to callers but not read by Addtfoot.
		/// </summary>
		internal static int GettfootMaxCount()
		{
			return 1;
		}


		internal static int tfootMaxCount
		{
			get { return 1; }
		}


		/// <summary>
		/// Counts tfoot elements in urn:hl7-org:v3.
		/// </summary>
		internal int GettfootCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","tfoot");
		}


		internal int tfootCount
		{
			get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","tfoot"); }
		}


		internal bool Hastfoot()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","tfoot");
		}


		/// <summary>
		/// Creates a detached tfoot element from the owner document.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tfoot Newtfoot()
		{
			return (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tfoot((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("tfoot","urn:hl7-org:v3")));
		}


		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tfoot GettfootAt(int index)
		{
			return (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tfoot(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","tfoot",index)));
		}


		internal System.Xml.XmlNode GetStartingtfootCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","tfoot");
		}


		internal System.Xml.XmlNode GetAdvancedtfootCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","tfoot",curNode);
		}


		/// <summary>
		/// Null cursor raises XmlException("Out of range").
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tfoot GettfootValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tfoot(curNode));
		}


		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tfoot Gettfoot()
		{
			return GettfootAt(0);
		}


		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tfoot tfoot
		{
			get { return GettfootAt(0); }
		}


		internal void RemovetfootAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","tfoot",index);
		}


		/// <summary>
		/// Removes only the first tfoot.
		/// </summary>
		internal void Removetfoot()
		{
			RemovetfootAt(0);
		}


		/// <summary>
		/// Appends the tfoot wrapper's element with no prior checks.
		/// </summary>
		internal void Addtfoot(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tfoot newValue)
		{
			AppendDomElement("urn:hl7-org:v3","tfoot",newValue);
		}


		internal void InserttfootAt(StrucDoc_Tfoot newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "tfoot", index, newValue);
		}


		internal void ReplacetfootAt(StrucDoc_Tfoot newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "tfoot", index, newValue);
		}


		/// <summary>
		/// Enumerable over tbody children, the one child kind with a minimum of one.
		/// </summary>
		internal class tbodyCollection : System.Collections.IEnumerable
		{
			private StrucDoc_Table parent;


			internal StrucDoc_Table Parent
			{
				set { parent = value; }
			}


			internal StrucDoc_Table.tbodyEnumerator GetEnumerator()
			{
				return new StrucDoc_Table.tbodyEnumerator(parent);
			}


			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}


		}

		internal class tbodyEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private StrucDoc_Table parent;


			internal tbodyEnumerator(StrucDoc_Table par)
			{
				parent = par;
				nIndex = -1;
			}


			public void Reset()
			{
				nIndex = -1;
			}


			/// <summary>
			/// Bound is the live tbodyCount, so a table whose tbody elements were all removed
			/// enumerates nothing.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.tbodyCount;
			}


			internal StrucDoc_Tbody Current
			{
				get { return (parent.GettbodyAt(nIndex)); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (object) (Current); }
			}

		}

		/// <summary>
		/// Linked in SetCollectionParents.
		/// </summary>
		internal tbodyCollection Mytbodys = new tbodyCollection();


		/// <summary>
		/// This is the only minimum of one in the class. Removetbody and RemovetbodyAt can still
		/// take the count to zero, because none of them reads this value.
		/// </summary>
		internal static int GettbodyMinCount()
		{
			return 1;
		}


		internal static int tbodyMinCount
		{
			get { return 1; }
		}


		/// <summary>
		/// No practical upper limit: the maximum is Int32.MaxValue.
		/// </summary>
		internal static int GettbodyMaxCount()
		{
			return System.Int32.MaxValue;
		}


		internal static int tbodyMaxCount
		{
			get { return System.Int32.MaxValue; }
		}


		/// <summary>
		/// Counts tbody elements in urn:hl7-org:v3 on every call.
		/// </summary>
		internal int GettbodyCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","tbody");
		}


		internal int tbodyCount
		{
			get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","tbody"); }
		}


		internal bool Hastbody()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","tbody");
		}


		/// <summary>
		/// Detached tbody element from the owner document, wrapped in StrucDoc_Tbody.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tbody Newtbody()
		{
			return (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tbody((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("tbody","urn:hl7-org:v3")));
		}


		/// <summary>
		/// Wraps the index-th tbody child in a new StrucDoc_Tbody.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tbody GettbodyAt(int index)
		{
			return (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tbody(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","tbody",index)));
		}


		internal System.Xml.XmlNode GetStartingtbodyCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","tbody");
		}


		internal System.Xml.XmlNode GetAdvancedtbodyCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","tbody",curNode);
		}


		/// <summary>
		/// Null cursor raises XmlException("Out of range").
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tbody GettbodyValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return (new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tbody(curNode));
		}


		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tbody Gettbody()
		{
			return GettbodyAt(0);
		}


		internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tbody tbody
		{
			get { return GettbodyAt(0); }
		}


		internal void RemovetbodyAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"urn:hl7-org:v3","tbody",index);
		}


		/// <summary>
		/// Removes every tbody by deleting index 0 while Hastbody is true. This leaves the table
		/// below the minimum count of one.
		/// </summary>
		internal void Removetbody()
		{
			while (Hastbody())
				RemovetbodyAt(0);
		}


		/// <summary>
		/// Appends the given tbody wrapper's element without any count or IsNull check.
		/// </summary>
		internal void Addtbody(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.StrucDoc_Tbody newValue)
		{
			AppendDomElement("urn:hl7-org:v3","tbody",newValue);
		}


		internal void InserttbodyAt(StrucDoc_Tbody newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "tbody", index, newValue);
		}


		internal void ReplacetbodyAt(StrucDoc_Tbody newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "tbody", index, newValue);
		}


		/// <summary>
		/// Links all fifteen collections to this instance. C# runs field initializers before the
		/// constructor body, so every collection exists by the time this runs. A new item kind
		/// needs its collection linked here too, or its enumerator gets a null parent and fails on
		/// its first MoveNext.
		/// </summary>
		private void SetCollectionParents()
		{
			MyIDs.Parent = this;
			Mylanguages.Parent = this;
			MystyleCodes.Parent = this;
			Mysummarys.Parent = this;
			Mywidths.Parent = this;
			Myborders.Parent = this;
			Myframes.Parent = this;
			Mycellspacings.Parent = this;
			Mycellpaddings.Parent = this;
			Mycaptions.Parent = this;
			Mycols.Parent = this;
			Mycolgroups.Parent = this;
			Mytheads.Parent = this;
			Mytfoots.Parent = this;
			Mytbodys.Parent = this;
		}
	}
}

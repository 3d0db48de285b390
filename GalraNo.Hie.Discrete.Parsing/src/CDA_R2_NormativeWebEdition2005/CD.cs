/*
 * Wraps an XML element holding a coded value and gives typed access to its parts, reading and
 * writing the underlying DOM node through helpers inherited from ANY rather than caching anything.
 * The five unqualified attributes (code, codeSystem, codeSystemName, codeSystemVersion,
 * displayName) come back as SchemaString or st2 values. The originalText and translation children,
 * matched in the urn:hl7-org:v3 namespace, come back as ED and nested CD wrappers. Each member
 * offers static min and max counts, a live count, a Has check, index access, a cursor walk, an
 * enumerable collection, and insert, replace and remove calls. The seven collection fields all
 * point back to the owning CD, which every constructor sets before returning.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Validators;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	internal partial class CD : ANY
	{
		/// <summary>
		/// These seven fields hold no items themselves; they exist so callers can foreach over one
		/// member's values, and each reads through the parent assigned in SetCollectionParents.
		/// </summary>
		internal codeCollection Mycodes = new codeCollection();
		internal codeSystemCollection MycodeSystems = new codeSystemCollection();
		internal codeSystemNameCollection MycodeSystemNames = new codeSystemNameCollection();
		internal codeSystemVersionCollection MycodeSystemVersions = new codeSystemVersionCollection();
		internal displayNameCollection MydisplayNames = new displayNameCollection();
		internal originalTextCollection MyoriginalTexts = new originalTextCollection();
		internal translationCollection Mytranslations = new translationCollection();

		#region Constructors
		/// <summary>
		/// Each of the four constructors hands its source to ANY and then wires the collections. A
		/// new constructor must also call SetCollectionParents, or MoveNext on a collection's
		/// enumerator would dereference a null parent.
		/// </summary>
		internal CD(XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }
        internal CD(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }
        internal CD(Node node) : base(node)
        {
            SetCollectionParents();
        }
        internal CD(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
		/// <summary>
		/// Runs Node.InternalAdjustPrefix over this node's own attributes (flag false) and then its
		/// elements (flag true). It then recurses into originalText children as ED and translation
		/// children as CD so their subtrees are adjusted too, and finally runs base.AdjustPrefix
		/// for whatever ANY itself covers.
		/// </summary>
		internal override void AdjustPrefix()
		{
			#region attributes
			{
				// Attributes are matched with an empty namespace, so only unqualified ones are
				// visited. The loop advances from the current node until GetDomNextChild returns
				// null.
				for (XmlNode node = GetDomFirstChild(NodeType.Attribute, "", "code"); node != null; node=GetDomNextChild(NodeType.Attribute, "", "code", node))
				{
					Node.InternalAdjustPrefix(node, false);
				}
			}
			{
				for (XmlNode node = GetDomFirstChild(NodeType.Attribute, "", "codeSystem"); node != null; node=GetDomNextChild(NodeType.Attribute, "", "codeSystem", node))
				{
					Node.InternalAdjustPrefix(node, false);
				}
			}
			{
				for (XmlNode node = GetDomFirstChild(NodeType.Attribute, "", "codeSystemName"); node != null; node=GetDomNextChild(NodeType.Attribute, "", "codeSystemName", node))
				{
					Node.InternalAdjustPrefix(node, false);
				}
			}
			{
				for (XmlNode node = GetDomFirstChild(NodeType.Attribute, "", "codeSystemVersion"); node != null; node=GetDomNextChild(NodeType.Attribute, "", "codeSystemVersion", node))
				{
					Node.InternalAdjustPrefix(node, false);
				}
			}
			{
				for (XmlNode node = GetDomFirstChild(NodeType.Attribute, "", "displayName"); node != null; node=GetDomNextChild(NodeType.Attribute, "", "displayName", node))
				{
					Node.InternalAdjustPrefix(node, false);
				}
			}
			#endregion
			#region elements
			{
				// Elements are matched only in the urn:hl7-org:v3 namespace; a child with the same
				// local name in another namespace is not touched or recursed into.
				for (XmlNode node = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "originalText"); node != null; node=GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "originalText", node))
				{
					Node.InternalAdjustPrefix(node, true);
					// Wrapping the child as ED makes its own AdjustPrefix walk that subtree.
					new ED(node).AdjustPrefix();
				}
			}
			{
				for (XmlNode node = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "translation"); node != null; node=GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "translation", node))
				{
					Node.InternalAdjustPrefix(node, true);
					// Recursion depth follows the document: a translation nested inside a
					// translation is reached through this same call.
					new CD(node).AdjustPrefix();
				}
			}
			#endregion
			base.AdjustPrefix();
		}
		#endregion
		#region code

		/// <summary>
		/// Static bounds for the code attribute, zero or one. Nothing shown here checks them when
		/// inserting; they are only reported to callers.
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
		/// Counts matching attributes on every call. Because an XML element cannot carry two
		/// attributes with the same name, the result is 0 or 1.
		/// </summary>
		internal int GetcodeCount()
		{
			return DomChildCount(NodeType.Attribute, "", "code");
		}

		internal int codeCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "code");
			}
		}
		internal bool Hascode()
		{
			return HasDomChild(NodeType.Attribute, "", "code");
		}
		/// <summary>
		/// Returns a fresh value that is not attached to the node; it only appears in the XML once
		/// passed to an insert or replace call.
		/// </summary>
		internal SchemaString Newcode()
		{
			return new SchemaString(); 
		}

		/// <summary>
		/// Cursor pair for manual iteration: start with GetStartingcodeCursor, pass each node back
		/// to GetAdvancedcodeCursor, and stop when it returns null.
		/// </summary>
		internal XmlNode GetStartingcodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "code");
		}
		internal XmlNode GetAdvancedcodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "code", curNode);
		}
		/// <summary>
		/// A null cursor throws XmlException instead of yielding an empty value, so callers test
		/// the cursor before reading, as the loop form above does.
		/// </summary>
		internal SchemaString GetcodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			else
			{
				return new SchemaString(curNode.Value);
			}
		}
		internal SchemaString Getcode()
		{
			return GetcodeAt(0);
		}


		/// <summary>
		/// Enumerable view that stores only the parent. Each GetEnumerator call starts a new
		/// enumerator over the parent's current attributes, so earlier enumerations leave no state
		/// behind.
		/// </summary>
		internal class codeCollection : IEnumerable
		{
			CD parent;
			internal CD Parent
			{
				set { parent = value; }
			}
			internal codeEnumerator GetEnumerator()
			{
				return new codeEnumerator(parent);
			}

			/// <summary>
			/// The explicit interface member returns the same typed enumerator, so a non-generic
			/// foreach sees the same items.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			}

		}
		/// <summary>
		/// Index-based enumerator. nIndex starts at -1 so the first MoveNext lands on 0. With one
		/// code attribute, MoveNext returns 0 &lt; 1 true and then 1 &lt; 1 false.
		/// </summary>
		internal class codeEnumerator : IEnumerator
		{
			int nIndex;
			CD parent;
			internal codeEnumerator(CD par)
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
				// The count is read again on every step, so removing items from the parent during
				// enumeration shortens the run.
				return(nIndex < parent.codeCount );
			}
			internal SchemaString Current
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
		/// <summary>
		/// Shorthand for the first occurrence, the same value Getcode returns.
		/// </summary>
		internal SchemaString code
		{
			get
			{
				return GetcodeAt(0);

			}
		}

		/// <summary>
		/// The index counts only code attributes, not all attributes on the node.
		/// </summary>
		internal void RemovecodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "code", index);
		}

		/// <summary>
		/// Removes only index 0, which for a single-valued attribute is the whole member.
		/// </summary>
		internal void Removecode()
		{
			RemovecodeAt(0);
		}

		/// <summary>
		/// A null SchemaString is ignored, so inserting an unset value leaves the node unchanged.
		/// </summary>
		internal void InsertcodeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Attribute, "", "code", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Unlike InsertcodeAt there is no IsNull check; the value's string form is passed straight
		/// to ReplaceDomChildAt.
		/// </summary>
		internal void ReplacecodeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "code", index, newValue.ToString());
		}
		#endregion
		#region codeSystem

		/// <summary>
		/// codeSystem has the same zero-or-one bounds as code and the same unenforced status.
		/// </summary>
		internal static int GetcodeSystemMinCount() 
		{
			return 0;
		}
		internal static int codeSystemMinCount 
		{
			get
			{
				return 0;
			}
		}
		internal static int GetcodeSystemMaxCount() 
		{
			return 1;
		}
		internal static int codeSystemMaxCount 
		{
			get
			{
				return 1;
			}
		}

		internal int GetcodeSystemCount()
		{
			return DomChildCount(NodeType.Attribute, "", "codeSystem");
		}

		internal int codeSystemCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "codeSystem");
			}
		}
		internal bool HascodeSystem()
		{
			return HasDomChild(NodeType.Attribute, "", "codeSystem");
		}
		internal SchemaString NewcodeSystem()
		{
			return new SchemaString(); 
		}

		internal XmlNode GetStartingcodeSystemCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "codeSystem");
		}
		internal XmlNode GetAdvancedcodeSystemCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "codeSystem", curNode);
		}
		/// <summary>
		/// Same null-cursor rule as for code: the caller stops at null before asking for a value.
		/// </summary>
		internal SchemaString GetcodeSystemValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			else
			{
				return new SchemaString(curNode.Value);
			}
		}
		internal SchemaString GetcodeSystem()
		{
			return GetcodeSystemAt(0);
		}


		internal class codeSystemCollection : IEnumerable
		{
			CD parent;
			internal CD Parent
			{
				set { parent = value; }
			}
			internal codeSystemEnumerator GetEnumerator()
			{
				return new codeSystemEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			}

		}
		/// <summary>
		/// Same pattern as the code enumerator, with the bound re-read from codeSystemCount on each
		/// MoveNext.
		/// </summary>
		internal class codeSystemEnumerator : IEnumerator
		{
			int nIndex;
			CD parent;
			internal codeSystemEnumerator(CD par)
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
				return(nIndex < parent.codeSystemCount );
			}
			internal SchemaString Current
			{
				get
				{
					return(parent.GetcodeSystemAt(nIndex));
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
		internal SchemaString codeSystem
		{
			get
			{
				return GetcodeSystemAt(0);

			}
		}

		internal void RemovecodeSystemAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "codeSystem", index);
		}

		internal void RemovecodeSystem()
		{
			RemovecodeSystemAt(0);
		}

		/// <summary>
		/// Null values are skipped here too, while ReplacecodeSystemAt below writes whatever string
		/// form it is given.
		/// </summary>
		internal void InsertcodeSystemAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Attribute, "", "codeSystem", index, newValue.ToString());
			}
		}
		internal void ReplacecodeSystemAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "codeSystem", index, newValue.ToString());
		}
		#endregion
		#region codeSystemName

		internal static int GetcodeSystemNameMinCount() 
		{
			return 0;
		}
		internal static int codeSystemNameMinCount 
		{
			get
			{
				return 0;
			}
		}
		internal static int GetcodeSystemNameMaxCount() 
		{
			return 1;
		}
		internal static int codeSystemNameMaxCount 
		{
			get
			{
				return 1;
			}
		}

		internal int GetcodeSystemNameCount()
		{
			return DomChildCount(NodeType.Attribute, "", "codeSystemName");
		}

		internal int codeSystemNameCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "codeSystemName");
			}
		}
		internal bool HascodeSystemName()
		{
			return HasDomChild(NodeType.Attribute, "", "codeSystemName");
		}
		/// <summary>
		/// codeSystemName, codeSystemVersion and displayName carry st2 values rather than
		/// SchemaString; the DOM access is otherwise the same.
		/// </summary>
		internal st2 NewcodeSystemName()
		{
			return new st2(); 
		}

		/// <summary>
		/// Finds the index-th codeSystemName attribute, reads its value through
		/// Node.GetDomNodeValue, and wraps that string in a new st2.
		/// </summary>
		internal st2 GetcodeSystemNameAt(int index)
		{
			 return new st2(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "codeSystemName", index))); 
		}

		internal XmlNode GetStartingcodeSystemNameCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "codeSystemName");
		}
		internal XmlNode GetAdvancedcodeSystemNameCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "codeSystemName", curNode);
		}
		internal st2 GetcodeSystemNameValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			else
			{
				return new st2(curNode.Value);
			}
		}
		internal st2 GetcodeSystemName()
		{
			return GetcodeSystemNameAt(0);
		}


		internal class codeSystemNameCollection : IEnumerable
		{
			CD parent;
			internal CD Parent
			{
				set { parent = value; }
			}
			internal codeSystemNameEnumerator GetEnumerator()
			{
				return new codeSystemNameEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			}

		}
		internal class codeSystemNameEnumerator : IEnumerator
		{
			int nIndex;
			CD parent;
			internal codeSystemNameEnumerator(CD par)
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
				return(nIndex < parent.codeSystemNameCount );
			}
			internal st2 Current
			{
				get
				{
					return(parent.GetcodeSystemNameAt(nIndex));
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
		internal st2 codeSystemName
		{
			get
			{
				return GetcodeSystemNameAt(0);

			}
		}

		internal void RemovecodeSystemNameAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "codeSystemName", index);
		}

		internal void RemovecodeSystemName()
		{
			RemovecodeSystemNameAt(0);
		}

		/// <summary>
		/// Appends after any existing match. A null st2 is skipped, the same as on insert, so Add
		/// with an unset value does nothing.
		/// </summary>
		internal void AddcodeSystemName(st2 newValue)
		{
			if (!newValue.IsNull())
			{
				AppendDomChild(NodeType.Attribute, "", "codeSystemName", newValue.ToString());
			}
		}
		internal void InsertcodeSystemNameAt(st2 newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Attribute, "", "codeSystemName", index, newValue.ToString());
			}
		}
		/// <summary>
		/// No IsNull check here either; only the add and insert paths filter null values.
		/// </summary>
		internal void ReplacecodeSystemNameAt(st2 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "codeSystemName", index, newValue.ToString());
		}
		#endregion
		#region codeSystemVersion

		internal static int GetcodeSystemVersionMinCount() 
		{
			return 0;
		}
		internal static int codeSystemVersionMinCount 
		{
			get
			{
				return 0;
			}
		}
		internal static int GetcodeSystemVersionMaxCount() 
		{
			return 1;
		}
		internal static int codeSystemVersionMaxCount 
		{
			get
			{
				return 1;
			}
		}

		internal int GetcodeSystemVersionCount()
		{
			return DomChildCount(NodeType.Attribute, "", "codeSystemVersion");
		}

		internal int codeSystemVersionCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "codeSystemVersion");
			}
		}
		internal bool HascodeSystemVersion()
		{
			return HasDomChild(NodeType.Attribute, "", "codeSystemVersion");
		}
		internal st2 NewcodeSystemVersion()
		{
			return new st2(); 
		}

		/// <summary>
		/// Same read path as GetcodeSystemNameAt, for the codeSystemVersion attribute.
		/// </summary>
		internal st2 GetcodeSystemVersionAt(int index)
		{
			 return new st2(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "codeSystemVersion", index))); 
		}

		internal XmlNode GetStartingcodeSystemVersionCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "codeSystemVersion");
		}
		internal XmlNode GetAdvancedcodeSystemVersionCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "codeSystemVersion", curNode);
		}
		internal st2 GetcodeSystemVersionValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			else
			{
				return new st2(curNode.Value);
			}
		}
		internal st2 GetcodeSystemVersion()
		{
			return GetcodeSystemVersionAt(0);
		}


		internal class codeSystemVersionCollection : IEnumerable
		{
			CD parent;
			internal CD Parent
			{
				set { parent = value; }
			}
			internal codeSystemVersionEnumerator GetEnumerator()
			{
				return new codeSystemVersionEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			}

		}
		internal class codeSystemVersionEnumerator : IEnumerator
		{
			int nIndex;
			CD parent;
			internal codeSystemVersionEnumerator(CD par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Live count on every step; an attribute removed mid-enumeration ends the run early.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.codeSystemVersionCount );
			}
			internal st2 Current
			{
				get
				{
					return(parent.GetcodeSystemVersionAt(nIndex));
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
		internal st2 codeSystemVersion
		{
			get
			{
				return GetcodeSystemVersionAt(0);

			}
		}

		internal void RemovecodeSystemVersionAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "codeSystemVersion", index);
		}

		internal void RemovecodeSystemVersion()
		{
			RemovecodeSystemVersionAt(0);
		}

		/// <summary>
		/// Append skips a null st2; for a single attribute, ReplacecodeSystemVersionAt is the way
		/// to change an existing value.
		/// </summary>
		internal void AddcodeSystemVersion(st2 newValue)
		{
			if (!newValue.IsNull())
			{
				AppendDomChild(NodeType.Attribute, "", "codeSystemVersion", newValue.ToString());
			}
		}
		internal void InsertcodeSystemVersionAt(st2 newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Attribute, "", "codeSystemVersion", index, newValue.ToString());
			}
		}
		internal void ReplacecodeSystemVersionAt(st2 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "codeSystemVersion", index, newValue.ToString());
		}
		#endregion
		#region displayName

		internal static int GetdisplayNameMinCount() 
		{
			return 0;
		}
		internal static int displayNameMinCount 
		{
			get
			{
				return 0;
			}
		}
		internal static int GetdisplayNameMaxCount() 
		{
			return 1;
		}
		internal static int displayNameMaxCount 
		{
			get
			{
				return 1;
			}
		}

		internal int GetdisplayNameCount()
		{
			return DomChildCount(NodeType.Attribute, "", "displayName");
		}

		internal int displayNameCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "displayName");
			}
		}
		internal bool HasdisplayName()
		{
			return HasDomChild(NodeType.Attribute, "", "displayName");
		}
		internal st2 NewdisplayName()
		{
			return new st2(); 
		}

		/// <summary>
		/// Reads the index-th displayName attribute and wraps its value in st2.
		/// </summary>
		internal st2 GetdisplayNameAt(int index)
		{
			 return new st2(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "displayName", index))); 
		}

		internal XmlNode GetStartingdisplayNameCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "displayName");
		}
		internal XmlNode GetAdvanceddisplayNameCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "displayName", curNode);
		}
		internal st2 GetdisplayNameValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			else
			{
				return new st2(curNode.Value);
			}
		}
		internal st2 GetdisplayName()
		{
			return GetdisplayNameAt(0);
		}


		internal class displayNameCollection : IEnumerable
		{
			CD parent;
			internal CD Parent
			{
				set { parent = value; }
			}
			internal displayNameEnumerator GetEnumerator()
			{
				return new displayNameEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			}

		}
		internal class displayNameEnumerator : IEnumerator
		{
			int nIndex;
			CD parent;
			internal displayNameEnumerator(CD par)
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
				return(nIndex < parent.displayNameCount );
			}
			internal st2 Current
			{
				get
				{
					return(parent.GetdisplayNameAt(nIndex));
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
		internal st2 displayName
		{
			get
			{
				return GetdisplayNameAt(0);

			}
		}

		internal void RemovedisplayNameAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "displayName", index);
		}

		internal void RemovedisplayName()
		{
			RemovedisplayNameAt(0);
		}

		/// <summary>
		/// A null st2 is ignored; otherwise the string form is appended as a new displayName
		/// attribute.
		/// </summary>
		internal void AdddisplayName(st2 newValue)
		{
			if (!newValue.IsNull())
			{
				AppendDomChild(NodeType.Attribute, "", "displayName", newValue.ToString());
			}
		}
		internal void InsertdisplayNameAt(st2 newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Attribute, "", "displayName", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Writes the string form at the given index without the IsNull filter used by
		/// AdddisplayName and InsertdisplayNameAt.
		/// </summary>
		internal void ReplacedisplayNameAt(st2 newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "displayName", index, newValue.ToString());
		}
		#endregion
		#region originalText

		/// <summary>
		/// originalText is a child element, so unlike the attributes the XML itself can hold
		/// several. The max of one is only reported, and the count below reflects what is actually
		/// present.
		/// </summary>
		internal static int GetoriginalTextMinCount() 
		{
			return 0;
		}
		internal static int originalTextMinCount 
		{
			get
			{
				return 0;
			}
		}
		internal static int GetoriginalTextMaxCount() 
		{
			return 1;
		}
		internal static int originalTextMaxCount 
		{
			get
			{
				return 1;
			}
		}

		internal int GetoriginalTextCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "originalText");
		}

		internal int originalTextCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "originalText");
			}
		}
		internal bool HasoriginalText()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "originalText");
		}

		/// <summary>
		/// Wraps the index-th originalText element in a new ED on each call, so two calls give two
		/// wrapper objects over the same element.
		/// </summary>
		internal ED GetoriginalTextAt(int index)
		{
			 return new ED(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "originalText", index)); 
		}

		internal XmlNode GetStartingoriginalTextCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "originalText");
		}
		internal XmlNode GetAdvancedoriginalTextCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "originalText", curNode);
		}
		internal ED GetoriginalTextValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			else
			{
				return new ED((XmlNode)curNode);
			}
		}
		internal ED GetoriginalText()
		{
			return GetoriginalTextAt(0);
		}


		internal class originalTextCollection : IEnumerable
		{
			CD parent;
			internal CD Parent
			{
				set { parent = value; }
			}
			internal originalTextEnumerator GetEnumerator()
			{
				return new originalTextEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			}

		}
		internal class originalTextEnumerator : IEnumerator
		{
			int nIndex;
			CD parent;
			internal originalTextEnumerator(CD par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// With no originalText child, the first MoveNext compares 0 &lt; 0 and returns false,
			/// so foreach does nothing.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.originalTextCount );
			}
			internal ED Current
			{
				get
				{
					return(parent.GetoriginalTextAt(nIndex));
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
		internal ED originalText
		{
			get
			{
				return GetoriginalTextAt(0);

			}
		}

		internal void RemoveoriginalTextAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "originalText", index);
		}

		internal void RemoveoriginalText()
		{
			RemoveoriginalTextAt(0);
		}

		/// <summary>
		/// Element inserts take the ED object itself and have no IsNull guard, unlike the attribute
		/// inserts.
		/// </summary>
		internal void InsertoriginalTextAt(ED newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "originalText", index, newValue);
		}
		internal void ReplaceoriginalTextAt(ED newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "originalText", index, newValue);
		}
		#endregion
		#region translation

		internal static int GettranslationMinCount() 
		{
			return 0;
		}
		internal static int translationMinCount 
		{
			get
			{
				return 0;
			}
		}
		/// <summary>
		/// translation is the only member without a limit of one; its reported max is int.MaxValue.
		/// </summary>
		internal static int GettranslationMaxCount() 
		{
			return int.MaxValue;
		}
		internal static int translationMaxCount 
		{
			get
			{
				return int.MaxValue;
			}
		}

		internal int GettranslationCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "translation");
		}

		internal int translationCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "translation");
			}
		}
		internal bool Hastranslation()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "translation");
		}
		/// <summary>
		/// Creates an unprefixed translation element in the urn:hl7-org:v3 namespace from the owner
		/// document, so it can later be attached to this tree. It stays detached until passed to
		/// Addtranslation, InserttranslationAt or ReplacetranslationAt.
		/// </summary>
		internal CD Newtranslation()
		{
			CD ret = new CD((XmlNode)domNode.OwnerDocument.CreateElement("translation", "urn:hl7-org:v3"));
			return ret;
		}

		/// <summary>
		/// Each translation is wrapped as a full CD, so it has the same accessors, including its
		/// own nested translations.
		/// </summary>
		internal CD GettranslationAt(int index)
		{
			 return new CD(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "translation", index)); 
		}

		internal XmlNode GetStartingtranslationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "translation");
		}
		internal XmlNode GetAdvancedtranslationCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "translation", curNode);
		}
		/// <summary>
		/// The null check matters most here because translation repeats: callers loop on the cursor
		/// until GetAdvancedtranslationCursor returns null.
		/// </summary>
		internal CD GettranslationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			else
			{
				return new CD((XmlNode)curNode);
			}
		}
		internal CD Gettranslation()
		{
			return GettranslationAt(0);
		}


		internal class translationCollection : IEnumerable
		{
			CD parent;
			internal CD Parent
			{
				set { parent = value; }
			}
			internal translationEnumerator GetEnumerator()
			{
				return new translationEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			}

		}
		internal class translationEnumerator : IEnumerator
		{
			int nIndex;
			CD parent;
			internal translationEnumerator(CD par)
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
				// With three translation children, MoveNext yields indexes 0, 1 and 2, then
				// returns false at 3 < 3.
				return(nIndex < parent.translationCount );
			}
			internal CD Current
			{
				get
				{
					return(parent.GettranslationAt(nIndex));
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
		/// Returns only the first translation; use the collection, cursor or index calls to reach
		/// the others.
		/// </summary>
		internal CD translation
		{
			get
			{
				return GettranslationAt(0);

			}
		}

		internal void RemovetranslationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "translation", index);
		}

		/// <summary>
		/// Removes every translation, not just the first as the other Remove calls do. It keeps
		/// deleting index 0 because the remaining children shift down after each removal, and it
		/// stops once Hastranslation is false.
		/// </summary>
		internal void Removetranslation()
		{
			while (Hastranslation())
			{
				RemovetranslationAt(0);
			}
		}

		/// <summary>
		/// Appends the given CD after any existing translations, as opposed to InserttranslationAt,
		/// which places it by index.
		/// </summary>
		internal void Addtranslation(CD newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "translation", newValue);
		}
		internal void InserttranslationAt(CD newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "translation", index, newValue);
		}
		internal void ReplacetranslationAt(CD newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "translation", index, newValue);
		}
		#endregion




        #region Set parents
        /// <summary>
        /// Points every collection at this instance so their enumerators read its live DOM. It runs
        /// after the base constructor, and the field initializers have already created the
        /// collections, so none is null here.
        /// </summary>
        private void SetCollectionParents()
        {
            Mycodes.Parent = this;
            MycodeSystems.Parent = this;
            MycodeSystemNames.Parent = this;
            MycodeSystemVersions.Parent = this;
            MydisplayNames.Parent = this;
            MyoriginalTexts.Parent = this;
            Mytranslations.Parent = this;
        }
        #endregion

    }
}

/*
 * Wraps an XML element whose data lives in five optional unqualified attributes: code, codeSystem,
 * codeSystemName, codeSystemVersion and displayName. It reads and edits them directly in the DOM
 * through helpers from its base. Each attribute has the same family of members: static min and max
 * counts, a live count and presence check, indexed get, insert, replace and remove, and a raw
 * XmlNode cursor. The five nested collections hold only a back reference to this object, which
 * every constructor sets. Their enumerators query the DOM on each step, so a loop sees edits made
 * while it runs.
 */
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
  internal  class SC: ST
		 {
		/// <summary>
		/// None of these five collection fields stores values; each holds only the parent reference
		/// assigned in SetCollectionParents, so a foreach over one reads whatever attributes the
		/// element has at that moment.
		/// </summary>
		internal codeCollection Mycodes = new codeCollection();
		internal codeSystemCollection MycodeSystems = new codeSystemCollection();
		internal codeSystemNameCollection MycodeSystemNames = new codeSystemNameCollection();
		internal codeSystemVersionCollection MycodeSystemVersions = new codeSystemVersionCollection();
		internal displayNameCollection MydisplayNames = new displayNameCollection();
		/// <summary>
		/// All four constructors pass their argument to the base and then wire the collections;
		/// without SetCollectionParents an enumerator would get a null parent and MoveNext would
		/// throw NullReferenceException.
		/// </summary>
		internal SC(XmlDocument doc): base(doc)
		{
			SetCollectionParents();
		}

		internal SC(XmlNode node): base(node)
		{
			SetCollectionParents();
		}

		internal SC(Node node): base(node)
		{
			SetCollectionParents();
		}

		internal SC(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name): base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Visits every attribute carrying each of the five names in the empty namespace and hands
		/// it to InternalAdjustPrefix with false, then lets the base adjust its own nodes, so this
		/// type's attributes are handled first.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// GetDomNextChild is given the node just visited, so the walk advances by node rather
			// than by index and stops when it returns null.
			for (XmlNode DomCur = GetDomFirstChild(NodeType.Attribute, "",  "code");DomCur != null;DomCur = GetDomNextChild(NodeType.Attribute, "",  "code", DomCur))
				InternalAdjustPrefix(DomCur, false);
			for (XmlNode DomCur = GetDomFirstChild(NodeType.Attribute, "",  "codeSystem");DomCur != null;DomCur = GetDomNextChild(NodeType.Attribute, "",  "codeSystem", DomCur))
				InternalAdjustPrefix(DomCur, false);
			for (XmlNode DomCur = GetDomFirstChild(NodeType.Attribute, "",  "codeSystemName");DomCur != null;DomCur = GetDomNextChild(NodeType.Attribute, "",  "codeSystemName", DomCur))
				InternalAdjustPrefix(DomCur, false);
			for (XmlNode DomCur = GetDomFirstChild(NodeType.Attribute, "",  "codeSystemVersion");DomCur != null;DomCur = GetDomNextChild(NodeType.Attribute, "",  "codeSystemVersion", DomCur))
				InternalAdjustPrefix(DomCur, false);
			for (XmlNode DomCur = GetDomFirstChild(NodeType.Attribute, "",  "displayName");DomCur != null;DomCur = GetDomNextChild(NodeType.Attribute, "",  "displayName", DomCur))
				InternalAdjustPrefix(DomCur, false);
			base.AdjustPrefix();
		}

		//
		// Accessor methods for code
		//

				internal static int GetcodeMinCount()
				{
					// A minimum of 0 and a maximum of 1 describe code as optional and single;
					// these limits are only reported, and Addcode appends without consulting them.
					return 0;
				}

				internal static int codeMinCount { get { return 0; } }

				internal static int GetcodeMaxCount()
				{
					return 1;
				}

				internal static int codeMaxCount { get { return 1; } }

				internal int GetcodeCount()
				{
					// Counts code attributes in the empty namespace on each call; nothing is
					// cached, so the result follows any DOM edit.
					return DomChildCount(NodeType.Attribute, "",  "code");
				}

				internal int codeCount { get { return DomChildCount(NodeType.Attribute, "",  "code"); } }

				internal Boolean Hascode()
				{
					return HasDomChild(NodeType.Attribute, "",  "code");
				}

				internal SchemaString Newcode()
				{
						// The new SchemaString is not attached to the document; it reaches the XML
						// only when passed to Addcode, InsertcodeAt or ReplacecodeAt.
						return new SchemaString();
				}

				internal SchemaString GetcodeAt(int index)
				{
					// Finds the index-th code attribute and wraps its text; since the maximum is
					// 1, index 0 is the one normally used.
					return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "",  "code", index)));
				}

		/// <summary>
		/// Cursor use: start here, step with GetAdvancedcodeCursor, and read with
		/// GetcodeValueAtCursor; a null start means the element has no code attribute.
		/// </summary>
		internal System.Xml.XmlNode GetStartingcodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "",  "code");
		}

		internal System.Xml.XmlNode GetAdvancedcodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "",  "code", curNode);
		}

		internal SchemaString GetcodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			// Null marks the end of a cursor walk, so reading past it raises an XmlException
			// instead of a null dereference.
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}

				internal SchemaString Getcode()
				{
					return GetcodeAt(0);
				}

				internal SchemaString code { get { return GetcodeAt(0); } }

				internal void RemovecodeAt(int index)
				{
					RemoveDomChildAt(NodeType.Attribute, "",  "code", index);
				}

				internal void Removecode()
				{
					RemovecodeAt(0);
				}

				internal void Addcode(SchemaString newValue)
				{
						// A value whose IsNull is true is dropped, so the element is left
						// unchanged.
						if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "",  "code", newValue.ToString());
						
				}

				internal void InsertcodeAt(SchemaString newValue, int index)
				{
						if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "",  "code", index, newValue.ToString());
						
				}

				internal void ReplacecodeAt(SchemaString newValue, int index)
				{
					// Unlike Addcode and InsertcodeAt, this performs no IsNull check;
					// newValue.ToString() is written as is.
					ReplaceDomChildAt(NodeType.Attribute, "",  "code", index, newValue.ToString());
				}
		//
		// Accessor methods for codeSystem
		//

				internal static int GetcodeSystemMinCount()
				{
					return 0;
				}

				internal static int codeSystemMinCount { get { return 0; } }

				internal static int GetcodeSystemMaxCount()
				{
					return 1;
				}

				internal static int codeSystemMaxCount { get { return 1; } }

				internal int GetcodeSystemCount()
				{
					return DomChildCount(NodeType.Attribute, "",  "codeSystem");
				}

				internal int codeSystemCount { get { return DomChildCount(NodeType.Attribute, "",  "codeSystem"); } }

				internal Boolean HascodeSystem()
				{
					return HasDomChild(NodeType.Attribute, "",  "codeSystem");
				}

				internal SchemaString NewcodeSystem()
				{
						return new SchemaString();
				}

				internal SchemaString GetcodeSystemAt(int index)
				{
					// Same pattern as code; the value is a plain SchemaString, so no length rule
					// applies on read.
					return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "",  "codeSystem", index)));
				}

		internal System.Xml.XmlNode GetStartingcodeSystemCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "",  "codeSystem");
		}

		internal System.Xml.XmlNode GetAdvancedcodeSystemCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "",  "codeSystem", curNode);
		}

		internal SchemaString GetcodeSystemValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}

				internal SchemaString GetcodeSystem()
				{
					return GetcodeSystemAt(0);
				}

				internal SchemaString codeSystem { get { return GetcodeSystemAt(0); } }

				internal void RemovecodeSystemAt(int index)
				{
					RemoveDomChildAt(NodeType.Attribute, "",  "codeSystem", index);
				}

				internal void RemovecodeSystem()
				{
					RemovecodeSystemAt(0);
				}

				internal void AddcodeSystem(SchemaString newValue)
				{
						if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "",  "codeSystem", newValue.ToString());
						
				}

				internal void InsertcodeSystemAt(SchemaString newValue, int index)
				{
						if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "",  "codeSystem", index, newValue.ToString());
						
				}

				internal void ReplacecodeSystemAt(SchemaString newValue, int index)
				{
					ReplaceDomChildAt(NodeType.Attribute, "",  "codeSystem", index, newValue.ToString());
				}
		//
		// Accessor methods for codeSystemName
		//

				internal static int GetcodeSystemNameMinCount()
				{
					return 0;
				}

				internal static int codeSystemNameMinCount { get { return 0; } }

				internal static int GetcodeSystemNameMaxCount()
				{
					return 1;
				}

				internal static int codeSystemNameMaxCount { get { return 1; } }

				internal int GetcodeSystemNameCount()
				{
					return DomChildCount(NodeType.Attribute, "",  "codeSystemName");
				}

				internal int codeSystemNameCount { get { return DomChildCount(NodeType.Attribute, "",  "codeSystemName"); } }

				internal Boolean HascodeSystemName()
				{
					return HasDomChild(NodeType.Attribute, "",  "codeSystemName");
				}

				/// <summary>
				/// st2() skips Validate, so the empty instance returned here is not length-checked
				/// until a value-taking constructor is used.
				/// </summary>
				internal st2 NewcodeSystemName()
				{
						return new st2();
				}

				internal st2 GetcodeSystemNameAt(int index)
				{
					// Wrapping in st2 runs its Validate, so an empty codeSystemName attribute
					// raises an exception on read rather than returning an empty value;
					// GetcodeSystemNameValueAtCursor behaves the same.
					return new st2(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "",  "codeSystemName", index)));
				}

		internal System.Xml.XmlNode GetStartingcodeSystemNameCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "",  "codeSystemName");
		}

		internal System.Xml.XmlNode GetAdvancedcodeSystemNameCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "",  "codeSystemName", curNode);
		}

		internal st2 GetcodeSystemNameValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new st2(curNode.Value);
		}

				internal st2 GetcodeSystemName()
				{
					return GetcodeSystemNameAt(0);
				}

				internal st2 codeSystemName { get { return GetcodeSystemNameAt(0); } }

				internal void RemovecodeSystemNameAt(int index)
				{
					RemoveDomChildAt(NodeType.Attribute, "",  "codeSystemName", index);
				}

				internal void RemovecodeSystemName()
				{
					RemovecodeSystemNameAt(0);
				}

				internal void AddcodeSystemName(st2 newValue)
				{
						// Only IsNull is checked here; the length rule was already applied if the
						// st2 was built with a value.
						if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "",  "codeSystemName", newValue.ToString());
						
				}

				internal void InsertcodeSystemNameAt(st2 newValue, int index)
				{
						if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "",  "codeSystemName", index, newValue.ToString());
						
				}

				internal void ReplacecodeSystemNameAt(st2 newValue, int index)
				{
					ReplaceDomChildAt(NodeType.Attribute, "",  "codeSystemName", index, newValue.ToString());
				}
		//
		// Accessor methods for codeSystemVersion
		//

				internal static int GetcodeSystemVersionMinCount()
				{
					return 0;
				}

				internal static int codeSystemVersionMinCount { get { return 0; } }

				internal static int GetcodeSystemVersionMaxCount()
				{
					return 1;
				}

				internal static int codeSystemVersionMaxCount { get { return 1; } }

				internal int GetcodeSystemVersionCount()
				{
					return DomChildCount(NodeType.Attribute, "",  "codeSystemVersion");
				}

				internal int codeSystemVersionCount { get { return DomChildCount(NodeType.Attribute, "",  "codeSystemVersion"); } }

				internal Boolean HascodeSystemVersion()
				{
					return HasDomChild(NodeType.Attribute, "",  "codeSystemVersion");
				}

				internal st2 NewcodeSystemVersion()
				{
						return new st2();
				}

				internal st2 GetcodeSystemVersionAt(int index)
				{
					// As with codeSystemName, an empty attribute value fails st2 validation and
					// throws on read.
					return new st2(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "",  "codeSystemVersion", index)));
				}

		internal System.Xml.XmlNode GetStartingcodeSystemVersionCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "",  "codeSystemVersion");
		}

		internal System.Xml.XmlNode GetAdvancedcodeSystemVersionCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "",  "codeSystemVersion", curNode);
		}

		internal st2 GetcodeSystemVersionValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new st2(curNode.Value);
		}

				internal st2 GetcodeSystemVersion()
				{
					return GetcodeSystemVersionAt(0);
				}

				internal st2 codeSystemVersion { get { return GetcodeSystemVersionAt(0); } }

				internal void RemovecodeSystemVersionAt(int index)
				{
					RemoveDomChildAt(NodeType.Attribute, "",  "codeSystemVersion", index);
				}

				internal void RemovecodeSystemVersion()
				{
					RemovecodeSystemVersionAt(0);
				}

				internal void AddcodeSystemVersion(st2 newValue)
				{
						if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "",  "codeSystemVersion", newValue.ToString());
						
				}

				internal void InsertcodeSystemVersionAt(st2 newValue, int index)
				{
						if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "",  "codeSystemVersion", index, newValue.ToString());
						
				}

				internal void ReplacecodeSystemVersionAt(st2 newValue, int index)
				{
					ReplaceDomChildAt(NodeType.Attribute, "",  "codeSystemVersion", index, newValue.ToString());
				}
		//
		// Accessor methods for displayName
		//

				internal static int GetdisplayNameMinCount()
				{
					return 0;
				}

				internal static int displayNameMinCount { get { return 0; } }

				internal static int GetdisplayNameMaxCount()
				{
					return 1;
				}

				internal static int displayNameMaxCount { get { return 1; } }

				internal int GetdisplayNameCount()
				{
					return DomChildCount(NodeType.Attribute, "",  "displayName");
				}

				internal int displayNameCount { get { return DomChildCount(NodeType.Attribute, "",  "displayName"); } }

				internal Boolean HasdisplayName()
				{
					return HasDomChild(NodeType.Attribute, "",  "displayName");
				}

				internal st2 NewdisplayName()
				{
						return new st2();
				}

				internal st2 GetdisplayNameAt(int index)
				{
					// As with codeSystemName, an empty displayName attribute fails st2 validation
					// and throws on read.
					return new st2(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "",  "displayName", index)));
				}

		internal System.Xml.XmlNode GetStartingdisplayNameCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "",  "displayName");
		}

		internal System.Xml.XmlNode GetAdvanceddisplayNameCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "",  "displayName", curNode);
		}

		internal st2 GetdisplayNameValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new st2(curNode.Value);
		}

				internal st2 GetdisplayName()
				{
					return GetdisplayNameAt(0);
				}

				internal st2 displayName { get { return GetdisplayNameAt(0); } }

				internal void RemovedisplayNameAt(int index)
				{
					RemoveDomChildAt(NodeType.Attribute, "",  "displayName", index);
				}

				internal void RemovedisplayName()
				{
					RemovedisplayNameAt(0);
				}

				internal void AdddisplayName(st2 newValue)
				{
						if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "",  "displayName", newValue.ToString());
						
				}

				internal void InsertdisplayNameAt(st2 newValue, int index)
				{
						if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "",  "displayName", index, newValue.ToString());
						
				}

				internal void ReplacedisplayNameAt(st2 newValue, int index)
				{
					ReplaceDomChildAt(NodeType.Attribute, "",  "displayName", index, newValue.ToString());
				}
		/// <summary>
		/// Appends an unnamed text child; unlike the attribute adders there is no IsNull filter.
		/// </summary>
		internal void AddTextNode(SchemaString newValue)
		{
			AppendDomChild(NodeType.Text, "", "", newValue.ToString());
		}

		internal void AddProcessingInstruction(SchemaString name, SchemaString newValue)
		{
			// The name value is passed as the node name and newValue as its content.
			AppendDomChild(NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString());
		}

		internal void AddCDataNode(SchemaString newValue)
		{
			AppendDomChild(NodeType.CData, "", "", newValue.ToString());
		}

		internal void AddComment(SchemaString newValue)
		{
			AppendDomChild(NodeType.Comment, "", "", newValue.ToString());
		}

		/// <summary>
		/// Called from every constructor; it gives each collection the back reference its
		/// enumerator needs.
		/// </summary>
		private void SetCollectionParents()
		{
			Mycodes.Parent = this;
			MycodeSystems.Parent = this;
			MycodeSystemNames.Parent = this;
			MycodeSystemVersions.Parent = this;
			MydisplayNames.Parent = this;
		}

		/// <summary>
		/// Holds no state apart from parent; each GetEnumerator call returns a fresh enumerator
		/// positioned before the first code attribute, so separate loops do not share a position.
		/// </summary>
		internal class codeCollection: IEnumerable
		{
				internal SC Parent { set { parent = value; } }
				SC parent;

				/// <summary>
				/// Returns the typed enumerator so foreach yields SchemaString without a cast; the
				/// explicit interface method below forwards to it.
				/// </summary>
				internal codeEnumerator GetEnumerator()
				{
					return new codeEnumerator(parent);
				}

				System.Collections.IEnumerator IEnumerable.GetEnumerator()
				{
					return GetEnumerator();
				}

		}


		internal class codeEnumerator: IEnumerator
		{
			/// <summary>
			/// Position among the code attributes; -1 means before the first, the state set by the
			/// constructor and by Reset.
			/// </summary>
			int nIndex;
			SC parent;

			internal codeEnumerator(SC par)
			{
			  parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Advances first, then compares with the live count. With one code attribute, the
			/// first call tests 0 &lt; 1 and returns true, and the second tests 1 &lt; 1 and
			/// returns false.
			/// </summary>
			public bool MoveNext()
			{
			  nIndex++;
			  return (nIndex < parent.codeCount);
			}

			internal SchemaString Current
			{
				get
				{
					// Fetched through GetcodeAt on every access, so the value comes from the DOM
					// rather than from a stored copy.
					return (parent.GetcodeAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End of class codeEnumerator



		/// <summary>
		/// Same design as codeCollection, over the codeSystem attributes.
		/// </summary>
		internal class codeSystemCollection: IEnumerable
		{
				internal SC Parent { set { parent = value; } }
				SC parent;

				internal codeSystemEnumerator GetEnumerator()
				{
					return new codeSystemEnumerator(parent);
				}

				System.Collections.IEnumerator IEnumerable.GetEnumerator()
				{
					return GetEnumerator();
				}

		}


		internal class codeSystemEnumerator: IEnumerator
		{
			int nIndex;
			SC parent;

			internal codeSystemEnumerator(SC par)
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
			  // Compares with the live codeSystemCount on each step, so removing an attribute
			  // mid-loop shortens the walk.
			  return (nIndex < parent.codeSystemCount);
			}

			internal SchemaString Current
			{
				get
				{
					return (parent.GetcodeSystemAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End of class codeSystemEnumerator



		/// <summary>
		/// Same design as codeCollection, over the codeSystemName attributes.
		/// </summary>
		internal class codeSystemNameCollection: IEnumerable
		{
				internal SC Parent { set { parent = value; } }
				SC parent;

				internal codeSystemNameEnumerator GetEnumerator()
				{
					return new codeSystemNameEnumerator(parent);
				}

				System.Collections.IEnumerator IEnumerable.GetEnumerator()
				{
					return GetEnumerator();
				}

		}


		internal class codeSystemNameEnumerator: IEnumerator
		{
			int nIndex;
			SC parent;

			internal codeSystemNameEnumerator(SC par)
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
			  return (nIndex < parent.codeSystemNameCount);
			}

			internal st2 Current
			{
				get
				{
					// Builds an st2, so an empty attribute value throws here instead of yielding
					// an item.
					return (parent.GetcodeSystemNameAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End of class codeSystemNameEnumerator



		/// <summary>
		/// Same design as codeCollection, over the codeSystemVersion attributes.
		/// </summary>
		internal class codeSystemVersionCollection: IEnumerable
		{
				internal SC Parent { set { parent = value; } }
				SC parent;

				internal codeSystemVersionEnumerator GetEnumerator()
				{
					return new codeSystemVersionEnumerator(parent);
				}

				System.Collections.IEnumerator IEnumerable.GetEnumerator()
				{
					return GetEnumerator();
				}

		}


		internal class codeSystemVersionEnumerator: IEnumerator
		{
			int nIndex;
			SC parent;

			internal codeSystemVersionEnumerator(SC par)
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
			  return (nIndex < parent.codeSystemVersionCount);
			}

			internal st2 Current
			{
				get
				{
					return (parent.GetcodeSystemVersionAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End of class codeSystemVersionEnumerator



		/// <summary>
		/// Same design as codeCollection, over the displayName attributes.
		/// </summary>
		internal class displayNameCollection: IEnumerable
		{
				internal SC Parent { set { parent = value; } }
				SC parent;

				internal displayNameEnumerator GetEnumerator()
				{
					return new displayNameEnumerator(parent);
				}

				System.Collections.IEnumerator IEnumerable.GetEnumerator()
				{
					return GetEnumerator();
				}

		}


		internal class displayNameEnumerator: IEnumerator
		{
			int nIndex;
			SC parent;

			internal displayNameEnumerator(SC par)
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
			  return (nIndex < parent.displayNameCount);
			}

			internal st2 Current
			{
				get
				{
					return (parent.GetdisplayNameAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End of class displayNameEnumerator



	}//End of class

}//End of namespace

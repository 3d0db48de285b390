/*
 * Wraps the Request element of a password-change message, whose OldPassword and NewPassword
 * children are each exposed as an AnyTypeNode, so their content is not interpreted here. The two
 * groups of accessors mirror each other and work straight on the DOM, matching child elements by
 * the messaging namespace URI and local name on every call, so counts and lookups reflect the tree
 * as it is now. Each group has a collection and enumerator pair for foreach, and both pairs depend
 * on the constructors wiring the collections to this instance. PasswordChangeType.AdjustPrefix
 * reaches this class by wrapping each Request node and calling AdjustPrefix on it.
 */
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	internal class PasswordRequestType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		// Collections and Occurring Fields
		internal OldPasswordCollection MyOldPasswords = new OldPasswordCollection();
		/// <summary>
		/// Enumerates NewPassword children; it is wired to this instance by SetCollectionParents,
		/// which every constructor calls.
		/// </summary>
		internal NewPasswordCollection MyNewPasswords = new NewPasswordCollection();

		// Constructors and Initializers
		internal PasswordRequestType(XmlDocument doc) : base(doc)
		{
			// Each constructor ends here, so both MyOldPasswords and MyNewPasswords point back at
			// this wrapper before any caller can enumerate them.
			this.SetCollectionParents();
		}
		internal PasswordRequestType(XmlNode node) : base(node)
		{
			this.SetCollectionParents();
		}
		internal PasswordRequestType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
		{
			this.SetCollectionParents();
		}
		internal PasswordRequestType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
		{
			this.SetCollectionParents();
		}

		internal override void AdjustPrefix()
		{
			// Adjusts each OldPassword element's prefix; these children are AnyTypeNode content,
			// so there is no typed wrapper to recurse into, unlike the Request handling in
			// PasswordChangeType.
			for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",  "OldPassword"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",  "OldPassword", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			// Same walk for NewPassword; true is the flag passed for element children, while
			// PasswordType passes false for its attribute.
			for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",  "NewPassword"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",  "NewPassword", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
		}

		internal void SetXsiType()
		{
			XmlElement domElement = ((XmlElement)(this.domNode));
			// Writes xsi:type as PasswordRequestType in the XML Schema instance namespace; the
			// cast requires domNode to be an element.
			domElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "PasswordRequestType");
		}

		private void SetCollectionParents()
		{
			this.MyOldPasswords.Parent = this;
			this.MyNewPasswords.Parent = this;
		}

		#region Accessor methods for OldPassword

		/// <summary>
		/// Schema bounds are exactly one OldPassword per request; GetOldPasswordMinCount and
		/// GetOldPasswordMaxCount report the same constants.
		/// </summary>
		internal static int OldPasswordMinCount
		{
			get
			{
				return 1;
			}
		} // end of property

		internal static int OldPasswordMaxCount
		{
			get
			{
				return 1;
			}
		} // end of property

		/// <summary>
		/// Recomputed from the DOM on each read, which lets OldPasswordEnumerator notice children
		/// added or removed during a walk.
		/// </summary>
		internal int OldPasswordCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "OldPassword");
			}
		} // end of property

		/// <summary>
		/// Returns the first OldPassword, and a new AnyTypeNode wrapper object is created on every
		/// read.
		/// </summary>
		internal AnyTypeNode OldPassword
		{
			get
			{
				return this.GetOldPasswordAt(0);
			}
		} // end of property

		internal static int GetOldPasswordMinCount()
		{
			return 1;
		}

		internal static int GetOldPasswordMaxCount()
		{
			return 1;
		}

		internal int GetOldPasswordCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "OldPassword");
		}

		/// <summary>
		/// Use this before OldPassword or GetOldPassword to detect a missing element, since those
		/// read index 0 directly.
		/// </summary>
		internal Boolean HasOldPassword()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "OldPassword");
		}

		internal AnyTypeNode NewOldPassword()
		{
			// Builds an OldPassword element in this node's document that is not yet in the tree;
			// it appears only after AddOldPassword, InsertOldPasswordAt or ReplaceOldPasswordAt.
			return new AnyTypeNode(this.domNode.OwnerDocument.CreateElement("OldPassword", "http://www.surescripts.com/messaging"));
		}

		internal AnyTypeNode GetOldPasswordAt(int index)
		{
			return new AnyTypeNode(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",  "OldPassword", index));
		}

		/// <summary>
		/// Returns the first OldPassword node or null; pair it with GetAdvancedOldPasswordCursor
		/// and GetOldPasswordValueAtCursor to walk the children without index lookups.
		/// </summary>
		internal XmlNode GetStartingOldPasswordCursor()
		{
			return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",  "OldPassword");
		}

		internal XmlNode GetAdvancedOldPasswordCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",  "OldPassword", curNode);
		}

		internal AnyTypeNode GetOldPasswordValueAtCursor(XmlNode curNode)
		{
			// Null means the cursor has passed the last OldPassword, and it is reported as
			// XmlException instead of returning a wrapper.
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new AnyTypeNode(curNode);
		}

		internal AnyTypeNode GetOldPassword()
		{
			return this.GetOldPasswordAt(0);
		}

		internal void RemoveOldPasswordAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "OldPassword", index);
		}

		/// <summary>
		/// Removes the first OldPassword, the only position the schema bounds allow.
		/// </summary>
		internal void RemoveOldPassword()
		{
			this.RemoveOldPasswordAt(0);
		}

		/// <summary>
		/// Returns the XmlNode given back by AppendDomElement, so callers can keep a cursor on the
		/// new child.
		/// </summary>
		internal XmlNode AddOldPassword(AnyTypeNode newValue)
		{
			return this.AppendDomElement("http://www.surescripts.com/messaging", "OldPassword", newValue);
		}

		internal void InsertOldPasswordAt(AnyTypeNode newValue, int index)
		{
			this.InsertDomElementAt("http://www.surescripts.com/messaging", "OldPassword", index, newValue);
		}

		internal void ReplaceOldPasswordAt(AnyTypeNode newValue, int index)
		{
			this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "OldPassword", index, newValue);
		}

		/// <summary>
		/// Keeps only the parent link; each foreach gets a fresh OldPasswordEnumerator, so repeated
		/// or nested loops do not share an index.
		/// </summary>
		internal class OldPasswordCollection : System.Collections.IEnumerable
		{
			private PasswordRequestType parent;
			internal PasswordRequestType Parent
			{
				set
				{
					parent = value;
				}
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal OldPasswordEnumerator GetEnumerator()
			{
				return new OldPasswordEnumerator(parent);
			}
		}
		internal class OldPasswordEnumerator : System.Collections.IEnumerator
		{
			private readonly PasswordRequestType parent;
			private Int32 nIndex;
			internal OldPasswordEnumerator(PasswordRequestType par)
			{
				this.parent = par;
				// -1 places the enumerator before the first child, so MoveNext must return true
				// before Current is read.
				nIndex = -1;
			}

			internal AnyTypeNode Current
			{
				get
				{
					return(parent.GetOldPasswordAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public Boolean MoveNext()
			{
				nIndex++;
				// Checked against the live count at each step: with one OldPassword, the first
				// call moves to 0 (0 < 1, true) and the second to 1 (false); if the child is
				// removed mid-walk, the next call returns false.
				return(nIndex < parent.OldPasswordCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}

		#endregion
		#region Accessor methods for NewPassword

		/// <summary>
		/// The same bounds apply to NewPassword: exactly one per request.
		/// </summary>
		internal static int NewPasswordMinCount
		{
			get
			{
				return 1;
			}
		} // end of property

		internal static int NewPasswordMaxCount
		{
			get
			{
				return 1;
			}
		} // end of property

		internal int NewPasswordCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NewPassword");
			}
		} // end of property

		internal AnyTypeNode NewPassword
		{
			get
			{
				return this.GetNewPasswordAt(0);
			}
		} // end of property

		internal static int GetNewPasswordMinCount()
		{
			return 1;
		}

		internal static int GetNewPasswordMaxCount()
		{
			return 1;
		}

		internal int GetNewPasswordCount()
		{
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NewPassword");
		}

		internal Boolean HasNewPassword()
		{
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NewPassword");
		}

		/// <summary>
		/// Creates a NewPassword element in the owner document that is not yet in the tree; place
		/// it with AddNewPassword, InsertNewPasswordAt or ReplaceNewPasswordAt.
		/// </summary>
		internal AnyTypeNode NewNewPassword()
		{
			return new AnyTypeNode(this.domNode.OwnerDocument.CreateElement("NewPassword", "http://www.surescripts.com/messaging"));
		}

		internal AnyTypeNode GetNewPasswordAt(int index)
		{
			return new AnyTypeNode(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",  "NewPassword", index));
		}

		internal XmlNode GetStartingNewPasswordCursor()
		{
			return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",  "NewPassword");
		}

		internal XmlNode GetAdvancedNewPasswordCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",  "NewPassword", curNode);
		}

		internal AnyTypeNode GetNewPasswordValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk is past the last NewPassword, and it is reported as
			// XmlException.
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new AnyTypeNode(curNode);
		}

		internal AnyTypeNode GetNewPassword()
		{
			return this.GetNewPasswordAt(0);
		}

		internal void RemoveNewPasswordAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NewPassword", index);
		}

		internal void RemoveNewPassword()
		{
			this.RemoveNewPasswordAt(0);
		}

		internal XmlNode AddNewPassword(AnyTypeNode newValue)
		{
			return this.AppendDomElement("http://www.surescripts.com/messaging", "NewPassword", newValue);
		}

		internal void InsertNewPasswordAt(AnyTypeNode newValue, int index)
		{
			this.InsertDomElementAt("http://www.surescripts.com/messaging", "NewPassword", index, newValue);
		}

		internal void ReplaceNewPasswordAt(AnyTypeNode newValue, int index)
		{
			this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "NewPassword", index, newValue);
		}

		/// <summary>
		/// Enumerates the NewPassword children of the parent set in SetCollectionParents, with a
		/// fresh NewPasswordEnumerator for each loop.
		/// </summary>
		internal class NewPasswordCollection : System.Collections.IEnumerable
		{
			private PasswordRequestType parent;
			internal PasswordRequestType Parent
			{
				set
				{
					parent = value;
				}
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			internal NewPasswordEnumerator GetEnumerator()
			{
				return new NewPasswordEnumerator(parent);
			}
		}
		internal class NewPasswordEnumerator : System.Collections.IEnumerator
		{
			private readonly PasswordRequestType parent;
			private Int32 nIndex;
			internal NewPasswordEnumerator(PasswordRequestType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			internal AnyTypeNode Current
			{
				get
				{
					return(parent.GetNewPasswordAt(nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public Boolean MoveNext()
			{
				nIndex++;
				// Uses the same increment-then-compare step as OldPasswordEnumerator, checked
				// against NewPasswordCount.
				return(nIndex < parent.NewPasswordCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}

		#endregion
	} // end of PasswordRequest
} // end of namespace Surescripts106

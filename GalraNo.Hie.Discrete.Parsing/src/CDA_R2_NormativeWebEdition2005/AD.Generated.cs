/*
 * Gives typed access to an XML address node in the urn:hl7-org:v3 namespace: two attributes, use
 * and isNotOrdered, and seven child element kinds, which are country, state, county, city,
 * postalCode, streetAddressLine and useablePeriod. Reads and writes go through inherited DOM
 * helpers, so the class holds no copy of the data and recomputes counts, lookups and enumerations
 * from the node on every call. Each member kind gets the same block of static bounds, count, has,
 * get, cursor, add, insert, replace and remove methods, plus a nested collection and enumerator.
 * The constructors finish by linking those collections back to this instance.
 */
using System;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	//
	// Element: AD
	// 
	//   Required element: streetAddressLine
	//     Required element: postalCode
	//     Required element: city
	//     Required element: county
	//     Required element: state
	//     Required element: country
	// 
	internal class AD: GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.ANY
	{
		/// <summary>
		/// The four constructors differ only in what they hand to the base class: an XmlDocument,
		/// an existing XmlNode, a library Node, or a namespace, prefix and local name for a new
		/// element. Each one then runs the same parent-linking step.
		/// </summary>
		internal AD(System.Xml.XmlDocument doc):
			base(doc)
		{
			// The field initializers for the nine collection fields run before any constructor
			// body, so the collections already exist here. Without this call their parent stays
			// null, and any enumerator they hand out fails on its first MoveNext when it reads the
			// parent's count.
			SetCollectionParents();
		}
		internal AD(System.Xml.XmlNode node):
			base(node)
		{
			SetCollectionParents();
		}
		internal AD(Node node):
			base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// This overload builds a fresh element from the given namespace URI, prefix and local name
		/// inside an existing Document, rather than wrapping a node that is already present.
		/// </summary>
		internal AD(Document doc, string namespaceURI, string prefix, string name):
			base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Walks every use and isNotOrdered attribute and every child element of the seven kinds,
		/// in the order written below, and calls InternalAdjustPrefix on each one. It then calls
		/// the base class version last.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Attributes are matched with an empty namespace, so only unqualified use attributes
			// are visited. InternalAdjustPrefix gets false for attributes and true for elements,
			// and attributes are not walked any further.
			for (
				System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Attribute, "", "use");
                curNode != null;
                curNode = GetDomNextChild(Node.NodeType.Attribute, "", "use", curNode)
			) {
				InternalAdjustPrefix(curNode, false);
			}

			for (
				System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Attribute, "", "isNotOrdered");
                curNode != null;
                curNode = GetDomNextChild(Node.NodeType.Attribute, "", "isNotOrdered", curNode)
			) {
				InternalAdjustPrefix(curNode, false);
			}

			// Element loops also wrap the matched node in its typed class and call that class's
			// AdjustPrefix. The adjustment therefore recurses through the whole address subtree,
			// not just the direct children.
			for (
				System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "country");
                curNode != null;
                curNode = GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "country", curNode)
			) {
				InternalAdjustPrefix(curNode, true);
				// The wrapper is built on the live node just visited, so any change its own
				// AdjustPrefix makes lands in this same document.
				new adxp_country(curNode).AdjustPrefix();
			}

			for (
				System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "state");
                curNode != null;
                curNode = GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "state", curNode)
			) {
				InternalAdjustPrefix(curNode, true);
				new adxp_state(curNode).AdjustPrefix();
			}

			for (
				System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "county");
                curNode != null;
                curNode = GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "county", curNode)
			) {
				InternalAdjustPrefix(curNode, true);
				new adxp_county(curNode).AdjustPrefix();
			}

			for (
				System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "city");
                curNode != null;
                curNode = GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "city", curNode)
			) {
				InternalAdjustPrefix(curNode, true);
				new adxp_city(curNode).AdjustPrefix();
			}

			for (
				System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "postalCode");
                curNode != null;
                curNode = GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "postalCode", curNode)
			) {
				InternalAdjustPrefix(curNode, true);
				new adxp_postalCode(curNode).AdjustPrefix();
			}

			for (
				System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "streetAddressLine");
                curNode != null;
                curNode = GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "streetAddressLine", curNode)
			) {
				InternalAdjustPrefix(curNode, true);
				new adxp_streetAddressLine(curNode).AdjustPrefix();
			}

			for (
				System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "useablePeriod");
                curNode != null;
                curNode = GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "useablePeriod", curNode)
			) {
				InternalAdjustPrefix(curNode, true);
				// useablePeriod children are wrapped as SXCM_TS, the same type the useablePeriod
				// accessors below return.
				new SXCM_TS(curNode).AdjustPrefix();
			}

			// The base call runs after all children have been visited, so the inherited logic sees
			// the children already adjusted.
			base.AdjustPrefix();
		}

		//
		// Attribute "use"
		// 
		//   Optional attribute
		//     Minimum count: 0
		//     Maximum count: 1
		internal static int GetuseMinCount()
		{
			// The bounds are fixed constants that only report the allowed range. Adduse and
			// InsertuseAt below do not compare against useMaxCount, so a caller that needs the
			// 0..1 rule must check useCount itself.
			return 0;
		}
		internal static int useMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetuseMaxCount()
		{
			return 1;
		}
		internal static int useMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// The count is read from the DOM on every call, so it reflects attributes added or removed
		/// through any path, including direct edits to the XmlNode.
		/// </summary>
		internal int GetuseCount()
		{
			return DomChildCount(Node.NodeType.Attribute, "", "use");
		}
		internal int useCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Attribute, "", "use");
			}
		}
		internal bool Hasuse()
		{
			return HasDomChild(Node.NodeType.Attribute, "", "use");
		}
		/// <summary>
		/// Returns an empty SchemaString that is not attached to the node. Nothing is written until
		/// it is passed to Adduse, InsertuseAt or ReplaceuseAt.
		/// </summary>
		internal SchemaString Newuse()
		{
			return new SchemaString();
		}
		/// <summary>
		/// Finds the index-th matching attribute, takes its node value and wraps it in a
		/// SchemaString. The returned value is detached, so changing it does not change the
		/// attribute.
		/// </summary>
		internal SchemaString GetuseAt(int index)
		{
			return new SchemaString(Node.GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute, "", "use", index)));
		}
		/// <summary>
		/// Exposes the use attributes to foreach. It holds only a back-reference to the owning AD,
		/// which SetCollectionParents assigns, and each GetEnumerator call starts a fresh pass.
		/// </summary>
		internal class useCollection : IEnumerable
		{
			private AD parent;
			internal AD Parent
			{
				set
				{
					parent = value;
				}
			}
			internal useEnumerator GetEnumerator()
			{
				return new useEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		/// <summary>
		/// The enumerator keeps only a position and its parent. Each step asks the parent for the
		/// live count and value, so attributes added or removed during iteration change how far it
		/// runs.
		/// </summary>
		internal class useEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private AD parent;
			internal useEnumerator(AD par)
			{
				parent = par;
				// Starting at -1 lets the first MoveNext land on index 0, which is the usual
				// IEnumerator contract of being positioned before the first item.
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Increments first and then compares with the live count. With useCount equal to 1,
			/// the first call moves to 0 and returns true, and the second moves to 1 and returns
			/// false. With no attribute, the first call already returns false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.useCount;
			}
			internal SchemaString Current
			{
				get
				{
					// Builds a new SchemaString from the DOM on each read instead of caching it,
					// so two reads at the same position give separate objects holding the current
					// value.
					return(parent.GetuseAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		// 
		// Returns (XmlNode) cursor.
		// 
		internal System.Xml.XmlNode GetStartinguseCursor()
		{
			// The cursor is the raw XmlNode of the first matching attribute. The loop pattern is:
			// get the starting cursor, read with GetuseValueAtCursor, advance with
			// GetAdvanceduseCursor, and stop when the cursor becomes null.
			return GetDomFirstChild(Node.NodeType.Attribute, "", "use");
		}
		internal System.Xml.XmlNode GetAdvanceduseCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Attribute, "", "use", curNode);
		}
		/// <summary>
		/// A null cursor means iteration has run past the end, and it is reported as an
		/// XmlException with the message Out of range instead of a null reference.
		/// </summary>
		internal SchemaString GetuseValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}
		/// <summary>
		/// Shorthand for index 0, the only slot the 0..1 bound allows. The use property just below
		/// does the same lookup.
		/// </summary>
		internal SchemaString Getuse()
		{
			return GetuseAt(0);
		}
		internal SchemaString use
		{
			get
			{
				return GetuseAt(0);
			}
		}
		/// <summary>
		/// Removes the index-th use attribute through the inherited DOM helper, so later indexes
		/// shift down by one.
		/// </summary>
		internal void RemoveuseAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Attribute, "", "use", index);
		}
		/// <summary>
		/// Removes only the first match. Because at most one use attribute is expected, that
		/// normally clears it, but any extra ones would stay.
		/// </summary>
		internal void Removeuse()
		{
			RemoveuseAt(0);
		}
		internal void Adduse(SchemaString newValue)
		{
			// A null SchemaString is skipped silently, so passing NewuseAt-style empty values to
			// Adduse leaves the node unchanged and no empty attribute is written.
			if (newValue.IsNull() == false)
				AppendDomChild(Node.NodeType.Attribute, "", "use", newValue
				.ToString());
		}
		internal void InsertuseAt(SchemaString newValue, int index)
		{
			// Shares Adduse's null check. Index is the position among use attributes where the new
			// one goes.
			if (newValue.IsNull() == false)
				InsertDomChildAt(Node.NodeType.Attribute, "", "use", index, newValue
				.ToString());
		}
		internal void ReplaceuseAt(SchemaString newValue, int index)
		{
			// Unlike Adduse and InsertuseAt, this has no IsNull check, so the value's ToString
			// result is written whatever it holds.
			ReplaceDomChildAt(Node.NodeType.Attribute, "", "use", index, newValue
				.ToString());
		}

		//
		// Attribute "isNotOrdered"
		// 
		//   Optional attribute
		//     Minimum count: 0
		//     Maximum count: 1
		internal static int GetisNotOrderedMinCount()
		{
			// isNotOrdered follows the same 0..1 optional-attribute pattern as use, but its values
			// are typed as SchemaBoolean.
			return 0;
		}
		internal static int isNotOrderedMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetisNotOrderedMaxCount()
		{
			return 1;
		}
		internal static int isNotOrderedMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetisNotOrderedCount()
		{
			return DomChildCount(Node.NodeType.Attribute, "", "isNotOrdered");
		}
		internal int isNotOrderedCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Attribute, "", "isNotOrdered");
			}
		}
		internal bool HasisNotOrdered()
		{
			return HasDomChild(Node.NodeType.Attribute, "", "isNotOrdered");
		}
		internal SchemaBoolean NewisNotOrdered()
		{
			return new SchemaBoolean();
		}
		internal SchemaBoolean GetisNotOrderedAt(int index)
		{
			// The attribute text is handed to the SchemaBoolean constructor, so turning the text
			// into a boolean is left to that type.
			return new SchemaBoolean(Node.GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute, "", "isNotOrdered", index)));
		}
		internal class isNotOrderedCollection : IEnumerable
		{
			private AD parent;
			internal AD Parent
			{
				set
				{
					parent = value;
				}
			}
			internal isNotOrderedEnumerator GetEnumerator()
			{
				return new isNotOrderedEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal class isNotOrderedEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private AD parent;
			internal isNotOrderedEnumerator(AD par)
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
				// As with use, the bound comes from the live isNotOrdered count, so a removal
				// during iteration shortens the pass.
				return nIndex < parent.isNotOrderedCount;
			}
			internal SchemaBoolean Current
			{
				get
				{
					return(parent.GetisNotOrderedAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		// 
		// Returns (XmlNode) cursor.
		// 
		internal System.Xml.XmlNode GetStartingisNotOrderedCursor()
		{
			return GetDomFirstChild(Node.NodeType.Attribute, "", "isNotOrdered");
		}
		internal System.Xml.XmlNode GetAdvancedisNotOrderedCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Attribute, "", "isNotOrdered", curNode);
		}
		internal SchemaBoolean GetisNotOrderedValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Reads curNode.Value directly rather than going through Node.GetDomNodeValue as
			// GetisNotOrderedAt does.
			return new SchemaBoolean(curNode.Value);
		}
		internal SchemaBoolean GetisNotOrdered()
		{
			return GetisNotOrderedAt(0);
		}
		internal SchemaBoolean isNotOrdered
		{
			get
			{
				return GetisNotOrderedAt(0);
			}
		}
		internal void RemoveisNotOrderedAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Attribute, "", "isNotOrdered", index);
		}
		internal void RemoveisNotOrdered()
		{
			RemoveisNotOrderedAt(0);
		}
		internal void AddisNotOrdered(SchemaBoolean newValue)
		{
			// A null SchemaBoolean is skipped, which keeps an empty isNotOrdered attribute from
			// being written.
			if (newValue.IsNull() == false)
				AppendDomChild(Node.NodeType.Attribute, "", "isNotOrdered", newValue
				.ToString());
		}
		internal void InsertisNotOrderedAt(SchemaBoolean newValue, int index)
		{
			if (newValue.IsNull() == false)
				InsertDomChildAt(Node.NodeType.Attribute, "", "isNotOrdered", index, newValue
				.ToString());
		}
		internal void ReplaceisNotOrderedAt(SchemaBoolean newValue, int index)
		{
			// No IsNull check here, matching ReplaceuseAt.
			ReplaceDomChildAt(Node.NodeType.Attribute, "", "isNotOrdered", index, newValue
				.ToString());
		}

		//
		// Element "country"
		// 
		//   Required element
		//     Minimum count: 1
		//     Maximum count: 1
		internal static int GetcountryMinCount()
		{
			// The required elements report a minimum of 1, but the methods in this class never
			// check it. An AD with no country child can be built, read and saved, and
			// GetcountryAt(0) on it depends on how GetDomChildAt handles a missing index.
			return 1;
		}
		internal static int countryMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GetcountryMaxCount()
		{
			return 1;
		}
		internal static int countryMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetcountryCount()
		{
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "country");
		}
		internal int countryCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "country");
			}
		}
		internal bool Hascountry()
		{
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "country");
		}
		internal adxp_country Newcountry()
		{
			// Creates the element through the owning document so it can later be attached to this
			// node, but it is left detached. Calling Addcountry, InsertcountryAt or
			// ReplacecountryAt is what places it in the tree.
			return new adxp_country(((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("country", "urn:hl7-org:v3")));
		}
		internal adxp_country GetcountryAt(int index)
		{
			// Each call wraps the matching child in a new adxp_country. Two calls for the same
			// index give separate wrapper objects over one shared XmlNode, so edits made through
			// either wrapper show up in the other.
			return new adxp_country(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "country", index));
		}
		internal class countryCollection : IEnumerable
		{
			private AD parent;
			internal AD Parent
			{
				set
				{
					parent = value;
				}
			}
			internal countryEnumerator GetEnumerator()
			{
				return new countryEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal class countryEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private AD parent;
			internal countryEnumerator(AD par)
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
				// The live countryCount is re-read on every step. With one country child, the pass
				// yields index 0 and then stops at 1.
				return nIndex < parent.countryCount;
			}
			internal adxp_country Current
			{
				get
				{
					return(parent.GetcountryAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		// 
		// Returns (XmlNode) cursor.
		// 
		internal System.Xml.XmlNode GetStartingcountryCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "country");
		}
		internal System.Xml.XmlNode GetAdvancedcountryCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "country", curNode);
		}
		internal adxp_country GetcountryValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Wraps the cursor node directly. Any element node passed in is accepted without
			// checking that it really is a country child of this address.
			return new adxp_country(curNode);
		}
		internal adxp_country Getcountry()
		{
			return GetcountryAt(0);
		}
		internal adxp_country country
		{
			get
			{
				return GetcountryAt(0);
			}
		}
		internal void RemovecountryAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "country", index);
		}
		internal void Removecountry()
		{
			// Removes only index 0. Since country's maximum is 1, that clears a node that keeps
			// the bound, but it does not loop the way RemoveuseablePeriod does.
			RemovecountryAt(0);
		}
		internal void Addcountry(adxp_country newValue)
		{
			// Attaches the wrapper's element as the last country child through the inherited
			// helper. There is no check against countryMaxCount, so a second call produces two
			// country children.
			AppendDomElement("urn:hl7-org:v3", "country", newValue);
		}
		internal void InsertcountryAt(adxp_country newValue, int index)
		{
			// Inserts at the given position among country children, so existing ones at or after
			// that index move one place later.
			InsertDomElementAt("urn:hl7-org:v3", "country", index, newValue);
		}
		internal void ReplacecountryAt(adxp_country newValue, int index)
		{
			// Swaps the country child at index for the given one. It is meant for editing in place
			// without changing the child count.
			ReplaceDomElementAt("urn:hl7-org:v3", "country", index, newValue);
		}

		//
		// Element "state"
		// 
		//   Required element
		//     Minimum count: 1
		//     Maximum count: 1
		internal static int GetstateMinCount()
		{
			return 1;
		}
		internal static int stateMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GetstateMaxCount()
		{
			return 1;
		}
		internal static int stateMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetstateCount()
		{
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "state");
		}
		internal int stateCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "state");
			}
		}
		internal bool Hasstate()
		{
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "state");
		}
		internal adxp_state Newstate()
		{
			// State elements follow the country pattern: the new element belongs to this node's
			// owner document but stays detached until it is added.
			return new adxp_state(((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("state", "urn:hl7-org:v3")));
		}
		internal adxp_state GetstateAt(int index)
		{
			return new adxp_state(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "state", index));
		}
		internal class stateCollection : IEnumerable
		{
			private AD parent;
			internal AD Parent
			{
				set
				{
					parent = value;
				}
			}
			internal stateEnumerator GetEnumerator()
			{
				return new stateEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal class stateEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private AD parent;
			internal stateEnumerator(AD par)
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
				// The enumeration bound is the live stateCount, so adding or removing state
				// children mid-loop changes how many items are yielded.
				return nIndex < parent.stateCount;
			}
			internal adxp_state Current
			{
				get
				{
					return(parent.GetstateAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		// 
		// Returns (XmlNode) cursor.
		// 
		internal System.Xml.XmlNode GetStartingstateCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "state");
		}
		internal System.Xml.XmlNode GetAdvancedstateCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "state", curNode);
		}
		internal adxp_state GetstateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new adxp_state(curNode);
		}
		internal adxp_state Getstate()
		{
			return GetstateAt(0);
		}
		internal adxp_state state
		{
			get
			{
				return GetstateAt(0);
			}
		}
		internal void RemovestateAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "state", index);
		}
		internal void Removestate()
		{
			RemovestateAt(0);
		}
		internal void Addstate(adxp_state newValue)
		{
			// Appends with no bound check. stateMaxCount is 1, and enforcing it is left to the
			// caller.
			AppendDomElement("urn:hl7-org:v3", "state", newValue);
		}
		internal void InsertstateAt(adxp_state newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "state", index, newValue);
		}
		internal void ReplacestateAt(adxp_state newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "state", index, newValue);
		}

		//
		// Element "county"
		// 
		//   Required element
		//     Minimum count: 1
		//     Maximum count: 1
		internal static int GetcountyMinCount()
		{
			return 1;
		}
		internal static int countyMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GetcountyMaxCount()
		{
			return 1;
		}
		internal static int countyMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetcountyCount()
		{
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "county");
		}
		internal int countyCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "county");
			}
		}
		internal bool Hascounty()
		{
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "county");
		}
		internal adxp_county Newcounty()
		{
			// The county element is created in the urn:hl7-org:v3 namespace so it matches the name
			// that countyCount and GetcountyAt look for. An element made in another namespace
			// would not be counted.
			return new adxp_county(((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("county", "urn:hl7-org:v3")));
		}
		internal adxp_county GetcountyAt(int index)
		{
			return new adxp_county(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "county", index));
		}
		internal class countyCollection : IEnumerable
		{
			private AD parent;
			internal AD Parent
			{
				set
				{
					parent = value;
				}
			}
			internal countyEnumerator GetEnumerator()
			{
				return new countyEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal class countyEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private AD parent;
			internal countyEnumerator(AD par)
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
				// countyCount is evaluated again on every step, so each MoveNext costs one DOM
				// child scan.
				return nIndex < parent.countyCount;
			}
			internal adxp_county Current
			{
				get
				{
					return(parent.GetcountyAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		// 
		// Returns (XmlNode) cursor.
		// 
		internal System.Xml.XmlNode GetStartingcountyCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "county");
		}
		internal System.Xml.XmlNode GetAdvancedcountyCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "county", curNode);
		}
		internal adxp_county GetcountyValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new adxp_county(curNode);
		}
		internal adxp_county Getcounty()
		{
			return GetcountyAt(0);
		}
		internal adxp_county county
		{
			get
			{
				return GetcountyAt(0);
			}
		}
		internal void RemovecountyAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "county", index);
		}
		internal void Removecounty()
		{
			RemovecountyAt(0);
		}
		internal void Addcounty(adxp_county newValue)
		{
			// Appends a county child. Calling it on a node that already has one leaves two, which
			// goes beyond countyMaxCount of 1.
			AppendDomElement("urn:hl7-org:v3", "county", newValue);
		}
		internal void InsertcountyAt(adxp_county newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "county", index, newValue);
		}
		internal void ReplacecountyAt(adxp_county newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "county", index, newValue);
		}

		//
		// Element "city"
		// 
		//   Required element
		//     Minimum count: 1
		//     Maximum count: 1
		internal static int GetcityMinCount()
		{
			return 1;
		}
		internal static int cityMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GetcityMaxCount()
		{
			return 1;
		}
		internal static int cityMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetcityCount()
		{
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "city");
		}
		internal int cityCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "city");
			}
		}
		internal bool Hascity()
		{
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "city");
		}
		internal adxp_city Newcity()
		{
			// A new city element is detached, and reading or editing it has no effect on this
			// address until it is attached.
			return new adxp_city(((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("city", "urn:hl7-org:v3")));
		}
		internal adxp_city GetcityAt(int index)
		{
			return new adxp_city(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "city", index));
		}
		internal class cityCollection : IEnumerable
		{
			private AD parent;
			internal AD Parent
			{
				set
				{
					parent = value;
				}
			}
			internal cityEnumerator GetEnumerator()
			{
				return new cityEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal class cityEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private AD parent;
			internal cityEnumerator(AD par)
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
				// The loop ends when nIndex reaches the live cityCount. An address missing its
				// required city ends the loop on the first MoveNext.
				return nIndex < parent.cityCount;
			}
			internal adxp_city Current
			{
				get
				{
					return(parent.GetcityAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		// 
		// Returns (XmlNode) cursor.
		// 
		internal System.Xml.XmlNode GetStartingcityCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "city");
		}
		internal System.Xml.XmlNode GetAdvancedcityCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "city", curNode);
		}
		internal adxp_city GetcityValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new adxp_city(curNode);
		}
		internal adxp_city Getcity()
		{
			return GetcityAt(0);
		}
		internal adxp_city city
		{
			get
			{
				return GetcityAt(0);
			}
		}
		internal void RemovecityAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "city", index);
		}
		internal void Removecity()
		{
			RemovecityAt(0);
		}
		internal void Addcity(adxp_city newValue)
		{
			// Appends after any existing city children, and cityMaxCount is not consulted.
			AppendDomElement("urn:hl7-org:v3", "city", newValue);
		}
		internal void InsertcityAt(adxp_city newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "city", index, newValue);
		}
		internal void ReplacecityAt(adxp_city newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "city", index, newValue);
		}

		//
		// Element "postalCode"
		// 
		//   Required element
		//     Minimum count: 1
		//     Maximum count: 1
		internal static int GetpostalCodeMinCount()
		{
			return 1;
		}
		internal static int postalCodeMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GetpostalCodeMaxCount()
		{
			return 1;
		}
		internal static int postalCodeMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetpostalCodeCount()
		{
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "postalCode");
		}
		internal int postalCodeCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "postalCode");
			}
		}
		internal bool HaspostalCode()
		{
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "postalCode");
		}
		internal adxp_postalCode NewpostalCode()
		{
			// The postalCode element is made in the address namespace so that the postalCode
			// lookups, which filter on that namespace and name, can find it once it is attached.
			return new adxp_postalCode(((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("postalCode", "urn:hl7-org:v3")));
		}
		internal adxp_postalCode GetpostalCodeAt(int index)
		{
			return new adxp_postalCode(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "postalCode", index));
		}
		internal class postalCodeCollection : IEnumerable
		{
			private AD parent;
			internal AD Parent
			{
				set
				{
					parent = value;
				}
			}
			internal postalCodeEnumerator GetEnumerator()
			{
				return new postalCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal class postalCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private AD parent;
			internal postalCodeEnumerator(AD par)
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
				// As with the other element enumerators, the count is live and Current builds a
				// fresh adxp_postalCode wrapper on each read.
				return nIndex < parent.postalCodeCount;
			}
			internal adxp_postalCode Current
			{
				get
				{
					return(parent.GetpostalCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		// 
		// Returns (XmlNode) cursor.
		// 
		internal System.Xml.XmlNode GetStartingpostalCodeCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "postalCode");
		}
		internal System.Xml.XmlNode GetAdvancedpostalCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "postalCode", curNode);
		}
		internal adxp_postalCode GetpostalCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new adxp_postalCode(curNode);
		}
		internal adxp_postalCode GetpostalCode()
		{
			return GetpostalCodeAt(0);
		}
		internal adxp_postalCode postalCode
		{
			get
			{
				return GetpostalCodeAt(0);
			}
		}
		internal void RemovepostalCodeAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "postalCode", index);
		}
		internal void RemovepostalCode()
		{
			RemovepostalCodeAt(0);
		}
		internal void AddpostalCode(adxp_postalCode newValue)
		{
			// Appends without checking postalCodeMaxCount, so repeated calls add repeated
			// postalCode children.
			AppendDomElement("urn:hl7-org:v3", "postalCode", newValue);
		}
		internal void InsertpostalCodeAt(adxp_postalCode newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "postalCode", index, newValue);
		}
		internal void ReplacepostalCodeAt(adxp_postalCode newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "postalCode", index, newValue);
		}

		//
		// Element "streetAddressLine"
		// 
		//   Required element
		//     Minimum count: 1
		//     Maximum count: 1
		internal static int GetstreetAddressLineMinCount()
		{
			return 1;
		}
		internal static int streetAddressLineMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GetstreetAddressLineMaxCount()
		{
			return 1;
		}
		internal static int streetAddressLineMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetstreetAddressLineCount()
		{
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "streetAddressLine");
		}
		internal int streetAddressLineCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "streetAddressLine");
			}
		}
		internal bool HasstreetAddressLine()
		{
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "streetAddressLine");
		}
		internal adxp_streetAddressLine NewstreetAddressLine()
		{
			// Detached like the other New methods. Pass the result to AddstreetAddressLine or
			// InsertstreetAddressLineAt to place it.
			return new adxp_streetAddressLine(((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("streetAddressLine", "urn:hl7-org:v3")));
		}
		internal adxp_streetAddressLine GetstreetAddressLineAt(int index)
		{
			return new adxp_streetAddressLine(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "streetAddressLine", index));
		}
		internal class streetAddressLineCollection : IEnumerable
		{
			private AD parent;
			public AD Parent
			{
				set
				{
					parent = value;
				}
			}
			public streetAddressLineEnumerator GetEnumerator()
			{
				return new streetAddressLineEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal class streetAddressLineEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private AD parent;
			public streetAddressLineEnumerator(AD par)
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
				// streetAddressLineCount is re-read on each step, so with no street line present
				// the pass yields nothing.
				return nIndex < parent.streetAddressLineCount;
			}
			public adxp_streetAddressLine Current
			{
				get
				{
					return(parent.GetstreetAddressLineAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		// 
		// Returns (XmlNode) cursor.
		// 
		internal System.Xml.XmlNode GetStartingstreetAddressLineCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "streetAddressLine");
		}
		internal System.Xml.XmlNode GetAdvancedstreetAddressLineCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "streetAddressLine", curNode);
		}
		internal adxp_streetAddressLine GetstreetAddressLineValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new adxp_streetAddressLine(curNode);
		}
		internal adxp_streetAddressLine GetstreetAddressLine()
		{
			return GetstreetAddressLineAt(0);
		}
		internal adxp_streetAddressLine streetAddressLine
		{
			get
			{
				return GetstreetAddressLineAt(0);
			}
		}
		internal void RemovestreetAddressLineAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "streetAddressLine", index);
		}
		internal void RemovestreetAddressLine()
		{
			RemovestreetAddressLineAt(0);
		}
		internal void AddstreetAddressLine(adxp_streetAddressLine newValue)
		{
			// Appends another streetAddressLine child. The declared maximum of 1 is reported but
			// not enforced.
			AppendDomElement("urn:hl7-org:v3", "streetAddressLine", newValue);
		}
		internal void InsertstreetAddressLineAt(adxp_streetAddressLine newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "streetAddressLine", index, newValue);
		}
		internal void ReplacestreetAddressLineAt(adxp_streetAddressLine newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "streetAddressLine", index, newValue);
		}

		//
		// Element "useablePeriod"
		// 
		//   Optional element
		//     Minimum count: 0
		//     Maximum count: 2147483647
		internal static int GetuseablePeriodMinCount()
		{
			return 0;
		}
		internal static int useablePeriodMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetuseablePeriodMaxCount()
		{
			// int.MaxValue stands for an open upper bound, so any number of useablePeriod children
			// is in range.
			return int.MaxValue;
		}
		internal static int useablePeriodMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		internal int GetuseablePeriodCount()
		{
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "useablePeriod");
		}
		internal int useablePeriodCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "useablePeriod");
			}
		}
		internal bool HasuseablePeriod()
		{
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "useablePeriod");
		}
		internal SXCM_TS NewuseablePeriod()
		{
			// Builds a detached useablePeriod element and wraps it as SXCM_TS. It only enters the
			// tree through the add, insert or replace methods.
			return new SXCM_TS(((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("useablePeriod", "urn:hl7-org:v3")));
		}
		internal SXCM_TS GetuseablePeriodAt(int index)
		{
			return new SXCM_TS(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "useablePeriod", index));
		}
		internal class useablePeriodCollection : IEnumerable
		{
			private AD parent;
			internal AD Parent
			{
				set
				{
					parent = value;
				}
			}
			internal useablePeriodEnumerator GetEnumerator()
			{
				return new useablePeriodEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal class useablePeriodEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private AD parent;
			internal useablePeriodEnumerator(AD par)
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
				// useablePeriod can repeat, so this enumerator can yield many items. Its count is
				// still read live on each step.
				return nIndex < parent.useablePeriodCount;
			}
			internal SXCM_TS Current
			{
				get
				{
					return(parent.GetuseablePeriodAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}

		// 
		// Returns (XmlNode) cursor.
		// 
		internal System.Xml.XmlNode GetStartinguseablePeriodCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "useablePeriod");
		}
		internal System.Xml.XmlNode GetAdvanceduseablePeriodCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "useablePeriod", curNode);
		}
		internal SXCM_TS GetuseablePeriodValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new SXCM_TS(curNode);
		}
		internal SXCM_TS GetuseablePeriod()
		{
			// Returns only the first period. Use the enumerator, the cursor methods or
			// GetuseablePeriodAt to reach the others.
			return GetuseablePeriodAt(0);
		}
		internal SXCM_TS useablePeriod
		{
			get
			{
				return GetuseablePeriodAt(0);
			}
		}
		internal void RemoveuseablePeriodAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "useablePeriod", index);
		}
		/// <summary>
		/// Unlike the single-valued Remove methods, this keeps removing index 0 until none is left,
		/// so every useablePeriod child goes. With three children the loop runs three times.
		/// </summary>
		internal void RemoveuseablePeriod()
		{
			while (HasuseablePeriod()) RemoveuseablePeriodAt(0);
		}
		internal void AdduseablePeriod(SXCM_TS newValue)
		{
			// Appends another period, and any count is within bounds.
			AppendDomElement("urn:hl7-org:v3", "useablePeriod", newValue);
		}
		internal void InsertuseablePeriodAt(SXCM_TS newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "useablePeriod", index, newValue);
		}
		internal void ReplaceuseablePeriodAt(SXCM_TS newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "useablePeriod", index, newValue);
		}
		internal void AddTextNode(SchemaString newValue)
		{
			// Appends a text child with no namespace or name. The value is written as given, and
			// AD does not check where it falls among the element children.
			AppendDomChild(Node.NodeType.Text, "", "", newValue.ToString());
		}
		internal void AddProcessingInstruction(SchemaString name, SchemaString newValue)
		{
			// The name argument becomes the processing instruction's target and newValue becomes
			// its data.
			AppendDomChild(Node.NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString());
		}
		internal void AddCDataNode(SchemaString newValue)
		{
			// Appends a CDATA section holding the given text.
			AppendDomChild(Node.NodeType.CData, "", "", newValue.ToString());
		}
		internal void AddComment(SchemaString newValue)
		{
			// Appends an XML comment node holding the given text.
			AppendDomChild(Node.NodeType.Comment, "", "", newValue.ToString());
		}

		/// <summary>
		/// Gives all nine collection fields a back-reference to this instance, which their
		/// enumerators need in order to reach the DOM. Each constructor calls it once.
		/// </summary>
		private void SetCollectionParents()
		{
			Myuses.Parent = this;
			MyisNotOrdereds.Parent = this;
			Mycountrys.Parent = this;
			Mystates.Parent = this;
			Mycountys.Parent = this;
			Mycitys.Parent = this;
			MypostalCodes.Parent = this;
			MystreetAddressLines.Parent = this;
			MyuseablePeriods.Parent = this;
		}
		/// <summary>
		/// Each collection is created per instance by a field initializer, so collections are never
		/// shared between AD objects. They stay unusable until SetCollectionParents assigns their
		/// parent.
		/// </summary>
		internal useCollection Myuses = new useCollection();
		internal isNotOrderedCollection MyisNotOrdereds = new isNotOrderedCollection();
		internal countryCollection Mycountrys = new countryCollection();
		internal stateCollection Mystates = new stateCollection();
		internal countyCollection Mycountys = new countyCollection();
		internal cityCollection Mycitys = new cityCollection();
		internal postalCodeCollection MypostalCodes = new postalCodeCollection();
		internal streetAddressLineCollection MystreetAddressLines = new streetAddressLineCollection();
		internal useablePeriodCollection MyuseablePeriods = new useablePeriodCollection();
	}
}

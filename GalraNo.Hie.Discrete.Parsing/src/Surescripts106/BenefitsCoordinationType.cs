using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Collection class for BenefitsCoordinationType subelements.
	/// </summary>
	internal class BenefitsCoordinationType : Node
	{
		/// <summary>
		/// One wrapper per element kind lets callers run foreach over the PayerIdentification
		/// children. The field initializer runs before any constructor body, so the collection
		/// exists but has no parent until SetCollectionParents runs.
		/// </summary>
		internal BenefitsCoordinationType.PayerIdentificationCollection MyPayerIdentifications = new BenefitsCoordinationType.PayerIdentificationCollection();
		
		/// <summary>
		/// Holds only a back reference to the owning wrapper and no elements of its own. Each
		/// enumeration reads the live DOM through that parent.
		/// </summary>
		internal class PayerIdentificationCollection : IEnumerable
		{
			/// <summary>
			/// Stays null until the Parent setter runs. Every constructor sets it through
			/// SetCollectionParents.
			/// </summary>
			private BenefitsCoordinationType parent;
			
			internal BenefitsCoordinationType Parent
			{
				set { parent = value; }
			}

			/// <summary>
			/// The non-generic interface form forwards to the typed GetEnumerator, so foreach over
			/// IEnumerable yields the same PayerIDType wrappers.
			/// </summary>
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
			
			/// <summary>
			/// Returns a new enumerator on each call, so two loops over the same collection keep
			/// separate positions.
			/// </summary>
			internal BenefitsCoordinationType.PayerIdentificationEnumerator GetEnumerator()
			{
				return new BenefitsCoordinationType.PayerIdentificationEnumerator(parent);
			}
		}

		/// <summary>
		/// A position cursor over the PayerIdentification children of the parent element. It keeps
		/// no snapshot, so adding or removing children during a loop changes what later steps see.
		/// </summary>
		internal class PayerIdentificationEnumerator : IEnumerator
		{
			private readonly BenefitsCoordinationType parent;
			/// <summary>
			/// Starts at -1, before the first element, as IEnumerator requires. Current is only
			/// meaningful after MoveNext has returned true.
			/// </summary>
			private int nIndex;
		
			internal PayerIdentificationEnumerator(BenefitsCoordinationType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal PayerIDType Current
			{
				// Builds a new wrapper on each read, looked up by index in the DOM. Reading
				// Current twice gives two wrapper objects over the same node.
				get { return (parent.GetPayerIdentificationAt(nIndex)); }
			}

			public void Reset() 
			{
				// Rewinds to before the first element, so the next MoveNext lands on index 0.
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				// Advances before the check, so the first call moves from -1 to 0.
				nIndex++;
				// The count is read again on every step. If elements are removed during a loop, it
				// ends early instead of reading past the end. For example, with a count of 1, the
				// first call gives 0 < 1, which is true, and the second gives 1 < 1, which is
				// false.
				return(nIndex < parent.PayerIdentificationCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (Current); }
			}
		}

		/// <summary>
		/// Enumerable view over the PayerName text children. It gets its parent in
		/// SetCollectionParents, like the other collections.
		/// </summary>
		internal BenefitsCoordinationType.PayerNameCollection MyPayerNames = new BenefitsCoordinationType.PayerNameCollection();
		
		internal class PayerNameCollection : IEnumerable
		{
			/// <summary>
			/// Stays null until every constructor has run SetCollectionParents.
			/// </summary>
			private BenefitsCoordinationType parent;
			
			internal BenefitsCoordinationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
			
			internal BenefitsCoordinationType.PayerNameEnumerator GetEnumerator()
			{
				return new BenefitsCoordinationType.PayerNameEnumerator(parent);
			}
		}

		/// <summary>
		/// Position cursor over the PayerName children. The count is read live on each MoveNext.
		/// </summary>
		internal class PayerNameEnumerator : IEnumerator
		{
			private readonly BenefitsCoordinationType parent;
			private int nIndex;
		
			internal PayerNameEnumerator(BenefitsCoordinationType par)
			{
				parent = par;
				// Starts before the first element, so MoveNext must be called before Current is
				// read.
				nIndex = -1;
			}

			internal an__35 Current
			{
				// Each read wraps the element's text in a new an__35 value. Changing that value
				// does not write back to the XML.
				get { return (parent.GetPayerNameAt(nIndex)); }
			}

			public void Reset() 
			{
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				nIndex++;
				// The bound is re-read from the DOM on every step.
				return(nIndex < parent.PayerNameCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (Current); }
			}
		}

		/// <summary>
		/// Enumerable view over the CardholderID text children. Its parent is set in
		/// SetCollectionParents.
		/// </summary>
		internal BenefitsCoordinationType.CardholderIDCollection MyCardholderIDs = new BenefitsCoordinationType.CardholderIDCollection();
		
		internal class CardholderIDCollection : IEnumerable
		{
			private BenefitsCoordinationType parent;
			
			internal BenefitsCoordinationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
			
			internal BenefitsCoordinationType.CardholderIDEnumerator GetEnumerator()
			{
				return new BenefitsCoordinationType.CardholderIDEnumerator(parent);
			}
		}

		/// <summary>
		/// Position cursor over the CardholderID children, with the count read live on each step.
		/// </summary>
		internal class CardholderIDEnumerator : IEnumerator
		{
			private readonly BenefitsCoordinationType parent;
			private int nIndex;
		
			internal CardholderIDEnumerator(BenefitsCoordinationType par)
			{
				parent = par;
				// Starts before the first element, as IEnumerator requires.
				nIndex = -1;
			}

			internal an__35 Current
			{
				// Returns a new value built from the element text. Changing it leaves the document
				// unchanged.
				get { return (parent.GetCardholderIDAt(nIndex)); }
			}

			public void Reset() 
			{
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				nIndex++;
				// The count is taken again on each call, so it reflects any DOM changes made
				// during the loop.
				return(nIndex < parent.CardholderIDCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (Current); }
			}
		}

		/// <summary>
		/// Enumerable view over the CardHolderName children, which are complex OptionalNameType
		/// elements and not text values.
		/// </summary>
		internal BenefitsCoordinationType.CardHolderNameCollection MyCardHolderNames = new BenefitsCoordinationType.CardHolderNameCollection();
		
		internal class CardHolderNameCollection : IEnumerable
		{
			private BenefitsCoordinationType parent;
			
			internal BenefitsCoordinationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
			
			internal BenefitsCoordinationType.CardHolderNameEnumerator GetEnumerator()
			{
				return new BenefitsCoordinationType.CardHolderNameEnumerator(parent);
			}
		}

		/// <summary>
		/// Position cursor over the CardHolderName children, reading the count live.
		/// </summary>
		internal class CardHolderNameEnumerator : IEnumerator
		{
			private readonly BenefitsCoordinationType parent;
			private int nIndex;
		
			internal CardHolderNameEnumerator(BenefitsCoordinationType par)
			{
				parent = par;
				// Starts before the first element, so MoveNext must be called before Current.
				nIndex = -1;
			}

			internal OptionalNameType Current
			{
				// Wraps the existing node and does not copy it, so changes made through the
				// wrapper land in this document.
				get { return (parent.GetCardHolderNameAt(nIndex)); }
			}

			public void Reset() 
			{
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				nIndex++;
				// The bound is re-read from the DOM on every step.
				return(nIndex < parent.CardHolderNameCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (Current); }
			}
		}

		/// <summary>
		/// Enumerable view over the GroupID text children. Its parent is set in
		/// SetCollectionParents.
		/// </summary>
		internal BenefitsCoordinationType.GroupIDCollection MyGroupIDs = new BenefitsCoordinationType.GroupIDCollection();
		
		internal class GroupIDCollection : IEnumerable
		{
			private BenefitsCoordinationType parent;
			
			internal BenefitsCoordinationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) GetEnumerator();
			}
			
			internal BenefitsCoordinationType.GroupIDEnumerator GetEnumerator()
			{
				return new BenefitsCoordinationType.GroupIDEnumerator(parent);
			}
		}

		/// <summary>
		/// Position cursor over the GroupID children, reading the count live.
		/// </summary>
		internal class GroupIDEnumerator : IEnumerator
		{
			private readonly BenefitsCoordinationType parent;
			private int nIndex;
		
			internal GroupIDEnumerator(BenefitsCoordinationType par)
			{
				parent = par;
				// Starts before the first element, as IEnumerator requires.
				nIndex = -1;
			}

			internal an__35 Current
			{
				// Returns a new value built from the element text, detached from the document.
				get { return (parent.GetGroupIDAt(nIndex)); }
			}

			public void Reset() 
			{
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				nIndex++;
				// The count is taken again on each call.
				return(nIndex < parent.GroupIDCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (Current); }
			}
		}

		/// <summary>
		/// Initializing constructor for BenefitsCoordinationType.
		/// </summary>
		/// <param name="doc">XmlDocument, new node is not appended.</param>
		internal BenefitsCoordinationType(XmlDocument doc)
			: base (doc)
		{
			// Every constructor must make this call. Without it, the collections keep a null
			// parent and any foreach over them fails when the enumerator touches the parent.
			SetCollectionParents();
		}
	
		/// <summary>
		/// Initializing constructor for BenefitsCoordinationType.
		/// </summary>
		/// <param name="node">XmlNode to wrap.</param>
		internal BenefitsCoordinationType(XmlNode node)
			: base (node)
		{
			// Same wiring as the document constructor. The wrapped node is not changed here.
			SetCollectionParents();
		}
		
		/// <summary>
		/// Initializing constructor for BenefitsCoordinationType.
		/// </summary>
		/// <param name="node">Node to wrap.</param>
		internal BenefitsCoordinationType(Node node)
			: base (node)
		{
			// Same wiring as the other constructors.
			SetCollectionParents();
		}
		
		/// <summary>
		/// Copy constructor for BenefitsCoordinationType, used internally to make copies when the XML Schema
		/// calls for the object to be copied rather than simply referenced.
		/// </summary>
		/// <param name="doc">SSDocument into which copy is placed, ncpdpscript</param>
		/// <param name="namespaceURI">Schema URI</param>
		/// <param name="prefix">Prefix in use in the XML</param>
		/// <param name="name">Node name</param>
		internal BenefitsCoordinationType(Document doc, string namespaceURI, string prefix, string name) : 
			base(doc, namespaceURI, prefix, name)
		{
			// Same wiring. The base constructor has created the named element before this line
			// runs.
			SetCollectionParents();
		}

		/// <summary>
		/// AdjustPrefix recurses the DOM adjusting prefixes to match the given document, should be called by the document with which the instance is being associated.
		/// The boolean is used simply for the localName intialization, default prefix is used to start even if correct prefix is already in place as some methods don't
		/// support null.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Walks only the PayerIdentification children in the messaging namespace. The next
			// sibling is looked up from the current node, and the loop ends when that lookup
			// returns null.
			for (XmlNode tmpNode = GetDomFirstChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification"); tmpNode != null; tmpNode = GetDomNextChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification", tmpNode))
			{
				// Fixes the child's own prefix first, and then recurses into its content.
				InternalAdjustPrefix(tmpNode, true);
				// PayerIdentification is a complex type, so it is wrapped so that its own
				// AdjustPrefix can reach its descendants.
				PayerIDType PayerIdentificationTmp = new PayerIDType(tmpNode);
				PayerIdentificationTmp.AdjustPrefix();
			}
			// PayerName holds only text, so there is nothing below it to recurse into and only its
			// own prefix is adjusted.
			for (XmlNode tmpNode = GetDomFirstChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName"); tmpNode != null; tmpNode = GetDomNextChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", tmpNode))
			{
				InternalAdjustPrefix(tmpNode, true);
			}
			// CardholderID holds only text, so only its own prefix is adjusted.
			for (XmlNode tmpNode = GetDomFirstChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID"); tmpNode != null; tmpNode = GetDomNextChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", tmpNode))
			{
				InternalAdjustPrefix(tmpNode, true);
			}
			// CardHolderName is complex like PayerIdentification, so it gets both a prefix fix and
			// recursion.
			for (XmlNode tmpNode = GetDomFirstChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardHolderName"); tmpNode != null; tmpNode = GetDomNextChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardHolderName", tmpNode))
			{
				InternalAdjustPrefix(tmpNode, true);
				OptionalNameType CardHolderNameTmp = new OptionalNameType(tmpNode);
				CardHolderNameTmp.AdjustPrefix();
			}
			// GroupID holds only text, so only its own prefix is adjusted.
			for (XmlNode tmpNode = GetDomFirstChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID"); tmpNode != null; tmpNode = GetDomNextChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", tmpNode))
			{
				InternalAdjustPrefix(tmpNode, true);
			}
		}

		/// <summary>
		/// Sets the xsi:type attribute to match this object type.
		/// </summary>
		internal void SetXsiType()
		{
			// The cast assumes the wrapped node is an element. A node of any other kind throws
			// InvalidCastException here.
			XmlElement tmpElement = (XmlElement) domNode;
			// Writes the attribute in the XML Schema instance namespace with the bare type name.
			// The prefix for that namespace is left to the DOM.
			tmpElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "BenefitsCoordinationType");
		}


		/// <summary>
		/// Initializes the collection parents
		/// </summary>
		private void SetCollectionParents()
		{
			// Points every collection back at this instance. The enumerators hold that reference
			// and query this wrapper for counts and items.
			MyPayerIdentifications.Parent = this;
			MyPayerNames.Parent = this;
			MyCardholderIDs.Parent = this;
			MyCardHolderNames.Parent = this;
			MyGroupIDs.Parent = this;
		}

		// Element PayerIdentification
		
		// Gets minimum number of PayerIdentification elements.
		internal static int PayerIdentificationMinCount
		{
			get
			{
				// A minimum of 0 means the element is optional, so a coverage element with no
				// PayerIdentification is valid.
				return 0;
			}
		}
		
		// Gets maximum number of PayerIdentification elements.
		internal static int PayerIdentificationMaxCount
		{
			get
			{
				// At most one PayerIdentification is allowed. The Add and Insert methods in this
				// class do not read this limit, so callers must keep to it.
				return 1;
			}
		}
		
		/// <summary>
		/// Gets count of PayerIdentification elements.
		/// </summary>
		/// <returns>PayerIdentification element count integer.</returns>
		internal int PayerIdentificationCount
		{
			get
			{
				// Counts only element children with this local name in the messaging namespace.
				// Same names in other namespaces are not counted.
				return DomChildCount(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification");
			}
		}

		// Gets value of PayerIdentification element.
		/// <summary>
		/// Gets value of PayerIdentification.
		/// </summary>
		internal PayerIDType PayerIdentification
		{
			get
			{
				// Shortcut for index 0, which matches the limit of at most one occurrence.
				return(GetPayerIdentificationAt(0));
			}
		}
		// Gets minimum number of PayerIdentification elements.
		internal static int GetPayerIdentificationMinCount()
		{
			// Method form of PayerIdentificationMinCount, with the same value.
			return(0);
		}
		
		// Gets maximum number of PayerIdentification elements.
		internal static int GetPayerIdentificationMaxCount()
		{
			// Method form of PayerIdentificationMaxCount, with the same value.
			return(1);
		}
		/// <summary>
		/// Gets count of PayerIdentification elements.
		/// </summary>
		/// <returns>PayerIdentification element count integer.</returns>
		internal int GetPayerIdentificationCount()
		{
			return DomChildCount(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification");
		}
		/// <summary>
		/// Indicates whether element exists.
		/// </summary>
		/// <returns>Boolean, true indicates elements exist, false indicates no element is in place.</returns>
		internal bool HasPayerIdentification()
		{
			return HasDomChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification");
		}

		/// <summary>
		/// Creates a new PayerIDType element to be passed to the AddPayerIdentification method.
		/// </summary>
		/// <returns>PayerIDType object</returns>
		internal PayerIDType NewPayerIdentification()
		{
			// The element is created in the owner document but is not attached anywhere. It only
			// appears in the tree after AddPayerIdentification, InsertPayerIdentificationAt or
			// ReplacePayerIdentificationAt. This needs domNode to belong to a document.
			return new PayerIDType((XmlNode) domNode.OwnerDocument.CreateElement("PayerIdentification", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Gets value of specified PayerIdentification element.
		/// </summary>
		/// <param name="index">element sequence, zero based.</param>
		internal PayerIDType GetPayerIdentificationAt(int index)
		{
			// Returns a wrapper over the live node, not a copy.
			return new PayerIDType((GetDomChildAt(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification", index)));
		}
		
		/// <summary>
		/// Gets exposed cursor to first instance of PayerIdentification within XmlDocument.
		/// </summary>
		/// <returns>XmlNode of PayerIdentificationmin occurances is less than 1.</returns>
		internal XmlNode GetStartingPayerIdentificationCursor()
		{
			// Starting point for cursor loops. Pass the result to
			// GetAdvancedPayerIdentificationCursor, and stop when it is null.
			return GetDomFirstChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification");
		}
		
		/// <summary>
		/// Gets advanced exposed cursor to next instance of PayerIdentification within XmlDocument.
		/// </summary>
		/// <param name="curNode">XmlNode pointer to current PayerIdentification.</param>
		/// <returns>XmlNode pointer to next PayerIdentification, null if none left.</returns>
		internal XmlNode GetAdvancedPayerIdentificationCursor(XmlNode curNode)
		{
			// The search continues after curNode, so curNode should be a PayerIdentification child
			// returned by an earlier cursor call.
			return GetDomNextChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification", curNode);
		}

		/// <summary>
		/// Gets PayerIdentification value pointed to by passed parameter.
		/// </summary>
		/// <param name="curNode">XmlNode pointer to current PayerIdentification.</param>
		internal PayerIDType GetPayerIdentificationValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk has gone past the last element. It is reported as an
			// XmlException, not as a null result.
			if(curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			
			// Wraps the node the cursor points at, so changes go straight to the document.
			return new PayerIDType(curNode);
			
		}

		/// <summary>
		/// Gets value of PayerIdentification.
		/// </summary>
		internal PayerIDType GetPayerIdentification()
		{
			// Same as the PayerIdentification property.
			return(GetPayerIdentificationAt(0));
		}
		
		/// <summary>
		/// Removes indexth PayerIdentification element, zero based.
		/// </summary>
		/// <param name="index">element to delete.</param>
		internal void RemovePayerIdentificationAt(int index)
		{
			// Removes by position among the PayerIdentification children only. Other child kinds
			// do not affect the index.
			RemoveDomChildAt(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerIdentification", index);
		}

		/// <summary>
		/// Removes PayerIdentification.
		/// </summary>
		internal void RemovePayerIdentification() 
		{
			// Removes the single allowed occurrence at index 0.
			RemovePayerIdentificationAt(0);
		}

		/// <summary>
		/// Appends PayerIdentification element.
		/// </summary>
		/// <param name="newValue">new PayerIdentification.</param>
		internal XmlNode AddPayerIdentification(PayerIDType newValue)
		{
			// Appends after any existing children and returns the node placed in the tree. Prefix
			// handling and import of newValue are done by the base class.
			return AppendDomElement("http://www.surescripts.com/messaging", "PayerIdentification", newValue);
		}

		/// <summary>
		/// Inserts PayerIdentification before indexth occurance of PayerIdentification, zero based.
		/// </summary>
		/// <param name="newValue">new PayerIdentification value.</param>
		/// <param name="index">index for new element.</param>
		internal void InsertPayerIdentificationAt(PayerIDType newValue, int index)
		{
			// Inserts before the existing PayerIdentification at this index. With 0..1
			// occurrences, index 0 is the only position that keeps within the schema.
			InsertDomElementAt("http://www.surescripts.com/messaging", "PayerIdentification", index, newValue);
		}
		
		/// <summary>
		/// Replaces indexth PayerIdentification element with new value.
		/// </summary>
		/// <param name="newValue">new PayerIdentification value.</param>
		/// <param name="index">index for new element.</param>
		internal void ReplacePayerIdentificationAt(PayerIDType newValue, int index)
		{
			// Swaps the element at this index for newValue, leaving the other children in place.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PayerIdentification", index, newValue);
		}
		// Element PayerName
		
		// Gets minimum number of PayerName elements.
		internal static int PayerNameMinCount
		{
			get
			{
				// PayerName is optional.
				return 0;
			}
		}
		
		// Gets maximum number of PayerName elements.
		internal static int PayerNameMaxCount
		{
			get
			{
				// At most one PayerName is allowed. It is not enforced on append in this class.
				return 1;
			}
		}
		
		/// <summary>
		/// Gets count of PayerName elements.
		/// </summary>
		/// <returns>PayerName element count integer.</returns>
		internal int PayerNameCount
		{
			get
			{
				// Counts PayerName elements in the messaging namespace only.
				return DomChildCount(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName");
			}
		}

		// Gets value of PayerName element.
		/// <summary>
		/// Gets value of PayerName.
		/// </summary>
		internal an__35 PayerName
		{
			get
			{
				// Shortcut for the single occurrence at index 0.
				return(GetPayerNameAt(0));
			}
		}
		// Gets minimum number of PayerName elements.
		internal static int GetPayerNameMinCount()
		{
			return(0);
		}
		
		// Gets maximum number of PayerName elements.
		internal static int GetPayerNameMaxCount()
		{
			return(1);
		}
		/// <summary>
		/// Gets count of PayerName elements.
		/// </summary>
		/// <returns>PayerName element count integer.</returns>
		internal int GetPayerNameCount()
		{
			return DomChildCount(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName");
		}
		/// <summary>
		/// Indicates whether element exists.
		/// </summary>
		/// <returns>Boolean, true indicates elements exist, false indicates no element is in place.</returns>
		internal bool HasPayerName()
		{
			return HasDomChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName");
		}

		/// <summary>
		/// Creates a new PayerName element to be passed to the AddPayerName method.
		/// </summary>
		/// <returns>an__35 object</returns>
		internal an__35 NewPayerName()
		{
			// Unlike the complex elements, no DOM node is created here. The value is only a string
			// holder until AddPayerName writes it as element text.
			return new an__35();
		}
		
		/// <summary>
		/// Gets value of specified PayerName element.
		/// </summary>
		/// <param name="index">element sequence, zero based.</param>
		internal an__35 GetPayerNameAt(int index)
		{
			// Reads the text of the indexed element into a detached an__35 value.
			return new an__35(GetDomNodeValue(GetDomChildAt(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", index)));
		}
		
		/// <summary>
		/// Gets exposed cursor to first instance of PayerName within XmlDocument.
		/// </summary>
		/// <returns>XmlNode of PayerNamemin occurances is less than 1.</returns>
		internal XmlNode GetStartingPayerNameCursor()
		{
			// Starting point for a cursor walk over PayerName.
			return GetDomFirstChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName");
		}
		
		/// <summary>
		/// Gets advanced exposed cursor to next instance of PayerName within XmlDocument.
		/// </summary>
		/// <param name="curNode">XmlNode pointer to current PayerName.</param>
		/// <returns>XmlNode pointer to next PayerName, null if none left.</returns>
		internal XmlNode GetAdvancedPayerNameCursor(XmlNode curNode)
		{
			// Continues after curNode. It returns null after the last PayerName.
			return GetDomNextChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", curNode);
		}

		/// <summary>
		/// Gets PayerName value pointed to by passed parameter.
		/// </summary>
		/// <param name="curNode">XmlNode pointer to current PayerName.</param>
		internal an__35 GetPayerNameValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk is past the end, so it throws instead of returning an
			// empty value.
			if(curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			
			// Takes InnerText, so the text of any nested nodes is joined into the value.
			return new an__35(curNode.InnerText);
			
		}

		/// <summary>
		/// Gets value of PayerName.
		/// </summary>
		internal an__35 GetPayerName()
		{
			return(GetPayerNameAt(0));
		}
		
		/// <summary>
		/// Removes indexth PayerName element, zero based.
		/// </summary>
		/// <param name="index">element to delete.</param>
		internal void RemovePayerNameAt(int index)
		{
			// Removes by position among PayerName children only.
			RemoveDomChildAt(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", index);
		}

		/// <summary>
		/// Removes PayerName.
		/// </summary>
		internal void RemovePayerName() 
		{
			RemovePayerNameAt(0);
		}

		/// <summary>
		/// Appends PayerName element.
		/// </summary>
		/// <param name="newValue">new PayerName.</param>
		internal XmlNode AddPayerName(an__35 newValue)
		{
			// A value for which IsNull() is true adds nothing, and the method returns null instead
			// of a node. Callers must handle the null return.
			if(!newValue.IsNull())
			{
				// Writes the string form of the value as the text of a new element appended at the
				// end.
				return AppendDomChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", newValue.ToString());
			}
			return null;
		}

		/// <summary>
		/// Inserts PayerName before indexth occurance of PayerName, zero based.
		/// </summary>
		/// <param name="newValue">new PayerName value.</param>
		/// <param name="index">index for new element.</param>
		internal void InsertPayerNameAt(an__35 newValue, int index)
		{
			// Nothing is inserted for a value for which IsNull() is true. The method returns
			// without any signal.
			if(!newValue.IsNull())
			{
				InsertDomChildAt(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", index, newValue.ToString());
			}
		}
		
		/// <summary>
		/// Replaces indexth PayerName element with new value.
		/// </summary>
		/// <param name="newValue">new PayerName value.</param>
		/// <param name="index">index for new element.</param>
		internal void ReplacePayerNameAt(an__35 newValue, int index)
		{
			// Replaces the text content at the given index, using the string form of newValue.
			ReplaceDomChildAt(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PayerName", index, newValue.ToString());
		}
		// Element CardholderID
		
		// Gets minimum number of CardholderID elements.
		internal static int CardholderIDMinCount
		{
			get
			{
				// CardholderID is optional.
				return 0;
			}
		}
		
		// Gets maximum number of CardholderID elements.
		internal static int CardholderIDMaxCount
		{
			get
			{
				// At most one CardholderID is allowed. It is not enforced on append in this class.
				return 1;
			}
		}
		
		/// <summary>
		/// Gets count of CardholderID elements.
		/// </summary>
		/// <returns>CardholderID element count integer.</returns>
		internal int CardholderIDCount
		{
			get
			{
				// Counts CardholderID elements in the messaging namespace only.
				return DomChildCount(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID");
			}
		}

		// Gets value of CardholderID element.
		/// <summary>
		/// Gets value of CardholderID.
		/// </summary>
		internal an__35 CardholderID
		{
			get
			{
				// Shortcut for the single occurrence at index 0.
				return(GetCardholderIDAt(0));
			}
		}
		// Gets minimum number of CardholderID elements.
		internal static int GetCardholderIDMinCount()
		{
			return(0);
		}
		
		// Gets maximum number of CardholderID elements.
		internal static int GetCardholderIDMaxCount()
		{
			return(1);
		}
		/// <summary>
		/// Gets count of CardholderID elements.
		/// </summary>
		/// <returns>CardholderID element count integer.</returns>
		internal int GetCardholderIDCount()
		{
			return DomChildCount(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID");
		}
		/// <summary>
		/// Indicates whether element exists.
		/// </summary>
		/// <returns>Boolean, true indicates elements exist, false indicates no element is in place.</returns>
		internal bool HasCardholderID()
		{
			return HasDomChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID");
		}

		/// <summary>
		/// Creates a new CardholderID element to be passed to the AddCardholderID method.
		/// </summary>
		/// <returns>an__35 object</returns>
		internal an__35 NewCardholderID()
		{
			// Creates only a string holder. AddCardholderID creates the element.
			return new an__35();
		}
		
		/// <summary>
		/// Gets value of specified CardholderID element.
		/// </summary>
		/// <param name="index">element sequence, zero based.</param>
		internal an__35 GetCardholderIDAt(int index)
		{
			// Reads the element text into a detached value.
			return new an__35(GetDomNodeValue(GetDomChildAt(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", index)));
		}
		
		/// <summary>
		/// Gets exposed cursor to first instance of CardholderID within XmlDocument.
		/// </summary>
		/// <returns>XmlNode of CardholderIDmin occurances is less than 1.</returns>
		internal XmlNode GetStartingCardholderIDCursor()
		{
			// Starting point for a cursor walk over CardholderID.
			return GetDomFirstChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID");
		}
		
		/// <summary>
		/// Gets advanced exposed cursor to next instance of CardholderID within XmlDocument.
		/// </summary>
		/// <param name="curNode">XmlNode pointer to current CardholderID.</param>
		/// <returns>XmlNode pointer to next CardholderID, null if none left.</returns>
		internal XmlNode GetAdvancedCardholderIDCursor(XmlNode curNode)
		{
			// Continues after curNode. It returns null after the last CardholderID.
			return GetDomNextChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", curNode);
		}

		/// <summary>
		/// Gets CardholderID value pointed to by passed parameter.
		/// </summary>
		/// <param name="curNode">XmlNode pointer to current CardholderID.</param>
		internal an__35 GetCardholderIDValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk is past the end.
			if(curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			
			// InnerText joins the text of any nested nodes.
			return new an__35(curNode.InnerText);
			
		}

		/// <summary>
		/// Gets value of CardholderID.
		/// </summary>
		internal an__35 GetCardholderID()
		{
			return(GetCardholderIDAt(0));
		}
		
		/// <summary>
		/// Removes indexth CardholderID element, zero based.
		/// </summary>
		/// <param name="index">element to delete.</param>
		internal void RemoveCardholderIDAt(int index)
		{
			// Removes by position among CardholderID children only.
			RemoveDomChildAt(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", index);
		}

		/// <summary>
		/// Removes CardholderID.
		/// </summary>
		internal void RemoveCardholderID() 
		{
			RemoveCardholderIDAt(0);
		}

		/// <summary>
		/// Appends CardholderID element.
		/// </summary>
		/// <param name="newValue">new CardholderID.</param>
		internal XmlNode AddCardholderID(an__35 newValue)
		{
			// A value for which IsNull() is true is skipped, and the method returns null.
			if(!newValue.IsNull())
			{
				return AppendDomChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", newValue.ToString());
			}
			return null;
		}

		/// <summary>
		/// Inserts CardholderID before indexth occurance of CardholderID, zero based.
		/// </summary>
		/// <param name="newValue">new CardholderID value.</param>
		/// <param name="index">index for new element.</param>
		internal void InsertCardholderIDAt(an__35 newValue, int index)
		{
			if(!newValue.IsNull())
			{
				// Skipped when IsNull() is true, with no signal to the caller.
				InsertDomChildAt(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", index, newValue.ToString());
			}
		}
		
		/// <summary>
		/// Replaces indexth CardholderID element with new value.
		/// </summary>
		/// <param name="newValue">new CardholderID value.</param>
		/// <param name="index">index for new element.</param>
		internal void ReplaceCardholderIDAt(an__35 newValue, int index)
		{
			// Writes newValue.ToString() as the new text at the given index.
			ReplaceDomChildAt(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardholderID", index, newValue.ToString());
		}
		// Element CardHolderName
		
		// Gets minimum number of CardHolderName elements.
		internal static int CardHolderNameMinCount
		{
			get
			{
				// CardHolderName is optional.
				return 0;
			}
		}
		
		// Gets maximum number of CardHolderName elements.
		internal static int CardHolderNameMaxCount
		{
			get
			{
				// At most one CardHolderName is allowed. It is not enforced on append in this
				// class.
				return 1;
			}
		}
		
		/// <summary>
		/// Gets count of CardHolderName elements.
		/// </summary>
		/// <returns>CardHolderName element count integer.</returns>
		internal int CardHolderNameCount
		{
			get
			{
				// Counts CardHolderName elements in the messaging namespace only.
				return DomChildCount(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardHolderName");
			}
		}

		// Gets value of CardHolderName element.
		/// <summary>
		/// Gets value of CardHolderName.
		/// </summary>
		internal OptionalNameType CardHolderName
		{
			get
			{
				// Shortcut for the single occurrence at index 0.
				return(GetCardHolderNameAt(0));
			}
		}
		// Gets minimum number of CardHolderName elements.
		internal static int GetCardHolderNameMinCount()
		{
			return(0);
		}
		
		// Gets maximum number of CardHolderName elements.
		internal static int GetCardHolderNameMaxCount()
		{
			return(1);
		}
		/// <summary>
		/// Gets count of CardHolderName elements.
		/// </summary>
		/// <returns>CardHolderName element count integer.</returns>
		internal int GetCardHolderNameCount()
		{
			return DomChildCount(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardHolderName");
		}
		/// <summary>
		/// Indicates whether element exists.
		/// </summary>
		/// <returns>Boolean, true indicates elements exist, false indicates no element is in place.</returns>
		internal bool HasCardHolderName()
		{
			return HasDomChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardHolderName");
		}

		/// <summary>
		/// Creates a new CardHolderName element to be passed to the AddCardHolderName method.
		/// </summary>
		/// <returns>OptionalNameType object</returns>
		internal OptionalNameType NewCardHolderName()
		{
			// Creates an unattached element in the owner document. It is only part of the tree
			// after Add, Insert or Replace.
			return new OptionalNameType((XmlNode) domNode.OwnerDocument.CreateElement("CardHolderName", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Gets value of specified CardHolderName element.
		/// </summary>
		/// <param name="index">element sequence, zero based.</param>
		internal OptionalNameType GetCardHolderNameAt(int index)
		{
			// Wraps the live node, so edits through the result change this document.
			return new OptionalNameType((GetDomChildAt(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardHolderName", index)));
		}
		
		/// <summary>
		/// Gets exposed cursor to first instance of CardHolderName within XmlDocument.
		/// </summary>
		/// <returns>XmlNode of CardHolderNamemin occurances is less than 1.</returns>
		internal XmlNode GetStartingCardHolderNameCursor()
		{
			// Starting point for a cursor walk over CardHolderName.
			return GetDomFirstChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardHolderName");
		}
		
		/// <summary>
		/// Gets advanced exposed cursor to next instance of CardHolderName within XmlDocument.
		/// </summary>
		/// <param name="curNode">XmlNode pointer to current CardHolderName.</param>
		/// <returns>XmlNode pointer to next CardHolderName, null if none left.</returns>
		internal XmlNode GetAdvancedCardHolderNameCursor(XmlNode curNode)
		{
			// Continues after curNode. It returns null after the last CardHolderName.
			return GetDomNextChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardHolderName", curNode);
		}

		/// <summary>
		/// Gets CardHolderName value pointed to by passed parameter.
		/// </summary>
		/// <param name="curNode">XmlNode pointer to current CardHolderName.</param>
		internal OptionalNameType GetCardHolderNameValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk is past the end.
			if(curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			
			// Wraps the node itself, with no copy.
			return new OptionalNameType(curNode);
			
		}

		/// <summary>
		/// Gets value of CardHolderName.
		/// </summary>
		internal OptionalNameType GetCardHolderName()
		{
			return(GetCardHolderNameAt(0));
		}
		
		/// <summary>
		/// Removes indexth CardHolderName element, zero based.
		/// </summary>
		/// <param name="index">element to delete.</param>
		internal void RemoveCardHolderNameAt(int index)
		{
			// Removes by position among CardHolderName children only.
			RemoveDomChildAt(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CardHolderName", index);
		}

		/// <summary>
		/// Removes CardHolderName.
		/// </summary>
		internal void RemoveCardHolderName() 
		{
			RemoveCardHolderNameAt(0);
		}

		/// <summary>
		/// Appends CardHolderName element.
		/// </summary>
		/// <param name="newValue">new CardHolderName.</param>
		internal XmlNode AddCardHolderName(OptionalNameType newValue)
		{
			// Appends at the end and returns the placed node. There is no IsNull check for this
			// complex type.
			return AppendDomElement("http://www.surescripts.com/messaging", "CardHolderName", newValue);
		}

		/// <summary>
		/// Inserts CardHolderName before indexth occurance of CardHolderName, zero based.
		/// </summary>
		/// <param name="newValue">new CardHolderName value.</param>
		/// <param name="index">index for new element.</param>
		internal void InsertCardHolderNameAt(OptionalNameType newValue, int index)
		{
			// Inserts before the CardHolderName currently at this index.
			InsertDomElementAt("http://www.surescripts.com/messaging", "CardHolderName", index, newValue);
		}
		
		/// <summary>
		/// Replaces indexth CardHolderName element with new value.
		/// </summary>
		/// <param name="newValue">new CardHolderName value.</param>
		/// <param name="index">index for new element.</param>
		internal void ReplaceCardHolderNameAt(OptionalNameType newValue, int index)
		{
			// Swaps the element at this index for newValue.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "CardHolderName", index, newValue);
		}
		// Element GroupID
		
		// Gets minimum number of GroupID elements.
		internal static int GroupIDMinCount
		{
			get
			{
				// GroupID is optional.
				return 0;
			}
		}
		
		// Gets maximum number of GroupID elements.
		internal static int GroupIDMaxCount
		{
			get
			{
				// At most one GroupID is allowed. It is not enforced on append in this class.
				return 1;
			}
		}
		
		/// <summary>
		/// Gets count of GroupID elements.
		/// </summary>
		/// <returns>GroupID element count integer.</returns>
		internal int GroupIDCount
		{
			get
			{
				// Counts GroupID elements in the messaging namespace only.
				return DomChildCount(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID");
			}
		}

		// Gets value of GroupID element.
		/// <summary>
		/// Gets value of GroupID.
		/// </summary>
		internal an__35 GroupID
		{
			get
			{
				// Shortcut for the single occurrence at index 0.
				return(GetGroupIDAt(0));
			}
		}
		// Gets minimum number of GroupID elements.
		internal static int GetGroupIDMinCount()
		{
			return(0);
		}
		
		// Gets maximum number of GroupID elements.
		internal static int GetGroupIDMaxCount()
		{
			return(1);
		}
		/// <summary>
		/// Gets count of GroupID elements.
		/// </summary>
		/// <returns>GroupID element count integer.</returns>
		internal int GetGroupIDCount()
		{
			return DomChildCount(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID");
		}
		/// <summary>
		/// Indicates whether element exists.
		/// </summary>
		/// <returns>Boolean, true indicates elements exist, false indicates no element is in place.</returns>
		internal bool HasGroupID()
		{
			return HasDomChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID");
		}

		/// <summary>
		/// Creates a new GroupID element to be passed to the AddGroupID method.
		/// </summary>
		/// <returns>an__35 object</returns>
		internal an__35 NewGroupID()
		{
			// Creates only a string holder. AddGroupID creates the element.
			return new an__35();
		}
		
		/// <summary>
		/// Gets value of specified GroupID element.
		/// </summary>
		/// <param name="index">element sequence, zero based.</param>
		internal an__35 GetGroupIDAt(int index)
		{
			// Reads the element text into a detached value.
			return new an__35(GetDomNodeValue(GetDomChildAt(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", index)));
		}
		
		/// <summary>
		/// Gets exposed cursor to first instance of GroupID within XmlDocument.
		/// </summary>
		/// <returns>XmlNode of GroupIDmin occurances is less than 1.</returns>
		internal XmlNode GetStartingGroupIDCursor()
		{
			// Starting point for a cursor walk over GroupID.
			return GetDomFirstChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID");
		}
		
		/// <summary>
		/// Gets advanced exposed cursor to next instance of GroupID within XmlDocument.
		/// </summary>
		/// <param name="curNode">XmlNode pointer to current GroupID.</param>
		/// <returns>XmlNode pointer to next GroupID, null if none left.</returns>
		internal XmlNode GetAdvancedGroupIDCursor(XmlNode curNode)
		{
			// Continues after curNode. It returns null after the last GroupID.
			return GetDomNextChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", curNode);
		}

		/// <summary>
		/// Gets GroupID value pointed to by passed parameter.
		/// </summary>
		/// <param name="curNode">XmlNode pointer to current GroupID.</param>
		internal an__35 GetGroupIDValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk is past the end.
			if(curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			
			// InnerText joins the text of any nested nodes.
			return new an__35(curNode.InnerText);
			
		}

		/// <summary>
		/// Gets value of GroupID.
		/// </summary>
		internal an__35 GetGroupID()
		{
			return(GetGroupIDAt(0));
		}
		
		/// <summary>
		/// Removes indexth GroupID element, zero based.
		/// </summary>
		/// <param name="index">element to delete.</param>
		internal void RemoveGroupIDAt(int index)
		{
			// Removes by position among GroupID children only.
			RemoveDomChildAt(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", index);
		}

		/// <summary>
		/// Removes GroupID.
		/// </summary>
		internal void RemoveGroupID() 
		{
			RemoveGroupIDAt(0);
		}

		/// <summary>
		/// Appends GroupID element.
		/// </summary>
		/// <param name="newValue">new GroupID.</param>
		internal XmlNode AddGroupID(an__35 newValue)
		{
			// A value for which IsNull() is true is skipped, and the method returns null.
			if(!newValue.IsNull())
			{
				return AppendDomChild(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", newValue.ToString());
			}
			return null;
		}

		/// <summary>
		/// Inserts GroupID before indexth occurance of GroupID, zero based.
		/// </summary>
		/// <param name="newValue">new GroupID value.</param>
		/// <param name="index">index for new element.</param>
		internal void InsertGroupIDAt(an__35 newValue, int index)
		{
			if(!newValue.IsNull())
			{
				// Skipped when IsNull() is true, with no signal to the caller.
				InsertDomChildAt(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", index, newValue.ToString());
			}
		}
		
		/// <summary>
		/// Replaces indexth GroupID element with new value.
		/// </summary>
		/// <param name="newValue">new GroupID value.</param>
		/// <param name="index">index for new element.</param>
		internal void ReplaceGroupIDAt(an__35 newValue, int index)
		{
			// Writes newValue.ToString() as the new text at the given index.
			ReplaceDomChildAt(Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "GroupID", index, newValue.ToString());
		}
	}
}

/*
 * Wraps a Surescripts messaging XML time-zone element in typed accessors over the DOM.
 * SureScriptsDoc declares the messaging namespace as the default one. The three SchemaString
 * subclasses hold text values and carry a stored pattern list. TimeZoneType reads, adds, inserts,
 * replaces and removes its TimeZoneIdentifier and TimeZoneDifferenceQuantity children by namespace
 * and local name. Counts and values are read from the live DOM on each call, and the nested
 * collections' enumerators call back into their owning TimeZoneType.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;

//SureScriptsDoc


namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
 /// <summary>
 /// Document subclass that overrides only DeclareNamespaces.
 /// </summary>
 internal class SureScriptsDoc : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document
 {

		
		/// <summary>
		/// Binds the empty prefix to the messaging namespace on the given node, making it the
		/// default namespace so unprefixed elements under that node fall in that URI.
		/// </summary>
		protected internal override void DeclareNamespaces(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
		{
			DeclareNamespace(node, @"", @"http://www.surescripts.com/messaging");
		}
	

 }




 internal class TerminologyType : GalraNo.Hie.Discrete.Parsing.Utils.SchemaString {

	/// <summary>
	/// Holds a single pattern, so GetPatternCount returns 1 and GetPatternValue accepts only index
	/// 0; any other index throws IndexOutOfRangeException from the array access.
	/// </summary>
	internal static string[] sPatternValues = new string[] { "1|2"};

	
		internal TerminologyType() : base() {}

		/// <summary>
		/// The string and SchemaString constructors call Validate after the base constructor, while
		/// the parameterless one does not call it.
		/// </summary>
		internal TerminologyType(string newValue) : base(newValue) { Validate();}

		internal TerminologyType(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue) : base(newValue) { Validate();}


		internal static int GetPatternCount() {
			return sPatternValues.Length;
		}

		internal static string GetPatternValue(int index) {
			return sPatternValues[index];
		}

		internal void Validate() { 
		}

 }




 internal class TimeZoneDifferenceQuantityType : GalraNo.Hie.Discrete.Parsing.Utils.SchemaString {

	/// <summary>
	/// The pattern's shape is an optional plus or minus sign followed by one to four digits, so
	/// "-0500" and "5" fit it while "+12345" does not.
	/// </summary>
	internal static string[] sPatternValues = new string[] { "[\\+\\-]?[0-9][0-9]?[0-9]?[0-9]?"};

	
		internal TimeZoneDifferenceQuantityType() : base() {}

		internal TimeZoneDifferenceQuantityType(string newValue) : base(newValue) { Validate();}

		internal TimeZoneDifferenceQuantityType(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue) : base(newValue) { Validate();}


		internal static int GetPatternCount() {
			return sPatternValues.Length;
		}

		internal static string GetPatternValue(int index) {
			return sPatternValues[index];
		}

		internal void Validate() { 
		}

 }




 internal class TimeZoneIdentifierType : GalraNo.Hie.Discrete.Parsing.Utils.SchemaString {

	/// <summary>
	/// Read only through GetPatternCount and GetPatternValue, which index this array directly.
	/// </summary>
	internal static string[] sPatternValues = new string[] { "UT"};

	
		internal TimeZoneIdentifierType() : base() {}

		internal TimeZoneIdentifierType(string newValue) : base(newValue) { Validate();}

		internal TimeZoneIdentifierType(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue) : base(newValue) { Validate();}


		internal static int GetPatternCount() {
			return sPatternValues.Length;
		}

		internal static string GetPatternValue(int index) {
			return sPatternValues[index];
		}

		internal void Validate() { 
		}

 }




 /// <summary>
 /// Typed view over one time-zone element, where the identifier child is declared as exactly one
 /// and the difference quantity as at most one.
 /// </summary>
 internal class TimeZoneType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node {

	//===========================================================
	// Collection Initializers
	//===========================================================

	internal TimeZoneIdentifierCollection MyTimeZoneIdentifiers = new TimeZoneIdentifierCollection();
	/// <summary>
	/// Both collections are created by field initializers, so they exist before any constructor
	/// body runs; they store no items and only need a parent to enumerate.
	/// </summary>
	internal TimeZoneDifferenceQuantityCollection MyTimeZoneDifferenceQuantitys = new TimeZoneDifferenceQuantityCollection();

	//===========================================================
	// Constructors
	//===========================================================

		internal TimeZoneType(XmlDocument doc) : base(doc) { SetCollectionParents(); }
		/// <summary>
		/// Every constructor ends with SetCollectionParents; without it a collection's parent would
		/// stay null, and MoveNext would throw NullReferenceException when it reads the parent's
		/// count.
		/// </summary>
		internal TimeZoneType(XmlNode node) : base(node) { SetCollectionParents(); }
		internal TimeZoneType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node) { SetCollectionParents(); }
		internal TimeZoneType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents(); }

	//===========================================================
	// Private/Internal Utility Member Methods
	//===========================================================

		internal override void AdjustPrefix() 
		{
			// Visits each TimeZoneIdentifier child, then each TimeZoneDifferenceQuantity child,
			// passing true to InternalAdjustPrefix for each; children with other names or
			// namespaces are skipped.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneIdentifier"); curNode != null; curNode = GetDomNextChild(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneIdentifier", curNode))
				InternalAdjustPrefix(curNode, true);
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneDifferenceQuantity"); curNode != null; curNode = GetDomNextChild(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneDifferenceQuantity", curNode))
				InternalAdjustPrefix(curNode, true);
		}

		internal void SetXsiType() {
					// The cast throws InvalidCastException if the wrapped node is not an
					// XmlElement.
					XmlElement domElement = (XmlElement)domNode;
			// Writes an xsi:type attribute with value TimeZone in the XML Schema instance
			// namespace; a second call replaces the same attribute rather than adding another.
			domElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "TimeZone");
		}

		private void SetCollectionParents() {
			MyTimeZoneIdentifiers.Parent = this;
			MyTimeZoneDifferenceQuantitys.Parent = this;
		}



	//===========================================================
	// Element TimeZoneIdentifier
	//===========================================================

		internal static int TimeZoneIdentifierMinCount { get { return 1; } }
		/// <summary>
		/// These are static bounds declaring exactly one identifier child, and the method forms
		/// below return the same numbers.
		/// </summary>
		internal static int TimeZoneIdentifierMaxCount { get { return 1; } }

		/// <summary>
		/// Counted from the DOM on every access, so it changes as soon as an Add, Insert or Remove
		/// call edits the children.
		/// </summary>
		internal int TimeZoneIdentifierCount {get { return DomChildCount(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneIdentifier"); } }

		/// <summary>
		/// Shortcut for index 0; each read builds a fresh TimeZoneIdentifierType from the node's
		/// value.
		/// </summary>
		internal TimeZoneIdentifierType TimeZoneIdentifier { get { return GetTimeZoneIdentifierAt(0); } }


		internal static int GetTimeZoneIdentifierMinCount() { return 1; }
		internal static int GetTimeZoneIdentifierMaxCount() { return 1; }

		internal int GetTimeZoneIdentifierCount() { return DomChildCount(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneIdentifier"); }
		internal bool HasTimeZoneIdentifier() { return HasDomChild(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneIdentifier"); }

		internal TimeZoneIdentifierType NewTimeZoneIdentifier() { return new TimeZoneIdentifierType(); }


		/// <summary>
		/// Finds the index-th matching child, takes its value through GetDomNodeValue and wraps it
		/// in a new TimeZoneIdentifierType, whose constructor runs Validate.
		/// </summary>
		internal TimeZoneIdentifierType GetTimeZoneIdentifierAt(int index) {
			return new TimeZoneIdentifierType(GetDomNodeValue(GetDomChildAt(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneIdentifier", index)));
		}


		/// <summary>
		/// Cursor walk: start here, loop while the node is not null, read with
		/// GetTimeZoneIdentifierValueAtCursor, then advance; a null start means there is no
		/// identifier child.
		/// </summary>
		internal XmlNode GetStartingTimeZoneIdentifierCursor() { return GetDomFirstChild(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneIdentifier"); }

		internal XmlNode GetAdvancedTimeZoneIdentifierCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneIdentifier", curNode); }

		internal TimeZoneIdentifierType GetTimeZoneIdentifierValueAtCursor(XmlNode curNode) 
		{
			// Reading after the walk has passed the last child throws XmlException here, before
			// curNode.InnerText is touched.
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			// InnerText concatenates the text of all descendants of the cursor node.
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.TimeZoneIdentifierType(curNode.InnerText);
		}


		internal TimeZoneIdentifierType GetTimeZoneIdentifier() { return GetTimeZoneIdentifierAt(0); }

		internal void RemoveTimeZoneIdentifierAt(int index) { RemoveDomChildAt(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneIdentifier", index); }

		internal void RemoveTimeZoneIdentifier() { RemoveTimeZoneIdentifierAt(0); }

		internal XmlNode AddTimeZoneIdentifier(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.TimeZoneIdentifierType newValue) 
		{
			// When the value is null nothing is appended and null is returned, so callers must
			// check the result before using the node.
			if (!newValue.IsNull()) {
				return AppendDomChild(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneIdentifier", newValue.ToString());
			}
			return null;
		}

		internal void InsertTimeZoneIdentifierAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.TimeZoneIdentifierType newValue, int index) 
		{
			// Same null rule as Add, but nothing is returned, so a null value leaves the children
			// unchanged with no signal.
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneIdentifier", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Writes newValue.ToString() at the index, and unlike Add and Insert it has no IsNull
		/// branch.
		/// </summary>
		internal void ReplaceTimeZoneIdentifierAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.TimeZoneIdentifierType newValue, int index) { 
			ReplaceDomChildAt(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneIdentifier", index, newValue.ToString()); 
		}


	//===========================================================
	// Element TimeZoneDifferenceQuantity
	//===========================================================

		internal static int TimeZoneDifferenceQuantityMinCount { get { return 0; } }
		/// <summary>
		/// The minimum is zero, so this child may be absent, and HasTimeZoneDifferenceQuantity
		/// reports whether one is present.
		/// </summary>
		internal static int TimeZoneDifferenceQuantityMaxCount { get { return 1; } }

		internal int TimeZoneDifferenceQuantityCount {get { return DomChildCount(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneDifferenceQuantity"); } }

		/// <summary>
		/// Reads index 0 like the identifier shortcut, which only has a node to read when
		/// HasTimeZoneDifferenceQuantity is true.
		/// </summary>
		internal TimeZoneDifferenceQuantityType TimeZoneDifferenceQuantity { get { return GetTimeZoneDifferenceQuantityAt(0); } }


		internal static int GetTimeZoneDifferenceQuantityMinCount() { return 0; }
		internal static int GetTimeZoneDifferenceQuantityMaxCount() { return 1; }

		internal int GetTimeZoneDifferenceQuantityCount() { return DomChildCount(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneDifferenceQuantity"); }
		internal bool HasTimeZoneDifferenceQuantity() { return HasDomChild(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneDifferenceQuantity"); }

		internal TimeZoneDifferenceQuantityType NewTimeZoneDifferenceQuantity() { return new TimeZoneDifferenceQuantityType(); }


		internal TimeZoneDifferenceQuantityType GetTimeZoneDifferenceQuantityAt(int index) {
			return new TimeZoneDifferenceQuantityType(GetDomNodeValue(GetDomChildAt(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneDifferenceQuantity", index)));
		}


		internal XmlNode GetStartingTimeZoneDifferenceQuantityCursor() { return GetDomFirstChild(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneDifferenceQuantity"); }

		internal XmlNode GetAdvancedTimeZoneDifferenceQuantityCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneDifferenceQuantity", curNode); }

		internal TimeZoneDifferenceQuantityType GetTimeZoneDifferenceQuantityValueAtCursor(XmlNode curNode) 
		{
			// Same cursor guard as the identifier: a null cursor after the last child throws
			// XmlException.
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.TimeZoneDifferenceQuantityType(curNode.InnerText);
		}


		internal TimeZoneDifferenceQuantityType GetTimeZoneDifferenceQuantity() { return GetTimeZoneDifferenceQuantityAt(0); }

		internal void RemoveTimeZoneDifferenceQuantityAt(int index) { RemoveDomChildAt(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneDifferenceQuantity", index); }

		/// <summary>
		/// Removes index 0, the only index the maximum count of one allows.
		/// </summary>
		internal void RemoveTimeZoneDifferenceQuantity() { RemoveTimeZoneDifferenceQuantityAt(0); }

		internal XmlNode AddTimeZoneDifferenceQuantity(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.TimeZoneDifferenceQuantityType newValue) 
		{
			if (!newValue.IsNull()) {
				// Returns the appended node, or null below when the value is null.
				return AppendDomChild(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneDifferenceQuantity", newValue.ToString());
			}
			return null;
		}

		internal void InsertTimeZoneDifferenceQuantityAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.TimeZoneDifferenceQuantityType newValue, int index) 
		{
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneDifferenceQuantity", index, newValue.ToString());
			}
		}

		internal void ReplaceTimeZoneDifferenceQuantityAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.TimeZoneDifferenceQuantityType newValue, int index) { 
			ReplaceDomChildAt(NodeType.Element, @"http://www.surescripts.com/messaging", @"TimeZoneDifferenceQuantity", index, newValue.ToString()); 
		}

	//===========================================================
	// Collection Classes
	//===========================================================

	internal class TimeZoneIdentifierCollection : IEnumerable {
		private TimeZoneType parent;
		internal TimeZoneType Parent { set { parent = value; } }

		// *** Disabling compiler warnings.  Methods purposefully hide inherited members. ***
		#pragma warning disable 108, 114
		IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
		/// <summary>
		/// Each call returns a new enumerator positioned before the first item, so separate foreach
		/// loops over this collection do not share a position.
		/// </summary>
		internal TimeZoneIdentifierEnumerator GetEnumerator() { return new TimeZoneIdentifierEnumerator(parent); }
		#pragma warning restore 108, 114
		// *** Restoring compiler warnings.  ***
	}

	internal class TimeZoneIdentifierEnumerator : IEnumerator {
		private readonly TimeZoneType parent;
		/// <summary>
		/// Starts at -1 so the first MoveNext moves to index 0; Reset puts it back there.
		/// </summary>
		private int nIndex;

		internal TimeZoneIdentifierEnumerator(TimeZoneType par) { 
			parent = par; 
			nIndex = -1; 
		}
		// *** Disabling compiler warnings.  Methods purposefully hide inherited members. ***
		#pragma warning disable 108, 114
		internal TimeZoneIdentifierType Current {
			// Each read fetches from the parent's DOM at the current index, so it reflects edits
			// made to that child after MoveNext.
			get { return parent.GetTimeZoneIdentifierAt(nIndex); }
		}
		#pragma warning restore 108, 114
		// *** Restoring compiler warnings.  ***

		public void Reset() { 
			nIndex = -1; 
		}

		public bool MoveNext() {
			nIndex++;
			// Compares with the live count each step; with one identifier the first call returns
			// true (0 < 1) and the second false (1 < 1), and removing children mid-loop shortens
			// the walk.
			return(nIndex < parent.TimeZoneIdentifierCount);
		}

		/// <summary>
		/// This is the non-generic access used when enumerating through IEnumerable, and it returns
		/// the typed Current as object.
		/// </summary>
		object IEnumerator.Current { get { return(Current); } }
	}

	internal class TimeZoneDifferenceQuantityCollection : IEnumerable {
		private TimeZoneType parent;
		internal TimeZoneType Parent { set { parent = value; } }

		// *** Disabling compiler warnings.  Methods purposefully hide inherited members. ***
		#pragma warning disable 108, 114
		IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
		/// <summary>
		/// Works like the identifier collection, and relies on SetCollectionParents having set the
		/// parent first.
		/// </summary>
		internal TimeZoneDifferenceQuantityEnumerator GetEnumerator() { return new TimeZoneDifferenceQuantityEnumerator(parent); }
		#pragma warning restore 108, 114
		// *** Restoring compiler warnings.  ***
	}

	internal class TimeZoneDifferenceQuantityEnumerator : IEnumerator {
		private readonly TimeZoneType parent;
		private int nIndex;

		internal TimeZoneDifferenceQuantityEnumerator(TimeZoneType par) { 
			parent = par; 
			nIndex = -1; 
		}
		// *** Disabling compiler warnings.  Methods purposefully hide inherited members. ***
		#pragma warning disable 108, 114
		internal TimeZoneDifferenceQuantityType Current {
			// Fetches from the parent at the current index on every read, like the identifier
			// enumerator.
			get { return parent.GetTimeZoneDifferenceQuantityAt(nIndex); }
		}
		#pragma warning restore 108, 114
		// *** Restoring compiler warnings.  ***

		public void Reset() { 
			// Back to -1, so the next MoveNext starts again at index 0.
			nIndex = -1; 
		}

		public bool MoveNext() {
			nIndex++;
			// With no difference child the count is 0, so the first MoveNext returns false (0 < 0)
			// and a foreach body never runs.
			return(nIndex < parent.TimeZoneDifferenceQuantityCount);
		}

		object IEnumerator.Current { get { return(Current); } }
	}

 }


} // namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106

/*
 * Wraps one XML element in the "urn:astm-org:CCR" namespace and exposes six repeatable child
 * elements: Given, Middle, Family, Suffix, Title and NickName. Each can be counted, read by index,
 * walked with a cursor, added, inserted, replaced and removed. Every operation goes straight to
 * the live DOM through the Node base helpers, so nothing is cached and indices shift as siblings
 * are added or removed. Each constructor points the six nested collection objects back at this
 * instance, and their enumerators then call the matching Count property and GetXAt method position
 * by position. The five text fields travel as SchemaString values, while NickName travels as an
 * AnyTypeNode built from the child element itself.
 */
using System;
using System.Runtime.InteropServices;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Conv;
using GalraNo.Hie.Discrete.Parsing.Utils.Auxilliary;
using GalraNo.Hie.Discrete.Parsing.Exceptions;
using GalraNo.Hie.Discrete.Parsing.CCR20051109;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	/// <summary>
	/// Indices used by the GetXAt, RemoveXAt, InsertXAt and ReplaceXAt methods count only children
	/// with that element name in the CCR namespace. Other children are skipped, so GetTitleAt(0) is
	/// the first Title even if Given elements come before it.
	/// </summary>
	internal class PersonNameType : Node
	{
		/// <summary>
		/// Enumerable view over the Given children that foreach can consume. It holds no items of
		/// its own and only remembers the owning PersonNameType, so every enumeration reads the
		/// current DOM.
		/// </summary>
		internal class GivenCollection : System.Collections.IEnumerable
		{
			private PersonNameType parent;
			/// <summary>
			/// Write-only and set once by SetCollectionParents. Until then parent is null, and an
			/// enumerator created from it would throw NullReferenceException on its first MoveNext.
			/// </summary>
			internal PersonNameType Parent { set { parent = value; } }
			
			#region IEnumerable Members

			/// <summary>
			/// The explicit non-generic implementation forwards to the typed GetEnumerator below,
			/// so foreach over the concrete type binds to GivenEnumerator and gets SchemaString
			/// items directly.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			#endregion

			/// <summary>
			/// Each call creates a fresh enumerator positioned before the first element, so two
			/// loops over the same collection do not disturb each other.
			/// </summary>
			internal GivenEnumerator GetEnumerator()
			{
				return new GivenEnumerator(parent);
			}
			
		}

		/// <summary>
		/// The field initializer runs before any constructor body, which is why the constructors
		/// can safely call SetCollectionParents on it.
		/// </summary>
		internal GivenCollection MyGivens = new GivenCollection();
		
		/// <summary>
		/// Index-based cursor over Given children. It keeps only a position and asks the parent for
		/// the count and the value on every step.
		/// </summary>
		internal class GivenEnumerator : System.Collections.IEnumerator
		{
			private readonly PersonNameType parent;
			/// <summary>
			/// Starts at -1, meaning before the first element. MoveNext must be called before
			/// Current is read.
			/// </summary>
			private int nIndex;

			internal GivenEnumerator(PersonNameType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Re-reads the DOM on every access, so the value reflects any change made to the Given
			/// child at this position since MoveNext returned.
			/// </summary>
			internal SchemaString Current { get { return parent.GetGivenAt(nIndex); } }

			#region IEnumerator Members

			public void Reset()
			{
				nIndex = -1;
			}
			
			/// <summary>
			/// Increments first, then compares against the live GivenCount. With two Given
			/// children, successive calls return true (index 0), true (index 1), then false (index
			/// 2). Because the count is re-evaluated each time, removing children mid-loop ends the
			/// loop early, and each extra call after false keeps moving the index further past the
			/// end.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.GivenCount);
			}
            /// <summary>
            /// Satisfies IEnumerator by forwarding to the typed Current above.
            /// </summary>
            object System.Collections.IEnumerator.Current { get { return this.Current; } }
			#endregion
		}

		/// <summary>
		/// Same shape as GivenCollection, but it hands out MiddleEnumerator over the Middle
		/// children.
		/// </summary>
		internal class MiddleCollection : System.Collections.IEnumerable
		{
			private PersonNameType parent;
			internal PersonNameType Parent { set { parent = value; } }
			
			#region IEnumerable Members

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			#endregion

			internal MiddleEnumerator GetEnumerator()
			{
				return new MiddleEnumerator(parent);
			}
			
		}

		internal MiddleCollection MyMiddles = new MiddleCollection();
		
		/// <summary>
		/// Works exactly like GivenEnumerator, with MiddleCount as the bound and GetMiddleAt
		/// supplying each value.
		/// </summary>
		internal class MiddleEnumerator : System.Collections.IEnumerator
		{
			private readonly PersonNameType parent;
			private int nIndex;

			internal MiddleEnumerator(PersonNameType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal SchemaString Current { get { return parent.GetMiddleAt(nIndex); } }

			#region IEnumerator Members

			public void Reset()
			{
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				nIndex++;
				// The bound is read again on every step, as in GivenEnumerator.MoveNext.
				return (nIndex < parent.MiddleCount);
			}
            object System.Collections.IEnumerator.Current { get { return this.Current; } }
			#endregion
		}

		/// <summary>
		/// Same shape as GivenCollection, for the Family children.
		/// </summary>
		internal class FamilyCollection : System.Collections.IEnumerable
		{
			private PersonNameType parent;
			internal PersonNameType Parent { set { parent = value; } }
			
			#region IEnumerable Members

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			#endregion

			internal FamilyEnumerator GetEnumerator()
			{
				return new FamilyEnumerator(parent);
			}
			
		}

		internal FamilyCollection MyFamilys = new FamilyCollection();
		
		/// <summary>
		/// Works exactly like GivenEnumerator, bounded by FamilyCount and reading through
		/// GetFamilyAt.
		/// </summary>
		internal class FamilyEnumerator : System.Collections.IEnumerator
		{
			private readonly PersonNameType parent;
			private int nIndex;

			internal FamilyEnumerator(PersonNameType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal SchemaString Current { get { return parent.GetFamilyAt(nIndex); } }

			#region IEnumerator Members

			public void Reset()
			{
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.FamilyCount);
			}
            object System.Collections.IEnumerator.Current { get { return this.Current; } }
			#endregion
		}

		/// <summary>
		/// Same shape as GivenCollection, for the Suffix children.
		/// </summary>
		internal class SuffixCollection : System.Collections.IEnumerable
		{
			private PersonNameType parent;
			internal PersonNameType Parent { set { parent = value; } }
			
			#region IEnumerable Members

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			#endregion

			internal SuffixEnumerator GetEnumerator()
			{
				return new SuffixEnumerator(parent);
			}
			
		}

		internal SuffixCollection MySuffixs = new SuffixCollection();
		
		/// <summary>
		/// Works exactly like GivenEnumerator, bounded by SuffixCount and reading through
		/// GetSuffixAt.
		/// </summary>
		internal class SuffixEnumerator : System.Collections.IEnumerator
		{
			private readonly PersonNameType parent;
			private int nIndex;

			internal SuffixEnumerator(PersonNameType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal SchemaString Current { get { return parent.GetSuffixAt(nIndex); } }

			#region IEnumerator Members

			public void Reset()
			{
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.SuffixCount);
			}
            object System.Collections.IEnumerator.Current { get { return this.Current; } }
			#endregion
		}

		/// <summary>
		/// Same shape as GivenCollection, for the Title children.
		/// </summary>
		internal class TitleCollection : System.Collections.IEnumerable
		{
			private PersonNameType parent;
			internal PersonNameType Parent { set { parent = value; } }
			
			#region IEnumerable Members

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			#endregion

			internal TitleEnumerator GetEnumerator()
			{
				return new TitleEnumerator(parent);
			}
			
		}

		internal TitleCollection MyTitles = new TitleCollection();
		
		/// <summary>
		/// Works exactly like GivenEnumerator, bounded by TitleCount and reading through
		/// GetTitleAt.
		/// </summary>
		internal class TitleEnumerator : System.Collections.IEnumerator
		{
			private readonly PersonNameType parent;
			private int nIndex;

			internal TitleEnumerator(PersonNameType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal SchemaString Current { get { return parent.GetTitleAt(nIndex); } }

			#region IEnumerator Members

			public void Reset()
			{
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.TitleCount);
			}
            object System.Collections.IEnumerator.Current { get { return this.Current; } }
			#endregion
		}

		/// <summary>
		/// Same shape as GivenCollection, but items are AnyTypeNode rather than SchemaString.
		/// </summary>
		internal class NickNameCollection : System.Collections.IEnumerable
		{
			private PersonNameType parent;
			internal PersonNameType Parent { set { parent = value; } }
			
			#region IEnumerable Members

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			#endregion

			internal NickNameEnumerator GetEnumerator()
			{
				return new NickNameEnumerator(parent);
			}
			
		}

		internal NickNameCollection MyNickNames = new NickNameCollection();
		
		/// <summary>
		/// Iterates NickName children by position, bounded by NickNameCount.
		/// </summary>
		internal class NickNameEnumerator : System.Collections.IEnumerator
		{
			private readonly PersonNameType parent;
			private int nIndex;

			internal NickNameEnumerator(PersonNameType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Yields an AnyTypeNode built from the NickName element itself rather than from its
			/// text, unlike the five text enumerators.
			/// </summary>
			internal AnyTypeNode Current { get { return parent.GetNickNameAt(nIndex); } }

			#region IEnumerator Members

			public void Reset()
			{
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.NickNameCount);
			}
            object System.Collections.IEnumerator.Current { get { return this.Current; } }
			#endregion
		}

		/// <summary>
		/// All four constructors defer to the matching Node base constructor and then call
		/// SetCollectionParents. A new constructor must do the same, or enumerating the My*
		/// collections would dereference a null parent.
		/// </summary>
		internal PersonNameType(System.Xml.XmlDocument doc) : base(doc)
		{
            this.SetCollectionParents();
		}
		internal PersonNameType(System.Xml.XmlNode node) : base(node)
		{
            this.SetCollectionParents();
		}
		internal PersonNameType(Node node) : base(node)
		{
            this.SetCollectionParents();
		}
		internal PersonNameType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
            this.SetCollectionParents();
		}
		
		/// <summary>
		/// Visits every child with each of the six names in the CCR namespace, in the order Given,
		/// Middle, Family, Suffix, Title, NickName, and calls InternalAdjustPrefix on it with true.
		/// Each loop starts at GetDomFirstChild and advances with GetDomNextChild from the current
		/// node until it returns null, so each walk covers only siblings with that name.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Given"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Given", curNode))
				InternalAdjustPrefix(curNode, true);
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Middle"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Middle", curNode))
				InternalAdjustPrefix(curNode, true);
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Family"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Family", curNode))
				InternalAdjustPrefix(curNode, true);
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Suffix"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Suffix", curNode))
				InternalAdjustPrefix(curNode, true);
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Title"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Title", curNode))
				InternalAdjustPrefix(curNode, true);
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "NickName"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "NickName", curNode))
				InternalAdjustPrefix(curNode, true);
		}

		/// <summary>
		/// Links all six collection objects to this instance. It must run in every constructor
		/// before any My* collection is enumerated.
		/// </summary>
		private void SetCollectionParents()
		{
            MyGivens.Parent = this;
            MyMiddles.Parent = this;
            MyFamilys.Parent = this;
            MySuffixs.Parent = this;
            MyTitles.Parent = this;
            MyNickNames.Parent = this;
		}

		/// <summary>
		/// Schema bounds for Given: zero or more occurrences with no practical upper limit. The
		/// static properties and the GetGivenMinCount and GetGivenMaxCount methods return the same
		/// values.
		/// </summary>
		internal static int GivenMinCount { get { return 0; } }
		internal static int GivenMaxCount { get { return System.Int32.MaxValue; } }
		/// <summary>
		/// Counts the matching children in the DOM on each access. It is the bound GivenEnumerator
		/// checks on every step and equals GetGivenCount.
		/// </summary>
		internal int GivenCount { get { return this.DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Given"); } }
		/// <summary>
		/// Shorthand for GetGivenAt(0), the same as GetGiven.
		/// </summary>
		internal SchemaString Given { get { return GetGivenAt(0); } }
		internal static int GetGivenMinCount()
		{
			return 0;
		}

		internal static int GetGivenMaxCount()
		{
			return System.Int32.MaxValue;
		}

		internal int GetGivenCount()
		{
			return this.DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Given");
		}

		/// <summary>
		/// True when at least one Given child exists. RemoveGiven uses it as its loop test.
		/// </summary>
		internal Boolean HasGiven()
		{
			return this.HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Given");
		}

		/// <summary>
		/// Returns a new SchemaString that is not attached to the document. It only appears in the
		/// XML once passed to AddGiven, InsertGivenAt or ReplaceGivenAt.
		/// </summary>
		internal SchemaString NewGiven()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Locates the index-th Given child, takes its value through GetDomNodeValue and wraps it
		/// in a new SchemaString. Editing the returned value does not change the document.
		/// </summary>
		internal SchemaString GetGivenAt(int index)
		{
			return new SchemaString(GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Given", index)));
		}

		/// <summary>
		/// Begins a manual walk. Pair it with GetAdvancedGivenCursor and read each node with
		/// GetGivenValueAtCursor.
		/// </summary>
		internal System.Xml.XmlNode GetStartingGivenCursor()
		{
			return this.GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Given");
		}

		/// <summary>
		/// Returns the next Given sibling after curNode, or null past the last one, the same end
		/// marker the AdjustPrefix loops stop on.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedGivenCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Given", curNode);
		}

		/// <summary>
		/// A null cursor, which is what the advance call yields after the last element, raises
		/// XmlException "Out of range". Unlike GetGivenAt, this reads curNode.InnerText directly.
		/// </summary>
		internal SchemaString GetGivenValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new SchemaString(curNode.InnerText);
		}

		internal SchemaString GetGiven()
		{
			return this.GetGivenAt(0);
		}

		/// <summary>
		/// Later Given children shift down one position. An index captured before the call then
		/// points one element further along.
		/// </summary>
		internal void RemoveGivenAt(int index)
		{
			this.RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Given", index);
		}

		/// <summary>
		/// Repeatedly removes index 0 while any Given remains. With three Given children, this
		/// makes three removals and then stops.
		/// </summary>
		internal void RemoveGiven()
		{
			while (HasGiven())
				RemoveGivenAt(0);
		}

		/// <summary>
		/// Values for which IsNull is true are dropped silently, so no element is appended and
		/// GivenCount stays the same. Otherwise the text from newValue.ToString() becomes the
		/// content of a new last Given child.
		/// </summary>
		internal void AddGiven(SchemaString newValue)
		{
			if (!newValue.IsNull())
				this.AppendDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Given", newValue.ToString());
		}

		/// <summary>
		/// Applies the same IsNull skip as AddGiven. A non-null value lands at index and pushes the
		/// existing child there, and those after it, back by one.
		/// </summary>
		internal void InsertGivenAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				this.InsertDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Given", index, newValue.ToString());
		}

		/// <summary>
		/// Writes newValue.ToString() without the IsNull test that AddGiven and InsertGivenAt
		/// apply.
		/// </summary>
		internal void ReplaceGivenAt(SchemaString newValue, int index)
		{
			this.ReplaceDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Given", index, newValue.ToString());
		}
		/// <summary>
		/// The Middle accessors below mirror the Given ones one for one, targeting the element name
		/// Middle.
		/// </summary>
		internal static int MiddleMinCount { get { return 0; } }
		internal static int MiddleMaxCount { get { return System.Int32.MaxValue; } }
		internal int MiddleCount { get { return this.DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Middle"); } }
		internal SchemaString Middle { get { return GetMiddleAt(0); } }
		internal static int GetMiddleMinCount()
		{
			return 0;
		}

		internal static int GetMiddleMaxCount()
		{
			return System.Int32.MaxValue;
		}

		internal int GetMiddleCount()
		{
			return this.DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Middle");
		}

		internal Boolean HasMiddle()
		{
			return this.HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Middle");
		}

		internal SchemaString NewMiddle()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Reads the index-th Middle child's value and wraps it in a new SchemaString, the same way
		/// GetGivenAt does.
		/// </summary>
		internal SchemaString GetMiddleAt(int index)
		{
			return new SchemaString(GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Middle", index)));
		}

		internal System.Xml.XmlNode GetStartingMiddleCursor()
		{
			return this.GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Middle");
		}

		internal System.Xml.XmlNode GetAdvancedMiddleCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Middle", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" when the cursor is null, meaning the walk has passed
		/// the last Middle.
		/// </summary>
		internal SchemaString GetMiddleValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new SchemaString(curNode.InnerText);
		}

		internal SchemaString GetMiddle()
		{
			return this.GetMiddleAt(0);
		}

		internal void RemoveMiddleAt(int index)
		{
			this.RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Middle", index);
		}

		/// <summary>
		/// Removes position 0 until HasMiddle reports none left.
		/// </summary>
		internal void RemoveMiddle()
		{
			while (HasMiddle())
				RemoveMiddleAt(0);
		}

		/// <summary>
		/// Skips values for which IsNull is true, as AddGiven does.
		/// </summary>
		internal void AddMiddle(SchemaString newValue)
		{
			if (!newValue.IsNull())
				this.AppendDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Middle", newValue.ToString());
		}

		internal void InsertMiddleAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				this.InsertDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Middle", index, newValue.ToString());
		}

		internal void ReplaceMiddleAt(SchemaString newValue, int index)
		{
			this.ReplaceDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Middle", index, newValue.ToString());
		}
		/// <summary>
		/// The Family accessors below mirror the Given ones one for one, targeting the element name
		/// Family.
		/// </summary>
		internal static int FamilyMinCount { get { return 0; } }
		internal static int FamilyMaxCount { get { return System.Int32.MaxValue; } }
		internal int FamilyCount { get { return this.DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Family"); } }
		internal SchemaString Family { get { return GetFamilyAt(0); } }
		internal static int GetFamilyMinCount()
		{
			return 0;
		}

		internal static int GetFamilyMaxCount()
		{
			return System.Int32.MaxValue;
		}

		internal int GetFamilyCount()
		{
			return this.DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Family");
		}

		internal Boolean HasFamily()
		{
			return this.HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Family");
		}

		internal SchemaString NewFamily()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Same lookup as GetGivenAt, restricted to Family children.
		/// </summary>
		internal SchemaString GetFamilyAt(int index)
		{
			return new SchemaString(GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Family", index)));
		}

		internal System.Xml.XmlNode GetStartingFamilyCursor()
		{
			return this.GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Family");
		}

		internal System.Xml.XmlNode GetAdvancedFamilyCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Family", curNode);
		}

		internal SchemaString GetFamilyValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new SchemaString(curNode.InnerText);
		}

		internal SchemaString GetFamily()
		{
			return this.GetFamilyAt(0);
		}

		internal void RemoveFamilyAt(int index)
		{
			this.RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Family", index);
		}

		/// <summary>
		/// Clears every Family child by removing index 0 while any remain.
		/// </summary>
		internal void RemoveFamily()
		{
			while (HasFamily())
				RemoveFamilyAt(0);
		}

		/// <summary>
		/// Appends only when newValue is not null by IsNull.
		/// </summary>
		internal void AddFamily(SchemaString newValue)
		{
			if (!newValue.IsNull())
				this.AppendDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Family", newValue.ToString());
		}

		internal void InsertFamilyAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				this.InsertDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Family", index, newValue.ToString());
		}

		/// <summary>
		/// Has no IsNull test, unlike AddFamily and InsertFamilyAt.
		/// </summary>
		internal void ReplaceFamilyAt(SchemaString newValue, int index)
		{
			this.ReplaceDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Family", index, newValue.ToString());
		}
		/// <summary>
		/// The Suffix accessors below mirror the Given ones one for one, targeting the element name
		/// Suffix.
		/// </summary>
		internal static int SuffixMinCount { get { return 0; } }
		internal static int SuffixMaxCount { get { return System.Int32.MaxValue; } }
		internal int SuffixCount { get { return this.DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Suffix"); } }
		internal SchemaString Suffix { get { return GetSuffixAt(0); } }
		internal static int GetSuffixMinCount()
		{
			return 0;
		}

		internal static int GetSuffixMaxCount()
		{
			return System.Int32.MaxValue;
		}

		internal int GetSuffixCount()
		{
			return this.DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Suffix");
		}

		internal Boolean HasSuffix()
		{
			return this.HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Suffix");
		}

		internal SchemaString NewSuffix()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Same lookup as GetGivenAt, restricted to Suffix children.
		/// </summary>
		internal SchemaString GetSuffixAt(int index)
		{
			return new SchemaString(GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Suffix", index)));
		}

		internal System.Xml.XmlNode GetStartingSuffixCursor()
		{
			return this.GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Suffix");
		}

		internal System.Xml.XmlNode GetAdvancedSuffixCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Suffix", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException "Out of range".
		/// </summary>
		internal SchemaString GetSuffixValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new SchemaString(curNode.InnerText);
		}

		internal SchemaString GetSuffix()
		{
			return this.GetSuffixAt(0);
		}

		internal void RemoveSuffixAt(int index)
		{
			this.RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Suffix", index);
		}

		/// <summary>
		/// Removes index 0 repeatedly until no Suffix child is left.
		/// </summary>
		internal void RemoveSuffix()
		{
			while (HasSuffix())
				RemoveSuffixAt(0);
		}

		internal void AddSuffix(SchemaString newValue)
		{
			if (!newValue.IsNull())
				this.AppendDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Suffix", newValue.ToString());
		}

		internal void InsertSuffixAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				this.InsertDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Suffix", index, newValue.ToString());
		}

		internal void ReplaceSuffixAt(SchemaString newValue, int index)
		{
			this.ReplaceDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Suffix", index, newValue.ToString());
		}
		/// <summary>
		/// The Title accessors below mirror the Given ones one for one, targeting the element name
		/// Title.
		/// </summary>
		internal static int TitleMinCount { get { return 0; } }
		internal static int TitleMaxCount { get { return System.Int32.MaxValue; } }
		internal int TitleCount { get { return this.DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Title"); } }
		internal SchemaString Title { get { return GetTitleAt(0); } }
		internal static int GetTitleMinCount()
		{
			return 0;
		}

		internal static int GetTitleMaxCount()
		{
			return System.Int32.MaxValue;
		}

		internal int GetTitleCount()
		{
			return this.DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Title");
		}

		internal Boolean HasTitle()
		{
			return this.HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Title");
		}

		internal SchemaString NewTitle()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Same lookup as GetGivenAt, restricted to Title children.
		/// </summary>
		internal SchemaString GetTitleAt(int index)
		{
			return new SchemaString(GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Title", index)));
		}

		internal System.Xml.XmlNode GetStartingTitleCursor()
		{
			return this.GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Title");
		}

		internal System.Xml.XmlNode GetAdvancedTitleCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Title", curNode);
		}

		internal SchemaString GetTitleValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new SchemaString(curNode.InnerText);
		}

		internal SchemaString GetTitle()
		{
			return this.GetTitleAt(0);
		}

		internal void RemoveTitleAt(int index)
		{
			this.RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Title", index);
		}

		/// <summary>
		/// Removes index 0 repeatedly until HasTitle is false.
		/// </summary>
		internal void RemoveTitle()
		{
			while (HasTitle())
				RemoveTitleAt(0);
		}

		internal void AddTitle(SchemaString newValue)
		{
			if (!newValue.IsNull())
				this.AppendDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Title", newValue.ToString());
		}

		/// <summary>
		/// Values for which IsNull is true are skipped, and nothing is inserted.
		/// </summary>
		internal void InsertTitleAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				this.InsertDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Title", index, newValue.ToString());
		}

		internal void ReplaceTitleAt(SchemaString newValue, int index)
		{
			this.ReplaceDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Title", index, newValue.ToString());
		}
		/// <summary>
		/// NickName has the same bounds as the text fields, but its accessors deal in AnyTypeNode
		/// and the element-level helpers instead of string values.
		/// </summary>
		internal static int NickNameMinCount { get { return 0; } }
		internal static int NickNameMaxCount { get { return System.Int32.MaxValue; } }
		internal int NickNameCount { get { return this.DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "NickName"); } }
		/// <summary>
		/// Shorthand for GetNickNameAt(0), the same as GetNickName.
		/// </summary>
		internal AnyTypeNode NickName { get { return GetNickNameAt(0); } }
		internal static int GetNickNameMinCount()
		{
			return 0;
		}

		internal static int GetNickNameMaxCount()
		{
			return System.Int32.MaxValue;
		}

		internal int GetNickNameCount()
		{
			return this.DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "NickName");
		}

		internal Boolean HasNickName()
		{
			return this.HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "NickName");
		}

		/// <summary>
		/// Creates a NickName element in the CCR namespace through this node's owner document and
		/// wraps it. It is not yet a child of anything until passed to AddNickName,
		/// InsertNickNameAt or ReplaceNickNameAt.
		/// </summary>
		internal AnyTypeNode NewNickName()
		{
			return new AnyTypeNode(this.domNode.OwnerDocument.CreateElement("NickName", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Wraps the index-th NickName element itself rather than its text value.
		/// </summary>
		internal AnyTypeNode GetNickNameAt(int index)
		{
			return new AnyTypeNode(this.GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "NickName", index));
		}

		internal System.Xml.XmlNode GetStartingNickNameCursor()
		{
			return this.GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "NickName");
		}

		internal System.Xml.XmlNode GetAdvancedNickNameCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "NickName", curNode);
		}

		/// <summary>
		/// Uses the same null-cursor rule as the text fields, but wraps the node instead of reading
		/// InnerText.
		/// </summary>
		internal AnyTypeNode GetNickNameValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new AnyTypeNode(curNode);
		}

		internal AnyTypeNode GetNickName()
		{
			return this.GetNickNameAt(0);
		}

		internal void RemoveNickNameAt(int index)
		{
			this.RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "NickName", index);
		}

		/// <summary>
		/// Removes index 0 while any NickName child remains.
		/// </summary>
		internal void RemoveNickName()
		{
			while (HasNickName())
				RemoveNickNameAt(0);
		}

		/// <summary>
		/// Unlike the text adders, there is no IsNull filter here. newValue is handed as a node to
		/// AppendDomElement together with the CCR namespace and the element name.
		/// </summary>
		internal void AddNickName(AnyTypeNode newValue)
		{
			this.AppendDomElement("urn:astm-org:CCR", "NickName", newValue);
		}

		/// <summary>
		/// Passes the node to InsertDomElementAt, so the existing NickName at index and those after
		/// it move back one position.
		/// </summary>
		internal void InsertNickNameAt(AnyTypeNode newValue, int index)
		{
			this.InsertDomElementAt("urn:astm-org:CCR", "NickName", index, newValue);
		}

		/// <summary>
		/// Delegates to ReplaceDomElementAt with the same namespace and name that the other
		/// NickName methods use.
		/// </summary>
		internal void ReplaceNickNameAt(AnyTypeNode newValue, int index)
		{
			this.ReplaceDomElementAt("urn:astm-org:CCR", "NickName", index, newValue);
		}
	}
}

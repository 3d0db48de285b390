/*
 * Wraps one element of the Surescripts messaging namespace as a typed view over five child kinds:
 * SourceOfInformation, EffectiveDate, ExpirationDate, ProblemType and ProblemNameCoded. Each kind
 * gets the same set of accessors: live counts, indexed get, first and next cursors, and add,
 * insert, replace and remove. All of them pass the namespace and local name to the Node base
 * helpers, so no child data is cached in this object. SourceOfInformation is handled as a text
 * value, while the other four are wrapped as node types around the child element. Nested
 * collection and enumerator classes let callers enumerate each kind, and every constructor links
 * them back to this instance before use.
 */
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Holds no child state of its own beyond the five collection objects; every query and edit
	/// goes through the wrapped node, which the base class keeps as domNode.
	/// </summary>
	class DiagnosisTypeGeneral : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// Each constructor only forwards to the matching base constructor and then links the five
		/// collections. The overloads differ in what the base receives: an XmlDocument, an XmlNode,
		/// another Node wrapper, or a Document with a namespace URI, prefix and name.
		/// </summary>
		internal DiagnosisTypeGeneral(XmlDocument doc) : base(doc)
		{
			// The collection field initializers have already run before this body, so the
			// collections exist here. Without this call their parent stays null, and the first
			// MoveNext on any enumerator would throw NullReferenceException when it reads the
			// count.
			SetCollectionParents();
		}
		internal DiagnosisTypeGeneral(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		internal DiagnosisTypeGeneral(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
		{
			SetCollectionParents();
		}
		internal DiagnosisTypeGeneral(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc,string namespaceURI,string prefix,string name) : base(doc,namespaceURI,prefix,name)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Walks the five child kinds in a fixed order and applies InternalAdjustPrefix to each
		/// matching child element. For node-typed children it then wraps the child and calls that
		/// type's own AdjustPrefix, so the adjustment continues into the child's content as that
		/// type defines.
		/// </summary>
		internal override void AdjustPrefix()
		{
			{
				// SourceOfInformation children get only the prefix pass on the element itself; no
				// wrapper recursion follows, since this class treats that kind as a plain text
				// value.
				XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging","SourceOfInformation");
				// The loop relies on the cursor helpers yielding null to stop; when no matching
				// child exists, the body never runs.
				while (curNode != null)
				{
					InternalAdjustPrefix(curNode,true);
					curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging","SourceOfInformation",curNode);
				}
			}
			{
				XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging","EffectiveDate");
				while (curNode != null)
				{
					InternalAdjustPrefix(curNode,true);
					// A fresh DateType wrapper is built around the same child node only to reach
					// its AdjustPrefix, and it is dropped after the call.
					new DateType(curNode).AdjustPrefix();
					curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging","EffectiveDate",curNode);
				}
			}
			{
				XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging","ExpirationDate");
				while (curNode != null)
				{
					InternalAdjustPrefix(curNode,true);
					new DateType(curNode).AdjustPrefix();
					curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging","ExpirationDate",curNode);
				}
			}
			{
				XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging","ProblemType");
				while (curNode != null)
				{
					InternalAdjustPrefix(curNode,true);
					// Same pattern as the dates: each ProblemType child is recursed through a
					// ProblemTypeType wrapper, and ProblemNameCoded below uses
					// ProblemNameCodedType the same way.
					new ProblemTypeType(curNode).AdjustPrefix();
					curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging","ProblemType",curNode);
				}
			}
			{
				XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging","ProblemNameCoded");
				while (curNode != null)
				{
					InternalAdjustPrefix(curNode,true);
					new ProblemNameCodedType(curNode).AdjustPrefix();
					curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging","ProblemNameCoded",curNode);
				}
			}
		}
		/// <summary>
		/// Adds an xsi:type attribute in the XML Schema instance namespace with the value
		/// DiagnosisTypeGeneral, so the concrete type is named on the element itself.
		/// </summary>
		internal void SetXsiType()
		{
			// The cast throws InvalidCastException if the wrapped node is not an XmlElement.
			XmlElement el = (XmlElement)domNode;
			el.SetAttribute("type","http://www.w3.org/2001/XMLSchema-instance","DiagnosisTypeGeneral");
			return;
		}
		/// <summary>
		/// Points each collection at this instance. The collections hold only this reference and
		/// read everything through it, so they must be linked before any enumeration.
		/// </summary>
		private void SetCollectionParents() {
			MySourceOfInformations.Parent = this;
			MyEffectiveDates.Parent = this;
			MyExpirationDates.Parent = this;
			MyProblemTypes.Parent = this;
			MyProblemNameCodeds.Parent = this;
		}
		/// <summary>
		/// Enumerable view over the SourceOfInformation children; each GetEnumerator call returns a
		/// new, independent enumerator positioned before the first element. The four collection
		/// classes below follow the same shape for their own child kind.
		/// </summary>
		internal class SourceOfInformationCollection : System.Collections.IEnumerable
		{
			private DiagnosisTypeGeneral parent;
			/// <summary>
			/// Write-only link, set by SetCollectionParents; there is no getter.
			/// </summary>
			internal DiagnosisTypeGeneral Parent { set { parent = value; } }

			#region IEnumerable Members

			/// <summary>
			/// Explicit interface member, so code that enumerates through the non-generic interface
			/// still gets the typed enumerator from the internal method.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			#endregion

			/// <summary>
			/// This typed overload is the one foreach binds to when the collection is used through
			/// its own type; it does not touch the DOM until MoveNext.
			/// </summary>
			internal SourceOfInformationEnumerator GetEnumerator()
			{
				return new SourceOfInformationEnumerator(parent);
			}
		}
		/// <summary>
		/// Index-based enumerator: it stores only a position and asks the parent for the count and
		/// the element on each step, so nothing is snapshotted.
		/// </summary>
		internal class SourceOfInformationEnumerator : System.Collections.IEnumerator
		{
			#region IEnumerator Members

			private DiagnosisTypeGeneral parent;
			private int nIndex;
			internal SourceOfInformationEnumerator(DiagnosisTypeGeneral par)
			{
				parent = par;
				// Starts at -1 so that the first MoveNext moves to index 0; Reset restores this
				// same state.
				nIndex = -1;
			}
			internal SourceOfInformationType2 Current
			{
				get
				{
					// Builds a new wrapper on every read. It is only meaningful after MoveNext has
					// returned true, since before that the index is -1, and after the end the
					// index equals the count.
					return parent.GetSourceOfInformationAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				// The count is read live on each call, so children added or removed
				// mid-enumeration change which positions remain. Example: with one child, the
				// first call gives 0 < 1, which is true; the second gives 1 < 1, which is false.
				nIndex++;
				return(nIndex < parent.SourceOfInformationCount);
			}

			/// <summary>
			/// The non-generic Current returns the same typed wrapper, typed as object.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}

			#endregion
		}
		/// <summary>
		/// Same pattern as SourceOfInformationCollection, over EffectiveDate children wrapped as
		/// DateType.
		/// </summary>
		internal class EffectiveDateCollection : System.Collections.IEnumerable
		{
			private DiagnosisTypeGeneral parent;
			internal DiagnosisTypeGeneral Parent { set { parent = value; } }

			#region IEnumerable Members

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			#endregion

			internal EffectiveDateEnumerator GetEnumerator()
			{
				return new EffectiveDateEnumerator(parent);
			}
		}
		/// <summary>
		/// Same index-based scheme as above; Current wraps the child at nIndex as a DateType
		/// through GetEffectiveDateAt.
		/// </summary>
		internal class EffectiveDateEnumerator : System.Collections.IEnumerator
		{
			#region IEnumerator Members

			private DiagnosisTypeGeneral parent;
			private int nIndex;
			internal EffectiveDateEnumerator(DiagnosisTypeGeneral par)
			{
				parent = par;
				nIndex = -1;
			}
			internal DateType Current
			{
				get
				{
					return parent.GetEffectiveDateAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.EffectiveDateCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}

			#endregion
		}
		/// <summary>
		/// Mirror of the EffectiveDate pair, reading ExpirationDate children instead.
		/// </summary>
		internal class ExpirationDateCollection : System.Collections.IEnumerable
		{
			private DiagnosisTypeGeneral parent;
			internal DiagnosisTypeGeneral Parent { set { parent = value; } }

			#region IEnumerable Members

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			#endregion

			internal ExpirationDateEnumerator GetEnumerator()
			{
				return new ExpirationDateEnumerator(parent);
			}
		}
		internal class ExpirationDateEnumerator : System.Collections.IEnumerator
		{
			#region IEnumerator Members

			private DiagnosisTypeGeneral parent;
			private int nIndex;
			internal ExpirationDateEnumerator(DiagnosisTypeGeneral par)
			{
				parent = par;
				nIndex = -1;
			}
			internal DateType Current
			{
				get
				{
					return parent.GetExpirationDateAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.ExpirationDateCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}

			#endregion
		}
		/// <summary>
		/// Enumerates ProblemType children as ProblemTypeType wrappers, with the same live-count
		/// behaviour.
		/// </summary>
		internal class ProblemTypeCollection : System.Collections.IEnumerable
		{
			private DiagnosisTypeGeneral parent;
			internal DiagnosisTypeGeneral Parent { set { parent = value; } }

			#region IEnumerable Members

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			#endregion

			internal ProblemTypeEnumerator GetEnumerator()
			{
				return new ProblemTypeEnumerator(parent);
			}
		}
		internal class ProblemTypeEnumerator : System.Collections.IEnumerator
		{
			#region IEnumerator Members

			private DiagnosisTypeGeneral parent;
			private int nIndex;
			internal ProblemTypeEnumerator(DiagnosisTypeGeneral par)
			{
				parent = par;
				nIndex = -1;
			}
			internal ProblemTypeType Current
			{
				get
				{
					return parent.GetProblemTypeAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.ProblemTypeCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}

			#endregion
		}
		/// <summary>
		/// Enumerates ProblemNameCoded children. Because the bounds for this kind are 1 and 1, an
		/// element that meets them yields exactly one item, but the count is still taken from the
		/// DOM.
		/// </summary>
		internal class ProblemNameCodedCollection : System.Collections.IEnumerable
		{
			private DiagnosisTypeGeneral parent;
			internal DiagnosisTypeGeneral Parent { set { parent = value; } }

			#region IEnumerable Members

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			#endregion

			internal ProblemNameCodedEnumerator GetEnumerator()
			{
				return new ProblemNameCodedEnumerator(parent);
			}
		}
		internal class ProblemNameCodedEnumerator : System.Collections.IEnumerator
		{
			#region IEnumerator Members

			private DiagnosisTypeGeneral parent;
			private int nIndex;
			internal ProblemNameCodedEnumerator(DiagnosisTypeGeneral par)
			{
				parent = par;
				nIndex = -1;
			}
			internal ProblemNameCodedType Current
			{
				get
				{
					return parent.GetProblemNameCodedAt(nIndex);
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.ProblemNameCodedCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}

			#endregion
		}
		/// <summary>
		/// Enumerable for iterating SourceOfInformation children; it is created with the object and
		/// linked in every constructor.
		/// </summary>
		internal SourceOfInformationCollection MySourceOfInformations = new SourceOfInformationCollection();
		/// <summary>
		/// Schema bounds for this child kind: optional, at most one. Nothing in this class compares
		/// them against the live count; they are only reported to callers.
		/// </summary>
		internal static int SourceOfInformationMinCount { get { return(0); } }
		internal static int SourceOfInformationMaxCount { get { return(1); } }
		/// <summary>
		/// Counted from the DOM on every read via DomChildCount with this namespace and local name;
		/// the method form below does the same.
		/// </summary>
		internal int SourceOfInformationCount { get { return(this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceOfInformation")); } }
		/// <summary>
		/// Singular accessor for index 0, matching the at-most-one bound; it goes through
		/// GetSourceOfInformationAt, just as GetSourceOfInformation does.
		/// </summary>
		internal SourceOfInformationType2 SourceOfInformation{ get { return(GetSourceOfInformationAt(0)); } }
		internal static int GetSourceOfInformationMinCount() { return(0); }
		internal static int GetSourceOfInformationMaxCount() { return(1); }
		internal int GetSourceOfInformationCount() { return(this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceOfInformation")); }
		internal bool HasSourceOfInformation() { return(this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceOfInformation")); }
		/// <summary>
		/// Returns a value object built with no argument and not tied to any DOM node; it becomes
		/// XML only when passed to Add, Insert or Replace.
		/// </summary>
		internal SourceOfInformationType2 NewSourceOfInformation() { return(new SourceOfInformationType2()); }
		/// <summary>
		/// Builds a SourceOfInformationType2 from what GetDomNodeValue returns for the indexed
		/// child, unlike the other kinds, which wrap the child node itself.
		/// </summary>
		internal SourceOfInformationType2 GetSourceOfInformationAt(int index) { return(new SourceOfInformationType2(GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceOfInformation", index)))); }
		/// <summary>
		/// Cursor pair: start with this, pass each node to the advance method, and stop when it
		/// returns null, as AdjustPrefix does.
		/// </summary>
		internal XmlNode GetStartingSourceOfInformationCursor() { return(GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceOfInformation")); }
		internal XmlNode GetAdvancedSourceOfInformationCursor(XmlNode curNode) { return(GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceOfInformation",curNode)); }
		/// <summary>
		/// Throws XmlException for a null cursor, so reading after the cursor has run past the last
		/// child fails rather than returning a value. Otherwise it builds the value from the node's
		/// InnerText, read directly rather than through GetDomNodeValue.
		/// </summary>
		internal SourceOfInformationType2 GetSourceOfInformationValueAtCursor(XmlNode curNode) { if (curNode == null) {throw(new XmlException("Out of range"));} return(new SourceOfInformationType2(curNode.InnerText)); }
		internal SourceOfInformationType2 GetSourceOfInformation() { return(GetSourceOfInformationAt(0)); }
		/// <summary>
		/// The index counts only SourceOfInformation children from 0, not all children of this
		/// element.
		/// </summary>
		internal void RemoveSourceOfInformationAt(int index) { this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceOfInformation",index); }
		internal void RemoveSourceOfInformation() { RemoveSourceOfInformationAt(0); }
		/// <summary>
		/// A value whose IsNull is true adds nothing and returns null. Otherwise its ToString text
		/// becomes the content of a new SourceOfInformation child, and that node is returned.
		/// </summary>
		internal XmlNode AddSourceOfInformation(SourceOfInformationType2 newValue) { if (!newValue.IsNull()) { return(this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceOfInformation",newValue.ToString())); } else { return(null); } }
		/// <summary>
		/// Same IsNull guard as Add, but nothing is returned, so the caller gets no signal when the
		/// insert is skipped.
		/// </summary>
		internal void InsertSourceOfInformationAt(SourceOfInformationType2 newValue,int index) { if (!newValue.IsNull()) { this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceOfInformation", index, newValue.ToString()); } }
		/// <summary>
		/// Writes newValue.ToString() into the child at index; unlike Add and Insert, it applies no
		/// IsNull check first.
		/// </summary>
		internal void ReplaceSourceOfInformationAt(SourceOfInformationType2 newValue,int index) { this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceOfInformation",index,newValue.ToString()); }
		/// <summary>
		/// The EffectiveDate members follow the same layout, but values are DateType wrappers
		/// around child elements rather than text.
		/// </summary>
		internal EffectiveDateCollection MyEffectiveDates = new EffectiveDateCollection();
		internal static int EffectiveDateMinCount { get { return(0); } }
		internal static int EffectiveDateMaxCount { get { return(1); } }
		internal int EffectiveDateCount { get { return(this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate")); } }
		internal DateType EffectiveDate{ get { return(GetEffectiveDateAt(0)); } }
		internal static int GetEffectiveDateMinCount() { return(0); }
		internal static int GetEffectiveDateMaxCount() { return(1); }
		internal int GetEffectiveDateCount() { return(this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate")); }
		internal bool HasEffectiveDate() { return(this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate")); }
		/// <summary>
		/// Creates an EffectiveDate element in this node's owner document and namespace without
		/// attaching it. Fill the returned DateType, then pass it to Add, Insert or Replace.
		/// </summary>
		internal DateType NewEffectiveDate() { return(new DateType((XmlNode)(domNode.OwnerDocument.CreateElement("EffectiveDate","http://www.surescripts.com/messaging")))); }
		/// <summary>
		/// Passes the node that GetDomChildAt returns for that index straight to DateType, rather
		/// than its text.
		/// </summary>
		internal DateType GetEffectiveDateAt(int index) { return(new DateType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index))); }
		internal XmlNode GetStartingEffectiveDateCursor() { return(GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate")); }
		internal XmlNode GetAdvancedEffectiveDateCursor(XmlNode curNode) { return(GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate",curNode)); }
		/// <summary>
		/// A null cursor throws XmlException, as with the other cursor readers; a non-null node is
		/// wrapped as it is.
		/// </summary>
		internal DateType GetEffectiveDateValueAtCursor(XmlNode curNode) { if (curNode == null) {throw(new XmlException("Out of range"));} return(new DateType(curNode)); }
		internal DateType GetEffectiveDate() { return(GetEffectiveDateAt(0)); }
		internal void RemoveEffectiveDateAt(int index) { this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate",index); }
		internal void RemoveEffectiveDate() { RemoveEffectiveDateAt(0); }
		/// <summary>
		/// Passes the wrapper itself to AppendDomElement; unlike the text-valued
		/// SourceOfInformation, there is no IsNull guard here.
		/// </summary>
		internal XmlNode AddEffectiveDate(DateType newValue) { return(this.AppendDomElement("http://www.surescripts.com/messaging", "EffectiveDate",newValue)); }
		internal void InsertEffectiveDateAt(DateType newValue,int index) { this.InsertDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue); }
		internal void ReplaceEffectiveDateAt(DateType newValue,int index) { this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate",index,newValue); }
		/// <summary>
		/// ExpirationDate repeats the EffectiveDate members, with only the local name changed.
		/// </summary>
		internal ExpirationDateCollection MyExpirationDates = new ExpirationDateCollection();
		internal static int ExpirationDateMinCount { get { return(0); } }
		internal static int ExpirationDateMaxCount { get { return(1); } }
		internal int ExpirationDateCount { get { return(this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate")); } }
		internal DateType ExpirationDate{ get { return(GetExpirationDateAt(0)); } }
		internal static int GetExpirationDateMinCount() { return(0); }
		internal static int GetExpirationDateMaxCount() { return(1); }
		internal int GetExpirationDateCount() { return(this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate")); }
		internal bool HasExpirationDate() { return(this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate")); }
		/// <summary>
		/// Creates a detached element as NewEffectiveDate does, but named ExpirationDate.
		/// </summary>
		internal DateType NewExpirationDate() { return(new DateType((XmlNode)(domNode.OwnerDocument.CreateElement("ExpirationDate","http://www.surescripts.com/messaging")))); }
		internal DateType GetExpirationDateAt(int index) { return(new DateType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index))); }
		internal XmlNode GetStartingExpirationDateCursor() { return(GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate")); }
		internal XmlNode GetAdvancedExpirationDateCursor(XmlNode curNode) { return(GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate",curNode)); }
		internal DateType GetExpirationDateValueAtCursor(XmlNode curNode) { if (curNode == null) {throw(new XmlException("Out of range"));} return(new DateType(curNode)); }
		internal DateType GetExpirationDate() { return(GetExpirationDateAt(0)); }
		internal void RemoveExpirationDateAt(int index) { this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate",index); }
		internal void RemoveExpirationDate() { RemoveExpirationDateAt(0); }
		internal XmlNode AddExpirationDate(DateType newValue) { return(this.AppendDomElement("http://www.surescripts.com/messaging", "ExpirationDate",newValue)); }
		internal void InsertExpirationDateAt(DateType newValue,int index) { this.InsertDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue); }
		internal void ReplaceExpirationDateAt(DateType newValue,int index) { this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate",index,newValue); }
		/// <summary>
		/// ProblemType members wrap children as ProblemTypeType, with the same 0 to 1 bounds as the
		/// dates.
		/// </summary>
		internal ProblemTypeCollection MyProblemTypes = new ProblemTypeCollection();
		internal static int ProblemTypeMinCount { get { return(0); } }
		internal static int ProblemTypeMaxCount { get { return(1); } }
		internal int ProblemTypeCount { get { return(this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProblemType")); } }
		internal ProblemTypeType ProblemType{ get { return(GetProblemTypeAt(0)); } }
		internal static int GetProblemTypeMinCount() { return(0); }
		internal static int GetProblemTypeMaxCount() { return(1); }
		internal int GetProblemTypeCount() { return(this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProblemType")); }
		internal bool HasProblemType() { return(this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProblemType")); }
		/// <summary>
		/// Creates a detached ProblemType element for the caller to fill and then add.
		/// </summary>
		internal ProblemTypeType NewProblemType() { return(new ProblemTypeType((XmlNode)(domNode.OwnerDocument.CreateElement("ProblemType","http://www.surescripts.com/messaging")))); }
		internal ProblemTypeType GetProblemTypeAt(int index) { return(new ProblemTypeType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProblemType", index))); }
		internal XmlNode GetStartingProblemTypeCursor() { return(GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProblemType")); }
		internal XmlNode GetAdvancedProblemTypeCursor(XmlNode curNode) { return(GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProblemType",curNode)); }
		internal ProblemTypeType GetProblemTypeValueAtCursor(XmlNode curNode) { if (curNode == null) {throw(new XmlException("Out of range"));} return(new ProblemTypeType(curNode)); }
		internal ProblemTypeType GetProblemType() { return(GetProblemTypeAt(0)); }
		internal void RemoveProblemTypeAt(int index) { this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProblemType",index); }
		internal void RemoveProblemType() { RemoveProblemTypeAt(0); }
		internal XmlNode AddProblemType(ProblemTypeType newValue) { return(this.AppendDomElement("http://www.surescripts.com/messaging", "ProblemType",newValue)); }
		internal void InsertProblemTypeAt(ProblemTypeType newValue,int index) { this.InsertDomElementAt("http://www.surescripts.com/messaging", "ProblemType", index, newValue); }
		internal void ReplaceProblemTypeAt(ProblemTypeType newValue,int index) { this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "ProblemType",index,newValue); }
		/// <summary>
		/// ProblemNameCoded is the only required kind in this class: both its minimum and its
		/// maximum are 1.
		/// </summary>
		internal ProblemNameCodedCollection MyProblemNameCodeds = new ProblemNameCodedCollection();
		/// <summary>
		/// A conforming element therefore has exactly one ProblemNameCoded; a count of 0 or 2 falls
		/// outside these bounds, which callers detect only by comparing ProblemNameCodedCount with
		/// these values.
		/// </summary>
		internal static int ProblemNameCodedMinCount { get { return(1); } }
		internal static int ProblemNameCodedMaxCount { get { return(1); } }
		internal int ProblemNameCodedCount { get { return(this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProblemNameCoded")); } }
		internal ProblemNameCodedType ProblemNameCoded{ get { return(GetProblemNameCodedAt(0)); } }
		internal static int GetProblemNameCodedMinCount() { return(1); }
		internal static int GetProblemNameCodedMaxCount() { return(1); }
		internal int GetProblemNameCodedCount() { return(this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProblemNameCoded")); }
		internal bool HasProblemNameCoded() { return(this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProblemNameCoded")); }
		/// <summary>
		/// Creates a detached ProblemNameCoded element in the owner document; it counts toward the
		/// bound only after it is added.
		/// </summary>
		internal ProblemNameCodedType NewProblemNameCoded() { return(new ProblemNameCodedType((XmlNode)(domNode.OwnerDocument.CreateElement("ProblemNameCoded","http://www.surescripts.com/messaging")))); }
		internal ProblemNameCodedType GetProblemNameCodedAt(int index) { return(new ProblemNameCodedType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProblemNameCoded", index))); }
		internal XmlNode GetStartingProblemNameCodedCursor() { return(GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProblemNameCoded")); }
		internal XmlNode GetAdvancedProblemNameCodedCursor(XmlNode curNode) { return(GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProblemNameCoded",curNode)); }
		/// <summary>
		/// Same null-cursor guard as the other kinds; a non-null node is wrapped as
		/// ProblemNameCodedType.
		/// </summary>
		internal ProblemNameCodedType GetProblemNameCodedValueAtCursor(XmlNode curNode) { if (curNode == null) {throw(new XmlException("Out of range"));} return(new ProblemNameCodedType(curNode)); }
		internal ProblemNameCodedType GetProblemNameCoded() { return(GetProblemNameCodedAt(0)); }
		internal void RemoveProblemNameCodedAt(int index) { this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProblemNameCoded",index); }
		/// <summary>
		/// Removing the single required child leaves the element below the minimum of 1 until a new
		/// one is added.
		/// </summary>
		internal void RemoveProblemNameCoded() { RemoveProblemNameCodedAt(0); }
		internal XmlNode AddProblemNameCoded(ProblemNameCodedType newValue) { return(this.AppendDomElement("http://www.surescripts.com/messaging", "ProblemNameCoded",newValue)); }
		/// <summary>
		/// Insert and Replace address positions among ProblemNameCoded children only; under the 1
		/// to 1 bound, index 0 is the only position a conforming element has.
		/// </summary>
		internal void InsertProblemNameCodedAt(ProblemNameCodedType newValue,int index) { this.InsertDomElementAt("http://www.surescripts.com/messaging", "ProblemNameCoded", index, newValue); }
		internal void ReplaceProblemNameCodedAt(ProblemNameCodedType newValue,int index) { this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "ProblemNameCoded",index,newValue); }
	}
}

/*
 * Presents one header element of a messaging document as a typed view over its DOM node. It gives
 * indexed, cursor and enumerator access to thirteen kinds of child element, each matched by local
 * name within one fixed namespace. Every accessor goes through DOM helpers inherited from Node,
 * and the nested collections hold only a back-reference that each constructor sets through
 * SetCollectionParents. Six structured kinds come back wrapped in their own node types, while the
 * other seven are read as text into small value types. AdjustPrefix walks every kind and recurses
 * into the structured ones, and SetXsiType stamps the schema type name onto the element.
 */
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Collections;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{ /* HeaderType */
	/// <summary>
	/// Derives from Node, so domNode and the DOM helpers used throughout come from the base class:
	/// counting, lookup by index, first and next child, append, insert, replace and remove. Every
	/// child is matched by node type, namespace and local name together. An element with the right
	/// local name in a different namespace is therefore neither counted nor returned by any member
	/// here.
	/// </summary>
	internal class HeaderType:GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
		{ /* HeaderType */
		/// <summary>
		/// These thirteen fields exist so a caller can write a foreach over one child kind. Each
		/// holds only a reference to the parent header, never the children, and every loop reads
		/// the live DOM, so children added after construction are still seen. Field initializers
		/// run before any constructor body, so SetCollectionParents always finds them already
		/// created.
		/// </summary>
		internal ToCollection MyTos=new ToCollection();
		internal FromCollection MyFroms=new FromCollection();
		internal MessageIDCollection MyMessageIDs=new MessageIDCollection();
		internal RelatesToMessageIDCollection MyRelatesToMessageIDs=new RelatesToMessageIDCollection();
		internal SentTimeCollection MySentTimes=new SentTimeCollection();
		internal SecurityCollection MySecuritys=new SecurityCollection();
		internal SenderSoftwareCollection MySenderSoftwares=new SenderSoftwareCollection();
		internal MailboxCollection MyMailboxs=new MailboxCollection();
		internal TestMessageCollection MyTestMessages=new TestMessageCollection();
		internal RxReferenceNumberCollection MyRxReferenceNumbers=new RxReferenceNumberCollection();
		internal TertiaryIdentifierCollection MyTertiaryIdentifiers=new TertiaryIdentifierCollection();
		internal PrescriberOrderNumberCollection MyPrescriberOrderNumbers=new PrescriberOrderNumberCollection();
		internal DigitalSignatureCollection MyDigitalSignatures=new DigitalSignatureCollection();
		/// <summary>
		/// Builds a header node on a Document from the given namespace, prefix and name, passing
		/// them straight to Node. All four constructors end with SetCollectionParents. A
		/// constructor that skipped that call would leave each collection's parent null, and the
		/// first MoveNext on any of their enumerators would then throw NullReferenceException.
		/// </summary>
		internal HeaderType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc,string namespaceURI,string prefix,string name):
			base(doc, namespaceURI, prefix, name)
			{
			SetCollectionParents();
			}
		/// <summary>
		/// Wraps an XmlDocument through the matching Node constructor. Which node of that document
		/// becomes domNode is settled by the base class, and the collection parents are set exactly
		/// as in the other constructors.
		/// </summary>
		internal HeaderType(XmlDocument doc):base(doc)
			{
			SetCollectionParents();
			}
		/// <summary>
		/// Wraps an existing XmlNode. This class follows the same pattern when it hands back To,
		/// Security and the other structured children, wrapping each found node in its own type.
		/// </summary>
		internal HeaderType(XmlNode node):base(node)
			{
			SetCollectionParents();
			}
		/// <summary>
		/// Wraps another Node so that it can be worked on through HeaderType members. The body here
		/// does no check on the element's name or namespace; it only wires up the collection
		/// parents.
		/// </summary>
		internal HeaderType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node):base(node)
			{
			SetCollectionParents();
			}
		/// <summary>
		/// Visits the matching children of all thirteen kinds in the order the fields are declared.
		/// Each child goes to InternalAdjustPrefix with true, and for the six structured kinds the
		/// loop then builds a wrapper on the same node and calls its AdjustPrefix, so the walk
		/// continues into grandchildren. A child whose name or namespace matches none of the
		/// thirteen kinds is never visited.
		/// </summary>
		internal override void AdjustPrefix()
			{ /* HeaderType */
			// Each loop passes the node it has just handled to GetDomNextChild along with the same
			// name and namespace, and it stops when that call returns null. With no To child
			// present, GetDomFirstChild yields null and the body never runs.
			for (XmlNode curNode=GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","To");
					curNode!=null;
					curNode=GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","To",
					curNode))
				{ /* adjustPrefix To */
				// The To node itself is handled first, and only then does the wrapper recurse into
				// its contents, so a parent is always adjusted before anything it holds.
				InternalAdjustPrefix(curNode,true);
				// A QualifiedMailAddressType is built around curNode just for this call and then
				// dropped. The From loop below uses the same type, so both address elements
				// recurse the same way.
				new QualifiedMailAddressType(curNode).AdjustPrefix();
					} /* adjustPrefix To */
			// From is walked separately from To even though both share a wrapper type, because
			// each loop matches a single local name. A From that sits before a To in the DOM is
			// still reached, only in this second pass.
			for (XmlNode curNode=GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","From");
					curNode!=null;
					curNode=GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","From",
					curNode))
				{ /* adjustPrefix From */
				InternalAdjustPrefix(curNode,true);
				new QualifiedMailAddressType(curNode).AdjustPrefix();
					} /* adjustPrefix From */
			for (XmlNode curNode=GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","MessageID");
					curNode!=null;
					curNode=GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","MessageID",
					curNode))
				{ /* adjustPrefix MessageID */
				// MessageID gets only the prefix call, because this class reads its value as text
				// and has no wrapper type to recurse into. The same applies to the other six
				// text-valued kinds below.
				InternalAdjustPrefix(curNode,true);
					} /* adjustPrefix MessageID */
			for (XmlNode curNode=GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","RelatesToMessageID");
					curNode!=null;
					curNode=GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","RelatesToMessageID",
					curNode))
				{ /* adjustPrefix RelatesToMessageID */
				InternalAdjustPrefix(curNode,true);
					} /* adjustPrefix RelatesToMessageID */
			for (XmlNode curNode=GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","SentTime");
					curNode!=null;
					curNode=GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","SentTime",
					curNode))
				{ /* adjustPrefix SentTime */
				InternalAdjustPrefix(curNode,true);
					} /* adjustPrefix SentTime */
			for (XmlNode curNode=GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","Security");
					curNode!=null;
					curNode=GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","Security",
					curNode))
				{ /* adjustPrefix Security */
				InternalAdjustPrefix(curNode,true);
				// Security recurses through SecurityType, whose own AdjustPrefix decides how far
				// down the walk goes beneath this element.
				new SecurityType(curNode).AdjustPrefix();
					} /* adjustPrefix Security */
			for (XmlNode curNode=GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","SenderSoftware");
					curNode!=null;
					curNode=GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","SenderSoftware",
					curNode))
				{ /* adjustPrefix SenderSoftware */
				InternalAdjustPrefix(curNode,true);
				// SenderSoftware recurses through SenderSoftwareType, built on the node that was
				// just adjusted.
				new SenderSoftwareType(curNode).AdjustPrefix();
					} /* adjustPrefix SenderSoftware */
			for (XmlNode curNode=GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","Mailbox");
					curNode!=null;
					curNode=GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","Mailbox",
					curNode))
				{ /* adjustPrefix Mailbox */
				InternalAdjustPrefix(curNode,true);
				// Mailbox is optional, so on many headers this loop body never runs; when a
				// Mailbox child is present it recurses through MailboxType.
				new MailboxType(curNode).AdjustPrefix();
					} /* adjustPrefix Mailbox */
			for (XmlNode curNode=GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","TestMessage");
					curNode!=null;
					curNode=GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","TestMessage",
					curNode))
				{ /* adjustPrefix TestMessage */
				InternalAdjustPrefix(curNode,true);
					} /* adjustPrefix TestMessage */
			for (XmlNode curNode=GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","RxReferenceNumber");
					curNode!=null;
					curNode=GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","RxReferenceNumber",
					curNode))
				{ /* adjustPrefix RxReferenceNumber */
				InternalAdjustPrefix(curNode,true);
					} /* adjustPrefix RxReferenceNumber */
			for (XmlNode curNode=GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","TertiaryIdentifier");
					curNode!=null;
					curNode=GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","TertiaryIdentifier",
					curNode))
				{ /* adjustPrefix TertiaryIdentifier */
				InternalAdjustPrefix(curNode,true);
					} /* adjustPrefix TertiaryIdentifier */
			for (XmlNode curNode=GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","PrescriberOrderNumber");
					curNode!=null;
					curNode=GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","PrescriberOrderNumber",
					curNode))
				{ /* adjustPrefix PrescriberOrderNumber */
				InternalAdjustPrefix(curNode,true);
					} /* adjustPrefix PrescriberOrderNumber */
			for (XmlNode curNode=GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","DigitalSignature");
					curNode!=null;
					curNode=GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","DigitalSignature",
					curNode))
				{ /* adjustPrefix DigitalSignature */
				InternalAdjustPrefix(curNode,true);
				// DigitalSignature is the last kind visited. Any children that match none of the
				// thirteen names keep whatever prefix they already had.
				new DigitalSignatureType(curNode).AdjustPrefix();
					} /* adjustPrefix DigitalSignature */
			} /* HeaderType */
		/// <summary>
		/// Sets an attribute named type in the XML Schema instance namespace to HeaderType on this
		/// element. That attribute lets a schema-aware reader treat the element as this type even
		/// when its element name differs. The cast requires domNode to be an XmlElement, and any
		/// other node kind throws InvalidCastException. XmlElement.SetAttribute overwrites an
		/// existing type attribute rather than adding a second one.
		/// </summary>
		internal void SetXsiType()
			{ /* HeaderType */
			XmlElement domElement=(XmlElement)domNode;
			domElement.SetAttribute("type","http://www.w3.org/2001/XMLSchema-instance","HeaderType");
			} /* HeaderType */
		/// <summary>
		/// Points each of the thirteen collection fields back at this header. Every enumerator
		/// reads counts and items through that reference, so this must run in each constructor
		/// before any collection is enumerated. Calling it a second time only reassigns the same
		/// reference.
		/// </summary>
		private void SetCollectionParents()
			{ /* HeaderType */
			MyTos.Parent=this;
			MyFroms.Parent=this;
			MyMessageIDs.Parent=this;
			MyRelatesToMessageIDs.Parent=this;
			MySentTimes.Parent=this;
			MySecuritys.Parent=this;
			MySenderSoftwares.Parent=this;
			MyMailboxs.Parent=this;
			MyTestMessages.Parent=this;
			MyRxReferenceNumbers.Parent=this;
			MyTertiaryIdentifiers.Parent=this;
			MyPrescriberOrderNumbers.Parent=this;
			MyDigitalSignatures.Parent=this;
			} /* HeaderType */
		/// <summary>
		/// Thin foreach adapter for To children. It stores no items and creates a fresh
		/// ToEnumerator on every GetEnumerator call, so each loop starts before the first To and
		/// reflects the DOM as it stands when it runs.
		/// </summary>
		internal class ToCollection:IEnumerable
			{ /* ToCollection */
			private HeaderType parent;
			/// <summary>
			/// The property is write-only: SetCollectionParents assigns it, and since there is no
			/// getter, code holding the collection cannot reach the header through it.
			/// </summary>
			internal HeaderType Parent
				{ /* Parent */
				set { /* set Parent */
					parent=value;
					} /* set Parent */
				} /* Parent */
			/// <summary>
			/// The non-generic IEnumerable path forwards to the typed GetEnumerator. Casting the
			/// collection to IEnumerable therefore yields the same enumerator, with Current typed
			/// as object.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
				{ /* HeaderType.ToCollection.System.Collections.IEnumerable.GetEnumerator */
				return GetEnumerator();
				} /* HeaderType.ToCollection.System.Collections.IEnumerable.GetEnumerator */
			internal ToEnumerator GetEnumerator()
				{ /* GetEnumerator */
				return new ToEnumerator(parent);
				} /* GetEnumerator */
			} /* ToCollection */
		/// <summary>
		/// Walks To children by index rather than by holding node references. MoveNext recounts the
		/// matching children on each step, and Current fetches the child at nIndex every time it is
		/// read. Inserting or removing a To element during a loop therefore shifts which element
		/// the next index reaches.
		/// </summary>
		internal class ToEnumerator:IEnumerator
		{ /* ToEnumerator */
			private readonly HeaderType parent;
			private int nIndex;
			internal ToEnumerator(HeaderType par)
				{ /* ToEnumerator */
				parent=par;
				// Starts one position before the first element, so the first MoveNext lands on
				// index 0. For example, with one To child, the first MoveNext tests 0 < 1 and
				// returns true, and the second tests 1 < 1 and returns false.
				nIndex=-1;
				} /* ToEnumerator */
			internal QualifiedMailAddressType Current
				{ /* HeaderType.ToEnumerator.Current */
				get { /* get HeaderType.ToEnumerator.Current */
					// Every read builds a new wrapper, so reading Current twice yields two
					// distinct objects for the same index. Before the first MoveNext, this getter
					// passes -1 to GetToAt.
					return(parent.GetToAt(nIndex));
					} /* get HeaderType.ToEnumerator.Current */
				} /* HeaderType.ToEnumerator.Current */
			public void Reset()
				{ /* HeaderType.ToEnumerator.Reset */
				// Puts the enumerator back in the state the constructor leaves it in, so the next
				// MoveNext starts over at index 0.
				nIndex=-1;
				} /* HeaderType.ToEnumerator.Reset */
			public bool MoveNext()
				{ /* HeaderType.ToEnumerator.MoveNext */
				// nIndex keeps growing on every call, even after the end has been passed. Because
				// the comparison uses the live ToCount, a To appended during the loop is still
				// visited, while a removal can end the loop early.
				nIndex++;
				return(nIndex<parent.ToCount);
				} /* HeaderType.ToEnumerator.MoveNext */
			object IEnumerator.Current
				{ /* HeaderType.ToEnumerator.System.Collections.IEnumerator.Current */
				get { /* get HeaderType.ToEnumerator.System.Collections.IEnumerator.Current */
					// Non-generic callers get the same fresh wrapper that the typed Current
					// builds, typed as object.
					return(Current);
					} /* get HeaderType.ToEnumerator.System.Collections.IEnumerator.Current */
				} /* HeaderType.ToEnumerator.System.Collections.IEnumerator.Current */
			} /* ToEnumerator */
		/// <summary>
		/// To is bounded at exactly one: ToMinCount and ToMaxCount both return 1. The Add and
		/// Insert methods in this class never read these bounds, so keeping the count within range
		/// is left to the caller.
		/// </summary>
		internal static int ToMinCount
				{ /* ToMinCount */
				get { /* get ToMinCount */
					return(1);
					} /* get ToMinCount */
				} /* ToMinCount */
		internal static int ToMaxCount
				{ /* ToMaxCount */
				get { /* get ToMaxCount */
					return(1);
					} /* get ToMaxCount */
				} /* ToMaxCount */
		/// <summary>
		/// Counts the To elements in the messaging namespace each time it is read, with nothing
		/// cached. ToEnumerator.MoveNext relies on this value to stop, and GetToCount returns the
		/// same figure as a method.
		/// </summary>
		internal int ToCount
				{ /* ToCount */
				get { /* get ToCount */
					return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","To"));
					} /* get ToCount */
				} /* ToCount */
		/// <summary>
		/// Shorthand for GetToAt(0), which matches the single-occurrence bound. It does not call
		/// HasTo first, so on a header with no To child it passes index 0 straight to
		/// GetDomChildAt.
		/// </summary>
		internal QualifiedMailAddressType To
				{ /* To */
				get { /* get To */
					return(GetToAt(0));
					} /* get To */
				} /* To */
		/// <summary>
		/// The method forms return the same constants as ToMinCount and ToMaxCount. If the bound
		/// ever changes, update both forms together, or callers that use different forms will
		/// disagree.
		/// </summary>
		internal static int GetToMinCount()
			{ /* GetToMinCount */
			return(1);
			} /* GetToMinCount */
		internal static int GetToMaxCount()
			{ /* GetToMaxCount */
			return(1);
			} /* GetToMaxCount */
		internal int GetToCount()
			{ /* GetToCount */
			return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","To"));
			} /* GetToCount */
		/// <summary>
		/// Only reports whether at least one To child exists. It is the check to make before
		/// reading To or GetTo when the element might be absent.
		/// </summary>
		internal bool HasTo()
				{ /* HasTo */
				return(HasDomChild(NodeType.Element,
					"http://www.surescripts.com/messaging","To"));
				} /* HasTo */
		/// <summary>
		/// Creates an element named To in the messaging namespace, owned by this header's document.
		/// XmlDocument.CreateElement leaves the new element outside the tree. The caller fills the
		/// returned wrapper in and then hands it to AddTo, InsertToAt or ReplaceToAt.
		/// </summary>
		internal QualifiedMailAddressType NewTo()
				{ /* NewTo */
				return(new QualifiedMailAddressType(domNode.OwnerDocument.CreateElement("To",
				"http://www.surescripts.com/messaging")));
				} /* NewTo */
		/// <summary>
		/// The index counts only To elements in the messaging namespace, so siblings of other kinds
		/// do not shift it. A new wrapper is returned on every call.
		/// </summary>
		internal QualifiedMailAddressType GetToAt(int index)
			{ /* GetToAt */
			return(new QualifiedMailAddressType(GetDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","To",index)));
			} /* GetToAt */
		/// <summary>
		/// Returns the first To child as a raw XmlNode so a caller can step through matches without
		/// indexes. Pass it to GetAdvancedToCursor to move on and to GetToValueAtCursor to read it,
		/// stopping at null as AdjustPrefix does.
		/// </summary>
		internal XmlNode GetStartingToCursor()
			{ /* GetStartingToCursor */
			return(GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","To"));
			} /* GetStartingToCursor */
		/// <summary>
		/// Looks for the next To after curNode using the same name and namespace as the starting
		/// cursor. The result is null once no further To follows.
		/// </summary>
		internal XmlNode GetAdvancedToCursor(XmlNode curNode)
			{ /* GetAdvancedToCursor */
			return(GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","To",curNode));
			} /* GetAdvancedToCursor */
		/// <summary>
		/// Turns a cursor into a wrapper. A null cursor, which is what stepping past the last match
		/// produces, throws XmlException with the text Out of range instead of wrapping null.
		/// </summary>
		internal QualifiedMailAddressType GetToValueAtCursor(XmlNode curNode)
			{ /* GetToValueAtCursor */
			if (curNode==null)
				throw new XmlException("Out of range");
			return(new QualifiedMailAddressType(curNode));
			} /* GetToValueAtCursor */
		/// <summary>
		/// Same result as the To property: always index 0, the only position the single-occurrence
		/// bound allows.
		/// </summary>
		internal QualifiedMailAddressType GetTo()
			{ /* GetTo */
			return(GetToAt(0));
			} /* GetTo */
		/// <summary>
		/// The index is a position among To children only, as in GetToAt. This method does not
		/// compare against ToMinCount, so removing the only To is not refused here.
		/// </summary>
		internal void RemoveToAt(int index)
			{ /* RemoveToAt */
			RemoveDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","To",index);
			} /* RemoveToAt */
		/// <summary>
		/// Removes the To at index 0, the only one the bound permits.
		/// </summary>
		internal void RemoveTo()
			{ /* RemoveTo */
			RemoveToAt(0);
			} /* RemoveTo */
		/// <summary>
		/// Appends newValue under the name To in the messaging namespace and returns the XmlNode
		/// that AppendDomElement gives back. It does not consult ToMaxCount, so adding to a header
		/// that already has a To is not refused here.
		/// </summary>
		internal XmlNode AddTo(QualifiedMailAddressType newValue)
			{ /* AddTo */
			return(AppendDomElement("http://www.surescripts.com/messaging","To",newValue));
			} /* AddTo */
		/// <summary>
		/// Takes the value first and the index second, the reverse of the argument order
		/// InsertDomElementAt uses. The index is a position among To children, as in GetToAt.
		/// </summary>
		internal void InsertToAt(QualifiedMailAddressType newValue,int index)
			{ /* InsertToAt */
			InsertDomElementAt("http://www.surescripts.com/messaging","To",index,newValue);
			} /* InsertToAt */
		/// <summary>
		/// Puts newValue in place of the To at the given position. The argument order is swapped
		/// for ReplaceDomElementAt, just as in InsertToAt.
		/// </summary>
		internal void ReplaceToAt(QualifiedMailAddressType newValue,int index)
			{ /* ReplaceToAt */
			ReplaceDomElementAt("http://www.surescripts.com/messaging","To",index,newValue);
			} /* ReplaceToAt */
		/// <summary>
		/// Enumerates From children the same way ToCollection does for To. Its parent comes from
		/// SetCollectionParents, and every loop gets its own FromEnumerator.
		/// </summary>
		internal class FromCollection:IEnumerable
			{ /* FromCollection */
			private HeaderType parent;
			internal HeaderType Parent
				{ /* Parent */
				set { /* set Parent */
					parent=value;
					} /* set Parent */
				} /* Parent */
			IEnumerator IEnumerable.GetEnumerator()
				{ /* HeaderType.FromCollection.System.Collections.IEnumerable.GetEnumerator */
				return GetEnumerator();
				} /* HeaderType.FromCollection.System.Collections.IEnumerable.GetEnumerator */
			internal FromEnumerator GetEnumerator()
				{ /* GetEnumerator */
				return new FromEnumerator(parent);
				} /* GetEnumerator */
			} /* FromCollection */
		/// <summary>
		/// Index-based like ToEnumerator: MoveNext compares nIndex with the live FromCount, and
		/// Current fetches GetFromAt(nIndex) on every read. Changing From elements during a loop
		/// changes what later steps see.
		/// </summary>
		internal class FromEnumerator:IEnumerator
		{ /* FromEnumerator */
			private readonly HeaderType parent;
			private int nIndex;
			internal FromEnumerator(HeaderType par)
				{ /* FromEnumerator */
				parent=par;
				nIndex=-1;
				} /* FromEnumerator */
			internal QualifiedMailAddressType Current
				{ /* HeaderType.FromEnumerator.Current */
				get { /* get HeaderType.FromEnumerator.Current */
					// Reading Current before the first MoveNext passes -1 to GetFromAt, so read it
					// only after MoveNext has returned true.
					return(parent.GetFromAt(nIndex));
					} /* get HeaderType.FromEnumerator.Current */
				} /* HeaderType.FromEnumerator.Current */
			public void Reset()
				{ /* HeaderType.FromEnumerator.Reset */
				nIndex=-1;
				} /* HeaderType.FromEnumerator.Reset */
			public bool MoveNext()
				{ /* HeaderType.FromEnumerator.MoveNext */
				nIndex++;
				// The bound is rechecked against the live FromCount on every step, not a count
				// taken when the loop began.
				return(nIndex<parent.FromCount);
				} /* HeaderType.FromEnumerator.MoveNext */
			object IEnumerator.Current
				{ /* HeaderType.FromEnumerator.System.Collections.IEnumerator.Current */
				get { /* get HeaderType.FromEnumerator.System.Collections.IEnumerator.Current */
					return(Current);
					} /* get HeaderType.FromEnumerator.System.Collections.IEnumerator.Current */
				} /* HeaderType.FromEnumerator.System.Collections.IEnumerator.Current */
			} /* FromEnumerator */
		/// <summary>
		/// From shares the bounds of To: FromMinCount and FromMaxCount both return 1, so exactly
		/// one From element is expected in a header.
		/// </summary>
		internal static int FromMinCount
				{ /* FromMinCount */
				get { /* get FromMinCount */
					return(1);
					} /* get FromMinCount */
				} /* FromMinCount */
		internal static int FromMaxCount
				{ /* FromMaxCount */
				get { /* get FromMaxCount */
					return(1);
					} /* get FromMaxCount */
				} /* FromMaxCount */
		/// <summary>
		/// Recounted from the DOM on every read. GetFromCount gives the same number and is what
		/// method-style callers use.
		/// </summary>
		internal int FromCount
				{ /* FromCount */
				get { /* get FromCount */
					return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","From"));
					} /* get FromCount */
				} /* FromCount */
		/// <summary>
		/// Goes straight to index 0 without calling HasFrom. A header read from outside may lack
		/// the element, so check HasFrom first in that case.
		/// </summary>
		internal QualifiedMailAddressType From
				{ /* From */
				get { /* get From */
					return(GetFromAt(0));
					} /* get From */
				} /* From */
		internal static int GetFromMinCount()
			{ /* GetFromMinCount */
			return(1);
			} /* GetFromMinCount */
		internal static int GetFromMaxCount()
			{ /* GetFromMaxCount */
			return(1);
			} /* GetFromMaxCount */
		internal int GetFromCount()
			{ /* GetFromCount */
			return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","From"));
			} /* GetFromCount */
		internal bool HasFrom()
				{ /* HasFrom */
				return(HasDomChild(NodeType.Element,
					"http://www.surescripts.com/messaging","From"));
				} /* HasFrom */
		/// <summary>
		/// Produces the same wrapper type as NewTo, only named From. Because the two wrappers share
		/// a type, the element name chosen here is the only thing that tells them apart in the DOM.
		/// </summary>
		internal QualifiedMailAddressType NewFrom()
				{ /* NewFrom */
				return(new QualifiedMailAddressType(domNode.OwnerDocument.CreateElement("From",
				"http://www.surescripts.com/messaging")));
				} /* NewFrom */
		/// <summary>
		/// Only From elements are counted. For example, with children To, From and MessageID in
		/// that order, GetFromAt(0) returns the second element.
		/// </summary>
		internal QualifiedMailAddressType GetFromAt(int index)
			{ /* GetFromAt */
			return(new QualifiedMailAddressType(GetDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","From",index)));
			} /* GetFromAt */
		/// <summary>
		/// Gives the first From child as a raw node for cursor stepping. The result is null when
		/// the header has no From.
		/// </summary>
		internal XmlNode GetStartingFromCursor()
			{ /* GetStartingFromCursor */
			return(GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","From"));
			} /* GetStartingFromCursor */
		internal XmlNode GetAdvancedFromCursor(XmlNode curNode)
			{ /* GetAdvancedFromCursor */
			return(GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","From",curNode));
			} /* GetAdvancedFromCursor */
		/// <summary>
		/// A null cursor throws XmlException rather than yielding a wrapper around nothing. Use
		/// GetAdvancedFromCursor returning null as the loop's end test.
		/// </summary>
		internal QualifiedMailAddressType GetFromValueAtCursor(XmlNode curNode)
			{ /* GetFromValueAtCursor */
			if (curNode==null)
				throw new XmlException("Out of range");
			return(new QualifiedMailAddressType(curNode));
			} /* GetFromValueAtCursor */
		internal QualifiedMailAddressType GetFrom()
			{ /* GetFrom */
			return(GetFromAt(0));
			} /* GetFrom */
		internal void RemoveFromAt(int index)
			{ /* RemoveFromAt */
			RemoveDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","From",index);
			} /* RemoveFromAt */
		internal void RemoveFrom()
			{ /* RemoveFrom */
			RemoveFromAt(0);
			} /* RemoveFrom */
		/// <summary>
		/// Appends under the name From without checking FromMaxCount, and returns the XmlNode from
		/// AppendDomElement.
		/// </summary>
		internal XmlNode AddFrom(QualifiedMailAddressType newValue)
			{ /* AddFrom */
			return(AppendDomElement("http://www.surescripts.com/messaging","From",newValue));
			} /* AddFrom */
		/// <summary>
		/// Places newValue at a position counted among From children only. Where that falls
		/// relative to To or other kinds is decided by InsertDomElementAt.
		/// </summary>
		internal void InsertFromAt(QualifiedMailAddressType newValue,int index)
			{ /* InsertFromAt */
			InsertDomElementAt("http://www.surescripts.com/messaging","From",index,newValue);
			} /* InsertFromAt */
		/// <summary>
		/// Swaps out the From at the given position. As with the other structured kinds, value
		/// comes before index here but after it in the helper call.
		/// </summary>
		internal void ReplaceFromAt(QualifiedMailAddressType newValue,int index)
			{ /* ReplaceFromAt */
			ReplaceDomElementAt("http://www.surescripts.com/messaging","From",index,newValue);
			} /* ReplaceFromAt */
		/// <summary>
		/// Foreach adapter for MessageID children. It holds only the parent header and creates a
		/// new MessageIDEnumerator per loop.
		/// </summary>
		internal class MessageIDCollection:IEnumerable
			{ /* MessageIDCollection */
			private HeaderType parent;
			internal HeaderType Parent
				{ /* Parent */
				set { /* set Parent */
					parent=value;
					} /* set Parent */
				} /* Parent */
			IEnumerator IEnumerable.GetEnumerator()
				{ /* HeaderType.MessageIDCollection.System.Collections.IEnumerable.GetEnumerator */
				return GetEnumerator();
				} /* HeaderType.MessageIDCollection.System.Collections.IEnumerable.GetEnumerator */
			internal MessageIDEnumerator GetEnumerator()
				{ /* GetEnumerator */
				return new MessageIDEnumerator(parent);
				} /* GetEnumerator */
			} /* MessageIDCollection */
		/// <summary>
		/// Current yields an__35M values rather than node wrappers, built from each child's text by
		/// GetMessageIDAt. Each value is constructed from a string only, so changing it does not
		/// touch the element.
		/// </summary>
		internal class MessageIDEnumerator:IEnumerator
		{ /* MessageIDEnumerator */
			private readonly HeaderType parent;
			private int nIndex;
			internal MessageIDEnumerator(HeaderType par)
				{ /* MessageIDEnumerator */
				parent=par;
				nIndex=-1;
				} /* MessageIDEnumerator */
			internal an__35M Current
				{ /* HeaderType.MessageIDEnumerator.Current */
				get { /* get HeaderType.MessageIDEnumerator.Current */
					return(parent.GetMessageIDAt(nIndex));
					} /* get HeaderType.MessageIDEnumerator.Current */
				} /* HeaderType.MessageIDEnumerator.Current */
			public void Reset()
				{ /* HeaderType.MessageIDEnumerator.Reset */
				nIndex=-1;
				} /* HeaderType.MessageIDEnumerator.Reset */
			public bool MoveNext()
				{ /* HeaderType.MessageIDEnumerator.MoveNext */
				nIndex++;
				return(nIndex<parent.MessageIDCount);
				} /* HeaderType.MessageIDEnumerator.MoveNext */
			object IEnumerator.Current
				{ /* HeaderType.MessageIDEnumerator.System.Collections.IEnumerator.Current */
				get { /* get HeaderType.MessageIDEnumerator.System.Collections.IEnumerator.Current */
					return(Current);
					} /* get HeaderType.MessageIDEnumerator.System.Collections.IEnumerator.Current */
				} /* HeaderType.MessageIDEnumerator.System.Collections.IEnumerator.Current */
			} /* MessageIDEnumerator */
		/// <summary>
		/// MessageID is required exactly once: MessageIDMinCount and MessageIDMaxCount are both 1.
		/// </summary>
		internal static int MessageIDMinCount
				{ /* MessageIDMinCount */
				get { /* get MessageIDMinCount */
					return(1);
					} /* get MessageIDMinCount */
				} /* MessageIDMinCount */
		internal static int MessageIDMaxCount
				{ /* MessageIDMaxCount */
				get { /* get MessageIDMaxCount */
					return(1);
					} /* get MessageIDMaxCount */
				} /* MessageIDMaxCount */
		/// <summary>
		/// Recounted from the DOM each time it is read. MessageIDEnumerator.MoveNext compares
		/// against this live value.
		/// </summary>
		internal int MessageIDCount
				{ /* MessageIDCount */
				get { /* get MessageIDCount */
					return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","MessageID"));
					} /* get MessageIDCount */
				} /* MessageIDCount */
		/// <summary>
		/// Reads index 0 as text and converts it to an__35M. A new value is built on every read.
		/// </summary>
		internal an__35M MessageID
				{ /* MessageID */
				get { /* get MessageID */
					return(GetMessageIDAt(0));
					} /* get MessageID */
				} /* MessageID */
		internal static int GetMessageIDMinCount()
			{ /* GetMessageIDMinCount */
			return(1);
			} /* GetMessageIDMinCount */
		internal static int GetMessageIDMaxCount()
			{ /* GetMessageIDMaxCount */
			return(1);
			} /* GetMessageIDMaxCount */
		internal int GetMessageIDCount()
			{ /* GetMessageIDCount */
			return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","MessageID"));
			} /* GetMessageIDCount */
		internal bool HasMessageID()
				{ /* HasMessageID */
				return(HasDomChild(NodeType.Element,
					"http://www.surescripts.com/messaging","MessageID"));
				} /* HasMessageID */
		/// <summary>
		/// Unlike NewTo, this returns a default-constructed an__35M and creates no DOM element. The
		/// element appears only when the value is passed to AddMessageID or InsertMessageIDAt.
		/// </summary>
		internal an__35M NewMessageID()
				{ /* NewMessageID */
				return(new an__35M());
				} /* NewMessageID */
		/// <summary>
		/// Reads the child's value through GetDomNodeValue and passes that string to the an__35M
		/// constructor. The cursor form below uses InnerText instead, so keep both paths in step if
		/// either is changed.
		/// </summary>
		internal an__35M GetMessageIDAt(int index)
			{ /* GetMessageIDAt */
			return(new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","MessageID",index))));
			} /* GetMessageIDAt */
		/// <summary>
		/// Starting point for cursor-style reads of MessageID. Feed the result to
		/// GetAdvancedMessageIDCursor until it returns null.
		/// </summary>
		internal XmlNode GetStartingMessageIDCursor()
			{ /* GetStartingMessageIDCursor */
			return(GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","MessageID"));
			} /* GetStartingMessageIDCursor */
		internal XmlNode GetAdvancedMessageIDCursor(XmlNode curNode)
			{ /* GetAdvancedMessageIDCursor */
			return(GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","MessageID",curNode));
			} /* GetAdvancedMessageIDCursor */
		/// <summary>
		/// Reads curNode.InnerText directly, which joins the text of all descendants. A null cursor
		/// throws XmlException, so stop stepping once GetAdvancedMessageIDCursor returns null.
		/// </summary>
		internal an__35M GetMessageIDValueAtCursor(XmlNode curNode)
			{ /* GetMessageIDValueAtCursor */
			if (curNode==null)
				throw new XmlException("Out of range");
			return(new an__35M(curNode.InnerText));
			} /* GetMessageIDValueAtCursor */
		internal an__35M GetMessageID()
			{ /* GetMessageID */
			return(GetMessageIDAt(0));
			} /* GetMessageID */
		/// <summary>
		/// The index counts MessageID elements only. Removing the only one leaves the header below
		/// its minimum of one, and this method does not check that.
		/// </summary>
		internal void RemoveMessageIDAt(int index)
			{ /* RemoveMessageIDAt */
			RemoveDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","MessageID",index);
			} /* RemoveMessageIDAt */
		internal void RemoveMessageID()
			{ /* RemoveMessageID */
			RemoveMessageIDAt(0);
			} /* RemoveMessageID */
		/// <summary>
		/// Skips the append and returns null when newValue.IsNull() is true, so a null return means
		/// nothing was added. Otherwise the element's text is newValue.ToString() and the new node
		/// is returned.
		/// </summary>
		internal XmlNode AddMessageID(an__35M newValue)
			{ /* AddMessageID */
			if (!(newValue.IsNull()))
				return(AppendDomChild(NodeType.Element,
						"http://www.surescripts.com/messaging","MessageID",newValue.ToString()));
			return(null);
			} /* AddMessageID */
		/// <summary>
		/// Uses the same IsNull guard as AddMessageID, but because there is no return value a
		/// skipped insert is silent. A caller that needs to know must test IsNull itself.
		/// </summary>
		internal void InsertMessageIDAt(an__35M newValue,int index)
			{ /* InsertMessageIDAt */
			if (!(newValue.IsNull()))
				InsertDomChildAt(NodeType.Element,
						"http://www.surescripts.com/messaging","MessageID",index,newValue.ToString());
			} /* InsertMessageIDAt */
		/// <summary>
		/// Has no IsNull guard, unlike Add and Insert. The replacement text is whatever
		/// newValue.ToString() produces, even for a value that reports IsNull.
		/// </summary>
		internal void ReplaceMessageIDAt(an__35M newValue,int index)
			{ /* ReplaceMessageIDAt */
			ReplaceDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","MessageID",index,newValue.ToString());
			} /* ReplaceMessageIDAt */
		/// <summary>
		/// Foreach adapter for RelatesToMessageID children. The loop body runs once at most when
		/// the header respects the bound of one.
		/// </summary>
		internal class RelatesToMessageIDCollection:IEnumerable
			{ /* RelatesToMessageIDCollection */
			private HeaderType parent;
			internal HeaderType Parent
				{ /* Parent */
				set { /* set Parent */
					parent=value;
					} /* set Parent */
				} /* Parent */
			IEnumerator IEnumerable.GetEnumerator()
				{ /* HeaderType.RelatesToMessageIDCollection.System.Collections.IEnumerable.GetEnumerator */
				return GetEnumerator();
				} /* HeaderType.RelatesToMessageIDCollection.System.Collections.IEnumerable.GetEnumerator */
			internal RelatesToMessageIDEnumerator GetEnumerator()
				{ /* GetEnumerator */
				return new RelatesToMessageIDEnumerator(parent);
				} /* GetEnumerator */
			} /* RelatesToMessageIDCollection */
		/// <summary>
		/// Yields an__35 values, the same item type PrescriberOrderNumberEnumerator yields. Only
		/// the element name read by GetRelatesToMessageIDAt differs.
		/// </summary>
		internal class RelatesToMessageIDEnumerator:IEnumerator
		{ /* RelatesToMessageIDEnumerator */
			private readonly HeaderType parent;
			private int nIndex;
			internal RelatesToMessageIDEnumerator(HeaderType par)
				{ /* RelatesToMessageIDEnumerator */
				parent=par;
				nIndex=-1;
				} /* RelatesToMessageIDEnumerator */
			internal an__35 Current
				{ /* HeaderType.RelatesToMessageIDEnumerator.Current */
				get { /* get HeaderType.RelatesToMessageIDEnumerator.Current */
					return(parent.GetRelatesToMessageIDAt(nIndex));
					} /* get HeaderType.RelatesToMessageIDEnumerator.Current */
				} /* HeaderType.RelatesToMessageIDEnumerator.Current */
			public void Reset()
				{ /* HeaderType.RelatesToMessageIDEnumerator.Reset */
				nIndex=-1;
				} /* HeaderType.RelatesToMessageIDEnumerator.Reset */
			public bool MoveNext()
				{ /* HeaderType.RelatesToMessageIDEnumerator.MoveNext */
				nIndex++;
				return(nIndex<parent.RelatesToMessageIDCount);
				} /* HeaderType.RelatesToMessageIDEnumerator.MoveNext */
			object IEnumerator.Current
				{ /* HeaderType.RelatesToMessageIDEnumerator.System.Collections.IEnumerator.Current */
				get { /* get HeaderType.RelatesToMessageIDEnumerator.System.Collections.IEnumerator.Current */
					return(Current);
					} /* get HeaderType.RelatesToMessageIDEnumerator.System.Collections.IEnumerator.Current */
				} /* HeaderType.RelatesToMessageIDEnumerator.System.Collections.IEnumerator.Current */
			} /* RelatesToMessageIDEnumerator */
		/// <summary>
		/// Optional: the minimum is 0 and the maximum is 1. With no such child,
		/// RelatesToMessageIDCount is 0 and a loop over MyRelatesToMessageIDs ends on its first
		/// MoveNext.
		/// </summary>
		internal static int RelatesToMessageIDMinCount
				{ /* RelatesToMessageIDMinCount */
				get { /* get RelatesToMessageIDMinCount */
					return(0);
					} /* get RelatesToMessageIDMinCount */
				} /* RelatesToMessageIDMinCount */
		internal static int RelatesToMessageIDMaxCount
				{ /* RelatesToMessageIDMaxCount */
				get { /* get RelatesToMessageIDMaxCount */
					return(1);
					} /* get RelatesToMessageIDMaxCount */
				} /* RelatesToMessageIDMaxCount */
		internal int RelatesToMessageIDCount
				{ /* RelatesToMessageIDCount */
				get { /* get RelatesToMessageIDCount */
					return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","RelatesToMessageID"));
					} /* get RelatesToMessageIDCount */
				} /* RelatesToMessageIDCount */
		/// <summary>
		/// Goes straight to index 0. Because this element is optional, call HasRelatesToMessageID
		/// first.
		/// </summary>
		internal an__35 RelatesToMessageID
				{ /* RelatesToMessageID */
				get { /* get RelatesToMessageID */
					return(GetRelatesToMessageIDAt(0));
					} /* get RelatesToMessageID */
				} /* RelatesToMessageID */
		internal static int GetRelatesToMessageIDMinCount()
			{ /* GetRelatesToMessageIDMinCount */
			return(0);
			} /* GetRelatesToMessageIDMinCount */
		internal static int GetRelatesToMessageIDMaxCount()
			{ /* GetRelatesToMessageIDMaxCount */
			return(1);
			} /* GetRelatesToMessageIDMaxCount */
		internal int GetRelatesToMessageIDCount()
			{ /* GetRelatesToMessageIDCount */
			return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","RelatesToMessageID"));
			} /* GetRelatesToMessageIDCount */
		/// <summary>
		/// The usual presence test for this optional element. It matches on both name and
		/// namespace, like every other lookup here.
		/// </summary>
		internal bool HasRelatesToMessageID()
				{ /* HasRelatesToMessageID */
				return(HasDomChild(NodeType.Element,
					"http://www.surescripts.com/messaging","RelatesToMessageID"));
				} /* HasRelatesToMessageID */
		/// <summary>
		/// Returns a default an__35 without touching the DOM. It must be filled in and added before
		/// any element exists.
		/// </summary>
		internal an__35 NewRelatesToMessageID()
				{ /* NewRelatesToMessageID */
				return(new an__35());
				} /* NewRelatesToMessageID */
		/// <summary>
		/// Wraps the text of the chosen child in a new an__35. The index counts RelatesToMessageID
		/// elements only.
		/// </summary>
		internal an__35 GetRelatesToMessageIDAt(int index)
			{ /* GetRelatesToMessageIDAt */
			return(new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","RelatesToMessageID",index))));
			} /* GetRelatesToMessageIDAt */
		internal XmlNode GetStartingRelatesToMessageIDCursor()
			{ /* GetStartingRelatesToMessageIDCursor */
			return(GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","RelatesToMessageID"));
			} /* GetStartingRelatesToMessageIDCursor */
		internal XmlNode GetAdvancedRelatesToMessageIDCursor(XmlNode curNode)
			{ /* GetAdvancedRelatesToMessageIDCursor */
			return(GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","RelatesToMessageID",curNode));
			} /* GetAdvancedRelatesToMessageIDCursor */
		/// <summary>
		/// The cursor form reads InnerText, where GetRelatesToMessageIDAt goes through
		/// GetDomNodeValue. A null cursor raises XmlException with Out of range.
		/// </summary>
		internal an__35 GetRelatesToMessageIDValueAtCursor(XmlNode curNode)
			{ /* GetRelatesToMessageIDValueAtCursor */
			if (curNode==null)
				throw new XmlException("Out of range");
			return(new an__35(curNode.InnerText));
			} /* GetRelatesToMessageIDValueAtCursor */
		internal an__35 GetRelatesToMessageID()
			{ /* GetRelatesToMessageID */
			return(GetRelatesToMessageIDAt(0));
			} /* GetRelatesToMessageID */
		internal void RemoveRelatesToMessageIDAt(int index)
			{ /* RemoveRelatesToMessageIDAt */
			RemoveDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","RelatesToMessageID",index);
			} /* RemoveRelatesToMessageIDAt */
		internal void RemoveRelatesToMessageID()
			{ /* RemoveRelatesToMessageID */
			RemoveRelatesToMessageIDAt(0);
			} /* RemoveRelatesToMessageID */
		/// <summary>
		/// Returns null without touching the DOM when newValue.IsNull() is true. Otherwise it
		/// appends an element whose text is newValue.ToString().
		/// </summary>
		internal XmlNode AddRelatesToMessageID(an__35 newValue)
			{ /* AddRelatesToMessageID */
			if (!(newValue.IsNull()))
				return(AppendDomChild(NodeType.Element,
						"http://www.surescripts.com/messaging","RelatesToMessageID",newValue.ToString()));
			return(null);
			} /* AddRelatesToMessageID */
		/// <summary>
		/// Drops values for which IsNull is true without any signal. Other values are inserted at a
		/// position counted among RelatesToMessageID children.
		/// </summary>
		internal void InsertRelatesToMessageIDAt(an__35 newValue,int index)
			{ /* InsertRelatesToMessageIDAt */
			if (!(newValue.IsNull()))
				InsertDomChildAt(NodeType.Element,
						"http://www.surescripts.com/messaging","RelatesToMessageID",index,newValue.ToString());
			} /* InsertRelatesToMessageIDAt */
		/// <summary>
		/// Writes newValue.ToString() over the chosen child with no IsNull test, so what a null
		/// value prints is what gets stored.
		/// </summary>
		internal void ReplaceRelatesToMessageIDAt(an__35 newValue,int index)
			{ /* ReplaceRelatesToMessageIDAt */
			ReplaceDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","RelatesToMessageID",index,newValue.ToString());
			} /* ReplaceRelatesToMessageIDAt */
		/// <summary>
		/// Foreach adapter for SentTime children, one per loop; the parent reference comes from
		/// SetCollectionParents.
		/// </summary>
		internal class SentTimeCollection:IEnumerable
			{ /* SentTimeCollection */
			private HeaderType parent;
			internal HeaderType Parent
				{ /* Parent */
				set { /* set Parent */
					parent=value;
					} /* set Parent */
				} /* Parent */
			IEnumerator IEnumerable.GetEnumerator()
				{ /* HeaderType.SentTimeCollection.System.Collections.IEnumerable.GetEnumerator */
				return GetEnumerator();
				} /* HeaderType.SentTimeCollection.System.Collections.IEnumerable.GetEnumerator */
			internal SentTimeEnumerator GetEnumerator()
				{ /* GetEnumerator */
				return new SentTimeEnumerator(parent);
				} /* GetEnumerator */
			} /* SentTimeCollection */
		/// <summary>
		/// Yields UtcDateType values parsed from each child's text on every read of Current. Two
		/// reads at the same index give two separate values.
		/// </summary>
		internal class SentTimeEnumerator:IEnumerator
		{ /* SentTimeEnumerator */
			private readonly HeaderType parent;
			private int nIndex;
			internal SentTimeEnumerator(HeaderType par)
				{ /* SentTimeEnumerator */
				parent=par;
				nIndex=-1;
				} /* SentTimeEnumerator */
			internal UtcDateType Current
				{ /* HeaderType.SentTimeEnumerator.Current */
				get { /* get HeaderType.SentTimeEnumerator.Current */
					return(parent.GetSentTimeAt(nIndex));
					} /* get HeaderType.SentTimeEnumerator.Current */
				} /* HeaderType.SentTimeEnumerator.Current */
			public void Reset()
				{ /* HeaderType.SentTimeEnumerator.Reset */
				nIndex=-1;
				} /* HeaderType.SentTimeEnumerator.Reset */
			public bool MoveNext()
				{ /* HeaderType.SentTimeEnumerator.MoveNext */
				nIndex++;
				return(nIndex<parent.SentTimeCount);
				} /* HeaderType.SentTimeEnumerator.MoveNext */
			object IEnumerator.Current
				{ /* HeaderType.SentTimeEnumerator.System.Collections.IEnumerator.Current */
				get { /* get HeaderType.SentTimeEnumerator.System.Collections.IEnumerator.Current */
					return(Current);
					} /* get HeaderType.SentTimeEnumerator.System.Collections.IEnumerator.Current */
				} /* HeaderType.SentTimeEnumerator.System.Collections.IEnumerator.Current */
			} /* SentTimeEnumerator */
		/// <summary>
		/// SentTime is required exactly once: both bounds are 1.
		/// </summary>
		internal static int SentTimeMinCount
				{ /* SentTimeMinCount */
				get { /* get SentTimeMinCount */
					return(1);
					} /* get SentTimeMinCount */
				} /* SentTimeMinCount */
		internal static int SentTimeMaxCount
				{ /* SentTimeMaxCount */
				get { /* get SentTimeMaxCount */
					return(1);
					} /* get SentTimeMaxCount */
				} /* SentTimeMaxCount */
		internal int SentTimeCount
				{ /* SentTimeCount */
				get { /* get SentTimeCount */
					return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","SentTime"));
					} /* get SentTimeCount */
				} /* SentTimeCount */
		/// <summary>
		/// Parses the first SentTime child's text into a new UtcDateType each time it is read.
		/// </summary>
		internal UtcDateType SentTime
				{ /* SentTime */
				get { /* get SentTime */
					return(GetSentTimeAt(0));
					} /* get SentTime */
				} /* SentTime */
		internal static int GetSentTimeMinCount()
			{ /* GetSentTimeMinCount */
			return(1);
			} /* GetSentTimeMinCount */
		internal static int GetSentTimeMaxCount()
			{ /* GetSentTimeMaxCount */
			return(1);
			} /* GetSentTimeMaxCount */
		internal int GetSentTimeCount()
			{ /* GetSentTimeCount */
			return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","SentTime"));
			} /* GetSentTimeCount */
		internal bool HasSentTime()
				{ /* HasSentTime */
				return(HasDomChild(NodeType.Element,
					"http://www.surescripts.com/messaging","SentTime"));
				} /* HasSentTime */
		/// <summary>
		/// Returns an empty UtcDateType and leaves the DOM unchanged. Nothing appears in the header
		/// until it is added.
		/// </summary>
		internal UtcDateType NewSentTime()
				{ /* NewSentTime */
				return(new UtcDateType());
				} /* NewSentTime */
		/// <summary>
		/// Hands the element text to the UtcDateType string constructor. The rules for parsing that
		/// text belong to UtcDateType, not to this class.
		/// </summary>
		internal UtcDateType GetSentTimeAt(int index)
			{ /* GetSentTimeAt */
			return(new UtcDateType(GetDomNodeValue(GetDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","SentTime",index))));
			} /* GetSentTimeAt */
		internal XmlNode GetStartingSentTimeCursor()
			{ /* GetStartingSentTimeCursor */
			return(GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","SentTime"));
			} /* GetStartingSentTimeCursor */
		internal XmlNode GetAdvancedSentTimeCursor(XmlNode curNode)
			{ /* GetAdvancedSentTimeCursor */
			return(GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","SentTime",curNode));
			} /* GetAdvancedSentTimeCursor */
		/// <summary>
		/// Builds the value from curNode.InnerText. Reaching the end of the cursor chain and
		/// passing null throws XmlException.
		/// </summary>
		internal UtcDateType GetSentTimeValueAtCursor(XmlNode curNode)
			{ /* GetSentTimeValueAtCursor */
			if (curNode==null)
				throw new XmlException("Out of range");
			return(new UtcDateType(curNode.InnerText));
			} /* GetSentTimeValueAtCursor */
		internal UtcDateType GetSentTime()
			{ /* GetSentTime */
			return(GetSentTimeAt(0));
			} /* GetSentTime */
		internal void RemoveSentTimeAt(int index)
			{ /* RemoveSentTimeAt */
			RemoveDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","SentTime",index);
			} /* RemoveSentTimeAt */
		internal void RemoveSentTime()
			{ /* RemoveSentTime */
			RemoveSentTimeAt(0);
			} /* RemoveSentTime */
		/// <summary>
		/// Returns null when newValue reports IsNull. Otherwise it stores newValue.ToString() as
		/// text, and GetSentTimeAt later rebuilds a UtcDateType from that same text, so ToString
		/// and the string constructor must agree on format.
		/// </summary>
		internal XmlNode AddSentTime(UtcDateType newValue)
			{ /* AddSentTime */
			if (!(newValue.IsNull()))
				return(AppendDomChild(NodeType.Element,
						"http://www.surescripts.com/messaging","SentTime",newValue.ToString()));
			return(null);
			} /* AddSentTime */
		/// <summary>
		/// Silently does nothing for a value that reports IsNull. Otherwise the text goes in at the
		/// given position among SentTime children.
		/// </summary>
		internal void InsertSentTimeAt(UtcDateType newValue,int index)
			{ /* InsertSentTimeAt */
			if (!(newValue.IsNull()))
				InsertDomChildAt(NodeType.Element,
						"http://www.surescripts.com/messaging","SentTime",index,newValue.ToString());
			} /* InsertSentTimeAt */
		/// <summary>
		/// Replaces the text at the given position with newValue.ToString() and does not test
		/// IsNull first.
		/// </summary>
		internal void ReplaceSentTimeAt(UtcDateType newValue,int index)
			{ /* ReplaceSentTimeAt */
			ReplaceDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","SentTime",index,newValue.ToString());
			} /* ReplaceSentTimeAt */
		/// <summary>
		/// Foreach adapter for the optional Security child. It creates a SecurityEnumerator over
		/// the live DOM on each call.
		/// </summary>
		internal class SecurityCollection:IEnumerable
			{ /* SecurityCollection */
			private HeaderType parent;
			internal HeaderType Parent
				{ /* Parent */
				set { /* set Parent */
					parent=value;
					} /* set Parent */
				} /* Parent */
			IEnumerator IEnumerable.GetEnumerator()
				{ /* HeaderType.SecurityCollection.System.Collections.IEnumerable.GetEnumerator */
				return GetEnumerator();
				} /* HeaderType.SecurityCollection.System.Collections.IEnumerable.GetEnumerator */
			internal SecurityEnumerator GetEnumerator()
				{ /* GetEnumerator */
				return new SecurityEnumerator(parent);
				} /* GetEnumerator */
			} /* SecurityCollection */
		/// <summary>
		/// Yields SecurityType wrappers, building a new one from GetSecurityAt(nIndex) every time
		/// Current is read.
		/// </summary>
		internal class SecurityEnumerator:IEnumerator
		{ /* SecurityEnumerator */
			private readonly HeaderType parent;
			private int nIndex;
			internal SecurityEnumerator(HeaderType par)
				{ /* SecurityEnumerator */
				parent=par;
				nIndex=-1;
				} /* SecurityEnumerator */
			internal SecurityType Current
				{ /* HeaderType.SecurityEnumerator.Current */
				get { /* get HeaderType.SecurityEnumerator.Current */
					return(parent.GetSecurityAt(nIndex));
					} /* get HeaderType.SecurityEnumerator.Current */
				} /* HeaderType.SecurityEnumerator.Current */
			public void Reset()
				{ /* HeaderType.SecurityEnumerator.Reset */
				nIndex=-1;
				} /* HeaderType.SecurityEnumerator.Reset */
			public bool MoveNext()
				{ /* HeaderType.SecurityEnumerator.MoveNext */
				nIndex++;
				return(nIndex<parent.SecurityCount);
				} /* HeaderType.SecurityEnumerator.MoveNext */
			object IEnumerator.Current
				{ /* HeaderType.SecurityEnumerator.System.Collections.IEnumerator.Current */
				get { /* get HeaderType.SecurityEnumerator.System.Collections.IEnumerator.Current */
					return(Current);
					} /* get HeaderType.SecurityEnumerator.System.Collections.IEnumerator.Current */
				} /* HeaderType.SecurityEnumerator.System.Collections.IEnumerator.Current */
			} /* SecurityEnumerator */
		/// <summary>
		/// Optional and single: SecurityMinCount is 0 and SecurityMaxCount is 1.
		/// </summary>
		internal static int SecurityMinCount
				{ /* SecurityMinCount */
				get { /* get SecurityMinCount */
					return(0);
					} /* get SecurityMinCount */
				} /* SecurityMinCount */
		internal static int SecurityMaxCount
				{ /* SecurityMaxCount */
				get { /* get SecurityMaxCount */
					return(1);
					} /* get SecurityMaxCount */
				} /* SecurityMaxCount */
		internal int SecurityCount
				{ /* SecurityCount */
				get { /* get SecurityCount */
					return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","Security"));
					} /* get SecurityCount */
				} /* SecurityCount */
		/// <summary>
		/// Returns a wrapper for index 0 without checking HasSecurity. A header without Security
		/// should be tested first.
		/// </summary>
		internal SecurityType Security
				{ /* Security */
				get { /* get Security */
					return(GetSecurityAt(0));
					} /* get Security */
				} /* Security */
		internal static int GetSecurityMinCount()
			{ /* GetSecurityMinCount */
			return(0);
			} /* GetSecurityMinCount */
		internal static int GetSecurityMaxCount()
			{ /* GetSecurityMaxCount */
			return(1);
			} /* GetSecurityMaxCount */
		internal int GetSecurityCount()
			{ /* GetSecurityCount */
			return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","Security"));
			} /* GetSecurityCount */
		internal bool HasSecurity()
				{ /* HasSecurity */
				return(HasDomChild(NodeType.Element,
					"http://www.surescripts.com/messaging","Security"));
				} /* HasSecurity */
		/// <summary>
		/// Creates a detached Security element in the messaging namespace, owned by this header's
		/// document, and wraps it so its contents can be built before it is added.
		/// </summary>
		internal SecurityType NewSecurity()
				{ /* NewSecurity */
				return(new SecurityType(domNode.OwnerDocument.CreateElement("Security",
				"http://www.surescripts.com/messaging")));
				} /* NewSecurity */
		/// <summary>
		/// Each call wraps the chosen child in a new SecurityType. The index counts only Security
		/// elements.
		/// </summary>
		internal SecurityType GetSecurityAt(int index)
			{ /* GetSecurityAt */
			return(new SecurityType(GetDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","Security",index)));
			} /* GetSecurityAt */
		internal XmlNode GetStartingSecurityCursor()
			{ /* GetStartingSecurityCursor */
			return(GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","Security"));
			} /* GetStartingSecurityCursor */
		internal XmlNode GetAdvancedSecurityCursor(XmlNode curNode)
			{ /* GetAdvancedSecurityCursor */
			return(GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","Security",curNode));
			} /* GetAdvancedSecurityCursor */
		/// <summary>
		/// Null cursor means the walk has run past the last Security, and that case throws
		/// XmlException rather than returning a wrapper.
		/// </summary>
		internal SecurityType GetSecurityValueAtCursor(XmlNode curNode)
			{ /* GetSecurityValueAtCursor */
			if (curNode==null)
				throw new XmlException("Out of range");
			return(new SecurityType(curNode));
			} /* GetSecurityValueAtCursor */
		internal SecurityType GetSecurity()
			{ /* GetSecurity */
			return(GetSecurityAt(0));
			} /* GetSecurity */
		internal void RemoveSecurityAt(int index)
			{ /* RemoveSecurityAt */
			RemoveDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","Security",index);
			} /* RemoveSecurityAt */
		internal void RemoveSecurity()
			{ /* RemoveSecurity */
			RemoveSecurityAt(0);
			} /* RemoveSecurity */
		/// <summary>
		/// Unlike the text-valued Add methods, there is no IsNull guard; the result of
		/// AppendDomElement is returned as is. A value built by NewSecurity already carries the
		/// Security name, and the name is passed again here.
		/// </summary>
		internal XmlNode AddSecurity(SecurityType newValue)
			{ /* AddSecurity */
			return(AppendDomElement("http://www.surescripts.com/messaging","Security",newValue));
			} /* AddSecurity */
		internal void InsertSecurityAt(SecurityType newValue,int index)
			{ /* InsertSecurityAt */
			InsertDomElementAt("http://www.surescripts.com/messaging","Security",index,newValue);
			} /* InsertSecurityAt */
		/// <summary>
		/// Takes the structured value and a position among Security children, passing them to
		/// ReplaceDomElementAt with the arguments in the other order.
		/// </summary>
		internal void ReplaceSecurityAt(SecurityType newValue,int index)
			{ /* ReplaceSecurityAt */
			ReplaceDomElementAt("http://www.surescripts.com/messaging","Security",index,newValue);
			} /* ReplaceSecurityAt */
		/// <summary>
		/// Foreach adapter for SenderSoftware children. It keeps only the parent header and builds
		/// a new enumerator per loop.
		/// </summary>
		internal class SenderSoftwareCollection:IEnumerable
			{ /* SenderSoftwareCollection */
			private HeaderType parent;
			internal HeaderType Parent
				{ /* Parent */
				set { /* set Parent */
					parent=value;
					} /* set Parent */
				} /* Parent */
			IEnumerator IEnumerable.GetEnumerator()
				{ /* HeaderType.SenderSoftwareCollection.System.Collections.IEnumerable.GetEnumerator */
				return GetEnumerator();
				} /* HeaderType.SenderSoftwareCollection.System.Collections.IEnumerable.GetEnumerator */
			internal SenderSoftwareEnumerator GetEnumerator()
				{ /* GetEnumerator */
				return new SenderSoftwareEnumerator(parent);
				} /* GetEnumerator */
			} /* SenderSoftwareCollection */
		/// <summary>
		/// Yields SenderSoftwareType wrappers, recounting through SenderSoftwareCount on each
		/// MoveNext and refetching on each read of Current.
		/// </summary>
		internal class SenderSoftwareEnumerator:IEnumerator
		{ /* SenderSoftwareEnumerator */
			private readonly HeaderType parent;
			private int nIndex;
			internal SenderSoftwareEnumerator(HeaderType par)
				{ /* SenderSoftwareEnumerator */
				parent=par;
				nIndex=-1;
				} /* SenderSoftwareEnumerator */
			internal SenderSoftwareType Current
				{ /* HeaderType.SenderSoftwareEnumerator.Current */
				get { /* get HeaderType.SenderSoftwareEnumerator.Current */
					return(parent.GetSenderSoftwareAt(nIndex));
					} /* get HeaderType.SenderSoftwareEnumerator.Current */
				} /* HeaderType.SenderSoftwareEnumerator.Current */
			public void Reset()
				{ /* HeaderType.SenderSoftwareEnumerator.Reset */
				nIndex=-1;
				} /* HeaderType.SenderSoftwareEnumerator.Reset */
			public bool MoveNext()
				{ /* HeaderType.SenderSoftwareEnumerator.MoveNext */
				nIndex++;
				return(nIndex<parent.SenderSoftwareCount);
				} /* HeaderType.SenderSoftwareEnumerator.MoveNext */
			object IEnumerator.Current
				{ /* HeaderType.SenderSoftwareEnumerator.System.Collections.IEnumerator.Current */
				get { /* get HeaderType.SenderSoftwareEnumerator.System.Collections.IEnumerator.Current */
					return(Current);
					} /* get HeaderType.SenderSoftwareEnumerator.System.Collections.IEnumerator.Current */
				} /* HeaderType.SenderSoftwareEnumerator.System.Collections.IEnumerator.Current */
			} /* SenderSoftwareEnumerator */
		/// <summary>
		/// SenderSoftware is required once: the minimum and maximum are both 1, the same as To,
		/// From, MessageID and SentTime.
		/// </summary>
		internal static int SenderSoftwareMinCount
				{ /* SenderSoftwareMinCount */
				get { /* get SenderSoftwareMinCount */
					return(1);
					} /* get SenderSoftwareMinCount */
				} /* SenderSoftwareMinCount */
		internal static int SenderSoftwareMaxCount
				{ /* SenderSoftwareMaxCount */
				get { /* get SenderSoftwareMaxCount */
					return(1);
					} /* get SenderSoftwareMaxCount */
				} /* SenderSoftwareMaxCount */
		internal int SenderSoftwareCount
				{ /* SenderSoftwareCount */
				get { /* get SenderSoftwareCount */
					return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","SenderSoftware"));
					} /* get SenderSoftwareCount */
				} /* SenderSoftwareCount */
		/// <summary>
		/// Wraps index 0 without checking HasSenderSoftware. Because this element is required, a
		/// well-formed header has it at that index.
		/// </summary>
		internal SenderSoftwareType SenderSoftware
				{ /* SenderSoftware */
				get { /* get SenderSoftware */
					return(GetSenderSoftwareAt(0));
					} /* get SenderSoftware */
				} /* SenderSoftware */
		internal static int GetSenderSoftwareMinCount()
			{ /* GetSenderSoftwareMinCount */
			return(1);
			} /* GetSenderSoftwareMinCount */
		internal static int GetSenderSoftwareMaxCount()
			{ /* GetSenderSoftwareMaxCount */
			return(1);
			} /* GetSenderSoftwareMaxCount */
		internal int GetSenderSoftwareCount()
			{ /* GetSenderSoftwareCount */
			return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","SenderSoftware"));
			} /* GetSenderSoftwareCount */
		internal bool HasSenderSoftware()
				{ /* HasSenderSoftware */
				return(HasDomChild(NodeType.Element,
					"http://www.surescripts.com/messaging","SenderSoftware"));
				} /* HasSenderSoftware */
		/// <summary>
		/// Creates a detached SenderSoftware element with this header's owner document. It joins
		/// the tree only through AddSenderSoftware, InsertSenderSoftwareAt or
		/// ReplaceSenderSoftwareAt.
		/// </summary>
		internal SenderSoftwareType NewSenderSoftware()
				{ /* NewSenderSoftware */
				return(new SenderSoftwareType(domNode.OwnerDocument.CreateElement("SenderSoftware",
				"http://www.surescripts.com/messaging")));
				} /* NewSenderSoftware */
		/// <summary>
		/// Returns a fresh SenderSoftwareType around the chosen child. The index counts
		/// SenderSoftware elements only.
		/// </summary>
		internal SenderSoftwareType GetSenderSoftwareAt(int index)
			{ /* GetSenderSoftwareAt */
			return(new SenderSoftwareType(GetDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","SenderSoftware",index)));
			} /* GetSenderSoftwareAt */
		internal XmlNode GetStartingSenderSoftwareCursor()
			{ /* GetStartingSenderSoftwareCursor */
			return(GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","SenderSoftware"));
			} /* GetStartingSenderSoftwareCursor */
		internal XmlNode GetAdvancedSenderSoftwareCursor(XmlNode curNode)
			{ /* GetAdvancedSenderSoftwareCursor */
			return(GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","SenderSoftware",curNode));
			} /* GetAdvancedSenderSoftwareCursor */
		/// <summary>
		/// Wraps the node at the cursor. A null cursor throws XmlException with Out of range.
		/// </summary>
		internal SenderSoftwareType GetSenderSoftwareValueAtCursor(XmlNode curNode)
			{ /* GetSenderSoftwareValueAtCursor */
			if (curNode==null)
				throw new XmlException("Out of range");
			return(new SenderSoftwareType(curNode));
			} /* GetSenderSoftwareValueAtCursor */
		internal SenderSoftwareType GetSenderSoftware()
			{ /* GetSenderSoftware */
			return(GetSenderSoftwareAt(0));
			} /* GetSenderSoftware */
		internal void RemoveSenderSoftwareAt(int index)
			{ /* RemoveSenderSoftwareAt */
			RemoveDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","SenderSoftware",index);
			} /* RemoveSenderSoftwareAt */
		internal void RemoveSenderSoftware()
			{ /* RemoveSenderSoftware */
			RemoveSenderSoftwareAt(0);
			} /* RemoveSenderSoftware */
		/// <summary>
		/// Appends without consulting SenderSoftwareMaxCount, so a second SenderSoftware is not
		/// refused here. It returns the XmlNode from AppendDomElement.
		/// </summary>
		internal XmlNode AddSenderSoftware(SenderSoftwareType newValue)
			{ /* AddSenderSoftware */
			return(AppendDomElement("http://www.surescripts.com/messaging","SenderSoftware",newValue));
			} /* AddSenderSoftware */
		/// <summary>
		/// Value comes first and index second, while InsertDomElementAt takes the index before the
		/// value.
		/// </summary>
		internal void InsertSenderSoftwareAt(SenderSoftwareType newValue,int index)
			{ /* InsertSenderSoftwareAt */
			InsertDomElementAt("http://www.surescripts.com/messaging","SenderSoftware",index,newValue);
			} /* InsertSenderSoftwareAt */
		internal void ReplaceSenderSoftwareAt(SenderSoftwareType newValue,int index)
			{ /* ReplaceSenderSoftwareAt */
			ReplaceDomElementAt("http://www.surescripts.com/messaging","SenderSoftware",index,newValue);
			} /* ReplaceSenderSoftwareAt */
		/// <summary>
		/// Foreach adapter for the optional Mailbox child. It builds a MailboxEnumerator bound to
		/// this header on each call.
		/// </summary>
		internal class MailboxCollection:IEnumerable
			{ /* MailboxCollection */
			private HeaderType parent;
			internal HeaderType Parent
				{ /* Parent */
				set { /* set Parent */
					parent=value;
					} /* set Parent */
				} /* Parent */
			IEnumerator IEnumerable.GetEnumerator()
				{ /* HeaderType.MailboxCollection.System.Collections.IEnumerable.GetEnumerator */
				return GetEnumerator();
				} /* HeaderType.MailboxCollection.System.Collections.IEnumerable.GetEnumerator */
			internal MailboxEnumerator GetEnumerator()
				{ /* GetEnumerator */
				return new MailboxEnumerator(parent);
				} /* GetEnumerator */
			} /* MailboxCollection */
		/// <summary>
		/// Yields MailboxType wrappers and re-reads the DOM on each step, like every other
		/// enumerator in this class.
		/// </summary>
		internal class MailboxEnumerator:IEnumerator
		{ /* MailboxEnumerator */
			private readonly HeaderType parent;
			private int nIndex;
			internal MailboxEnumerator(HeaderType par)
				{ /* MailboxEnumerator */
				parent=par;
				nIndex=-1;
				} /* MailboxEnumerator */
			internal MailboxType Current
				{ /* HeaderType.MailboxEnumerator.Current */
				get { /* get HeaderType.MailboxEnumerator.Current */
					return(parent.GetMailboxAt(nIndex));
					} /* get HeaderType.MailboxEnumerator.Current */
				} /* HeaderType.MailboxEnumerator.Current */
			public void Reset()
				{ /* HeaderType.MailboxEnumerator.Reset */
				nIndex=-1;
				} /* HeaderType.MailboxEnumerator.Reset */
			public bool MoveNext()
				{ /* HeaderType.MailboxEnumerator.MoveNext */
				nIndex++;
				return(nIndex<parent.MailboxCount);
				} /* HeaderType.MailboxEnumerator.MoveNext */
			object IEnumerator.Current
				{ /* HeaderType.MailboxEnumerator.System.Collections.IEnumerator.Current */
				get { /* get HeaderType.MailboxEnumerator.System.Collections.IEnumerator.Current */
					return(Current);
					} /* get HeaderType.MailboxEnumerator.System.Collections.IEnumerator.Current */
				} /* HeaderType.MailboxEnumerator.System.Collections.IEnumerator.Current */
			} /* MailboxEnumerator */
		/// <summary>
		/// Optional and single: MailboxMinCount is 0 and MailboxMaxCount is 1.
		/// </summary>
		internal static int MailboxMinCount
				{ /* MailboxMinCount */
				get { /* get MailboxMinCount */
					return(0);
					} /* get MailboxMinCount */
				} /* MailboxMinCount */
		internal static int MailboxMaxCount
				{ /* MailboxMaxCount */
				get { /* get MailboxMaxCount */
					return(1);
					} /* get MailboxMaxCount */
				} /* MailboxMaxCount */
		internal int MailboxCount
				{ /* MailboxCount */
				get { /* get MailboxCount */
					return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","Mailbox"));
					} /* get MailboxCount */
				} /* MailboxCount */
		/// <summary>
		/// Passes index 0 straight to GetMailboxAt. Since the element is optional, test HasMailbox
		/// first.
		/// </summary>
		internal MailboxType Mailbox
				{ /* Mailbox */
				get { /* get Mailbox */
					return(GetMailboxAt(0));
					} /* get Mailbox */
				} /* Mailbox */
		internal static int GetMailboxMinCount()
			{ /* GetMailboxMinCount */
			return(0);
			} /* GetMailboxMinCount */
		internal static int GetMailboxMaxCount()
			{ /* GetMailboxMaxCount */
			return(1);
			} /* GetMailboxMaxCount */
		internal int GetMailboxCount()
			{ /* GetMailboxCount */
			return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","Mailbox"));
			} /* GetMailboxCount */
		internal bool HasMailbox()
				{ /* HasMailbox */
				return(HasDomChild(NodeType.Element,
					"http://www.surescripts.com/messaging","Mailbox"));
				} /* HasMailbox */
		/// <summary>
		/// Creates a detached Mailbox element owned by the same document, ready to be filled and
		/// then added.
		/// </summary>
		internal MailboxType NewMailbox()
				{ /* NewMailbox */
				return(new MailboxType(domNode.OwnerDocument.CreateElement("Mailbox",
				"http://www.surescripts.com/messaging")));
				} /* NewMailbox */
		/// <summary>
		/// Returns a new MailboxType around the chosen Mailbox child on every call.
		/// </summary>
		internal MailboxType GetMailboxAt(int index)
			{ /* GetMailboxAt */
			return(new MailboxType(GetDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","Mailbox",index)));
			} /* GetMailboxAt */
		internal XmlNode GetStartingMailboxCursor()
			{ /* GetStartingMailboxCursor */
			return(GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","Mailbox"));
			} /* GetStartingMailboxCursor */
		internal XmlNode GetAdvancedMailboxCursor(XmlNode curNode)
			{ /* GetAdvancedMailboxCursor */
			return(GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","Mailbox",curNode));
			} /* GetAdvancedMailboxCursor */
		/// <summary>
		/// Throws XmlException on a null cursor. Otherwise it wraps curNode directly without
		/// checking its name.
		/// </summary>
		internal MailboxType GetMailboxValueAtCursor(XmlNode curNode)
			{ /* GetMailboxValueAtCursor */
			if (curNode==null)
				throw new XmlException("Out of range");
			return(new MailboxType(curNode));
			} /* GetMailboxValueAtCursor */
		internal MailboxType GetMailbox()
			{ /* GetMailbox */
			return(GetMailboxAt(0));
			} /* GetMailbox */
		internal void RemoveMailboxAt(int index)
			{ /* RemoveMailboxAt */
			RemoveDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","Mailbox",index);
			} /* RemoveMailboxAt */
		internal void RemoveMailbox()
			{ /* RemoveMailbox */
			RemoveMailboxAt(0);
			} /* RemoveMailbox */
		/// <summary>
		/// Appends under the name Mailbox and returns the node from AppendDomElement.
		/// MailboxMaxCount is not consulted.
		/// </summary>
		internal XmlNode AddMailbox(MailboxType newValue)
			{ /* AddMailbox */
			return(AppendDomElement("http://www.surescripts.com/messaging","Mailbox",newValue));
			} /* AddMailbox */
		internal void InsertMailboxAt(MailboxType newValue,int index)
			{ /* InsertMailboxAt */
			InsertDomElementAt("http://www.surescripts.com/messaging","Mailbox",index,newValue);
			} /* InsertMailboxAt */
		/// <summary>
		/// Replaces the Mailbox at the given position; the value and index are passed to
		/// ReplaceDomElementAt in the other order.
		/// </summary>
		internal void ReplaceMailboxAt(MailboxType newValue,int index)
			{ /* ReplaceMailboxAt */
			ReplaceDomElementAt("http://www.surescripts.com/messaging","Mailbox",index,newValue);
			} /* ReplaceMailboxAt */
		/// <summary>
		/// Foreach adapter for the optional TestMessage child. Each GetEnumerator call starts a new
		/// walk over the live DOM.
		/// </summary>
		internal class TestMessageCollection:IEnumerable
			{ /* TestMessageCollection */
			private HeaderType parent;
			internal HeaderType Parent
				{ /* Parent */
				set { /* set Parent */
					parent=value;
					} /* set Parent */
				} /* Parent */
			IEnumerator IEnumerable.GetEnumerator()
				{ /* HeaderType.TestMessageCollection.System.Collections.IEnumerable.GetEnumerator */
				return GetEnumerator();
				} /* HeaderType.TestMessageCollection.System.Collections.IEnumerable.GetEnumerator */
			internal TestMessageEnumerator GetEnumerator()
				{ /* GetEnumerator */
				return new TestMessageEnumerator(parent);
				} /* GetEnumerator */
			} /* TestMessageCollection */
		/// <summary>
		/// Yields n1 values, each built from the child's text by GetTestMessageAt whenever Current
		/// is read.
		/// </summary>
		internal class TestMessageEnumerator:IEnumerator
		{ /* TestMessageEnumerator */
			private readonly HeaderType parent;
			private int nIndex;
			internal TestMessageEnumerator(HeaderType par)
				{ /* TestMessageEnumerator */
				parent=par;
				nIndex=-1;
				} /* TestMessageEnumerator */
			internal n1 Current
				{ /* HeaderType.TestMessageEnumerator.Current */
				get { /* get HeaderType.TestMessageEnumerator.Current */
					return(parent.GetTestMessageAt(nIndex));
					} /* get HeaderType.TestMessageEnumerator.Current */
				} /* HeaderType.TestMessageEnumerator.Current */
			public void Reset()
				{ /* HeaderType.TestMessageEnumerator.Reset */
				nIndex=-1;
				} /* HeaderType.TestMessageEnumerator.Reset */
			public bool MoveNext()
				{ /* HeaderType.TestMessageEnumerator.MoveNext */
				nIndex++;
				return(nIndex<parent.TestMessageCount);
				} /* HeaderType.TestMessageEnumerator.MoveNext */
			object IEnumerator.Current
				{ /* HeaderType.TestMessageEnumerator.System.Collections.IEnumerator.Current */
				get { /* get HeaderType.TestMessageEnumerator.System.Collections.IEnumerator.Current */
					return(Current);
					} /* get HeaderType.TestMessageEnumerator.System.Collections.IEnumerator.Current */
				} /* HeaderType.TestMessageEnumerator.System.Collections.IEnumerator.Current */
			} /* TestMessageEnumerator */
		/// <summary>
		/// Optional and single: TestMessageMinCount is 0 and TestMessageMaxCount is 1.
		/// </summary>
		internal static int TestMessageMinCount
				{ /* TestMessageMinCount */
				get { /* get TestMessageMinCount */
					return(0);
					} /* get TestMessageMinCount */
				} /* TestMessageMinCount */
		internal static int TestMessageMaxCount
				{ /* TestMessageMaxCount */
				get { /* get TestMessageMaxCount */
					return(1);
					} /* get TestMessageMaxCount */
				} /* TestMessageMaxCount */
		internal int TestMessageCount
				{ /* TestMessageCount */
				get { /* get TestMessageCount */
					return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","TestMessage"));
					} /* get TestMessageCount */
				} /* TestMessageCount */
		/// <summary>
		/// Reads index 0 as text into a new n1 and does not check HasTestMessage first.
		/// </summary>
		internal n1 TestMessage
				{ /* TestMessage */
				get { /* get TestMessage */
					return(GetTestMessageAt(0));
					} /* get TestMessage */
				} /* TestMessage */
		internal static int GetTestMessageMinCount()
			{ /* GetTestMessageMinCount */
			return(0);
			} /* GetTestMessageMinCount */
		internal static int GetTestMessageMaxCount()
			{ /* GetTestMessageMaxCount */
			return(1);
			} /* GetTestMessageMaxCount */
		internal int GetTestMessageCount()
			{ /* GetTestMessageCount */
			return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","TestMessage"));
			} /* GetTestMessageCount */
		internal bool HasTestMessage()
				{ /* HasTestMessage */
				return(HasDomChild(NodeType.Element,
					"http://www.surescripts.com/messaging","TestMessage"));
				} /* HasTestMessage */
		/// <summary>
		/// Returns a default n1 and adds nothing to the DOM. The element only exists after
		/// AddTestMessage or InsertTestMessageAt.
		/// </summary>
		internal n1 NewTestMessage()
				{ /* NewTestMessage */
				return(new n1());
				} /* NewTestMessage */
		/// <summary>
		/// Passes the GetDomNodeValue text of the chosen TestMessage child to the n1 constructor.
		/// </summary>
		internal n1 GetTestMessageAt(int index)
			{ /* GetTestMessageAt */
			return(new n1(GetDomNodeValue(GetDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","TestMessage",index))));
			} /* GetTestMessageAt */
		internal XmlNode GetStartingTestMessageCursor()
			{ /* GetStartingTestMessageCursor */
			return(GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","TestMessage"));
			} /* GetStartingTestMessageCursor */
		internal XmlNode GetAdvancedTestMessageCursor(XmlNode curNode)
			{ /* GetAdvancedTestMessageCursor */
			return(GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","TestMessage",curNode));
			} /* GetAdvancedTestMessageCursor */
		/// <summary>
		/// Reads InnerText rather than going through GetDomNodeValue. A null cursor throws
		/// XmlException.
		/// </summary>
		internal n1 GetTestMessageValueAtCursor(XmlNode curNode)
			{ /* GetTestMessageValueAtCursor */
			if (curNode==null)
				throw new XmlException("Out of range");
			return(new n1(curNode.InnerText));
			} /* GetTestMessageValueAtCursor */
		internal n1 GetTestMessage()
			{ /* GetTestMessage */
			return(GetTestMessageAt(0));
			} /* GetTestMessage */
		internal void RemoveTestMessageAt(int index)
			{ /* RemoveTestMessageAt */
			RemoveDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","TestMessage",index);
			} /* RemoveTestMessageAt */
		internal void RemoveTestMessage()
			{ /* RemoveTestMessage */
			RemoveTestMessageAt(0);
			} /* RemoveTestMessage */
		/// <summary>
		/// When newValue.IsNull() is true, nothing is appended and null is returned. Otherwise the
		/// element text is newValue.ToString().
		/// </summary>
		internal XmlNode AddTestMessage(n1 newValue)
			{ /* AddTestMessage */
			if (!(newValue.IsNull()))
				return(AppendDomChild(NodeType.Element,
						"http://www.surescripts.com/messaging","TestMessage",newValue.ToString()));
			return(null);
			} /* AddTestMessage */
		/// <summary>
		/// Values that report IsNull are skipped with no signal, and the others are inserted among
		/// TestMessage children at the given index.
		/// </summary>
		internal void InsertTestMessageAt(n1 newValue,int index)
			{ /* InsertTestMessageAt */
			if (!(newValue.IsNull()))
				InsertDomChildAt(NodeType.Element,
						"http://www.surescripts.com/messaging","TestMessage",index,newValue.ToString());
			} /* InsertTestMessageAt */
		/// <summary>
		/// Stores newValue.ToString() at the given position, including for values that report
		/// IsNull.
		/// </summary>
		internal void ReplaceTestMessageAt(n1 newValue,int index)
			{ /* ReplaceTestMessageAt */
			ReplaceDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","TestMessage",index,newValue.ToString());
			} /* ReplaceTestMessageAt */
		/// <summary>
		/// Foreach adapter for the optional RxReferenceNumber child, holding only the parent
		/// header.
		/// </summary>
		internal class RxReferenceNumberCollection:IEnumerable
			{ /* RxReferenceNumberCollection */
			private HeaderType parent;
			internal HeaderType Parent
				{ /* Parent */
				set { /* set Parent */
					parent=value;
					} /* set Parent */
				} /* Parent */
			IEnumerator IEnumerable.GetEnumerator()
				{ /* HeaderType.RxReferenceNumberCollection.System.Collections.IEnumerable.GetEnumerator */
				return GetEnumerator();
				} /* HeaderType.RxReferenceNumberCollection.System.Collections.IEnumerable.GetEnumerator */
			internal RxReferenceNumberEnumerator GetEnumerator()
				{ /* GetEnumerator */
				return new RxReferenceNumberEnumerator(parent);
				} /* GetEnumerator */
			} /* RxReferenceNumberCollection */
		/// <summary>
		/// Yields an__35M values, the same item type MessageIDEnumerator yields, each read from the
		/// text of the indexed RxReferenceNumber child.
		/// </summary>
		internal class RxReferenceNumberEnumerator:IEnumerator
		{ /* RxReferenceNumberEnumerator */
			private readonly HeaderType parent;
			private int nIndex;
			internal RxReferenceNumberEnumerator(HeaderType par)
				{ /* RxReferenceNumberEnumerator */
				parent=par;
				nIndex=-1;
				} /* RxReferenceNumberEnumerator */
			internal an__35M Current
				{ /* HeaderType.RxReferenceNumberEnumerator.Current */
				get { /* get HeaderType.RxReferenceNumberEnumerator.Current */
					return(parent.GetRxReferenceNumberAt(nIndex));
					} /* get HeaderType.RxReferenceNumberEnumerator.Current */
				} /* HeaderType.RxReferenceNumberEnumerator.Current */
			public void Reset()
				{ /* HeaderType.RxReferenceNumberEnumerator.Reset */
				nIndex=-1;
				} /* HeaderType.RxReferenceNumberEnumerator.Reset */
			public bool MoveNext()
				{ /* HeaderType.RxReferenceNumberEnumerator.MoveNext */
				nIndex++;
				return(nIndex<parent.RxReferenceNumberCount);
				} /* HeaderType.RxReferenceNumberEnumerator.MoveNext */
			object IEnumerator.Current
				{ /* HeaderType.RxReferenceNumberEnumerator.System.Collections.IEnumerator.Current */
				get { /* get HeaderType.RxReferenceNumberEnumerator.System.Collections.IEnumerator.Current */
					return(Current);
					} /* get HeaderType.RxReferenceNumberEnumerator.System.Collections.IEnumerator.Current */
				} /* HeaderType.RxReferenceNumberEnumerator.System.Collections.IEnumerator.Current */
			} /* RxReferenceNumberEnumerator */
		/// <summary>
		/// Optional and single: RxReferenceNumberMinCount is 0 and RxReferenceNumberMaxCount is 1,
		/// unlike MessageID, which shares its value type but is required.
		/// </summary>
		internal static int RxReferenceNumberMinCount
				{ /* RxReferenceNumberMinCount */
				get { /* get RxReferenceNumberMinCount */
					return(0);
					} /* get RxReferenceNumberMinCount */
				} /* RxReferenceNumberMinCount */
		internal static int RxReferenceNumberMaxCount
				{ /* RxReferenceNumberMaxCount */
				get { /* get RxReferenceNumberMaxCount */
					return(1);
					} /* get RxReferenceNumberMaxCount */
				} /* RxReferenceNumberMaxCount */
		internal int RxReferenceNumberCount
				{ /* RxReferenceNumberCount */
				get { /* get RxReferenceNumberCount */
					return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","RxReferenceNumber"));
					} /* get RxReferenceNumberCount */
				} /* RxReferenceNumberCount */
		/// <summary>
		/// Reads index 0 into a new an__35M. Call HasRxReferenceNumber first, because the element
		/// may be absent.
		/// </summary>
		internal an__35M RxReferenceNumber
				{ /* RxReferenceNumber */
				get { /* get RxReferenceNumber */
					return(GetRxReferenceNumberAt(0));
					} /* get RxReferenceNumber */
				} /* RxReferenceNumber */
		internal static int GetRxReferenceNumberMinCount()
			{ /* GetRxReferenceNumberMinCount */
			return(0);
			} /* GetRxReferenceNumberMinCount */
		internal static int GetRxReferenceNumberMaxCount()
			{ /* GetRxReferenceNumberMaxCount */
			return(1);
			} /* GetRxReferenceNumberMaxCount */
		internal int GetRxReferenceNumberCount()
			{ /* GetRxReferenceNumberCount */
			return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","RxReferenceNumber"));
			} /* GetRxReferenceNumberCount */
		internal bool HasRxReferenceNumber()
				{ /* HasRxReferenceNumber */
				return(HasDomChild(NodeType.Element,
					"http://www.surescripts.com/messaging","RxReferenceNumber"));
				} /* HasRxReferenceNumber */
		/// <summary>
		/// Gives back a default an__35M with no DOM change.
		/// </summary>
		internal an__35M NewRxReferenceNumber()
				{ /* NewRxReferenceNumber */
				return(new an__35M());
				} /* NewRxReferenceNumber */
		/// <summary>
		/// Converts the GetDomNodeValue text of the chosen child into an an__35M, counting only
		/// RxReferenceNumber elements for the index.
		/// </summary>
		internal an__35M GetRxReferenceNumberAt(int index)
			{ /* GetRxReferenceNumberAt */
			return(new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","RxReferenceNumber",index))));
			} /* GetRxReferenceNumberAt */
		internal XmlNode GetStartingRxReferenceNumberCursor()
			{ /* GetStartingRxReferenceNumberCursor */
			return(GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","RxReferenceNumber"));
			} /* GetStartingRxReferenceNumberCursor */
		internal XmlNode GetAdvancedRxReferenceNumberCursor(XmlNode curNode)
			{ /* GetAdvancedRxReferenceNumberCursor */
			return(GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","RxReferenceNumber",curNode));
			} /* GetAdvancedRxReferenceNumberCursor */
		/// <summary>
		/// Converts curNode.InnerText into an an__35M. A null cursor throws XmlException with Out
		/// of range.
		/// </summary>
		internal an__35M GetRxReferenceNumberValueAtCursor(XmlNode curNode)
			{ /* GetRxReferenceNumberValueAtCursor */
			if (curNode==null)
				throw new XmlException("Out of range");
			return(new an__35M(curNode.InnerText));
			} /* GetRxReferenceNumberValueAtCursor */
		internal an__35M GetRxReferenceNumber()
			{ /* GetRxReferenceNumber */
			return(GetRxReferenceNumberAt(0));
			} /* GetRxReferenceNumber */
		internal void RemoveRxReferenceNumberAt(int index)
			{ /* RemoveRxReferenceNumberAt */
			RemoveDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","RxReferenceNumber",index);
			} /* RemoveRxReferenceNumberAt */
		internal void RemoveRxReferenceNumber()
			{ /* RemoveRxReferenceNumber */
			RemoveRxReferenceNumberAt(0);
			} /* RemoveRxReferenceNumber */
		/// <summary>
		/// Returns null for a value that reports IsNull and adds nothing. Otherwise it appends the
		/// value's ToString text under RxReferenceNumber.
		/// </summary>
		internal XmlNode AddRxReferenceNumber(an__35M newValue)
			{ /* AddRxReferenceNumber */
			if (!(newValue.IsNull()))
				return(AppendDomChild(NodeType.Element,
						"http://www.surescripts.com/messaging","RxReferenceNumber",newValue.ToString()));
			return(null);
			} /* AddRxReferenceNumber */
		/// <summary>
		/// The IsNull guard makes this a silent no-op for null values.
		/// </summary>
		internal void InsertRxReferenceNumberAt(an__35M newValue,int index)
			{ /* InsertRxReferenceNumberAt */
			if (!(newValue.IsNull()))
				InsertDomChildAt(NodeType.Element,
						"http://www.surescripts.com/messaging","RxReferenceNumber",index,newValue.ToString());
			} /* InsertRxReferenceNumberAt */
		/// <summary>
		/// No IsNull test is made here, so the ToString text of any value replaces the chosen
		/// child's content.
		/// </summary>
		internal void ReplaceRxReferenceNumberAt(an__35M newValue,int index)
			{ /* ReplaceRxReferenceNumberAt */
			ReplaceDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","RxReferenceNumber",index,newValue.ToString());
			} /* ReplaceRxReferenceNumberAt */
		/// <summary>
		/// Foreach adapter for the optional TertiaryIdentifier child.
		/// </summary>
		internal class TertiaryIdentifierCollection:IEnumerable
			{ /* TertiaryIdentifierCollection */
			private HeaderType parent;
			internal HeaderType Parent
				{ /* Parent */
				set { /* set Parent */
					parent=value;
					} /* set Parent */
				} /* Parent */
			IEnumerator IEnumerable.GetEnumerator()
				{ /* HeaderType.TertiaryIdentifierCollection.System.Collections.IEnumerable.GetEnumerator */
				return GetEnumerator();
				} /* HeaderType.TertiaryIdentifierCollection.System.Collections.IEnumerable.GetEnumerator */
			internal TertiaryIdentifierEnumerator GetEnumerator()
				{ /* GetEnumerator */
				return new TertiaryIdentifierEnumerator(parent);
				} /* GetEnumerator */
			} /* TertiaryIdentifierCollection */
		/// <summary>
		/// Yields an__3 values, one fresh value per read of Current, parsed from the indexed
		/// child's text.
		/// </summary>
		internal class TertiaryIdentifierEnumerator:IEnumerator
		{ /* TertiaryIdentifierEnumerator */
			private readonly HeaderType parent;
			private int nIndex;
			internal TertiaryIdentifierEnumerator(HeaderType par)
				{ /* TertiaryIdentifierEnumerator */
				parent=par;
				nIndex=-1;
				} /* TertiaryIdentifierEnumerator */
			internal an__3 Current
				{ /* HeaderType.TertiaryIdentifierEnumerator.Current */
				get { /* get HeaderType.TertiaryIdentifierEnumerator.Current */
					return(parent.GetTertiaryIdentifierAt(nIndex));
					} /* get HeaderType.TertiaryIdentifierEnumerator.Current */
				} /* HeaderType.TertiaryIdentifierEnumerator.Current */
			public void Reset()
				{ /* HeaderType.TertiaryIdentifierEnumerator.Reset */
				nIndex=-1;
				} /* HeaderType.TertiaryIdentifierEnumerator.Reset */
			public bool MoveNext()
				{ /* HeaderType.TertiaryIdentifierEnumerator.MoveNext */
				nIndex++;
				return(nIndex<parent.TertiaryIdentifierCount);
				} /* HeaderType.TertiaryIdentifierEnumerator.MoveNext */
			object IEnumerator.Current
				{ /* HeaderType.TertiaryIdentifierEnumerator.System.Collections.IEnumerator.Current */
				get { /* get HeaderType.TertiaryIdentifierEnumerator.System.Collections.IEnumerator.Current */
					return(Current);
					} /* get HeaderType.TertiaryIdentifierEnumerator.System.Collections.IEnumerator.Current */
				} /* HeaderType.TertiaryIdentifierEnumerator.System.Collections.IEnumerator.Current */
			} /* TertiaryIdentifierEnumerator */
		/// <summary>
		/// Optional and single: TertiaryIdentifierMinCount is 0 and TertiaryIdentifierMaxCount is
		/// 1.
		/// </summary>
		internal static int TertiaryIdentifierMinCount
				{ /* TertiaryIdentifierMinCount */
				get { /* get TertiaryIdentifierMinCount */
					return(0);
					} /* get TertiaryIdentifierMinCount */
				} /* TertiaryIdentifierMinCount */
		internal static int TertiaryIdentifierMaxCount
				{ /* TertiaryIdentifierMaxCount */
				get { /* get TertiaryIdentifierMaxCount */
					return(1);
					} /* get TertiaryIdentifierMaxCount */
				} /* TertiaryIdentifierMaxCount */
		internal int TertiaryIdentifierCount
				{ /* TertiaryIdentifierCount */
				get { /* get TertiaryIdentifierCount */
					return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","TertiaryIdentifier"));
					} /* get TertiaryIdentifierCount */
				} /* TertiaryIdentifierCount */
		/// <summary>
		/// Reads index 0 without a presence check; pair it with HasTertiaryIdentifier.
		/// </summary>
		internal an__3 TertiaryIdentifier
				{ /* TertiaryIdentifier */
				get { /* get TertiaryIdentifier */
					return(GetTertiaryIdentifierAt(0));
					} /* get TertiaryIdentifier */
				} /* TertiaryIdentifier */
		internal static int GetTertiaryIdentifierMinCount()
			{ /* GetTertiaryIdentifierMinCount */
			return(0);
			} /* GetTertiaryIdentifierMinCount */
		internal static int GetTertiaryIdentifierMaxCount()
			{ /* GetTertiaryIdentifierMaxCount */
			return(1);
			} /* GetTertiaryIdentifierMaxCount */
		internal int GetTertiaryIdentifierCount()
			{ /* GetTertiaryIdentifierCount */
			return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","TertiaryIdentifier"));
			} /* GetTertiaryIdentifierCount */
		internal bool HasTertiaryIdentifier()
				{ /* HasTertiaryIdentifier */
				return(HasDomChild(NodeType.Element,
					"http://www.surescripts.com/messaging","TertiaryIdentifier"));
				} /* HasTertiaryIdentifier */
		/// <summary>
		/// Returns a default an__3 and creates no element.
		/// </summary>
		internal an__3 NewTertiaryIdentifier()
				{ /* NewTertiaryIdentifier */
				return(new an__3());
				} /* NewTertiaryIdentifier */
		/// <summary>
		/// Passes the text of the chosen TertiaryIdentifier child to the an__3 constructor.
		/// </summary>
		internal an__3 GetTertiaryIdentifierAt(int index)
			{ /* GetTertiaryIdentifierAt */
			return(new an__3(GetDomNodeValue(GetDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","TertiaryIdentifier",index))));
			} /* GetTertiaryIdentifierAt */
		internal XmlNode GetStartingTertiaryIdentifierCursor()
			{ /* GetStartingTertiaryIdentifierCursor */
			return(GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","TertiaryIdentifier"));
			} /* GetStartingTertiaryIdentifierCursor */
		internal XmlNode GetAdvancedTertiaryIdentifierCursor(XmlNode curNode)
			{ /* GetAdvancedTertiaryIdentifierCursor */
			return(GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","TertiaryIdentifier",curNode));
			} /* GetAdvancedTertiaryIdentifierCursor */
		/// <summary>
		/// Uses curNode.InnerText and throws XmlException when the cursor is null.
		/// </summary>
		internal an__3 GetTertiaryIdentifierValueAtCursor(XmlNode curNode)
			{ /* GetTertiaryIdentifierValueAtCursor */
			if (curNode==null)
				throw new XmlException("Out of range");
			return(new an__3(curNode.InnerText));
			} /* GetTertiaryIdentifierValueAtCursor */
		internal an__3 GetTertiaryIdentifier()
			{ /* GetTertiaryIdentifier */
			return(GetTertiaryIdentifierAt(0));
			} /* GetTertiaryIdentifier */
		internal void RemoveTertiaryIdentifierAt(int index)
			{ /* RemoveTertiaryIdentifierAt */
			RemoveDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","TertiaryIdentifier",index);
			} /* RemoveTertiaryIdentifierAt */
		internal void RemoveTertiaryIdentifier()
			{ /* RemoveTertiaryIdentifier */
			RemoveTertiaryIdentifierAt(0);
			} /* RemoveTertiaryIdentifier */
		/// <summary>
		/// Appends only when newValue.IsNull() is false, returning the new node. Otherwise it
		/// returns null and leaves the DOM unchanged.
		/// </summary>
		internal XmlNode AddTertiaryIdentifier(an__3 newValue)
			{ /* AddTertiaryIdentifier */
			if (!(newValue.IsNull()))
				return(AppendDomChild(NodeType.Element,
						"http://www.surescripts.com/messaging","TertiaryIdentifier",newValue.ToString()));
			return(null);
			} /* AddTertiaryIdentifier */
		/// <summary>
		/// Inserts the value's ToString text at the given index among TertiaryIdentifier children.
		/// Values that report IsNull are skipped silently.
		/// </summary>
		internal void InsertTertiaryIdentifierAt(an__3 newValue,int index)
			{ /* InsertTertiaryIdentifierAt */
			if (!(newValue.IsNull()))
				InsertDomChildAt(NodeType.Element,
						"http://www.surescripts.com/messaging","TertiaryIdentifier",index,newValue.ToString());
			} /* InsertTertiaryIdentifierAt */
		/// <summary>
		/// Writes newValue.ToString() without first asking IsNull.
		/// </summary>
		internal void ReplaceTertiaryIdentifierAt(an__3 newValue,int index)
			{ /* ReplaceTertiaryIdentifierAt */
			ReplaceDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","TertiaryIdentifier",index,newValue.ToString());
			} /* ReplaceTertiaryIdentifierAt */
		/// <summary>
		/// Foreach adapter for the optional PrescriberOrderNumber child.
		/// </summary>
		internal class PrescriberOrderNumberCollection:IEnumerable
			{ /* PrescriberOrderNumberCollection */
			private HeaderType parent;
			internal HeaderType Parent
				{ /* Parent */
				set { /* set Parent */
					parent=value;
					} /* set Parent */
				} /* Parent */
			IEnumerator IEnumerable.GetEnumerator()
				{ /* HeaderType.PrescriberOrderNumberCollection.System.Collections.IEnumerable.GetEnumerator */
				return GetEnumerator();
				} /* HeaderType.PrescriberOrderNumberCollection.System.Collections.IEnumerable.GetEnumerator */
			internal PrescriberOrderNumberEnumerator GetEnumerator()
				{ /* GetEnumerator */
				return new PrescriberOrderNumberEnumerator(parent);
				} /* GetEnumerator */
			} /* PrescriberOrderNumberCollection */
		/// <summary>
		/// Yields an__35 values, the same item type as RelatesToMessageIDEnumerator, reading the
		/// PrescriberOrderNumber child at nIndex on every access.
		/// </summary>
		internal class PrescriberOrderNumberEnumerator:IEnumerator
		{ /* PrescriberOrderNumberEnumerator */
			private readonly HeaderType parent;
			private int nIndex;
			internal PrescriberOrderNumberEnumerator(HeaderType par)
				{ /* PrescriberOrderNumberEnumerator */
				parent=par;
				nIndex=-1;
				} /* PrescriberOrderNumberEnumerator */
			internal an__35 Current
				{ /* HeaderType.PrescriberOrderNumberEnumerator.Current */
				get { /* get HeaderType.PrescriberOrderNumberEnumerator.Current */
					return(parent.GetPrescriberOrderNumberAt(nIndex));
					} /* get HeaderType.PrescriberOrderNumberEnumerator.Current */
				} /* HeaderType.PrescriberOrderNumberEnumerator.Current */
			public void Reset()
				{ /* HeaderType.PrescriberOrderNumberEnumerator.Reset */
				nIndex=-1;
				} /* HeaderType.PrescriberOrderNumberEnumerator.Reset */
			public bool MoveNext()
				{ /* HeaderType.PrescriberOrderNumberEnumerator.MoveNext */
				nIndex++;
				return(nIndex<parent.PrescriberOrderNumberCount);
				} /* HeaderType.PrescriberOrderNumberEnumerator.MoveNext */
			object IEnumerator.Current
				{ /* HeaderType.PrescriberOrderNumberEnumerator.System.Collections.IEnumerator.Current */
				get { /* get HeaderType.PrescriberOrderNumberEnumerator.System.Collections.IEnumerator.Current */
					return(Current);
					} /* get HeaderType.PrescriberOrderNumberEnumerator.System.Collections.IEnumerator.Current */
				} /* HeaderType.PrescriberOrderNumberEnumerator.System.Collections.IEnumerator.Current */
			} /* PrescriberOrderNumberEnumerator */
		/// <summary>
		/// Optional and single: PrescriberOrderNumberMinCount is 0 and
		/// PrescriberOrderNumberMaxCount is 1.
		/// </summary>
		internal static int PrescriberOrderNumberMinCount
				{ /* PrescriberOrderNumberMinCount */
				get { /* get PrescriberOrderNumberMinCount */
					return(0);
					} /* get PrescriberOrderNumberMinCount */
				} /* PrescriberOrderNumberMinCount */
		internal static int PrescriberOrderNumberMaxCount
				{ /* PrescriberOrderNumberMaxCount */
				get { /* get PrescriberOrderNumberMaxCount */
					return(1);
					} /* get PrescriberOrderNumberMaxCount */
				} /* PrescriberOrderNumberMaxCount */
		internal int PrescriberOrderNumberCount
				{ /* PrescriberOrderNumberCount */
				get { /* get PrescriberOrderNumberCount */
					return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","PrescriberOrderNumber"));
					} /* get PrescriberOrderNumberCount */
				} /* PrescriberOrderNumberCount */
		/// <summary>
		/// Reads index 0 into a new an__35 and does not check HasPrescriberOrderNumber.
		/// </summary>
		internal an__35 PrescriberOrderNumber
				{ /* PrescriberOrderNumber */
				get { /* get PrescriberOrderNumber */
					return(GetPrescriberOrderNumberAt(0));
					} /* get PrescriberOrderNumber */
				} /* PrescriberOrderNumber */
		internal static int GetPrescriberOrderNumberMinCount()
			{ /* GetPrescriberOrderNumberMinCount */
			return(0);
			} /* GetPrescriberOrderNumberMinCount */
		internal static int GetPrescriberOrderNumberMaxCount()
			{ /* GetPrescriberOrderNumberMaxCount */
			return(1);
			} /* GetPrescriberOrderNumberMaxCount */
		internal int GetPrescriberOrderNumberCount()
			{ /* GetPrescriberOrderNumberCount */
			return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","PrescriberOrderNumber"));
			} /* GetPrescriberOrderNumberCount */
		internal bool HasPrescriberOrderNumber()
				{ /* HasPrescriberOrderNumber */
				return(HasDomChild(NodeType.Element,
					"http://www.surescripts.com/messaging","PrescriberOrderNumber"));
				} /* HasPrescriberOrderNumber */
		/// <summary>
		/// Returns a default an__35 and does not touch the DOM.
		/// </summary>
		internal an__35 NewPrescriberOrderNumber()
				{ /* NewPrescriberOrderNumber */
				return(new an__35());
				} /* NewPrescriberOrderNumber */
		/// <summary>
		/// Builds an an__35 from the GetDomNodeValue text of the chosen PrescriberOrderNumber
		/// child.
		/// </summary>
		internal an__35 GetPrescriberOrderNumberAt(int index)
			{ /* GetPrescriberOrderNumberAt */
			return(new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","PrescriberOrderNumber",index))));
			} /* GetPrescriberOrderNumberAt */
		internal XmlNode GetStartingPrescriberOrderNumberCursor()
			{ /* GetStartingPrescriberOrderNumberCursor */
			return(GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","PrescriberOrderNumber"));
			} /* GetStartingPrescriberOrderNumberCursor */
		internal XmlNode GetAdvancedPrescriberOrderNumberCursor(XmlNode curNode)
			{ /* GetAdvancedPrescriberOrderNumberCursor */
			return(GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","PrescriberOrderNumber",curNode));
			} /* GetAdvancedPrescriberOrderNumberCursor */
		/// <summary>
		/// Builds the value from InnerText. A null cursor, meaning the walk has ended, throws
		/// XmlException.
		/// </summary>
		internal an__35 GetPrescriberOrderNumberValueAtCursor(XmlNode curNode)
			{ /* GetPrescriberOrderNumberValueAtCursor */
			if (curNode==null)
				throw new XmlException("Out of range");
			return(new an__35(curNode.InnerText));
			} /* GetPrescriberOrderNumberValueAtCursor */
		internal an__35 GetPrescriberOrderNumber()
			{ /* GetPrescriberOrderNumber */
			return(GetPrescriberOrderNumberAt(0));
			} /* GetPrescriberOrderNumber */
		internal void RemovePrescriberOrderNumberAt(int index)
			{ /* RemovePrescriberOrderNumberAt */
			RemoveDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","PrescriberOrderNumber",index);
			} /* RemovePrescriberOrderNumberAt */
		internal void RemovePrescriberOrderNumber()
			{ /* RemovePrescriberOrderNumber */
			RemovePrescriberOrderNumberAt(0);
			} /* RemovePrescriberOrderNumber */
		/// <summary>
		/// Returns null and adds nothing when newValue reports IsNull. Otherwise it appends the
		/// value's text and returns the new node.
		/// </summary>
		internal XmlNode AddPrescriberOrderNumber(an__35 newValue)
			{ /* AddPrescriberOrderNumber */
			if (!(newValue.IsNull()))
				return(AppendDomChild(NodeType.Element,
						"http://www.surescripts.com/messaging","PrescriberOrderNumber",newValue.ToString()));
			return(null);
			} /* AddPrescriberOrderNumber */
		/// <summary>
		/// Drops values that report IsNull without notice; the others are inserted at the index
		/// counted among PrescriberOrderNumber children.
		/// </summary>
		internal void InsertPrescriberOrderNumberAt(an__35 newValue,int index)
			{ /* InsertPrescriberOrderNumberAt */
			if (!(newValue.IsNull()))
				InsertDomChildAt(NodeType.Element,
						"http://www.surescripts.com/messaging","PrescriberOrderNumber",index,newValue.ToString());
			} /* InsertPrescriberOrderNumberAt */
		/// <summary>
		/// Replaces the chosen child's text with newValue.ToString() and makes no IsNull test.
		/// </summary>
		internal void ReplacePrescriberOrderNumberAt(an__35 newValue,int index)
			{ /* ReplacePrescriberOrderNumberAt */
			ReplaceDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","PrescriberOrderNumber",index,newValue.ToString());
			} /* ReplacePrescriberOrderNumberAt */
		/// <summary>
		/// Foreach adapter for the optional DigitalSignature child, the last of the thirteen
		/// collections wired up by SetCollectionParents.
		/// </summary>
		internal class DigitalSignatureCollection:IEnumerable
			{ /* DigitalSignatureCollection */
			private HeaderType parent;
			internal HeaderType Parent
				{ /* Parent */
				set { /* set Parent */
					parent=value;
					} /* set Parent */
				} /* Parent */
			IEnumerator IEnumerable.GetEnumerator()
				{ /* HeaderType.DigitalSignatureCollection.System.Collections.IEnumerable.GetEnumerator */
				return GetEnumerator();
				} /* HeaderType.DigitalSignatureCollection.System.Collections.IEnumerable.GetEnumerator */
			internal DigitalSignatureEnumerator GetEnumerator()
				{ /* GetEnumerator */
				return new DigitalSignatureEnumerator(parent);
				} /* GetEnumerator */
			} /* DigitalSignatureCollection */
		/// <summary>
		/// Yields DigitalSignatureType wrappers, rebuilt from GetDigitalSignatureAt(nIndex) on
		/// every read of Current.
		/// </summary>
		internal class DigitalSignatureEnumerator:IEnumerator
		{ /* DigitalSignatureEnumerator */
			private readonly HeaderType parent;
			private int nIndex;
			internal DigitalSignatureEnumerator(HeaderType par)
				{ /* DigitalSignatureEnumerator */
				parent=par;
				nIndex=-1;
				} /* DigitalSignatureEnumerator */
			internal DigitalSignatureType Current
				{ /* HeaderType.DigitalSignatureEnumerator.Current */
				get { /* get HeaderType.DigitalSignatureEnumerator.Current */
					return(parent.GetDigitalSignatureAt(nIndex));
					} /* get HeaderType.DigitalSignatureEnumerator.Current */
				} /* HeaderType.DigitalSignatureEnumerator.Current */
			public void Reset()
				{ /* HeaderType.DigitalSignatureEnumerator.Reset */
				nIndex=-1;
				} /* HeaderType.DigitalSignatureEnumerator.Reset */
			public bool MoveNext()
				{ /* HeaderType.DigitalSignatureEnumerator.MoveNext */
				nIndex++;
				return(nIndex<parent.DigitalSignatureCount);
				} /* HeaderType.DigitalSignatureEnumerator.MoveNext */
			object IEnumerator.Current
				{ /* HeaderType.DigitalSignatureEnumerator.System.Collections.IEnumerator.Current */
				get { /* get HeaderType.DigitalSignatureEnumerator.System.Collections.IEnumerator.Current */
					return(Current);
					} /* get HeaderType.DigitalSignatureEnumerator.System.Collections.IEnumerator.Current */
				} /* HeaderType.DigitalSignatureEnumerator.System.Collections.IEnumerator.Current */
			} /* DigitalSignatureEnumerator */
		/// <summary>
		/// Optional and single: DigitalSignatureMinCount is 0 and DigitalSignatureMaxCount is 1.
		/// </summary>
		internal static int DigitalSignatureMinCount
				{ /* DigitalSignatureMinCount */
				get { /* get DigitalSignatureMinCount */
					return(0);
					} /* get DigitalSignatureMinCount */
				} /* DigitalSignatureMinCount */
		internal static int DigitalSignatureMaxCount
				{ /* DigitalSignatureMaxCount */
				get { /* get DigitalSignatureMaxCount */
					return(1);
					} /* get DigitalSignatureMaxCount */
				} /* DigitalSignatureMaxCount */
		internal int DigitalSignatureCount
				{ /* DigitalSignatureCount */
				get { /* get DigitalSignatureCount */
					return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","DigitalSignature"));
					} /* get DigitalSignatureCount */
				} /* DigitalSignatureCount */
		/// <summary>
		/// Wraps index 0 without a presence check, so use HasDigitalSignature first on headers that
		/// may lack it.
		/// </summary>
		internal DigitalSignatureType DigitalSignature
				{ /* DigitalSignature */
				get { /* get DigitalSignature */
					return(GetDigitalSignatureAt(0));
					} /* get DigitalSignature */
				} /* DigitalSignature */
		internal static int GetDigitalSignatureMinCount()
			{ /* GetDigitalSignatureMinCount */
			return(0);
			} /* GetDigitalSignatureMinCount */
		internal static int GetDigitalSignatureMaxCount()
			{ /* GetDigitalSignatureMaxCount */
			return(1);
			} /* GetDigitalSignatureMaxCount */
		internal int GetDigitalSignatureCount()
			{ /* GetDigitalSignatureCount */
			return(DomChildCount(NodeType.Element,
					"http://www.surescripts.com/messaging","DigitalSignature"));
			} /* GetDigitalSignatureCount */
		internal bool HasDigitalSignature()
				{ /* HasDigitalSignature */
				return(HasDomChild(NodeType.Element,
					"http://www.surescripts.com/messaging","DigitalSignature"));
				} /* HasDigitalSignature */
		/// <summary>
		/// Creates a detached DigitalSignature element in the messaging namespace with this
		/// header's owner document. It must be added before it appears in the header.
		/// </summary>
		internal DigitalSignatureType NewDigitalSignature()
				{ /* NewDigitalSignature */
				return(new DigitalSignatureType(domNode.OwnerDocument.CreateElement("DigitalSignature",
				"http://www.surescripts.com/messaging")));
				} /* NewDigitalSignature */
		/// <summary>
		/// Returns a fresh DigitalSignatureType around the chosen child. The index counts
		/// DigitalSignature elements only.
		/// </summary>
		internal DigitalSignatureType GetDigitalSignatureAt(int index)
			{ /* GetDigitalSignatureAt */
			return(new DigitalSignatureType(GetDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","DigitalSignature",index)));
			} /* GetDigitalSignatureAt */
		internal XmlNode GetStartingDigitalSignatureCursor()
			{ /* GetStartingDigitalSignatureCursor */
			return(GetDomFirstChild(NodeType.Element,
					"http://www.surescripts.com/messaging","DigitalSignature"));
			} /* GetStartingDigitalSignatureCursor */
		internal XmlNode GetAdvancedDigitalSignatureCursor(XmlNode curNode)
			{ /* GetAdvancedDigitalSignatureCursor */
			return(GetDomNextChild(NodeType.Element,
					"http://www.surescripts.com/messaging","DigitalSignature",curNode));
			} /* GetAdvancedDigitalSignatureCursor */
		/// <summary>
		/// Throws XmlException on a null cursor. Otherwise it wraps the node as given.
		/// </summary>
		internal DigitalSignatureType GetDigitalSignatureValueAtCursor(XmlNode curNode)
			{ /* GetDigitalSignatureValueAtCursor */
			if (curNode==null)
				throw new XmlException("Out of range");
			return(new DigitalSignatureType(curNode));
			} /* GetDigitalSignatureValueAtCursor */
		internal DigitalSignatureType GetDigitalSignature()
			{ /* GetDigitalSignature */
			return(GetDigitalSignatureAt(0));
			} /* GetDigitalSignature */
		internal void RemoveDigitalSignatureAt(int index)
			{ /* RemoveDigitalSignatureAt */
			RemoveDomChildAt(NodeType.Element,
					"http://www.surescripts.com/messaging","DigitalSignature",index);
			} /* RemoveDigitalSignatureAt */
		internal void RemoveDigitalSignature()
			{ /* RemoveDigitalSignature */
			RemoveDigitalSignatureAt(0);
			} /* RemoveDigitalSignature */
		/// <summary>
		/// Appends under the name DigitalSignature with no IsNull or bound check, and returns the
		/// node from AppendDomElement.
		/// </summary>
		internal XmlNode AddDigitalSignature(DigitalSignatureType newValue)
			{ /* AddDigitalSignature */
			return(AppendDomElement("http://www.surescripts.com/messaging","DigitalSignature",newValue));
			} /* AddDigitalSignature */
		/// <summary>
		/// Value then index here, index then value in InsertDomElementAt. The position is among
		/// DigitalSignature children only.
		/// </summary>
		internal void InsertDigitalSignatureAt(DigitalSignatureType newValue,int index)
			{ /* InsertDigitalSignatureAt */
			InsertDomElementAt("http://www.surescripts.com/messaging","DigitalSignature",index,newValue);
			} /* InsertDigitalSignatureAt */
		/// <summary>
		/// Replaces the DigitalSignature at the given position, handing the arguments to
		/// ReplaceDomElementAt in the other order.
		/// </summary>
		internal void ReplaceDigitalSignatureAt(DigitalSignatureType newValue,int index)
			{ /* ReplaceDigitalSignatureAt */
			ReplaceDomElementAt("http://www.surescripts.com/messaging","DigitalSignature",index,newValue);
			} /* ReplaceDigitalSignatureAt */
		} /* HeaderType */
} /* GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 */

using GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.Interfaces;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	/// <summary>
	/// This complex type defines an identifier for the current CCR document instance and its creator.
	/// </summary>
	internal class IDType : Node, ITypeAddable, ISourceAddable, ITypeContainable
	{
		/// <summary>
		/// Indicates the date/time of the current CCR document creation.
		/// </summary>
		internal DateTimeCollection MyDateTimes = new DateTimeCollection();
		/// <summary>
		/// Indicates the type of the CCR as defined by the content creator, such as summary, display, administration, or export.
		/// </summary>
		internal Type2Collection MyType2s = new Type2Collection();
		/// <summary>
		/// Represents a unique identifier for the current CCR document, which is typically allocated by an application for this CCR document instance.
		/// </summary>
		internal IDCollection MyIDs = new IDCollection();
		/// <summary>
		/// Identifies the owner of the creating application and who is typically responsible for any ownership and covenance issues associated with the current CCR document instance.
		/// </summary>
		internal IssuedByCollection MyIssuedBys = new IssuedByCollection();
		/// <summary>
		/// Identifies the original source of the data associated with the patient.
		/// </summary>
		internal SourceCollection MySources = new SourceCollection();
		/// <summary>
		/// A reference to a unique identifier within the CCR, regardless of whether within a header or the body, and represented by the ID element.
		/// </summary>
		internal InternalCCRLinkCollection MyInternalCCRLinks = new InternalCCRLinkCollection();
		/// <summary>
		/// An identifier representing an external database reference.
		/// </summary>
		internal ReferenceIDCollection MyReferenceIDs = new ReferenceIDCollection();
		/// <summary>
		/// An identifier of an entry in a comment module that defines the principals to associate comments with which the content creator wishes to share.
		/// </summary>
		internal CommentIDCollection MyCommentIDs = new CommentIDCollection();
		/// <summary>
		/// Contains the signature of the CCR author.
		/// </summary>
		internal SignatureCollection MySignatures = new SignatureCollection();

		/// <summary>
		/// Creates an instance of a IDType class.
		/// </summary>
		/// <param name="doc"></param>
		internal IDType(XmlDocument doc)
			: base(doc)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Creates an instance of a IDType class.
		/// </summary>
		/// <param name="node"></param>
		internal IDType(XmlNode node)
			: base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Creates an instance of a IDType class.
		/// </summary>
		/// <param name="node"></param>
		internal IDType(Node node)
			: base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Creates an instance of a IDType class.
		/// </summary>
		/// <param name="doc"></param>
		/// <param name="namespaceURI"></param>
		/// <param name="prefix"></param>
		/// <param name="name"></param>
		internal IDType(Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Walks every known child element in schema order. Complex children are wrapped in their
		/// own type so their descendants are adjusted too.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode childNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "DateTime"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "DateTime", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				DateTimeType tmpObj = new DateTimeType(childNode);
				tmpObj.AdjustPrefix();
			}
			for (XmlNode childNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Type"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Type", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				CodedDescriptionType tmpObj = new CodedDescriptionType(childNode);
				tmpObj.AdjustPrefix();
			}
			// ID holds only text content, so there is no nested type to recurse into and only the
			// element itself is adjusted.
			for (XmlNode childNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ID"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ID", childNode))
			{
				InternalAdjustPrefix(childNode, true);
			}
			for (XmlNode childNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "IssuedBy"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "IssuedBy", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				ActorReferenceType tmpObj = new ActorReferenceType(childNode);
				tmpObj.AdjustPrefix();
			}
			for (XmlNode childNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Source"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Source", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				SourceType tmpObj = new SourceType(childNode);
				tmpObj.AdjustPrefix();
			}
			for (XmlNode childNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				InternalCCRLinkType tmpObj = new InternalCCRLinkType(childNode);
				tmpObj.AdjustPrefix();
			}
			// ReferenceID is a text-only element like ID, so there is nothing below it to adjust.
			for (XmlNode childNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", childNode))
			{
				InternalAdjustPrefix(childNode, true);
			}
			// CommentID is a text-only element like ID, so there is nothing below it to adjust.
			for (XmlNode childNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "CommentID"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "CommentID", childNode))
			{
				InternalAdjustPrefix(childNode, true);
			}
			for (XmlNode childNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Signature"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Signature", childNode))
			{
				InternalAdjustPrefix(childNode, true);
				SignatureType2 tmpObj = new SignatureType2(childNode);
				tmpObj.AdjustPrefix();
			}
		}

		/// <summary>
		/// The collection fields are built by field initializers before any constructor body runs,
		/// so their parent stays null until this runs. Every constructor must call it, or
		/// enumeration hands a null parent to the enumerator.
		/// </summary>
		private void SetCollectionParents()
		{
			MyDateTimes.Parent = this;
			MyType2s.Parent = this;
			MyIDs.Parent = this;
			MyIssuedBys.Parent = this;
			MySources.Parent = this;
			MyInternalCCRLinks.Parent = this;
			MyReferenceIDs.Parent = this;
			MyCommentIDs.Parent = this;
			MySignatures.Parent = this;
		}


		/// <summary>
		/// Indicates the date/time of the current CCR document creation.
		/// </summary>
		/// 
		internal static int DateTimeMinCount
		{
			get { return 0; }
		}

		internal static int DateTimeMaxCount
		{
			get { return Int32.MaxValue; }
		}

		internal int DateTimeCount
		{
			// Counted from the DOM on each call and never cached, so it reflects edits made
			// through any path.
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "DateTime"); }
		}


		/// <summary>
		/// Indicates the date/time of the current CCR document creation.
		/// </summary>
		/// 
		internal DateTimeType DateTime
		{
			// A shortcut for the first DateTime, the same as GetDateTimeAt(0).
			get { return GetDateTimeAt(0); }
		}


		/// <summary>
		/// Indicates the date/time of the current CCR document creation.
		/// </summary>
		/// 
		internal static int GetDateTimeMinCount()
		{
			return 0;
		}

		internal static int GetDateTimeMaxCount()
		{
			return Int32.MaxValue;
		}

		internal int GetDateTimeCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "DateTime");
		}

		internal bool HasDateTime()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "DateTime");
		}

		/// <summary>
		/// The element is created in the owner document but is not attached to it. It only appears
		/// in the output after AddDateTime, InsertDateTimeAt or ReplaceDateTimeAt.
		/// </summary>
		internal DateTimeType NewDateTime()
		{
			return new DateTimeType((XmlNode)domNode.OwnerDocument.CreateElement("DateTime", "urn:astm-org:CCR"));
		}

		internal DateTimeType GetDateTimeAt(int index)
		{
			return new DateTimeType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "DateTime", index));
		}

		internal XmlNode GetStartingDateTimeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "DateTime");
		}

		internal XmlNode GetAdvancedDateTimeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "DateTime", curNode);
		}

		/// <summary>
		/// Used together with the cursor pair: start from GetStartingDateTimeCursor and advance
		/// until it returns null. Passing that null here throws XmlException.
		/// </summary>
		internal DateTimeType GetDateTimeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new DateTimeType(curNode);
		}

		internal DateTimeType GetDateTime()
		{
			return GetDateTimeAt(0);
		}

		internal void RemoveDateTimeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "DateTime", index);
		}

		/// <summary>
		/// Removes every DateTime by deleting index 0 until none remain. Index 0 is used because
		/// each removal shifts the remaining elements down. With no DateTime present, nothing is
		/// removed.
		/// </summary>
		internal void RemoveDateTime()
		{
			while (HasDateTime())
				RemoveDateTimeAt(0);
		}

		/// <summary>
		/// Appends after the existing DateTime elements. No check against DateTimeMaxCount is made
		/// here.
		/// </summary>
		internal void AddDateTime(DateTimeType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "DateTime", newValue);
		}

		internal void InsertDateTimeAt(DateTimeType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "DateTime", index, newValue);
		}

		internal void ReplaceDateTimeAt(DateTimeType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "DateTime", index, newValue);
		}


		/// <summary>
		/// Indicates the type of the CCR as defined by the content creator, such as summary, display, administration, or export.
		/// </summary>
		/// 
		internal static int Type2MinCount
		{
			get { return 0; }
		}

		internal static int Type2MaxCount
		{
			get { return 1; }
		}


		/// <summary>
		/// The element is created detached and is named "Type", not "Type2". The 2 in the member
		/// names exists only to keep them apart from System.Type.
		/// </summary>
		public CodedDescriptionType NewType2()
		{
			return new CodedDescriptionType((XmlNode)domNode.OwnerDocument.CreateElement("Type", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Appends without comparing against Type2MaxCount, so calling this twice produces two Type
		/// elements.
		/// </summary>
		public void AddType2(CodedDescriptionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Type", newValue);
		}

		public int Type2Count
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Type"); }
		}


		/// <summary>
		/// Indicates the type of the CCR as defined by the content creator, such as summary, display, administration, or export.
		/// </summary>
		/// 
		public CodedDescriptionType Type2
		{
			get { return GetType2At(0); }
		}


		/// <summary>
		/// Indicates the type of the CCR as defined by the content creator, such as summary, display, administration, or export.
		/// </summary>
		/// 
		internal static int GetType2MinCount()
		{
			return 0;
		}

		internal static int GetType2MaxCount()
		{
			return 1;
		}

		internal int GetType2Count()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Type");
		}

		internal bool HasType2()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Type");
		}

		internal CodedDescriptionType GetType2At(int index)
		{
			return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Type", index));
		}

		internal XmlNode GetStartingType2Cursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Type");
		}

		internal XmlNode GetAdvancedType2Cursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Type", curNode);
		}

		internal CodedDescriptionType GetType2ValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CodedDescriptionType(curNode);
		}

		internal CodedDescriptionType GetType2()
		{
			return GetType2At(0);
		}

		internal void RemoveType2At(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Type", index);
		}

		/// <summary>
		/// Only the element at index 0 is removed. Unlike the unbounded children, this does not
		/// loop, because the declared maximum for Type is one.
		/// </summary>
		internal void RemoveType2()
		{
			RemoveType2At(0);
		}

		internal void InsertType2At(CodedDescriptionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Type", index, newValue);
		}

		internal void ReplaceType2At(CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Type", index, newValue);
		}


		/// <summary>
		/// Represents a unique identifier for the current CCR document, which is typically allocated by an application for this CCR document instance.
		/// </summary>
		/// 
		internal static int IDMinCount
		{
			get { return 1; }
		}

		internal static int IDMaxCount
		{
			get { return 1; }
		}

		internal int IDCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ID"); }
		}


		/// <summary>
		/// Represents a unique identifier for the current CCR document, which is typically allocated by an application for this CCR document instance.
		/// </summary>
		/// 
		internal SchemaString ID
		{
			// A shortcut for the single ID at index 0.
			get { return GetIDAt(0); }
		}


		/// <summary>
		/// Represents a unique identifier for the current CCR document, which is typically allocated by an application for this CCR document instance.
		/// </summary>
		/// 
		internal static int GetIDMinCount()
		{
			return 1;
		}

		internal static int GetIDMaxCount()
		{
			return 1;
		}

		internal int GetIDCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ID");
		}

		internal bool HasID()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "ID");
		}

		internal SchemaString NewID()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Returns the element's text wrapped as a SchemaString, not a live node, so changing the
		/// result does not change the document.
		/// </summary>
		internal SchemaString GetIDAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ID", index)));
		}

		internal XmlNode GetStartingIDCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ID");
		}

		internal XmlNode GetAdvancedIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ID", curNode);
		}

		/// <summary>
		/// Reads the text content straight from the cursor node. A null cursor throws XmlException.
		/// </summary>
		internal SchemaString GetIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.InnerText);
		}

		internal SchemaString GetID()
		{
			return GetIDAt(0);
		}

		internal void RemoveIDAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ID", index);
		}

		/// <summary>
		/// Only the first ID element is removed, in line with the declared bound of exactly one ID.
		/// </summary>
		internal void RemoveID()
		{
			RemoveIDAt(0);
		}

		/// <summary>
		/// A null SchemaString is ignored without raising an error, so the ID count does not
		/// change. The value is stored as the element's text.
		/// </summary>
		internal void AddID(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "ID", newValue.ToString());
		}

		/// <summary>
		/// As with AddID, a null value inserts nothing and raises no error.
		/// </summary>
		internal void InsertIDAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ID", index, newValue.ToString());
		}

		/// <summary>
		/// Unlike add and insert, there is no null check here, so the value's ToString result is
		/// written whatever it is.
		/// </summary>
		internal void ReplaceIDAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ID", index, newValue.ToString());
		}


		/// <summary>
		/// Identifies the owner of the creating application and who is typically responsible for any ownership and covenance issues associated with the current CCR document instance.
		/// </summary>
		/// 
		internal static int IssuedByMinCount
		{
			get { return 0; }
		}

		internal static int IssuedByMaxCount
		{
			get { return 1; }
		}

		internal int IssuedByCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "IssuedBy"); }
		}


		/// <summary>
		/// Identifies the owner of the creating application and who is typically responsible for any ownership and covenance issues associated with the current CCR document instance.
		/// </summary>
		/// 
		internal ActorReferenceType IssuedBy
		{
			get { return GetIssuedByAt(0); }
		}


		/// <summary>
		/// Identifies the owner of the creating application and who is typically responsible for any ownership and covenance issues associated with the current CCR document instance.
		/// </summary>
		/// 
		internal static int GetIssuedByMinCount()
		{
			return 0;
		}

		internal static int GetIssuedByMaxCount()
		{
			return 1;
		}

		internal int GetIssuedByCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "IssuedBy");
		}

		internal bool HasIssuedBy()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "IssuedBy");
		}

		internal ActorReferenceType NewIssuedBy()
		{
			return new ActorReferenceType((XmlNode)domNode.OwnerDocument.CreateElement("IssuedBy", "urn:astm-org:CCR"));
		}

		internal ActorReferenceType GetIssuedByAt(int index)
		{
			return new ActorReferenceType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "IssuedBy", index));
		}

		internal XmlNode GetStartingIssuedByCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "IssuedBy");
		}

		internal XmlNode GetAdvancedIssuedByCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "IssuedBy", curNode);
		}

		internal ActorReferenceType GetIssuedByValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new ActorReferenceType(curNode);
		}

		internal ActorReferenceType GetIssuedBy()
		{
			return GetIssuedByAt(0);
		}

		internal void RemoveIssuedByAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "IssuedBy", index);
		}

		/// <summary>
		/// Only the first IssuedBy is removed, since at most one is declared.
		/// </summary>
		internal void RemoveIssuedBy()
		{
			RemoveIssuedByAt(0);
		}

		/// <summary>
		/// Appends without comparing against IssuedByMaxCount.
		/// </summary>
		internal void AddIssuedBy(ActorReferenceType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "IssuedBy", newValue);
		}

		internal void InsertIssuedByAt(ActorReferenceType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "IssuedBy", index, newValue);
		}

		internal void ReplaceIssuedByAt(ActorReferenceType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "IssuedBy", index, newValue);
		}


		/// <summary>
		/// Identifies the original source of the data associated with the patient.
		/// </summary>
		/// 
		internal static int SourceMinCount
		{
			get { return 1; }
		}

		internal static int SourceMaxCount
		{
			get { return Int32.MaxValue; }
		}

		internal int SourceCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Source"); }
		}


		/// <summary>
		/// Identifies the original source of the data associated with the patient.
		/// </summary>
		/// 
		internal SourceType Source
		{
			get { return GetSourceAt(0); }
		}


		/// <summary>
		/// The element is created detached and only becomes part of the document once AddSource,
		/// InsertSourceAt or ReplaceSourceAt is called.
		/// </summary>
		public SourceType NewSource()
		{
			return new SourceType((XmlNode)domNode.OwnerDocument.CreateElement("Source", "urn:astm-org:CCR"));
		}

		public void AddSource(SourceType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Source", newValue);
		}

		/// <summary>
		/// Identifies the original source of the data associated with the patient.
		/// </summary>
		/// 
		internal static int GetSourceMinCount()
		{
			return 1;
		}

		internal static int GetSourceMaxCount()
		{
			return Int32.MaxValue;
		}

		internal int GetSourceCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Source");
		}

		internal bool HasSource()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Source");
		}



		internal SourceType GetSourceAt(int index)
		{
			return new SourceType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Source", index));
		}

		internal XmlNode GetStartingSourceCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Source");
		}

		internal XmlNode GetAdvancedSourceCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Source", curNode);
		}

		internal SourceType GetSourceValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SourceType(curNode);
		}


		internal SourceType GetSource()
		{
			return GetSourceAt(0);
		}

		internal void RemoveSourceAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Source", index);
		}

		/// <summary>
		/// Clears all Source children, which takes the count below the declared minimum of one. Add
		/// a Source afterwards if the document has to satisfy that minimum.
		/// </summary>
		internal void RemoveSource()
		{
			while (HasSource())
				RemoveSourceAt(0);
		}

		internal void InsertSourceAt(SourceType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Source", index, newValue);
		}

		internal void ReplaceSourceAt(SourceType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Source", index, newValue);
		}


		/// <summary>
		/// A reference to a unique identifier within the CCR, regardless of whether within a header or the body, and represented by the ID element.
		/// </summary>
		/// 
		internal static int InternalCCRLinkMinCount
		{
			get { return 0; }
		}

		internal static int InternalCCRLinkMaxCount
		{
			get { return Int32.MaxValue; }
		}

		internal int InternalCCRLinkCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink"); }
		}


		/// <summary>
		/// A reference to a unique identifier within the CCR, regardless of whether within a header or the body, and represented by the ID element.
		/// </summary>
		/// 
		internal InternalCCRLinkType InternalCCRLink
		{
			get { return GetInternalCCRLinkAt(0); }
		}


		/// <summary>
		/// A reference to a unique identifier within the CCR, regardless of whether within a header or the body, and represented by the ID element.
		/// </summary>
		/// 
		internal static int GetInternalCCRLinkMinCount()
		{
			return 0;
		}

		internal static int GetInternalCCRLinkMaxCount()
		{
			return Int32.MaxValue;
		}

		internal int GetInternalCCRLinkCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
		}

		internal bool HasInternalCCRLink()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
		}

		internal InternalCCRLinkType NewInternalCCRLink()
		{
			return new InternalCCRLinkType((XmlNode)domNode.OwnerDocument.CreateElement("InternalCCRLink", "urn:astm-org:CCR"));
		}

		internal InternalCCRLinkType GetInternalCCRLinkAt(int index)
		{
			return new InternalCCRLinkType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", index));
		}

		internal XmlNode GetStartingInternalCCRLinkCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
		}

		internal XmlNode GetAdvancedInternalCCRLinkCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", curNode);
		}

		internal InternalCCRLinkType GetInternalCCRLinkValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new InternalCCRLinkType(curNode);
		}


		internal InternalCCRLinkType GetInternalCCRLink()
		{
			return GetInternalCCRLinkAt(0);
		}

		internal void RemoveInternalCCRLinkAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", index);
		}

		internal void RemoveInternalCCRLink()
		{
			while (HasInternalCCRLink())
				RemoveInternalCCRLinkAt(0);
		}

		internal void AddInternalCCRLink(InternalCCRLinkType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "InternalCCRLink", newValue);
		}

		internal void InsertInternalCCRLinkAt(InternalCCRLinkType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "InternalCCRLink", index, newValue);
		}

		internal void ReplaceInternalCCRLinkAt(InternalCCRLinkType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "InternalCCRLink", index, newValue);
		}


		/// <summary>
		/// An identifier representing an external database reference.
		/// </summary>
		/// 
		internal static int ReferenceIDMinCount
		{
			get { return 0; }
		}

		internal static int ReferenceIDMaxCount
		{
			get { return Int32.MaxValue; }
		}

		internal int ReferenceIDCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ReferenceID"); }
		}


		/// <summary>
		/// An identifier representing an external database reference.
		/// </summary>
		/// 
		internal SchemaString ReferenceID
		{
			get { return GetReferenceIDAt(0); }
		}


		/// <summary>
		/// An identifier representing an external database reference.
		/// </summary>
		/// 
		internal static int GetReferenceIDMinCount()
		{
			return 0;
		}

		internal static int GetReferenceIDMaxCount()
		{
			return Int32.MaxValue;
		}

		internal int GetReferenceIDCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}

		internal bool HasReferenceID()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}

		internal SchemaString NewReferenceID()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Returns a copy of the text. Use ReplaceReferenceIDAt to change the document.
		/// </summary>
		internal SchemaString GetReferenceIDAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index)));
		}

		internal XmlNode GetStartingReferenceIDCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}

		internal XmlNode GetAdvancedReferenceIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", curNode);
		}

		internal SchemaString GetReferenceIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.InnerText);
		}


		internal SchemaString GetReferenceID()
		{
			return GetReferenceIDAt(0);
		}

		internal void RemoveReferenceIDAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index);
		}

		internal void RemoveReferenceID()
		{
			while (HasReferenceID())
				RemoveReferenceIDAt(0);
		}

		/// <summary>
		/// A null value is skipped without raising an error, and the count stays the same.
		/// </summary>
		internal void AddReferenceID(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", newValue.ToString());
		}

		internal void InsertReferenceIDAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString());
		}

		internal void ReplaceReferenceIDAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString());
		}


		/// <summary>
		/// An identifier of an entry in a comment module that defines the principals to associate comments with which the content creator wishes to share.
		/// </summary>
		/// 
		internal static int CommentIDMinCount
		{
			get { return 0; }
		}

		internal static int CommentIDMaxCount
		{
			get { return Int32.MaxValue; }
		}

		internal int CommentIDCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CommentID"); }
		}


		/// <summary>
		/// An identifier of an entry in a comment module that defines the principals to associate comments with which the content creator wishes to share.
		/// </summary>
		/// 
		internal SchemaString CommentID
		{
			get { return GetCommentIDAt(0); }
		}


		/// <summary>
		/// An identifier of an entry in a comment module that defines the principals to associate comments with which the content creator wishes to share.
		/// </summary>
		/// 
		internal static int GetCommentIDMinCount()
		{
			return 0;
		}

		internal static int GetCommentIDMaxCount()
		{
			return Int32.MaxValue;
		}

		internal int GetCommentIDCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}

		internal bool HasCommentID()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}

		internal SchemaString NewCommentID()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Returns a copy of the text. Use ReplaceCommentIDAt to change the document.
		/// </summary>
		internal SchemaString GetCommentIDAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index)));
		}

		internal XmlNode GetStartingCommentIDCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}

		internal XmlNode GetAdvancedCommentIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "CommentID", curNode);
		}

		internal SchemaString GetCommentIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.InnerText);
		}


		internal SchemaString GetCommentID()
		{
			return GetCommentIDAt(0);
		}

		internal void RemoveCommentIDAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index);
		}

		internal void RemoveCommentID()
		{
			while (HasCommentID())
				RemoveCommentIDAt(0);
		}

		/// <summary>
		/// A null value is skipped without raising an error, and the count stays the same.
		/// </summary>
		internal void AddCommentID(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "CommentID", newValue.ToString());
		}

		internal void InsertCommentIDAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString());
		}

		internal void ReplaceCommentIDAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString());
		}


		/// <summary>
		/// Contains the signature of the CCR author.
		/// </summary>
		/// 
		internal static int SignatureMinCount
		{
			get { return 0; }
		}

		internal static int SignatureMaxCount
		{
			get { return Int32.MaxValue; }
		}

		internal int SignatureCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Signature"); }
		}


		/// <summary>
		/// Contains the signature of the CCR author.
		/// </summary>
		/// 
		internal SignatureType2 Signature
		{
			get { return GetSignatureAt(0); }
		}


		/// <summary>
		/// Contains the signature of the CCR author.
		/// </summary>
		/// 
		internal static int GetSignatureMinCount()
		{
			return 0;
		}

		internal static int GetSignatureMaxCount()
		{
			return Int32.MaxValue;
		}

		internal int GetSignatureCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Signature");
		}

		internal bool HasSignature()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Signature");
		}

		/// <summary>
		/// The element is created detached and must be added, inserted or replaced to take effect.
		/// </summary>
		internal SignatureType2 NewSignature()
		{
			return new SignatureType2((XmlNode)domNode.OwnerDocument.CreateElement("Signature", "urn:astm-org:CCR"));
		}

		internal SignatureType2 GetSignatureAt(int index)
		{
			return new SignatureType2(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Signature", index));
		}

		internal XmlNode GetStartingSignatureCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Signature");
		}

		internal XmlNode GetAdvancedSignatureCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Signature", curNode);
		}

		internal SignatureType2 GetSignatureValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SignatureType2(curNode);
		}


		internal SignatureType2 GetSignature()
		{
			return GetSignatureAt(0);
		}

		internal void RemoveSignatureAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Signature", index);
		}

		internal void RemoveSignature()
		{
			while (HasSignature())
				RemoveSignatureAt(0);
		}

		internal void AddSignature(SignatureType2 newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Signature", newValue);
		}

		internal void InsertSignatureAt(SignatureType2 newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Signature", index, newValue);
		}

		internal void ReplaceSignatureAt(SignatureType2 newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Signature", index, newValue);
		}



		/// <summary>
		/// Each collection is only a live view over the parent's DOM children and stores no items
		/// of its own. The parent is set once, from SetCollectionParents, and is needed before
		/// GetEnumerator can be used.
		/// </summary>
		internal class DateTimeCollection : IEnumerable
		{
			private IDType parent;

			internal IDType Parent
			{
				set { parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal DateTimeEnumerator GetEnumerator()
			{
				return new DateTimeEnumerator(parent);
			}
		}

		/// <summary>
		/// Enumerator
		/// </summary>		
		internal class DateTimeEnumerator : IEnumerator
		{
			private readonly IDType parent;
			private int nIndex;
			internal DateTimeEnumerator(IDType par)
			{
				parent = par;
				// The index starts at -1 so that the first MoveNext lands on element 0, following
				// the IEnumerator contract.
				nIndex = -1;
			}
			internal DateTimeType Current
			{
				get { return parent.GetDateTimeAt(nIndex); }
			}
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// The count is read again on every step, so the enumerator follows the DOM as it is
			/// now. Removing an element during enumeration shifts later indexes down by one, so the
			/// element after it is skipped.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.DateTimeCount; }
			object IEnumerator.Current { get { return Current; } }
		}
		internal class Type2Collection : IEnumerable
		{
			private IDType parent;

			internal IDType Parent
			{
				set { parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal Type2Enumerator GetEnumerator()
			{
				return new Type2Enumerator(parent);
			}
		}

		/// <summary>
		/// Enumerator
		/// </summary>		
		internal class Type2Enumerator : IEnumerator
		{
			private readonly IDType parent;
			private int nIndex;
			internal Type2Enumerator(IDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal CodedDescriptionType Current
			{
				get { return parent.GetType2At(nIndex); }
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return nIndex < parent.Type2Count; }
			object IEnumerator.Current { get { return Current; } }
		}
		internal class IDCollection : IEnumerable
		{
			private IDType parent;

			internal IDType Parent
			{
				set { parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal IDEnumerator GetEnumerator()
			{
				return new IDEnumerator(parent);
			}
		}

		/// <summary>
		/// Enumerator
		/// </summary>		
		internal class IDEnumerator : IEnumerator
		{
			private readonly IDType parent;
			private int nIndex;
			internal IDEnumerator(IDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal SchemaString Current
			{
				get { return parent.GetIDAt(nIndex); }
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return nIndex < parent.IDCount; }
			object IEnumerator.Current { get { return Current; } }
		}
		internal class IssuedByCollection : IEnumerable
		{
			private IDType parent;

			internal IDType Parent
			{
				set { parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal IssuedByEnumerator GetEnumerator()
			{
				return new IssuedByEnumerator(parent);
			}
		}

		/// <summary>
		/// Enumerator
		/// </summary>		
		internal class IssuedByEnumerator : IEnumerator
		{
			private readonly IDType parent;
			private int nIndex;
			internal IssuedByEnumerator(IDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal ActorReferenceType Current
			{
				get { return parent.GetIssuedByAt(nIndex); }
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return nIndex < parent.IssuedByCount; }
			object IEnumerator.Current { get { return Current; } }
		}
		internal class SourceCollection : IEnumerable
		{
			private IDType parent;

			internal IDType Parent
			{
				set { parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal SourceEnumerator GetEnumerator()
			{
				return new SourceEnumerator(parent);
			}
		}

		/// <summary>
		/// Enumerator
		/// </summary>		
		internal class SourceEnumerator : IEnumerator
		{
			private readonly IDType parent;
			private int nIndex;
			internal SourceEnumerator(IDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal SourceType Current
			{
				get { return parent.GetSourceAt(nIndex); }
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return nIndex < parent.SourceCount; }
			object IEnumerator.Current { get { return Current; } }
		}
		internal class InternalCCRLinkCollection : IEnumerable
		{
			private IDType parent;

			internal IDType Parent
			{
				set { parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal InternalCCRLinkEnumerator GetEnumerator()
			{
				return new InternalCCRLinkEnumerator(parent);
			}
		}

		/// <summary>
		/// Enumerator
		/// </summary>		
		internal class InternalCCRLinkEnumerator : IEnumerator
		{
			private readonly IDType parent;
			private int nIndex;
			internal InternalCCRLinkEnumerator(IDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal InternalCCRLinkType Current
			{
				get { return parent.GetInternalCCRLinkAt(nIndex); }
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return nIndex < parent.InternalCCRLinkCount; }
			object IEnumerator.Current { get { return Current; } }
		}
		internal class ReferenceIDCollection : IEnumerable
		{
			private IDType parent;

			internal IDType Parent
			{
				set { parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal ReferenceIDEnumerator GetEnumerator()
			{
				return new ReferenceIDEnumerator(parent);
			}
		}

		/// <summary>
		/// Enumerator
		/// </summary>		
		internal class ReferenceIDEnumerator : IEnumerator
		{
			private readonly IDType parent;
			private int nIndex;
			internal ReferenceIDEnumerator(IDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal SchemaString Current
			{
				get { return parent.GetReferenceIDAt(nIndex); }
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return nIndex < parent.ReferenceIDCount; }
			object IEnumerator.Current { get { return Current; } }
		}
		internal class CommentIDCollection : IEnumerable
		{
			private IDType parent;

			internal IDType Parent
			{
				set { parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal CommentIDEnumerator GetEnumerator()
			{
				return new CommentIDEnumerator(parent);
			}
		}

		/// <summary>
		/// Enumerator
		/// </summary>		
		internal class CommentIDEnumerator : IEnumerator
		{
			private readonly IDType parent;
			private int nIndex;
			internal CommentIDEnumerator(IDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal SchemaString Current
			{
				get { return parent.GetCommentIDAt(nIndex); }
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return nIndex < parent.CommentIDCount; }
			object IEnumerator.Current { get { return Current; } }
		}
		internal class SignatureCollection : IEnumerable
		{
			private IDType parent;

			internal IDType Parent
			{
				set { parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal SignatureEnumerator GetEnumerator()
			{
				return new SignatureEnumerator(parent);
			}
		}

		/// <summary>
		/// Enumerator
		/// </summary>		
		internal class SignatureEnumerator : IEnumerator
		{
			private readonly IDType parent;
			private int nIndex;
			internal SignatureEnumerator(IDType par)
			{
				parent = par;
				nIndex = -1;
			}
			internal SignatureType2 Current
			{
				get { return parent.GetSignatureAt(nIndex); }
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return nIndex < parent.SignatureCount; }
			object IEnumerator.Current { get { return Current; } }
		}
	}
}

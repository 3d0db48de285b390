/*
 * Wraps a CCR root element held in an XML DOM node and gives typed access to its children in the
 * urn:astm-org:CCR namespace: an object ID, a language, a version, a date/time, one or two
 * patients, a sender, purposes, a body, actors and comments. Each accessor works out its answer
 * from the DOM at the moment it is called, by passing a node type, that namespace and a local name
 * to the base Node helpers, so no child value is kept in a field. Plain text children (object ID,
 * version) are read and written as SchemaString values. Complex children are wrapped in their own
 * node types around the same DOM node. The nested collection fields let callers enumerate each
 * child kind, but they work only after every constructor has run SetCollectionParents to point
 * them back at this instance.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109 
{

	using System;

	using System.Collections;
	using System.Xml;
	/// <summary>A CCR element.</summary>
	internal class ContinuityOfCareRecordType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node 
	{

		// properties

		internal CCRDocumentObjectIDCollection MyCCRDocumentObjectIDs = new CCRDocumentObjectIDCollection();
		/// <summary>
		/// Like the other collection fields, this one holds no elements of its own: its enumerator
		/// reads the parent's DOM on each step, so it always reflects the current children rather
		/// than those present when the object was built.
		/// </summary>
		internal LanguageCollection MyLanguages = new LanguageCollection();
		internal VersionCollection MyVersions = new VersionCollection();
		internal DateTimeCollection MyDateTimes = new DateTimeCollection();
		internal PatientCollection MyPatients = new PatientCollection();
		internal FromCollection MyFroms = new FromCollection();
		internal PurposeCollection MyPurposes = new PurposeCollection();
		/// <summary>
		/// The field initializers run before any constructor body, so every collection already
		/// exists when SetCollectionParents assigns its parent.
		/// </summary>
		internal BodyCollection MyBodys = new BodyCollection();
		internal ActorsCollection MyActorss = new ActorsCollection();
		internal CommentsCollection MyCommentss = new CommentsCollection();

		// constructors

		/// <summary>Constructs a ContinuityOfCareRecordType element for a new document.</summary>
		/// <param name="doc">The document that will serve as the element's owner.</param>
		internal ContinuityOfCareRecordType (XmlDocument doc) : base(doc) 
		{
			// Without this call every collection field keeps a null parent, and the first MoveNext
			// on any of their enumerators would throw NullReferenceException when it reads the
			// parent's count.
			SetCollectionParents();
		}

		/// <summary>Constructs a ContinuityOfCareRecordType element from an existing node.</summary>
		/// <param name="node">An existing DOM element node.</param>
		internal ContinuityOfCareRecordType (System.Xml.XmlNode node) : base(node) 
		{
			// Wrapping an existing node still needs the parent links, because foreach over the My…
			// fields reads children through this instance.
			SetCollectionParents();
		}

		/// <summary>Constructs a ContinuityOfCareRecordType element from an existing node.</summary>
		/// <param name="node">An existing DOM element node.</param>
		internal ContinuityOfCareRecordType (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node) 
		{
			// This overload takes another Node wrapper and, like the others, must wire the
			// collections before the object is used for enumeration.
			SetCollectionParents();
		}

		/// <summary>Constructs a ContinuityOfCareRecordType element for a new document, used in a union.</summary>
		/// <param name="doc">The XmlDocument that will serve as the foundation document for the node.</param>
		/// <param name="namespaceURI">The namespace uri for this node.</param>
		/// <param name="prefix">The prefix for the element name.</param>
		/// <param name="name">The element name.</param>
		internal ContinuityOfCareRecordType (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) 
		{
			// All four constructors end with the same call, so a new constructor must also make it
			// for the collection fields to work.
			SetCollectionParents();
		}

		/// <summary>
		/// Walks each known child kind in a fixed order (object ID, language, version, date/time,
		/// patient, from, purpose, body, actors, comments) and, for each matching element, calls
		/// InternalAdjustPrefix with true. For complex kinds it then wraps the node in its own type
		/// and calls that type's AdjustPrefix, so the walk goes down the whole tree. Each loop
		/// stops when GetDomNextChild returns null.
		/// </summary>
		internal override void AdjustPrefix () 
		{

			// CCR_DOCUMENT_OBJECTIDType CCRDocumentObjectID
			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDocumentObjectID");
			curNode != null;
			curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDocumentObjectID", curNode)) 
			{
				// The object ID is a text child, so the node itself is adjusted and no wrapper
				// type is created to recurse into.
				InternalAdjustPrefix(curNode, true);
			}

			// CodedDescriptionType Language
			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Language");
			curNode != null;
			curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Language", curNode)) 
			{
				InternalAdjustPrefix(curNode, true);
				// A temporary CodedDescriptionType wrapper is built only to reach the language
				// element's own AdjustPrefix and is then discarded; the changes it makes live in
				// the shared DOM node.
				new CodedDescriptionType(curNode).AdjustPrefix();
			}

			// VERSIONType Version
			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Version");
			curNode != null;
			curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Version", curNode)) 
			{
				// Version is handled like the object ID: the node itself is adjusted with no
				// recursion.
				InternalAdjustPrefix(curNode, true);
			}

			// DateTimeType DateTime
			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DateTime");
			curNode != null;
			curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DateTime", curNode)) 
			{
				InternalAdjustPrefix(curNode, true);
				// The date/time child is complex, so after adjusting its own node the walk goes on
				// into its descendants through DateTimeType.
				new DateTimeType(curNode).AdjustPrefix();
			}

			// PatientType Patient
			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Patient");
			curNode != null;
			curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Patient", curNode)) 
			{
				InternalAdjustPrefix(curNode, true);
				// Up to two Patient elements are allowed, and the loop visits each one and
				// recurses into every one.
				new PatientType(curNode).AdjustPrefix();
			}

			// FromType From
			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "From");
			curNode != null;
			curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "From", curNode)) 
			{
				InternalAdjustPrefix(curNode, true);
				// The From element is adjusted and then its own children, through a FromType
				// wrapper.
				new FromType(curNode).AdjustPrefix();
			}

			// PurposeType Purpose
			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Purpose");
			curNode != null;
			curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Purpose", curNode)) 
			{
				InternalAdjustPrefix(curNode, true);
				// Purpose may repeat without bound, and every occurrence is visited in document
				// order.
				new PurposeType(curNode).AdjustPrefix();
			}

			// BodyType Body
			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Body");
			curNode != null;
			curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Body", curNode)) 
			{
				InternalAdjustPrefix(curNode, true);
				// The Body subtree is adjusted through BodyType after its own element.
				new BodyType(curNode).AdjustPrefix();
			}

			// ActorsType Actors
			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Actors");
			curNode != null;
			curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Actors", curNode)) 
			{
				InternalAdjustPrefix(curNode, true);
				// Actors is adjusted and then walked through ActorsType.
				new ActorsType(curNode).AdjustPrefix();
			}

			// CommentsType Comments
			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Comments");
			curNode != null;
			curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Comments", curNode)) 
			{
				InternalAdjustPrefix(curNode, true);
				// Comments is optional; when it is absent GetDomFirstChild gives null and the loop
				// body never runs.
				new CommentsType(curNode).AdjustPrefix();
			}
		}

		/// <summary>
		/// Gives each of the ten collection fields a back-reference to this instance; an enumerator
		/// keeps that reference from then on and reads all counts and items through it.
		/// </summary>
		private void SetCollectionParents () 
		{
			// Parent is write-only on each collection, so this is the only way a collection learns
			// which record it belongs to.
			MyCCRDocumentObjectIDs.Parent = this;
			MyLanguages.Parent = this;
			MyVersions.Parent = this;
			MyDateTimes.Parent = this;
			MyPatients.Parent = this;
			MyFroms.Parent = this;
			MyPurposes.Parent = this;
			MyBodys.Parent = this;
			MyActorss.Parent = this;
			// Every collection field is assigned here; a new collection field added to the class
			// needs its own line as well.
			MyCommentss.Parent = this;
		}

		// CCRDocumentObjectID accessors

		internal static int CCRDocumentObjectIDMinCount {

			// The minimum of 1 is only reported; nothing in the add, insert or remove methods
			// below reads it.
			get 
			{
				return 1;
			}

		}


		/// <summary>
		/// The maximum of 1 is also only reported; AddCCRDocumentObjectID does not compare the
		/// current count against it before appending.
		/// </summary>
		internal static int CCRDocumentObjectIDMaxCount {

			get 
			{
				return 1;
			}

		}


		/// <summary>
		/// Counts matching children in the DOM on every read, so the result follows any add or
		/// remove made since the last read.
		/// </summary>
		internal int CCRDocumentObjectIDCount {

			get 
			{
				return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDocumentObjectID");
			}

		}

		/// <summary>
		/// Shortcut for the first object ID. It calls GetCCRDocumentObjectIDAt(0) without checking
		/// HasCCRDocumentObjectID, so on a missing child the result is whatever GetDomChildAt does
		/// for index 0.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString CCRDocumentObjectID {
			get {
				return GetCCRDocumentObjectIDAt (0);
			}
		}


		/// <summary>
		/// Method form of CCRDocumentObjectIDMinCount; both return the same constant.
		/// </summary>
		internal static int GetCCRDocumentObjectIDMinCount () 
		{
			return 1;
		}

		/// <summary>
		/// Method form of CCRDocumentObjectIDMaxCount, returning the same constant 1.
		/// </summary>
		internal static int GetCCRDocumentObjectIDMaxCount () 
		{
			return 1;
		}

		/// <summary>
		/// Same query as the CCRDocumentObjectIDCount property, passing the same node type,
		/// namespace and name.
		/// </summary>
		internal int GetCCRDocumentObjectIDCount () 
		{
			return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDocumentObjectID");
		}

		/// <summary>
		/// Answers presence through HasDomChild with the same filter used by the count.
		/// </summary>
		internal bool HasCCRDocumentObjectID () 
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDocumentObjectID");
		}

		/// <summary>
		/// Returns an empty SchemaString and touches no DOM node; the value appears in the document
		/// only when passed to AddCCRDocumentObjectID or one of the insert or replace methods.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewCCRDocumentObjectID () 
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();

		}

		/// <summary>
		/// The index counts only children matching the object ID filter, the same filter
		/// DomChildCount uses. So with children Language then CCRDocumentObjectID, index 0 gives
		/// the object ID.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCCRDocumentObjectIDAt (int index) 
		{
			// GetDomNodeValue turns the located element into its string value, which is then
			// wrapped in a new SchemaString; the DOM node is not held by the result.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue (GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDocumentObjectID", index)));
		}

		/// <summary>
		/// Starts a cursor walk: pass the result to GetAdvancedCCRDocumentObjectIDCursor to move
		/// on, and stop when it becomes null, as AdjustPrefix does.
		/// </summary>
		internal XmlNode GetStartingCCRDocumentObjectIDCursor () 
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDocumentObjectID");
		}

		/// <summary>
		/// Moves from curNode to the next matching sibling. A null result marks the end of the walk
		/// and must not be passed to GetCCRDocumentObjectIDValueAtCursor.
		/// </summary>
		internal XmlNode GetAdvancedCCRDocumentObjectIDCursor (XmlNode curNode) 
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDocumentObjectID", curNode);
		}

		/// <summary>
		/// Reads the text under a cursor node taken from the cursor methods above.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCCRDocumentObjectIDValueAtCursor (XmlNode curNode) 
		{
			// A null cursor, which the advance method gives at the end of the walk, is turned into
			// an XmlException rather than left to fail on InnerText.
			if (curNode == null) 
			{
				throw new System.Xml.XmlException ("Out of range");
			}

			// Reads InnerText straight from the cursor node instead of going through
			// GetDomNodeValue as the indexed getter does.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
		}

		/// <summary>
		/// Method form of the CCRDocumentObjectID property, also reading index 0.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCCRDocumentObjectID () 
		{
			return GetCCRDocumentObjectIDAt (0);
		}

		/// <summary>
		/// Removes the matching child at index; as with the getters, the index counts only object
		/// ID elements.
		/// </summary>
		internal void RemoveCCRDocumentObjectIDAt (int index) 
		{
			RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDocumentObjectID", index);
		}

		/// <summary>
		/// Removes only the first object ID. This is enough under the maximum of 1, but with
		/// duplicates present the rest stay.
		/// </summary>
		internal void RemoveCCRDocumentObjectID () 
		{
			RemoveCCRDocumentObjectIDAt (0);
		}

		/// <summary>
		/// Appends a new text element whose content is newValue.ToString().
		/// </summary>
		internal void AddCCRDocumentObjectID (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue) 
		{
			// A null SchemaString is ignored without error, so adding null leaves the DOM
			// unchanged.
			if (newValue.IsNull ()) 
			{
				return;
			}

			// The value is converted to its string form here; the SchemaString object itself is
			// not kept.
			AppendDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDocumentObjectID", newValue.ToString ());
		}

		/// <summary>
		/// Inserts a text element among the matching children at index, with the same null skip as
		/// AddCCRDocumentObjectID.
		/// </summary>
		internal void InsertCCRDocumentObjectIDAt (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) 
		{
			if (newValue.IsNull ()) 
			{
				return;
			}

			// The new element is placed by position among matching children only, through
			// InsertDomChildAt.
			InsertDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDocumentObjectID", index, newValue.ToString ());
		}

		/// <summary>
		/// Overwrites the object ID at index with newValue.ToString().
		/// </summary>
		internal void ReplaceCCRDocumentObjectIDAt (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) 
		{
			// Unlike add and insert there is no IsNull check before ToString here, so a null value
			// is passed through in whatever form SchemaString.ToString gives it.
			ReplaceDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CCRDocumentObjectID", index, newValue.ToString ());
		}


		// Language accessors

		internal static int LanguageMinCount {

			// Language is required exactly once; the constant is reported and not enforced by the
			// mutators below.
			get 
			{
				return 1;
			}

		}


		internal static int LanguageMaxCount {

			get 
			{
				return 1;
			}

		}


		/// <summary>
		/// Live count of Language children, which LanguageEnumerator uses to end its walk.
		/// </summary>
		internal int LanguageCount {

			get 
			{
				return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Language");
			}

		}


		/// <summary>
		/// Returns a fresh CodedDescriptionType wrapper over the first Language element on each
		/// read; two reads give two wrapper objects around the same DOM node.
		/// </summary>
		internal CodedDescriptionType Language {
			get {
				return GetLanguageAt (0);
			}
		}


		internal static int GetLanguageMinCount () 
		{
			return 1;
		}

		internal static int GetLanguageMaxCount () 
		{
			return 1;
		}

		internal int GetLanguageCount () 
		{
			return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Language");
		}

		internal bool HasLanguage () 
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Language");
		}

		/// <summary>
		/// Creates a detached Language element in the owner document and wraps it; the caller fills
		/// it and then passes it to AddLanguage, InsertLanguageAt or ReplaceLanguageAt.
		/// </summary>
		internal CodedDescriptionType NewLanguage () 
		{
			// CreateElement with a namespace URI gives the element the CCR namespace and no
			// prefix; it has no parent until it is added.
			return new CodedDescriptionType ((XmlNode)domNode.OwnerDocument.CreateElement("Language", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Edits made through the returned wrapper change the document directly, because it wraps
		/// the DOM child itself.
		/// </summary>
		internal CodedDescriptionType GetLanguageAt (int index) 
		{
			return new CodedDescriptionType (GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Language", index));
		}

		internal XmlNode GetStartingLanguageCursor () 
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Language");
		}

		internal XmlNode GetAdvancedLanguageCursor (XmlNode curNode) 
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Language", curNode);
		}

		/// <summary>
		/// Cursor form of GetLanguageAt: it wraps the node it is given instead of looking one up by
		/// index.
		/// </summary>
		internal CodedDescriptionType GetLanguageValueAtCursor (XmlNode curNode) 
		{
			if (curNode == null) 
			{
				throw new System.Xml.XmlException ("Out of range");
			}

			// The wrapper is built over the cursor node itself, so edits through it change the
			// document.
			return new CodedDescriptionType (curNode);
		}

		internal CodedDescriptionType GetLanguage () 
		{
			return GetLanguageAt (0);
		}

		internal void RemoveLanguageAt (int index) 
		{
			RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Language", index);
		}

		/// <summary>
		/// Removes the first Language element only.
		/// </summary>
		internal void RemoveLanguage () 
		{
			RemoveLanguageAt (0);
		}

		/// <summary>
		/// Hands the wrapper to AppendDomElement under the name Language, so the element is placed
		/// as a Language child whatever the wrapper's own element was called.
		/// </summary>
		internal void AddLanguage (CodedDescriptionType newValue) 
		{
			AppendDomElement ("urn:astm-org:CCR", "Language", newValue);
		}

		/// <summary>
		/// The index is counted among Language children, as in GetLanguageAt.
		/// </summary>
		internal void InsertLanguageAt (CodedDescriptionType newValue, int index) 
		{
			InsertDomElementAt ("urn:astm-org:CCR", "Language", index, newValue);
		}

		/// <summary>
		/// Swaps the Language element at index for the one wrapped by newValue, through
		/// ReplaceDomElementAt.
		/// </summary>
		internal void ReplaceLanguageAt (CodedDescriptionType newValue, int index) 
		{
			ReplaceDomElementAt ("urn:astm-org:CCR", "Language", index, newValue);
		}

		// Version accessors

		internal static int VersionMinCount {

			get 
			{
				return 1;
			}

		}


		internal static int VersionMaxCount {

			get 
			{
				return 1;
			}

		}


		/// <summary>
		/// Counts Version children at call time; VersionEnumerator stops when its index reaches
		/// this value.
		/// </summary>
		internal int VersionCount {

			get 
			{
				return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Version");
			}

		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Version {
			get {
				return GetVersionAt (0);
			}
		}


		internal static int GetVersionMinCount () 
		{
			return 1;
		}

		internal static int GetVersionMaxCount () 
		{
			return 1;
		}

		internal int GetVersionCount () 
		{
			return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Version");
		}

		internal bool HasVersion () 
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Version");
		}

		/// <summary>
		/// Empty SchemaString with no DOM effect, the same pattern as NewCCRDocumentObjectID.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewVersion () 
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();

		}

		/// <summary>
		/// Reads the index-th Version element's value through GetDomNodeValue and wraps it in a
		/// SchemaString.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetVersionAt (int index) 
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue (GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Version", index)));
		}

		internal XmlNode GetStartingVersionCursor () 
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Version");
		}

		internal XmlNode GetAdvancedVersionCursor (XmlNode curNode) 
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Version", curNode);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetVersionValueAtCursor (XmlNode curNode) 
		{
			if (curNode == null) 
			{
				throw new System.Xml.XmlException ("Out of range");
			}

			// The cursor path reads InnerText, as the object ID cursor does.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetVersion () 
		{
			return GetVersionAt (0);
		}

		internal void RemoveVersionAt (int index) 
		{
			RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Version", index);
		}

		internal void RemoveVersion () 
		{
			RemoveVersionAt (0);
		}

		/// <summary>
		/// A null SchemaString is silently dropped; otherwise its string form becomes a new Version
		/// element at the end of the matching children.
		/// </summary>
		internal void AddVersion (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue) 
		{
			if (newValue.IsNull ()) 
			{
				return;
			}

			AppendDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Version", newValue.ToString ());
		}

		internal void InsertVersionAt (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) 
		{
			if (newValue.IsNull ()) 
			{
				return;
			}

			InsertDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Version", index, newValue.ToString ());
		}

		/// <summary>
		/// No null check here, unlike AddVersion and InsertVersionAt.
		/// </summary>
		internal void ReplaceVersionAt (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) 
		{
			ReplaceDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Version", index, newValue.ToString ());
		}


		// DateTime accessors

		internal static int DateTimeMinCount {

			get 
			{
				return 1;
			}

		}


		internal static int DateTimeMaxCount {

			get 
			{
				return 1;
			}

		}


		internal int DateTimeCount {

			get 
			{
				return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DateTime");
			}

		}


		/// <summary>
		/// Wraps the first DateTime child in a new DateTimeType on each read.
		/// </summary>
		internal DateTimeType DateTime {
			get {
				return GetDateTimeAt (0);
			}
		}


		internal static int GetDateTimeMinCount () 
		{
			return 1;
		}

		internal static int GetDateTimeMaxCount () 
		{
			return 1;
		}

		internal int GetDateTimeCount () 
		{
			return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DateTime");
		}

		internal bool HasDateTime () 
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DateTime");
		}

		/// <summary>
		/// Builds an unattached DateTime element in the CCR namespace; it joins the tree only
		/// through an add, insert or replace call.
		/// </summary>
		internal DateTimeType NewDateTime () 
		{
			return new DateTimeType ((XmlNode)domNode.OwnerDocument.CreateElement("DateTime", "urn:astm-org:CCR"));
		}

		internal DateTimeType GetDateTimeAt (int index) 
		{
			return new DateTimeType (GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DateTime", index));
		}

		internal XmlNode GetStartingDateTimeCursor () 
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DateTime");
		}

		internal XmlNode GetAdvancedDateTimeCursor (XmlNode curNode) 
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DateTime", curNode);
		}

		/// <summary>
		/// Null cursors throw XmlException("Out of range"); any other node is wrapped as
		/// DateTimeType without checking its name.
		/// </summary>
		internal DateTimeType GetDateTimeValueAtCursor (XmlNode curNode) 
		{
			if (curNode == null) 
			{
				throw new System.Xml.XmlException ("Out of range");
			}

			return new DateTimeType (curNode);
		}

		internal DateTimeType GetDateTime () 
		{
			return GetDateTimeAt (0);
		}

		internal void RemoveDateTimeAt (int index) 
		{
			RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "DateTime", index);
		}

		/// <summary>
		/// Removes the first DateTime element only, which matches the single allowed occurrence.
		/// </summary>
		internal void RemoveDateTime () 
		{
			RemoveDateTimeAt (0);
		}

		/// <summary>
		/// Appends the wrapped element as a DateTime child.
		/// </summary>
		internal void AddDateTime (DateTimeType newValue) 
		{
			AppendDomElement ("urn:astm-org:CCR", "DateTime", newValue);
		}

		internal void InsertDateTimeAt (DateTimeType newValue, int index) 
		{
			InsertDomElementAt ("urn:astm-org:CCR", "DateTime", index, newValue);
		}

		internal void ReplaceDateTimeAt (DateTimeType newValue, int index) 
		{
			ReplaceDomElementAt ("urn:astm-org:CCR", "DateTime", index, newValue);
		}

		// Patient accessors

		internal static int PatientMinCount {

			get 
			{
				return 1;
			}

		}


		internal static int PatientMaxCount {

			get 
			{
				// Patient is the only child here with a maximum of 2. The limit is not checked by
				// AddPatient or InsertPatientAt.
				return 2;
			}

		}


		internal int PatientCount {

			get 
			{
				return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Patient");
			}

		}


		internal PatientType Patient {
			get {
				return GetPatientAt (0);
			}
		}


		internal static int GetPatientMinCount () 
		{
			return 1;
		}

		/// <summary>
		/// Method form of PatientMaxCount, returning the same 2.
		/// </summary>
		internal static int GetPatientMaxCount () 
		{
			return 2;
		}

		internal int GetPatientCount () 
		{
			return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Patient");
		}

		internal bool HasPatient () 
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Patient");
		}

		/// <summary>
		/// Makes a detached Patient element; call AddPatient to attach it.
		/// </summary>
		internal PatientType NewPatient () 
		{
			return new PatientType ((XmlNode)domNode.OwnerDocument.CreateElement("Patient", "urn:astm-org:CCR"));
		}

		internal PatientType GetPatientAt (int index) 
		{
			return new PatientType (GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Patient", index));
		}

		internal XmlNode GetStartingPatientCursor () 
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Patient");
		}

		internal XmlNode GetAdvancedPatientCursor (XmlNode curNode) 
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Patient", curNode);
		}

		internal PatientType GetPatientValueAtCursor (XmlNode curNode) 
		{
			if (curNode == null) 
			{
				throw new System.Xml.XmlException ("Out of range");
			}

			// The cursor node is wrapped as is, so it must be a Patient node from the cursor
			// methods for the wrapper to make sense.
			return new PatientType (curNode);
		}

		internal PatientType GetPatient () 
		{
			return GetPatientAt (0);
		}

		internal void RemovePatientAt (int index) 
		{
			RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Patient", index);
		}

		/// <summary>
		/// Unlike the single-occurrence removers, this clears every Patient child. With two Patient
		/// elements the loop removes index 0 twice and stops when HasPatient turns false.
		/// </summary>
		internal void RemovePatient () 
		{
			// Always removing index 0 avoids index shifts: after each removal the next Patient
			// becomes index 0.
			while (HasPatient ()) 
			{
				RemovePatientAt (0);
			}
		}

		/// <summary>
		/// Appends after any existing Patient children; a third Patient can be added even though
		/// the reported maximum is 2.
		/// </summary>
		internal void AddPatient (PatientType newValue) 
		{
			AppendDomElement ("urn:astm-org:CCR", "Patient", newValue);
		}

		internal void InsertPatientAt (PatientType newValue, int index) 
		{
			InsertDomElementAt ("urn:astm-org:CCR", "Patient", index, newValue);
		}

		internal void ReplacePatientAt (PatientType newValue, int index) 
		{
			ReplaceDomElementAt ("urn:astm-org:CCR", "Patient", index, newValue);
		}

		// From accessors

		internal static int FromMinCount {

			get 
			{
				return 1;
			}

		}


		internal static int FromMaxCount {

			get 
			{
				return 1;
			}

		}


		internal int FromCount {

			get 
			{
				return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "From");
			}

		}


		/// <summary>
		/// Returns a new FromType over the first From element on each access.
		/// </summary>
		internal FromType From {
			get {
				return GetFromAt (0);
			}
		}


		internal static int GetFromMinCount () 
		{
			return 1;
		}

		internal static int GetFromMaxCount () 
		{
			return 1;
		}

		internal int GetFromCount () 
		{
			return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "From");
		}

		internal bool HasFrom () 
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "From");
		}

		/// <summary>
		/// Detached From element; it has to be added before it is part of the record.
		/// </summary>
		internal FromType NewFrom () 
		{
			return new FromType ((XmlNode)domNode.OwnerDocument.CreateElement("From", "urn:astm-org:CCR"));
		}

		internal FromType GetFromAt (int index) 
		{
			return new FromType (GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "From", index));
		}

		internal XmlNode GetStartingFromCursor () 
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "From");
		}

		internal XmlNode GetAdvancedFromCursor (XmlNode curNode) 
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "From", curNode);
		}

		internal FromType GetFromValueAtCursor (XmlNode curNode) 
		{
			if (curNode == null) 
			{
				throw new System.Xml.XmlException ("Out of range");
			}

			return new FromType (curNode);
		}

		internal FromType GetFrom () 
		{
			return GetFromAt (0);
		}

		internal void RemoveFromAt (int index) 
		{
			RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "From", index);
		}

		/// <summary>
		/// Removes the first From element only.
		/// </summary>
		internal void RemoveFrom () 
		{
			RemoveFromAt (0);
		}

		internal void AddFrom (FromType newValue) 
		{
			AppendDomElement ("urn:astm-org:CCR", "From", newValue);
		}

		internal void InsertFromAt (FromType newValue, int index) 
		{
			InsertDomElementAt ("urn:astm-org:CCR", "From", index, newValue);
		}

		internal void ReplaceFromAt (FromType newValue, int index) 
		{
			ReplaceDomElementAt ("urn:astm-org:CCR", "From", index, newValue);
		}

		/// <summary>
		/// Removes the index-th child named To in the CCR namespace. Nothing else in this class
		/// reads, adds or enumerates To children.
		/// </summary>
		internal void RemoveToAt (int index) 
		{
			RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "To", index);
		}

		/// <summary>
		/// Removes only the first To element.
		/// </summary>
		internal void RemoveTo () 
		{
			RemoveToAt (0);
		}
		


		// Purpose accessors

		internal static int PurposeMinCount {

			get 
			{
				// Purpose is optional, so a record with no Purpose children is within its reported
				// bounds.
				return 0;
			}

		}


		internal static int PurposeMaxCount {

			get 
			{
				// int.MaxValue is reported as the maximum, putting no practical limit on the
				// number of Purpose elements.
				return int.MaxValue;
			}

		}


		internal int PurposeCount {

			get 
			{
				return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Purpose");
			}

		}


		/// <summary>
		/// Reads index 0 without checking HasPurpose, although Purpose is optional.
		/// </summary>
		internal PurposeType Purpose {
			get {
				return GetPurposeAt (0);
			}
		}


		internal static int GetPurposeMinCount () 
		{
			return 0;
		}

		internal static int GetPurposeMaxCount () 
		{
			return int.MaxValue;
		}

		internal int GetPurposeCount () 
		{
			return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Purpose");
		}

		internal bool HasPurpose () 
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Purpose");
		}

		internal PurposeType NewPurpose () 
		{
			return new PurposeType ((XmlNode)domNode.OwnerDocument.CreateElement("Purpose", "urn:astm-org:CCR"));
		}

		internal PurposeType GetPurposeAt (int index) 
		{
			return new PurposeType (GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Purpose", index));
		}

		internal XmlNode GetStartingPurposeCursor () 
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Purpose");
		}

		internal XmlNode GetAdvancedPurposeCursor (XmlNode curNode) 
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Purpose", curNode);
		}

		internal PurposeType GetPurposeValueAtCursor (XmlNode curNode) 
		{
			if (curNode == null) 
			{
				throw new System.Xml.XmlException ("Out of range");
			}

			return new PurposeType (curNode);
		}

		internal PurposeType GetPurpose () 
		{
			return GetPurposeAt (0);
		}

		internal void RemovePurposeAt (int index) 
		{
			RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Purpose", index);
		}

		/// <summary>
		/// Removes every Purpose child. With three present the loop removes index 0 three times;
		/// with none it does nothing.
		/// </summary>
		internal void RemovePurpose () 
		{
			while (HasPurpose ()) 
			{
				RemovePurposeAt (0);
			}
		}

		internal void AddPurpose (PurposeType newValue) 
		{
			AppendDomElement ("urn:astm-org:CCR", "Purpose", newValue);
		}

		/// <summary>
		/// Inserts among Purpose children by position, so index 0 places the new one before all
		/// existing purposes.
		/// </summary>
		internal void InsertPurposeAt (PurposeType newValue, int index) 
		{
			InsertDomElementAt ("urn:astm-org:CCR", "Purpose", index, newValue);
		}

		internal void ReplacePurposeAt (PurposeType newValue, int index) 
		{
			ReplaceDomElementAt ("urn:astm-org:CCR", "Purpose", index, newValue);
		}

		// Body accessors

		internal static int BodyMinCount {

			get 
			{
				return 1;
			}

		}


		internal static int BodyMaxCount {

			get 
			{
				return 1;
			}

		}


		/// <summary>
		/// Counts Body elements at call time; BodyEnumerator relies on this count to end.
		/// </summary>
		internal int BodyCount {

			get 
			{
				return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Body");
			}

		}


		internal BodyType Body {
			get {
				return GetBodyAt (0);
			}
		}


		internal static int GetBodyMinCount () 
		{
			return 1;
		}

		internal static int GetBodyMaxCount () 
		{
			return 1;
		}

		internal int GetBodyCount () 
		{
			return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Body");
		}

		internal bool HasBody () 
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Body");
		}

		internal BodyType NewBody () 
		{
			// Creates an unattached Body element in the CCR namespace.
			return new BodyType ((XmlNode)domNode.OwnerDocument.CreateElement("Body", "urn:astm-org:CCR"));
		}

		internal BodyType GetBodyAt (int index) 
		{
			return new BodyType (GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Body", index));
		}

		internal XmlNode GetStartingBodyCursor () 
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Body");
		}

		internal XmlNode GetAdvancedBodyCursor (XmlNode curNode) 
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Body", curNode);
		}

		internal BodyType GetBodyValueAtCursor (XmlNode curNode) 
		{
			if (curNode == null) 
			{
				throw new System.Xml.XmlException ("Out of range");
			}

			return new BodyType (curNode);
		}

		internal BodyType GetBody () 
		{
			return GetBodyAt (0);
		}

		internal void RemoveBodyAt (int index) 
		{
			RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Body", index);
		}

		/// <summary>
		/// Removes the first Body element, the only one the reported bounds allow.
		/// </summary>
		internal void RemoveBody () 
		{
			RemoveBodyAt (0);
		}

		internal void AddBody (BodyType newValue) 
		{
			AppendDomElement ("urn:astm-org:CCR", "Body", newValue);
		}

		internal void InsertBodyAt (BodyType newValue, int index) 
		{
			InsertDomElementAt ("urn:astm-org:CCR", "Body", index, newValue);
		}

		/// <summary>
		/// Replaces the Body at index with the element wrapped by newValue.
		/// </summary>
		internal void ReplaceBodyAt (BodyType newValue, int index) 
		{
			ReplaceDomElementAt ("urn:astm-org:CCR", "Body", index, newValue);
		}

		// Actors accessors

		internal static int ActorsMinCount {

			get 
			{
				return 1;
			}

		}


		internal static int ActorsMaxCount {

			get 
			{
				return 1;
			}

		}


		internal int ActorsCount {

			get 
			{
				return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Actors");
			}

		}


		/// <summary>
		/// Wraps the first Actors element anew on each read.
		/// </summary>
		internal ActorsType Actors {
			get {
				return GetActorsAt (0);
			}
		}


		internal static int GetActorsMinCount () 
		{
			return 1;
		}

		internal static int GetActorsMaxCount () 
		{
			return 1;
		}

		internal int GetActorsCount () 
		{
			return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Actors");
		}

		internal bool HasActors () 
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Actors");
		}

		/// <summary>
		/// Detached Actors element for later use with AddActors or InsertActorsAt.
		/// </summary>
		internal ActorsType NewActors () 
		{
			return new ActorsType ((XmlNode)domNode.OwnerDocument.CreateElement("Actors", "urn:astm-org:CCR"));
		}

		internal ActorsType GetActorsAt (int index) 
		{
			return new ActorsType (GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Actors", index));
		}

		internal XmlNode GetStartingActorsCursor () 
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Actors");
		}

		internal XmlNode GetAdvancedActorsCursor (XmlNode curNode) 
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Actors", curNode);
		}

		internal ActorsType GetActorsValueAtCursor (XmlNode curNode) 
		{
			if (curNode == null) 
			{
				throw new System.Xml.XmlException ("Out of range");
			}

			return new ActorsType (curNode);
		}

		internal ActorsType GetActors () 
		{
			return GetActorsAt (0);
		}

		internal void RemoveActorsAt (int index) 
		{
			RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Actors", index);
		}

		/// <summary>
		/// Removes only the first Actors element.
		/// </summary>
		internal void RemoveActors () 
		{
			RemoveActorsAt (0);
		}

		internal void AddActors (ActorsType newValue) 
		{
			AppendDomElement ("urn:astm-org:CCR", "Actors", newValue);
		}

		internal void InsertActorsAt (ActorsType newValue, int index) 
		{
			InsertDomElementAt ("urn:astm-org:CCR", "Actors", index, newValue);
		}

		internal void ReplaceActorsAt (ActorsType newValue, int index) 
		{
			ReplaceDomElementAt ("urn:astm-org:CCR", "Actors", index, newValue);
		}


		// Comments accessors

		internal static int CommentsMinCount {

			get 
			{
				// Comments is optional: the minimum is 0 and the maximum 1.
				return 0;
			}

		}


		internal static int CommentsMaxCount {

			get 
			{
				return 1;
			}

		}


		internal int CommentsCount {

			get 
			{
				return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Comments");
			}

		}


		/// <summary>
		/// Reads index 0 without first checking HasComments, although Comments may be absent.
		/// </summary>
		internal CommentsType Comments {
			get {
				return GetCommentsAt (0);
			}
		}


		internal static int GetCommentsMinCount () 
		{
			return 0;
		}

		internal static int GetCommentsMaxCount () 
		{
			return 1;
		}

		internal int GetCommentsCount () 
		{
			return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Comments");
		}

		internal bool HasComments () 
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Comments");
		}

		internal CommentsType NewComments () 
		{
			// Creates an unattached Comments element owned by the same document as this record.
			return new CommentsType ((XmlNode)domNode.OwnerDocument.CreateElement("Comments", "urn:astm-org:CCR"));
		}

		internal CommentsType GetCommentsAt (int index) 
		{
			return new CommentsType (GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Comments", index));
		}

		internal XmlNode GetStartingCommentsCursor () 
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Comments");
		}

		internal XmlNode GetAdvancedCommentsCursor (XmlNode curNode) 
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Comments", curNode);
		}

		internal CommentsType GetCommentsValueAtCursor (XmlNode curNode) 
		{
			if (curNode == null) 
			{
				throw new System.Xml.XmlException ("Out of range");
			}

			return new CommentsType (curNode);
		}

		internal CommentsType GetComments () 
		{
			return GetCommentsAt (0);
		}

		internal void RemoveCommentsAt (int index) 
		{
			RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Comments", index);
		}

		/// <summary>
		/// Removes the first Comments element only.
		/// </summary>
		internal void RemoveComments () 
		{
			RemoveCommentsAt (0);
		}

		internal void AddComments (CommentsType newValue) 
		{
			AppendDomElement ("urn:astm-org:CCR", "Comments", newValue);
		}

		internal void InsertCommentsAt (CommentsType newValue, int index) 
		{
			InsertDomElementAt ("urn:astm-org:CCR", "Comments", index, newValue);
		}

		/// <summary>
		/// Replaces the Comments element at index through ReplaceDomElementAt.
		/// </summary>
		internal void ReplaceCommentsAt (CommentsType newValue, int index) 
		{
			ReplaceDomElementAt ("urn:astm-org:CCR", "Comments", index, newValue);
		}

		/// <summary>
		/// Enumerable adapter over the object ID children. Each GetEnumerator call returns a new
		/// enumerator starting before the first item, so separate foreach loops do not share
		/// position.
		/// </summary>
		internal class CCRDocumentObjectIDCollection : IEnumerable 
		{
			/// <summary>
			/// Set once by SetCollectionParents; it stays null if that call is skipped.
			/// </summary>
			private ContinuityOfCareRecordType parent;
			internal ContinuityOfCareRecordType Parent 
			{
			    set { parent = value; }
			}
			
			IEnumerator IEnumerable.GetEnumerator() 
			{
			    return (IEnumerator)GetEnumerator();
			}
			
			/// <summary>
			/// Passes the stored parent on, so a null parent is only noticed when MoveNext first
			/// reads the count.
			/// </summary>
			internal CCRDocumentObjectIDEnumerator GetEnumerator() 
			{
			    return new CCRDocumentObjectIDEnumerator(parent);
			}
			
		}


		/// <summary>
		/// Index-based enumerator over the parent's object ID children. Each step asks the parent
		/// for the current count and item, so children added or removed during the walk shift which
		/// element an index refers to.
		/// </summary>
		internal class CCRDocumentObjectIDEnumerator : IEnumerator 
		{
		    /// <summary>
		    /// Position among matching children; -1 means before the first item.
		    /// </summary>
		    private int nIndex;
		    private readonly ContinuityOfCareRecordType parent;

		    internal CCRDocumentObjectIDEnumerator(ContinuityOfCareRecordType par) 
		    {
		        parent = par;
		        // Starts before the first element, so the first MoveNext moves to index 0.
		        nIndex = -1;
		    }

		    /// <summary>
		    /// Builds a new SchemaString from the DOM on each read rather than returning a stored
		    /// value.
		    /// </summary>
		    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current 
		    {
		        get 
		        {
		            return parent.GetCCRDocumentObjectIDAt(nIndex);
		        }
		    }

		    public void Reset() 
		    {
		        nIndex = -1;
		    }
			
		    /// <summary>
		    /// Increments first and then compares with the live count. With one object ID, the
		    /// first call gives index 0 and true, and the second gives index 1 and false.
		    /// </summary>
		    public bool MoveNext() 
		    {
		        nIndex++;
		        return(nIndex < parent.CCRDocumentObjectIDCount);
		    }

		    /// <summary>
		    /// The non-generic interface form returns the same value as the typed Current, boxed as
		    /// object.
		    /// </summary>
		    object IEnumerator.Current 
		    {
		        get 
		        { 
		            return Current; 
		        }
		    }
		}
		

		/// <summary>
		/// Adapter letting callers foreach over Language children through MyLanguages.
		/// </summary>
		internal class LanguageCollection : IEnumerable 
		{
			private ContinuityOfCareRecordType parent;
			internal ContinuityOfCareRecordType Parent 
			{
			    set { parent = value; }
			}
			
			IEnumerator IEnumerable.GetEnumerator() 
			{
			    return (IEnumerator)GetEnumerator();
			}
			
			internal LanguageEnumerator GetEnumerator() 
			{
			    return new LanguageEnumerator(parent);
			}
			
		}


		/// <summary>
		/// Walks Language children by index, creating a new CodedDescriptionType wrapper at each
		/// read of Current.
		/// </summary>
		internal class LanguageEnumerator : IEnumerator 
		{
		    private int nIndex;
		    private readonly ContinuityOfCareRecordType parent;

		    internal LanguageEnumerator(ContinuityOfCareRecordType par) 
		    {
		        parent = par;
		        nIndex = -1;
		    }

		    internal CodedDescriptionType Current 
		    {
		        get 
		        {
		            return parent.GetLanguageAt(nIndex);
		        }
		    }

		    public void Reset() 
		    {
		        nIndex = -1;
		    }
			
		    public bool MoveNext() 
		    {
		        nIndex++;
		        // Compares against the live Language count, so removing a Language during the walk
		        // can end it early.
		        return(nIndex < parent.LanguageCount);
		    }

		    object IEnumerator.Current 
		    {
		        get 
		        { 
		            return Current; 
		        }
		    }
		}


		/// <summary>
		/// Enumerable adapter over Version text children.
		/// </summary>
		internal class VersionCollection : IEnumerable 
		{
			private ContinuityOfCareRecordType parent;
			internal ContinuityOfCareRecordType Parent 
			{
			    set { parent = value; }
			}
			
			IEnumerator IEnumerable.GetEnumerator() 
			{
			    return (IEnumerator)GetEnumerator();
			}
			
			internal VersionEnumerator GetEnumerator() 
			{
			    return new VersionEnumerator(parent);
			}
			
		}


		/// <summary>
		/// Yields SchemaString values read from the DOM each time Current is read.
		/// </summary>
		internal class VersionEnumerator : IEnumerator 
		{
		    private int nIndex;
		    private readonly ContinuityOfCareRecordType parent;

		    internal VersionEnumerator(ContinuityOfCareRecordType par) 
		    {
		        parent = par;
		        nIndex = -1;
		    }

		    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current 
		    {
		        get 
		        {
		            return parent.GetVersionAt(nIndex);
		        }
		    }

		    public void Reset() 
		    {
		        nIndex = -1;
		    }
			
		    public bool MoveNext() 
		    {
		        nIndex++;
		        return(nIndex < parent.VersionCount);
		    }

		    object IEnumerator.Current 
		    {
		        get 
		        { 
		            return Current; 
		        }
		    }
		}


		/// <summary>
		/// Adapter over DateTime children for foreach use through MyDateTimes.
		/// </summary>
		internal class DateTimeCollection : IEnumerable 
		{
			private ContinuityOfCareRecordType parent;
			internal ContinuityOfCareRecordType Parent 
			{
			    set { parent = value; }
			}
			
			IEnumerator IEnumerable.GetEnumerator() 
			{
			    return (IEnumerator)GetEnumerator();
			}
			
			internal DateTimeEnumerator GetEnumerator() 
			{
			    return new DateTimeEnumerator(parent);
			}
			
		}


		/// <summary>
		/// Index walk over DateTime children; Current builds a new DateTimeType on each read.
		/// </summary>
		internal class DateTimeEnumerator : IEnumerator 
		{
		    private int nIndex;
		    private readonly ContinuityOfCareRecordType parent;

		    internal DateTimeEnumerator(ContinuityOfCareRecordType par) 
		    {
		        parent = par;
		        nIndex = -1;
		    }

		    internal DateTimeType Current 
		    {
		        get 
		        {
		            return parent.GetDateTimeAt(nIndex);
		        }
		    }

		    public void Reset() 
		    {
		        nIndex = -1;
		    }
			
		    public bool MoveNext() 
		    {
		        nIndex++;
		        return(nIndex < parent.DateTimeCount);
		    }

		    object IEnumerator.Current 
		    {
		        get 
		        { 
		            return Current; 
		        }
		    }
		}


		/// <summary>
		/// Adapter over Patient children; with two patients present, foreach through MyPatients
		/// yields two wrappers.
		/// </summary>
		internal class PatientCollection : IEnumerable 
		{
			private ContinuityOfCareRecordType parent;
			internal ContinuityOfCareRecordType Parent 
			{
			    set { parent = value; }
			}
			
			IEnumerator IEnumerable.GetEnumerator() 
			{
			    return (IEnumerator)GetEnumerator();
			}
			
			internal PatientEnumerator GetEnumerator() 
			{
			    return new PatientEnumerator(parent);
			}
			
		}


		/// <summary>
		/// Patient enumerator; each Current read calls GetPatientAt with the current index.
		/// </summary>
		internal class PatientEnumerator : IEnumerator 
		{
		    private int nIndex;
		    private readonly ContinuityOfCareRecordType parent;

		    internal PatientEnumerator(ContinuityOfCareRecordType par) 
		    {
		        parent = par;
		        nIndex = -1;
		    }

		    internal PatientType Current 
		    {
		        get 
		        {
		            return parent.GetPatientAt(nIndex);
		        }
		    }

		    public void Reset() 
		    {
		        nIndex = -1;
		    }
			
		    public bool MoveNext() 
		    {
		        nIndex++;
		        // Two Patient children give true for indexes 0 and 1, then false at index 2.
		        return(nIndex < parent.PatientCount);
		    }

		    object IEnumerator.Current 
		    {
		        get 
		        { 
		            return Current; 
		        }
		    }
		}


		/// <summary>
		/// Adapter over From children.
		/// </summary>
		internal class FromCollection : IEnumerable 
		{
			private ContinuityOfCareRecordType parent;
			internal ContinuityOfCareRecordType Parent 
			{
			    set { parent = value; }
			}
			
			IEnumerator IEnumerable.GetEnumerator() 
			{
			    return (IEnumerator)GetEnumerator();
			}
			
			internal FromEnumerator GetEnumerator() 
			{
			    return new FromEnumerator(parent);
			}
			
		}


		/// <summary>
		/// Index walk over From children, reading the live count each step.
		/// </summary>
		internal class FromEnumerator : IEnumerator 
		{
		    private int nIndex;
		    private readonly ContinuityOfCareRecordType parent;

		    internal FromEnumerator(ContinuityOfCareRecordType par) 
		    {
		        parent = par;
		        nIndex = -1;
		    }

		    internal FromType Current 
		    {
		        get 
		        {
		            return parent.GetFromAt(nIndex);
		        }
		    }

		    public void Reset() 
		    {
		        nIndex = -1;
		    }
			
		    public bool MoveNext() 
		    {
		        nIndex++;
		        return(nIndex < parent.FromCount);
		    }

		    object IEnumerator.Current 
		    {
		        get 
		        { 
		            return Current; 
		        }
		    }
		}


		/// <summary>
		/// Adapter over Purpose children; the walk yields nothing when there are none.
		/// </summary>
		internal class PurposeCollection : IEnumerable 
		{
			private ContinuityOfCareRecordType parent;
			internal ContinuityOfCareRecordType Parent 
			{
			    set { parent = value; }
			}
			
			IEnumerator IEnumerable.GetEnumerator() 
			{
			    return (IEnumerator)GetEnumerator();
			}
			
			internal PurposeEnumerator GetEnumerator() 
			{
			    return new PurposeEnumerator(parent);
			}
			
		}


		/// <summary>
		/// Purpose enumerator; if a Purpose is removed mid-walk, the element after it moves down
		/// one index, so the next step skips it.
		/// </summary>
		internal class PurposeEnumerator : IEnumerator 
		{
		    private int nIndex;
		    private readonly ContinuityOfCareRecordType parent;

		    internal PurposeEnumerator(ContinuityOfCareRecordType par) 
		    {
		        parent = par;
		        nIndex = -1;
		    }

		    internal PurposeType Current 
		    {
		        get 
		        {
		            return parent.GetPurposeAt(nIndex);
		        }
		    }

		    public void Reset() 
		    {
		        nIndex = -1;
		    }
			
		    public bool MoveNext() 
		    {
		        nIndex++;
		        // With no Purpose children the count is 0, so the first MoveNext returns false and
		        // Current is never read.
		        return(nIndex < parent.PurposeCount);
		    }

		    object IEnumerator.Current 
		    {
		        get 
		        { 
		            return Current; 
		        }
		    }
		}


		/// <summary>
		/// Adapter over Body children.
		/// </summary>
		internal class BodyCollection : IEnumerable 
		{
			private ContinuityOfCareRecordType parent;
			internal ContinuityOfCareRecordType Parent 
			{
			    set { parent = value; }
			}
			
			IEnumerator IEnumerable.GetEnumerator() 
			{
			    return (IEnumerator)GetEnumerator();
			}
			
			internal BodyEnumerator GetEnumerator() 
			{
			    return new BodyEnumerator(parent);
			}
			
		}


		/// <summary>
		/// Walks Body children by index through the parent.
		/// </summary>
		internal class BodyEnumerator : IEnumerator 
		{
		    private int nIndex;
		    private readonly ContinuityOfCareRecordType parent;

		    internal BodyEnumerator(ContinuityOfCareRecordType par) 
		    {
		        parent = par;
		        nIndex = -1;
		    }

		    internal BodyType Current 
		    {
		        get 
		        {
		            return parent.GetBodyAt(nIndex);
		        }
		    }

		    public void Reset() 
		    {
		        nIndex = -1;
		    }
			
		    public bool MoveNext() 
		    {
		        nIndex++;
		        return(nIndex < parent.BodyCount);
		    }

		    object IEnumerator.Current 
		    {
		        get 
		        { 
		            return Current; 
		        }
		    }
		}


		/// <summary>
		/// Adapter over Actors children.
		/// </summary>
		internal class ActorsCollection : IEnumerable 
		{
			private ContinuityOfCareRecordType parent;
			internal ContinuityOfCareRecordType Parent 
			{
			    set { parent = value; }
			}
			
			IEnumerator IEnumerable.GetEnumerator() 
			{
			    return (IEnumerator)GetEnumerator();
			}
			
			internal ActorsEnumerator GetEnumerator() 
			{
			    return new ActorsEnumerator(parent);
			}
			
		}


		/// <summary>
		/// Index-based enumerator over Actors, wrapping each element in a new ActorsType.
		/// </summary>
		internal class ActorsEnumerator : IEnumerator 
		{
		    private int nIndex;
		    private readonly ContinuityOfCareRecordType parent;

		    internal ActorsEnumerator(ContinuityOfCareRecordType par) 
		    {
		        parent = par;
		        nIndex = -1;
		    }

		    internal ActorsType Current 
		    {
		        get 
		        {
		            return parent.GetActorsAt(nIndex);
		        }
		    }

		    public void Reset() 
		    {
		        nIndex = -1;
		    }
			
		    public bool MoveNext() 
		    {
		        nIndex++;
		        return(nIndex < parent.ActorsCount);
		    }

		    object IEnumerator.Current 
		    {
		        get 
		        { 
		            return Current; 
		        }
		    }
		}


		/// <summary>
		/// Adapter over the optional Comments child.
		/// </summary>
		internal class CommentsCollection : IEnumerable 
		{
			private ContinuityOfCareRecordType parent;
			internal ContinuityOfCareRecordType Parent 
			{
			    set { parent = value; }
			}
			
			IEnumerator IEnumerable.GetEnumerator() 
			{
			    return (IEnumerator)GetEnumerator();
			}
			
			internal CommentsEnumerator GetEnumerator() 
			{
			    return new CommentsEnumerator(parent);
			}
			
		}


		/// <summary>
		/// Comments enumerator; with no Comments child it yields nothing.
		/// </summary>
		internal class CommentsEnumerator : IEnumerator 
		{
		    private int nIndex;
		    private readonly ContinuityOfCareRecordType parent;

		    internal CommentsEnumerator(ContinuityOfCareRecordType par) 
		    {
		        parent = par;
		        nIndex = -1;
		    }

		    /// <summary>
		    /// Reads through GetCommentsAt on each access, so each read gives a new wrapper over
		    /// the same node.
		    /// </summary>
		    internal CommentsType Current 
		    {
		        get 
		        {
		            return parent.GetCommentsAt(nIndex);
		        }
		    }

		    public void Reset() 
		    {
		        nIndex = -1;
		    }
			
		    public bool MoveNext() 
		    {
		        nIndex++;
		        // The walk ends once the index reaches the current number of Comments children, at
		        // most one when the reported bounds are kept.
		        return(nIndex < parent.CommentsCount);
		    }

		    object IEnumerator.Current 
		    {
		        get 
		        { 
		            return Current; 
		        }
		    }
		}


	}
}

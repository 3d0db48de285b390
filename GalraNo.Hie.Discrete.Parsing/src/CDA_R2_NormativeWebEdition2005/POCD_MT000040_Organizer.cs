/*
 * Gives typed, index-based access to three unqualified attributes and fourteen kinds of child
 * element in the urn:hl7-org:v3 namespace of one XML element. Every call reads or writes the DOM
 * through the Node base class; the class keeps no per-item fields. Each item kind gets the same
 * set of members: static minimum and maximum counts, a count, Has, New, an indexed Get, a cursor
 * pair, and Remove, Add, Insert and Replace. Seventeen nested collection and enumerator pairs
 * serve foreach and hold only a back-reference that SetCollectionParents sets at the end of every
 * constructor. AdjustPrefix visits the same kinds and recurses into each child element's wrapper.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {
/// <summary>
/// Derives from Node. The New methods for element kinds cast the inherited domNode to XmlNode to
/// reach its OwnerDocument, so they depend on the node this wrapper was built around.
/// </summary>
internal class POCD_MT000040_Organizer
 : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node {
  /// <summary>
  /// Each collection field starts as an empty shell whose parent is null. It becomes usable only
  /// after SetCollectionParents assigns this wrapper, because every enumerator reads its counts and
  /// items from that parent.
  /// </summary>
  internal POCD_MT000040_Organizer.nullFlavorCollection MynullFlavors;
  internal POCD_MT000040_Organizer.classCodeCollection MyclassCodes;
  internal POCD_MT000040_Organizer.moodCodeCollection MymoodCodes;
  internal POCD_MT000040_Organizer.realmCodeCollection MyrealmCodes;
  internal POCD_MT000040_Organizer.typeIdCollection MytypeIds;
  internal POCD_MT000040_Organizer.templateIdCollection MytemplateIds;
  internal POCD_MT000040_Organizer.idCollection Myids;
  internal POCD_MT000040_Organizer.codeCollection Mycodes;
  internal POCD_MT000040_Organizer.statusCodeCollection MystatusCodes;
  internal POCD_MT000040_Organizer.effectiveTimeCollection MyeffectiveTimes;
  internal POCD_MT000040_Organizer.subjectCollection Mysubjects;
  internal POCD_MT000040_Organizer.specimenCollection Myspecimens;
  internal POCD_MT000040_Organizer.performerCollection Myperformers;
  internal POCD_MT000040_Organizer.authorCollection Myauthors;
  internal POCD_MT000040_Organizer.participantCollection Myparticipants;
  internal POCD_MT000040_Organizer.referenceCollection Myreferences;
  /// <summary>
  /// This is the only public collection field. Because the enclosing class is internal, public here
  /// reaches no further than the internal fields beside it. Its collection and enumerator types
  /// also declare GetEnumerator, their constructor and the typed Current as public instead of
  /// internal.
  /// </summary>
  public POCD_MT000040_Organizer.componentCollection Mycomponents;
  /// <summary>
  /// The four constructors differ only in what they pass to the Node base. Each one then creates
  /// all seventeen collections and calls SetCollectionParents last.
  /// </summary>
  internal POCD_MT000040_Organizer(XmlDocument doc) : base(doc) {
     MynullFlavors=new nullFlavorCollection();
     MyclassCodes=new classCodeCollection();
     MymoodCodes=new moodCodeCollection();
     MyrealmCodes=new realmCodeCollection();
     MytypeIds=new typeIdCollection();
     MytemplateIds=new templateIdCollection();
     Myids=new idCollection();
     Mycodes=new codeCollection();
     MystatusCodes=new statusCodeCollection();
     MyeffectiveTimes=new effectiveTimeCollection();
     Mysubjects=new subjectCollection();
     Myspecimens=new specimenCollection();
     Myperformers=new performerCollection();
     Myauthors=new authorCollection();
     Myparticipants=new participantCollection();
     Myreferences=new referenceCollection();
     Mycomponents=new componentCollection();
     // This call must come after the seventeen assignments above. SetCollectionParents writes
     // through every field and would throw NullReferenceException on any field still left null.
     SetCollectionParents();
  }
  /// <summary>
  /// Wraps an existing XmlNode, the same form AdjustPrefix and the element getters use when they
  /// build child wrappers. The collection setup is the same as in the other constructors.
  /// </summary>
  internal POCD_MT000040_Organizer(XmlNode node)
 : base(node) {
     MynullFlavors=new nullFlavorCollection();
     MyclassCodes=new classCodeCollection();
     MymoodCodes=new moodCodeCollection();
     MyrealmCodes=new realmCodeCollection();
     MytypeIds=new typeIdCollection();
     MytemplateIds=new templateIdCollection();
     Myids=new idCollection();
     Mycodes=new codeCollection();
     MystatusCodes=new statusCodeCollection();
     MyeffectiveTimes=new effectiveTimeCollection();
     Mysubjects=new subjectCollection();
     Myspecimens=new specimenCollection();
     Myperformers=new performerCollection();
     Myauthors=new authorCollection();
     Myparticipants=new participantCollection();
     Myreferences=new referenceCollection();
     Mycomponents=new componentCollection();
     SetCollectionParents();
  }
  /// <summary>
  /// Builds from another Node wrapper. Whatever the base takes from that wrapper, this instance
  /// still gets seventeen fresh collections whose parent is this instance, not the source wrapper.
  /// </summary>
  internal POCD_MT000040_Organizer(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
 : base(node) {
     MynullFlavors=new nullFlavorCollection();
     MyclassCodes=new classCodeCollection();
     MymoodCodes=new moodCodeCollection();
     MyrealmCodes=new realmCodeCollection();
     MytypeIds=new typeIdCollection();
     MytemplateIds=new templateIdCollection();
     Myids=new idCollection();
     Mycodes=new codeCollection();
     MystatusCodes=new statusCodeCollection();
     MyeffectiveTimes=new effectiveTimeCollection();
     Mysubjects=new subjectCollection();
     Myspecimens=new specimenCollection();
     Myperformers=new performerCollection();
     Myauthors=new authorCollection();
     Myparticipants=new participantCollection();
     Myreferences=new referenceCollection();
     Mycomponents=new componentCollection();
     SetCollectionParents();
  }
  /// <summary>
  /// Builds from a Document plus a namespace URI, a prefix and a local name. The base constructor
  /// decides what element results; the collection setup here is the same as in the other three
  /// constructors.
  /// </summary>
  internal POCD_MT000040_Organizer(Document doc,string namespaceURI,string prefix,string name)
 : base(doc, namespaceURI, prefix, name) {
     MynullFlavors=new nullFlavorCollection();
     MyclassCodes=new classCodeCollection();
     MymoodCodes=new moodCodeCollection();
     MyrealmCodes=new realmCodeCollection();
     MytypeIds=new typeIdCollection();
     MytemplateIds=new templateIdCollection();
     Myids=new idCollection();
     Mycodes=new codeCollection();
     MystatusCodes=new statusCodeCollection();
     MyeffectiveTimes=new effectiveTimeCollection();
     Mysubjects=new subjectCollection();
     Myspecimens=new specimenCollection();
     Myperformers=new performerCollection();
     Myauthors=new authorCollection();
     Myparticipants=new participantCollection();
     Myreferences=new referenceCollection();
     Mycomponents=new componentCollection();
     SetCollectionParents();
  }
  /// <summary>
  /// Visits children in a fixed order: the three attributes first, then the fourteen element kinds
  /// in field order. Each match goes to InternalAdjustPrefix with false for attributes and true for
  /// elements. Each element is then wrapped in its own type and its AdjustPrefix is called, so the
  /// walk descends through the whole subtree. For example, an element with two component children
  /// makes two InternalAdjustPrefix(node, true) calls and two nested
  /// POCD_MT000040_Component4.AdjustPrefix calls.
  /// </summary>
  internal override void AdjustPrefix() {
     // This is the cursor pattern used throughout the class. It starts at the first nullFlavor
     // attribute and asks GetDomNextChild for the next one after curNode until null comes back.
     // When no such attribute exists, the body never runs.
     for (XmlNode curNode=GetDomFirstChild(NodeType.Attribute,"","nullFlavor"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute,"","nullFlavor",curNode)) {
        InternalAdjustPrefix(curNode,false);
     }
     // classCode and moodCode use the same attribute loop with an empty namespace string.
     // Attributes get only the InternalAdjustPrefix call, because there is no wrapper to recurse
     // into.
     for (XmlNode curNode=GetDomFirstChild(NodeType.Attribute,"","classCode"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute,"","classCode",curNode)) {
        InternalAdjustPrefix(curNode,false);
     }
     for (XmlNode curNode=GetDomFirstChild(NodeType.Attribute,"","moodCode"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute,"","moodCode",curNode)) {
        InternalAdjustPrefix(curNode,false);
     }
     // Element loops pass urn:hl7-org:v3 where the attribute loops passed an empty string, and
     // they pass true instead of false to InternalAdjustPrefix.
     for (XmlNode curNode=GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3","realmCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3","realmCode",curNode)) {
        InternalAdjustPrefix(curNode,true);
        // The temporary CS2 wrapper exists only to run its own AdjustPrefix on the realmCode
        // element's children. It is discarded when the iteration ends.
        CS2 tmpnode=new CS2((curNode));
        tmpnode.AdjustPrefix();
     }
     for (XmlNode curNode=GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3","typeId"); curNode != null; curNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3","typeId",curNode)) {
        InternalAdjustPrefix(curNode,true);
        // typeId children are wrapped in POCD_MT000040_InfrastructureRoot_typeId, the same type
        // that NewtypeId and GettypeIdAt return. The recursion therefore follows each kind's own
        // wrapper class.
        POCD_MT000040_InfrastructureRoot_typeId tmpnode=new POCD_MT000040_InfrastructureRoot_typeId((curNode));
        tmpnode.AdjustPrefix();
     }
     for (XmlNode curNode=GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3","templateId"); curNode != null; curNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3","templateId",curNode)) {
        InternalAdjustPrefix(curNode,true);
        // templateId and id both use the II wrapper, so their nested AdjustPrefix calls run the
        // same code.
        II tmpnode=new II((curNode));
        tmpnode.AdjustPrefix();
     }
     for (XmlNode curNode=GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3","id"); curNode != null; curNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3","id",curNode)) {
        InternalAdjustPrefix(curNode,true);
        II tmpnode=new II((curNode));
        tmpnode.AdjustPrefix();
     }
     for (XmlNode curNode=GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3","code"); curNode != null; curNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3","code",curNode)) {
        InternalAdjustPrefix(curNode,true);
        // code is the one kind wrapped in CD. statusCode, below, reuses CS2 as realmCode does.
        CD tmpnode=new CD((curNode));
        tmpnode.AdjustPrefix();
     }
     for (XmlNode curNode=GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3","statusCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3","statusCode",curNode)) {
        InternalAdjustPrefix(curNode,true);
        CS2 tmpnode=new CS2((curNode));
        tmpnode.AdjustPrefix();
     }
     for (XmlNode curNode=GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3","effectiveTime"); curNode != null; curNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3","effectiveTime",curNode)) {
        InternalAdjustPrefix(curNode,true);
        // effectiveTime children recurse through IVL_TS, the type returned by GeteffectiveTimeAt.
        IVL_TS tmpnode=new IVL_TS((curNode));
        tmpnode.AdjustPrefix();
     }
     for (XmlNode curNode=GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3","subject"); curNode != null; curNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3","subject",curNode)) {
        InternalAdjustPrefix(curNode,true);
        POCD_MT000040_Subject tmpnode=new POCD_MT000040_Subject((curNode));
        tmpnode.AdjustPrefix();
     }
     for (XmlNode curNode=GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3","specimen"); curNode != null; curNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3","specimen",curNode)) {
        InternalAdjustPrefix(curNode,true);
        POCD_MT000040_Specimen tmpnode=new POCD_MT000040_Specimen((curNode));
        tmpnode.AdjustPrefix();
     }
     for (XmlNode curNode=GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3","performer"); curNode != null; curNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3","performer",curNode)) {
        InternalAdjustPrefix(curNode,true);
        // performer and participant go through the Performer2 and Participant2 wrappers, the same
        // types their accessors return.
        POCD_MT000040_Performer2 tmpnode=new POCD_MT000040_Performer2((curNode));
        tmpnode.AdjustPrefix();
     }
     for (XmlNode curNode=GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3","author"); curNode != null; curNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3","author",curNode)) {
        InternalAdjustPrefix(curNode,true);
        POCD_MT000040_Author tmpnode=new POCD_MT000040_Author((curNode));
        tmpnode.AdjustPrefix();
     }
     for (XmlNode curNode=GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3","participant"); curNode != null; curNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3","participant",curNode)) {
        InternalAdjustPrefix(curNode,true);
        POCD_MT000040_Participant2 tmpnode=new POCD_MT000040_Participant2((curNode));
        tmpnode.AdjustPrefix();
     }
     for (XmlNode curNode=GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3","reference"); curNode != null; curNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3","reference",curNode)) {
        InternalAdjustPrefix(curNode,true);
        POCD_MT000040_Reference tmpnode=new POCD_MT000040_Reference((curNode));
        tmpnode.AdjustPrefix();
     }
     // component is the last kind visited. A new child kind would need a loop here as well as its
     // own field, collection, enumerator and accessors to be handled the same way.
     for (XmlNode curNode=GetDomFirstChild(NodeType.Element,"urn:hl7-org:v3","component"); curNode != null; curNode = GetDomNextChild(NodeType.Element,"urn:hl7-org:v3","component",curNode)) {
        InternalAdjustPrefix(curNode,true);
        POCD_MT000040_Component4 tmpnode=new POCD_MT000040_Component4((curNode));
        tmpnode.AdjustPrefix();
     }
  }
  /// <summary>
  /// Holds no items, only the parent wrapper. Each GetEnumerator call returns a fresh enumerator
  /// that reads the nullFlavor attribute live, so two loops over this collection keep separate
  /// positions.
  /// </summary>
  internal class nullFlavorCollection
: IEnumerable {
    private POCD_MT000040_Organizer parent;
    /// <summary>
    /// The setter has no getter. SetCollectionParents calls it once, and GetEnumerator hands the
    /// stored value to each new enumerator.
    /// </summary>
    internal POCD_MT000040_Organizer Parent{
       set { parent=value;  }
    }
    /// <summary>
    /// foreach binds to this typed overload, so loop variables come out as NullFlavor without a
    /// cast. The explicit interface method below serves callers that see only IEnumerable.
    /// </summary>
    internal nullFlavorEnumerator GetEnumerator() {
      return new nullFlavorEnumerator(parent);
    }
    /// <summary>
    /// The cast cannot fail, because the typed enumerator implements IEnumerator.
    /// </summary>
    IEnumerator IEnumerable.GetEnumerator() {
      return (IEnumerator) GetEnumerator();
    }
  }
  /// <summary>
  /// Walks by position. nIndex starts at -1, MoveNext advances it and compares it with
  /// parent.nullFlavorCount, and Current fetches GetnullFlavorAt(nIndex). XML allows one attribute
  /// of a given name per element, so with the attribute present the first MoveNext gives 0 &lt; 1,
  /// true, and the second gives 1 &lt; 1, false.
  /// </summary>
  internal class nullFlavorEnumerator
: IEnumerator {
    private int nIndex;
    private POCD_MT000040_Organizer parent;
    internal nullFlavorEnumerator(POCD_MT000040_Organizer par) {
      parent=par;
      // -1 means before the first item. Reading Current in this state passes -1 straight to
      // GetnullFlavorAt.
      nIndex=-1;
    }
    public void Reset() {
      nIndex=-1;
    }
    /// <summary>
    /// The count is read again on every call. Adding or removing the attribute during a loop
    /// therefore changes where the loop stops.
    /// </summary>
    public bool MoveNext() {
      nIndex++;
      return(nIndex < parent.nullFlavorCount);
    }
    /// <summary>
    /// Each access builds a new NullFlavor from the attribute's current text instead of returning a
    /// stored object.
    /// </summary>
    internal NullFlavor Current {
        get {
          return(parent.GetnullFlavorAt(nIndex));
      }
    }
    object IEnumerator.Current {
      get {
        return Current;
      }
    }

  }
  /// <summary>
  /// This collection, like nullFlavor and moodCode, reads an attribute. A given attribute name can
  /// occur at most once on an element, so a loop over it makes at most one pass.
  /// </summary>
  internal class classCodeCollection
: IEnumerable {
    private POCD_MT000040_Organizer parent;
    internal POCD_MT000040_Organizer Parent{
       set { parent=value;  }
    }
    internal classCodeEnumerator GetEnumerator() {
      return new classCodeEnumerator(parent);
    }
    IEnumerator IEnumerable.GetEnumerator() {
      return (IEnumerator) GetEnumerator();
    }
  }
  /// <summary>
  /// With classCode present, MoveNext returns true for index 0 and false for index 1. With it
  /// absent, the first MoveNext already compares 0 &lt; 0 and returns false.
  /// </summary>
  internal class classCodeEnumerator
: IEnumerator {
    private int nIndex;
    private POCD_MT000040_Organizer parent;
    internal classCodeEnumerator(POCD_MT000040_Organizer par) {
      parent=par;
      nIndex=-1;
    }
    public void Reset() {
      nIndex=-1;
    }
    public bool MoveNext() {
      nIndex++;
      return(nIndex < parent.classCodeCount);
    }
    /// <summary>
    /// Items come back as x_ActClassDocumentEntryOrganizer, built from the attribute text by
    /// GetclassCodeAt.
    /// </summary>
    internal x_ActClassDocumentEntryOrganizer Current {
        get {
          return(parent.GetclassCodeAt(nIndex));
      }
    }
    object IEnumerator.Current {
      get {
        return Current;
      }
    }

  }
  /// <summary>
  /// Same shape as the classCode collection, but its items come back as SchemaString.
  /// </summary>
  internal class moodCodeCollection
: IEnumerable {
    private POCD_MT000040_Organizer parent;
    internal POCD_MT000040_Organizer Parent{
       set { parent=value;  }
    }
    internal moodCodeEnumerator GetEnumerator() {
      return new moodCodeEnumerator(parent);
    }
    IEnumerator IEnumerable.GetEnumerator() {
      return (IEnumerator) GetEnumerator();
    }
  }
  /// <summary>
  /// The count is re-read from parent.moodCodeCount on every step, so this enumerator sees the
  /// element as it is at each MoveNext, not as it was when the loop began.
  /// </summary>
  internal class moodCodeEnumerator
: IEnumerator {
    private int nIndex;
    private POCD_MT000040_Organizer parent;
    internal moodCodeEnumerator(POCD_MT000040_Organizer par) {
      parent=par;
      nIndex=-1;
    }
    public void Reset() {
      nIndex=-1;
    }
    public bool MoveNext() {
      nIndex++;
      return(nIndex < parent.moodCodeCount);
    }
    /// <summary>
    /// The type follows GetmoodCodeAt. It is SchemaString, not a dedicated code type as classCode
    /// has.
    /// </summary>
    internal SchemaString Current {
        get {
          return(parent.GetmoodCodeAt(nIndex));
      }
    }
    object IEnumerator.Current {
      get {
        return Current;
      }
    }

  }
  /// <summary>
  /// First of the element-backed collections. From here on, items are child elements in
  /// urn:hl7-org:v3, and a kind may repeat.
  /// </summary>
  internal class realmCodeCollection
: IEnumerable {
    private POCD_MT000040_Organizer parent;
    internal POCD_MT000040_Organizer Parent{
       set { parent=value;  }
    }
    internal realmCodeEnumerator GetEnumerator() {
      return new realmCodeEnumerator(parent);
    }
    IEnumerator IEnumerable.GetEnumerator() {
      return (IEnumerator) GetEnumerator();
    }
  }
  /// <summary>
  /// With three realmCode children, MoveNext succeeds for indices 0, 1 and 2 and fails at 3. Each
  /// success is followed by a recount of the children.
  /// </summary>
  internal class realmCodeEnumerator
: IEnumerator {
    private int nIndex;
    private POCD_MT000040_Organizer parent;
    internal realmCodeEnumerator(POCD_MT000040_Organizer par) {
      parent=par;
      nIndex=-1;
    }
    public void Reset() {
      nIndex=-1;
    }
    public bool MoveNext() {
      nIndex++;
      return(nIndex < parent.realmCodeCount);
    }
    /// <summary>
    /// Wraps the matching XmlNode itself in a new CS2, not its text. Each read of Current creates
    /// another wrapper.
    /// </summary>
    internal CS2 Current {
        get {
          return(parent.GetrealmCodeAt(nIndex));
      }
    }
    object IEnumerator.Current {
      get {
        return Current;
      }
    }

  }
  /// <summary>
  /// typeIdMaxCount is 1, but this collection yields whatever the DOM holds. An element carrying
  /// two typeId children would produce two items.
  /// </summary>
  internal class typeIdCollection
: IEnumerable {
    private POCD_MT000040_Organizer parent;
    internal POCD_MT000040_Organizer Parent{
       set { parent=value;  }
    }
    internal typeIdEnumerator GetEnumerator() {
      return new typeIdEnumerator(parent);
    }
    IEnumerator IEnumerable.GetEnumerator() {
      return (IEnumerator) GetEnumerator();
    }
  }
  /// <summary>
  /// Reset, like the constructor, puts nIndex back at -1. The next MoveNext then restarts at index
  /// 0 against the current typeIdCount.
  /// </summary>
  internal class typeIdEnumerator
: IEnumerator {
    private int nIndex;
    private POCD_MT000040_Organizer parent;
    internal typeIdEnumerator(POCD_MT000040_Organizer par) {
      parent=par;
      nIndex=-1;
    }
    public void Reset() {
      nIndex=-1;
    }
    public bool MoveNext() {
      nIndex++;
      return(nIndex < parent.typeIdCount);
    }
    /// <summary>
    /// Each call goes to GettypeIdAt with the current nIndex. After MoveNext has returned false,
    /// that index equals the count.
    /// </summary>
    internal POCD_MT000040_InfrastructureRoot_typeId Current {
        get {
          return(parent.GettypeIdAt(nIndex));
      }
    }
    object IEnumerator.Current {
      get {
        return Current;
      }
    }

  }
  /// <summary>
  /// templateId is unbounded, so this is one of the collections where a loop can run many times.
  /// </summary>
  internal class templateIdCollection
: IEnumerable {
    private POCD_MT000040_Organizer parent;
    internal POCD_MT000040_Organizer Parent{
       set { parent=value;  }
    }
    internal templateIdEnumerator GetEnumerator() {
      return new templateIdEnumerator(parent);
    }
    IEnumerator IEnumerable.GetEnumerator() {
      return (IEnumerator) GetEnumerator();
    }
  }
  /// <summary>
  /// Each MoveNext calls templateIdCount, which recounts the matching children. A loop over n items
  /// therefore performs n + 1 counts, counting the final failing check.
  /// </summary>
  internal class templateIdEnumerator
: IEnumerator {
    private int nIndex;
    private POCD_MT000040_Organizer parent;
    internal templateIdEnumerator(POCD_MT000040_Organizer par) {
      parent=par;
      nIndex=-1;
    }
    public void Reset() {
      nIndex=-1;
    }
    public bool MoveNext() {
      nIndex++;
      // The strict less-than compare keeps nIndex within 0..count-1 whenever MoveNext has returned
      // true.
      return(nIndex < parent.templateIdCount);
    }
    internal II Current {
        get {
          return(parent.GettemplateIdAt(nIndex));
      }
    }
    object IEnumerator.Current {
      get {
        return Current;
      }
    }

  }
  /// <summary>
  /// Enumerates every id child. Getid and the id property return only the first one.
  /// </summary>
  internal class idCollection
: IEnumerable {
    private POCD_MT000040_Organizer parent;
    internal POCD_MT000040_Organizer Parent{
       set { parent=value;  }
    }
    internal idEnumerator GetEnumerator() {
      return new idEnumerator(parent);
    }
    IEnumerator IEnumerable.GetEnumerator() {
      return (IEnumerator) GetEnumerator();
    }
  }
  /// <summary>
  /// Reset sets nIndex to -1 again without touching the parent, so the same enumerator can walk the
  /// ids a second time.
  /// </summary>
  internal class idEnumerator
: IEnumerator {
    private int nIndex;
    private POCD_MT000040_Organizer parent;
    internal idEnumerator(POCD_MT000040_Organizer par) {
      parent=par;
      nIndex=-1;
    }
    public void Reset() {
      nIndex=-1;
    }
    public bool MoveNext() {
      nIndex++;
      return(nIndex < parent.idCount);
    }
    /// <summary>
    /// Like templateId, items are II wrappers over the located node.
    /// </summary>
    internal II Current {
        get {
          return(parent.GetidAt(nIndex));
      }
    }
    object IEnumerator.Current {
      get {
        return Current;
      }
    }

  }
  /// <summary>
  /// codeMaxCount is 1, so in the usual case this loop yields zero or one CD.
  /// </summary>
  internal class codeCollection
: IEnumerable {
    private POCD_MT000040_Organizer parent;
    internal POCD_MT000040_Organizer Parent{
       set { parent=value;  }
    }
    internal codeEnumerator GetEnumerator() {
      return new codeEnumerator(parent);
    }
    IEnumerator IEnumerable.GetEnumerator() {
      return (IEnumerator) GetEnumerator();
    }
  }
  /// <summary>
  /// Reading Current after MoveNext has returned false passes an index equal to codeCount to
  /// GetcodeAt, one past the last existing child.
  /// </summary>
  internal class codeEnumerator
: IEnumerator {
    private int nIndex;
    private POCD_MT000040_Organizer parent;
    internal codeEnumerator(POCD_MT000040_Organizer par) {
      parent=par;
      nIndex=-1;
    }
    public void Reset() {
      nIndex=-1;
    }
    public bool MoveNext() {
      nIndex++;
      return(nIndex < parent.codeCount);
    }
    internal CD Current {
        get {
          return(parent.GetcodeAt(nIndex));
      }
    }
    object IEnumerator.Current {
      get {
        return Current;
      }
    }

  }
  /// <summary>
  /// statusCode has bounds of 1..1. When the element meets them, this loop runs exactly once.
  /// </summary>
  internal class statusCodeCollection
: IEnumerable {
    private POCD_MT000040_Organizer parent;
    internal POCD_MT000040_Organizer Parent{
       set { parent=value;  }
    }
    internal statusCodeEnumerator GetEnumerator() {
      return new statusCodeEnumerator(parent);
    }
    IEnumerator IEnumerable.GetEnumerator() {
      return (IEnumerator) GetEnumerator();
    }
  }
  /// <summary>
  /// The first MoveNext compares 0 with statusCodeCount. If no statusCode child exists, the loop
  /// body is never entered, despite the minimum of 1.
  /// </summary>
  internal class statusCodeEnumerator
: IEnumerator {
    private int nIndex;
    private POCD_MT000040_Organizer parent;
    internal statusCodeEnumerator(POCD_MT000040_Organizer par) {
      parent=par;
      nIndex=-1;
    }
    public void Reset() {
      nIndex=-1;
    }
    public bool MoveNext() {
      nIndex++;
      return(nIndex < parent.statusCodeCount);
    }
    /// <summary>
    /// Yields CS2, the same wrapper type realmCode uses.
    /// </summary>
    internal CS2 Current {
        get {
          return(parent.GetstatusCodeAt(nIndex));
      }
    }
    object IEnumerator.Current {
      get {
        return Current;
      }
    }

  }
  /// <summary>
  /// effectiveTime is 0..1, so the loop yields at most one item when those bounds hold.
  /// </summary>
  internal class effectiveTimeCollection
: IEnumerable {
    private POCD_MT000040_Organizer parent;
    internal POCD_MT000040_Organizer Parent{
       set { parent=value;  }
    }
    internal effectiveTimeEnumerator GetEnumerator() {
      return new effectiveTimeEnumerator(parent);
    }
    IEnumerator IEnumerable.GetEnumerator() {
      return (IEnumerator) GetEnumerator();
    }
  }
  /// <summary>
  /// nIndex is private to each enumerator. Nested loops over MyeffectiveTimes therefore keep
  /// separate positions.
  /// </summary>
  internal class effectiveTimeEnumerator
: IEnumerator {
    private int nIndex;
    private POCD_MT000040_Organizer parent;
    internal effectiveTimeEnumerator(POCD_MT000040_Organizer par) {
      parent=par;
      nIndex=-1;
    }
    public void Reset() {
      nIndex=-1;
    }
    public bool MoveNext() {
      nIndex++;
      return(nIndex < parent.effectiveTimeCount);
    }
    /// <summary>
    /// Items are IVL_TS wrappers built by GeteffectiveTimeAt.
    /// </summary>
    internal IVL_TS Current {
        get {
          return(parent.GeteffectiveTimeAt(nIndex));
      }
    }
    object IEnumerator.Current {
      get {
        return Current;
      }
    }

  }
  /// <summary>
  /// subject is capped at one by subjectMaxCount, yet the enumerator still counts every matching
  /// child.
  /// </summary>
  internal class subjectCollection
: IEnumerable {
    private POCD_MT000040_Organizer parent;
    internal POCD_MT000040_Organizer Parent{
       set { parent=value;  }
    }
    internal subjectEnumerator GetEnumerator() {
      return new subjectEnumerator(parent);
    }
    IEnumerator IEnumerable.GetEnumerator() {
      return (IEnumerator) GetEnumerator();
    }
  }
  /// <summary>
  /// Positions are plain integers into the current child list. Nothing ties an enumerator to a
  /// particular node once MoveNext has moved past it.
  /// </summary>
  internal class subjectEnumerator
: IEnumerator {
    private int nIndex;
    private POCD_MT000040_Organizer parent;
    internal subjectEnumerator(POCD_MT000040_Organizer par) {
      parent=par;
      nIndex=-1;
    }
    public void Reset() {
      nIndex=-1;
    }
    public bool MoveNext() {
      nIndex++;
      return(nIndex < parent.subjectCount);
    }
    /// <summary>
    /// Yields POCD_MT000040_Subject wrappers via GetsubjectAt.
    /// </summary>
    internal POCD_MT000040_Subject Current {
        get {
          return(parent.GetsubjectAt(nIndex));
      }
    }
    object IEnumerator.Current {
      get {
        return Current;
      }
    }

  }
  /// <summary>
  /// specimen is unbounded, and Removespecimen clears all of them, not just the first.
  /// </summary>
  internal class specimenCollection
: IEnumerable {
    private POCD_MT000040_Organizer parent;
    internal POCD_MT000040_Organizer Parent{
       set { parent=value;  }
    }
    internal specimenEnumerator GetEnumerator() {
      return new specimenEnumerator(parent);
    }
    IEnumerator IEnumerable.GetEnumerator() {
      return (IEnumerator) GetEnumerator();
    }
  }
  /// <summary>
  /// Removing a specimen inside a loop lowers specimenCount, and the next MoveNext compares against
  /// that lower figure.
  /// </summary>
  internal class specimenEnumerator
: IEnumerator {
    private int nIndex;
    private POCD_MT000040_Organizer parent;
    internal specimenEnumerator(POCD_MT000040_Organizer par) {
      parent=par;
      nIndex=-1;
    }
    public void Reset() {
      nIndex=-1;
    }
    public bool MoveNext() {
      nIndex++;
      return(nIndex < parent.specimenCount);
    }
    /// <summary>
    /// Items are POCD_MT000040_Specimen wrappers created afresh on each read.
    /// </summary>
    internal POCD_MT000040_Specimen Current {
        get {
          return(parent.GetspecimenAt(nIndex));
      }
    }
    object IEnumerator.Current {
      get {
        return Current;
      }
    }

  }
  /// <summary>
  /// performer children are typed as POCD_MT000040_Performer2 throughout this class.
  /// </summary>
  internal class performerCollection
: IEnumerable {
    private POCD_MT000040_Organizer parent;
    internal POCD_MT000040_Organizer Parent{
       set { parent=value;  }
    }
    internal performerEnumerator GetEnumerator() {
      return new performerEnumerator(parent);
    }
    IEnumerator IEnumerable.GetEnumerator() {
      return (IEnumerator) GetEnumerator();
    }
  }
  /// <summary>
  /// With no performer children, performerCount is 0 and the first MoveNext returns false at once.
  /// </summary>
  internal class performerEnumerator
: IEnumerator {
    private int nIndex;
    private POCD_MT000040_Organizer parent;
    internal performerEnumerator(POCD_MT000040_Organizer par) {
      parent=par;
      nIndex=-1;
    }
    public void Reset() {
      nIndex=-1;
    }
    public bool MoveNext() {
      nIndex++;
      return(nIndex < parent.performerCount);
    }
    /// <summary>
    /// Each read calls GetperformerAt, which looks the child up by position again.
    /// </summary>
    internal POCD_MT000040_Performer2 Current {
        get {
          return(parent.GetperformerAt(nIndex));
      }
    }
    object IEnumerator.Current {
      get {
        return Current;
      }
    }

  }
  /// <summary>
  /// author is unbounded, from 0 to int.MaxValue.
  /// </summary>
  internal class authorCollection
: IEnumerable {
    private POCD_MT000040_Organizer parent;
    internal POCD_MT000040_Organizer Parent{
       set { parent=value;  }
    }
    internal authorEnumerator GetEnumerator() {
      return new authorEnumerator(parent);
    }
    IEnumerator IEnumerable.GetEnumerator() {
      return (IEnumerator) GetEnumerator();
    }
  }
  /// <summary>
  /// MoveNext increments before it compares, so nIndex never skips a position. Calls on a fresh
  /// enumerator visit 0, 1, 2 and so on in order.
  /// </summary>
  internal class authorEnumerator
: IEnumerator {
    private int nIndex;
    private POCD_MT000040_Organizer parent;
    internal authorEnumerator(POCD_MT000040_Organizer par) {
      parent=par;
      nIndex=-1;
    }
    public void Reset() {
      nIndex=-1;
    }
    public bool MoveNext() {
      nIndex++;
      return(nIndex < parent.authorCount);
    }
    /// <summary>
    /// Yields POCD_MT000040_Author wrappers.
    /// </summary>
    internal POCD_MT000040_Author Current {
        get {
          return(parent.GetauthorAt(nIndex));
      }
    }
    object IEnumerator.Current {
      get {
        return Current;
      }
    }

  }
  /// <summary>
  /// participant children are typed as POCD_MT000040_Participant2.
  /// </summary>
  internal class participantCollection
: IEnumerable {
    private POCD_MT000040_Organizer parent;
    internal POCD_MT000040_Organizer Parent{
       set { parent=value;  }
    }
    internal participantEnumerator GetEnumerator() {
      return new participantEnumerator(parent);
    }
    IEnumerator IEnumerable.GetEnumerator() {
      return (IEnumerator) GetEnumerator();
    }
  }
  /// <summary>
  /// The parent is fixed at construction. Giving a collection a new Parent later does not affect
  /// enumerators already handed out.
  /// </summary>
  internal class participantEnumerator
: IEnumerator {
    private int nIndex;
    private POCD_MT000040_Organizer parent;
    internal participantEnumerator(POCD_MT000040_Organizer par) {
      parent=par;
      nIndex=-1;
    }
    public void Reset() {
      nIndex=-1;
    }
    public bool MoveNext() {
      nIndex++;
      return(nIndex < parent.participantCount);
    }
    /// <summary>
    /// Each read fetches by index through GetparticipantAt.
    /// </summary>
    internal POCD_MT000040_Participant2 Current {
        get {
          return(parent.GetparticipantAt(nIndex));
      }
    }
    object IEnumerator.Current {
      get {
        return Current;
      }
    }

  }
  /// <summary>
  /// reference is unbounded, like the other repeating relationship kinds.
  /// </summary>
  internal class referenceCollection
: IEnumerable {
    private POCD_MT000040_Organizer parent;
    internal POCD_MT000040_Organizer Parent{
       set { parent=value;  }
    }
    internal referenceEnumerator GetEnumerator() {
      return new referenceEnumerator(parent);
    }
    IEnumerator IEnumerable.GetEnumerator() {
      return (IEnumerator) GetEnumerator();
    }
  }
  /// <summary>
  /// The end test uses parent.referenceCount, which calls DomChildCount on every step.
  /// </summary>
  internal class referenceEnumerator
: IEnumerator {
    private int nIndex;
    private POCD_MT000040_Organizer parent;
    internal referenceEnumerator(POCD_MT000040_Organizer par) {
      parent=par;
      nIndex=-1;
    }
    public void Reset() {
      nIndex=-1;
    }
    public bool MoveNext() {
      nIndex++;
      return(nIndex < parent.referenceCount);
    }
    /// <summary>
    /// Yields POCD_MT000040_Reference wrappers.
    /// </summary>
    internal POCD_MT000040_Reference Current {
        get {
          return(parent.GetreferenceAt(nIndex));
      }
    }
    object IEnumerator.Current {
      get {
        return Current;
      }
    }

  }
  /// <summary>
  /// Reached through the public Mycomponents field. GetEnumerator is public here, unlike in the
  /// other sixteen collections.
  /// </summary>
  internal class componentCollection
: IEnumerable {
    private POCD_MT000040_Organizer parent;
    internal POCD_MT000040_Organizer Parent{
       set { parent=value;  }
    }
    public componentEnumerator GetEnumerator() {
      return new componentEnumerator(parent);
    }
    IEnumerator IEnumerable.GetEnumerator() {
      return (IEnumerator) GetEnumerator();
    }
  }
  /// <summary>
  /// The constructor is public, so a component enumerator can be created directly from a wrapper,
  /// not only through the collection.
  /// </summary>
  internal class componentEnumerator
: IEnumerator {
    private int nIndex;
    private POCD_MT000040_Organizer parent;
    public componentEnumerator(POCD_MT000040_Organizer par) {
      parent=par;
      nIndex=-1;
    }
    public void Reset() {
      nIndex=-1;
    }
    public bool MoveNext() {
      nIndex++;
      // With two component children, MoveNext gives 0 < 2 true, 1 < 2 true, then 2 < 2 false.
      return(nIndex < parent.componentCount);
    }
    /// <summary>
    /// The public typed Current is what foreach binds to when looping over Mycomponents.
    /// </summary>
    public POCD_MT000040_Component4 Current {
        get {
          return(parent.GetcomponentAt(nIndex));
      }
    }
    object IEnumerator.Current {
      get {
        return Current;
      }
    }

  }
  /// <summary>
  /// Static bounds for the nullFlavor attribute: a minimum of 0 and a maximum of 1. The method and
  /// property forms return the same constants, and nothing in this class reads them when adding or
  /// inserting.
  /// </summary>
  internal static int GetnullFlavorMinCount() {
   return(0);
  }
  internal static int nullFlavorMinCount {
     get {
   return(0);
     }
  }
  internal static int GetnullFlavorMaxCount() {
   return(1);
  }
  internal static int nullFlavorMaxCount {
     get {
   return(1);
     }
  }
  /// <summary>
  /// Recounts matching attributes on every call. For an attribute the result can only be 0 or 1.
  /// </summary>
  internal int GetnullFlavorCount() {
   return(DomChildCount(NodeType.Attribute,"","nullFlavor"));
  }
  internal int nullFlavorCount {
     get {
        return(DomChildCount(NodeType.Attribute,"","nullFlavor"));
     }
  }
  /// <summary>
  /// HasnullFlavor and nullFlavorCount ask the base about the same attribute, so Has is true
  /// exactly when the count would be 1.
  /// </summary>
  internal bool HasnullFlavor() {
   return(HasDomChild(NodeType.Attribute,"","nullFlavor"));
  }
  /// <summary>
  /// Returns a NullFlavor from its parameterless constructor and creates no attribute. Add and
  /// Insert skip a value for which IsNull() is true.
  /// </summary>
  internal NullFlavor NewnullFlavor() {
   return(new NullFlavor());
  }
  /// <summary>
  /// Locates the attribute, reads its text through GetDomNodeValue and wraps the text in a new
  /// NullFlavor. The index is passed on unchecked.
  /// </summary>
  internal NullFlavor GetnullFlavorAt(int index) {
   return(new NullFlavor(GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute,"","nullFlavor",index))));
  }
  /// <summary>
  /// Cursor pair: call GetStartingnullFlavorCursor, read each node with GetnullFlavorValueAtCursor,
  /// and advance with GetAdvancednullFlavorCursor until it returns null. This is the same loop
  /// shape AdjustPrefix uses.
  /// </summary>
  internal XmlNode GetStartingnullFlavorCursor() {
   return(GetDomFirstChild(Node.NodeType.Attribute,"","nullFlavor"));
  }
  internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode) {
   return(GetDomNextChild(Node.NodeType.Attribute,"","nullFlavor",curNode));
  }
  /// <summary>
  /// A null cursor, which is what a loop that runs past the end holds, raises XmlException("Out of
  /// range"). Otherwise curNode.Value is wrapped directly without another lookup.
  /// </summary>
  internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode) {
    if (curNode == null){
      throw(new XmlException("Out of range"));
    }
   return(new NullFlavor(curNode.Value));
  }
  /// <summary>
  /// Shorthand for index 0, the only position the maximum of one allows.
  /// </summary>
  internal NullFlavor GetnullFlavor() {
   return(GetnullFlavorAt(0));
  }
  internal NullFlavor nullFlavor {
     get {
     return(GetnullFlavorAt(0));
     }
  }
  internal void RemovenullFlavorAt(int index) {
   RemoveDomChildAt(Node.NodeType.Attribute,"","nullFlavor",index);
  }
  /// <summary>
  /// Removes only the first match, which clears the attribute, since there can be at most one.
  /// </summary>
  internal void RemovenullFlavor() {
   RemovenullFlavorAt(0);
  }
  /// <summary>
  /// Skips the append when newValue.IsNull() is true. Adding an unchanged NewnullFlavor() result
  /// therefore leaves the element as it was; otherwise newValue.ToString() becomes the attribute
  /// text.
  /// </summary>
  internal void AddnullFlavor(NullFlavor newValue) {
    if(!newValue.IsNull()) {
   AppendDomChild(Node.NodeType.Attribute,"","nullFlavor",newValue.ToString());
    }
  }
  /// <summary>
  /// Uses the same IsNull guard as AddnullFlavor and passes the index through to InsertDomChildAt.
  /// </summary>
  internal void InsertnullFlavorAt(NullFlavor newValue,int index) {
    if(!newValue.IsNull()) {
   InsertDomChildAt(Node.NodeType.Attribute,"","nullFlavor", index,newValue.ToString());
    }
  }
  /// <summary>
  /// Unlike Add and Insert, this method has no IsNull test, so newValue.ToString() is written
  /// whatever it returns.
  /// </summary>
  internal void ReplacenullFlavorAt(NullFlavor newValue,int index) {
   ReplaceDomChildAt(Node.NodeType.Attribute,"","nullFlavor", index,newValue.ToString());
  }
  /// <summary>
  /// classCode has bounds of exactly 1..1, the same as moodCode and statusCode.
  /// </summary>
  internal static int GetclassCodeMinCount() {
   return(1);
  }
  internal static int classCodeMinCount {
     get {
   return(1);
     }
  }
  internal static int GetclassCodeMaxCount() {
   return(1);
  }
  internal static int classCodeMaxCount {
     get {
   return(1);
     }
  }
  /// <summary>
  /// Returns 0 or 1, as for any single attribute.
  /// </summary>
  internal int GetclassCodeCount() {
   return(DomChildCount(NodeType.Attribute,"","classCode"));
  }
  internal int classCodeCount {
     get {
        return(DomChildCount(NodeType.Attribute,"","classCode"));
     }
  }
  internal bool HasclassCode() {
   return(HasDomChild(NodeType.Attribute,"","classCode"));
  }
  internal x_ActClassDocumentEntryOrganizer NewclassCode() {
   return(new x_ActClassDocumentEntryOrganizer());
  }
  /// <summary>
  /// Converts the attribute text into x_ActClassDocumentEntryOrganizer. The classCode property
  /// below is this call with index 0.
  /// </summary>
  internal x_ActClassDocumentEntryOrganizer GetclassCodeAt(int index) {
   return(new x_ActClassDocumentEntryOrganizer(GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute,"","classCode",index))));
  }
  internal XmlNode GetStartingclassCodeCursor() {
   return(GetDomFirstChild(Node.NodeType.Attribute,"","classCode"));
  }
  internal XmlNode GetAdvancedclassCodeCursor(XmlNode curNode) {
   return(GetDomNextChild(Node.NodeType.Attribute,"","classCode",curNode));
  }
  /// <summary>
  /// Same null check and XmlException as the other cursor readers, here wrapping curNode.Value as
  /// x_ActClassDocumentEntryOrganizer.
  /// </summary>
  internal x_ActClassDocumentEntryOrganizer GetclassCodeValueAtCursor(XmlNode curNode) {
    if (curNode == null){
      throw(new XmlException("Out of range"));
    }
   return(new x_ActClassDocumentEntryOrganizer(curNode.Value));
  }
  internal x_ActClassDocumentEntryOrganizer GetclassCode() {
   return(GetclassCodeAt(0));
  }
  internal x_ActClassDocumentEntryOrganizer classCode {
     get {
     return(GetclassCodeAt(0));
     }
  }
  internal void RemoveclassCodeAt(int index) {
   RemoveDomChildAt(Node.NodeType.Attribute,"","classCode",index);
  }
  /// <summary>
  /// Deletes the first classCode. Nothing here compares the result with classCodeMinCount of 1.
  /// </summary>
  internal void RemoveclassCode() {
   RemoveclassCodeAt(0);
  }
  /// <summary>
  /// A call on an element that already has classCode still reaches AppendDomChild. What happens to
  /// the existing attribute is up to that base method.
  /// </summary>
  internal void AddclassCode(x_ActClassDocumentEntryOrganizer newValue) {
    if(!newValue.IsNull()) {
   AppendDomChild(Node.NodeType.Attribute,"","classCode",newValue.ToString());
    }
  }
  internal void InsertclassCodeAt(x_ActClassDocumentEntryOrganizer newValue,int index) {
    if(!newValue.IsNull()) {
   InsertDomChildAt(Node.NodeType.Attribute,"","classCode", index,newValue.ToString());
    }
  }
  /// <summary>
  /// No IsNull guard, matching the other Replace methods for attributes.
  /// </summary>
  internal void ReplaceclassCodeAt(x_ActClassDocumentEntryOrganizer newValue,int index) {
   ReplaceDomChildAt(Node.NodeType.Attribute,"","classCode", index,newValue.ToString());
  }
  /// <summary>
  /// moodCode is also 1..1, but its value type is SchemaString.
  /// </summary>
  internal static int GetmoodCodeMinCount() {
   return(1);
  }
  internal static int moodCodeMinCount {
     get {
   return(1);
     }
  }
  internal static int GetmoodCodeMaxCount() {
   return(1);
  }
  internal static int moodCodeMaxCount {
     get {
   return(1);
     }
  }
  internal int GetmoodCodeCount() {
   return(DomChildCount(NodeType.Attribute,"","moodCode"));
  }
  internal int moodCodeCount {
     get {
        return(DomChildCount(NodeType.Attribute,"","moodCode"));
     }
  }
  internal bool HasmoodCode() {
   return(HasDomChild(NodeType.Attribute,"","moodCode"));
  }
  /// <summary>
  /// Returns an empty SchemaString that is not tied to any attribute.
  /// </summary>
  internal SchemaString NewmoodCode() {
   return(new SchemaString());
  }
  /// <summary>
  /// Wraps the attribute text from GetDomNodeValue in a new SchemaString.
  /// </summary>
  internal SchemaString GetmoodCodeAt(int index) {
   return(new SchemaString(GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute,"","moodCode",index))));
  }
  internal XmlNode GetStartingmoodCodeCursor() {
   return(GetDomFirstChild(Node.NodeType.Attribute,"","moodCode"));
  }
  internal XmlNode GetAdvancedmoodCodeCursor(XmlNode curNode) {
   return(GetDomNextChild(Node.NodeType.Attribute,"","moodCode",curNode));
  }
  /// <summary>
  /// Null cursors raise XmlException("Out of range"); otherwise curNode.Value is wrapped.
  /// </summary>
  internal SchemaString GetmoodCodeValueAtCursor(XmlNode curNode) {
    if (curNode == null){
      throw(new XmlException("Out of range"));
    }
   return(new SchemaString(curNode.Value));
  }
  internal SchemaString GetmoodCode() {
   return(GetmoodCodeAt(0));
  }
  internal SchemaString moodCode {
     get {
     return(GetmoodCodeAt(0));
     }
  }
  internal void RemovemoodCodeAt(int index) {
   RemoveDomChildAt(Node.NodeType.Attribute,"","moodCode",index);
  }
  /// <summary>
  /// Removes the single moodCode attribute, if present, by index 0.
  /// </summary>
  internal void RemovemoodCode() {
   RemovemoodCodeAt(0);
  }
  /// <summary>
  /// Values with IsNull() true are ignored, so no empty moodCode attribute is appended.
  /// </summary>
  internal void AddmoodCode(SchemaString newValue) {
    if(!newValue.IsNull()) {
   AppendDomChild(Node.NodeType.Attribute,"","moodCode",newValue.ToString());
    }
  }
  internal void InsertmoodCodeAt(SchemaString newValue,int index) {
    if(!newValue.IsNull()) {
   InsertDomChildAt(Node.NodeType.Attribute,"","moodCode", index,newValue.ToString());
    }
  }
  /// <summary>
  /// Writes newValue.ToString() at the index with no IsNull test.
  /// </summary>
  internal void ReplacemoodCodeAt(SchemaString newValue,int index) {
   ReplaceDomChildAt(Node.NodeType.Attribute,"","moodCode", index,newValue.ToString());
  }
  /// <summary>
  /// realmCode may be absent or repeated, and the maximum is the largest int.
  /// </summary>
  internal static int GetrealmCodeMinCount() {
   return(0);
  }
  internal static int realmCodeMinCount {
     get {
   return(0);
     }
  }
  internal static int GetrealmCodeMaxCount() {
   return(int.MaxValue);
  }
  internal static int realmCodeMaxCount {
     get {
   return(int.MaxValue);
     }
  }
  /// <summary>
  /// Counts element children named realmCode in urn:hl7-org:v3. It recounts on each call.
  /// </summary>
  internal int GetrealmCodeCount() {
   return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","realmCode"));
  }
  internal int realmCodeCount {
     get {
        return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","realmCode"));
     }
  }
  internal bool HasrealmCode() {
   return(HasDomChild(NodeType.Element,"urn:hl7-org:v3","realmCode"));
  }
  /// <summary>
  /// Creates the element through the owning XmlDocument and wraps it in CS2.
  /// XmlDocument.CreateElement does not insert the node anywhere, so it stays outside the tree
  /// until a later call places it.
  /// </summary>
  internal CS2 NewrealmCode() {
   // The first argument is a qualified name with no prefix, so the new element's Prefix is empty.
   return(new CS2(((XmlNode)domNode).OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3")));
  }
  /// <summary>
  /// Wraps the located child XmlNode in CS2, instead of copying its text as the attribute getters
  /// do.
  /// </summary>
  internal CS2 GetrealmCodeAt(int index) {
   return(new CS2(GetDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","realmCode",index)));
  }
  internal XmlNode GetStartingrealmCodeCursor() {
   return(GetDomFirstChild(Node.NodeType.Element,"urn:hl7-org:v3","realmCode"));
  }
  internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode) {
   return(GetDomNextChild(Node.NodeType.Element,"urn:hl7-org:v3","realmCode",curNode));
  }
  /// <summary>
  /// Returns a CS2 over the cursor node itself, after the same null check.
  /// </summary>
  internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode) {
    if (curNode == null){
      throw(new XmlException("Out of range"));
    }
   return(new CS2(curNode));
  }
  /// <summary>
  /// Returns only index 0 of a repeating kind. Use GetrealmCodeAt or MyrealmCodes for the rest.
  /// </summary>
  internal CS2 GetrealmCode() {
   return(GetrealmCodeAt(0));
  }
  internal CS2 realmCode {
     get {
     return(GetrealmCodeAt(0));
     }
  }
  internal void RemoverealmCodeAt(int index) {
   RemoveDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","realmCode",index);
  }
  /// <summary>
  /// Removes every realmCode by deleting index 0 while HasrealmCode is true. With three children
  /// that is three RemoverealmCodeAt(0) calls and four Has checks; with none, no removal happens.
  /// </summary>
  internal void RemoverealmCode() {
       while (HasrealmCode()) {
          RemoverealmCodeAt(0);
       }
  }
  /// <summary>
  /// Passes the CS2 wrapper to AppendDomElement with the namespace and local name. Element adders
  /// have no IsNull guard like the attribute ones.
  /// </summary>
  internal void AddrealmCode(CS2 newValue) {
   AppendDomElement("urn:hl7-org:v3","realmCode",newValue);
  }
  /// <summary>
  /// Index and wrapper go to InsertDomElementAt. The position counts realmCode children only, as in
  /// GetrealmCodeAt.
  /// </summary>
  internal void InsertrealmCodeAt(CS2 newValue,int index) {
   InsertDomElementAt("urn:hl7-org:v3","realmCode", index,newValue);
  }
  internal void ReplacerealmCodeAt(CS2 newValue,int index) {
   ReplaceDomElementAt("urn:hl7-org:v3","realmCode", index,newValue);
  }
  /// <summary>
  /// typeId has bounds of 0..1.
  /// </summary>
  internal static int GettypeIdMinCount() {
   return(0);
  }
  internal static int typeIdMinCount {
     get {
   return(0);
     }
  }
  internal static int GettypeIdMaxCount() {
   return(1);
  }
  internal static int typeIdMaxCount {
     get {
   return(1);
     }
  }
  internal int GettypeIdCount() {
   return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","typeId"));
  }
  internal int typeIdCount {
     get {
        return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","typeId"));
     }
  }
  internal bool HastypeId() {
   return(HasDomChild(NodeType.Element,"urn:hl7-org:v3","typeId"));
  }
  /// <summary>
  /// Creates a detached typeId element in urn:hl7-org:v3 with an empty prefix.
  /// </summary>
  internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId() {
   return(new POCD_MT000040_InfrastructureRoot_typeId(((XmlNode)domNode).OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3")));
  }
  /// <summary>
  /// Wraps the located node in POCD_MT000040_InfrastructureRoot_typeId.
  /// </summary>
  internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index) {
   return(new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","typeId",index)));
  }
  internal XmlNode GetStartingtypeIdCursor() {
   return(GetDomFirstChild(Node.NodeType.Element,"urn:hl7-org:v3","typeId"));
  }
  internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode) {
   return(GetDomNextChild(Node.NodeType.Element,"urn:hl7-org:v3","typeId",curNode));
  }
  internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode) {
    if (curNode == null){
      throw(new XmlException("Out of range"));
    }
   return(new POCD_MT000040_InfrastructureRoot_typeId(curNode));
  }
  internal POCD_MT000040_InfrastructureRoot_typeId GettypeId() {
   return(GettypeIdAt(0));
  }
  internal POCD_MT000040_InfrastructureRoot_typeId typeId {
     get {
     return(GettypeIdAt(0));
     }
  }
  internal void RemovetypeIdAt(int index) {
   RemoveDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","typeId",index);
  }
  /// <summary>
  /// Removes only index 0, in line with the maximum of one. An element holding two typeId children
  /// keeps the second.
  /// </summary>
  internal void RemovetypeId() {
   RemovetypeIdAt(0);
  }
  /// <summary>
  /// AppendDomElement receives the wrapper, the namespace and the name typeId.
  /// </summary>
  internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue) {
   AppendDomElement("urn:hl7-org:v3","typeId",newValue);
  }
  internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue,int index) {
   InsertDomElementAt("urn:hl7-org:v3","typeId", index,newValue);
  }
  internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue,int index) {
   ReplaceDomElementAt("urn:hl7-org:v3","typeId", index,newValue);
  }
  /// <summary>
  /// templateId ranges from 0 up to int.MaxValue.
  /// </summary>
  internal static int GettemplateIdMinCount() {
   return(0);
  }
  internal static int templateIdMinCount {
     get {
   return(0);
     }
  }
  internal static int GettemplateIdMaxCount() {
   return(int.MaxValue);
  }
  internal static int templateIdMaxCount {
     get {
   return(int.MaxValue);
     }
  }
  internal int GettemplateIdCount() {
   return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","templateId"));
  }
  internal int templateIdCount {
     get {
        return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","templateId"));
     }
  }
  internal bool HastemplateId() {
   return(HasDomChild(NodeType.Element,"urn:hl7-org:v3","templateId"));
  }
  /// <summary>
  /// Creates a detached templateId element wrapped in II.
  /// </summary>
  internal II NewtemplateId() {
   return(new II(((XmlNode)domNode).OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3")));
  }
  internal II GettemplateIdAt(int index) {
   return(new II(GetDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","templateId",index)));
  }
  internal XmlNode GetStartingtemplateIdCursor() {
   return(GetDomFirstChild(Node.NodeType.Element,"urn:hl7-org:v3","templateId"));
  }
  internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode) {
   return(GetDomNextChild(Node.NodeType.Element,"urn:hl7-org:v3","templateId",curNode));
  }
  /// <summary>
  /// A null cursor throws; otherwise an II wraps the node itself.
  /// </summary>
  internal II GettemplateIdValueAtCursor(XmlNode curNode) {
    if (curNode == null){
      throw(new XmlException("Out of range"));
    }
   return(new II(curNode));
  }
  internal II GettemplateId() {
   return(GettemplateIdAt(0));
  }
  internal II templateId {
     get {
     return(GettemplateIdAt(0));
     }
  }
  internal void RemovetemplateIdAt(int index) {
   RemoveDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","templateId",index);
  }
  /// <summary>
  /// Loops on HastemplateId, deleting index 0 each time. With zero children, Has is false at once
  /// and nothing is removed.
  /// </summary>
  internal void RemovetemplateId() {
       while (HastemplateId()) {
          RemovetemplateIdAt(0);
       }
  }
  /// <summary>
  /// Appends a templateId through AppendDomElement.
  /// </summary>
  internal void AddtemplateId(II newValue) {
   AppendDomElement("urn:hl7-org:v3","templateId",newValue);
  }
  internal void InserttemplateIdAt(II newValue,int index) {
   InsertDomElementAt("urn:hl7-org:v3","templateId", index,newValue);
  }
  internal void ReplacetemplateIdAt(II newValue,int index) {
   ReplaceDomElementAt("urn:hl7-org:v3","templateId", index,newValue);
  }
  /// <summary>
  /// id is unbounded, like templateId, and also uses II.
  /// </summary>
  internal static int GetidMinCount() {
   return(0);
  }
  internal static int idMinCount {
     get {
   return(0);
     }
  }
  internal static int GetidMaxCount() {
   return(int.MaxValue);
  }
  internal static int idMaxCount {
     get {
   return(int.MaxValue);
     }
  }
  internal int GetidCount() {
   return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","id"));
  }
  internal int idCount {
     get {
        return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","id"));
     }
  }
  internal bool Hasid() {
   return(HasDomChild(NodeType.Element,"urn:hl7-org:v3","id"));
  }
  /// <summary>
  /// Creates a detached id element in urn:hl7-org:v3.
  /// </summary>
  internal II Newid() {
   return(new II(((XmlNode)domNode).OwnerDocument.CreateElement("id", "urn:hl7-org:v3")));
  }
  internal II GetidAt(int index) {
   return(new II(GetDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","id",index)));
  }
  internal XmlNode GetStartingidCursor() {
   return(GetDomFirstChild(Node.NodeType.Element,"urn:hl7-org:v3","id"));
  }
  internal XmlNode GetAdvancedidCursor(XmlNode curNode) {
   return(GetDomNextChild(Node.NodeType.Element,"urn:hl7-org:v3","id",curNode));
  }
  internal II GetidValueAtCursor(XmlNode curNode) {
    if (curNode == null){
      throw(new XmlException("Out of range"));
    }
   return(new II(curNode));
  }
  /// <summary>
  /// Getid returns the first of possibly many ids.
  /// </summary>
  internal II Getid() {
   return(GetidAt(0));
  }
  internal II id {
     get {
     return(GetidAt(0));
     }
  }
  internal void RemoveidAt(int index) {
   RemoveDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","id",index);
  }
  /// <summary>
  /// Clears all ids with the same HasX-then-remove-index-0 loop used for realmCode.
  /// </summary>
  internal void Removeid() {
       while (Hasid()) {
          RemoveidAt(0);
       }
  }
  internal void Addid(II newValue) {
   AppendDomElement("urn:hl7-org:v3","id",newValue);
  }
  internal void InsertidAt(II newValue,int index) {
   InsertDomElementAt("urn:hl7-org:v3","id", index,newValue);
  }
  /// <summary>
  /// Replaces the id at the given position among id children through ReplaceDomElementAt.
  /// </summary>
  internal void ReplaceidAt(II newValue,int index) {
   ReplaceDomElementAt("urn:hl7-org:v3","id", index,newValue);
  }
  /// <summary>
  /// code has bounds of 0..1.
  /// </summary>
  internal static int GetcodeMinCount() {
   return(0);
  }
  internal static int codeMinCount {
     get {
   return(0);
     }
  }
  internal static int GetcodeMaxCount() {
   return(1);
  }
  internal static int codeMaxCount {
     get {
   return(1);
     }
  }
  internal int GetcodeCount() {
   return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","code"));
  }
  internal int codeCount {
     get {
        return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","code"));
     }
  }
  internal bool Hascode() {
   return(HasDomChild(NodeType.Element,"urn:hl7-org:v3","code"));
  }
  /// <summary>
  /// Creates a detached code element wrapped in CD.
  /// </summary>
  internal CD Newcode() {
   return(new CD(((XmlNode)domNode).OwnerDocument.CreateElement("code", "urn:hl7-org:v3")));
  }
  /// <summary>
  /// Locates the child by index and wraps it in CD.
  /// </summary>
  internal CD GetcodeAt(int index) {
   return(new CD(GetDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","code",index)));
  }
  internal XmlNode GetStartingcodeCursor() {
   return(GetDomFirstChild(Node.NodeType.Element,"urn:hl7-org:v3","code"));
  }
  internal XmlNode GetAdvancedcodeCursor(XmlNode curNode) {
   return(GetDomNextChild(Node.NodeType.Element,"urn:hl7-org:v3","code",curNode));
  }
  internal CD GetcodeValueAtCursor(XmlNode curNode) {
    if (curNode == null){
      throw(new XmlException("Out of range"));
    }
   return(new CD(curNode));
  }
  internal CD Getcode() {
   return(GetcodeAt(0));
  }
  internal CD code {
     get {
     return(GetcodeAt(0));
     }
  }
  internal void RemovecodeAt(int index) {
   RemoveDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","code",index);
  }
  /// <summary>
  /// Single removal at index 0, as for the other kinds capped at one.
  /// </summary>
  internal void Removecode() {
   RemovecodeAt(0);
  }
  /// <summary>
  /// Appends the CD wrapper as a code element.
  /// </summary>
  internal void Addcode(CD newValue) {
   AppendDomElement("urn:hl7-org:v3","code",newValue);
  }
  internal void InsertcodeAt(CD newValue,int index) {
   InsertDomElementAt("urn:hl7-org:v3","code", index,newValue);
  }
  internal void ReplacecodeAt(CD newValue,int index) {
   ReplaceDomElementAt("urn:hl7-org:v3","code", index,newValue);
  }
  /// <summary>
  /// statusCode has bounds of 1..1, the only element kind here with a minimum above zero.
  /// </summary>
  internal static int GetstatusCodeMinCount() {
   return(1);
  }
  internal static int statusCodeMinCount {
     get {
   return(1);
     }
  }
  internal static int GetstatusCodeMaxCount() {
   return(1);
  }
  internal static int statusCodeMaxCount {
     get {
   return(1);
     }
  }
  internal int GetstatusCodeCount() {
   return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","statusCode"));
  }
  internal int statusCodeCount {
     get {
        return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","statusCode"));
     }
  }
  internal bool HasstatusCode() {
   return(HasDomChild(NodeType.Element,"urn:hl7-org:v3","statusCode"));
  }
  /// <summary>
  /// Creates a detached statusCode element wrapped in CS2.
  /// </summary>
  internal CS2 NewstatusCode() {
   return(new CS2(((XmlNode)domNode).OwnerDocument.CreateElement("statusCode", "urn:hl7-org:v3")));
  }
  internal CS2 GetstatusCodeAt(int index) {
   return(new CS2(GetDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","statusCode",index)));
  }
  internal XmlNode GetStartingstatusCodeCursor() {
   return(GetDomFirstChild(Node.NodeType.Element,"urn:hl7-org:v3","statusCode"));
  }
  internal XmlNode GetAdvancedstatusCodeCursor(XmlNode curNode) {
   return(GetDomNextChild(Node.NodeType.Element,"urn:hl7-org:v3","statusCode",curNode));
  }
  internal CS2 GetstatusCodeValueAtCursor(XmlNode curNode) {
    if (curNode == null){
      throw(new XmlException("Out of range"));
    }
   return(new CS2(curNode));
  }
  /// <summary>
  /// The sole statusCode, read at index 0.
  /// </summary>
  internal CS2 GetstatusCode() {
   return(GetstatusCodeAt(0));
  }
  internal CS2 statusCode {
     get {
     return(GetstatusCodeAt(0));
     }
  }
  internal void RemovestatusCodeAt(int index) {
   RemoveDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","statusCode",index);
  }
  /// <summary>
  /// Removes index 0 once. Nothing here checks the count against statusCodeMinCount afterwards.
  /// </summary>
  internal void RemovestatusCode() {
   RemovestatusCodeAt(0);
  }
  /// <summary>
  /// Appends through AppendDomElement, as for the other element kinds.
  /// </summary>
  internal void AddstatusCode(CS2 newValue) {
   AppendDomElement("urn:hl7-org:v3","statusCode",newValue);
  }
  internal void InsertstatusCodeAt(CS2 newValue,int index) {
   InsertDomElementAt("urn:hl7-org:v3","statusCode", index,newValue);
  }
  internal void ReplacestatusCodeAt(CS2 newValue,int index) {
   ReplaceDomElementAt("urn:hl7-org:v3","statusCode", index,newValue);
  }
  /// <summary>
  /// effectiveTime has bounds of 0..1.
  /// </summary>
  internal static int GeteffectiveTimeMinCount() {
   return(0);
  }
  internal static int effectiveTimeMinCount {
     get {
   return(0);
     }
  }
  internal static int GeteffectiveTimeMaxCount() {
   return(1);
  }
  internal static int effectiveTimeMaxCount {
     get {
   return(1);
     }
  }
  internal int GeteffectiveTimeCount() {
   return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","effectiveTime"));
  }
  internal int effectiveTimeCount {
     get {
        return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","effectiveTime"));
     }
  }
  internal bool HaseffectiveTime() {
   return(HasDomChild(NodeType.Element,"urn:hl7-org:v3","effectiveTime"));
  }
  /// <summary>
  /// Creates a detached effectiveTime element wrapped in IVL_TS.
  /// </summary>
  internal IVL_TS NeweffectiveTime() {
   return(new IVL_TS(((XmlNode)domNode).OwnerDocument.CreateElement("effectiveTime", "urn:hl7-org:v3")));
  }
  internal IVL_TS GeteffectiveTimeAt(int index) {
   return(new IVL_TS(GetDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","effectiveTime",index)));
  }
  internal XmlNode GetStartingeffectiveTimeCursor() {
   return(GetDomFirstChild(Node.NodeType.Element,"urn:hl7-org:v3","effectiveTime"));
  }
  internal XmlNode GetAdvancedeffectiveTimeCursor(XmlNode curNode) {
   return(GetDomNextChild(Node.NodeType.Element,"urn:hl7-org:v3","effectiveTime",curNode));
  }
  /// <summary>
  /// Null cursors throw XmlException; otherwise an IVL_TS is built over the node.
  /// </summary>
  internal IVL_TS GeteffectiveTimeValueAtCursor(XmlNode curNode) {
    if (curNode == null){
      throw(new XmlException("Out of range"));
    }
   return(new IVL_TS(curNode));
  }
  internal IVL_TS GeteffectiveTime() {
   return(GeteffectiveTimeAt(0));
  }
  internal IVL_TS effectiveTime {
     get {
     return(GeteffectiveTimeAt(0));
     }
  }
  internal void RemoveeffectiveTimeAt(int index) {
   RemoveDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","effectiveTime",index);
  }
  /// <summary>
  /// Removes the first effectiveTime only.
  /// </summary>
  internal void RemoveeffectiveTime() {
   RemoveeffectiveTimeAt(0);
  }
  internal void AddeffectiveTime(IVL_TS newValue) {
   AppendDomElement("urn:hl7-org:v3","effectiveTime",newValue);
  }
  internal void InserteffectiveTimeAt(IVL_TS newValue,int index) {
   InsertDomElementAt("urn:hl7-org:v3","effectiveTime", index,newValue);
  }
  internal void ReplaceeffectiveTimeAt(IVL_TS newValue,int index) {
   ReplaceDomElementAt("urn:hl7-org:v3","effectiveTime", index,newValue);
  }
  /// <summary>
  /// subject has bounds of 0..1.
  /// </summary>
  internal static int GetsubjectMinCount() {
   return(0);
  }
  internal static int subjectMinCount {
     get {
   return(0);
     }
  }
  internal static int GetsubjectMaxCount() {
   return(1);
  }
  internal static int subjectMaxCount {
     get {
   return(1);
     }
  }
  internal int GetsubjectCount() {
   return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","subject"));
  }
  internal int subjectCount {
     get {
        return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","subject"));
     }
  }
  internal bool Hassubject() {
   return(HasDomChild(NodeType.Element,"urn:hl7-org:v3","subject"));
  }
  /// <summary>
  /// Creates a detached subject element wrapped in POCD_MT000040_Subject.
  /// </summary>
  internal POCD_MT000040_Subject Newsubject() {
   return(new POCD_MT000040_Subject(((XmlNode)domNode).OwnerDocument.CreateElement("subject", "urn:hl7-org:v3")));
  }
  internal POCD_MT000040_Subject GetsubjectAt(int index) {
   return(new POCD_MT000040_Subject(GetDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","subject",index)));
  }
  internal XmlNode GetStartingsubjectCursor() {
   return(GetDomFirstChild(Node.NodeType.Element,"urn:hl7-org:v3","subject"));
  }
  internal XmlNode GetAdvancedsubjectCursor(XmlNode curNode) {
   return(GetDomNextChild(Node.NodeType.Element,"urn:hl7-org:v3","subject",curNode));
  }
  internal POCD_MT000040_Subject GetsubjectValueAtCursor(XmlNode curNode) {
    if (curNode == null){
      throw(new XmlException("Out of range"));
    }
   return(new POCD_MT000040_Subject(curNode));
  }
  internal POCD_MT000040_Subject Getsubject() {
   return(GetsubjectAt(0));
  }
  internal POCD_MT000040_Subject subject {
     get {
     return(GetsubjectAt(0));
     }
  }
  internal void RemovesubjectAt(int index) {
   RemoveDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","subject",index);
  }
  /// <summary>
  /// Deletes index 0 once, matching the maximum of one.
  /// </summary>
  internal void Removesubject() {
   RemovesubjectAt(0);
  }
  internal void Addsubject(POCD_MT000040_Subject newValue) {
   AppendDomElement("urn:hl7-org:v3","subject",newValue);
  }
  internal void InsertsubjectAt(POCD_MT000040_Subject newValue,int index) {
   InsertDomElementAt("urn:hl7-org:v3","subject", index,newValue);
  }
  internal void ReplacesubjectAt(POCD_MT000040_Subject newValue,int index) {
   ReplaceDomElementAt("urn:hl7-org:v3","subject", index,newValue);
  }
  /// <summary>
  /// specimen has bounds of 0 to int.MaxValue.
  /// </summary>
  internal static int GetspecimenMinCount() {
   return(0);
  }
  internal static int specimenMinCount {
     get {
   return(0);
     }
  }
  internal static int GetspecimenMaxCount() {
   return(int.MaxValue);
  }
  internal static int specimenMaxCount {
     get {
   return(int.MaxValue);
     }
  }
  internal int GetspecimenCount() {
   return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","specimen"));
  }
  internal int specimenCount {
     get {
        return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","specimen"));
     }
  }
  internal bool Hasspecimen() {
   return(HasDomChild(NodeType.Element,"urn:hl7-org:v3","specimen"));
  }
  /// <summary>
  /// Creates a detached specimen element.
  /// </summary>
  internal POCD_MT000040_Specimen Newspecimen() {
   return(new POCD_MT000040_Specimen(((XmlNode)domNode).OwnerDocument.CreateElement("specimen", "urn:hl7-org:v3")));
  }
  internal POCD_MT000040_Specimen GetspecimenAt(int index) {
   return(new POCD_MT000040_Specimen(GetDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","specimen",index)));
  }
  internal XmlNode GetStartingspecimenCursor() {
   return(GetDomFirstChild(Node.NodeType.Element,"urn:hl7-org:v3","specimen"));
  }
  internal XmlNode GetAdvancedspecimenCursor(XmlNode curNode) {
   return(GetDomNextChild(Node.NodeType.Element,"urn:hl7-org:v3","specimen",curNode));
  }
  internal POCD_MT000040_Specimen GetspecimenValueAtCursor(XmlNode curNode) {
    if (curNode == null){
      throw(new XmlException("Out of range"));
    }
   return(new POCD_MT000040_Specimen(curNode));
  }
  internal POCD_MT000040_Specimen Getspecimen() {
   return(GetspecimenAt(0));
  }
  internal POCD_MT000040_Specimen specimen {
     get {
     return(GetspecimenAt(0));
     }
  }
  internal void RemovespecimenAt(int index) {
   RemoveDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","specimen",index);
  }
  /// <summary>
  /// Repeats RemovespecimenAt(0) until Hasspecimen is false. Two specimens take two removals and
  /// three checks.
  /// </summary>
  internal void Removespecimen() {
       while (Hasspecimen()) {
          RemovespecimenAt(0);
       }
  }
  /// <summary>
  /// Appends a specimen through AppendDomElement.
  /// </summary>
  internal void Addspecimen(POCD_MT000040_Specimen newValue) {
   AppendDomElement("urn:hl7-org:v3","specimen",newValue);
  }
  internal void InsertspecimenAt(POCD_MT000040_Specimen newValue,int index) {
   InsertDomElementAt("urn:hl7-org:v3","specimen", index,newValue);
  }
  internal void ReplacespecimenAt(POCD_MT000040_Specimen newValue,int index) {
   ReplaceDomElementAt("urn:hl7-org:v3","specimen", index,newValue);
  }
  /// <summary>
  /// performer is unbounded, and its items are POCD_MT000040_Performer2.
  /// </summary>
  internal static int GetperformerMinCount() {
   return(0);
  }
  internal static int performerMinCount {
     get {
   return(0);
     }
  }
  internal static int GetperformerMaxCount() {
   return(int.MaxValue);
  }
  internal static int performerMaxCount {
     get {
   return(int.MaxValue);
     }
  }
  internal int GetperformerCount() {
   return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","performer"));
  }
  internal int performerCount {
     get {
        return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","performer"));
     }
  }
  internal bool Hasperformer() {
   return(HasDomChild(NodeType.Element,"urn:hl7-org:v3","performer"));
  }
  /// <summary>
  /// Creates a detached performer element wrapped in POCD_MT000040_Performer2.
  /// </summary>
  internal POCD_MT000040_Performer2 Newperformer() {
   return(new POCD_MT000040_Performer2(((XmlNode)domNode).OwnerDocument.CreateElement("performer", "urn:hl7-org:v3")));
  }
  internal POCD_MT000040_Performer2 GetperformerAt(int index) {
   return(new POCD_MT000040_Performer2(GetDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","performer",index)));
  }
  internal XmlNode GetStartingperformerCursor() {
   return(GetDomFirstChild(Node.NodeType.Element,"urn:hl7-org:v3","performer"));
  }
  internal XmlNode GetAdvancedperformerCursor(XmlNode curNode) {
   return(GetDomNextChild(Node.NodeType.Element,"urn:hl7-org:v3","performer",curNode));
  }
  internal POCD_MT000040_Performer2 GetperformerValueAtCursor(XmlNode curNode) {
    if (curNode == null){
      throw(new XmlException("Out of range"));
    }
   return(new POCD_MT000040_Performer2(curNode));
  }
  internal POCD_MT000040_Performer2 Getperformer() {
   return(GetperformerAt(0));
  }
  internal POCD_MT000040_Performer2 performer {
     get {
     return(GetperformerAt(0));
     }
  }
  internal void RemoveperformerAt(int index) {
   RemoveDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","performer",index);
  }
  /// <summary>
  /// Removes all performers, one index 0 at a time.
  /// </summary>
  internal void Removeperformer() {
       while (Hasperformer()) {
          RemoveperformerAt(0);
       }
  }
  internal void Addperformer(POCD_MT000040_Performer2 newValue) {
   AppendDomElement("urn:hl7-org:v3","performer",newValue);
  }
  /// <summary>
  /// Inserts at a position counted among performer children.
  /// </summary>
  internal void InsertperformerAt(POCD_MT000040_Performer2 newValue,int index) {
   InsertDomElementAt("urn:hl7-org:v3","performer", index,newValue);
  }
  internal void ReplaceperformerAt(POCD_MT000040_Performer2 newValue,int index) {
   ReplaceDomElementAt("urn:hl7-org:v3","performer", index,newValue);
  }
  /// <summary>
  /// author has bounds of 0 to int.MaxValue.
  /// </summary>
  internal static int GetauthorMinCount() {
   return(0);
  }
  internal static int authorMinCount {
     get {
   return(0);
     }
  }
  internal static int GetauthorMaxCount() {
   return(int.MaxValue);
  }
  internal static int authorMaxCount {
     get {
   return(int.MaxValue);
     }
  }
  internal int GetauthorCount() {
   return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","author"));
  }
  internal int authorCount {
     get {
        return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","author"));
     }
  }
  internal bool Hasauthor() {
   return(HasDomChild(NodeType.Element,"urn:hl7-org:v3","author"));
  }
  /// <summary>
  /// Creates a detached author element wrapped in POCD_MT000040_Author.
  /// </summary>
  internal POCD_MT000040_Author Newauthor() {
   return(new POCD_MT000040_Author(((XmlNode)domNode).OwnerDocument.CreateElement("author", "urn:hl7-org:v3")));
  }
  internal POCD_MT000040_Author GetauthorAt(int index) {
   return(new POCD_MT000040_Author(GetDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","author",index)));
  }
  internal XmlNode GetStartingauthorCursor() {
   return(GetDomFirstChild(Node.NodeType.Element,"urn:hl7-org:v3","author"));
  }
  internal XmlNode GetAdvancedauthorCursor(XmlNode curNode) {
   return(GetDomNextChild(Node.NodeType.Element,"urn:hl7-org:v3","author",curNode));
  }
  internal POCD_MT000040_Author GetauthorValueAtCursor(XmlNode curNode) {
    if (curNode == null){
      throw(new XmlException("Out of range"));
    }
   return(new POCD_MT000040_Author(curNode));
  }
  internal POCD_MT000040_Author Getauthor() {
   return(GetauthorAt(0));
  }
  internal POCD_MT000040_Author author {
     get {
     return(GetauthorAt(0));
     }
  }
  internal void RemoveauthorAt(int index) {
   RemoveDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","author",index);
  }
  /// <summary>
  /// Clears all authors using the same Has-then-remove loop.
  /// </summary>
  internal void Removeauthor() {
       while (Hasauthor()) {
          RemoveauthorAt(0);
       }
  }
  internal void Addauthor(POCD_MT000040_Author newValue) {
   AppendDomElement("urn:hl7-org:v3","author",newValue);
  }
  internal void InsertauthorAt(POCD_MT000040_Author newValue,int index) {
   InsertDomElementAt("urn:hl7-org:v3","author", index,newValue);
  }
  internal void ReplaceauthorAt(POCD_MT000040_Author newValue,int index) {
   ReplaceDomElementAt("urn:hl7-org:v3","author", index,newValue);
  }
  /// <summary>
  /// participant is unbounded, with items typed as POCD_MT000040_Participant2.
  /// </summary>
  internal static int GetparticipantMinCount() {
   return(0);
  }
  internal static int participantMinCount {
     get {
   return(0);
     }
  }
  internal static int GetparticipantMaxCount() {
   return(int.MaxValue);
  }
  internal static int participantMaxCount {
     get {
   return(int.MaxValue);
     }
  }
  internal int GetparticipantCount() {
   return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","participant"));
  }
  internal int participantCount {
     get {
        return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","participant"));
     }
  }
  internal bool Hasparticipant() {
   return(HasDomChild(NodeType.Element,"urn:hl7-org:v3","participant"));
  }
  /// <summary>
  /// Creates a detached participant element.
  /// </summary>
  internal POCD_MT000040_Participant2 Newparticipant() {
   return(new POCD_MT000040_Participant2(((XmlNode)domNode).OwnerDocument.CreateElement("participant", "urn:hl7-org:v3")));
  }
  internal POCD_MT000040_Participant2 GetparticipantAt(int index) {
   return(new POCD_MT000040_Participant2(GetDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","participant",index)));
  }
  internal XmlNode GetStartingparticipantCursor() {
   return(GetDomFirstChild(Node.NodeType.Element,"urn:hl7-org:v3","participant"));
  }
  internal XmlNode GetAdvancedparticipantCursor(XmlNode curNode) {
   return(GetDomNextChild(Node.NodeType.Element,"urn:hl7-org:v3","participant",curNode));
  }
  internal POCD_MT000040_Participant2 GetparticipantValueAtCursor(XmlNode curNode) {
    if (curNode == null){
      throw(new XmlException("Out of range"));
    }
   return(new POCD_MT000040_Participant2(curNode));
  }
  internal POCD_MT000040_Participant2 Getparticipant() {
   return(GetparticipantAt(0));
  }
  internal POCD_MT000040_Participant2 participant {
     get {
     return(GetparticipantAt(0));
     }
  }
  internal void RemoveparticipantAt(int index) {
   RemoveDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","participant",index);
  }
  /// <summary>
  /// Removes every participant by repeatedly deleting index 0.
  /// </summary>
  internal void Removeparticipant() {
       while (Hasparticipant()) {
          RemoveparticipantAt(0);
       }
  }
  internal void Addparticipant(POCD_MT000040_Participant2 newValue) {
   AppendDomElement("urn:hl7-org:v3","participant",newValue);
  }
  internal void InsertparticipantAt(POCD_MT000040_Participant2 newValue,int index) {
   InsertDomElementAt("urn:hl7-org:v3","participant", index,newValue);
  }
  internal void ReplaceparticipantAt(POCD_MT000040_Participant2 newValue,int index) {
   ReplaceDomElementAt("urn:hl7-org:v3","participant", index,newValue);
  }
  /// <summary>
  /// reference has bounds of 0 to int.MaxValue.
  /// </summary>
  internal static int GetreferenceMinCount() {
   return(0);
  }
  internal static int referenceMinCount {
     get {
   return(0);
     }
  }
  internal static int GetreferenceMaxCount() {
   return(int.MaxValue);
  }
  internal static int referenceMaxCount {
     get {
   return(int.MaxValue);
     }
  }
  internal int GetreferenceCount() {
   return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","reference"));
  }
  internal int referenceCount {
     get {
        return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","reference"));
     }
  }
  internal bool Hasreference() {
   return(HasDomChild(NodeType.Element,"urn:hl7-org:v3","reference"));
  }
  /// <summary>
  /// Creates a detached reference element wrapped in POCD_MT000040_Reference.
  /// </summary>
  internal POCD_MT000040_Reference Newreference() {
   return(new POCD_MT000040_Reference(((XmlNode)domNode).OwnerDocument.CreateElement("reference", "urn:hl7-org:v3")));
  }
  internal POCD_MT000040_Reference GetreferenceAt(int index) {
   return(new POCD_MT000040_Reference(GetDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","reference",index)));
  }
  internal XmlNode GetStartingreferenceCursor() {
   return(GetDomFirstChild(Node.NodeType.Element,"urn:hl7-org:v3","reference"));
  }
  internal XmlNode GetAdvancedreferenceCursor(XmlNode curNode) {
   return(GetDomNextChild(Node.NodeType.Element,"urn:hl7-org:v3","reference",curNode));
  }
  internal POCD_MT000040_Reference GetreferenceValueAtCursor(XmlNode curNode) {
    if (curNode == null){
      throw(new XmlException("Out of range"));
    }
   return(new POCD_MT000040_Reference(curNode));
  }
  internal POCD_MT000040_Reference Getreference() {
   return(GetreferenceAt(0));
  }
  internal POCD_MT000040_Reference reference {
     get {
     return(GetreferenceAt(0));
     }
  }
  internal void RemovereferenceAt(int index) {
   RemoveDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","reference",index);
  }
  /// <summary>
  /// Loops until Hasreference is false, so all references go.
  /// </summary>
  internal void Removereference() {
       while (Hasreference()) {
          RemovereferenceAt(0);
       }
  }
  internal void Addreference(POCD_MT000040_Reference newValue) {
   AppendDomElement("urn:hl7-org:v3","reference",newValue);
  }
  internal void InsertreferenceAt(POCD_MT000040_Reference newValue,int index) {
   InsertDomElementAt("urn:hl7-org:v3","reference", index,newValue);
  }
  internal void ReplacereferenceAt(POCD_MT000040_Reference newValue,int index) {
   ReplaceDomElementAt("urn:hl7-org:v3","reference", index,newValue);
  }
  /// <summary>
  /// component is unbounded and is the kind also exposed through the public Mycomponents field.
  /// </summary>
  internal static int GetcomponentMinCount() {
   return(0);
  }
  internal static int componentMinCount {
     get {
   return(0);
     }
  }
  internal static int GetcomponentMaxCount() {
   return(int.MaxValue);
  }
  internal static int componentMaxCount {
     get {
   return(int.MaxValue);
     }
  }
  internal int GetcomponentCount() {
   return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","component"));
  }
  internal int componentCount {
     get {
        return(DomChildCount(NodeType.Element,"urn:hl7-org:v3","component"));
     }
  }
  internal bool Hascomponent() {
   return(HasDomChild(NodeType.Element,"urn:hl7-org:v3","component"));
  }
  /// <summary>
  /// Creates a detached component element in urn:hl7-org:v3, wrapped in POCD_MT000040_Component4.
  /// </summary>
  internal POCD_MT000040_Component4 Newcomponent() {
   return(new POCD_MT000040_Component4(((XmlNode)domNode).OwnerDocument.CreateElement("component", "urn:hl7-org:v3")));
  }
  /// <summary>
  /// componentEnumerator.Current calls this method with its nIndex.
  /// </summary>
  internal POCD_MT000040_Component4 GetcomponentAt(int index) {
   return(new POCD_MT000040_Component4(GetDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","component",index)));
  }
  internal XmlNode GetStartingcomponentCursor() {
   return(GetDomFirstChild(Node.NodeType.Element,"urn:hl7-org:v3","component"));
  }
  internal XmlNode GetAdvancedcomponentCursor(XmlNode curNode) {
   return(GetDomNextChild(Node.NodeType.Element,"urn:hl7-org:v3","component",curNode));
  }
  internal POCD_MT000040_Component4 GetcomponentValueAtCursor(XmlNode curNode) {
    if (curNode == null){
      throw(new XmlException("Out of range"));
    }
   return(new POCD_MT000040_Component4(curNode));
  }
  internal POCD_MT000040_Component4 Getcomponent() {
   return(GetcomponentAt(0));
  }
  internal POCD_MT000040_Component4 component {
     get {
     return(GetcomponentAt(0));
     }
  }
  internal void RemovecomponentAt(int index) {
   RemoveDomChildAt(Node.NodeType.Element,"urn:hl7-org:v3","component",index);
  }
  /// <summary>
  /// Deletes index 0 while Hascomponent is true. Three components take three removals and four
  /// checks.
  /// </summary>
  internal void Removecomponent() {
       while (Hascomponent()) {
          RemovecomponentAt(0);
       }
  }
  /// <summary>
  /// Appends a component through AppendDomElement.
  /// </summary>
  internal void Addcomponent(POCD_MT000040_Component4 newValue) {
   AppendDomElement("urn:hl7-org:v3","component",newValue);
  }
  internal void InsertcomponentAt(POCD_MT000040_Component4 newValue,int index) {
   InsertDomElementAt("urn:hl7-org:v3","component", index,newValue);
  }
  /// <summary>
  /// Replaces the component at the given position among component children.
  /// </summary>
  internal void ReplacecomponentAt(POCD_MT000040_Component4 newValue,int index) {
   ReplaceDomElementAt("urn:hl7-org:v3","component", index,newValue);
  }
  /// <summary>
  /// Points every collection back at this wrapper so that their enumerators can ask it for counts
  /// and items. A collection left out here would have a null parent and throw
  /// NullReferenceException on its first MoveNext.
  /// </summary>
  private void SetCollectionParents() {
      this.MynullFlavors.Parent=this;
      this.MyclassCodes.Parent=this;
      this.MymoodCodes.Parent=this;
      this.MyrealmCodes.Parent=this;
      this.MytypeIds.Parent=this;
      this.MytemplateIds.Parent=this;
      this.Myids.Parent=this;
      this.Mycodes.Parent=this;
      this.MystatusCodes.Parent=this;
      this.MyeffectiveTimes.Parent=this;
      this.Mysubjects.Parent=this;
      this.Myspecimens.Parent=this;
      this.Myperformers.Parent=this;
      this.Myauthors.Parent=this;
      this.Myparticipants.Parent=this;
      this.Myreferences.Parent=this;
      this.Mycomponents.Parent=this;
  }
}

}

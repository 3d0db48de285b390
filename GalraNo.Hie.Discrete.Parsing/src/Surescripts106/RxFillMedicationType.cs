using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
  /// <summary>
  /// Nothing is cached in this class: every count, presence test and getter asks the DOM again, so
  /// each result reflects the element as it is when the call is made. The static min and max
  /// figures are only reported. No add, insert or remove method below compares a count against
  /// them, so keeping within the bounds is left to the caller.
  /// </summary>
  internal class RxFillMedicationType : Node
  {
    /// <summary>
    /// One enumerable per child kind, created by these field initializers. In C# field initializers
    /// run before the base constructor, but each collection's parent stays null until
    /// SetCollectionParents runs in the constructor body. After that, foreach over
    /// MyDrugDescriptions yields one an__105M per DrugDescription child present at the time of each
    /// step.
    /// </summary>
    internal RxFillMedicationType.DrugDescriptionCollection MyDrugDescriptions = new RxFillMedicationType.DrugDescriptionCollection();
    /// <summary>
    /// Enumerating MyDrugCodeds yields DrugCodedType wrappers built around the DrugCoded elements
    /// themselves, not values copied from their text.
    /// </summary>
    internal RxFillMedicationType.DrugCodedCollection MyDrugCodeds = new RxFillMedicationType.DrugCodedCollection();
    internal RxFillMedicationType.QuantityCollection MyQuantitys = new RxFillMedicationType.QuantityCollection();
    internal RxFillMedicationType.DaysSupplyCollection MyDaysSupplys = new RxFillMedicationType.DaysSupplyCollection();
    internal RxFillMedicationType.DirectionsCollection MyDirectionss = new RxFillMedicationType.DirectionsCollection();
    internal RxFillMedicationType.NoteCollection MyNotes = new RxFillMedicationType.NoteCollection();
    internal RxFillMedicationType.RefillsCollection MyRefillss = new RxFillMedicationType.RefillsCollection();
    internal RxFillMedicationType.SubstitutionsCollection MySubstitutionss = new RxFillMedicationType.SubstitutionsCollection();
    /// <summary>
    /// The six date collections (WrittenDate through DateValidated) all yield DateType wrappers;
    /// only their element names differ.
    /// </summary>
    internal RxFillMedicationType.WrittenDateCollection MyWrittenDates = new RxFillMedicationType.WrittenDateCollection();
    internal RxFillMedicationType.LastFillDateCollection MyLastFillDates = new RxFillMedicationType.LastFillDateCollection();
    internal RxFillMedicationType.ExpirationDateCollection MyExpirationDates = new RxFillMedicationType.ExpirationDateCollection();
    internal RxFillMedicationType.EffectiveDateCollection MyEffectiveDates = new RxFillMedicationType.EffectiveDateCollection();
    internal RxFillMedicationType.PeriodEndCollection MyPeriodEnds = new RxFillMedicationType.PeriodEndCollection();
    internal RxFillMedicationType.DeliveredOnDateCollection MyDeliveredOnDates = new RxFillMedicationType.DeliveredOnDateCollection();
    internal RxFillMedicationType.DateValidatedCollection MyDateValidateds = new RxFillMedicationType.DateValidatedCollection();
    /// <summary>
    /// Yields DiagnosisType2 wrappers. The schema bound for this kind is two, but the collection
    /// yields however many Diagnosis children the DOM actually holds.
    /// </summary>
    internal RxFillMedicationType.DiagnosisCollection MyDiagnosiss = new RxFillMedicationType.DiagnosisCollection();
    internal RxFillMedicationType.PriorAuthorizationCollection MyPriorAuthorizations = new RxFillMedicationType.PriorAuthorizationCollection();
    internal RxFillMedicationType.DrugUseEvaluationCollection MyDrugUseEvaluations = new RxFillMedicationType.DrugUseEvaluationCollection();
    internal RxFillMedicationType.DrugCoverageStatusCodeCollection MyDrugCoverageStatusCodes = new RxFillMedicationType.DrugCoverageStatusCodeCollection();
    internal RxFillMedicationType.PriorAuthorizationStatusCollection MyPriorAuthorizationStatuss = new RxFillMedicationType.PriorAuthorizationStatusCollection();
    /// <summary>
    /// StructuredSIG is the only kind here whose reported maximum is int.MaxValue, so this
    /// collection is the one most likely to yield many items.
    /// </summary>
    internal RxFillMedicationType.StructuredSIGCollection MyStructuredSIGs = new RxFillMedicationType.StructuredSIGCollection();

    /// <summary>
    /// All four constructors pass their argument to the matching Node constructor and then wire the
    /// collections. A further constructor would need the same SetCollectionParents call, or its
    /// collections would hand enumerators a null parent, and the first MoveNext would throw
    /// NullReferenceException.
    /// </summary>
    internal RxFillMedicationType(System.Xml.XmlDocument doc)
      : base(doc)
    {
      this.SetCollectionParents();
    }

    /// <summary>
    /// Wraps an existing DOM node. AdjustPrefix and the cursor readers build the child wrappers the
    /// same way, by passing a raw XmlNode to the child type's constructor.
    /// </summary>
    internal RxFillMedicationType(System.Xml.XmlNode node)
      : base(node)
    {
      this.SetCollectionParents();
    }

    /// <summary>
    /// Builds this wrapper from another Node wrapper instead of a raw XmlNode. What the two share
    /// is decided by the Node constructor.
    /// </summary>
    internal RxFillMedicationType(Node node)
      : base(node)
    {
      this.SetCollectionParents();
    }

    /// <summary>
    /// Creates a new element inside the given Document, from a namespace, prefix and local name.
    /// The collections are then wired exactly as in the other constructors.
    /// </summary>
    internal RxFillMedicationType(Document doc, string namespaceURI, string prefix, string name)
      : base(doc, namespaceURI, prefix, name)
    {
      this.SetCollectionParents();
    }

    /// <summary>
    /// Walks the 21 child kinds in declaration order. Each matching element first gets
    /// Node.InternalAdjustPrefix with true. For the fourteen structured kinds, the element is also
    /// wrapped in its own type and that type's AdjustPrefix runs, so the pass reaches the whole
    /// subtree. The seven text kinds (DrugDescription, DaysSupply, Directions, Note, Substitutions,
    /// DrugCoverageStatusCode, PriorAuthorizationStatus) are adjusted but not descended into.
    /// </summary>
    internal override void AdjustPrefix()
    {
      // This is the cursor loop that the GetStarting…/GetAdvanced… method pairs expose. It starts
      // at the first matching child, steps to the next match after cur, and stops when null comes
      // back. Only elements in the Surescripts namespace with exactly this local name are visited;
      // children of other kinds are skipped.
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", cur))
        Node.InternalAdjustPrefix(cur, true);
      // DrugCoded is structured, so its own prefix is set first and then the DrugCodedType wrapper
      // runs the nested pass over its children.
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", cur))
      {
        Node.InternalAdjustPrefix(cur, true);
        // The wrapper exists only to reach DrugCodedType.AdjustPrefix; it is not kept after this
        // line.
        new DrugCodedType(cur).AdjustPrefix();
      }
      // Quantity gets the same two-step treatment through QuantityType: its own prefix first, then
      // its children.
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", cur))
      {
        Node.InternalAdjustPrefix(cur, true);
        new QuantityType(cur).AdjustPrefix();
      }
      // DaysSupply holds text only, so one InternalAdjustPrefix call per element is the whole
      // treatment.
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", cur))
        Node.InternalAdjustPrefix(cur, true);
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", cur))
        Node.InternalAdjustPrefix(cur, true);
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", cur))
        Node.InternalAdjustPrefix(cur, true);
      // Refills elements are descended into through RefillsType.
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills", cur))
      {
        Node.InternalAdjustPrefix(cur, true);
        new RefillsType(cur).AdjustPrefix();
      }
      // Substitutions is text-valued; like the other text kinds it gets no nested pass.
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", cur))
        Node.InternalAdjustPrefix(cur, true);
      // The six date kinds from WrittenDate to DateValidated are all descended into through
      // DateType, so one AdjustPrefix implementation covers each of them.
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", cur))
      {
        Node.InternalAdjustPrefix(cur, true);
        new DateType(cur).AdjustPrefix();
      }
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", cur))
      {
        Node.InternalAdjustPrefix(cur, true);
        new DateType(cur).AdjustPrefix();
      }
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", cur))
      {
        Node.InternalAdjustPrefix(cur, true);
        new DateType(cur).AdjustPrefix();
      }
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", cur))
      {
        Node.InternalAdjustPrefix(cur, true);
        new DateType(cur).AdjustPrefix();
      }
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", cur))
      {
        Node.InternalAdjustPrefix(cur, true);
        new DateType(cur).AdjustPrefix();
      }
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", cur))
      {
        Node.InternalAdjustPrefix(cur, true);
        new DateType(cur).AdjustPrefix();
      }
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", cur))
      {
        Node.InternalAdjustPrefix(cur, true);
        new DateType(cur).AdjustPrefix();
      }
      // Diagnosis uses DiagnosisType2, the same wrapper GetDiagnosisAt and the Diagnosis
      // enumerator return. The loop visits both elements when two are present.
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", cur))
      {
        Node.InternalAdjustPrefix(cur, true);
        new DiagnosisType2(cur).AdjustPrefix();
      }
      // PriorAuthorization and DrugUseEvaluation each recurse through their own wrapper type.
      // DrugUseEvaluation may have up to five elements, and each one gets its own nested pass.
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", cur))
      {
        Node.InternalAdjustPrefix(cur, true);
        new PriorAuthorizationType(cur).AdjustPrefix();
      }
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", cur))
      {
        Node.InternalAdjustPrefix(cur, true);
        new DrugUseEvaluationType(cur).AdjustPrefix();
      }
      // DrugCoverageStatusCode and PriorAuthorizationStatus are the last two text kinds; only the
      // prefix of each element itself is adjusted.
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", cur))
        Node.InternalAdjustPrefix(cur, true);
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", cur))
        Node.InternalAdjustPrefix(cur, true);
      // StructuredSIG has no upper bound on its count, so this final loop can visit any number of
      // elements, each wrapped as SIGType for the nested pass.
      for (System.Xml.XmlNode cur = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG"); cur != null; cur = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", cur))
      {
        Node.InternalAdjustPrefix(cur, true);
        new SIGType(cur).AdjustPrefix();
      }
    }

    /// <summary>
    /// Writes an xsi:type attribute whose value is "RxFillMedicationType" in the XML Schema
    /// instance namespace, naming this element's schema type explicitly in the output.
    /// </summary>
    internal void SetXsiType()
    {
      // The cast assumes domNode is an XmlElement; for any other node type it throws
      // InvalidCastException before any attribute is written.
      System.Xml.XmlElement elem = (System.Xml.XmlElement) this.domNode;
      // XmlElement.SetAttribute with a namespace URI adds the attribute if it is missing and
      // overwrites its value if it exists, so repeated calls still leave a single xsi:type
      // attribute.
      elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "RxFillMedicationType");
    }

    /// <summary>
    /// Gives each of the 21 collections a back-reference to this instance. Their enumerators read
    /// counts and items through it, so every constructor calls this before the object is handed
    /// out.
    /// </summary>
    private void SetCollectionParents()
    {
      this.MyDrugDescriptions.Parent = this;
      this.MyDrugCodeds.Parent = this;
      this.MyQuantitys.Parent = this;
      this.MyDaysSupplys.Parent = this;
      this.MyDirectionss.Parent = this;
      this.MyNotes.Parent = this;
      this.MyRefillss.Parent = this;
      this.MySubstitutionss.Parent = this;
      this.MyWrittenDates.Parent = this;
      this.MyLastFillDates.Parent = this;
      this.MyExpirationDates.Parent = this;
      this.MyEffectiveDates.Parent = this;
      this.MyPeriodEnds.Parent = this;
      this.MyDeliveredOnDates.Parent = this;
      this.MyDateValidateds.Parent = this;
      this.MyDiagnosiss.Parent = this;
      this.MyPriorAuthorizations.Parent = this;
      this.MyDrugUseEvaluations.Parent = this;
      this.MyDrugCoverageStatusCodes.Parent = this;
      this.MyPriorAuthorizationStatuss.Parent = this;
      this.MyStructuredSIGs.Parent = this;
    }

    /// <summary>
    /// Schema bounds for DrugDescription: exactly one element is expected (min 1, max 1).
    /// AddDrugDescription and InsertDrugDescriptionAt never read these values, so a second element
    /// can still be created.
    /// </summary>
    internal static int DrugDescriptionMinCount
    {
      get
      {
        return 1;
      }
    }

    internal static int DrugDescriptionMaxCount
    {
      get
      {
        return 1;
      }
    }

    /// <summary>
    /// Counted from the DOM on every read. It returns the same figure as GetDrugDescriptionCount
    /// and is the count that DrugDescriptionEnumerator.MoveNext compares against.
    /// </summary>
    internal int DrugDescriptionCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
      }
    }

    /// <summary>
    /// Shortcut for index 0, the only slot a well-formed element has. Because DrugDescription is
    /// text-valued, the result is an an__105M built from the element's text, not a view of the
    /// node.
    /// </summary>
    internal an__105M DrugDescription
    {
      get
      {
        return this.GetDrugDescriptionAt(0);
      }
    }

    /// <summary>
    /// Method forms of the static bounds; they return the same constants as DrugDescriptionMinCount
    /// and DrugDescriptionMaxCount.
    /// </summary>
    internal static int GetDrugDescriptionMinCount()
    {
      return 1;
    }

    internal static int GetDrugDescriptionMaxCount()
    {
      return 1;
    }

    internal int GetDrugDescriptionCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
    }

    /// <summary>
    /// Presence test. Call it before DrugDescription or GetDrugDescription on input that might omit
    /// the element, because those read index 0 without checking first.
    /// </summary>
    internal bool HasDrugDescription()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
    }

    /// <summary>
    /// Unlike the NewX methods of the structured kinds, this creates no DOM element. It only builds
    /// an empty an__105M, and nothing is attached until that value goes through AddDrugDescription
    /// or InsertDrugDescriptionAt.
    /// </summary>
    internal an__105M NewDrugDescription()
    {
      return new an__105M();
    }

    internal an__105M GetDrugDescriptionAt(int index)
    {
      // Reads in two steps. GetDomChildAt finds the index-th DrugDescription element in the
      // Surescripts namespace, and Node.GetDomNodeValue turns that element into the string the
      // an__105M is built from. Index 0 means the first child with this name, not the first child
      // overall.
      return new an__105M(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index)));
    }

    /// <summary>
    /// Cursor pair for walking DrugDescription elements without indexes: start here, pass each node
    /// back to GetAdvancedDrugDescriptionCursor for the next one, and stop when it returns null.
    /// </summary>
    internal System.Xml.XmlNode GetStartingDrugDescriptionCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
    }

    internal System.Xml.XmlNode GetAdvancedDrugDescriptionCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode);
    }

    /// <summary>
    /// Throws XmlException("Out of range") for a null cursor, which is what the advance method
    /// returns after the last element, so test the cursor for null before reading. The text comes
    /// straight from curNode.InnerText rather than through GetDomNodeValue as in
    /// GetDrugDescriptionAt.
    /// </summary>
    internal an__105M GetDrugDescriptionValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      return new an__105M(curNode.InnerText);
    }

    internal an__105M GetDrugDescription()
    {
      return this.GetDrugDescriptionAt(0);
    }

    /// <summary>
    /// The index counts DrugDescription children only. Children of other kinds placed between them
    /// do not shift it.
    /// </summary>
    internal void RemoveDrugDescriptionAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index);
    }

    /// <summary>
    /// Removes only the first DrugDescription. With a maximum of 1 that empties this kind, but any
    /// extra element added beyond the bound stays in place.
    /// </summary>
    internal void RemoveDrugDescription()
    {
      this.RemoveDrugDescriptionAt(0);
    }

    /// <summary>
    /// Writes a DrugDescription element whose text is newValue.ToString() and returns the new node.
    /// When newValue.IsNull() is true, nothing is written and null is returned, so a caller that
    /// uses the returned node must check for null.
    /// </summary>
    internal System.Xml.XmlNode AddDrugDescription(an__105M newValue)
    {
      if (!newValue.IsNull())
        return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", newValue.ToString());
      else
        return null;
    }

    /// <summary>
    /// Same IsNull rule as AddDrugDescription, but silent: a null value leaves the element
    /// unchanged, and there is no return value to report that.
    /// </summary>
    internal void InsertDrugDescriptionAt(an__105M newValue, int index)
    {
      if (!newValue.IsNull())
        this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
    }

    /// <summary>
    /// Overwrites the text of the index-th DrugDescription with newValue.ToString(). No IsNull test
    /// runs here, unlike the add and insert methods, so the text written is whatever ToString
    /// returns for the value.
    /// </summary>
    internal void ReplaceDrugDescriptionAt(an__105M newValue, int index)
    {
      this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
    }

    /// <summary>
    /// DrugCoded is optional and single: min 0, max 1. Since it may be absent, check HasDrugCoded
    /// before reading DrugCoded or GetDrugCoded.
    /// </summary>
    internal static int DrugCodedMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int DrugCodedMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int DrugCodedCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
      }
    }

    /// <summary>
    /// Returns a DrugCodedType wrapped around the first DrugCoded element itself, so reading its
    /// fields goes through that element's own children.
    /// </summary>
    internal DrugCodedType DrugCoded
    {
      get
      {
        return this.GetDrugCodedAt(0);
      }
    }

    internal static int GetDrugCodedMinCount()
    {
      return 0;
    }

    internal static int GetDrugCodedMaxCount()
    {
      return 1;
    }

    internal int GetDrugCodedCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
    }

    internal bool HasDrugCoded()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
    }

    /// <summary>
    /// Creates a detached DrugCoded element in this node's owner document, named by local name and
    /// the Surescripts namespace with an empty prefix, and wraps it. The element belongs to no
    /// parent yet; AddDrugCoded, InsertDrugCodedAt or ReplaceDrugCodedAt must place it.
    /// </summary>
    internal DrugCodedType NewDrugCoded()
    {
      return new DrugCodedType(this.domNode.OwnerDocument.CreateElement("DrugCoded", "http://www.surescripts.com/messaging"));
    }

    /// <summary>
    /// Wraps the index-th DrugCoded element directly without reading any text. Compare
    /// GetDrugDescriptionAt, which builds a value from text instead.
    /// </summary>
    internal DrugCodedType GetDrugCodedAt(int index)
    {
      return new DrugCodedType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index));
    }

    internal System.Xml.XmlNode GetStartingDrugCodedCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
    }

    internal System.Xml.XmlNode GetAdvancedDrugCodedCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode);
    }

    /// <summary>
    /// Wraps the cursor node as it stands. The only check is for null, which marks the end of the
    /// walk and raises XmlException.
    /// </summary>
    internal DrugCodedType GetDrugCodedValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      return new DrugCodedType(curNode);
    }

    internal DrugCodedType GetDrugCoded()
    {
      return this.GetDrugCodedAt(0);
    }

    internal void RemoveDrugCodedAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index);
    }

    /// <summary>
    /// Deletes index 0 only, which is the whole of this kind when the maximum of 1 is respected.
    /// </summary>
    internal void RemoveDrugCoded()
    {
      this.RemoveDrugCodedAt(0);
    }

    /// <summary>
    /// Passes the wrapper to AppendDomElement as a Node under the DrugCoded name and returns the
    /// resulting DOM node. Structured kinds get no IsNull filter, unlike the text-valued ones.
    /// </summary>
    internal System.Xml.XmlNode AddDrugCoded(DrugCodedType newValue)
    {
      return this.AppendDomElement("http://www.surescripts.com/messaging", "DrugCoded", (Node) newValue);
    }

    /// <summary>
    /// The position counts only existing DrugCoded children, like every indexed method in this
    /// class.
    /// </summary>
    internal void InsertDrugCodedAt(DrugCodedType newValue, int index)
    {
      this.InsertDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, (Node) newValue);
    }

    /// <summary>
    /// Puts newValue's content in place of the index-th DrugCoded through ReplaceDomElementAt,
    /// keyed by this kind's namespace and name.
    /// </summary>
    internal void ReplaceDrugCodedAt(DrugCodedType newValue, int index)
    {
      this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, (Node) newValue);
    }

    /// <summary>
    /// Quantity is required once (min 1, max 1). It has the same bounds as DrugDescription but is
    /// structured and is read through QuantityType.
    /// </summary>
    internal static int QuantityMinCount
    {
      get
      {
        return 1;
      }
    }

    internal static int QuantityMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int QuantityCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
      }
    }

    /// <summary>
    /// Returns a QuantityType around the first Quantity element. Because the minimum is 1, a
    /// conforming message always has this index.
    /// </summary>
    internal QuantityType Quantity
    {
      get
      {
        return this.GetQuantityAt(0);
      }
    }

    internal static int GetQuantityMinCount()
    {
      return 1;
    }

    internal static int GetQuantityMaxCount()
    {
      return 1;
    }

    internal int GetQuantityCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
    }

    internal bool HasQuantity()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
    }

    /// <summary>
    /// Builds a detached, unprefixed Quantity element in the owner document for the caller to fill
    /// and then place with AddQuantity or InsertQuantityAt.
    /// </summary>
    internal QuantityType NewQuantity()
    {
      return new QuantityType(this.domNode.OwnerDocument.CreateElement("Quantity", "http://www.surescripts.com/messaging"));
    }

    internal QuantityType GetQuantityAt(int index)
    {
      // Index-based lookup among Quantity children only, wrapped as QuantityType.
      return new QuantityType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index));
    }

    internal System.Xml.XmlNode GetStartingQuantityCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
    }

    internal System.Xml.XmlNode GetAdvancedQuantityCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode);
    }

    /// <summary>
    /// Null means the cursor has already passed the last Quantity, so an XmlException is raised
    /// instead of wrapping nothing.
    /// </summary>
    internal QuantityType GetQuantityValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      return new QuantityType(curNode);
    }

    internal QuantityType GetQuantity()
    {
      return this.GetQuantityAt(0);
    }

    internal void RemoveQuantityAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index);
    }

    /// <summary>
    /// Removes the first Quantity only. Doing so takes the element below its minimum of 1, and
    /// nothing here prevents that.
    /// </summary>
    internal void RemoveQuantity()
    {
      this.RemoveQuantityAt(0);
    }

    /// <summary>
    /// Appends the QuantityType's element under the Quantity name and returns the DOM node that
    /// AppendDomElement gives back.
    /// </summary>
    internal System.Xml.XmlNode AddQuantity(QuantityType newValue)
    {
      return this.AppendDomElement("http://www.surescripts.com/messaging", "Quantity", (Node) newValue);
    }

    internal void InsertQuantityAt(QuantityType newValue, int index)
    {
      this.InsertDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, (Node) newValue);
    }

    internal void ReplaceQuantityAt(QuantityType newValue, int index)
    {
      this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, (Node) newValue);
    }

    /// <summary>
    /// DaysSupply is an optional text kind (min 0, max 1) whose values are n__3M objects built from
    /// element text.
    /// </summary>
    internal static int DaysSupplyMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int DaysSupplyMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int DaysSupplyCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
      }
    }

    /// <summary>
    /// Reads index 0 through GetDaysSupplyAt. On input without DaysSupply, test HasDaysSupply
    /// first.
    /// </summary>
    internal n__3M DaysSupply
    {
      get
      {
        return this.GetDaysSupplyAt(0);
      }
    }

    internal static int GetDaysSupplyMinCount()
    {
      return 0;
    }

    internal static int GetDaysSupplyMaxCount()
    {
      return 1;
    }

    internal int GetDaysSupplyCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
    }

    internal bool HasDaysSupply()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
    }

    /// <summary>
    /// Returns a fresh n__3M without touching the DOM; the value must be passed to AddDaysSupply or
    /// InsertDaysSupplyAt to appear in the element.
    /// </summary>
    internal n__3M NewDaysSupply()
    {
      return new n__3M();
    }

    internal n__3M GetDaysSupplyAt(int index)
    {
      // GetDomNodeValue supplies the text of the index-th DaysSupply element, and any parsing of
      // that text is left to the n__3M string constructor.
      return new n__3M(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index)));
    }

    internal System.Xml.XmlNode GetStartingDaysSupplyCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
    }

    internal System.Xml.XmlNode GetAdvancedDaysSupplyCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode);
    }

    internal n__3M GetDaysSupplyValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      // InnerText joins the text of every descendant of the cursor element, so markup nested
      // inside DaysSupply would be flattened into one string here.
      return new n__3M(curNode.InnerText);
    }

    internal n__3M GetDaysSupply()
    {
      return this.GetDaysSupplyAt(0);
    }

    internal void RemoveDaysSupplyAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index);
    }

    internal void RemoveDaysSupply()
    {
      this.RemoveDaysSupplyAt(0);
    }

    /// <summary>
    /// For example, a value whose IsNull() is true returns null and adds nothing; any other value
    /// produces a DaysSupply element whose text is newValue.ToString().
    /// </summary>
    internal System.Xml.XmlNode AddDaysSupply(n__3M newValue)
    {
      if (!newValue.IsNull())
        return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", newValue.ToString());
      else
        return null;
    }

    internal void InsertDaysSupplyAt(n__3M newValue, int index)
    {
      if (!newValue.IsNull())
        this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
    }

    /// <summary>
    /// Writes newValue.ToString() over the index-th DaysSupply without first asking IsNull, so even
    /// a null-state value reaches the DOM through this path.
    /// </summary>
    internal void ReplaceDaysSupplyAt(n__3M newValue, int index)
    {
      this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
    }

    /// <summary>
    /// Directions is required once (min 1, max 1) and text-valued, carried as an__140M.
    /// </summary>
    internal static int DirectionsMinCount
    {
      get
      {
        return 1;
      }
    }

    internal static int DirectionsMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int DirectionsCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
      }
    }

    /// <summary>
    /// First Directions element read as an__140M text; a conforming message has exactly one.
    /// </summary>
    internal an__140M Directions
    {
      get
      {
        return this.GetDirectionsAt(0);
      }
    }

    internal static int GetDirectionsMinCount()
    {
      return 1;
    }

    internal static int GetDirectionsMaxCount()
    {
      return 1;
    }

    internal int GetDirectionsCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
    }

    internal bool HasDirections()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
    }

    /// <summary>
    /// Plain value construction; no element is created until the value is added.
    /// </summary>
    internal an__140M NewDirections()
    {
      return new an__140M();
    }

    internal an__140M GetDirectionsAt(int index)
    {
      // Text of the index-th Directions child, obtained through GetDomNodeValue and wrapped in
      // an__140M.
      return new an__140M(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index)));
    }

    internal System.Xml.XmlNode GetStartingDirectionsCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
    }

    internal System.Xml.XmlNode GetAdvancedDirectionsCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode);
    }

    internal an__140M GetDirectionsValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      // Unlike GetDirectionsAt, this reads curNode.InnerText directly, after rejecting a null
      // cursor with XmlException.
      return new an__140M(curNode.InnerText);
    }

    internal an__140M GetDirections()
    {
      return this.GetDirectionsAt(0);
    }

    internal void RemoveDirectionsAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index);
    }

    internal void RemoveDirections()
    {
      this.RemoveDirectionsAt(0);
    }

    /// <summary>
    /// Returns the new Directions node, or null when newValue.IsNull() is true, in which case the
    /// DOM is left untouched.
    /// </summary>
    internal System.Xml.XmlNode AddDirections(an__140M newValue)
    {
      if (!newValue.IsNull())
        return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", newValue.ToString());
      else
        return null;
    }

    /// <summary>
    /// A null-state value is dropped without notice, so the Directions count stays as it was.
    /// </summary>
    internal void InsertDirectionsAt(an__140M newValue, int index)
    {
      if (!newValue.IsNull())
        this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
    }

    /// <summary>
    /// Replacement skips the IsNull check that add and insert perform.
    /// </summary>
    internal void ReplaceDirectionsAt(an__140M newValue, int index)
    {
      this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
    }

    /// <summary>
    /// Note is an optional single text kind (min 0, max 1) carried as an__210.
    /// </summary>
    internal static int NoteMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int NoteMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int NoteCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note");
      }
    }

    /// <summary>
    /// Reads the first Note; check HasNote first, since the element is optional.
    /// </summary>
    internal an__210 Note
    {
      get
      {
        return this.GetNoteAt(0);
      }
    }

    internal static int GetNoteMinCount()
    {
      return 0;
    }

    internal static int GetNoteMaxCount()
    {
      return 1;
    }

    internal int GetNoteCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note");
    }

    internal bool HasNote()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note");
    }

    internal an__210 NewNote()
    {
      return new an__210();
    }

    /// <summary>
    /// Text of the index-th Note via GetDomNodeValue, wrapped as an__210.
    /// </summary>
    internal an__210 GetNoteAt(int index)
    {
      return new an__210(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", index)));
    }

    internal System.Xml.XmlNode GetStartingNoteCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note");
    }

    internal System.Xml.XmlNode GetAdvancedNoteCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode);
    }

    internal an__210 GetNoteValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      // Builds the an__210 from InnerText once the null cursor case has been ruled out.
      return new an__210(curNode.InnerText);
    }

    internal an__210 GetNote()
    {
      return this.GetNoteAt(0);
    }

    internal void RemoveNoteAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", index);
    }

    internal void RemoveNote()
    {
      this.RemoveNoteAt(0);
    }

    /// <summary>
    /// Same IsNull filter as the other text kinds: null-state values produce no element, and null
    /// is returned.
    /// </summary>
    internal System.Xml.XmlNode AddNote(an__210 newValue)
    {
      if (!newValue.IsNull())
        return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", newValue.ToString());
      else
        return null;
    }

    internal void InsertNoteAt(an__210 newValue, int index)
    {
      if (!newValue.IsNull())
        this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
    }

    /// <summary>
    /// Writes ToString output over the index-th Note with no IsNull guard.
    /// </summary>
    internal void ReplaceNoteAt(an__210 newValue, int index)
    {
      this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
    }

    /// <summary>
    /// Refills is optional and single (min 0, max 1) and structured, wrapped as RefillsType, which
    /// AdjustPrefix descends into.
    /// </summary>
    internal static int RefillsMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int RefillsMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int RefillsCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
      }
    }

    /// <summary>
    /// RefillsType around the first Refills element; absent on messages that omit it, so pair it
    /// with HasRefills.
    /// </summary>
    internal RefillsType Refills
    {
      get
      {
        return this.GetRefillsAt(0);
      }
    }

    internal static int GetRefillsMinCount()
    {
      return 0;
    }

    internal static int GetRefillsMaxCount()
    {
      return 1;
    }

    internal int GetRefillsCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
    }

    internal bool HasRefills()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
    }

    /// <summary>
    /// Detached Refills element in the owner document; it has no parent until one of the add,
    /// insert or replace methods places it.
    /// </summary>
    internal RefillsType NewRefills()
    {
      return new RefillsType(this.domNode.OwnerDocument.CreateElement("Refills", "http://www.surescripts.com/messaging"));
    }

    internal RefillsType GetRefillsAt(int index)
    {
      return new RefillsType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index));
    }

    internal System.Xml.XmlNode GetStartingRefillsCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
    }

    internal System.Xml.XmlNode GetAdvancedRefillsCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode);
    }

    internal RefillsType GetRefillsValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      // Wraps the cursor node directly once it is known not to be null.
      return new RefillsType(curNode);
    }

    internal RefillsType GetRefills()
    {
      return this.GetRefillsAt(0);
    }

    internal void RemoveRefillsAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index);
    }

    internal void RemoveRefills()
    {
      this.RemoveRefillsAt(0);
    }

    /// <summary>
    /// Appends the RefillsType's node under the Refills name; structured values are not screened by
    /// IsNull.
    /// </summary>
    internal System.Xml.XmlNode AddRefills(RefillsType newValue)
    {
      return this.AppendDomElement("http://www.surescripts.com/messaging", "Refills", (Node) newValue);
    }

    internal void InsertRefillsAt(RefillsType newValue, int index)
    {
      this.InsertDomElementAt("http://www.surescripts.com/messaging", "Refills", index, (Node) newValue);
    }

    internal void ReplaceRefillsAt(RefillsType newValue, int index)
    {
      this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Refills", index, (Node) newValue);
    }

    /// <summary>
    /// Substitutions is required once (min 1, max 1) and text-valued. It is carried as
    /// SubstitutionsType3 built from element text, which is why AdjustPrefix only adjusts its own
    /// prefix.
    /// </summary>
    internal static int SubstitutionsMinCount
    {
      get
      {
        return 1;
      }
    }

    internal static int SubstitutionsMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int SubstitutionsCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
      }
    }

    /// <summary>
    /// First Substitutions value, built from text, so it reflects the element's text at the moment
    /// of the call.
    /// </summary>
    internal SubstitutionsType3 Substitutions
    {
      get
      {
        return this.GetSubstitutionsAt(0);
      }
    }

    internal static int GetSubstitutionsMinCount()
    {
      return 1;
    }

    internal static int GetSubstitutionsMaxCount()
    {
      return 1;
    }

    internal int GetSubstitutionsCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
    }

    internal bool HasSubstitutions()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
    }

    /// <summary>
    /// Uses SubstitutionsType3's parameterless constructor; the readers use its string constructor
    /// instead.
    /// </summary>
    internal SubstitutionsType3 NewSubstitutions()
    {
      return new SubstitutionsType3();
    }

    internal SubstitutionsType3 GetSubstitutionsAt(int index)
    {
      // GetDomNodeValue of the index-th Substitutions element becomes the SubstitutionsType3's
      // source text.
      return new SubstitutionsType3(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index)));
    }

    internal System.Xml.XmlNode GetStartingSubstitutionsCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
    }

    internal System.Xml.XmlNode GetAdvancedSubstitutionsCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode);
    }

    internal SubstitutionsType3 GetSubstitutionsValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      // Reads InnerText of a non-null cursor into a new SubstitutionsType3.
      return new SubstitutionsType3(curNode.InnerText);
    }

    internal SubstitutionsType3 GetSubstitutions()
    {
      return this.GetSubstitutionsAt(0);
    }

    internal void RemoveSubstitutionsAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index);
    }

    internal void RemoveSubstitutions()
    {
      this.RemoveSubstitutionsAt(0);
    }

    internal System.Xml.XmlNode AddSubstitutions(SubstitutionsType3 newValue)
    {
      // Returns null and writes nothing when newValue.IsNull() is true; otherwise appends a
      // Substitutions element with the value's ToString text.
      if (!newValue.IsNull())
        return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", newValue.ToString());
      else
        return null;
    }

    internal void InsertSubstitutionsAt(SubstitutionsType3 newValue, int index)
    {
      if (!newValue.IsNull())
        this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
    }

    internal void ReplaceSubstitutionsAt(SubstitutionsType3 newValue, int index)
    {
      // No IsNull check before the text is overwritten, unlike AddSubstitutions.
      this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
    }

    /// <summary>
    /// WrittenDate is required once (min 1, max 1). Of the six DateType kinds it is the only one
    /// with a minimum of 1; LastFillDate, ExpirationDate, EffectiveDate, PeriodEnd, DeliveredOnDate
    /// and DateValidated all report min 0 and max 1.
    /// </summary>
    internal static int WrittenDateMinCount
    {
      get
      {
        return 1;
      }
    }

    internal static int WrittenDateMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int WrittenDateCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
      }
    }

    /// <summary>
    /// DateType around the first WrittenDate element, read through its own children rather than as
    /// text.
    /// </summary>
    internal DateType WrittenDate
    {
      get
      {
        return this.GetWrittenDateAt(0);
      }
    }

    internal static int GetWrittenDateMinCount()
    {
      return 1;
    }

    internal static int GetWrittenDateMaxCount()
    {
      return 1;
    }

    internal int GetWrittenDateCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
    }

    internal bool HasWrittenDate()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
    }

    /// <summary>
    /// Detached, unprefixed WrittenDate element wrapped as DateType. The element name comes from
    /// this method, not from DateType, which is how one wrapper type serves six element names.
    /// </summary>
    internal DateType NewWrittenDate()
    {
      return new DateType(this.domNode.OwnerDocument.CreateElement("WrittenDate", "http://www.surescripts.com/messaging"));
    }

    internal DateType GetWrittenDateAt(int index)
    {
      // Index lookup among WrittenDate children only. Other DateType kinds do not count, even
      // though they share the wrapper type.
      return new DateType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index));
    }

    internal System.Xml.XmlNode GetStartingWrittenDateCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
    }

    internal System.Xml.XmlNode GetAdvancedWrittenDateCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode);
    }

    internal DateType GetWrittenDateValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      // Wraps the cursor node once the null end-of-walk case has thrown.
      return new DateType(curNode);
    }

    internal DateType GetWrittenDate()
    {
      return this.GetWrittenDateAt(0);
    }

    internal void RemoveWrittenDateAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index);
    }

    internal void RemoveWrittenDate()
    {
      this.RemoveWrittenDateAt(0);
    }

    /// <summary>
    /// The DateType is attached under the WrittenDate name; a DateType created by NewLastFillDate
    /// would be passed here under this name too, so the name is fixed by the method called.
    /// </summary>
    internal System.Xml.XmlNode AddWrittenDate(DateType newValue)
    {
      return this.AppendDomElement("http://www.surescripts.com/messaging", "WrittenDate", (Node) newValue);
    }

    internal void InsertWrittenDateAt(DateType newValue, int index)
    {
      this.InsertDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, (Node) newValue);
    }

    internal void ReplaceWrittenDateAt(DateType newValue, int index)
    {
      this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, (Node) newValue);
    }

    /// <summary>
    /// LastFillDate is optional and single (min 0, max 1), stored as DateType.
    /// </summary>
    internal static int LastFillDateMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int LastFillDateMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int LastFillDateCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
      }
    }

    /// <summary>
    /// First LastFillDate as DateType; guard with HasLastFillDate on input that omits it.
    /// </summary>
    internal DateType LastFillDate
    {
      get
      {
        return this.GetLastFillDateAt(0);
      }
    }

    internal static int GetLastFillDateMinCount()
    {
      return 0;
    }

    internal static int GetLastFillDateMaxCount()
    {
      return 1;
    }

    internal int GetLastFillDateCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
    }

    internal bool HasLastFillDate()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
    }

    internal DateType NewLastFillDate()
    {
      // Creates the LastFillDate element unattached; it joins the tree only through
      // AddLastFillDate, InsertLastFillDateAt or ReplaceLastFillDateAt.
      return new DateType(this.domNode.OwnerDocument.CreateElement("LastFillDate", "http://www.surescripts.com/messaging"));
    }

    internal DateType GetLastFillDateAt(int index)
    {
      return new DateType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index));
    }

    internal System.Xml.XmlNode GetStartingLastFillDateCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
    }

    internal System.Xml.XmlNode GetAdvancedLastFillDateCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode);
    }

    internal DateType GetLastFillDateValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      // Wraps the non-null cursor node as DateType.
      return new DateType(curNode);
    }

    internal DateType GetLastFillDate()
    {
      return this.GetLastFillDateAt(0);
    }

    internal void RemoveLastFillDateAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index);
    }

    internal void RemoveLastFillDate()
    {
      // Removes index 0, the only LastFillDate allowed by its maximum.
      this.RemoveLastFillDateAt(0);
    }

    internal System.Xml.XmlNode AddLastFillDate(DateType newValue)
    {
      // Appends under the LastFillDate name and returns the node that AppendDomElement yields.
      return this.AppendDomElement("http://www.surescripts.com/messaging", "LastFillDate", (Node) newValue);
    }

    internal void InsertLastFillDateAt(DateType newValue, int index)
    {
      this.InsertDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, (Node) newValue);
    }

    internal void ReplaceLastFillDateAt(DateType newValue, int index)
    {
      this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, (Node) newValue);
    }

    /// <summary>
    /// ExpirationDate is optional and single (min 0, max 1), stored as DateType.
    /// </summary>
    internal static int ExpirationDateMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int ExpirationDateMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int ExpirationDateCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
      }
    }

    /// <summary>
    /// First ExpirationDate as DateType; check HasExpirationDate before use.
    /// </summary>
    internal DateType ExpirationDate
    {
      get
      {
        return this.GetExpirationDateAt(0);
      }
    }

    internal static int GetExpirationDateMinCount()
    {
      return 0;
    }

    internal static int GetExpirationDateMaxCount()
    {
      return 1;
    }

    internal int GetExpirationDateCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
    }

    internal bool HasExpirationDate()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
    }

    internal DateType NewExpirationDate()
    {
      // New ExpirationDate element, detached until one of the placing methods is called.
      return new DateType(this.domNode.OwnerDocument.CreateElement("ExpirationDate", "http://www.surescripts.com/messaging"));
    }

    internal DateType GetExpirationDateAt(int index)
    {
      // Lookup is limited to ExpirationDate children in the Surescripts namespace.
      return new DateType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index));
    }

    internal System.Xml.XmlNode GetStartingExpirationDateCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
    }

    internal System.Xml.XmlNode GetAdvancedExpirationDateCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode);
    }

    internal DateType GetExpirationDateValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      // Wraps the cursor node after the null check.
      return new DateType(curNode);
    }

    internal DateType GetExpirationDate()
    {
      return this.GetExpirationDateAt(0);
    }

    internal void RemoveExpirationDateAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index);
    }

    internal void RemoveExpirationDate()
    {
      // Deletes the first ExpirationDate only.
      this.RemoveExpirationDateAt(0);
    }

    internal System.Xml.XmlNode AddExpirationDate(DateType newValue)
    {
      // Attaches the DateType's element under the ExpirationDate name.
      return this.AppendDomElement("http://www.surescripts.com/messaging", "ExpirationDate", (Node) newValue);
    }

    internal void InsertExpirationDateAt(DateType newValue, int index)
    {
      this.InsertDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, (Node) newValue);
    }

    internal void ReplaceExpirationDateAt(DateType newValue, int index)
    {
      this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, (Node) newValue);
    }

    /// <summary>
    /// EffectiveDate is optional and single (min 0, max 1), stored as DateType.
    /// </summary>
    internal static int EffectiveDateMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int EffectiveDateMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int EffectiveDateCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
      }
    }

    /// <summary>
    /// First EffectiveDate as DateType; test HasEffectiveDate first on optional input.
    /// </summary>
    internal DateType EffectiveDate
    {
      get
      {
        return this.GetEffectiveDateAt(0);
      }
    }

    internal static int GetEffectiveDateMinCount()
    {
      return 0;
    }

    internal static int GetEffectiveDateMaxCount()
    {
      return 1;
    }

    internal int GetEffectiveDateCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
    }

    internal bool HasEffectiveDate()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
    }

    internal DateType NewEffectiveDate()
    {
      // Detached EffectiveDate element in the owner document, wrapped as DateType.
      return new DateType(this.domNode.OwnerDocument.CreateElement("EffectiveDate", "http://www.surescripts.com/messaging"));
    }

    internal DateType GetEffectiveDateAt(int index)
    {
      return new DateType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index));
    }

    internal System.Xml.XmlNode GetStartingEffectiveDateCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
    }

    internal System.Xml.XmlNode GetAdvancedEffectiveDateCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode);
    }

    internal DateType GetEffectiveDateValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      // A null cursor throws XmlException; otherwise the node itself is wrapped.
      return new DateType(curNode);
    }

    internal DateType GetEffectiveDate()
    {
      return this.GetEffectiveDateAt(0);
    }

    internal void RemoveEffectiveDateAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index);
    }

    internal void RemoveEffectiveDate()
    {
      // Removes the first EffectiveDate, which empties the kind when its maximum of 1 holds.
      this.RemoveEffectiveDateAt(0);
    }

    internal System.Xml.XmlNode AddEffectiveDate(DateType newValue)
    {
      // Appends the element under the EffectiveDate name with no IsNull screening.
      return this.AppendDomElement("http://www.surescripts.com/messaging", "EffectiveDate", (Node) newValue);
    }

    internal void InsertEffectiveDateAt(DateType newValue, int index)
    {
      this.InsertDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, (Node) newValue);
    }

    internal void ReplaceEffectiveDateAt(DateType newValue, int index)
    {
      this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, (Node) newValue);
    }

    /// <summary>
    /// PeriodEnd is optional and single (min 0, max 1), stored as DateType.
    /// </summary>
    internal static int PeriodEndMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int PeriodEndMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int PeriodEndCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
      }
    }

    /// <summary>
    /// First PeriodEnd as DateType; check HasPeriodEnd before reading it.
    /// </summary>
    internal DateType PeriodEnd
    {
      get
      {
        return this.GetPeriodEndAt(0);
      }
    }

    internal static int GetPeriodEndMinCount()
    {
      return 0;
    }

    internal static int GetPeriodEndMaxCount()
    {
      return 1;
    }

    internal int GetPeriodEndCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
    }

    internal bool HasPeriodEnd()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
    }

    internal DateType NewPeriodEnd()
    {
      // Unattached PeriodEnd element, wrapped as DateType for the caller to fill in.
      return new DateType(this.domNode.OwnerDocument.CreateElement("PeriodEnd", "http://www.surescripts.com/messaging"));
    }

    internal DateType GetPeriodEndAt(int index)
    {
      return new DateType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index));
    }

    internal System.Xml.XmlNode GetStartingPeriodEndCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
    }

    internal System.Xml.XmlNode GetAdvancedPeriodEndCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode);
    }

    internal DateType GetPeriodEndValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      // Wraps the non-null cursor node as DateType.
      return new DateType(curNode);
    }

    internal DateType GetPeriodEnd()
    {
      return this.GetPeriodEndAt(0);
    }

    internal void RemovePeriodEndAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index);
    }

    internal void RemovePeriodEnd()
    {
      // Removes index 0 only.
      this.RemovePeriodEndAt(0);
    }

    internal System.Xml.XmlNode AddPeriodEnd(DateType newValue)
    {
      // Appends under the PeriodEnd name and returns the DOM node.
      return this.AppendDomElement("http://www.surescripts.com/messaging", "PeriodEnd", (Node) newValue);
    }

    internal void InsertPeriodEndAt(DateType newValue, int index)
    {
      this.InsertDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, (Node) newValue);
    }

    internal void ReplacePeriodEndAt(DateType newValue, int index)
    {
      this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, (Node) newValue);
    }

    /// <summary>
    /// DeliveredOnDate is optional and single (min 0, max 1), stored as DateType.
    /// </summary>
    internal static int DeliveredOnDateMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int DeliveredOnDateMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int DeliveredOnDateCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
      }
    }

    /// <summary>
    /// First DeliveredOnDate as DateType; guard it with HasDeliveredOnDate.
    /// </summary>
    internal DateType DeliveredOnDate
    {
      get
      {
        return this.GetDeliveredOnDateAt(0);
      }
    }

    internal static int GetDeliveredOnDateMinCount()
    {
      return 0;
    }

    internal static int GetDeliveredOnDateMaxCount()
    {
      return 1;
    }

    internal int GetDeliveredOnDateCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
    }

    internal bool HasDeliveredOnDate()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
    }

    internal DateType NewDeliveredOnDate()
    {
      // Detached DeliveredOnDate element, placed later by one of the placing methods.
      return new DateType(this.domNode.OwnerDocument.CreateElement("DeliveredOnDate", "http://www.surescripts.com/messaging"));
    }

    internal DateType GetDeliveredOnDateAt(int index)
    {
      return new DateType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index));
    }

    internal System.Xml.XmlNode GetStartingDeliveredOnDateCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
    }

    internal System.Xml.XmlNode GetAdvancedDeliveredOnDateCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode);
    }

    internal DateType GetDeliveredOnDateValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      // Wraps the cursor node after the null test.
      return new DateType(curNode);
    }

    internal DateType GetDeliveredOnDate()
    {
      return this.GetDeliveredOnDateAt(0);
    }

    internal void RemoveDeliveredOnDateAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index);
    }

    internal void RemoveDeliveredOnDate()
    {
      // Removes only the first DeliveredOnDate.
      this.RemoveDeliveredOnDateAt(0);
    }

    internal System.Xml.XmlNode AddDeliveredOnDate(DateType newValue)
    {
      // Attaches the element under the DeliveredOnDate name.
      return this.AppendDomElement("http://www.surescripts.com/messaging", "DeliveredOnDate", (Node) newValue);
    }

    internal void InsertDeliveredOnDateAt(DateType newValue, int index)
    {
      this.InsertDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, (Node) newValue);
    }

    internal void ReplaceDeliveredOnDateAt(DateType newValue, int index)
    {
      this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, (Node) newValue);
    }

    /// <summary>
    /// DateValidated is the last of the DateType kinds: optional and single (min 0, max 1).
    /// </summary>
    internal static int DateValidatedMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int DateValidatedMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int DateValidatedCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
      }
    }

    /// <summary>
    /// First DateValidated as DateType; check HasDateValidated first.
    /// </summary>
    internal DateType DateValidated
    {
      get
      {
        return this.GetDateValidatedAt(0);
      }
    }

    internal static int GetDateValidatedMinCount()
    {
      return 0;
    }

    internal static int GetDateValidatedMaxCount()
    {
      return 1;
    }

    internal int GetDateValidatedCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
    }

    internal bool HasDateValidated()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
    }

    internal DateType NewDateValidated()
    {
      // Detached DateValidated element in the owner document.
      return new DateType(this.domNode.OwnerDocument.CreateElement("DateValidated", "http://www.surescripts.com/messaging"));
    }

    internal DateType GetDateValidatedAt(int index)
    {
      return new DateType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index));
    }

    internal System.Xml.XmlNode GetStartingDateValidatedCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
    }

    internal System.Xml.XmlNode GetAdvancedDateValidatedCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode);
    }

    internal DateType GetDateValidatedValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      // Wraps the non-null cursor node.
      return new DateType(curNode);
    }

    internal DateType GetDateValidated()
    {
      return this.GetDateValidatedAt(0);
    }

    internal void RemoveDateValidatedAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index);
    }

    internal void RemoveDateValidated()
    {
      // Deletes index 0 only.
      this.RemoveDateValidatedAt(0);
    }

    internal System.Xml.XmlNode AddDateValidated(DateType newValue)
    {
      // Appends under the DateValidated name and returns the new node.
      return this.AppendDomElement("http://www.surescripts.com/messaging", "DateValidated", (Node) newValue);
    }

    internal void InsertDateValidatedAt(DateType newValue, int index)
    {
      this.InsertDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, (Node) newValue);
    }

    internal void ReplaceDateValidatedAt(DateType newValue, int index)
    {
      this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, (Node) newValue);
    }

    /// <summary>
    /// Diagnosis is optional, with up to two elements (min 0, max 2). It is the first kind in this
    /// class whose bound allows more than one, which is why RemoveDiagnosis loops instead of
    /// deleting index 0 once.
    /// </summary>
    internal static int DiagnosisMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int DiagnosisMaxCount
    {
      get
      {
        return 2;
      }
    }

    internal int DiagnosisCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
      }
    }

    /// <summary>
    /// Returns only the first Diagnosis. A second one is reached through GetDiagnosisAt(1), the
    /// cursor pair or MyDiagnosiss.
    /// </summary>
    internal DiagnosisType2 Diagnosis
    {
      get
      {
        return this.GetDiagnosisAt(0);
      }
    }

    internal static int GetDiagnosisMinCount()
    {
      return 0;
    }

    internal static int GetDiagnosisMaxCount()
    {
      return 2;
    }

    internal int GetDiagnosisCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
    }

    internal bool HasDiagnosis()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
    }

    internal DiagnosisType2 NewDiagnosis()
    {
      // Detached Diagnosis element wrapped as DiagnosisType2, the same type AdjustPrefix and the
      // readers use.
      return new DiagnosisType2(this.domNode.OwnerDocument.CreateElement("Diagnosis", "http://www.surescripts.com/messaging"));
    }

    internal DiagnosisType2 GetDiagnosisAt(int index)
    {
      // Index 0 or 1 selects among the Diagnosis children when the maximum of 2 is respected.
      return new DiagnosisType2(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index));
    }

    internal System.Xml.XmlNode GetStartingDiagnosisCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
    }

    internal System.Xml.XmlNode GetAdvancedDiagnosisCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode);
    }

    internal DiagnosisType2 GetDiagnosisValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      // Wraps the cursor node once null, the end of the walk, has been ruled out.
      return new DiagnosisType2(curNode);
    }

    internal DiagnosisType2 GetDiagnosis()
    {
      return this.GetDiagnosisAt(0);
    }

    internal void RemoveDiagnosisAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index);
    }

    /// <summary>
    /// Removes every Diagnosis, not just one, by deleting index 0 while HasDiagnosis stays true.
    /// Traced with two elements: the first pass removes the original first, the second then sits at
    /// index 0 and goes on the next pass, and HasDiagnosis turns false and ends the loop.
    /// </summary>
    internal void RemoveDiagnosis()
    {
      while (this.HasDiagnosis())
        this.RemoveDiagnosisAt(0);
    }

    /// <summary>
    /// Appends without comparing DiagnosisCount against DiagnosisMaxCount, so a third Diagnosis can
    /// be added through this method.
    /// </summary>
    internal System.Xml.XmlNode AddDiagnosis(DiagnosisType2 newValue)
    {
      return this.AppendDomElement("http://www.surescripts.com/messaging", "Diagnosis", (Node) newValue);
    }

    /// <summary>
    /// The index counts existing Diagnosis children only, so 0 refers to the first Diagnosis even
    /// if other kinds come before it in the element.
    /// </summary>
    internal void InsertDiagnosisAt(DiagnosisType2 newValue, int index)
    {
      this.InsertDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, (Node) newValue);
    }

    internal void ReplaceDiagnosisAt(DiagnosisType2 newValue, int index)
    {
      this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, (Node) newValue);
    }

    /// <summary>
    /// PriorAuthorization is optional and single (min 0, max 1), structured, wrapped as
    /// PriorAuthorizationType.
    /// </summary>
    internal static int PriorAuthorizationMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int PriorAuthorizationMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int PriorAuthorizationCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
      }
    }

    /// <summary>
    /// First PriorAuthorization as PriorAuthorizationType; check HasPriorAuthorization first.
    /// </summary>
    internal PriorAuthorizationType PriorAuthorization
    {
      get
      {
        return this.GetPriorAuthorizationAt(0);
      }
    }

    internal static int GetPriorAuthorizationMinCount()
    {
      return 0;
    }

    internal static int GetPriorAuthorizationMaxCount()
    {
      return 1;
    }

    internal int GetPriorAuthorizationCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
    }

    internal bool HasPriorAuthorization()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
    }

    internal PriorAuthorizationType NewPriorAuthorization()
    {
      // Creates an unattached PriorAuthorization element and wraps it for filling.
      return new PriorAuthorizationType(this.domNode.OwnerDocument.CreateElement("PriorAuthorization", "http://www.surescripts.com/messaging"));
    }

    internal PriorAuthorizationType GetPriorAuthorizationAt(int index)
    {
      return new PriorAuthorizationType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index));
    }

    internal System.Xml.XmlNode GetStartingPriorAuthorizationCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
    }

    internal System.Xml.XmlNode GetAdvancedPriorAuthorizationCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode);
    }

    internal PriorAuthorizationType GetPriorAuthorizationValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      // Wraps the non-null cursor node as PriorAuthorizationType.
      return new PriorAuthorizationType(curNode);
    }

    internal PriorAuthorizationType GetPriorAuthorization()
    {
      return this.GetPriorAuthorizationAt(0);
    }

    internal void RemovePriorAuthorizationAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index);
    }

    internal void RemovePriorAuthorization()
    {
      // Single-element kind, so only index 0 is removed. Contrast the looping removers of the
      // multi-valued kinds.
      this.RemovePriorAuthorizationAt(0);
    }

    internal System.Xml.XmlNode AddPriorAuthorization(PriorAuthorizationType newValue)
    {
      // Appends under the PriorAuthorization name; no IsNull screening applies to structured
      // values.
      return this.AppendDomElement("http://www.surescripts.com/messaging", "PriorAuthorization", (Node) newValue);
    }

    internal void InsertPriorAuthorizationAt(PriorAuthorizationType newValue, int index)
    {
      this.InsertDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, (Node) newValue);
    }

    internal void ReplacePriorAuthorizationAt(PriorAuthorizationType newValue, int index)
    {
      this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, (Node) newValue);
    }

    /// <summary>
    /// DrugUseEvaluation is optional with up to five elements (min 0, max 5), each wrapped as
    /// DrugUseEvaluationType.
    /// </summary>
    internal static int DrugUseEvaluationMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int DrugUseEvaluationMaxCount
    {
      get
      {
        return 5;
      }
    }

    internal int DrugUseEvaluationCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
      }
    }

    /// <summary>
    /// Only the first DrugUseEvaluation; walk MyDrugUseEvaluations or the cursor pair to reach
    /// indexes 1 to 4.
    /// </summary>
    internal DrugUseEvaluationType DrugUseEvaluation
    {
      get
      {
        return this.GetDrugUseEvaluationAt(0);
      }
    }

    internal static int GetDrugUseEvaluationMinCount()
    {
      return 0;
    }

    internal static int GetDrugUseEvaluationMaxCount()
    {
      return 5;
    }

    internal int GetDrugUseEvaluationCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
    }

    internal bool HasDrugUseEvaluation()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
    }

    internal DrugUseEvaluationType NewDrugUseEvaluation()
    {
      // Detached DrugUseEvaluation element in the owner document.
      return new DrugUseEvaluationType(this.domNode.OwnerDocument.CreateElement("DrugUseEvaluation", "http://www.surescripts.com/messaging"));
    }

    internal DrugUseEvaluationType GetDrugUseEvaluationAt(int index)
    {
      // Index-based lookup among DrugUseEvaluation children, wrapped as DrugUseEvaluationType.
      return new DrugUseEvaluationType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index));
    }

    internal System.Xml.XmlNode GetStartingDrugUseEvaluationCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
    }

    internal System.Xml.XmlNode GetAdvancedDrugUseEvaluationCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode);
    }

    internal DrugUseEvaluationType GetDrugUseEvaluationValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      // Wraps the cursor node once null has been rejected.
      return new DrugUseEvaluationType(curNode);
    }

    internal DrugUseEvaluationType GetDrugUseEvaluation()
    {
      return this.GetDrugUseEvaluationAt(0);
    }

    internal void RemoveDrugUseEvaluationAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index);
    }

    /// <summary>
    /// Clears the whole kind by repeatedly removing index 0; with five elements present the loop
    /// body runs five times and stops once HasDrugUseEvaluation is false.
    /// </summary>
    internal void RemoveDrugUseEvaluation()
    {
      while (this.HasDrugUseEvaluation())
        this.RemoveDrugUseEvaluationAt(0);
    }

    /// <summary>
    /// Appends without checking DrugUseEvaluationCount against the maximum of five.
    /// </summary>
    internal System.Xml.XmlNode AddDrugUseEvaluation(DrugUseEvaluationType newValue)
    {
      return this.AppendDomElement("http://www.surescripts.com/messaging", "DrugUseEvaluation", (Node) newValue);
    }

    internal void InsertDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index)
    {
      this.InsertDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, (Node) newValue);
    }

    internal void ReplaceDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index)
    {
      this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, (Node) newValue);
    }

    /// <summary>
    /// DrugCoverageStatusCode is optional with up to five elements (min 0, max 5) but text-valued.
    /// It combines the looping remove of the multi-valued kinds with the IsNull-filtered add of the
    /// text kinds.
    /// </summary>
    internal static int DrugCoverageStatusCodeMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int DrugCoverageStatusCodeMaxCount
    {
      get
      {
        return 5;
      }
    }

    internal int DrugCoverageStatusCodeCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
      }
    }

    /// <summary>
    /// First code read as a DrugCoverageStatusCodeType2 built from text.
    /// </summary>
    internal DrugCoverageStatusCodeType2 DrugCoverageStatusCode
    {
      get
      {
        return this.GetDrugCoverageStatusCodeAt(0);
      }
    }

    internal static int GetDrugCoverageStatusCodeMinCount()
    {
      return 0;
    }

    internal static int GetDrugCoverageStatusCodeMaxCount()
    {
      return 5;
    }

    internal int GetDrugCoverageStatusCodeCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
    }

    internal bool HasDrugCoverageStatusCode()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
    }

    internal DrugCoverageStatusCodeType2 NewDrugCoverageStatusCode()
    {
      // Builds an empty value with no DOM change.
      return new DrugCoverageStatusCodeType2();
    }

    internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeAt(int index)
    {
      // GetDomNodeValue of the index-th DrugCoverageStatusCode element feeds the
      // DrugCoverageStatusCodeType2 string constructor.
      return new DrugCoverageStatusCodeType2(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index)));
    }

    internal System.Xml.XmlNode GetStartingDrugCoverageStatusCodeCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
    }

    internal System.Xml.XmlNode GetAdvancedDrugCoverageStatusCodeCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode);
    }

    internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      // Reads InnerText of the non-null cursor into a new DrugCoverageStatusCodeType2.
      return new DrugCoverageStatusCodeType2(curNode.InnerText);
    }

    internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCode()
    {
      return this.GetDrugCoverageStatusCodeAt(0);
    }

    internal void RemoveDrugCoverageStatusCodeAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index);
    }

    /// <summary>
    /// Deletes index 0 while any DrugCoverageStatusCode remains, so all up to five are removed in
    /// one call.
    /// </summary>
    internal void RemoveDrugCoverageStatusCode()
    {
      while (this.HasDrugCoverageStatusCode())
        this.RemoveDrugCoverageStatusCodeAt(0);
    }

    internal System.Xml.XmlNode AddDrugCoverageStatusCode(DrugCoverageStatusCodeType2 newValue)
    {
      // A null-state value is skipped and null is returned; otherwise one more text element is
      // appended, with no check against the maximum of five.
      if (!newValue.IsNull())
        return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", newValue.ToString());
      else
        return null;
    }

    internal void InsertDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index)
    {
      // Null-state values are dropped without notice; the others are inserted at the given
      // position among DrugCoverageStatusCode children.
      if (!newValue.IsNull())
        this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
    }

    internal void ReplaceDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index)
    {
      // Overwrites the text without an IsNull test.
      this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
    }

    /// <summary>
    /// PriorAuthorizationStatus is an optional single text kind (min 0, max 1) carried as
    /// PriorAuthorizationStatusType.
    /// </summary>
    internal static int PriorAuthorizationStatusMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int PriorAuthorizationStatusMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int PriorAuthorizationStatusCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
      }
    }

    /// <summary>
    /// First status value, built from the element text.
    /// </summary>
    internal PriorAuthorizationStatusType PriorAuthorizationStatus
    {
      get
      {
        return this.GetPriorAuthorizationStatusAt(0);
      }
    }

    internal static int GetPriorAuthorizationStatusMinCount()
    {
      return 0;
    }

    internal static int GetPriorAuthorizationStatusMaxCount()
    {
      return 1;
    }

    internal int GetPriorAuthorizationStatusCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
    }

    internal bool HasPriorAuthorizationStatus()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
    }

    internal PriorAuthorizationStatusType NewPriorAuthorizationStatus()
    {
      // Empty PriorAuthorizationStatusType; the DOM is not touched until it is added.
      return new PriorAuthorizationStatusType();
    }

    internal PriorAuthorizationStatusType GetPriorAuthorizationStatusAt(int index)
    {
      // Text of the index-th PriorAuthorizationStatus, obtained via GetDomNodeValue.
      return new PriorAuthorizationStatusType(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index)));
    }

    internal System.Xml.XmlNode GetStartingPriorAuthorizationStatusCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
    }

    internal System.Xml.XmlNode GetAdvancedPriorAuthorizationStatusCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode);
    }

    internal PriorAuthorizationStatusType GetPriorAuthorizationStatusValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      // Reads InnerText after rejecting a null cursor with XmlException.
      return new PriorAuthorizationStatusType(curNode.InnerText);
    }

    internal PriorAuthorizationStatusType GetPriorAuthorizationStatus()
    {
      return this.GetPriorAuthorizationStatusAt(0);
    }

    internal void RemovePriorAuthorizationStatusAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index);
    }

    internal void RemovePriorAuthorizationStatus()
    {
      // Removes only index 0, matching the maximum of 1, unlike the looping DrugCoverageStatusCode
      // remover just above.
      this.RemovePriorAuthorizationStatusAt(0);
    }

    internal System.Xml.XmlNode AddPriorAuthorizationStatus(PriorAuthorizationStatusType newValue)
    {
      // Returns null without writing when newValue.IsNull() is true.
      if (!newValue.IsNull())
        return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", newValue.ToString());
      else
        return null;
    }

    internal void InsertPriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index)
    {
      if (!newValue.IsNull())
        this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
    }

    internal void ReplacePriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index)
    {
      // No IsNull guard before the text is replaced.
      this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
    }

    /// <summary>
    /// StructuredSIG is optional (min 0) with no upper limit.
    /// </summary>
    internal static int StructuredSIGMinCount
    {
      get
      {
        return 0;
      }
    }

    /// <summary>
    /// Returns int.MaxValue, so comparing any int count against this maximum never reports an
    /// excess.
    /// </summary>
    internal static int StructuredSIGMaxCount
    {
      get
      {
        return int.MaxValue;
      }
    }

    internal int StructuredSIGCount
    {
      get
      {
        return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
      }
    }

    /// <summary>
    /// Only the first StructuredSIG, as SIGType; the rest are reached by index, cursor or
    /// MyStructuredSIGs.
    /// </summary>
    internal SIGType StructuredSIG
    {
      get
      {
        return this.GetStructuredSIGAt(0);
      }
    }

    internal static int GetStructuredSIGMinCount()
    {
      return 0;
    }

    internal static int GetStructuredSIGMaxCount()
    {
      return int.MaxValue;
    }

    internal int GetStructuredSIGCount()
    {
      return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
    }

    internal bool HasStructuredSIG()
    {
      return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
    }

    internal SIGType NewStructuredSIG()
    {
      // Detached StructuredSIG element in the owner document, wrapped as SIGType.
      return new SIGType(this.domNode.OwnerDocument.CreateElement("StructuredSIG", "http://www.surescripts.com/messaging"));
    }

    internal SIGType GetStructuredSIGAt(int index)
    {
      // Index lookup among StructuredSIG children, wrapped as SIGType.
      return new SIGType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index));
    }

    internal System.Xml.XmlNode GetStartingStructuredSIGCursor()
    {
      return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
    }

    internal System.Xml.XmlNode GetAdvancedStructuredSIGCursor(System.Xml.XmlNode curNode)
    {
      return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode);
    }

    internal SIGType GetStructuredSIGValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null)
        throw new System.Xml.XmlException("Out of range");
      // Wraps the non-null cursor node as SIGType.
      return new SIGType(curNode);
    }

    internal SIGType GetStructuredSIG()
    {
      return this.GetStructuredSIGAt(0);
    }

    internal void RemoveStructuredSIGAt(int index)
    {
      this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index);
    }

    /// <summary>
    /// Removes every StructuredSIG by repeatedly deleting index 0 until HasStructuredSIG is false;
    /// the number of passes equals the number of elements present.
    /// </summary>
    internal void RemoveStructuredSIG()
    {
      while (this.HasStructuredSIG())
        this.RemoveStructuredSIGAt(0);
    }

    /// <summary>
    /// Appends another StructuredSIG; with an int.MaxValue maximum there is no bound to compare
    /// against.
    /// </summary>
    internal System.Xml.XmlNode AddStructuredSIG(SIGType newValue)
    {
      return this.AppendDomElement("http://www.surescripts.com/messaging", "StructuredSIG", (Node) newValue);
    }

    internal void InsertStructuredSIGAt(SIGType newValue, int index)
    {
      this.InsertDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, (Node) newValue);
    }

    internal void ReplaceStructuredSIGAt(SIGType newValue, int index)
    {
      this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, (Node) newValue);
    }

    /// <summary>
    /// Enumerable view over the DrugDescription children. It holds only the parent reference and
    /// creates a new enumerator on each GetEnumerator call, so separate foreach loops over it do
    /// not share position.
    /// </summary>
    internal class DrugDescriptionCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      /// <summary>
      /// Write-only and set by SetCollectionParents. Until then parent is null, and an enumerator
      /// created from this collection would throw NullReferenceException on its first MoveNext.
      /// </summary>
      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      /// <summary>
      /// Non-generic interface form, returning the typed enumerator. Inside the assembly, C#
      /// foreach binds to the internal GetEnumerator below instead, which gives Current the type
      /// an__105M without casts.
      /// </summary>
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.DrugDescriptionEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.DrugDescriptionEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Index-based cursor over the parent's DrugDescription children; it stores a position number
    /// rather than a node.
    /// </summary>
    internal class DrugDescriptionEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal DrugDescriptionEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        // Starts one before the first element, as IEnumerator requires, so MoveNext must be called
        // before Current is read.
        this.nIndex = -1;
      }

      internal an__105M Current
      {
        get
        {
          // Builds a new an__105M from GetDrugDescriptionAt at the current index on every read, so
          // reading Current twice asks the DOM twice.
          return this.parent.GetDrugDescriptionAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// Advances, then compares with the live count. With one DrugDescription, the first call
      /// moves nIndex from -1 to 0 and returns true because 0 &lt; 1; the second moves it to 1 and
      /// returns false.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.DrugDescriptionCount;
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return (object) this.Current;
        }
      }
    }

    /// <summary>
    /// Enumerable over DrugCoded children, shaped like DrugDescriptionCollection, but its
    /// enumerator yields DrugCodedType wrappers.
    /// </summary>
    internal class DrugCodedCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      /// <summary>
      /// Explicit interface form; foreach inside the assembly uses the typed method instead.
      /// </summary>
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.DrugCodedEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.DrugCodedEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Cursor by position over DrugCoded elements. Because the maximum is 1, a conforming element
    /// yields at most one item.
    /// </summary>
    internal class DrugCodedEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal DrugCodedEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        // -1 is the before-first position that IEnumerator requires.
        this.nIndex = -1;
      }

      internal DrugCodedType Current
      {
        get
        {
          // Wraps the DrugCoded element at nIndex afresh on each read.
          return this.parent.GetDrugCodedAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// Re-reads DrugCodedCount on every step, so adding a DrugCoded during the loop extends it.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.DrugCodedCount;
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return (object) this.Current;
        }
      }
    }

    /// <summary>
    /// Enumerable over Quantity children, yielding QuantityType wrappers.
    /// </summary>
    internal class QuantityCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.QuantityEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.QuantityEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Position cursor over Quantity elements; a conforming message yields exactly one.
    /// </summary>
    internal class QuantityEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal QuantityEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        this.nIndex = -1;
      }

      internal QuantityType Current
      {
        get
        {
          // New QuantityType around the element at the current index.
          return this.parent.GetQuantityAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// With one Quantity, the first call returns true (index 0 &lt; 1) and the second returns
      /// false.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.QuantityCount;
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return (object) this.Current;
        }
      }
    }

    /// <summary>
    /// Enumerable over DaysSupply children, yielding n__3M values built from text.
    /// </summary>
    internal class DaysSupplyCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.DaysSupplyEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.DaysSupplyEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Position cursor over DaysSupply elements; yields nothing when the optional element is
    /// absent.
    /// </summary>
    internal class DaysSupplyEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal DaysSupplyEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        // Before-first position, as IEnumerator requires.
        this.nIndex = -1;
      }

      internal n__3M Current
      {
        get
        {
          // Each read builds a new n__3M from the element text at nIndex.
          return this.parent.GetDaysSupplyAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// With no DaysSupply, the first call moves nIndex to 0 and returns false because 0 &lt; 0
      /// fails, so a foreach body never runs.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.DaysSupplyCount;
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return (object) this.Current;
        }
      }
    }

    /// <summary>
    /// Enumerable over Directions children, yielding an__140M values built from text.
    /// </summary>
    internal class DirectionsCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.DirectionsEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.DirectionsEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Position cursor over Directions elements.
    /// </summary>
    internal class DirectionsEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal DirectionsEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        this.nIndex = -1;
      }

      internal an__140M Current
      {
        get
        {
          // Fresh an__140M from the text at the current index.
          return this.parent.GetDirectionsAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// Count is read anew each step, so the loop tracks the DOM as it stands.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.DirectionsCount;
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return (object) this.Current;
        }
      }
    }

    /// <summary>
    /// Enumerable over Note children, yielding an__210 values.
    /// </summary>
    internal class NoteCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.NoteEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.NoteEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Position cursor over Note elements; yields nothing when Note is omitted.
    /// </summary>
    internal class NoteEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal NoteEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        this.nIndex = -1;
      }

      internal an__210 Current
      {
        get
        {
          // New an__210 built from the text of the Note at nIndex.
          return this.parent.GetNoteAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// Advances and compares against NoteCount, which is queried from the DOM each time.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.NoteCount;
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return (object) this.Current;
        }
      }
    }

    /// <summary>
    /// Enumerable over Refills children, yielding RefillsType wrappers.
    /// </summary>
    internal class RefillsCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.RefillsEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.RefillsEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Position cursor over Refills elements.
    /// </summary>
    internal class RefillsEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal RefillsEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        this.nIndex = -1;
      }

      internal RefillsType Current
      {
        get
        {
          // Wraps the Refills element at the current index each time Current is read.
          return this.parent.GetRefillsAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// Stops once nIndex reaches RefillsCount.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.RefillsCount;
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return (object) this.Current;
        }
      }
    }

    /// <summary>
    /// Enumerable over Substitutions children, yielding SubstitutionsType3 values built from text.
    /// </summary>
    internal class SubstitutionsCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.SubstitutionsEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.SubstitutionsEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Position cursor over Substitutions elements; a conforming message yields one.
    /// </summary>
    internal class SubstitutionsEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal SubstitutionsEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        this.nIndex = -1;
      }

      internal SubstitutionsType3 Current
      {
        get
        {
          // New SubstitutionsType3 from the text at nIndex.
          return this.parent.GetSubstitutionsAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// Compares against the live SubstitutionsCount after each increment.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.SubstitutionsCount;
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return (object) this.Current;
        }
      }
    }

    /// <summary>
    /// Enumerable over WrittenDate children, yielding DateType wrappers.
    /// </summary>
    internal class WrittenDateCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.WrittenDateEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.WrittenDateEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Position cursor over WrittenDate elements only; other DateType kinds are not included, even
    /// though they share the wrapper type.
    /// </summary>
    internal class WrittenDateEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal WrittenDateEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        this.nIndex = -1;
      }

      internal DateType Current
      {
        get
        {
          // Wraps the WrittenDate at nIndex as DateType.
          return this.parent.GetWrittenDateAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// With one WrittenDate, the first step returns true and the second returns false.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.WrittenDateCount;
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return (object) this.Current;
        }
      }
    }

    /// <summary>
    /// Enumerable over LastFillDate children, yielding DateType wrappers.
    /// </summary>
    internal class LastFillDateCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.LastFillDateEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.LastFillDateEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Position cursor over LastFillDate elements.
    /// </summary>
    internal class LastFillDateEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal LastFillDateEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        this.nIndex = -1;
      }

      internal DateType Current
      {
        get
        {
          // DateType around the LastFillDate at the current index.
          return this.parent.GetLastFillDateAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// Returns false on the first call when LastFillDate is absent.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.LastFillDateCount;
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return (object) this.Current;
        }
      }
    }

    /// <summary>
    /// Enumerable over ExpirationDate children, yielding DateType wrappers.
    /// </summary>
    internal class ExpirationDateCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.ExpirationDateEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.ExpirationDateEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Position cursor over ExpirationDate elements.
    /// </summary>
    internal class ExpirationDateEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal ExpirationDateEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        this.nIndex = -1;
      }

      internal DateType Current
      {
        get
        {
          // Wraps the ExpirationDate at nIndex.
          return this.parent.GetExpirationDateAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// Compares the incremented index against the live ExpirationDateCount.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.ExpirationDateCount;
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return (object) this.Current;
        }
      }
    }

    /// <summary>
    /// Enumerable over EffectiveDate children, yielding DateType wrappers.
    /// </summary>
    internal class EffectiveDateCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.EffectiveDateEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.EffectiveDateEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Position cursor over EffectiveDate elements.
    /// </summary>
    internal class EffectiveDateEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal EffectiveDateEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        this.nIndex = -1;
      }

      internal DateType Current
      {
        get
        {
          // DateType around the EffectiveDate at nIndex.
          return this.parent.GetEffectiveDateAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// Steps forward and stops at EffectiveDateCount.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.EffectiveDateCount;
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return (object) this.Current;
        }
      }
    }

    /// <summary>
    /// Enumerable over PeriodEnd children, yielding DateType wrappers.
    /// </summary>
    internal class PeriodEndCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.PeriodEndEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.PeriodEndEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Position cursor over PeriodEnd elements.
    /// </summary>
    internal class PeriodEndEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal PeriodEndEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        this.nIndex = -1;
      }

      internal DateType Current
      {
        get
        {
          // Wraps the PeriodEnd at the current index.
          return this.parent.GetPeriodEndAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// Count re-read on each call; an empty kind ends the loop at once.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.PeriodEndCount;
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return (object) this.Current;
        }
      }
    }

    /// <summary>
    /// Enumerable over DeliveredOnDate children, yielding DateType wrappers.
    /// </summary>
    internal class DeliveredOnDateCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.DeliveredOnDateEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.DeliveredOnDateEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Position cursor over DeliveredOnDate elements.
    /// </summary>
    internal class DeliveredOnDateEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal DeliveredOnDateEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        this.nIndex = -1;
      }

      internal DateType Current
      {
        get
        {
          // DateType around the DeliveredOnDate at nIndex.
          return this.parent.GetDeliveredOnDateAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// Stops once nIndex reaches DeliveredOnDateCount.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.DeliveredOnDateCount;
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return (object) this.Current;
        }
      }
    }

    /// <summary>
    /// Enumerable over DateValidated children, yielding DateType wrappers.
    /// </summary>
    internal class DateValidatedCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.DateValidatedEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.DateValidatedEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Position cursor over DateValidated elements.
    /// </summary>
    internal class DateValidatedEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal DateValidatedEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        this.nIndex = -1;
      }

      internal DateType Current
      {
        get
        {
          // Wraps the DateValidated at the current index.
          return this.parent.GetDateValidatedAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// Advances and compares against the live DateValidatedCount.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.DateValidatedCount;
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return (object) this.Current;
        }
      }
    }

    /// <summary>
    /// Enumerable over Diagnosis children, yielding DiagnosisType2 wrappers; with a maximum of 2 it
    /// usually yields zero, one or two items.
    /// </summary>
    internal class DiagnosisCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.DiagnosisEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.DiagnosisEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Position cursor over Diagnosis elements. Because it stores an index rather than a node,
    /// removing elements during the loop changes which element each index names.
    /// </summary>
    internal class DiagnosisEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal DiagnosisEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        // Before-first position, as IEnumerator requires.
        this.nIndex = -1;
      }

      internal DiagnosisType2 Current
      {
        get
        {
          // Wraps the Diagnosis at nIndex, rebuilt on each read.
          return this.parent.GetDiagnosisAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// With two Diagnosis elements, removing the current one inside the first iteration drops the
      /// count to 1. The next call then moves nIndex to 1 and returns false, so the element that
      /// slid down to index 0 is never visited. Use RemoveDiagnosis to clear them instead.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.DiagnosisCount;
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return (object) this.Current;
        }
      }
    }

    /// <summary>
    /// Enumerable over PriorAuthorization children, yielding PriorAuthorizationType wrappers.
    /// </summary>
    internal class PriorAuthorizationCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.PriorAuthorizationEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.PriorAuthorizationEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Position cursor over PriorAuthorization elements.
    /// </summary>
    internal class PriorAuthorizationEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal PriorAuthorizationEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        this.nIndex = -1;
      }

      internal PriorAuthorizationType Current
      {
        get
        {
          // Wraps the PriorAuthorization at the current index.
          return this.parent.GetPriorAuthorizationAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// Stops when nIndex reaches PriorAuthorizationCount.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.PriorAuthorizationCount;
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return (object) this.Current;
        }
      }
    }

    /// <summary>
    /// Enumerable over DrugUseEvaluation children, yielding DrugUseEvaluationType wrappers, up to
    /// the five the bound allows.
    /// </summary>
    internal class DrugUseEvaluationCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.DrugUseEvaluationEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.DrugUseEvaluationEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Position cursor over DrugUseEvaluation elements.
    /// </summary>
    internal class DrugUseEvaluationEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal DrugUseEvaluationEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        this.nIndex = -1;
      }

      internal DrugUseEvaluationType Current
      {
        get
        {
          // Wraps the DrugUseEvaluation at nIndex.
          return this.parent.GetDrugUseEvaluationAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// With five elements, MoveNext returns true for indexes 0 to 4 and false when nIndex reaches
      /// 5.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.DrugUseEvaluationCount;
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return (object) this.Current;
        }
      }
    }

    /// <summary>
    /// Enumerable over DrugCoverageStatusCode children, yielding DrugCoverageStatusCodeType2 values
    /// built from text.
    /// </summary>
    internal class DrugCoverageStatusCodeCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.DrugCoverageStatusCodeEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.DrugCoverageStatusCodeEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Position cursor over DrugCoverageStatusCode elements.
    /// </summary>
    internal class DrugCoverageStatusCodeEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal DrugCoverageStatusCodeEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        this.nIndex = -1;
      }

      internal DrugCoverageStatusCodeType2 Current
      {
        get
        {
          // New DrugCoverageStatusCodeType2 from the text at the current index.
          return this.parent.GetDrugCoverageStatusCodeAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// Count taken from the DOM on each call; appending a code inside the loop makes it run one
      /// step longer.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.DrugCoverageStatusCodeCount;
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return (object) this.Current;
        }
      }
    }

    /// <summary>
    /// Enumerable over PriorAuthorizationStatus children, yielding PriorAuthorizationStatusType
    /// values built from text.
    /// </summary>
    internal class PriorAuthorizationStatusCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.PriorAuthorizationStatusEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.PriorAuthorizationStatusEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Position cursor over PriorAuthorizationStatus elements.
    /// </summary>
    internal class PriorAuthorizationStatusEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal PriorAuthorizationStatusEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        this.nIndex = -1;
      }

      internal PriorAuthorizationStatusType Current
      {
        get
        {
          // New PriorAuthorizationStatusType from the text at nIndex.
          return this.parent.GetPriorAuthorizationStatusAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// Stops at PriorAuthorizationStatusCount, which is read again each step.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.PriorAuthorizationStatusCount;
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return (object) this.Current;
        }
      }
    }

    /// <summary>
    /// Enumerable over StructuredSIG children, yielding SIGType wrappers; the only collection whose
    /// kind has no upper bound.
    /// </summary>
    internal class StructuredSIGCollection : System.Collections.IEnumerable
    {
      private RxFillMedicationType parent;

      internal RxFillMedicationType Parent
      {
        set
        {
          this.parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator) this.GetEnumerator();
      }

      internal RxFillMedicationType.StructuredSIGEnumerator GetEnumerator()
      {
        return new RxFillMedicationType.StructuredSIGEnumerator(this.parent);
      }
    }

    /// <summary>
    /// Position cursor over StructuredSIG elements; it runs for as many as the DOM holds.
    /// </summary>
    internal class StructuredSIGEnumerator : System.Collections.IEnumerator
    {
      private readonly RxFillMedicationType parent;
      private int nIndex;

      internal StructuredSIGEnumerator(RxFillMedicationType par)
      {
        this.parent = par;
        // Before-first position, as IEnumerator requires.
        this.nIndex = -1;
      }

      internal SIGType Current
      {
        get
        {
          // Wraps the StructuredSIG at the current index as SIGType.
          return this.parent.GetStructuredSIGAt(this.nIndex);
        }
      }

      public void Reset()
      {
        this.nIndex = -1;
      }

      /// <summary>
      /// Each step re-counts the StructuredSIG children, so a long list costs one count query per
      /// item.
      /// </summary>
      public bool MoveNext()
      {
        this.nIndex++;
        return this.nIndex < this.parent.StructuredSIGCount;
      }

      object System.Collections.IEnumerator.Current
      {
        // Non-generic Current boxes nothing extra; it returns the same SIGType the typed Current
        // builds.
        get
        {
          return (object) this.Current;
        }
      }
    }
  }
}

/*
 * Wraps one XML element of the messaging namespace and gives typed, index-based access to its
 * twenty-one kinds of child element, from DrugDescription to StructuredSIG. Each child name gets
 * the same set of members: schema minimum and maximum counts, a live count read from the DOM,
 * get-by-index, a forward cursor, remove, append, insert and replace. Text children are read into
 * value wrappers and written back from ToString, while structured children are handed out as
 * wrappers built from the child XmlNode. AdjustPrefix walks every child and recurses into the
 * structured ones, and the nested collections enumerate by index once each constructor has called
 * SetCollectionParents.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using System;
    using System.Collections;
    using System.Xml;

    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

    // NOTE: Generated code -- do not hand edit
    internal class RxChangeDispensedMedicationType : Node
    {
        #region Fields

        /// <summary>
        /// Each collection field is created by its initializer, which C# runs before the base
        /// constructor, but it starts with no parent. SetCollectionParents, called at the end of
        /// every constructor, links all twenty-one to this instance. The collections store no
        /// elements of their own: enumerating one reads the live child elements of this node, so a
        /// foreach sees whatever the DOM holds at that moment.
        /// </summary>
        internal DrugDescriptionCollection MyDrugDescriptions = new DrugDescriptionCollection();
        internal DrugCodedCollection MyDrugCodeds = new DrugCodedCollection();
        internal QuantityCollection MyQuantitys = new QuantityCollection();
        internal DaysSupplyCollection MyDaysSupplys = new DaysSupplyCollection();
        internal DirectionsCollection MyDirectionss = new DirectionsCollection();
        internal NoteCollection MyNotes = new NoteCollection();
        internal RefillsCollection MyRefillss = new RefillsCollection();
        internal SubstitutionsCollection MySubstitutionss = new SubstitutionsCollection();
        /// <summary>
        /// Seven date children, WrittenDate through DateValidated, all use DateType wrappers. Their
        /// accessor blocks differ only in the element name they pass to the DOM helpers.
        /// </summary>
        internal WrittenDateCollection MyWrittenDates = new WrittenDateCollection();
        internal LastFillDateCollection MyLastFillDates = new LastFillDateCollection();
        internal ExpirationDateCollection MyExpirationDates = new ExpirationDateCollection();
        internal EffectiveDateCollection MyEffectiveDates = new EffectiveDateCollection();
        internal PeriodEndCollection MyPeriodEnds = new PeriodEndCollection();
        internal DeliveredOnDateCollection MyDeliveredOnDates = new DeliveredOnDateCollection();
        internal DateValidatedCollection MyDateValidateds = new DateValidatedCollection();
        /// <summary>
        /// Diagnosis, DrugUseEvaluation, DrugCoverageStatusCode and StructuredSIG are the four
        /// children whose declared maximum is above one. For these four collections a foreach can
        /// yield more than one item within the declared limits.
        /// </summary>
        internal DiagnosisCollection MyDiagnosiss = new DiagnosisCollection();
        internal PriorAuthorizationCollection MyPriorAuthorizations = new PriorAuthorizationCollection();
        internal DrugUseEvaluationCollection MyDrugUseEvaluations = new DrugUseEvaluationCollection();
        internal DrugCoverageStatusCodeCollection MyDrugCoverageStatusCodes = new DrugCoverageStatusCodeCollection();
        internal PriorAuthorizationStatusCollection MyPriorAuthorizationStatuss = new PriorAuthorizationStatusCollection();
        /// <summary>
        /// StructuredSIG is the last child kind. AdjustPrefix, SetCollectionParents and the
        /// accessor regions all follow this same field order, so a new child kind needs an entry in
        /// each of them.
        /// </summary>
        internal StructuredSIGCollection MyStructuredSIGs = new StructuredSIGCollection();

        #endregion

        #region Constructors

        /// <summary>
        /// Builds the wrapper from an XmlDocument by way of the base Node constructor. Like the
        /// other three constructors, it then links the collection fields to this instance.
        /// </summary>
        internal RxChangeDispensedMedicationType(XmlDocument doc)
            : base(doc)
        {
            // This has to run in every constructor. Each enumerator dereferences its parent on the
            // first MoveNext, so an unlinked collection would throw NullReferenceException as soon
            // as it is enumerated.
            SetCollectionParents();
        }

        /// <summary>
        /// Wraps an existing XmlNode. This single-node constructor form is the one AdjustPrefix
        /// below uses for DrugCodedType, QuantityType and the other structured child wrappers.
        /// </summary>
        internal RxChangeDispensedMedicationType(XmlNode node)
            : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Accepts another Node and passes it to the base constructor, which decides what is taken
        /// from it. This constructor adds only the collection linking.
        /// </summary>
        internal RxChangeDispensedMedicationType(Node node)
            : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Creates the wrapper through the base constructor that takes a Document together with a
        /// namespace URI, a prefix and an element name. Any constructor added later also needs the
        /// SetCollectionParents call that ends this one.
        /// </summary>
        internal RxChangeDispensedMedicationType(Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
            : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        #endregion

        #region Methods - Overriding
        /// <summary>
        /// Visits the direct children in the same order as the field list and calls
        /// InternalAdjustPrefix with true on each one that matches. For the fourteen structured
        /// kinds it then wraps the child and calls that wrapper's AdjustPrefix, so the walk goes
        /// down through the whole subtree. The seven text kinds (DrugDescription, DaysSupply,
        /// Directions, Note, Substitutions, DrugCoverageStatusCode, PriorAuthorizationStatus) stop
        /// after the single call.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // Each loop starts at the first child with this namespace and local name. It advances
            // with GetDomNextChild from the current node until that returns null, so zero matches
            // mean zero passes, and every match is visited even where the declared maximum is one.
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", tmpNode))
            {
                // DrugDescription holds text only, so there is no wrapper to recurse into; only
                // the element itself is adjusted.
                InternalAdjustPrefix(tmpNode, true);
            }
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", tmpNode))
            {
                InternalAdjustPrefix(tmpNode, true);
                // A temporary DrugCodedType is built around the same XmlNode only to reach its own
                // AdjustPrefix. The wrapper is not kept after the call.
                new DrugCodedType(tmpNode).AdjustPrefix();
            }
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", tmpNode))
            {
                InternalAdjustPrefix(tmpNode, true);
                // Quantity is structured, so its own children are adjusted through a QuantityType
                // wrapper right after the Quantity element itself.
                new QuantityType(tmpNode).AdjustPrefix();
            }
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", tmpNode))
            {
                // DaysSupply is adjusted as a single element with no recursion, as are Directions,
                // Note and Substitutions after it.
                InternalAdjustPrefix(tmpNode, true);
            }
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", tmpNode))
            {
                InternalAdjustPrefix(tmpNode, true);
            }
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", tmpNode))
            {
                InternalAdjustPrefix(tmpNode, true);
            }
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", tmpNode))
            {
                InternalAdjustPrefix(tmpNode, true);
                // Refills children are wrapped as RefillsType8, the same type the Refills
                // accessors return, before the recursion.
                new RefillsType8(tmpNode).AdjustPrefix();
            }
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", tmpNode))
            {
                // Substitutions gets no wrapper here, which matches its accessors: they treat the
                // element as text, not as a node-backed object.
                InternalAdjustPrefix(tmpNode, true);
            }
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", tmpNode))
            {
                InternalAdjustPrefix(tmpNode, true);
                // WrittenDate and the six date loops after it all recurse through DateType and
                // differ only in the element name they search for.
                new DateType(tmpNode).AdjustPrefix();
            }
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", tmpNode))
            {
                InternalAdjustPrefix(tmpNode, true);
                // LastFillDate also recurses through DateType; a single DateType class serves
                // every date child because the element name comes from the loop, not from the
                // wrapper.
                new DateType(tmpNode).AdjustPrefix();
            }
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", tmpNode))
            {
                InternalAdjustPrefix(tmpNode, true);
                // ExpirationDate children are adjusted and then recursed into exactly like the
                // other dates.
                new DateType(tmpNode).AdjustPrefix();
            }
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", tmpNode))
            {
                InternalAdjustPrefix(tmpNode, true);
                // EffectiveDate follows the same adjust-then-recurse pattern through DateType.
                new DateType(tmpNode).AdjustPrefix();
            }
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", tmpNode))
            {
                InternalAdjustPrefix(tmpNode, true);
                // PeriodEnd is recursed into through DateType like the other dates.
                new DateType(tmpNode).AdjustPrefix();
            }
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", tmpNode))
            {
                InternalAdjustPrefix(tmpNode, true);
                // DeliveredOnDate is recursed into through DateType like the other dates.
                new DateType(tmpNode).AdjustPrefix();
            }
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", tmpNode))
            {
                InternalAdjustPrefix(tmpNode, true);
                // DateValidated is the last date child; it is also recursed into through DateType.
                new DateType(tmpNode).AdjustPrefix();
            }
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", tmpNode))
            {
                InternalAdjustPrefix(tmpNode, true);
                // Diagnosis may occur up to twice, and the loop recurses into every occurrence it
                // finds, not only the first.
                new DiagnosisType2(tmpNode).AdjustPrefix();
            }
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", tmpNode))
            {
                InternalAdjustPrefix(tmpNode, true);
                // PriorAuthorization is structured and recursed into through
                // PriorAuthorizationType.
                new PriorAuthorizationType(tmpNode).AdjustPrefix();
            }
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", tmpNode))
            {
                InternalAdjustPrefix(tmpNode, true);
                // Up to five DrugUseEvaluation children are declared, and each one found is
                // recursed into through DrugUseEvaluationType.
                new DrugUseEvaluationType(tmpNode).AdjustPrefix();
            }
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", tmpNode))
            {
                // DrugCoverageStatusCode is text-valued, so this loop creates no wrapper even
                // though up to five may be present.
                InternalAdjustPrefix(tmpNode, true);
            }
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", tmpNode))
            {
                // PriorAuthorizationStatus is text-valued and is adjusted only as an element.
                InternalAdjustPrefix(tmpNode, true);
            }
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", tmpNode))
            {
                InternalAdjustPrefix(tmpNode, true);
                // StructuredSIG children are wrapped as SIGType, the same type GetStructuredSIGAt
                // returns. With no practical upper bound, this loop may run any number of times.
                new SIGType(tmpNode).AdjustPrefix();
            }
        }
        #endregion

        #region Methods - Type/Flags
        /// <summary>
        /// Writes a type attribute in the XML Schema instance namespace whose value is the name of
        /// this class, so the element carries its own type name in the XML.
        /// </summary>
        internal void SetXsiType()
        {
            // The cast assumes the wrapped node is an element. For any other node kind it throws
            // InvalidCastException before anything is written.
            var element = (XmlElement) domNode;
            // XmlElement.SetAttribute with a namespace URI sets the value of an existing attribute
            // with the same local name and namespace, so calling this twice still leaves one
            // attribute. The value is written with no namespace prefix on the type name.
            element.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "RxChangeDispensedMedicationType");
        }
        #endregion

        #region Methods - Collection Parents
        /// <summary>
        /// Gives every collection field a back-reference to this wrapper. The collections are
        /// created by their field initializers but cannot be enumerated until this runs. A new
        /// collection field needs a line here too, or its enumerator would hold a null parent and
        /// fail on the first MoveNext.
        /// </summary>
        private void SetCollectionParents()
        {
            MyDrugDescriptions.Parent = this;
            MyDrugCodeds.Parent = this;
            MyQuantitys.Parent = this;
            MyDaysSupplys.Parent = this;
            MyDirectionss.Parent = this;
            MyNotes.Parent = this;
            MyRefillss.Parent = this;
            MySubstitutionss.Parent = this;
            MyWrittenDates.Parent = this;
            MyLastFillDates.Parent = this;
            MyExpirationDates.Parent = this;
            MyEffectiveDates.Parent = this;
            MyPeriodEnds.Parent = this;
            MyDeliveredOnDates.Parent = this;
            MyDateValidateds.Parent = this;
            MyDiagnosiss.Parent = this;
            MyPriorAuthorizations.Parent = this;
            MyDrugUseEvaluations.Parent = this;
            MyDrugCoverageStatusCodes.Parent = this;
            MyPriorAuthorizationStatuss.Parent = this;
            MyStructuredSIGs.Parent = this;
        }
        #endregion

        #region Constants
        /// <summary>
        /// Schema bounds for DrugDescription: exactly one is required. These properties, and the
        /// Get...MinCount and Get...MaxCount methods that return the same literals, only report the
        /// bounds. No Add or Insert method in this class compares a count against them before
        /// calling the DOM helpers.
        /// </summary>
        internal static int DrugDescriptionMinCount => 1;

        internal static int DrugDescriptionMaxCount => 1;

        /// <summary>
        /// Counted from the DOM on every access, so it reflects elements added or removed by any
        /// path, including direct XmlNode edits. The DrugDescription enumerator relies on this live
        /// value to know when to stop.
        /// </summary>
        internal int DrugDescriptionCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");

        /// <summary>
        /// Shortcut for the element at index 0. Because DrugDescription is required, input that
        /// follows the bounds has exactly this one.
        /// </summary>
        internal an__105M DrugDescription => GetDrugDescriptionAt(0);

        /// <summary>
        /// Method form of DrugDescriptionMinCount that returns the same literal. Each child kind
        /// has both a property form and a method form of its bounds and its count.
        /// </summary>
        internal static int GetDrugDescriptionMinCount()
        {
            return 1;
        }

        internal static int GetDrugDescriptionMaxCount()
        {
            return 1;
        }

        /// <summary>
        /// Same DOM query as the DrugDescriptionCount property, so the two always agree.
        /// </summary>
        internal int GetDrugDescriptionCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
        }

        /// <summary>
        /// Reports presence only. The index-based reads go straight to GetDomChildAt, so this is
        /// the check to make when absence is possible.
        /// </summary>
        internal bool HasDrugDescription()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
        }

        /// <summary>
        /// Returns a fresh an__105M from its parameterless constructor. It is not tied to any node
        /// and appears in the XML only when passed to AddDrugDescription, InsertDrugDescriptionAt
        /// or ReplaceDrugDescriptionAt.
        /// </summary>
        internal an__105M NewDrugDescription()
        {
            return new an__105M();
        }

        internal an__105M GetDrugDescriptionAt(int index)
        {
            // Text children are read in two steps: GetDomChildAt finds the index-th
            // DrugDescription element, and GetDomNodeValue takes its value. That string seeds a
            // new an__105M, which is given no node reference, so editing the returned value leaves
            // the document alone until it is written back with ReplaceDrugDescriptionAt.
            return new an__105M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index)));
        }

        /// <summary>
        /// The cursor is the raw XmlNode of the first DrugDescription. The AdjustPrefix loops treat
        /// a null result as meaning there is none.
        /// </summary>
        internal XmlNode GetStartingDrugDescriptionCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
        }

        /// <summary>
        /// Pairs with the starting cursor. A walk takes the first node, then repeatedly calls this
        /// with the current node until null, reaching each match through its sibling rather than by
        /// re-indexing.
        /// </summary>
        internal XmlNode GetAdvancedDrugDescriptionCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode);
        }

        internal an__105M GetDrugDescriptionValueAtCursor(XmlNode curNode)
        {
            // A null cursor means the walk has run past the last match. Reading from it raises
            // XmlException with the message Out of range instead of a NullReferenceException.
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // The cursor path reads InnerText directly, while GetDrugDescriptionAt goes through
            // GetDomNodeValue. The two give the same value only as far as those two return the
            // same string for the node.
            return new an__105M(curNode.InnerText);
        }

        /// <summary>
        /// Method twin of the DrugDescription property; it always reads index 0.
        /// </summary>
        internal an__105M GetDrugDescription()
        {
            return GetDrugDescriptionAt(0);
        }

        internal void RemoveDrugDescriptionAt(int index)
        {
            // The index counts DrugDescription children only, the same positions
            // GetDrugDescriptionAt and DrugDescriptionCount use.
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index);
        }

        internal void RemoveDrugDescription()
        {
            // Removes only the first DrugDescription, which is the whole set under a maximum of
            // one. The Diagnosis, DrugUseEvaluation, DrugCoverageStatusCode and StructuredSIG
            // removers instead loop until none remain.
            RemoveDrugDescriptionAt(0);
        }

        internal XmlNode AddDrugDescription(an__105M newValue)
        {
            // An an__105M that reports IsNull is skipped. Nothing is appended and null is returned
            // in place of a node, so the caller can tell whether anything was written.
            if (!newValue.IsNull())
            {
                // The text comes from ToString and goes to AppendDomChild as the content of a new
                // DrugDescription element, and the helper's result is returned.
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", newValue.ToString());
            }
            return null;
        }

        internal void InsertDrugDescriptionAt(an__105M newValue, int index)
        {
            if (!newValue.IsNull())
            {
                // Insert applies the same IsNull guard as Add but returns nothing, so a skipped
                // insert gives no sign. The index picks the position among existing
                // DrugDescription elements.
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
            }
        }

        internal void ReplaceDrugDescriptionAt(an__105M newValue, int index)
        {
            // Replace has no IsNull guard and always calls ToString on newValue, so a null
            // reference argument throws NullReferenceException here. A value that reports IsNull
            // is written as whatever its ToString yields.
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
        }
        /// <summary>
        /// DrugCoded is optional, with at most one occurrence. As a structured child, its accessors
        /// deal in DrugCodedType wrappers around nodes rather than in text values.
        /// </summary>
        internal static int DrugCodedMinCount => 0;

        internal static int DrugCodedMaxCount => 1;

        /// <summary>
        /// Live DOM count; 0 is valid here because the minimum is 0.
        /// </summary>
        internal int DrugCodedCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");

        /// <summary>
        /// Reads index 0 each time it is accessed. Because the element may be absent, HasDrugCoded
        /// is the check to make before this read.
        /// </summary>
        internal DrugCodedType DrugCoded => GetDrugCodedAt(0);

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
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
        }

        internal bool HasDrugCoded()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
        }

        internal DrugCodedType NewDrugCoded()
        {
            // Creates an element named DrugCoded in the messaging namespace through this node's
            // owner document. The element belongs to the same document but has no parent until it
            // is passed to AddDrugCoded, InsertDrugCodedAt or ReplaceDrugCodedAt. The XmlNode cast
            // selects the node-wrapping DrugCodedType constructor.
            return new DrugCodedType((XmlNode)domNode.OwnerDocument.CreateElement("DrugCoded", "http://www.surescripts.com/messaging"));
        }

        internal DrugCodedType GetDrugCodedAt(int index)
        {
            // Unlike the text children, the returned DrugCodedType is built from the child XmlNode
            // itself, not from its text.
            return new DrugCodedType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index));
        }

        internal XmlNode GetStartingDrugCodedCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
        }

        /// <summary>
        /// Advances to the next DrugCoded sibling of curNode; under a maximum of one, the second
        /// call on a valid document returns the end marker.
        /// </summary>
        internal XmlNode GetAdvancedDrugCodedCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode);
        }

        internal DrugCodedType GetDrugCodedValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // Structured cursors wrap the node directly, and no text is read here.
            return new DrugCodedType(curNode);
        }

        internal DrugCodedType GetDrugCoded()
        {
            return GetDrugCodedAt(0);
        }

        internal void RemoveDrugCodedAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index);
        }

        internal void RemoveDrugCoded()
        {
            // Removes the first DrugCoded, which covers the declared maximum of one.
            RemoveDrugCodedAt(0);
        }

        internal XmlNode AddDrugCoded(DrugCodedType newValue)
        {
            // Structured children go to AppendDomElement together with the whole wrapper, not a
            // string, and this path has no IsNull check. The helper's returned node is passed
            // back.
            return AppendDomElement("http://www.surescripts.com/messaging", "DrugCoded", newValue);
        }

        internal void InsertDrugCodedAt(DrugCodedType newValue, int index)
        {
            // Index-based insert of the wrapper's element under the name DrugCoded; nothing here
            // checks the count against DrugCodedMaxCount.
            InsertDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
        }

        internal void ReplaceDrugCodedAt(DrugCodedType newValue, int index)
        {
            // Replaces the DrugCoded at index with the element behind newValue, through
            // ReplaceDomElementAt.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
        }
        /// <summary>
        /// Quantity is required once. It is one of five children with a minimum of 1; the others
        /// are DrugDescription, Directions, Refills and Substitutions.
        /// </summary>
        internal static int QuantityMinCount => 1;

        internal static int QuantityMaxCount => 1;

        internal int QuantityCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");

        /// <summary>
        /// Reads the first Quantity as a QuantityType over that node.
        /// </summary>
        internal QuantityType Quantity => GetQuantityAt(0);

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
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
        }

        internal bool HasQuantity()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
        }

        internal QuantityType NewQuantity()
        {
            // Creates a Quantity element in this node's document with no parent, wrapped and ready
            // to be passed to AddQuantity or ReplaceQuantityAt.
            return new QuantityType((XmlNode)domNode.OwnerDocument.CreateElement("Quantity", "http://www.surescripts.com/messaging"));
        }

        internal QuantityType GetQuantityAt(int index)
        {
            // The index counts Quantity children only and is handed straight to GetDomChildAt.
            return new QuantityType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index));
        }

        internal XmlNode GetStartingQuantityCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
        }

        internal XmlNode GetAdvancedQuantityCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode);
        }

        internal QuantityType GetQuantityValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // Valid cursors are wrapped as QuantityType; a null cursor raises the Out of range
            // XmlException before this line.
            return new QuantityType(curNode);
        }

        internal QuantityType GetQuantity()
        {
            return GetQuantityAt(0);
        }

        internal void RemoveQuantityAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index);
        }

        internal void RemoveQuantity()
        {
            RemoveQuantityAt(0);
        }

        internal XmlNode AddQuantity(QuantityType newValue)
        {
            // AddQuantity does not compare QuantityCount with the maximum of one. Swapping out an
            // existing Quantity is done with ReplaceQuantityAt(newValue, 0).
            return AppendDomElement("http://www.surescripts.com/messaging", "Quantity", newValue);
        }

        internal void InsertQuantityAt(QuantityType newValue, int index)
        {
            // Places the new Quantity at index among existing Quantity elements.
            InsertDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
        }

        internal void ReplaceQuantityAt(QuantityType newValue, int index)
        {
            // Element-level replace: the node behind newValue takes the place of the Quantity at
            // index.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
        }
        /// <summary>
        /// DaysSupply is optional, at most one, and text-valued through the n__3M wrapper.
        /// </summary>
        internal static int DaysSupplyMinCount => 0;

        internal static int DaysSupplyMaxCount => 1;

        internal int DaysSupplyCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");

        /// <summary>
        /// Reads index 0, so HasDaysSupply is the check to make first, since the minimum is 0.
        /// </summary>
        internal n__3M DaysSupply => GetDaysSupplyAt(0);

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
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
        }

        internal bool HasDaysSupply()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
        }

        internal n__3M NewDaysSupply()
        {
            // Returns an n__3M from its parameterless constructor, with no link to the document.
            return new n__3M();
        }

        internal n__3M GetDaysSupplyAt(int index)
        {
            // Built from the string GetDomNodeValue returns for the chosen DaysSupply element; how
            // that text is held is up to the n__3M constructor.
            return new n__3M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index)));
        }

        internal XmlNode GetStartingDaysSupplyCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
        }

        internal XmlNode GetAdvancedDaysSupplyCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode);
        }

        internal n__3M GetDaysSupplyValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // The cursor form takes InnerText of the node instead of calling GetDomNodeValue.
            return new n__3M(curNode.InnerText);
        }

        internal n__3M GetDaysSupply()
        {
            return GetDaysSupplyAt(0);
        }

        internal void RemoveDaysSupplyAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index);
        }

        internal void RemoveDaysSupply()
        {
            RemoveDaysSupplyAt(0);
        }

        internal XmlNode AddDaysSupply(n__3M newValue)
        {
            // For an n__3M that reports IsNull, AddDaysSupply leaves the document unchanged and
            // returns null. Otherwise its ToString text becomes the content of the new element.
            if (!newValue.IsNull())
            {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", newValue.ToString());
            }
            return null;
        }

        internal void InsertDaysSupplyAt(n__3M newValue, int index)
        {
            if (!newValue.IsNull())
            {
                // Insert also skips a value that reports IsNull, without telling the caller.
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
            }
        }

        internal void ReplaceDaysSupplyAt(n__3M newValue, int index)
        {
            // Overwrites the DaysSupply at index with the ToString text. Unlike Add and Insert, it
            // does not skip a value that reports IsNull.
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
        }
        /// <summary>
        /// Directions is required exactly once and carried as an__140M text.
        /// </summary>
        internal static int DirectionsMinCount => 1;

        internal static int DirectionsMaxCount => 1;

        internal int DirectionsCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");

        /// <summary>
        /// First Directions as a fresh an__140M; with the element required, index 0 exists in
        /// documents that keep the bound.
        /// </summary>
        internal an__140M Directions => GetDirectionsAt(0);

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
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
        }

        internal bool HasDirections()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
        }

        internal an__140M NewDirections()
        {
            // Returns an an__140M made by its parameterless constructor; it reaches the XML only
            // through the Add, Insert or Replace methods.
            return new an__140M();
        }

        internal an__140M GetDirectionsAt(int index)
        {
            // Same two-step read as DrugDescription: locate the index-th Directions element, take
            // its value, and wrap it in a new an__140M.
            return new an__140M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index)));
        }

        internal XmlNode GetStartingDirectionsCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
        }

        internal XmlNode GetAdvancedDirectionsCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode);
        }

        internal an__140M GetDirectionsValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // The cursor read of Directions uses the node's InnerText; a null cursor has already
            // been refused with the Out of range XmlException.
            return new an__140M(curNode.InnerText);
        }

        internal an__140M GetDirections()
        {
            return GetDirectionsAt(0);
        }

        internal void RemoveDirectionsAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index);
        }

        internal void RemoveDirections()
        {
            RemoveDirectionsAt(0);
        }

        internal XmlNode AddDirections(an__140M newValue)
        {
            if (!newValue.IsNull())
            {
                // The element text is an__140M's ToString result. A value reporting IsNull never
                // reaches this line, and null is returned instead.
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", newValue.ToString());
            }
            return null;
        }

        internal void InsertDirectionsAt(an__140M newValue, int index)
        {
            if (!newValue.IsNull())
            {
                // The guarded insert puts the Directions text at index; skipped values leave the
                // children unchanged.
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
            }
        }

        internal void ReplaceDirectionsAt(an__140M newValue, int index)
        {
            // Replacement writes ToString directly, with no IsNull guard.
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
        }
        /// <summary>
        /// Note is optional, at most one, and carried as an__210 text.
        /// </summary>
        internal static int NoteMinCount => 0;

        internal static int NoteMaxCount => 1;

        internal int NoteCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");

        /// <summary>
        /// Reads index 0 through GetNoteAt, so it depends on a Note being present.
        /// </summary>
        internal an__210 Note => GetNoteAt(0);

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
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
        }

        internal bool HasNote()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
        }

        internal an__210 NewNote()
        {
            // Returns a new an__210 with no link to the document.
            return new an__210();
        }

        internal an__210 GetNoteAt(int index)
        {
            // The value is the text of the index-th Note, wrapped in a new an__210 each time.
            return new an__210(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index)));
        }

        internal XmlNode GetStartingNoteCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
        }

        internal XmlNode GetAdvancedNoteCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode);
        }

        internal an__210 GetNoteValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // The cursor path builds the an__210 from InnerText of the node it is given.
            return new an__210(curNode.InnerText);
        }

        internal an__210 GetNote()
        {
            return GetNoteAt(0);
        }

        internal void RemoveNoteAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index);
        }

        internal void RemoveNote()
        {
            // Removes by index 0 without checking first; HasNote tells whether there is anything
            // to remove.
            RemoveNoteAt(0);
        }

        internal XmlNode AddNote(an__210 newValue)
        {
            if (!newValue.IsNull())
            {
                // A non-null an__210 becomes a new Note element whose content is its ToString
                // text.
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", newValue.ToString());
            }
            return null;
        }

        internal void InsertNoteAt(an__210 newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
            }
        }

        internal void ReplaceNoteAt(an__210 newValue, int index)
        {
            // Writes ToString of newValue into the Note at index with no IsNull check.
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
        }
        /// <summary>
        /// Refills is required once and structured, wrapped as RefillsType8.
        /// </summary>
        internal static int RefillsMinCount => 1;

        internal static int RefillsMaxCount => 1;

        internal int RefillsCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");

        /// <summary>
        /// The required Refills at index 0, returned as a RefillsType8 around its node.
        /// </summary>
        internal RefillsType8 Refills => GetRefillsAt(0);

        internal static int GetRefillsMinCount()
        {
            return 1;
        }

        internal static int GetRefillsMaxCount()
        {
            return 1;
        }

        internal int GetRefillsCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
        }

        internal bool HasRefills()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
        }

        internal RefillsType8 NewRefills()
        {
            // Creates a Refills element in this document with no parent and wraps it as
            // RefillsType8 before it is passed to AddRefills.
            return new RefillsType8((XmlNode)domNode.OwnerDocument.CreateElement("Refills", "http://www.surescripts.com/messaging"));
        }

        internal RefillsType8 GetRefillsAt(int index)
        {
            // Wraps the index-th Refills node; the same RefillsType8 type is used in the
            // AdjustPrefix recursion.
            return new RefillsType8(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index));
        }

        internal XmlNode GetStartingRefillsCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
        }

        internal XmlNode GetAdvancedRefillsCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode);
        }

        internal RefillsType8 GetRefillsValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // A valid cursor becomes a RefillsType8 around that very node.
            return new RefillsType8(curNode);
        }

        internal RefillsType8 GetRefills()
        {
            return GetRefillsAt(0);
        }

        internal void RemoveRefillsAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index);
        }

        internal void RemoveRefills()
        {
            // Removes the first Refills; since the minimum is 1, this leaves the element missing
            // until a new one is added.
            RemoveRefillsAt(0);
        }

        internal XmlNode AddRefills(RefillsType8 newValue)
        {
            // Appends through AppendDomElement with no IsNull check, unlike the text children.
            return AppendDomElement("http://www.surescripts.com/messaging", "Refills", newValue);
        }

        internal void InsertRefillsAt(RefillsType8 newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
        }

        internal void ReplaceRefillsAt(RefillsType8 newValue, int index)
        {
            // Element-level replace of the Refills at index with the node behind newValue.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
        }
        /// <summary>
        /// Substitutions is required once. In this class it is handled as text: SubstitutionsType3
        /// values are built from the element's text and written back from ToString, and
        /// AdjustPrefix does not recurse into it.
        /// </summary>
        internal static int SubstitutionsMinCount => 1;

        internal static int SubstitutionsMaxCount => 1;

        internal int SubstitutionsCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");

        /// <summary>
        /// First Substitutions as a new SubstitutionsType3 built from its text.
        /// </summary>
        internal SubstitutionsType3 Substitutions => GetSubstitutionsAt(0);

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
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
        }

        internal bool HasSubstitutions()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
        }

        internal SubstitutionsType3 NewSubstitutions()
        {
            // A new SubstitutionsType3 from its parameterless constructor, with no node behind it.
            return new SubstitutionsType3();
        }

        internal SubstitutionsType3 GetSubstitutionsAt(int index)
        {
            // Reads the index-th Substitutions element's value through GetDomNodeValue and wraps
            // the string.
            return new SubstitutionsType3(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index)));
        }

        internal XmlNode GetStartingSubstitutionsCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
        }

        internal XmlNode GetAdvancedSubstitutionsCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode);
        }

        internal SubstitutionsType3 GetSubstitutionsValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // The cursor path uses InnerText of the given node.
            return new SubstitutionsType3(curNode.InnerText);
        }

        internal SubstitutionsType3 GetSubstitutions()
        {
            return GetSubstitutionsAt(0);
        }

        internal void RemoveSubstitutionsAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index);
        }

        internal void RemoveSubstitutions()
        {
            // Removes index 0; with a minimum of 1, this leaves the required element absent until
            // one is added back.
            RemoveSubstitutionsAt(0);
        }

        internal XmlNode AddSubstitutions(SubstitutionsType3 newValue)
        {
            if (!newValue.IsNull())
            {
                // A SubstitutionsType3 that reports IsNull is not written, and null is returned.
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", newValue.ToString());
            }
            return null;
        }

        internal void InsertSubstitutionsAt(SubstitutionsType3 newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
            }
        }

        internal void ReplaceSubstitutionsAt(SubstitutionsType3 newValue, int index)
        {
            // Replacement uses ToString of newValue and has no IsNull guard.
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
        }
        /// <summary>
        /// WrittenDate is optional and at most one. It and the six date children after it all use
        /// DateType wrappers around the element node.
        /// </summary>
        internal static int WrittenDateMinCount => 0;

        internal static int WrittenDateMaxCount => 1;

        internal int WrittenDateCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");

        /// <summary>
        /// Reads index 0, so it needs a WrittenDate to be present, since the minimum is 0.
        /// </summary>
        internal DateType WrittenDate => GetWrittenDateAt(0);

        internal static int GetWrittenDateMinCount()
        {
            return 0;
        }

        internal static int GetWrittenDateMaxCount()
        {
            return 1;
        }

        internal int GetWrittenDateCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
        }

        internal bool HasWrittenDate()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
        }

        internal DateType NewWrittenDate()
        {
            // Creates a WrittenDate element with no parent and wraps it as DateType. The element
            // name is set here rather than by DateType, which lets one DateType class serve all
            // seven date fields.
            return new DateType((XmlNode)domNode.OwnerDocument.CreateElement("WrittenDate", "http://www.surescripts.com/messaging"));
        }

        internal DateType GetWrittenDateAt(int index)
        {
            // Wraps the index-th WrittenDate node as DateType.
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index));
        }

        internal XmlNode GetStartingWrittenDateCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
        }

        internal XmlNode GetAdvancedWrittenDateCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode);
        }

        internal DateType GetWrittenDateValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // A valid cursor node is wrapped directly as DateType.
            return new DateType(curNode);
        }

        internal DateType GetWrittenDate()
        {
            return GetWrittenDateAt(0);
        }

        internal void RemoveWrittenDateAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index);
        }

        internal void RemoveWrittenDate()
        {
            RemoveWrittenDateAt(0);
        }

        internal XmlNode AddWrittenDate(DateType newValue)
        {
            // AppendDomElement receives the name WrittenDate separately from the DateType wrapper.
            return AppendDomElement("http://www.surescripts.com/messaging", "WrittenDate", newValue);
        }

        internal void InsertWrittenDateAt(DateType newValue, int index)
        {
            // Inserts the DateType's element at index among WrittenDate children.
            InsertDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
        }

        internal void ReplaceWrittenDateAt(DateType newValue, int index)
        {
            // Replaces the WrittenDate at index with the element behind newValue.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
        }
        /// <summary>
        /// LastFillDate: optional, at most one, DateType-backed, with the same accessor shape as
        /// WrittenDate.
        /// </summary>
        internal static int LastFillDateMinCount => 0;

        internal static int LastFillDateMaxCount => 1;

        internal int LastFillDateCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");

        /// <summary>
        /// First LastFillDate as DateType, read through index 0.
        /// </summary>
        internal DateType LastFillDate => GetLastFillDateAt(0);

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
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
        }

        internal bool HasLastFillDate()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
        }

        internal DateType NewLastFillDate()
        {
            // Creates a LastFillDate element in this document with no parent, wrapped as DateType.
            return new DateType((XmlNode)domNode.OwnerDocument.CreateElement("LastFillDate", "http://www.surescripts.com/messaging"));
        }

        internal DateType GetLastFillDateAt(int index)
        {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index));
        }

        internal XmlNode GetStartingLastFillDateCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
        }

        internal XmlNode GetAdvancedLastFillDateCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode);
        }

        internal DateType GetLastFillDateValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // A non-null cursor is wrapped as a DateType over the LastFillDate node.
            return new DateType(curNode);
        }

        internal DateType GetLastFillDate()
        {
            return GetLastFillDateAt(0);
        }

        internal void RemoveLastFillDateAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index);
        }

        internal void RemoveLastFillDate()
        {
            RemoveLastFillDateAt(0);
        }

        internal XmlNode AddLastFillDate(DateType newValue)
        {
            // Appends under the name LastFillDate with no IsNull check and no comparison against
            // the maximum of one.
            return AppendDomElement("http://www.surescripts.com/messaging", "LastFillDate", newValue);
        }

        internal void InsertLastFillDateAt(DateType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
        }

        internal void ReplaceLastFillDateAt(DateType newValue, int index)
        {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
        }
        /// <summary>
        /// ExpirationDate: optional, at most one, DateType-backed.
        /// </summary>
        internal static int ExpirationDateMinCount => 0;

        internal static int ExpirationDateMaxCount => 1;

        internal int ExpirationDateCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");

        /// <summary>
        /// First ExpirationDate, read through index 0.
        /// </summary>
        internal DateType ExpirationDate => GetExpirationDateAt(0);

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
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }

        internal bool HasExpirationDate()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }

        internal DateType NewExpirationDate()
        {
            // Creates an ExpirationDate element with no parent in this node's document.
            return new DateType((XmlNode)domNode.OwnerDocument.CreateElement("ExpirationDate", "http://www.surescripts.com/messaging"));
        }

        internal DateType GetExpirationDateAt(int index)
        {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index));
        }

        internal XmlNode GetStartingExpirationDateCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }

        internal XmlNode GetAdvancedExpirationDateCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode);
        }

        internal DateType GetExpirationDateValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new DateType(curNode);
        }

        internal DateType GetExpirationDate()
        {
            // Method form of the ExpirationDate property; both read index 0.
            return GetExpirationDateAt(0);
        }

        internal void RemoveExpirationDateAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index);
        }

        internal void RemoveExpirationDate()
        {
            RemoveExpirationDateAt(0);
        }

        internal XmlNode AddExpirationDate(DateType newValue)
        {
            // Appends the DateType's element under the name ExpirationDate.
            return AppendDomElement("http://www.surescripts.com/messaging", "ExpirationDate", newValue);
        }

        internal void InsertExpirationDateAt(DateType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
        }

        internal void ReplaceExpirationDateAt(DateType newValue, int index)
        {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
        }
        /// <summary>
        /// EffectiveDate: optional, at most one, DateType-backed.
        /// </summary>
        internal static int EffectiveDateMinCount => 0;

        internal static int EffectiveDateMaxCount => 1;

        internal int EffectiveDateCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");

        /// <summary>
        /// First EffectiveDate through GetEffectiveDateAt(0).
        /// </summary>
        internal DateType EffectiveDate => GetEffectiveDateAt(0);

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
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }

        internal bool HasEffectiveDate()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }

        internal DateType NewEffectiveDate()
        {
            // Creates an EffectiveDate element with no parent, wrapped as DateType.
            return new DateType((XmlNode)domNode.OwnerDocument.CreateElement("EffectiveDate", "http://www.surescripts.com/messaging"));
        }

        internal DateType GetEffectiveDateAt(int index)
        {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index));
        }

        internal XmlNode GetStartingEffectiveDateCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }

        internal XmlNode GetAdvancedEffectiveDateCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode);
        }

        internal DateType GetEffectiveDateValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // Wraps the cursor node once it has passed the null check.
            return new DateType(curNode);
        }

        internal DateType GetEffectiveDate()
        {
            return GetEffectiveDateAt(0);
        }

        internal void RemoveEffectiveDateAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index);
        }

        internal void RemoveEffectiveDate()
        {
            RemoveEffectiveDateAt(0);
        }

        internal XmlNode AddEffectiveDate(DateType newValue)
        {
            // Appends under EffectiveDate through AppendDomElement.
            return AppendDomElement("http://www.surescripts.com/messaging", "EffectiveDate", newValue);
        }

        internal void InsertEffectiveDateAt(DateType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
        }

        internal void ReplaceEffectiveDateAt(DateType newValue, int index)
        {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
        }
        /// <summary>
        /// PeriodEnd: optional, at most one, DateType-backed.
        /// </summary>
        internal static int PeriodEndMinCount => 0;

        internal static int PeriodEndMaxCount => 1;

        internal int PeriodEndCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");

        /// <summary>
        /// First PeriodEnd through index 0.
        /// </summary>
        internal DateType PeriodEnd => GetPeriodEndAt(0);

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
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
        }

        internal bool HasPeriodEnd()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
        }

        internal DateType NewPeriodEnd()
        {
            // Creates a PeriodEnd element with no parent in the owner document.
            return new DateType((XmlNode)domNode.OwnerDocument.CreateElement("PeriodEnd", "http://www.surescripts.com/messaging"));
        }

        internal DateType GetPeriodEndAt(int index)
        {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index));
        }

        internal XmlNode GetStartingPeriodEndCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
        }

        internal XmlNode GetAdvancedPeriodEndCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode);
        }

        internal DateType GetPeriodEndValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new DateType(curNode);
        }

        internal DateType GetPeriodEnd()
        {
            // Same read as the PeriodEnd property.
            return GetPeriodEndAt(0);
        }

        internal void RemovePeriodEndAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index);
        }

        internal void RemovePeriodEnd()
        {
            RemovePeriodEndAt(0);
        }

        internal XmlNode AddPeriodEnd(DateType newValue)
        {
            // Appends the DateType's element under the name PeriodEnd.
            return AppendDomElement("http://www.surescripts.com/messaging", "PeriodEnd", newValue);
        }

        internal void InsertPeriodEndAt(DateType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
        }

        internal void ReplacePeriodEndAt(DateType newValue, int index)
        {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
        }
        /// <summary>
        /// DeliveredOnDate: optional, at most one, DateType-backed.
        /// </summary>
        internal static int DeliveredOnDateMinCount => 0;

        internal static int DeliveredOnDateMaxCount => 1;

        internal int DeliveredOnDateCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");

        /// <summary>
        /// First DeliveredOnDate through index 0.
        /// </summary>
        internal DateType DeliveredOnDate => GetDeliveredOnDateAt(0);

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
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
        }

        internal bool HasDeliveredOnDate()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
        }

        internal DateType NewDeliveredOnDate()
        {
            // Creates a DeliveredOnDate element with no parent, wrapped as DateType.
            return new DateType((XmlNode)domNode.OwnerDocument.CreateElement("DeliveredOnDate", "http://www.surescripts.com/messaging"));
        }

        internal DateType GetDeliveredOnDateAt(int index)
        {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index));
        }

        internal XmlNode GetStartingDeliveredOnDateCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
        }

        internal XmlNode GetAdvancedDeliveredOnDateCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode);
        }

        internal DateType GetDeliveredOnDateValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // Wraps the cursor node as DateType.
            return new DateType(curNode);
        }

        internal DateType GetDeliveredOnDate()
        {
            return GetDeliveredOnDateAt(0);
        }

        internal void RemoveDeliveredOnDateAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index);
        }

        internal void RemoveDeliveredOnDate()
        {
            RemoveDeliveredOnDateAt(0);
        }

        internal XmlNode AddDeliveredOnDate(DateType newValue)
        {
            // Appends under DeliveredOnDate with no count or IsNull check.
            return AppendDomElement("http://www.surescripts.com/messaging", "DeliveredOnDate", newValue);
        }

        internal void InsertDeliveredOnDateAt(DateType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
        }

        internal void ReplaceDeliveredOnDateAt(DateType newValue, int index)
        {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
        }
        /// <summary>
        /// DateValidated: optional, at most one, the last of the seven DateType children.
        /// </summary>
        internal static int DateValidatedMinCount => 0;

        internal static int DateValidatedMaxCount => 1;

        internal int DateValidatedCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");

        /// <summary>
        /// First DateValidated through index 0.
        /// </summary>
        internal DateType DateValidated => GetDateValidatedAt(0);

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
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
        }

        internal bool HasDateValidated()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
        }

        internal DateType NewDateValidated()
        {
            // Creates a DateValidated element with no parent in this document.
            return new DateType((XmlNode)domNode.OwnerDocument.CreateElement("DateValidated", "http://www.surescripts.com/messaging"));
        }

        internal DateType GetDateValidatedAt(int index)
        {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index));
        }

        internal XmlNode GetStartingDateValidatedCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
        }

        internal XmlNode GetAdvancedDateValidatedCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode);
        }

        internal DateType GetDateValidatedValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // Wraps the DateValidated cursor node as DateType.
            return new DateType(curNode);
        }

        internal DateType GetDateValidated()
        {
            return GetDateValidatedAt(0);
        }

        internal void RemoveDateValidatedAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index);
        }

        internal void RemoveDateValidated()
        {
            RemoveDateValidatedAt(0);
        }

        internal XmlNode AddDateValidated(DateType newValue)
        {
            // Appends the DateType's element under the name DateValidated.
            return AppendDomElement("http://www.surescripts.com/messaging", "DateValidated", newValue);
        }

        internal void InsertDateValidatedAt(DateType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
        }

        internal void ReplaceDateValidatedAt(DateType newValue, int index)
        {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
        }
        /// <summary>
        /// Diagnosis allows zero to two occurrences; it is the only child whose maximum is two.
        /// </summary>
        internal static int DiagnosisMinCount => 0;

        internal static int DiagnosisMaxCount => 2;

        internal int DiagnosisCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");

        /// <summary>
        /// Returns only the first Diagnosis. A second one is reached through GetDiagnosisAt(1), the
        /// cursor pair or the MyDiagnosiss collection.
        /// </summary>
        internal DiagnosisType2 Diagnosis => GetDiagnosisAt(0);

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
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
        }

        internal bool HasDiagnosis()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
        }

        internal DiagnosisType2 NewDiagnosis()
        {
            // Creates a Diagnosis element with no parent, wrapped as DiagnosisType2.
            return new DiagnosisType2((XmlNode)domNode.OwnerDocument.CreateElement("Diagnosis", "http://www.surescripts.com/messaging"));
        }

        internal DiagnosisType2 GetDiagnosisAt(int index)
        {
            // Wraps the index-th Diagnosis node; valid indexes under the bounds are 0 and 1.
            return new DiagnosisType2(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index));
        }

        internal XmlNode GetStartingDiagnosisCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
        }

        internal XmlNode GetAdvancedDiagnosisCursor(XmlNode curNode)
        {
            // From the first Diagnosis this returns the second; from the second it returns the end
            // marker in a document that keeps the bound.
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode);
        }

        internal DiagnosisType2 GetDiagnosisValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // A valid cursor is wrapped as DiagnosisType2 over that node.
            return new DiagnosisType2(curNode);
        }

        internal DiagnosisType2 GetDiagnosis()
        {
            return GetDiagnosisAt(0);
        }

        internal void RemoveDiagnosisAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index);
        }

        internal void RemoveDiagnosis()
        {
            // Removes every Diagnosis, not just the first. Each pass deletes index 0 and the rest
            // shift down, so with two present the loop runs twice and stops once HasDiagnosis
            // reports false.
            while (HasDiagnosis() == true)
            {
                // Always index 0: removing at a growing index would skip elements as the remaining
                // ones shift down.
                RemoveDiagnosisAt(0);
            }
        }

        internal XmlNode AddDiagnosis(DiagnosisType2 newValue)
        {
            // Appends with no comparison against the maximum of two.
            return AppendDomElement("http://www.surescripts.com/messaging", "Diagnosis", newValue);
        }

        internal void InsertDiagnosisAt(DiagnosisType2 newValue, int index)
        {
            // Inserts the new Diagnosis at index among the existing ones; nothing here stops a
            // third from going in.
            InsertDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
        }

        internal void ReplaceDiagnosisAt(DiagnosisType2 newValue, int index)
        {
            // Replaces one Diagnosis by position and leaves the other in place.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
        }
        /// <summary>
        /// PriorAuthorization: optional, at most one, structured as PriorAuthorizationType.
        /// </summary>
        internal static int PriorAuthorizationMinCount => 0;

        internal static int PriorAuthorizationMaxCount => 1;

        internal int PriorAuthorizationCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");

        /// <summary>
        /// First PriorAuthorization through index 0.
        /// </summary>
        internal PriorAuthorizationType PriorAuthorization => GetPriorAuthorizationAt(0);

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
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
        }

        internal bool HasPriorAuthorization()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
        }

        internal PriorAuthorizationType NewPriorAuthorization()
        {
            // Creates a PriorAuthorization element with no parent, wrapped as
            // PriorAuthorizationType.
            return new PriorAuthorizationType((XmlNode)domNode.OwnerDocument.CreateElement("PriorAuthorization", "http://www.surescripts.com/messaging"));
        }

        internal PriorAuthorizationType GetPriorAuthorizationAt(int index)
        {
            return new PriorAuthorizationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index));
        }

        internal XmlNode GetStartingPriorAuthorizationCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
        }

        internal XmlNode GetAdvancedPriorAuthorizationCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode);
        }

        internal PriorAuthorizationType GetPriorAuthorizationValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // Wraps the cursor node directly.
            return new PriorAuthorizationType(curNode);
        }

        internal PriorAuthorizationType GetPriorAuthorization()
        {
            return GetPriorAuthorizationAt(0);
        }

        internal void RemovePriorAuthorizationAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index);
        }

        internal void RemovePriorAuthorization()
        {
            // Single removal at index 0, matching the maximum of one.
            RemovePriorAuthorizationAt(0);
        }

        internal XmlNode AddPriorAuthorization(PriorAuthorizationType newValue)
        {
            // Appends through AppendDomElement with no IsNull check.
            return AppendDomElement("http://www.surescripts.com/messaging", "PriorAuthorization", newValue);
        }

        internal void InsertPriorAuthorizationAt(PriorAuthorizationType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
        }

        internal void ReplacePriorAuthorizationAt(PriorAuthorizationType newValue, int index)
        {
            // Element-level replace at index.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
        }
        /// <summary>
        /// DrugUseEvaluation allows up to five occurrences.
        /// </summary>
        internal static int DrugUseEvaluationMinCount => 0;

        internal static int DrugUseEvaluationMaxCount => 5;

        internal int DrugUseEvaluationCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");

        /// <summary>
        /// Returns only the first DrugUseEvaluation; the others are reached by index, cursor or
        /// MyDrugUseEvaluations.
        /// </summary>
        internal DrugUseEvaluationType DrugUseEvaluation => GetDrugUseEvaluationAt(0);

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
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
        }

        internal bool HasDrugUseEvaluation()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
        }

        internal DrugUseEvaluationType NewDrugUseEvaluation()
        {
            // Creates a DrugUseEvaluation element with no parent, wrapped as
            // DrugUseEvaluationType.
            return new DrugUseEvaluationType((XmlNode)domNode.OwnerDocument.CreateElement("DrugUseEvaluation", "http://www.surescripts.com/messaging"));
        }

        internal DrugUseEvaluationType GetDrugUseEvaluationAt(int index)
        {
            // Wraps the index-th node; positions 0 to 4 lie within the declared bound.
            return new DrugUseEvaluationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index));
        }

        internal XmlNode GetStartingDrugUseEvaluationCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
        }

        internal XmlNode GetAdvancedDrugUseEvaluationCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode);
        }

        internal DrugUseEvaluationType GetDrugUseEvaluationValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // Wraps the cursor node directly.
            return new DrugUseEvaluationType(curNode);
        }

        internal DrugUseEvaluationType GetDrugUseEvaluation()
        {
            return GetDrugUseEvaluationAt(0);
        }

        internal void RemoveDrugUseEvaluationAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index);
        }

        internal void RemoveDrugUseEvaluation()
        {
            // Clears all DrugUseEvaluation children by deleting the first one repeatedly. With
            // five present, for example, it removes five times and then HasDrugUseEvaluation
            // returns false.
            while (HasDrugUseEvaluation() == true)
            {
                RemoveDrugUseEvaluationAt(0);
            }
        }

        internal XmlNode AddDrugUseEvaluation(DrugUseEvaluationType newValue)
        {
            // Appends with no comparison against the maximum of five.
            return AppendDomElement("http://www.surescripts.com/messaging", "DrugUseEvaluation", newValue);
        }

        internal void InsertDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index)
        {
            // Inserts at index among DrugUseEvaluation children.
            InsertDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
        }

        internal void ReplaceDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index)
        {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
        }
        /// <summary>
        /// Up to five text-valued DrugCoverageStatusCode children, carried as
        /// DrugCoverageStatusCodeType2.
        /// </summary>
        internal static int DrugCoverageStatusCodeMinCount => 0;

        internal static int DrugCoverageStatusCodeMaxCount => 5;

        internal int DrugCoverageStatusCodeCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");

        /// <summary>
        /// The first code only, built from its text; the others are reached by index or through the
        /// collection.
        /// </summary>
        internal DrugCoverageStatusCodeType2 DrugCoverageStatusCode => GetDrugCoverageStatusCodeAt(0);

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
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
        }

        internal bool HasDrugCoverageStatusCode()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
        }

        internal DrugCoverageStatusCodeType2 NewDrugCoverageStatusCode()
        {
            // A new DrugCoverageStatusCodeType2 with no node behind it.
            return new DrugCoverageStatusCodeType2();
        }

        internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeAt(int index)
        {
            // Each code is read as text through GetDomNodeValue and wrapped anew.
            return new DrugCoverageStatusCodeType2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index)));
        }

        internal XmlNode GetStartingDrugCoverageStatusCodeCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
        }

        internal XmlNode GetAdvancedDrugCoverageStatusCodeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode);
        }

        internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // The cursor path builds the value from InnerText.
            return new DrugCoverageStatusCodeType2(curNode.InnerText);
        }

        internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCode()
        {
            return GetDrugCoverageStatusCodeAt(0);
        }

        internal void RemoveDrugCoverageStatusCodeAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index);
        }

        internal void RemoveDrugCoverageStatusCode()
        {
            // Loops removing index 0 until none remain, as the multi-valued bound calls for. The
            // text-valued kinds with a maximum of one remove a single element instead.
            while (HasDrugCoverageStatusCode() == true)
            {
                RemoveDrugCoverageStatusCodeAt(0);
            }
        }

        internal XmlNode AddDrugCoverageStatusCode(DrugCoverageStatusCodeType2 newValue)
        {
            // A value that reports IsNull is not appended, and null is returned.
            if (!newValue.IsNull())
            {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", newValue.ToString());
            }
            return null;
        }

        internal void InsertDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index)
        {
            if (!newValue.IsNull())
            {
                // The guarded insert writes ToString text at index.
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
            }
        }

        internal void ReplaceDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index)
        {
            // Replace writes ToString with no IsNull guard.
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
        }
        /// <summary>
        /// PriorAuthorizationStatus is optional, at most one, and text-valued as
        /// PriorAuthorizationStatusType.
        /// </summary>
        internal static int PriorAuthorizationStatusMinCount => 0;

        internal static int PriorAuthorizationStatusMaxCount => 1;

        internal int PriorAuthorizationStatusCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");

        /// <summary>
        /// First PriorAuthorizationStatus as a value built from its text.
        /// </summary>
        internal PriorAuthorizationStatusType PriorAuthorizationStatus => GetPriorAuthorizationStatusAt(0);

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
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
        }

        internal bool HasPriorAuthorizationStatus()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
        }

        internal PriorAuthorizationStatusType NewPriorAuthorizationStatus()
        {
            // A new PriorAuthorizationStatusType from its parameterless constructor, with no link
            // to the document.
            return new PriorAuthorizationStatusType();
        }

        internal PriorAuthorizationStatusType GetPriorAuthorizationStatusAt(int index)
        {
            // Text read through GetDomNodeValue and wrapped in a new PriorAuthorizationStatusType.
            return new PriorAuthorizationStatusType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index)));
        }

        internal XmlNode GetStartingPriorAuthorizationStatusCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
        }

        internal XmlNode GetAdvancedPriorAuthorizationStatusCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode);
        }

        internal PriorAuthorizationStatusType GetPriorAuthorizationStatusValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // The cursor path reads InnerText.
            return new PriorAuthorizationStatusType(curNode.InnerText);
        }

        internal PriorAuthorizationStatusType GetPriorAuthorizationStatus()
        {
            return GetPriorAuthorizationStatusAt(0);
        }

        internal void RemovePriorAuthorizationStatusAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index);
        }

        internal void RemovePriorAuthorizationStatus()
        {
            // Single removal at index 0, since the maximum is one.
            RemovePriorAuthorizationStatusAt(0);
        }

        internal XmlNode AddPriorAuthorizationStatus(PriorAuthorizationStatusType newValue)
        {
            // Skips values that report IsNull and returns null for them.
            if (!newValue.IsNull())
            {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", newValue.ToString());
            }
            return null;
        }

        internal void InsertPriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
            }
        }

        internal void ReplacePriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index)
        {
            // Writes ToString of newValue at index with no IsNull check.
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
        }
        /// <summary>
        /// StructuredSIG is optional, with any number allowed.
        /// </summary>
        internal static int StructuredSIGMinCount => 0;

        /// <summary>
        /// The maximum is the largest int value, so no count a caller can build reaches it.
        /// </summary>
        internal static int StructuredSIGMaxCount => Int32.MaxValue;

        internal int StructuredSIGCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");

        /// <summary>
        /// Returns only the first StructuredSIG as SIGType.
        /// </summary>
        internal SIGType StructuredSIG => GetStructuredSIGAt(0);

        internal static int GetStructuredSIGMinCount()
        {
            return 0;
        }

        internal static int GetStructuredSIGMaxCount()
        {
            return Int32.MaxValue;
        }

        internal int GetStructuredSIGCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
        }

        internal bool HasStructuredSIG()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
        }

        internal SIGType NewStructuredSIG()
        {
            // Creates a StructuredSIG element with no parent, wrapped as SIGType.
            return new SIGType((XmlNode)domNode.OwnerDocument.CreateElement("StructuredSIG", "http://www.surescripts.com/messaging"));
        }

        internal SIGType GetStructuredSIGAt(int index)
        {
            // Wraps the index-th StructuredSIG node.
            return new SIGType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index));
        }

        internal XmlNode GetStartingStructuredSIGCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
        }

        internal XmlNode GetAdvancedStructuredSIGCursor(XmlNode curNode)
        {
            // The sibling-to-sibling walk is the route that avoids locating each element by index
            // again.
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode);
        }

        internal SIGType GetStructuredSIGValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // Wraps a valid cursor node as SIGType.
            return new SIGType(curNode);
        }

        internal SIGType GetStructuredSIG()
        {
            return GetStructuredSIGAt(0);
        }

        internal void RemoveStructuredSIGAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index);
        }

        internal void RemoveStructuredSIG()
        {
            // With n StructuredSIG children this runs n times. With three, for example, it removes
            // index 0 three times and HasStructuredSIG then reports false.
            while (HasStructuredSIG() == true)
            {
                // Index 0 each time because the remaining children shift down after every removal.
                RemoveStructuredSIGAt(0);
            }
        }

        internal XmlNode AddStructuredSIG(SIGType newValue)
        {
            // Appends with no count check, in keeping with the unbounded maximum.
            return AppendDomElement("http://www.surescripts.com/messaging", "StructuredSIG", newValue);
        }

        internal void InsertStructuredSIGAt(SIGType newValue, int index)
        {
            // Inserts at index among StructuredSIG children.
            InsertDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
        }

        internal void ReplaceStructuredSIGAt(SIGType newValue, int index)
        {
            // Replaces the StructuredSIG at index with the node behind newValue.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
        }
        #endregion

        #region Collection Accessors
        /// <summary>
        /// Lets a foreach over MyDrugDescriptions walk the DrugDescription children. It keeps only
        /// the parent link set by SetCollectionParents, and each GetEnumerator call makes a fresh
        /// enumerator, so two loops can run side by side without sharing a position.
        /// </summary>
        internal class DrugDescriptionCollection : IEnumerable
        {
            /// <summary>
            /// Null until SetCollectionParents runs; the enumerator it creates then fails on its
            /// first MoveNext.
            /// </summary>
            private RxChangeDispensedMedicationType parent;
            /// <summary>
            /// Write-only, so the parent cannot be read back through the collection.
            /// </summary>
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            /// <summary>
            /// Explicit non-generic IEnumerable implementation. A foreach on the collection's own
            /// type binds to the internal GetEnumerator below, which returns the concrete
            /// enumerator and so the typed Current.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            /// <summary>
            /// Each call starts a new walk from before the first element.
            /// </summary>
            internal DrugDescriptionEnumerator GetEnumerator()
            {
                return new DrugDescriptionEnumerator(parent);
            }
        }

        /// <summary>
        /// Index-based enumerator: nIndex starts at -1 so the first MoveNext lands on 0. Every
        /// MoveNext compares with the live DrugDescriptionCount rather than a snapshot.
        /// </summary>
        internal class DrugDescriptionEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            /// <summary>
            /// Position among DrugDescription children; -1 means before the first.
            /// </summary>
            private int nIndex;
            internal DrugDescriptionEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                // Starting at -1 means Current is not valid until MoveNext has returned true.
                nIndex = -1;
            }

            /// <summary>
            /// Each read of Current builds a new an__105M from the DOM. Reading before the first
            /// MoveNext passes -1 to GetDrugDescriptionAt.
            /// </summary>
            internal an__105M Current => parent.GetDrugDescriptionAt(nIndex);

            public void Reset()
            {
                // Back to before the first element; the count is not cached, so nothing else needs
                // clearing.
                nIndex = -1;
            }

            public bool MoveNext()
            {
                // Example: with one DrugDescription, the first call moves nIndex from -1 to 0 and
                // returns true, since 0 < 1. The second moves it to 1 and returns false, and later
                // calls keep incrementing and keep returning false.
                nIndex++;
                // The count is re-read on each call, so elements appended during the walk are
                // still reached.
                return (nIndex < parent.DrugDescriptionCount);
            }
            /// <summary>
            /// The non-generic Current forwards to the typed one, which reads the element again.
            /// </summary>
            Object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Same pattern for DrugCoded: a parent link and a fresh enumerator per foreach.
        /// </summary>
        internal class DrugCodedCollection : IEnumerable
        {
            private RxChangeDispensedMedicationType parent;
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal DrugCodedEnumerator GetEnumerator()
            {
                return new DrugCodedEnumerator(parent);
            }
        }

        /// <summary>
        /// Walks DrugCoded children by index against the live DrugCodedCount.
        /// </summary>
        internal class DrugCodedEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            private int nIndex;
            internal DrugCodedEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Returns a DrugCodedType around the node at the current index, found again on each
            /// read.
            /// </summary>
            internal DrugCodedType Current => parent.GetDrugCodedAt(nIndex);

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // With no DrugCoded present, the first call compares 0 < 0 and the loop body never
                // runs.
                return (nIndex < parent.DrugCodedCount);
            }
            Object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Collection for the single required Quantity.
        /// </summary>
        internal class QuantityCollection : IEnumerable
        {
            private RxChangeDispensedMedicationType parent;
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal QuantityEnumerator GetEnumerator()
            {
                return new QuantityEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk over Quantity children.
        /// </summary>
        internal class QuantityEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            private int nIndex;
            internal QuantityEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Current wraps the Quantity node at nIndex.
            /// </summary>
            internal QuantityType Current => parent.GetQuantityAt(nIndex);

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // A document that keeps the bound gives exactly one true result here.
                return (nIndex < parent.QuantityCount);
            }
            Object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Collection for the optional DaysSupply text child.
        /// </summary>
        internal class DaysSupplyCollection : IEnumerable
        {
            private RxChangeDispensedMedicationType parent;
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal DaysSupplyEnumerator GetEnumerator()
            {
                return new DaysSupplyEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk over DaysSupply elements.
        /// </summary>
        internal class DaysSupplyEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            private int nIndex;
            internal DaysSupplyEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Current yields a new n__3M built from the element's text on each read.
            /// </summary>
            internal n__3M Current => parent.GetDaysSupplyAt(nIndex);

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.DaysSupplyCount);
            }
            Object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Collection for the required Directions text child.
        /// </summary>
        internal class DirectionsCollection : IEnumerable
        {
            private RxChangeDispensedMedicationType parent;
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal DirectionsEnumerator GetEnumerator()
            {
                return new DirectionsEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk over Directions elements.
        /// </summary>
        internal class DirectionsEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            private int nIndex;
            internal DirectionsEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Current is an an__140M re-read from the DOM at nIndex.
            /// </summary>
            internal an__140M Current => parent.GetDirectionsAt(nIndex);

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.DirectionsCount);
            }
            Object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Collection for the optional Note.
        /// </summary>
        internal class NoteCollection : IEnumerable
        {
            private RxChangeDispensedMedicationType parent;
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal NoteEnumerator GetEnumerator()
            {
                return new NoteEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk over Note elements.
        /// </summary>
        internal class NoteEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            private int nIndex;
            internal NoteEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Current is a new an__210 from the Note text at nIndex.
            /// </summary>
            internal an__210 Current => parent.GetNoteAt(nIndex);

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.NoteCount);
            }
            Object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Collection for the required Refills.
        /// </summary>
        internal class RefillsCollection : IEnumerable
        {
            private RxChangeDispensedMedicationType parent;
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal RefillsEnumerator GetEnumerator()
            {
                return new RefillsEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk over Refills elements.
        /// </summary>
        internal class RefillsEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            private int nIndex;
            internal RefillsEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Current wraps the Refills node at nIndex as RefillsType8.
            /// </summary>
            internal RefillsType8 Current => parent.GetRefillsAt(nIndex);

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.RefillsCount);
            }
            Object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Collection for Substitutions, which is read as text.
        /// </summary>
        internal class SubstitutionsCollection : IEnumerable
        {
            private RxChangeDispensedMedicationType parent;
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal SubstitutionsEnumerator GetEnumerator()
            {
                return new SubstitutionsEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk over Substitutions elements.
        /// </summary>
        internal class SubstitutionsEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            private int nIndex;
            internal SubstitutionsEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Current is a SubstitutionsType3 built from the element text, not from the node.
            /// </summary>
            internal SubstitutionsType3 Current => parent.GetSubstitutionsAt(nIndex);

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.SubstitutionsCount);
            }
            Object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Collection for WrittenDate.
        /// </summary>
        internal class WrittenDateCollection : IEnumerable
        {
            private RxChangeDispensedMedicationType parent;
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal WrittenDateEnumerator GetEnumerator()
            {
                return new WrittenDateEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk over WrittenDate elements.
        /// </summary>
        internal class WrittenDateEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            private int nIndex;
            internal WrittenDateEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Current wraps the WrittenDate node as DateType.
            /// </summary>
            internal DateType Current => parent.GetWrittenDateAt(nIndex);

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.WrittenDateCount);
            }
            Object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Collection for LastFillDate.
        /// </summary>
        internal class LastFillDateCollection : IEnumerable
        {
            private RxChangeDispensedMedicationType parent;
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal LastFillDateEnumerator GetEnumerator()
            {
                return new LastFillDateEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk over LastFillDate elements, stopping at the live count.
        /// </summary>
        internal class LastFillDateEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            private int nIndex;
            internal LastFillDateEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal DateType Current => parent.GetLastFillDateAt(nIndex);

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.LastFillDateCount);
            }
            Object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Collection for ExpirationDate.
        /// </summary>
        internal class ExpirationDateCollection : IEnumerable
        {
            private RxChangeDispensedMedicationType parent;
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal ExpirationDateEnumerator GetEnumerator()
            {
                return new ExpirationDateEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk over ExpirationDate elements, stopping at the live count.
        /// </summary>
        internal class ExpirationDateEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            private int nIndex;
            internal ExpirationDateEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal DateType Current => parent.GetExpirationDateAt(nIndex);

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.ExpirationDateCount);
            }
            Object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Collection for EffectiveDate.
        /// </summary>
        internal class EffectiveDateCollection : IEnumerable
        {
            private RxChangeDispensedMedicationType parent;
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal EffectiveDateEnumerator GetEnumerator()
            {
                return new EffectiveDateEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk over EffectiveDate elements.
        /// </summary>
        internal class EffectiveDateEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            private int nIndex;
            internal EffectiveDateEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal DateType Current => parent.GetEffectiveDateAt(nIndex);

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.EffectiveDateCount);
            }
            Object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Collection for PeriodEnd.
        /// </summary>
        internal class PeriodEndCollection : IEnumerable
        {
            private RxChangeDispensedMedicationType parent;
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal PeriodEndEnumerator GetEnumerator()
            {
                return new PeriodEndEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk over PeriodEnd elements.
        /// </summary>
        internal class PeriodEndEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            private int nIndex;
            internal PeriodEndEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal DateType Current => parent.GetPeriodEndAt(nIndex);

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.PeriodEndCount);
            }
            Object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Collection for DeliveredOnDate.
        /// </summary>
        internal class DeliveredOnDateCollection : IEnumerable
        {
            private RxChangeDispensedMedicationType parent;
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal DeliveredOnDateEnumerator GetEnumerator()
            {
                return new DeliveredOnDateEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk over DeliveredOnDate elements.
        /// </summary>
        internal class DeliveredOnDateEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            private int nIndex;
            internal DeliveredOnDateEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal DateType Current => parent.GetDeliveredOnDateAt(nIndex);

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.DeliveredOnDateCount);
            }
            Object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Collection for DateValidated.
        /// </summary>
        internal class DateValidatedCollection : IEnumerable
        {
            private RxChangeDispensedMedicationType parent;
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal DateValidatedEnumerator GetEnumerator()
            {
                return new DateValidatedEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk over DateValidated elements.
        /// </summary>
        internal class DateValidatedEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            private int nIndex;
            internal DateValidatedEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal DateType Current => parent.GetDateValidatedAt(nIndex);

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.DateValidatedCount);
            }
            Object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Collection for Diagnosis, the first of the multi-valued children.
        /// </summary>
        internal class DiagnosisCollection : IEnumerable
        {
            private RxChangeDispensedMedicationType parent;
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal DiagnosisEnumerator GetEnumerator()
            {
                return new DiagnosisEnumerator(parent);
            }
        }

        /// <summary>
        /// Positions and counts are re-read live, so removing a Diagnosis during the walk shifts
        /// the ones after it.
        /// </summary>
        internal class DiagnosisEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            private int nIndex;
            internal DiagnosisEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Current wraps the Diagnosis node at nIndex as DiagnosisType2.
            /// </summary>
            internal DiagnosisType2 Current => parent.GetDiagnosisAt(nIndex);

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // Example: with two Diagnosis children, removing index 0 after the first MoveNext
                // leaves one. The next call sets nIndex to 1, compares 1 < 1, and ends without
                // visiting the former second element.
                return (nIndex < parent.DiagnosisCount);
            }
            Object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Collection for PriorAuthorization.
        /// </summary>
        internal class PriorAuthorizationCollection : IEnumerable
        {
            private RxChangeDispensedMedicationType parent;
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal PriorAuthorizationEnumerator GetEnumerator()
            {
                return new PriorAuthorizationEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk over PriorAuthorization elements.
        /// </summary>
        internal class PriorAuthorizationEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            private int nIndex;
            internal PriorAuthorizationEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal PriorAuthorizationType Current => parent.GetPriorAuthorizationAt(nIndex);

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.PriorAuthorizationCount);
            }
            Object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Collection for up to five DrugUseEvaluation children.
        /// </summary>
        internal class DrugUseEvaluationCollection : IEnumerable
        {
            private RxChangeDispensedMedicationType parent;
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal DrugUseEvaluationEnumerator GetEnumerator()
            {
                return new DrugUseEvaluationEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk over DrugUseEvaluation elements.
        /// </summary>
        internal class DrugUseEvaluationEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            private int nIndex;
            internal DrugUseEvaluationEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal DrugUseEvaluationType Current => parent.GetDrugUseEvaluationAt(nIndex);

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // With five present, this returns true for nIndex 0 through 4 and false at 5.
                return (nIndex < parent.DrugUseEvaluationCount);
            }
            Object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Collection for the text-valued DrugCoverageStatusCode children.
        /// </summary>
        internal class DrugCoverageStatusCodeCollection : IEnumerable
        {
            private RxChangeDispensedMedicationType parent;
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal DrugCoverageStatusCodeEnumerator GetEnumerator()
            {
                return new DrugCoverageStatusCodeEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk over DrugCoverageStatusCode elements.
        /// </summary>
        internal class DrugCoverageStatusCodeEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            private int nIndex;
            internal DrugCoverageStatusCodeEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Current is a new DrugCoverageStatusCodeType2 built from the text at nIndex.
            /// </summary>
            internal DrugCoverageStatusCodeType2 Current => parent.GetDrugCoverageStatusCodeAt(nIndex);

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.DrugCoverageStatusCodeCount);
            }
            Object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Collection for PriorAuthorizationStatus.
        /// </summary>
        internal class PriorAuthorizationStatusCollection : IEnumerable
        {
            private RxChangeDispensedMedicationType parent;
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal PriorAuthorizationStatusEnumerator GetEnumerator()
            {
                return new PriorAuthorizationStatusEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk over PriorAuthorizationStatus elements.
        /// </summary>
        internal class PriorAuthorizationStatusEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            private int nIndex;
            internal PriorAuthorizationStatusEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal PriorAuthorizationStatusType Current => parent.GetPriorAuthorizationStatusAt(nIndex);

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.PriorAuthorizationStatusCount);
            }
            Object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Collection for the unbounded StructuredSIG children.
        /// </summary>
        internal class StructuredSIGCollection : IEnumerable
        {
            private RxChangeDispensedMedicationType parent;
            internal RxChangeDispensedMedicationType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal StructuredSIGEnumerator GetEnumerator()
            {
                return new StructuredSIGEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk over StructuredSIG elements.
        /// </summary>
        internal class StructuredSIGEnumerator : IEnumerator
        {
            private readonly RxChangeDispensedMedicationType parent;
            private int nIndex;
            internal StructuredSIGEnumerator(RxChangeDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Each step finds the element by position through GetStructuredSIGAt, rather than
            /// following sibling links as the cursor methods do.
            /// </summary>
            internal SIGType Current => parent.GetStructuredSIGAt(nIndex);

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // Stops once nIndex reaches the live StructuredSIGCount; with three children it
                // returns true three times.
                return (nIndex < parent.StructuredSIGCount);
            }
            Object IEnumerator.Current => Current;
        }
        #endregion
    }
}

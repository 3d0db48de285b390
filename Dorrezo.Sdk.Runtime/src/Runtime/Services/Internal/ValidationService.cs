/*
 * Checks a domain object against the metadata constraints supplied by its metadata provider and
 * returns every violation found. Public Validate loads or reuses the provider's metadata
 * repository and resolves the type nodes for an optional rule set. It then walks the object graph
 * breadth-first into the shared _Graph dictionary, which maps each property node to every place
 * that property was read. Each recorded value is checked against its property node's constraints,
 * dispatched by constraint type. Collection and conditional constraints look up other properties
 * in _Graph, so the whole graph must be built before any check runs. Init has to run first,
 * because it supplies the repository, code resolver and configuration services.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Reflection;
using System.Globalization;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Services.Validation;
using Dorrezo.Sdk.Runtime.Spi;
using Dorrezo.Sdk.Runtime.Services.Internal.Validation;

namespace Dorrezo.Sdk.Runtime.Services.Internal
{
    /// <summary>
    /// A service which is responible for validating domain object instances.
    /// </summary>
#pragma warning disable 1591    // this stops the compiler complaining that public members are not documented

    internal class ValidationService : IValidationService, IInitializable
    {
        #region Private Fields
        /// <summary>
        /// Set in Init from the context. Metadata loading, message lookup, coded-value checks and
        /// the disable switch all read these, so Init has to run before any public method.
        /// </summary>
        IRepositoryService _RepositoryService;
        ICodeResolverService _CodeResolverService;
        IConfigurationService _ConfigurationService;
        /// <summary>
        /// Both readers call LoadMetaDataRepository first, which overwrites this value, possibly
        /// with null, before it is used.
        /// </summary>
        private MetaDataRepository _Repository = new MetaDataRepository();
        /// <summary>
        /// _MetaDataContext and _DisplayLanguage come from the service qualifier in Init and stay
        /// null when the qualifier is not a ValidationServiceQualifier. The context is passed to
        /// repository lookups. The language is passed to display-name resolution, where null
        /// becomes an empty string.
        /// </summary>
        string _MetaDataContext;
        string _DisplayLanguage;
        /// <summary>
        /// Maps each property node to every graph item recorded for it during the last BuildGraph.
        /// It is cleared at the start of each build, so it reflects only the object currently being
        /// validated, and it is shared by the collection and conditional checks.
        /// </summary>
        Dictionary<MetaDataPropertyNode, List<GraphItem>> _Graph = new Dictionary<MetaDataPropertyNode, List<GraphItem>>();
        bool _InitiallyLoaded;
        /// <summary>
        /// Roots of metadata providers already loaded into the repository service by this instance.
        /// A root in this list is never loaded from its provider again.
        /// </summary>
        List<string> _LoadedRoots = new List<string>();
        /// <summary>
        /// Created anew on each Validate call from the provider's vocabulary identifier and reused
        /// by every GetCustomMessage call during that validation. Its Extension is overwritten for
        /// each message lookup.
        /// </summary>
        CustomMessageVocabularyIdentifier _CustomMessageVocabularyIdentifier;
        #endregion

        #region Private Methods

        /// <summary>
        /// Breadth-first walk that records a GraphItem for every metadata property found on every
        /// reachable object. Each queue entry pairs an object with the type node that describes it
        /// and its path from the root. Each property node that names a real property adds an item
        /// holding the value read by reflection, and non-null values are queued once per child type
        /// node. For example, a root Order whose Lines hold [a, null, b], with one child type node,
        /// queues a with segments Order, Lines[0] and b with Order, Lines[1].
        /// </summary>
        private void BuildGraph(ICollection<MetaDataTypeNode> meta, object obj)
        {
            // Clearing keeps items of a previously validated object out of this object's checks.
            _Graph.Clear();

            Queue<QueueItem> objects = new Queue<QueueItem>();

            // The root path has one segment, the runtime type name of the object, and every root
            // type node starts from that same path.
            List<PathSegment> pathSegments = new List<PathSegment>();
            pathSegments.Add(new PathSegment(obj.GetType().Name));

            // Every top-level type node is applied to the same root object, so a property
            // described by several type nodes is visited once per node.
            foreach (MetaDataTypeNode node in meta)
                objects.Enqueue(new QueueItem(node, obj, new Path(pathSegments)));

            while (objects.Count > 0)
            {
                QueueItem item = objects.Dequeue();

                // Properties are looked up on the runtime type of the container, not on a declared
                // type, so members added by derived classes are found.
                Type type = item.Container.GetType();

                foreach (MetaDataPropertyNode propNode in item.MetaDataTypeNode.Properties)
                {
                    // A property node with no matching public property on the container is skipped
                    // without notice. It adds no graph item, so its constraints, including
                    // mandatory ones, are never checked for that container.
                    PropertyInfo propInfo = type.GetProperty(propNode.Name);

                    if (propInfo != null)
                    {
                        object o = propInfo.GetValue(item.Container, null);

                        // Items for the same property node from different containers accumulate in
                        // one list, for example the same property of every element in a
                        // collection.
                        if (!_Graph.ContainsKey(propNode))
                            _Graph.Add(propNode, new List<GraphItem>());

                        // The item is added even when the value is null, so that mandatory checks
                        // can report it. The path stored is the container's path, not one extended
                        // by this property's name.
                        _Graph[propNode].Add(new GraphItem(item.MetaDataTypeNode, propNode, item.Container, o, item.Path));

                        if (o != null)
                        {
                            // Any ICollection value, such as an array or list, is treated as a
                            // collection and its elements are queued instead of the value itself.
                            // A value that is not an ICollection is queued as a single child.
                            ICollection collection = o as ICollection;

                            // The value is queued once per child type node, so a property allowing
                            // two types queues each element twice, each time with a different type
                            // node.
                            foreach (MetaDataTypeNode childNode in propNode.Types)
                            {
                                if (collection != null)
                                {
                                    // The index counts only non-null elements, so after a null
                                    // element the path index is lower than the element's position
                                    // in the collection. With [a, null, b], element b gets index
                                    // 1.
                                    int index = 0;
                                    foreach (object o2 in collection)
                                    {
                                        // Null elements are neither queued nor counted.
                                        if (o2 != null)
                                        {
                                            // A fresh copy of the parent's segments keeps sibling
                                            // paths independent. Sharing one list would make every
                                            // child's path grow together.
                                            List<PathSegment> pathSegments2 = new List<PathSegment>(item.Path.Segments);
                                            pathSegments2.Add(new PathSegment(propNode.Name, index));

                                            objects.Enqueue(new QueueItem(childNode, o2, new Path(pathSegments2)));

                                            index++;
                                        }
                                    }
                                }
                                else
                                {
                                    // A single child gets a segment with the property name and no
                                    // index. Later index-based checks treat such items as
                                    // unindexed and skip them.
                                    List<PathSegment> pathSegments2 = new List<PathSegment>(item.Path.Segments);
                                    pathSegments2.Add(new PathSegment(propNode.Name));

                                    objects.Enqueue(new QueueItem(childNode, o, new Path(pathSegments2)));
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Builds the graph first and only then checks, because collection and conditional
        /// constraints read other properties' items from _Graph. Violations are grouped per
        /// property node in the dictionary's enumeration order, and within a node in the order the
        /// items were recorded.
        /// </summary>
        private List<Violation> Validate(ICollection<MetaDataTypeNode> meta, object obj)
        {
            BuildGraph(meta, obj);

            List<Violation> violations = new List<Violation>();

            foreach (List<GraphItem> graphItems in _Graph.Values)
            {
                violations.AddRange(ValidateProperty(graphItems));
            }
            return violations;
        }

        /// <summary>
        /// Concatenates the constraint results of every item recorded for one property node,
        /// keeping item order.
        /// </summary>
        private List<Violation> ValidateProperty(ICollection<GraphItem> graphItems)
        {
            //a list of property constraint violations
            List<Violation> violations = new List<Violation>();
            // loop through each item
            foreach (GraphItem item in graphItems)
            {
                //keep a list of violations per item
                violations.AddRange(CheckConstraints(item));
            }
            // return
            return violations;
        }

        /// <summary>
        /// Sends each constraint of the item's property node to the check for its runtime type and
        /// concatenates the results in constraint order. Constraint types not listed here produce
        /// nothing. Collection and conditional checks call back into this method with substitute
        /// property nodes, so it also evaluates the constraints nested in conditions.
        /// </summary>
        private List<Violation> CheckConstraints(GraphItem item)
        {
            List<Violation> violations = new List<Violation>();

            foreach (Constraint constraint in item.MetaDataPropertyNode.Constraints)
            {
                List<Violation> newViolations = null;

                // Each test uses 'is', so a constraint class deriving from a class listed earlier
                // is handled by that earlier branch.
                if (constraint is UsageConstraint)
                    newViolations = CheckConstraint(constraint as UsageConstraint, item);
                else if (constraint is TextConstraint)
                    newViolations = CheckConstraint(constraint as TextConstraint, item);
                else if (constraint is CollectionConstraint)
                    newViolations = CheckConstraint(constraint as CollectionConstraint, item);
                else if (constraint is CodedValueConstraint)
                    newViolations = CheckConstraint(constraint as CodedValueConstraint, item);
                else if (constraint is NumericConstraint)
                    newViolations = CheckConstraint(constraint as NumericConstraint, item);
                else if (constraint is DateTimeConstraint)
                    newViolations = CheckDateTimeConstraint(constraint as DateTimeConstraint, item);
                else if (constraint is EnumConstraint)
                    newViolations = CheckConstraint(constraint as EnumConstraint, item);
                else if (constraint is ConditionalConstraint)
                    newViolations = CheckConstraint(constraint as ConditionalConstraint, item);
                else if (constraint is CompareConstraint)
                    newViolations = CheckConstraint(constraint as CompareConstraint, item);

                // newViolations stays null only when no branch matched.
                if (newViolations != null)
                    violations.AddRange(newViolations);
            }

            return violations;
        }

        /// <summary>
        /// Reports a missing value when the property is mandatory and null, and separately reports
        /// a coded value whose Code is null. A null value is not a CodedValue, so at most one of
        /// the two fires for one item. A non-mandatory property never reports either.
        /// </summary>
        private List<Violation> CheckConstraint(UsageConstraint constraint, GraphItem graphItem)
        {
            List<Violation> violations = new List<Violation>();

            if (constraint.Mandatory && graphItem.Value == null)
            {
                // A resolved custom message replaces the resource text. The resource string
                // receives the property name as its only argument.
                string message = this.GetCustomMessage(constraint.CustomMessage);

                if (string.IsNullOrEmpty(message))
                    message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_MissingMandatoryProperty, graphItem.MetaDataPropertyNode.Name);
                
                violations.Add(new Violation(constraint, ViolationType.MissingMandatoryProperty, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
            }

            // A coded value object that exists but carries no code counts as missing for a
            // mandatory property and gets its own violation type.
            CodedValue cv = graphItem.Value as CodedValue;
            if (constraint.Mandatory && cv != null && cv.Code == null)
            {
                string message = this.GetCustomMessage(constraint.CustomMessage);

                if (string.IsNullOrEmpty(message))
                    message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_MissingMandatoryCodedValueCode, graphItem.MetaDataPropertyNode.Name);

                violations.Add(new Violation(constraint, ViolationType.MissingMandatoryCodedValueCode, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
            }

            return violations;
        }

        /// <summary>
        /// Checks length, pattern and trimming on the value's string form, so non-string values are
        /// measured through ToString. A null value passes every text rule, because absence is left
        /// to UsageConstraint.
        /// </summary>
        private List<Violation> CheckConstraint(TextConstraint constraint, GraphItem graphItem)
        {
            List<Violation> violations = new List<Violation>();

            if (graphItem.Value != null)
            {
                String text = graphItem.Value.ToString();

                // The maximum is checked in an else branch, so at most one length violation is
                // reported per item. With MinLength 3 and MaxLength 5, "ab" (length 2) yields
                // TextMinLengthExceeded and "abcdefg" (length 7) yields TextMaxLengthExceeded.
                if (text.Length < constraint.MinLength)
                {
                    string message = this.GetCustomMessage(constraint.CustomMessage);

                    if (string.IsNullOrEmpty(message))
                        message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_TextMinLengthExceeded, graphItem.MetaDataPropertyNode.Name, text.Length, constraint.MinLength);

                    violations.Add(new Violation(constraint, ViolationType.TextMinLengthExceeded, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
                }
                else if (constraint.MaxLength != null && text.Length > constraint.MaxLength)
                {
                    string message = this.GetCustomMessage(constraint.CustomMessage);
                    
                    if (string.IsNullOrEmpty(message))
                        message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_TextMaxLengthExceeded, graphItem.MetaDataPropertyNode.Name, text.Length, constraint.MaxLength);

                    violations.Add(new Violation(constraint, ViolationType.TextMaxLengthExceeded, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
                }

                // The pattern, trimming and length checks are independent, so one value can
                // produce several violations.
                if (!string.IsNullOrEmpty(constraint.Pattern))
                {
                    // The pattern is anchored at both ends so it must match the whole text.
                    // "[0-9]+" becomes "^[0-9]+$", which rejects "12a" even though an unanchored
                    // search would find "12".
                    string s = constraint.Pattern;
                    // All patterns must start with ^ and end with $ - or it is not standards compliant
                    if (!s.StartsWith("^"))
                        s = "^" + s;

                    if (!s.EndsWith("$"))
                        s += "$";

                    // A new Regex with default options is built for each checked value. An invalid
                    // pattern throws ArgumentException from this constructor rather than producing
                    // a violation.
                    System.Text.RegularExpressions.Regex r = new System.Text.RegularExpressions.Regex(s);

                    if (!r.IsMatch(text))
                    {
                        string message = this.GetCustomMessage(constraint.CustomMessage);
                        
                        // The resource message shows the pattern as configured, not its anchored
                        // form.
                        if (string.IsNullOrEmpty(message))
                            message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_TextPattern, graphItem.MetaDataPropertyNode.Name, constraint.Pattern);

                        violations.Add(new Violation(constraint, ViolationType.TextPattern, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
                    }
                }

                if (constraint.MustBeTrimmed)
                {
                    // Trim removes leading and trailing white space, so any length difference
                    // means the text had some. For example, " ab" (length 3) trims to "ab" (length
                    // 2).
                    string s = text.Trim();

                    if (s.Length != text.Length)
                    {
                        string message = this.GetCustomMessage(constraint.CustomMessage);
                        
                        if (string.IsNullOrEmpty(message))
                            message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_TextNotTrimmed, graphItem.MetaDataPropertyNode.Name);
                        
                        violations.Add(new Violation(constraint, ViolationType.TextNotTrimmed, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
                    }
                }
            }

            return violations;
        }

        /// <summary>
        /// Counts the non-null elements, then checks each exist condition and each for-each
        /// condition. Values that are not collections, including null, produce no violations here.
        /// Exist and for-each conditions test items from _Graph against the condition's own
        /// constraints by wrapping each item in a substitute property node and reusing
        /// CheckConstraints.
        /// </summary>
        private List<Violation> CheckConstraint(CollectionConstraint constraint, GraphItem graphItem)
        {
            List<Violation> violations = new List<Violation>();

            ICollection co = graphItem.Value as ICollection;

            if (co != null)
            {
                // Null elements are excluded. [a, null, b] counts as 2, so MinCount 3 reports
                // CollectionMinCountExceeded with count 2.
                int count = 0;
                foreach (object o in co)
                {
                    if (o != null)
                        count++;
                }

                // The max check sits in an else branch, so a collection reports at most one count
                // violation.
                if (count < constraint.MinCount)
                {
                    string message = this.GetCustomMessage(constraint.CustomMessage);
                    
                    if (string.IsNullOrEmpty(message))
                        message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_CollectionMinCountExceeded, graphItem.MetaDataPropertyNode.Name, count, constraint.MinCount);
                    
                    violations.Add(new Violation(constraint, ViolationType.CollectionMinCountExceeded, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
                }
                else if (constraint.MaxCount != null && count > constraint.MaxCount)
                {
                    string message = this.GetCustomMessage(constraint.CustomMessage);
                    
                    if (string.IsNullOrEmpty(message))
                        message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_CollectionMaxCountExceeded, graphItem.MetaDataPropertyNode.Name, count, constraint.MaxCount);

                    violations.Add(new Violation(constraint, ViolationType.CollectionMaxCountExceeded, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
                }

                // An exist condition either demands a passing item at a fixed index (Position set)
                // or demands that the number of passing items lie between MinOccurence and
                // MaxOccurence.
                foreach (CollectionItemExistCondition existCondition in constraint.ExistConditions)
                {
                    int objectCount = 0;
                    bool found = false;

                    // The substitute node keeps the condition property's name, types and
                    // collection flag but takes this collection's rule set and the condition's
                    // constraints. CheckConstraints therefore evaluates the condition instead of
                    // the property's own rules.
                    MetaDataPropertyNode mNode = new MetaDataPropertyNode(existCondition.Property.Name, graphItem.MetaDataPropertyNode.RuleSet, existCondition.Property.Types, existCondition.Constraints, existCondition.Property.Collection);

                    // Items come from every container where the condition's property node was
                    // recorded in this graph, not only from elements of the collection being
                    // checked. If the node has no entry, no item passes.
                    if (_Graph.ContainsKey(existCondition.Property))
                    {
                        ICollection<GraphItem> graphItems = _Graph[existCondition.Property];

                        foreach (GraphItem item in graphItems)
                        {
                            if (existCondition.Position != null)
                            {
                                // The last path segment belongs to the container, so its index is
                                // the element's position among non-null elements. Unindexed items
                                // and items at other positions are skipped. With Position 1, only
                                // items whose container path ends in index 1 are tested.
                                if (item.Path.Segments[item.Path.Segments.Count - 1].Index == null || (int)item.Path.Segments[item.Path.Segments.Count - 1].Index != (int)existCondition.Position)
                                    continue;

                                GraphItem newItem = new GraphItem(item.MetaDataTypeNode, mNode, item.Container, item.Value, item.Path);
                                List<Violation> newViolations = CheckConstraints(newItem);

                                // found is overwritten for each matching item. The loop ends at
                                // the first item without violations, leaving found true.
                                found = (newViolations.Count == 0);

                                if (!found)
                                    continue;

                                break;
                            }
                            else
                            {
                                GraphItem newItem = new GraphItem(item.MetaDataTypeNode, mNode, item.Container, item.Value, item.Path);
                                List<Violation> newViolations = CheckConstraints(newItem);
                                // A coded value counts only when it has a code, so an empty coded
                                // value that satisfies the condition's constraints is still not an
                                // occurrence.
                                CodedValue cv = newItem.Value as CodedValue;

                                if (newViolations.Count == 0)
                                {
                                    if (cv == null || cv.Code != null)
                                        objectCount++;
                                }

                                // Counting stops as soon as the count exceeds MaxOccurence,
                                // because that already decides the max violation below. For
                                // example, MaxOccurence 2 stops at the third passing item.
                                if (existCondition.MaxOccurence != null && existCondition.MaxOccurence < objectCount)
                                    break;
                            }
                        }
                    }

                    // With Position set and no passing item at that index, one violation is added.
                    // The resource message receives only the position.
                    if (existCondition.Position != null && !found)
                    {
                        string message = this.GetCustomMessage(constraint.CustomMessage);
                        if (string.IsNullOrEmpty(message))
                            message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_CollectionContentInsufficentPos, (int)existCondition.Position);

                        violations.Add(new Violation(constraint, ViolationType.CollectionContentInsufficent, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
                    }

                    if (existCondition.Position == null)
                    {
                        // With MinOccurence 2 and one passing item, the min message gets count 1
                        // and minimum 2. The max branch runs only when the minimum is met.
                        if (existCondition.MinOccurence > objectCount)
                        {
                            string message = this.GetCustomMessage(constraint.CustomMessage);
                            
                            if (string.IsNullOrEmpty(message))
                                message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_CollectionContentInsufficentMin, objectCount, existCondition.MinOccurence);
                            
                            violations.Add(new Violation(constraint, ViolationType.CollectionContentInsufficent, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
                        }
                        else if (existCondition.MaxOccurence != null && existCondition.MaxOccurence < objectCount)
                        {
                            string message = this.GetCustomMessage(constraint.CustomMessage);
                            
                            if (string.IsNullOrEmpty(message))
                                message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_CollectionContentInsufficentMax, objectCount, existCondition.MaxOccurence);

                            violations.Add(new Violation(constraint, ViolationType.CollectionContentInsufficent, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
                        }
                    }
                }

                // Each for-each condition requires every element slot of this collection to have a
                // passing item. The result array has one slot per element as counted by
                // ICollection.Count, nulls included, and every slot starts false.
                foreach (IfCondition forEachCondition in constraint.ForEachConditions)
                {
                    MetaDataPropertyNode mnode = new MetaDataPropertyNode(forEachCondition.Property.Name, graphItem.MetaDataPropertyNode.RuleSet, forEachCondition.Property.Types, forEachCondition.Constraints, forEachCondition.Property.Collection);

                    // Slots never set stay false and are reported. Path indexes skip null elements
                    // while Count includes them, so a collection with k null elements leaves its
                    // last k slots without items, and each of those slots is reported.
                    bool[] result = new bool[co.Count];

                    if (_Graph.ContainsKey(forEachCondition.Property))
                    {
                        ICollection<GraphItem> graphItems = _Graph[forEachCondition.Property];

                        foreach (GraphItem item in graphItems)
                        {
                            // Wraps each recorded item of the condition property with the
                            // condition's constraints, as the exist conditions do.
                            GraphItem newItem = new GraphItem(item.MetaDataTypeNode, mnode, item.Container, item.Value, item.Path);
                            List<Violation> newViolations = CheckConstraints(newItem);
                            // Only items whose last path segment carries an index below the count
                            // of this collection are recorded; an item without an index, or one
                            // whose index came from a longer collection elsewhere in the graph,
                            // is skipped.
                            object itemIndex = item.Path.Segments[item.Path.Segments.Count - 1].Index;
                            if (itemIndex == null || (int)itemIndex >= result.Length)
                                continue;
                            // A later item with the same index overwrites the slot, so the last
                            // item recorded for an index decides it. Items from other containers
                            // with a matching index can fill slots as well.
                            result[(int)itemIndex] = (newViolations.Count == 0);
                        }
                    }

                    // Each false slot yields its own violation, and the resource message names the
                    // index. Slots [true, false, true] add one violation, for index 1.
                    for (int i = 0; i < result.Length; i++)
                    {
                        if (!result[i])
                        {
                            string message = this.GetCustomMessage(constraint.CustomMessage);
                            
                            if (string.IsNullOrEmpty(message))
                                message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_CollectionContentInsufficentEach, i);
       
                            violations.Add(new Violation(constraint, ViolationType.CollectionContentInsufficent, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
                        }
                    }
                }
            }

            return violations;
        }

        /// <summary>
        /// Checks a coded value's code against its resolved vocabulary, but only when the
        /// constraint is strict and the code is set. A vocabulary that does not resolve yields no
        /// violation. When the code is not among the possible codes, or falls outside the allowed
        /// subset, the result tells an unknown code system apart from an unknown code within a
        /// known system.
        /// </summary>
        private List<Violation> CheckConstraint(CodedValueConstraint constraint, GraphItem graphItem)
        {
            List<Violation> violations = new List<Violation>();

            CodedValue cv = graphItem.Value as CodedValue;

            if (cv != null && cv.Code != null && constraint.Strict)
            {
                bool found = false;
                bool foundWithIncorrectCodeVocab = false;

                // A coded value without a system is checked under the code resolver's default
                // system for it.
                CodeSystem cs = cv.System;
                if (cs == null)
                    cs = _CodeResolverService.GetDefaultCodeSystem(cv);

                // The check works on a new coded value carrying only the code, the resolved system
                // and the identifier, so the caller's value keeps its own System when the default
                // is substituted.
                CodedValue cv2 = new CodedValue(cv.Code, cs);
                cv2.Identifier = cv.Identifier;

                CodeVocabulary cv3 = _CodeResolverService.ResolveVocabulary(cv2);

                if (cv3 != null)
                {
                    Collection<CodedValue> codes = cv3.GetPossibleCodes();

                    // A code found in the vocabulary but missing from AllowedSubset counts as not
                    // found when OnlySubsetAllowed is set.
                    found = codes.Contains(cv2);

                    if (found && constraint.OnlySubsetAllowed)
                        found = constraint.AllowedSubset.Contains(cv2);

                    if (!found)
                    {
                        // Searches for any possible code in the same system, matched by reference
                        // or by Equals. One match means the system is known but the code is not.
                        foreach (CodedValue code in codes)
                        {
                            if (code.System == cv2.System || (cv2.System != null && cv2.System.Equals(code.System)))
                            {
                                foundWithIncorrectCodeVocab = true;
                                break;
                            }
                        }

                        // No possible code shares the system, so the system itself is reported as
                        // unknown.
                        if (!foundWithIncorrectCodeVocab)
                        {
                            string message = this.GetCustomMessage(constraint.CustomMessage);
                            
                            if (string.IsNullOrEmpty(message))
                                message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_CodedValueUnknownCodeSystem, graphItem.MetaDataPropertyNode.Name);

                            violations.Add(new Violation(constraint, ViolationType.CodedValueUnknownCodeSystem, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
                        }
                        else
                        {
                            string message = this.GetCustomMessage(constraint.CustomMessage);

                            if (string.IsNullOrEmpty(message))
                            {
                                // Builds the comma-separated list of every possible code for the
                                // default message, so codes A, B and C give "A, B, C". The list
                                // covers all vocabulary codes, not only the allowed subset.
                                string validCodes = string.Empty;

                                for (int i = 0; i < codes.Count; i++)
                                    validCodes += (i < codes.Count - 1) ? codes[i].Code + ", " : codes[i].Code;

                                // The message shows the value's original code next to the list of
                                // valid codes.
                                message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_CodedValueUnknownCode, graphItem.MetaDataPropertyNode.Name, cv.Code ?? "null", validCodes);
                            }

                            violations.Add(new Violation(constraint, ViolationType.CodedValueUnknownCode, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
                        }
                    }
                }
            }


            return violations;
        }

        /// <summary>
        /// Parses the value's string form as a double and checks it against the optional MinValue
        /// and MaxValue. A null or unparsable value produces no violation.
        /// </summary>
        private List<Violation> CheckConstraint(NumericConstraint constraint, GraphItem graphItem)
        {
            //a list of property validation violations
            List<Violation> violations = new List<Violation>();

            double d = double.NaN;

            // This TryParse overload uses the current culture. ToString on built-in numeric types
            // also formats with the current culture, so such values parse back.
            if (graphItem.Value != null && double.TryParse(graphItem.Value.ToString(), out d))
            {
                // check that the value is above the min value
                if (constraint.MinValue != null && d < constraint.MinValue)
                {
                    // With MinValue 0, MaxValue 10 and value -1.5, this branch reports
                    // NumericMinValueExceeded. A value of 12 would reach the max branch instead,
                    // and only one of the two is ever reported.
                    string message = this.GetCustomMessage(constraint.CustomMessage);
                    
                    if (string.IsNullOrEmpty(message))
                        message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_NumericMinValueExceeded, graphItem.MetaDataPropertyNode.Name, constraint.MinValue.Value.ToString(NumberFormatInfo.InvariantInfo));

                    violations.Add(new Violation(constraint, ViolationType.NumericMinValueExceeded, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
                }
                // check that the value is below the max value
                else if (constraint.MaxValue != null && d > constraint.MaxValue)
                {
                    string message = this.GetCustomMessage(constraint.CustomMessage);
                    
                    if (string.IsNullOrEmpty(message))
                        message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_NumericMaxValueExceeded, graphItem.MetaDataPropertyNode.Name, constraint.MaxValue.Value.ToString(NumberFormatInfo.InvariantInfo));

                    violations.Add(new Violation(constraint, ViolationType.NumericMaxValueExceeded, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
                }
            }

            return violations;
        }

        /// <summary>
        /// Matches the value's ToString text against the allowed literals, and null values pass.
        /// For a .NET enum value, ToString gives the member name, so literals are matched by name.
        /// </summary>
        private List<Violation> CheckConstraint(EnumConstraint constraint, GraphItem graphItem)
        {
            //a list of property validation violations
            List<Violation> violations = new List<Violation>();

            if (graphItem.Value != null)
            {
                // check that the allowed literal in string format is allowed
                string literal = graphItem.Value.ToString();

                if (!constraint.AllowedLiterals.Contains(literal))
                {
                    string message = this.GetCustomMessage(constraint.CustomMessage);
                    // The literals are joined with ", ", so literals A and B give "A, B". The
                    // joined text is used only when no custom message resolves.
                    string allowedLiterals = string.Empty;

                    for (int i = 0; i < constraint.AllowedLiterals.Count; i++)
                        allowedLiterals += (i > 0) ? ", " + constraint.AllowedLiterals[i] : constraint.AllowedLiterals[i];

                    if (string.IsNullOrEmpty(message))
                        message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_EnumerationValueDisallowed, graphItem.MetaDataPropertyNode.Name, allowedLiterals);
                    
                    violations.Add(new Violation(constraint, ViolationType.EnumerationValueDisallowed, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
                }
            }

            return violations;
        }

        /// <summary>
        /// Chooses the check by the runtime type of the value. Values of any other type, including
        /// null, yield no violations.
        /// </summary>
        private List<Violation> CheckDateTimeConstraint(DateTimeConstraint constraint, GraphItem graphItem)
        {
            //a list of property validation violations
            List<Violation> violations = new List<Violation>();

            if (graphItem.Value is PartialDate)
            {
                violations.AddRange(CheckConstraintPartialDate(constraint, graphItem));
            }
            else if (graphItem.Value is PartialDateTime)
            {
                violations.AddRange(CheckConstraintPartialDateTime(constraint, graphItem));
            }
            else if (graphItem.Value is DateTime)
            {
                violations.AddRange(CheckConstraintDateTime(constraint, graphItem));
            }

            return violations;
        }

        /// <summary>
        /// Static, reading no instance state, and returns an empty list for every input.
        /// </summary>
        private static List<Violation> CheckConstraintDateTime(DateTimeConstraint constraint, GraphItem graphItem)
        {
            //a list of property validation violations
            List<Violation> violations = new List<Violation>();

            // a DateTime value is always complete, so there is nothing to check
            return violations;
        }

        /// <summary>
        /// Under MustBeComplete a partial date needs both Month and Day, and the year is not tested
        /// here. A date with a year and month but no day reports DateTimeNotComplete.
        /// </summary>
        private List<Violation> CheckConstraintPartialDate(DateTimeConstraint constraint, GraphItem graphItem)
        {
            //a list of property validation violations
            List<Violation> violations = new List<Violation>();

            PartialDate pd = graphItem.Value as PartialDate;

            if (pd != null && constraint.MustBeComplete)
            {
                if (pd.Month == null || pd.Day == null)
                {
                    string message = this.GetCustomMessage(constraint.CustomMessage);
                    
                    if (string.IsNullOrEmpty(message))
                        message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_DateTimeNotCompletePD, graphItem.MetaDataPropertyNode.Name);

                    violations.Add(new Violation(constraint, ViolationType.DateTimeNotComplete, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
                }
            }

            return violations;
        }

        /// <summary>
        /// Under MustBeComplete every component from Month through Millisecond, plus TimeZone, must
        /// be set. A value missing only its milliseconds still fails.
        /// </summary>
        private List<Violation> CheckConstraintPartialDateTime(DateTimeConstraint constraint, GraphItem graphItem)
        {
            //a list of property validation violations
            List<Violation> violations = new List<Violation>();

            PartialDateTime pdt = graphItem.Value as PartialDateTime;

            if (pdt != null && constraint.MustBeComplete)
            {
                if (pdt.Month == null || pdt.Day == null || pdt.Hour == null || pdt.Minute == null || pdt.Second == null || pdt.Millisecond == null || pdt.TimeZone == null)
                {
                    string message = this.GetCustomMessage(constraint.CustomMessage);
                    
                    if (string.IsNullOrEmpty(message))
                        message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_DateTimeNotCompletePDT, graphItem.MetaDataPropertyNode.Name);

                    violations.Add(new Violation(constraint, ViolationType.DateTimeNotComplete, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
                }
            }

            return violations;
        }

        /// <summary>
        /// Compares the value with another property of the same container, named by the constraint
        /// and read by reflection. The check is skipped when that property does not exist or either
        /// value is null. The CompareTo result decides: Equals needs 0, GreaterThan needs exactly 1
        /// and LessThan exactly -1. Other operators add nothing.
        /// </summary>
        private List<Violation> CheckConstraint(CompareConstraint constraint, GraphItem graphItem)
        {
            //a list of property validation violations
            List<Violation> violations = new List<Violation>();

            // The other property is looked up by name on the container's runtime type, so it need
            // not appear in the metadata graph.
            PropertyInfo info = graphItem.Container.GetType().GetProperty(constraint.Property.Name);

            if (info != null && graphItem.Value != null)
            {
                object o = info.GetValue(graphItem.Container, null);

                if (o != null)
                {
                    int compareValue = 0;

                    IComparable compar = graphItem.Value as IComparable;

                    // With an Int32 value 5 and another value of 3, CompareTo returns 1, which
                    // passes GreaterThan and fails Equals and LessThan.
                    compareValue = compar.CompareTo(o);

                    switch (constraint.RelationalOperator)
                    {
                        case RelationalOperator.Equals:
                            if (compareValue != 0)
                            {
                                string message = this.GetCustomMessage(constraint.CustomMessage);

                                if (string.IsNullOrEmpty(message))
                                    message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_ComparisonFailedEqual, graphItem.MetaDataPropertyNode.Name, info.Name);
                                
                                violations.Add(new Violation(constraint, ViolationType.ComparisonFailed, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
                            }
                            break;
                        case RelationalOperator.GreaterThan:
                            if (compareValue != 1)
                            {
                                string message = this.GetCustomMessage(constraint.CustomMessage);
                                
                                if (string.IsNullOrEmpty(message))
                                    message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_ComparisonFailedGreater, graphItem.MetaDataPropertyNode.Name, info.Name);

                                violations.Add(new Violation(constraint, ViolationType.ComparisonFailed, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
                            }
                            break;
                        case RelationalOperator.LessThan:
                            if (compareValue != -1)
                            {
                                string message = this.GetCustomMessage(constraint.CustomMessage);
                                
                                if (string.IsNullOrEmpty(message))
                                    message = string.Format(CultureInfo.InvariantCulture, SR.Validation_Msg_ComparisonFailedLess, graphItem.MetaDataPropertyNode.Name, info.Name);

                                violations.Add(new Violation(constraint, ViolationType.ComparisonFailed, graphItem.Container, graphItem.MetaDataPropertyNode.Name, graphItem.Path, message, graphItem.MetaDataPropertyNode.RuleSet));
                            }
                            break;
                    }
                }
            }
            return violations;
        }

        /// <summary>
        /// Chooses which constraint set applies to this item. Conditions are tested in order
        /// against every recorded item of their property, each item wrapped with the condition's
        /// constraints. The first item that yields any violation sets isTrue and ends the search.
        /// When isTrue, the Otherwise constraints apply to this item, and otherwise
        /// AppliedConstraints do. Both sets run through CheckConstraints, so they may hold further
        /// conditional constraints.
        /// </summary>
        private List<Violation> CheckConstraint(ConditionalConstraint constraint, GraphItem graphItem)
        {
            //a list of property validation violations
            List<Violation> violations = new List<Violation>();

            bool isTrue = false;

            MetaDataPropertyNode mappedProperty = null;

            GraphItem newGraphItem = null;

            foreach (IfCondition ifCondition in constraint.Conditions)
            {
                if (_Graph.ContainsKey(ifCondition.Property))
                {
                    ICollection<GraphItem> graphItems = _Graph[ifCondition.Property];

                    foreach (GraphItem item in graphItems)
                    {
                        // The wrapper keeps the recorded property's name, rule set, types and
                        // collection flag and replaces only its constraints.
                        mappedProperty = new MetaDataPropertyNode(item.MetaDataPropertyNode.Name, item.MetaDataPropertyNode.RuleSet, item.MetaDataPropertyNode.Types, ifCondition.Constraints, item.MetaDataPropertyNode.Collection);
                        newGraphItem = new GraphItem(item.MetaDataTypeNode, mappedProperty, item.Container, item.Value, item.Path);
                        // Any violation counts. An item that satisfies all of the condition's
                        // constraints leaves isTrue false, and the search continues.
                        if (CheckConstraints(newGraphItem).Count > 0)
                        {
                            isTrue = true;
                            break;
                        }
                    }
                }

                // The outer loop also stops once a condition has fired, so later conditions are
                // not evaluated.
                if (isTrue)
                    break;
            }

            // For example, if a condition's constraints make some recorded item fail, this item is
            // checked against Otherwise. If every item of every condition passes, or no items are
            // recorded, AppliedConstraints are used.
            if (isTrue)
                mappedProperty = new MetaDataPropertyNode(graphItem.MetaDataPropertyNode.Name, graphItem.MetaDataPropertyNode.RuleSet, graphItem.MetaDataPropertyNode.Types, constraint.Otherwise, graphItem.MetaDataPropertyNode.Collection);
            else
                mappedProperty = new MetaDataPropertyNode(graphItem.MetaDataPropertyNode.Name, graphItem.MetaDataPropertyNode.RuleSet, graphItem.MetaDataPropertyNode.Types, constraint.AppliedConstraints, graphItem.MetaDataPropertyNode.Collection);

            // The substitute item keeps the original container, value and path, so the resulting
            // violations point at this property.
            newGraphItem = new GraphItem(graphItem.MetaDataTypeNode, mappedProperty, graphItem.Container, graphItem.Value, graphItem.Path);
            violations.AddRange(CheckConstraints(newGraphItem));

            return violations;
        }
        #endregion

        /// <summary>
        /// Gets the custom message.
        /// </summary>
        /// <param name="cv">The CV.</param>
        /// <returns>The custom message text, or an empty string if there is none.</returns>
        private string GetCustomMessage(CodedValue cv)
        {
            // Without an identifier on the custom-message code, no lookup is made and the caller
            // falls back to its resource text.
            if (cv.Identifier == null)
                return String.Empty;

            // The lookup code copies the code and system but takes the shared custom-message
            // identifier, so resolution goes through the provider's vocabulary.
            CodedValue cvCustomMessage = new CodedValue(cv.Code, cv.System);
            // Every call reuses the one identifier created in Validate. The Extension set next
            // also changes its Name and stays in effect until the next call.
            cvCustomMessage.Identifier = _CustomMessageVocabularyIdentifier;
            // we do not want to use the default domain for custom messages but rather default to the domain used in the validation process
            cvCustomMessage.Identifier.Extension = cv.Identifier.Extension;
            // A null display language is passed as an empty string. A result counts only when it
            // carries a locale; otherwise an empty string sends the caller back to its resource
            // text.
            DisplayName dn = this._CodeResolverService.ResolveDisplayName(cvCustomMessage, _DisplayLanguage ?? string.Empty);
            if (dn != null && dn.Locale != null)
                return dn.Text;

            return string.Empty;
        }


        /// <summary>
        /// The provider is loaded into a new repository and stored in the repository service only
        /// on the first call for each provider root in this service instance; later calls just read
        /// the latest stored repository. A domain object without a metadata provider leaves the
        /// repository null.
        /// </summary>
        private void LoadMetaDataRepository(IValidation domainObject)
        {
            // Null is rejected before the repository field is touched.
            if (domainObject == null)
                throw new ArgumentNullException("domainObject");

            // Cleared first, so a domain object without a provider never sees the previous
            // object's repository.
            _Repository = null;

            // The provider fills a new repository, which is handed to the repository service under
            // the provider's root. The root is then remembered, so later objects with the same
            // root skip Load.
            if (domainObject.MetaDataProvider != null && !_LoadedRoots.Contains(domainObject.MetaDataProvider.Identifier.Root))
            {
                _Repository = new MetaDataRepository();
                //load the meta data and get it to fill the repository
                domainObject.MetaDataProvider.Load(_Repository);

                // update the repository service which will store the meta data for future use
                _RepositoryService.Update(RepositoryType.MetaData, domainObject.MetaDataProvider.Identifier.Root, _Repository);

                this._InitiallyLoaded = true;
                _LoadedRoots.Add(domainObject.MetaDataProvider.Identifier.Root);
            }

            // Even right after loading, the repository is read back through LoadLatest, so callers
            // use the service's stored copy for the root rather than the local instance. A result
            // that is not a MetaDataRepository leaves the field null.
            if (domainObject.MetaDataProvider != null)
                _Repository = _RepositoryService.LoadLatest(RepositoryType.MetaData, domainObject.MetaDataProvider.Identifier.Root) as MetaDataRepository;
        }

        #region IValidationService Members

        /// <summary>
        /// Validates the specified domain object.
        /// </summary>
        /// <param name="domainObject">The domain object.</param>
        /// <returns>The result of the validation.</returns>
        public ValidationResult Validate(IValidation domainObject)
        {
            // Delegates with a null rule set, which is passed unchanged to metadata resolution.
            return this.Validate(domainObject, null);
        }

        /// <summary>
        /// Validates the specified domain object.
        /// </summary>
        /// <param name="domainObject">The domain object.</param>
        /// <param name="ruleset">The ruleset to be applied while validating the domain object.</param>
        /// <returns>The result of the validation.</returns>
        public ValidationResult Validate(IValidation domainObject, string ruleset)
        {
            List<Violation> violations = new List<Violation>();
            // The switch is case-sensitive: only the exact text "true" disables validation, so
            // "True" or "1" still validates. A disabled run returns a result with no violations.
            string disableValidation = _ConfigurationService.GetProperty("sdk.validation.disable");

            // validate only if the sdk.validation.disable property is not set to true.
            if (string.IsNullOrEmpty(disableValidation) || !disableValidation.Equals("true"))
            {
                // The custom-message identifier must exist before any check runs, since every
                // message lookup reads it. It wraps the provider's vocabulary identifier, or null
                // when there is no provider.
                this._CustomMessageVocabularyIdentifier = new CustomMessageVocabularyIdentifier(domainObject.MetaDataProvider != null ? domainObject.MetaDataProvider.VocabularyIdentifier : null);
                // resolve the meta data structure of the domain object
                ReadOnlyCollection<MetaDataTypeNode> metaDataTypeNodes = ResolveMetaData(domainObject, ruleset);

                // call the internal validate method		
                violations.AddRange(this.Validate(metaDataTypeNodes, domainObject));
            }

            // return the result
            return new ValidationResult(violations.ToArray());
        }

        /// <summary>
        /// Gets the rule sets that exist for the type of the domain object and its associated meta data provider.
        /// </summary>
        /// <param name="domainObject">The <see cref="IValidation"/> object to retrieve the rule sets for.</param>
        /// <returns>A list of rule sets for the specified domain object type.</returns>
        public string[] GetValidationRuleSets(IValidation domainObject)
        {
            if (domainObject == null)
                throw new ArgumentNullException("domainObject");

            LoadMetaDataRepository(domainObject);

            // Rule sets are looked up for the provider's extension within the configured metadata
            // context. Without a provider or a stored repository, an empty array is returned.
            if (_Repository != null)
                return this._Repository.GetRuleSets(domainObject.MetaDataProvider.Identifier.Extension, this._MetaDataContext);

            return new string[0];
        }

        /// <summary>
        /// Determines the meta data structure of the domain object.
        /// </summary>
        /// <param name="domainObject">The domain object.</param>
        /// <returns>The meta data type nodes of the domain object.</returns>
        public ReadOnlyCollection<MetaDataTypeNode> ResolveMetaData(IValidation domainObject)
        {
            return this.ResolveMetaData(domainObject, null);
        }

        /// <summary>
        /// Determines the meta data structure of the domain object based on the specified ruleset.
        /// </summary>
        /// <param name="domainObject">The domain object.</param>
        /// <param name="ruleset">The ruleset to be applied when resolving the meta data structure.</param>
        /// <returns>The meta data type nodes of the domain object.</returns>
        public ReadOnlyCollection<MetaDataTypeNode> ResolveMetaData(IValidation domainObject, string ruleset)
        {
            if (domainObject == null)
                throw new ArgumentNullException("domainObject");

            LoadMetaDataRepository(domainObject);

            // Returns the type nodes for the provider's extension, context and rule set. An empty
            // collection means BuildGraph records nothing and validation reports no violations.
            if (_Repository != null)
                return this._Repository.ResolveMetadata(domainObject.MetaDataProvider.Identifier.Extension, this._MetaDataContext, ruleset);

            return new ReadOnlyCollection<MetaDataTypeNode>(new List<MetaDataTypeNode>());
        }
        #endregion

        #region IInitializable Members

        /// <summary>
        /// Must run before any other member. A qualifier of another type leaves the context and
        /// display language null. Each service obtained through the 'as' cast is null when the
        /// context returns a different type.
        /// </summary>
        public void Init(ILscContext context)
        {
            if (context == null)
                throw new ArgumentNullException("context");

            ValidationServiceQualifier qual = context.ServiceQualifier as ValidationServiceQualifier;

            if (qual != null)
            {
                _MetaDataContext = qual.Context;
                _DisplayLanguage = qual.DisplayLanguage;
            }

            // get the repository, code resolver and configuration services from the service manager
            _RepositoryService = context.GetService(new RepositoryServiceQualifier()) as IRepositoryService;
            _CodeResolverService = context.GetService(new CodeResolverServiceQualifier()) as ICodeResolverService;
            _ConfigurationService = context.GetService(new ConfigurationServiceQualifier()) as IConfigurationService;
        }

        #endregion        

        #region Private Types

        /// <summary>
        /// Immutable record of one property read during BuildGraph: the type node and property node
        /// that described it, the object it was read from, the value read (possibly null) and the
        /// container's path. Checks also build substitute items that keep these fields but carry a
        /// different property node.
        /// </summary>
        private class GraphItem
        {
            private MetaDataTypeNode _MetaDataTypeNode;
            private MetaDataPropertyNode _MetaDataPropertyNode;
            private object _Container;
            private object _Value;
            private Path _Path;

            public GraphItem(MetaDataTypeNode typeNode, MetaDataPropertyNode propertyNode, object container, object value, Path path)
            {
                _MetaDataTypeNode = typeNode;
                _MetaDataPropertyNode = propertyNode;
                _Container = container;
                _Value = value;
                _Path = path;
            }

            public MetaDataTypeNode MetaDataTypeNode
            {
                get { return _MetaDataTypeNode; }
            }

            public MetaDataPropertyNode MetaDataPropertyNode
            {
                get { return _MetaDataPropertyNode; }
            }

            public object Container
            {
                get { return _Container; }
            }

            public object Value
            {
                get { return _Value; }
            }

            public Path Path
            {
                get { return _Path; }
            }
        }

        /// <summary>
        /// Pending object in the breadth-first walk, paired with the type node that describes it
        /// and its path from the root.
        /// </summary>
        private class QueueItem
        {
            private MetaDataTypeNode _MetaDataTypeNode;
            private object _Container;
            private Path _Path;

            public QueueItem(MetaDataTypeNode typeNode, object container, Path path)
            {
                _MetaDataTypeNode = typeNode;
                _Container = container;
                _Path = path;
            }

            public MetaDataTypeNode MetaDataTypeNode
            {
                get { return _MetaDataTypeNode; }
            }

            public object Container
            {
                get { return _Container; }
            }

            public Path Path
            {
                get { return _Path; }
            }
        }

        /// <summary>
        /// Vocabulary identifier for custom-message lookups. It takes Root and Load from a wrapped
        /// identifier but keeps its own Extension. Setting Extension also sets Name, so the two
        /// always match, and both are null until the first set.
        /// </summary>
        private class CustomMessageVocabularyIdentifier : VocabularyIdentifier
        {
            private VocabularyIdentifier _VocabularyIdentifier;
            private string _Extension;
            private string _Name;

            public CustomMessageVocabularyIdentifier(VocabularyIdentifier vocabularyIdentifier)
            {
                _VocabularyIdentifier = vocabularyIdentifier;
            }

            public override string Name
            {
                get { return _Name; }
            }

            public override string Extension
            {
                get { return _Extension; }
                // Assigning one value to both fields is what keeps Name equal to Extension.
                set { _Name = _Extension = value; }
            }

            /// <summary>
            /// Root reads and writes go to the wrapped identifier, so setting Root here changes the
            /// wrapped object too.
            /// </summary>
            public override string Root
            {
                get { return _VocabularyIdentifier.Root; }
                set { _VocabularyIdentifier.Root = value; }
            }

            /// <summary>
            /// Loading is delegated entirely to the wrapped identifier.
            /// </summary>
            public override void Load(IRepositoryEditor editor)
            {
                _VocabularyIdentifier.Load(editor);
            }
        }

        #endregion
    }

#pragma warning restore 1591
}

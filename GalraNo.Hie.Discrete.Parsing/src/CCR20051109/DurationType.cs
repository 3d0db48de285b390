/*
 * Wraps an XML element in the "urn:astm-org:CCR" namespace and exposes six kinds of child element:
 * Description, DateTime, Value, Units, Code and VariableDurationModifier. Each kind can be reached
 * by index, by a node cursor or by foreach. Nothing is cached: every count, getter and enumerator
 * step asks the base Node helpers for the matching children at call time, so reads see the tree as
 * it is at that moment. Element children come back as new wrapper objects around the existing
 * nodes, while "Value" is read and written as text through SchemaString. AdjustPrefix walks every
 * known child kind and passes into the typed wrappers, and each constructor links the nested
 * collection objects back to this instance.
 */
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
    internal class DurationType : Node
    {
        /// <summary>
        /// Each of the four constructors hands its argument straight to the matching Node
        /// constructor and then links the collections. C# runs the field initializers at the bottom
        /// of the class before the base constructor, so the six collection objects already exist
        /// when SetCollectionParents assigns their parent.
        /// </summary>
        internal DurationType(XmlDocument doc)
            : base(doc)
        {
            SetCollectionParents();
        }

        internal DurationType(XmlNode node)
            : base(node)
        {
            SetCollectionParents();
        }

        internal DurationType(Node node)
            : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Builds a node from a Document plus namespace, prefix and name, all passed unchanged to
        /// the base constructor, then links the collections the same way as the other constructors.
        /// </summary>
        internal DurationType(Document doc, string namespaceURI, string prefix, string name)
            : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Walks the child kinds in a fixed order. For each matching child it first calls
        /// InternalAdjustPrefix with true, then, for kinds that have a typed wrapper, wraps the
        /// node and runs that wrapper's own AdjustPrefix so the pass continues inside it. Each loop
        /// moves with the same first/next helpers that the cursor methods below use and ends when
        /// the helper returns null.
        /// </summary>
        internal override void AdjustPrefix()
        {
            for (
                XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Description");
                curNode != null;
                curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Description", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                // The wrapper is temporary and exists only to run CodedDescriptionType's
                // AdjustPrefix over this Description element.
                CodedDescriptionType tmpNode = new CodedDescriptionType(curNode);
                tmpNode.AdjustPrefix();
            }

            for (
                XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "DateTime");
                curNode != null;
                curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "DateTime", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                DateTimeType tmpNode = new DateTimeType(curNode);
                tmpNode.AdjustPrefix();
            }

            for (
                XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Value");
                curNode != null;
                curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Value", curNode))
            {
                // Value elements hold text only, so the prefix call is the whole adjustment and
                // there is no wrapper to descend into.
                InternalAdjustPrefix(curNode, true);
            }

            for (
                XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Units");
                curNode != null;
                curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Units", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                UnitsType2 tmpNode = new UnitsType2(curNode);
                tmpNode.AdjustPrefix();
            }

            for (
                XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Code");
                curNode != null;
                curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Code", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                CodeType tmpNode = new CodeType(curNode);
                tmpNode.AdjustPrefix();
            }

            // DurationSequencePosition has no accessors or collection in this class, but its
            // elements still get the prefix call and, like Value, are treated as leaves.
            for (
                XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR",
                    "DurationSequencePosition");
                curNode != null;
                curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "DurationSequencePosition",
                    curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }

            for (
                XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR",
                    "VariableDurationModifier");
                curNode != null;
                curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "VariableDurationModifier",
                    curNode))
            {
                InternalAdjustPrefix(curNode, true);
                // VariableDurationModifier uses CodedDescriptionType, the same wrapper as
                // Description.
                CodedDescriptionType tmpNode = new CodedDescriptionType(curNode);
                tmpNode.AdjustPrefix();
            }
        }

        /// <summary>
        /// Gives each collection a back reference to this instance. An enumerator built by a
        /// collection whose parent was never set would hold null and throw NullReferenceException
        /// on its first MoveNext, when it reads the parent's count.
        /// </summary>
        private void SetCollectionParents()
        {
            MyDescriptions.Parent = this;
            MyDateTimes.Parent = this;
            MyValue2s.Parent = this;
            MyUnitss.Parent = this;
            MyCodes.Parent = this;
            MyVariableDurationModifiers.Parent = this;
        }

        /// <summary>
        /// A foreach view over the Description children. It stores only the parent and builds a new
        /// DescriptionEnumerator on each GetEnumerator call, so separate loops do not share
        /// position.
        /// </summary>
        internal class DescriptionCollection : IEnumerable
        {
            private DurationType parent;

            /// <summary>
            /// Write-only, and set during construction by SetCollectionParents.
            /// </summary>
            internal DurationType Parent
            {
                set { parent = value; }
            }

            /// <summary>
            /// The explicit interface method forwards to the typed GetEnumerator. A foreach over
            /// the concrete type binds to the typed method and yields CodedDescriptionType items,
            /// while non-generic callers still get an IEnumerator.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal DescriptionEnumerator GetEnumerator()
            {
                return new DescriptionEnumerator(parent);
            }
        }

        /// <summary>
        /// An index-based enumerator that starts before the first item at -1. It takes no snapshot:
        /// MoveNext rereads the live count and Current rebuilds the wrapper by index. Inserting or
        /// removing Description children during a loop therefore shifts what later steps see.
        /// </summary>
        internal class DescriptionEnumerator : IEnumerator
        {
            private readonly DurationType parent;
            private int nIndex;

            internal DescriptionEnumerator(DurationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Read this only after MoveNext has returned true. Each read wraps the child at nIndex
            /// anew.
            /// </summary>
            internal CodedDescriptionType Current
            {
                get { return parent.GetDescriptionAt(nIndex); }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Increments first, then compares with the current count. With one Description child,
            /// the first call moves to 0 and returns true, and the second moves to 1 and returns
            /// false.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.DescriptionCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }

        /// <summary>
        /// The static min/max pairs state the allowed occurrence range: Description may appear zero
        /// or one time. The add and insert methods in this class do not read these values.
        /// </summary>
        internal static int DescriptionMinCount
        {
            get { return 0; }
        }

        internal static int DescriptionMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Recomputed from the DOM on every access. The property and GetDescriptionCount call the
        /// same helper with the same arguments.
        /// </summary>
        internal int DescriptionCount
        {
            get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Description"); }
        }

        /// <summary>
        /// The first Description, the same as GetDescription() and GetDescriptionAt(0).
        /// </summary>
        internal CodedDescriptionType Description
        {
            get { return GetDescriptionAt(0); }
        }

        internal static int GetDescriptionMinCount()
        {
            return 0;
        }

        internal static int GetDescriptionMaxCount()
        {
            return 1;
        }

        internal int GetDescriptionCount()
        {
            return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Description");
        }

        /// <summary>
        /// Answers presence without building a wrapper.
        /// </summary>
        internal bool HasDescription()
        {
            return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Description");
        }

        /// <summary>
        /// Creates a detached Description element in this node's owner document, in the CCR
        /// namespace with no prefix, and wraps it. It joins the tree only when passed to
        /// AddDescription, InsertDescriptionAt or ReplaceDescriptionAt.
        /// </summary>
        internal CodedDescriptionType NewDescription()
        {
            return new CodedDescriptionType((XmlNode) domNode.OwnerDocument.CreateElement("Description", "urn:astm-org:CCR"));
        }

        /// <summary>
        /// The index is passed to the helper together with the Description name and CCR namespace,
        /// and the node it returns is wrapped as is.
        /// </summary>
        internal CodedDescriptionType GetDescriptionAt(int index)
        {
            return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Description", index));
        }

        /// <summary>
        /// Cursor pattern: take the first matching child here, read it with
        /// GetDescriptionValueAtCursor, and move with GetAdvancedDescriptionCursor until the cursor
        /// is null.
        /// </summary>
        internal XmlNode GetStartingDescriptionCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Description");
        }

        internal XmlNode GetAdvancedDescriptionCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Description", curNode);
        }

        /// <summary>
        /// A null cursor marks the end of the children, so reading one throws XmlException "Out of
        /// range" rather than wrapping nothing.
        /// </summary>
        internal CodedDescriptionType GetDescriptionValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new CodedDescriptionType(curNode);
        }

        internal CodedDescriptionType GetDescription()
        {
            return GetDescriptionAt(0);
        }

        internal void RemoveDescriptionAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Description", index);
        }

        /// <summary>
        /// Removes only the first Description. Because at most one is allowed, that empties the
        /// field in a document that keeps the limit. RemoveDateTime, by contrast, loops.
        /// </summary>
        internal void RemoveDescription()
        {
            RemoveDescriptionAt(0);
        }

        /// <summary>
        /// Appends the node held by newValue under the name Description in the CCR namespace. This
        /// method itself does not compare the count with DescriptionMaxCount.
        /// </summary>
        internal void AddDescription(CodedDescriptionType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "Description", newValue);
        }

        /// <summary>
        /// The inserted node is placed by index among the Description children, through the base
        /// helper.
        /// </summary>
        internal void InsertDescriptionAt(CodedDescriptionType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
        }

        internal void ReplaceDescriptionAt(CodedDescriptionType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
        }

        /// <summary>
        /// Same shape as DescriptionCollection, over DateTime children wrapped as DateTimeType.
        /// </summary>
        internal class DateTimeCollection : IEnumerable
        {
            private DurationType parent;

            internal DurationType Parent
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
        /// Same live-index behaviour as DescriptionEnumerator, with the count read from
        /// DateTimeCount on each step.
        /// </summary>
        internal class DateTimeEnumerator : IEnumerator
        {
            private readonly DurationType parent;
            private int nIndex;

            internal DateTimeEnumerator(DurationType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal DateTimeType Current
            {
                get { return parent.GetDateTimeAt(nIndex); }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // With no DateTime children, the first call moves nIndex to 0 and returns false,
                // so a foreach body never runs.
                return (nIndex < parent.DateTimeCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }

        internal static int DateTimeMinCount
        {
            get { return 0; }
        }

        /// <summary>
        /// The largest int is used as the upper limit, so DateTime may repeat as many times as the
        /// DOM holds.
        /// </summary>
        internal static int DateTimeMaxCount
        {
            get { return Int32.MaxValue; }
        }

        internal int DateTimeCount
        {
            get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "DateTime"); }
        }

        internal DateTimeType DateTime
        {
            get { return GetDateTimeAt(0); }
        }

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

        internal DateTimeType NewDateTime()
        {
            // A detached DateTime element in the CCR namespace, for use with AddDateTime,
            // InsertDateTimeAt or ReplaceDateTimeAt.
            return new DateTimeType((XmlNode) domNode.OwnerDocument.CreateElement("DateTime", "urn:astm-org:CCR"));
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
        /// Follows the same end-of-cursor rule as the other cursor readers: null throws, and any
        /// other node is wrapped.
        /// </summary>
        internal DateTimeType GetDateTimeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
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

        internal void RemoveDateTime()
        {
            // DateTime can repeat, so this removes index 0 until HasDateTime reports none. Each
            // removal moves the remaining children up, so index 0 is always the next one. With
            // three DateTime children, the loop runs three times.
            while (HasDateTime())
            {
                RemoveDateTimeAt(0);
            }
        }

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
        /// Enumerates the text of each "Value" child as SchemaString items.
        /// </summary>
        internal class Value2Collection : IEnumerable
        {
            private DurationType parent;

            internal DurationType Parent
            {
                set { parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal Value2Enumerator GetEnumerator()
            {
                return new Value2Enumerator(parent);
            }
        }

        internal class Value2Enumerator : IEnumerator
        {
            private readonly DurationType parent;
            private int nIndex;

            internal Value2Enumerator(DurationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Built from a string, so the returned SchemaString has no link back to the element.
            /// To write a change, pass it to ReplaceValue2At.
            /// </summary>
            internal SchemaString Current
            {
                get { return parent.GetValue2At(nIndex); }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // Same increment-then-compare step, against the count of "Value" elements.
                return (nIndex < parent.Value2Count);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }

        internal static int Value2MinCount
        {
            get { return 0; }
        }

        internal static int Value2MaxCount
        {
            // Value may appear at most once.
            get { return 1; }
        }

        internal int Value2Count
        {
            // All the Value2 members address elements named "Value".
            get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Value"); }
        }

        internal SchemaString Value2
        {
            get { return GetValue2At(0); }
        }

        internal static int GetValue2MinCount()
        {
            return 0;
        }

        internal static int GetValue2MaxCount()
        {
            return 1;
        }

        internal int GetValue2Count()
        {
            return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Value");
        }

        internal bool HasValue2()
        {
            return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Value");
        }

        internal SchemaString NewValue2()
        {
            // Unlike the other New methods, this creates no DOM element. It returns a SchemaString
            // built with no argument, which becomes an element only when passed to AddValue2,
            // InsertValue2At or ReplaceValue2At.
            return new SchemaString();
        }

        internal SchemaString GetValue2At(int index)
        {
            // Reads the text through the base GetDomNodeValue helper, while the cursor reader
            // below takes InnerText directly from the node.
            return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Value", index)));
        }

        internal XmlNode GetStartingValue2Cursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Value");
        }

        internal XmlNode GetAdvancedValue2Cursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Value", curNode);
        }

        internal SchemaString GetValue2ValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // InnerText joins the text of all the node's descendants.
            return new SchemaString(curNode.InnerText);
        }

        internal SchemaString GetValue2()
        {
            return GetValue2At(0);
        }

        internal void RemoveValue2At(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Value", index);
        }

        internal void RemoveValue2()
        {
            RemoveValue2At(0);
        }

        /// <summary>
        /// A SchemaString whose IsNull returns true is skipped without error, so no Value element
        /// is written for it. Otherwise its ToString text becomes the content of a new Value
        /// element appended as a child.
        /// </summary>
        internal void AddValue2(SchemaString newValue)
        {
            if (!newValue.IsNull())
            {
                AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "Value", newValue.ToString());
            }
        }

        /// <summary>
        /// Follows the same null rule as AddValue2, but places the new Value element at index.
        /// </summary>
        internal void InsertValue2At(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Value", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Writes newValue's ToString text into the Value element at index.
        /// </summary>
        internal void ReplaceValue2At(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Value", index, newValue.ToString());
        }

        /// <summary>
        /// Enumerates the Units children, wrapped as UnitsType2.
        /// </summary>
        internal class UnitsCollection : IEnumerable
        {
            private DurationType parent;

            internal DurationType Parent
            {
                set { parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal UnitsEnumerator GetEnumerator()
            {
                return new UnitsEnumerator(parent);
            }
        }

        internal class UnitsEnumerator : IEnumerator
        {
            private readonly DurationType parent;
            private int nIndex;

            internal UnitsEnumerator(DurationType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal UnitsType2 Current
            {
                get { return parent.GetUnitsAt(nIndex); }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // The count is reread from the DOM on every step.
                return (nIndex < parent.UnitsCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }

        internal static int UnitsMinCount
        {
            get { return 0; }
        }

        internal static int UnitsMaxCount
        {
            // Units may appear at most once.
            get { return 1; }
        }

        internal int UnitsCount
        {
            get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Units"); }
        }

        internal UnitsType2 Units
        {
            get { return GetUnitsAt(0); }
        }

        internal static int GetUnitsMinCount()
        {
            return 0;
        }

        internal static int GetUnitsMaxCount()
        {
            return 1;
        }

        internal int GetUnitsCount()
        {
            return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Units");
        }

        internal bool HasUnits()
        {
            return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Units");
        }

        internal UnitsType2 NewUnits()
        {
            // A detached Units element, wrapped as UnitsType2, for use with the add, insert and
            // replace methods.
            return new UnitsType2((XmlNode) domNode.OwnerDocument.CreateElement("Units", "urn:astm-org:CCR"));
        }

        internal UnitsType2 GetUnitsAt(int index)
        {
            return new UnitsType2(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Units", index));
        }

        internal XmlNode GetStartingUnitsCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Units");
        }

        internal XmlNode GetAdvancedUnitsCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Units", curNode);
        }

        internal UnitsType2 GetUnitsValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new UnitsType2(curNode);
        }

        internal UnitsType2 GetUnits()
        {
            return GetUnitsAt(0);
        }

        internal void RemoveUnitsAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Units", index);
        }

        internal void RemoveUnits()
        {
            // Removes only the first Units element, which matches the maximum of one.
            RemoveUnitsAt(0);
        }

        internal void AddUnits(UnitsType2 newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "Units", newValue);
        }

        internal void InsertUnitsAt(UnitsType2 newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "Units", index, newValue);
        }

        internal void ReplaceUnitsAt(UnitsType2 newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "Units", index, newValue);
        }

        /// <summary>
        /// Enumerates the Code children, wrapped as CodeType.
        /// </summary>
        internal class CodeCollection : IEnumerable
        {
            private DurationType parent;

            internal DurationType Parent
            {
                set { parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal CodeEnumerator GetEnumerator()
            {
                return new CodeEnumerator(parent);
            }
        }

        internal class CodeEnumerator : IEnumerator
        {
            private readonly DurationType parent;
            private int nIndex;

            internal CodeEnumerator(DurationType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal CodeType Current
            {
                get { return parent.GetCodeAt(nIndex); }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // The count is reread from the DOM on every step.
                return (nIndex < parent.CodeCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }

        internal static int CodeMinCount
        {
            get { return 0; }
        }

        internal static int CodeMaxCount
        {
            // Code, like DateTime, uses the largest int as its upper limit.
            get { return Int32.MaxValue; }
        }

        internal int CodeCount
        {
            get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Code"); }
        }

        internal CodeType Code
        {
            get { return GetCodeAt(0); }
        }

        internal static int GetCodeMinCount()
        {
            return 0;
        }

        internal static int GetCodeMaxCount()
        {
            return Int32.MaxValue;
        }

        internal int GetCodeCount()
        {
            return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Code");
        }

        internal bool HasCode()
        {
            return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Code");
        }

        internal CodeType NewCode()
        {
            // A detached Code element in the CCR namespace, not yet attached.
            return new CodeType((XmlNode) domNode.OwnerDocument.CreateElement("Code", "urn:astm-org:CCR"));
        }

        internal CodeType GetCodeAt(int index)
        {
            return new CodeType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Code", index));
        }

        internal XmlNode GetStartingCodeCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Code");
        }

        internal XmlNode GetAdvancedCodeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Code", curNode);
        }

        internal CodeType GetCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new CodeType(curNode);
        }

        internal CodeType GetCode()
        {
            return GetCodeAt(0);
        }

        internal void RemoveCodeAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Code", index);
        }

        internal void RemoveCode()
        {
            // Code can repeat, so this loops the same way as RemoveDateTime, removing index 0
            // until none are left.
            while (HasCode())
            {
                RemoveCodeAt(0);
            }
        }

        internal void AddCode(CodeType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "Code", newValue);
        }

        internal void InsertCodeAt(CodeType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "Code", index, newValue);
        }

        internal void ReplaceCodeAt(CodeType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "Code", index, newValue);
        }

        /// <summary>
        /// Enumerates the VariableDurationModifier children as CodedDescriptionType items, the same
        /// wrapper type as Description.
        /// </summary>
        internal class VariableDurationModifierCollection : IEnumerable
        {
            private DurationType parent;

            internal DurationType Parent
            {
                set { parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal VariableDurationModifierEnumerator GetEnumerator()
            {
                return new VariableDurationModifierEnumerator(parent);
            }
        }

        internal class VariableDurationModifierEnumerator : IEnumerator
        {
            private readonly DurationType parent;
            private int nIndex;

            internal VariableDurationModifierEnumerator(DurationType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal CodedDescriptionType Current
            {
                get { return parent.GetVariableDurationModifierAt(nIndex); }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // The count is reread from the DOM on every step.
                return (nIndex < parent.VariableDurationModifierCount);
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }

        internal static int VariableDurationModifierMinCount
        {
            get { return 0; }
        }

        internal static int VariableDurationModifierMaxCount
        {
            // VariableDurationModifier may appear at most once.
            get { return 1; }
        }

        internal int VariableDurationModifierCount
        {
            get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "VariableDurationModifier"); }
        }

        internal CodedDescriptionType VariableDurationModifier
        {
            get { return GetVariableDurationModifierAt(0); }
        }

        internal static int GetVariableDurationModifierMinCount()
        {
            return 0;
        }

        internal static int GetVariableDurationModifierMaxCount()
        {
            return 1;
        }

        internal int GetVariableDurationModifierCount()
        {
            return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "VariableDurationModifier");
        }

        internal bool HasVariableDurationModifier()
        {
            return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "VariableDurationModifier");
        }

        internal CodedDescriptionType NewVariableDurationModifier()
        {
            // A detached VariableDurationModifier element, wrapped as CodedDescriptionType.
            return
                new CodedDescriptionType((XmlNode)
                    domNode.OwnerDocument.CreateElement("VariableDurationModifier", "urn:astm-org:CCR"));
        }

        internal CodedDescriptionType GetVariableDurationModifierAt(int index)
        {
            return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR",
                "VariableDurationModifier", index));
        }

        internal XmlNode GetStartingVariableDurationModifierCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "VariableDurationModifier");
        }

        internal XmlNode GetAdvancedVariableDurationModifierCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "VariableDurationModifier", curNode);
        }

        internal CodedDescriptionType GetVariableDurationModifierValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new CodedDescriptionType(curNode);
        }

        internal CodedDescriptionType GetVariableDurationModifier()
        {
            return GetVariableDurationModifierAt(0);
        }

        internal void RemoveVariableDurationModifierAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "VariableDurationModifier", index);
        }

        internal void RemoveVariableDurationModifier()
        {
            // Removes only the first VariableDurationModifier, which matches the maximum of one.
            RemoveVariableDurationModifierAt(0);
        }

        internal void AddVariableDurationModifier(CodedDescriptionType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "VariableDurationModifier", newValue);
        }

        internal void InsertVariableDurationModifierAt(CodedDescriptionType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "VariableDurationModifier", index, newValue);
        }

        internal void ReplaceVariableDurationModifierAt(CodedDescriptionType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "VariableDurationModifier", index, newValue);
        }

        /// <summary>
        /// These fields hold no data beyond the parent reference, so a foreach over MyDescriptions
        /// reads straight from the DOM. A collection object assigned to one of these fields after
        /// construction would have no parent until its Parent is set.
        /// </summary>
        internal DescriptionCollection MyDescriptions = new DescriptionCollection();
        internal DateTimeCollection MyDateTimes = new DateTimeCollection();
        internal Value2Collection MyValue2s = new Value2Collection();
        internal UnitsCollection MyUnitss = new UnitsCollection();
        internal CodeCollection MyCodes = new CodeCollection();
        /// <summary>
        /// DurationSequencePosition has no collection field, so SetCollectionParents links only
        /// these six.
        /// </summary>
        internal VariableDurationModifierCollection MyVariableDurationModifiers = new VariableDurationModifierCollection();
    }
}

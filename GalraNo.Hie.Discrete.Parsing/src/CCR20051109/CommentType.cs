/*
 * Wraps one CCR comment element in an XML DOM and gives typed read, write and walk access to its
 * six kinds of child element in the "urn:astm-org:CCR" namespace: CommentObjectID, DateTime, Type,
 * Description, Source and ReferenceID. The accessors find children by element name and namespace
 * through the Node base class on each call, so this class holds no copies of child values. Edits
 * made through one wrapper are seen by any other wrapper on the same node. DateTime, Type,
 * Description and Source children come back wrapped in DateTimeType, CodedDescriptionType or
 * ActorReferenceType, while CommentObjectID and ReferenceID are read and written as SchemaString
 * text. Each constructor calls SetCollectionParents so that the six nested collections can hand
 * out enumerators bound to this instance.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
    using System;                                   // for Int32, etc.
    using System.Text;                              // for StringBuilder
    using System.Xml;                               // for XmlDocument
    using System.Collections;                       // for IEnumerator
    using System.IO;                                // for TextWriter
    using System.Diagnostics;                       // for Trace
    using GalraNo.Hie.Discrete.Parsing.Utils;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

    /// <summary>
    /// The MinCount and MaxCount members of each child kind return constants taken from schema
    /// occurrence limits. None of the add, insert, replace or remove methods in this class checks
    /// them, so a caller who needs a valid document must keep the counts right itself. For example,
    /// it must leave exactly one Description and at least one Source.
    /// </summary>
    internal class CommentType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
    {
        /// <summary>
        /// Like the other three constructors, this one forwards to the base and then wires the
        /// collections. C# runs the instance field initializers at the bottom of the class before
        /// the base constructor, so the six collection objects already exist when
        /// SetCollectionParents runs.
        /// </summary>
        internal CommentType (XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Wraps an existing XmlNode. The typed getters in this class use the same form on the
        /// child wrapper types, which is how a child returned by GetDescriptionAt or GetSourceAt
        /// stays tied to this document.
        /// </summary>
        internal CommentType (XmlNode node) : base(node)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Builds a CommentType view over whatever the given Node wrapper refers to. This lets a
        /// generic node be reinterpreted as a comment without touching the DOM here.
        /// </summary>
        internal CommentType (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// The document, namespace, prefix and name are passed to the base unchanged. This class
        /// adds nothing to them beyond the collection wiring.
        /// </summary>
        internal CommentType (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Calls InternalAdjustPrefix on the matching children of each of the six kinds, in the
        /// order the class declares them: CommentObjectID first and ReferenceID last. Each loop
        /// starts at the first match and steps with GetDomNextChild until it returns null, so a
        /// kind with no children is skipped without error.
        /// </summary>
        internal override void  AdjustPrefix()
        {
            // CommentObjectID holds only text, so there is no child wrapper to recurse into here.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "CommentObjectID"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "CommentObjectID", curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "DateTime"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "DateTime", curNode))
            {
                // After the DateTime node itself is handled, it is wrapped so that DateTimeType
                // can adjust its own descendants. The recursion goes as deep as the element
                // nesting does.
                InternalAdjustPrefix(curNode, true);
                {
                    (new DateTimeType(curNode)).AdjustPrefix();
                }
            }
            // The XML element name matched here is "Type", which the rest of the class exposes
            // through the Type2 members. Type and Description children are both adjusted through
            // CodedDescriptionType.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Type"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Type", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                {
                    (new CodedDescriptionType(curNode)).AdjustPrefix();
                }
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Description"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Description", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                {
                    (new CodedDescriptionType(curNode)).AdjustPrefix();
                }
            }
            // Source allows any number of occurrences, so this loop may visit many nodes, each one
            // recursed into through ActorReferenceType.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Source"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Source", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                {
                    (new ActorReferenceType(curNode)).AdjustPrefix();
                }
            }
            // ReferenceID is text only, like CommentObjectID, so only the node itself is adjusted.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }
        }
        /// <summary>
        /// Gives each collection a back reference to this wrapper. Without it, an enumerator would
        /// hold a null parent, and its first MoveNext would throw NullReferenceException when
        /// reading the count.
        /// </summary>
        private void  SetCollectionParents()
        {
            MyCommentObjectIDs.Parent = this;
            MyDateTimes.Parent = this;
            MyType2s.Parent = this;
            MyDescriptions.Parent = this;
            MySources.Parent = this;
            MyReferenceIDs.Parent = this;
        }

    /*###############################################*/

        /**
        * CommentObjectID (ID)
        * minOccurs=1, maxOccurs=1, type=String
        */

        internal static int CommentObjectIDMinCount
        {
            get
            {
                // The value 1 marks CommentObjectID as required and single. It describes the
                // schema, not the document, so it stays 1 even when the element is absent.
                return 1;
            }
        }
        internal static int CommentObjectIDMaxCount
        {
            get
            {
                return 1;
            }
        }
        internal int CommentObjectIDCount
        {
            /// <summary>Get Count - minOccurs=1 maxOccurs=1 fixed=""/</summary>
            get
            {
                // Counts the matching children in the live DOM on each read. A document missing
                // the required element gives 0 here while CommentObjectIDMinCount still returns 1.
                return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CommentObjectID");
            }
        }
        internal SchemaString CommentObjectID
        {
            /// <summary>Get First ID element - minOccurs=1 maxOccurs=1 fixed=""/</summary>
            get
            {
                // Reads index 0 and matches GetCommentObjectID. Both go through
                // GetCommentObjectIDAt, so what happens when no child exists depends on that path.
                return GetCommentObjectIDAt(0);
            }
 
        }

        internal static int GetCommentObjectIDMinCount()
        {
            return 1;
        }
        internal static int GetCommentObjectIDMaxCount()
        {
            return 1;
        }
        internal int GetCommentObjectIDCount()
        {
            return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CommentObjectID");
        }
        internal bool HasCommentObjectID()
        {
            return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "CommentObjectID");
        }
        /// <summary>
        /// Returns a SchemaString that is not attached to any node. Nothing reaches the document
        /// until it is passed to AddCommentObjectID, InsertCommentObjectIDAt or
        /// ReplaceCommentObjectIDAt.
        /// </summary>
        internal SchemaString NewCommentObjectID()
        {
            return new SchemaString();
        }
        internal SchemaString GetCommentObjectIDAt(int index)
        {
            // Finds the index-th CommentObjectID child, reads its value through GetDomNodeValue
            // and wraps it in a SchemaString. The index counts CommentObjectID elements only, so
            // index 0 means the first CommentObjectID even if other kinds of child come before it.
            return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentObjectID", index)));
        }
        /// <summary>
        /// Starts the cursor walk. The usual loop begins here, reads with
        /// GetCommentObjectIDValueAtCursor and advances with GetAdvancedCommentObjectIDCursor until
        /// the cursor is null.
        /// </summary>
        internal XmlNode GetStartingCommentObjectIDCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "CommentObjectID");
        }
        /// <summary>
        /// Moves to the next sibling with the same name and namespace. Null marks the end of the
        /// walk.
        /// </summary>
        internal XmlNode GetAdvancedCommentObjectIDCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "CommentObjectID", curNode);
        }
        internal SchemaString GetCommentObjectIDValueAtCursor(XmlNode curNode)
        {
            // Reading a null cursor, which is what the advance method gives after the last match,
            // raises XmlException with "Out of range" rather than returning an empty value.
            if (curNode == null) throw new XmlException("Out of range");
            // Reads InnerText straight from the cursor node, while the indexed getter goes through
            // GetDomNodeValue.
            return new SchemaString(curNode.InnerText);
        }
        internal SchemaString GetCommentObjectID()
        {
            return GetCommentObjectIDAt(0);
        }
        internal void RemoveCommentObjectIDAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentObjectID", index);
        }
        internal void RemoveCommentObjectID()
        {
            // CommentObjectID may occur only once, so only the first occurrence is removed.
            // RemoveSource and RemoveReferenceID differ: they loop until none are left.
            RemoveCommentObjectIDAt(0);
        }
        internal void AddCommentObjectID(SchemaString newValue)
        {
            // A SchemaString for which IsNull is true is skipped without error, so the child count
            // stays the same and no element is written. Otherwise the value's ToString text
            // becomes the new element's content.
            if (!newValue.IsNull()) AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "CommentObjectID", newValue.ToString());
        }
        internal void InsertCommentObjectIDAt(SchemaString newValue, int index)
        {
            // Has the same null skip as the add method. The index is a position among
            // CommentObjectID siblings, not among all children.
            if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentObjectID", index, newValue.ToString());
        }
        internal void ReplaceCommentObjectIDAt(SchemaString newValue, int index)
        {
            // Overwrites the text of the index-th CommentObjectID with newValue.ToString().
            ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentObjectID", index, newValue.ToString());
        }
        //Collection
        internal class CommentObjectIDCollection : System.Collections.IEnumerable
        {
            private CommentType parent;
            /// <summary>
            /// The setter is the only access to parent. SetCollectionParents sets it once per
            /// CommentType, and nothing here reads it back except the enumerator it builds.
            /// </summary>
            internal CommentType Parent
            {
                set
                {
                    parent = value;
                }
            }
            /// <summary>
            /// Serves code that sees only IEnumerable and gets items as object. Within the
            /// assembly, foreach binds by pattern to the typed GetEnumerator below, so loop
            /// variables are typed without a cast.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
            internal CommentObjectIDEnumerator GetEnumerator()
            {
                // Each call makes a new enumerator, so two loops over the same collection keep
                // separate positions.
                return new CommentObjectIDEnumerator(parent);
            }
        }
        //Enumerator
        internal class CommentObjectIDEnumerator : System.Collections.IEnumerator
        {
            private readonly CommentType parent;
            private int nIndex;
            internal CommentObjectIDEnumerator(CommentType par)
            {
                parent = par;
                // Starting at -1 means the first MoveNext lands on index 0.
                nIndex = -1;
            }
            internal SchemaString Current
            {
                get
                {
                    // Rebuilds the value from the DOM by index on every read, so it reflects the
                    // document at that moment, not a snapshot taken when the loop began.
                    return (parent.GetCommentObjectIDAt(nIndex));
                }
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // The index is raised first and then compared with the live count. With one child,
                // the first call gives 0 < 1, which is true, and the second gives 1 < 1, which is
                // false. Because the count is read again on each call, children removed inside a
                // loop end it early.
                return (nIndex < parent.CommentObjectIDCount);
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
        } //CommentObjectIDEnumerator
	    /*###############################################*/

        /**
        * DateTime (DateTimeType)
        * minOccurs=1, maxOccurs=1, type=DateTimeType
        */

        internal static int DateTimeMinCount
        {
            get
            {
                // Like CommentObjectID, DateTime is reported as required and single.
                return 1;
            }
        }
        internal static int DateTimeMaxCount
        {
            get
            {
                return 1;
            }
        }
        internal int DateTimeCount
        {
            /// <summary>Get Count - minOccurs=1 maxOccurs=1 fixed=""/</summary>
            get
            {
                // Counts DateTime children in the namespace, ignoring any DateTime elements in
                // other namespaces.
                return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "DateTime");
            }
        }
        internal DateTimeType DateTime
        {
            /// <summary>Get First DateTimeType element - minOccurs=1 maxOccurs=1 fixed=""/</summary>
            get
            {
                // Returns a DateTimeType wrapping the first DateTime child, so edits made through
                // it change this document.
                return GetDateTimeAt(0);
            }
 
        }

        internal static int GetDateTimeMinCount()
        {
            return 1;
        }
        internal static int GetDateTimeMaxCount()
        {
            return 1;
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
            // Creates an unprefixed DateTime element in this node's owner document, which lets it
            // be attached here later. It is not inserted anywhere until it is passed to
            // AddDateTime, InsertDateTimeAt or ReplaceDateTimeAt.
            return new DateTimeType((XmlNode)domNode.OwnerDocument.CreateElement("DateTime", "urn:astm-org:CCR"));
        }
        internal DateTimeType GetDateTimeAt(int index)
        {
            // Wraps the child node itself instead of reading a value, unlike the text-valued
            // getters for CommentObjectID and ReferenceID.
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
        internal DateTimeType GetDateTimeValueAtCursor(XmlNode curNode)
        {
            // Has the same end-of-walk guard as the other cursor readers: a null cursor throws
            // instead of wrapping nothing.
            if (curNode == null) throw new XmlException("Out of range");
            return (new DateTimeType(curNode));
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
            // Removes only the first DateTime, matching its single-occurrence limit.
            RemoveDateTimeAt(0);
        }
        internal void AddDateTime(DateTimeType newValue)
        {
            // The element name and namespace are supplied here, and the wrapper carries the
            // content, so the same DateTimeType could be appended under a different parent.
            AppendDomElement("urn:astm-org:CCR", "DateTime", newValue);
        }
        internal void InsertDateTimeAt(DateTimeType newValue, int index)
        {
            // Inserts at a position counted among DateTime siblings only.
            InsertDomElementAt("urn:astm-org:CCR", "DateTime", index, newValue);
        }
        internal void ReplaceDateTimeAt(DateTimeType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "DateTime", index, newValue);
        }
        //Collection
        internal class DateTimeCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// Wired by SetCollectionParents. Until then, enumerators made from this collection
            /// would carry a null parent.
            /// </summary>
            private CommentType parent;
            internal CommentType Parent
            {
                set
                {
                    parent = value;
                }
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
            internal DateTimeEnumerator GetEnumerator()
            {
                return new DateTimeEnumerator(parent);
            }
        }
        //Enumerator
        internal class DateTimeEnumerator : System.Collections.IEnumerator
        {
            private readonly CommentType parent;
            private int nIndex;
            internal DateTimeEnumerator(CommentType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal DateTimeType Current
            {
                get
                {
                    return (parent.GetDateTimeAt(nIndex));
                }
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Reads DateTimeCount each time, so the bound follows changes made to the document
                // while the loop runs.
                return (nIndex < parent.DateTimeCount);
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
        } //DateTimeEnumerator
	    /*###############################################*/

        /**
        * Type2 (Type-Anon)
        * minOccurs=0, maxOccurs=1, type=CodedDescriptionType
        */

        internal static int Type2MinCount
        {
            get
            {
                // Zero makes Type optional, so an absent Type element is a normal state, not a gap
                // in the document.
                return 0;
            }
        }
        internal static int Type2MaxCount
        {
            get
            {
                return 1;
            }
        }
        internal int Type2Count
        {
            /// <summary>Get Count - minOccurs=0 maxOccurs=1 fixed=""/</summary>
            get
            {
                // The member is named Type2 but counts elements whose XML name is "Type".
                return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Type");
            }
        }
        internal CodedDescriptionType Type2
        {
            /// <summary>Get First Type-Anon element - minOccurs=0 maxOccurs=1 fixed=""/</summary>
            get
            {
                // Returns a CodedDescriptionType over the first "Type" child. Callers should test
                // HasType2 first, since zero occurrences is allowed.
                return GetType2At(0);
            }
 
        }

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
        internal CodedDescriptionType NewType2()
        {
            // Creates a "Type" element, not a "Type2" one, in the owner document, unattached until
            // added.
            return new CodedDescriptionType((XmlNode)domNode.OwnerDocument.CreateElement("Type", "urn:astm-org:CCR"));
        }
        internal CodedDescriptionType GetType2At(int index)
        {
            // Type and Description are both wrapped as CodedDescriptionType, so only the element
            // name picked here tells them apart.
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
            if (curNode == null) throw new XmlException("Out of range");
            return (new CodedDescriptionType(curNode));
        }
        internal CodedDescriptionType GetType2()
        {
            return GetType2At(0);
        }
        internal void RemoveType2At(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Type", index);
        }
        internal void RemoveType2()
        {
            // Removes the first "Type" child only. With at most one allowed, this empties the
            // optional slot.
            RemoveType2At(0);
        }
        internal void AddType2(CodedDescriptionType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "Type", newValue);
        }
        internal void InsertType2At(CodedDescriptionType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "Type", index, newValue);
        }
        internal void ReplaceType2At(CodedDescriptionType newValue, int index)
        {
            // Swaps the index-th "Type" child for the given wrapper's content under the "Type"
            // name.
            ReplaceDomElementAt("urn:astm-org:CCR", "Type", index, newValue);
        }
        //Collection
        internal class Type2Collection : System.Collections.IEnumerable
        {
            private CommentType parent;
            internal CommentType Parent
            {
                set
                {
                    parent = value;
                }
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
            internal Type2Enumerator GetEnumerator()
            {
                return new Type2Enumerator(parent);
            }
        }
        //Enumerator
        internal class Type2Enumerator : System.Collections.IEnumerator
        {
            private readonly CommentType parent;
            private int nIndex;
            internal Type2Enumerator(CommentType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal CodedDescriptionType Current
            {
                get
                {
                    return (parent.GetType2At(nIndex));
                }
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Usually yields zero or one item, since Type is optional and single.
                return (nIndex < parent.Type2Count);
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
        } //Type2Enumerator
	    /*###############################################*/

        /**
        * Description (Description-Anon)
        * minOccurs=1, maxOccurs=1, type=CodedDescriptionType
        */

        internal static int DescriptionMinCount
        {
            get
            {
                // Description is required and single, the same limits as CommentObjectID and
                // DateTime.
                return 1;
            }
        }
        internal static int DescriptionMaxCount
        {
            get
            {
                return 1;
            }
        }
        internal int DescriptionCount
        {
            /// <summary>Get Count - minOccurs=1 maxOccurs=1 fixed=""/</summary>
            get
            {
                return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Description");
            }
        }
        internal CodedDescriptionType Description
        {
            /// <summary>Get First Description-Anon element - minOccurs=1 maxOccurs=1 fixed=""/</summary>
            get
            {
                // Returns the first Description wrapped as CodedDescriptionType. The index lookup
                // only matches elements named "Description".
                return GetDescriptionAt(0);
            }
 
        }

        internal static int GetDescriptionMinCount()
        {
            return 1;
        }
        internal static int GetDescriptionMaxCount()
        {
            return 1;
        }
        internal int GetDescriptionCount()
        {
            return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Description");
        }
        internal bool HasDescription()
        {
            return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Description");
        }
        internal CodedDescriptionType NewDescription()
        {
            // The new element is named "Description" in the CCR namespace and stays detached until
            // an add, insert or replace call places it.
            return new CodedDescriptionType((XmlNode)domNode.OwnerDocument.CreateElement("Description", "urn:astm-org:CCR"));
        }
        internal CodedDescriptionType GetDescriptionAt(int index)
        {
            return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Description", index));
        }
        internal XmlNode GetStartingDescriptionCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Description");
        }
        internal XmlNode GetAdvancedDescriptionCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Description", curNode);
        }
        internal CodedDescriptionType GetDescriptionValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return (new CodedDescriptionType(curNode));
        }
        internal CodedDescriptionType GetDescription()
        {
            return GetDescriptionAt(0);
        }
        internal void RemoveDescriptionAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Description", index);
        }
        internal void RemoveDescription()
        {
            // Removing the only Description leaves the comment below its minimum of one, which
            // nothing in this class prevents.
            RemoveDescriptionAt(0);
        }
        internal void AddDescription(CodedDescriptionType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "Description", newValue);
        }
        internal void InsertDescriptionAt(CodedDescriptionType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
        }
        internal void ReplaceDescriptionAt(CodedDescriptionType newValue, int index)
        {
            // Replaces the index-th Description with the given wrapper's content.
            ReplaceDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
        }
        //Collection
        internal class DescriptionCollection : System.Collections.IEnumerable
        {
            private CommentType parent;
            internal CommentType Parent
            {
                set
                {
                    parent = value;
                }
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
            internal DescriptionEnumerator GetEnumerator()
            {
                return new DescriptionEnumerator(parent);
            }
        }
        //Enumerator
        internal class DescriptionEnumerator : System.Collections.IEnumerator
        {
            private readonly CommentType parent;
            private int nIndex;
            internal DescriptionEnumerator(CommentType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal CodedDescriptionType Current
            {
                get
                {
                    return (parent.GetDescriptionAt(nIndex));
                }
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Reads DescriptionCount live on each step, like the other enumerators.
                return (nIndex < parent.DescriptionCount);
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
        } //DescriptionEnumerator
	    /*###############################################*/

        /**
        * Source (Match-Anon)
        * minOccurs=1, maxOccurs="unbounded", type=ActorReferenceType
        */

        internal static int SourceMinCount
        {
            get
            {
                // At least one Source is expected, with no upper limit beyond the one below.
                return 1;
            }
        }
        internal static int SourceMaxCount
        {
            get
            {
                // Int32.MaxValue stands for the unbounded maximum, so a caller comparing a count
                // to this limit never hits it in practice.
                return System.Int32.MaxValue;
            }
        }
        internal int SourceCount
        {
            /// <summary>Get Count - minOccurs=1 maxOccurs="unbounded" fixed=""/</summary>
            get
            {
                return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Source");
            }
        }
        internal ActorReferenceType Source
        {
            /// <summary>Get First Match-Anon element - minOccurs=1 maxOccurs="unbounded" fixed=""/</summary>
            get
            {
                // Returns only the first Source. Use GetSourceAt, the cursor methods or MySources
                // to reach the others.
                return GetSourceAt(0);
            }
 
        }

        internal static int GetSourceMinCount()
        {
            return 1;
        }
        internal static int GetSourceMaxCount()
        {
            return System.Int32.MaxValue;
        }
        internal int GetSourceCount()
        {
            return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Source");
        }
        internal bool HasSource()
        {
            return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Source");
        }
        internal ActorReferenceType NewSource()
        {
            // Creates a detached "Source" element wrapped as ActorReferenceType, ready for
            // AddSource or InsertSourceAt.
            return new ActorReferenceType((XmlNode)domNode.OwnerDocument.CreateElement("Source", "urn:astm-org:CCR"));
        }
        internal ActorReferenceType GetSourceAt(int index)
        {
            // The index counts Source children only. For example, index 2 is the third Source,
            // whatever other children sit between them.
            return new ActorReferenceType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Source", index));
        }
        internal XmlNode GetStartingSourceCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Source");
        }
        internal XmlNode GetAdvancedSourceCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Source", curNode);
        }
        internal ActorReferenceType GetSourceValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return (new ActorReferenceType(curNode));
        }
        internal ActorReferenceType GetSource()
        {
            return GetSourceAt(0);
        }
        internal void RemoveSourceAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Source", index);
        }
        internal void RemoveSource()
        {
            // Removes every Source, always at index 0, because each removal shifts the rest down.
            // With three Sources, index 0 is removed three times and HasSource is false after the
            // third pass. Removing at a rising index would skip elements.
            while (HasSource())
            {
                RemoveSourceAt(0);
            }
        }
        internal void AddSource(ActorReferenceType newValue)
        {
            // Appends after the existing Source children. Repeated calls build up the list in call
            // order.
            AppendDomElement("urn:astm-org:CCR", "Source", newValue);
        }
        internal void InsertSourceAt(ActorReferenceType newValue, int index)
        {
            // Places the new Source at a position among Source siblings, moving later ones back by
            // one.
            InsertDomElementAt("urn:astm-org:CCR", "Source", index, newValue);
        }
        internal void ReplaceSourceAt(ActorReferenceType newValue, int index)
        {
            // Replaces one Source in place and leaves the count unchanged.
            ReplaceDomElementAt("urn:astm-org:CCR", "Source", index, newValue);
        }
        //Collection
        internal class SourceCollection : System.Collections.IEnumerable
        {
            private CommentType parent;
            internal CommentType Parent
            {
                set
                {
                    parent = value;
                }
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
            internal SourceEnumerator GetEnumerator()
            {
                return new SourceEnumerator(parent);
            }
        }
        //Enumerator
        internal class SourceEnumerator : System.Collections.IEnumerator
        {
            private readonly CommentType parent;
            private int nIndex;
            internal SourceEnumerator(CommentType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal ActorReferenceType Current
            {
                get
                {
                    return (parent.GetSourceAt(nIndex));
                }
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Stops when the index reaches SourceCount. For example, two Sources give items at
                // 0 and 1, and the third MoveNext returns false.
                return (nIndex < parent.SourceCount);
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
        } //SourceEnumerator
	    /*###############################################*/

        /**
        * ReferenceID (IDREF-LIKE)
        * minOccurs=0, maxOccurs="unbounded", type=String
        */

        internal static int ReferenceIDMinCount
        {
            get
            {
                // Zero makes ReferenceID optional, and it has no upper limit.
                return 0;
            }
        }
        internal static int ReferenceIDMaxCount
        {
            get
            {
                return System.Int32.MaxValue;
            }
        }
        internal int ReferenceIDCount
        {
            /// <summary>Get Count - minOccurs=0 maxOccurs="unbounded" fixed=""/</summary>
            get
            {
                return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
            }
        }
        internal SchemaString ReferenceID
        {
            /// <summary>Get First IDREF-LIKE element - minOccurs=0 maxOccurs="unbounded" fixed=""/</summary>
            get
            {
                // Reads the first ReferenceID. Since none may exist, check HasReferenceID first.
                return GetReferenceIDAt(0);
            }
 
        }

        internal static int GetReferenceIDMinCount()
        {
            return 0;
        }
        internal static int GetReferenceIDMaxCount()
        {
            return System.Int32.MaxValue;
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
        internal SchemaString GetReferenceIDAt(int index)
        {
            // Like the CommentObjectID getter, it reads text through GetDomNodeValue and returns a
            // SchemaString, not a node wrapper.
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
            if (curNode == null) throw new XmlException("Out of range");
            // The cursor form reads InnerText from the node it is given.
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
            // Clears all ReferenceID children by removing index 0 until none are left, the same
            // pattern as RemoveSource.
            while (HasReferenceID())
            {
                RemoveReferenceIDAt(0);
            }
        }
        internal void AddReferenceID(SchemaString newValue)
        {
            // A null SchemaString is skipped without error, so adding one leaves ReferenceIDCount
            // unchanged.
            if (!newValue.IsNull()) AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", newValue.ToString());
        }
        internal void InsertReferenceIDAt(SchemaString newValue, int index)
        {
            // Has the same null skip as the add method. The index counts ReferenceID siblings
            // only.
            if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString());
        }
        internal void ReplaceReferenceIDAt(SchemaString newValue, int index)
        {
            // Writes newValue.ToString() as the new text of the index-th ReferenceID.
            ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString());
        }
        //Collection
        internal class ReferenceIDCollection : System.Collections.IEnumerable
        {
            private CommentType parent;
            internal CommentType Parent
            {
                set
                {
                    parent = value;
                }
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
            internal ReferenceIDEnumerator GetEnumerator()
            {
                return new ReferenceIDEnumerator(parent);
            }
        }
        //Enumerator
        internal class ReferenceIDEnumerator : System.Collections.IEnumerator
        {
            private readonly CommentType parent;
            private int nIndex;
            internal ReferenceIDEnumerator(CommentType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal SchemaString Current
            {
                get
                {
                    return (parent.GetReferenceIDAt(nIndex));
                }
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Bounded by the live ReferenceIDCount, so an empty list ends on the first
                // MoveNext.
                return (nIndex < parent.ReferenceIDCount);
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
        } //ReferenceIDEnumerator

            /// <summary>
            /// One collection per child kind is created for each CommentType instance. Their parent
            /// links are filled in by SetCollectionParents from the constructor, and foreach over
            /// them walks the DOM children through the matching enumerator.
            /// </summary>
            internal CommentObjectIDCollection MyCommentObjectIDs = new CommentObjectIDCollection();
            internal DateTimeCollection MyDateTimes = new DateTimeCollection();
            internal Type2Collection MyType2s = new Type2Collection();
            internal DescriptionCollection MyDescriptions = new DescriptionCollection();
            internal SourceCollection MySources = new SourceCollection();
            internal ReferenceIDCollection MyReferenceIDs = new ReferenceIDCollection();
    }
}

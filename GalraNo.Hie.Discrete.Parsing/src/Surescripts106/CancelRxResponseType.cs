/*
 * Wraps an XML element that holds up to one Request child and exactly one Response child, both in
 * the Surescripts messaging namespace, and gives typed access to each through the base Node DOM
 * helpers. Children are found by namespace and local name, and every getter builds a new wrapper
 * object around the matching child node. Each constructor links the two nested collection fields
 * back to this instance so that foreach over them can read children by position. AdjustPrefix
 * walks the Request children and then the Response children, and hands each one to its own wrapper
 * type.
 */
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    internal class CancelRxResponseType : Node
    {
        /// <summary>
        /// Every constructor ends with SetCollectionParents, because a collection with no Parent
        /// gives its enumerator a null parent, and the first MoveNext would then throw a
        /// NullReferenceException.
        /// </summary>
        internal CancelRxResponseType(XmlDocument doc) : base(doc)
        {
            // The MyRequests and MyResponses field initializers run before the base constructor,
            // so both collections already exist at this point.
            SetCollectionParents();
        }

        internal CancelRxResponseType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        internal CancelRxResponseType(Node node) : base(node)
        {
            SetCollectionParents();
        }

        internal CancelRxResponseType(Document doc, String namespaceURI, String prefix, String name) : base(doc,
            namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
        
        /// <summary>
        /// Handles all Request children before any Response child, and descends into each child's
        /// own AdjustPrefix so that nested elements are processed too.
        /// </summary>
        internal override void AdjustPrefix()
        {
            for (var curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
                curNode != null;
                curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request",
                    curNode))
            {
                InternalAdjustPrefix(curNode, true);
                // Each Request child is adjusted as a CancelRequestType, so that type's
                // AdjustPrefix continues the walk one level down.
                new CancelRequestType(curNode).AdjustPrefix();
            }

            for (var curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Response");
                curNode != null;
                curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Response",
                    curNode))
            {
                InternalAdjustPrefix(curNode, true);
                // Each Response child is wrapped as a ChangeResponseType, not as a cancel-specific
                // type, for both access and prefix adjustment.
                new ChangeResponseType(curNode).AdjustPrefix();
            }
        }


        /// <summary>
        /// Writes an xsi:type attribute with the value CancelRxResponse in the XMLSchema-instance
        /// namespace; the cast requires the wrapped node to be an element.
        /// </summary>
        internal void SetXsiType()
        {
            var domElemNode = (XmlElement) domNode;
            domElemNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "CancelRxResponse");
        }

        #region Children

        /// <summary>
        /// Lets foreach run over the Request children; the explicit interface method forwards to
        /// the typed GetEnumerator, so the loop variable is a CancelRequestType.
        /// </summary>
        internal class RequestCollection : IEnumerable
        {
            internal CancelRxResponseType Parent { private get; set; }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal RequestEnumerator GetEnumerator()
            {
                return new RequestEnumerator(Parent);
            }
        }

        internal class RequestEnumerator : IEnumerator
        {
            private readonly CancelRxResponseType _parent;
            private int _nIndex;

            internal RequestEnumerator(CancelRxResponseType par)
            {
                _parent = par;
                // Starting at -1 means the first MoveNext lands on index 0.
                _nIndex = -1;
            }

            /// <summary>
            /// Each read looks the child up again by index and wraps it anew, so it is only
            /// meaningful after MoveNext has returned true.
            /// </summary>
            internal CancelRequestType Current => _parent.GetRequestAt(_nIndex);

            object IEnumerator.Current => Current;

            public void Reset()
            {
                _nIndex = -1;
            }

            public Boolean MoveNext()
            {
                _nIndex++;
                // The count is read again on every call, so removing children during the loop
                // shifts positions. For example, with one Request the first call gives 0 < 1,
                // true, and the second gives 1 < 1, false.
                return _nIndex < _parent.RequestCount;
            }
        }

        /// <summary>
        /// These are the allowed occurrence bounds for Request: optional, at most one. Nothing in
        /// this class enforces them when children are added.
        /// </summary>
        internal static int RequestMinCount => 0;

        internal static int RequestMaxCount => 1;

        /// <summary>
        /// Counts the Request elements actually present in the DOM, which can exceed
        /// RequestMaxCount if AddRequest was called more than once.
        /// </summary>
        internal int RequestCount
            => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Request");

        internal CancelRequestType Request => GetRequestAt(0);

        internal static int GetRequestMinCount()
        {
            return 0;
        }

        internal static int GetRequestMaxCount()
        {
            return 1;
        }

        internal int GetRequestCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
        }

        internal Boolean HasRequest()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
        }

        internal CancelRequestType NewRequest()
        {
            // The new element belongs to the owner document but is not attached anywhere; pass it
            // to AddRequest, InsertRequestAt or ReplaceRequestAt to place it.
            return new CancelRequestType(domNode.OwnerDocument.CreateElement("Request", "http://www.surescripts.com/messaging"));
        }

        internal CancelRequestType GetRequestAt(int index)
        {
            return new CancelRequestType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Request",
                index));
        }

        /// <summary>
        /// Starting and advancing a cursor until it returns null walks the children without
        /// counting and indexing them again on each step.
        /// </summary>
        internal XmlNode GetStartingRequestCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
        }

        internal XmlNode GetAdvancedRequestCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request", curNode);
        }

        internal CancelRequestType GetRequestValueAtCursor(XmlNode curNode)
        {
            // A null cursor means the walk has ended, so it is rejected here instead of being
            // wrapped.
            if (curNode == null)
                throw new XmlException("Out of range");
            return new CancelRequestType(curNode);
        }

        internal CancelRequestType GetRequest()
        {
            return GetRequestAt(0);
        }

        internal void RemoveRequestAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Request", index);
        }

        /// <summary>
        /// Removes only the first Request; given a maximum of one, that normally clears them all.
        /// </summary>
        internal void RemoveRequest()
        {
            RemoveRequestAt(0);
        }

        /// <summary>
        /// Returns the appended DOM node, which the caller can use as the new Request child.
        /// </summary>
        internal XmlNode AddRequest(CancelRequestType newValue)
        {
            return AppendDomElement("http://www.surescripts.com/messaging", "Request", newValue);
        }

        internal void InsertRequestAt(CancelRequestType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
        }

        internal void ReplaceRequestAt(CancelRequestType newValue, int index)
        {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
        }

        #endregion

        #region Children

        internal class ResponseCollection : IEnumerable
        {
            internal CancelRxResponseType Parent { private get; set; }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal ResponseEnumerator GetEnumerator()
            {
                return new ResponseEnumerator(Parent);
            }
        }

        /// <summary>
        /// Mirrors RequestEnumerator for Response children, with the same -1 start and the same
        /// live count check on each step.
        /// </summary>
        internal class ResponseEnumerator : IEnumerator
        {
            private readonly CancelRxResponseType _parent;
            private int _nIndex;

            internal ResponseEnumerator(CancelRxResponseType par)
            {
                _parent = par;
                _nIndex = -1;
            }

            internal ChangeResponseType Current => _parent.GetResponseAt(_nIndex);

            object IEnumerator.Current => Current;

            public void Reset()
            {
                _nIndex = -1;
            }

            public Boolean MoveNext()
            {
                _nIndex++;
                return _nIndex < _parent.ResponseCount;
            }
        }

        /// <summary>
        /// Response is required exactly once, unlike the optional Request.
        /// </summary>
        internal static int ResponseMinCount => 1;

        internal static int ResponseMaxCount => 1;

        internal int ResponseCount
            => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Response");

        /// <summary>
        /// Reads the first Response child; a valid document always has one.
        /// </summary>
        internal ChangeResponseType Response => GetResponseAt(0);

        internal static int GetResponseMinCount()
        {
            return 1;
        }

        internal static int GetResponseMaxCount()
        {
            return 1;
        }

        internal int GetResponseCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Response");
        }

        internal Boolean HasResponse()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Response");
        }

        /// <summary>
        /// Creates a detached Response element, which stays out of the tree until it is added,
        /// inserted or used in a replace.
        /// </summary>
        internal ChangeResponseType NewResponse()
        {
            return new ChangeResponseType(domNode.OwnerDocument.CreateElement("Response", "http://www.surescripts.com/messaging"));
        }

        internal ChangeResponseType GetResponseAt(int index)
        {
            return new ChangeResponseType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
                "Response", index));
        }

        internal XmlNode GetStartingResponseCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Response");
        }

        internal XmlNode GetAdvancedResponseCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Response", curNode);
        }

        internal ChangeResponseType GetResponseValueAtCursor(XmlNode curNode)
        {
            // Guards the end of a GetStartingResponseCursor and GetAdvancedResponseCursor walk, in
            // the same way as the Request version.
            if (curNode == null)
                throw new XmlException("Out of range");
            return new ChangeResponseType(curNode);
        }

        internal ChangeResponseType GetResponse()
        {
            return GetResponseAt(0);
        }

        internal void RemoveResponseAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Response", index);
        }

        internal void RemoveResponse()
        {
            // Removing the only Response leaves the element below ResponseMinCount until a new
            // Response is added.
            RemoveResponseAt(0);
        }

        /// <summary>
        /// Appends after any existing Response children, so calling it twice produces two Response
        /// elements even though ResponseMaxCount is 1.
        /// </summary>
        internal XmlNode AddResponse(ChangeResponseType newValue)
        {
            return AppendDomElement("http://www.surescripts.com/messaging", "Response", newValue);
        }

        internal void InsertResponseAt(ChangeResponseType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Response", index, newValue);
        }

        internal void ReplaceResponseAt(ChangeResponseType newValue, int index)
        {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Response", index, newValue);
        }

        #endregion


        // One collection for each child element

        internal RequestCollection MyRequests = new RequestCollection();
        /// <summary>
        /// Each collection is created once per instance and gets its Parent in
        /// SetCollectionParents, which every constructor calls.
        /// </summary>
        internal ResponseCollection MyResponses = new ResponseCollection();

        private void SetCollectionParents()
        {
            MyRequests.Parent = this;
            MyResponses.Parent = this;
        }
    }
}

/*
 * Wraps one XML element and gives typed access to its four optional child elements, Username,
 * Password, Nonce and Created, each looked up by local name in one fixed messaging namespace.
 * Nothing is cached: every count, getter, add, insert, replace and remove goes straight to the DOM
 * through the Node base helpers, so results reflect the tree at the moment of the call. Username
 * and Nonce are read and written as an__35 text, Created as UtcDateType text, and Password as a
 * PasswordType wrapping the child element itself. Each constructor links the four nested
 * collections back to this instance so that they can be enumerated.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
    /// <summary>
    /// Gets its DOM helpers (GetDomChildAt, AppendDomChild, DomChildCount and the rest) and the
    /// wrapped domNode from Node.
    /// </summary>
    internal class UsernameTokenType : Node {
        // Constructors
        internal UsernameTokenType(XmlDocument doc) :
            base(doc) {
            // Every constructor must make this call. The collection fields already exist, but
            // their parent stays null until here, and a MoveNext on an enumerator with a null
            // parent would throw NullReferenceException when it reads the count.
            SetCollectionParents();
        }

        internal UsernameTokenType(XmlNode node) :
            base(node) {
            SetCollectionParents();
        }

        internal UsernameTokenType(Node node) :
            base(node) {
            SetCollectionParents();
        }

        internal UsernameTokenType(Document doc, String namespaceURI, String prefix,
            String name) : base(doc, namespaceURI, prefix, name) {
            SetCollectionParents();
        }

        /// <summary>
        /// Walks each of the four child kinds with the first/next cursor helpers and passes every
        /// matching element to InternalAdjustPrefix, not just the first one, even though each kind
        /// allows at most one. Only Password goes on to its own children, through
        /// PasswordType.AdjustPrefix, because the other three are handled as plain text here.
        /// </summary>
        internal override void AdjustPrefix() {
            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
                "Username"); tmpNode != null;
                tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
                    "Username", tmpNode)) {
                InternalAdjustPrefix(tmpNode, true);
            }

            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
                "Password"); tmpNode != null;
                tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
                    "Password", tmpNode)) {
                InternalAdjustPrefix(tmpNode, true);
                // A new PasswordType over the same node, so the nested adjustment works on the
                // element that is already in this tree.
                new PasswordType(tmpNode).AdjustPrefix();
            }

            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
                "Nonce"); tmpNode != null;
                tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
                    "Nonce", tmpNode)) {
                InternalAdjustPrefix(tmpNode, true);
            }

            for (var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
                "Created"); tmpNode != null;
                tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
                    "Created", tmpNode)) {
                InternalAdjustPrefix(tmpNode, true);
            }
        }

        /// <summary>
        /// Adds an xsi:type attribute naming UsernameTokenType in the XML Schema instance
        /// namespace. The cast throws InvalidCastException if domNode is not an element.
        /// </summary>
        internal void SetXsiType() {
            var el = (XmlElement) domNode;
            el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "UsernameTokenType");
        }

        /// <summary>
        /// All four constructors share this. It relies on the collection field initializers having
        /// run already, which C# does before any constructor body.
        /// </summary>
        private void SetCollectionParents() {
            MyUsernames.Parent = this;
            MyPasswords.Parent = this;
            MyNonces.Parent = this;
            MyCreateds.Parent = this;
        }

        /// <summary>
        /// Only a foreach target. It holds no items, just the owner, and each GetEnumerator call
        /// returns a new cursor over the owner's live Username children.
        /// </summary>
        internal class UsernameCollection : IEnumerable {
            private UsernameTokenType parent;

            internal UsernameTokenType Parent {
                set {
                    parent = value;
                }
            }

            /// <summary>
            /// The non-generic interface route returns the same enumerator, typed as IEnumerator.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }

            internal UsernameEnumerator GetEnumerator() {
                return new UsernameEnumerator(parent);
            }
        }

        /// <summary>
        /// An index-based cursor. nIndex starts at -1, and MoveNext steps it and compares it with
        /// UsernameCount, which is read fresh on each call, so children added or removed during a
        /// loop change where it stops. For example, with one Username the first MoveNext gives
        /// index 0 and true, and the second gives 1 and false.
        /// </summary>
        internal class UsernameEnumerator : IEnumerator {
            private readonly UsernameTokenType parent;

            private int nIndex;

            internal UsernameEnumerator(UsernameTokenType par) {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Builds a new an__35 from the element at nIndex on every read instead of storing one,
            /// so it is only meaningful after a MoveNext that returned true.
            /// </summary>
            internal an__35 Current {
                get {
                    return parent.GetUsernameAt(nIndex);
                }
            }

            /// <summary>
            /// Back to -1, so the next MoveNext lands on index 0 again.
            /// </summary>
            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                nIndex++;
                return nIndex < parent.UsernameCount;
            }

            object IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        internal class PasswordCollection : IEnumerable {
            private UsernameTokenType parent;

            internal UsernameTokenType Parent {
                set {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }

            internal PasswordEnumerator GetEnumerator() {
                return new PasswordEnumerator(parent);
            }
        }

        /// <summary>
        /// Same index scheme as UsernameEnumerator, but Current returns a PasswordType over the
        /// child element instead of its text.
        /// </summary>
        internal class PasswordEnumerator : IEnumerator {
            private readonly UsernameTokenType parent;

            private int nIndex;

            internal PasswordEnumerator(UsernameTokenType par) {
                parent = par;
                nIndex = -1;
            }

            internal PasswordType Current {
                get {
                    return parent.GetPasswordAt(nIndex);
                }
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                nIndex++;
                return nIndex < parent.PasswordCount;
            }

            object IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        internal class NonceCollection : IEnumerable {
            private UsernameTokenType parent;

            internal UsernameTokenType Parent {
                set {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }

            internal NonceEnumerator GetEnumerator() {
                return new NonceEnumerator(parent);
            }
        }

        /// <summary>
        /// Same scheme, bounded by NonceCount and yielding an__35 text values.
        /// </summary>
        internal class NonceEnumerator : IEnumerator {
            private readonly UsernameTokenType parent;

            private int nIndex;

            internal NonceEnumerator(UsernameTokenType par) {
                parent = par;
                nIndex = -1;
            }

            internal an__35 Current {
                get {
                    return parent.GetNonceAt(nIndex);
                }
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                nIndex++;
                return nIndex < parent.NonceCount;
            }

            object IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        internal class CreatedCollection : IEnumerable {
            private UsernameTokenType parent;

            internal UsernameTokenType Parent {
                set {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }

            internal CreatedEnumerator GetEnumerator() {
                return new CreatedEnumerator(parent);
            }
        }

        /// <summary>
        /// Same scheme, yielding UtcDateType values parsed from each Created element's text, so
        /// Current can throw StringParseException when that text does not parse as a dateTime.
        /// </summary>
        internal class CreatedEnumerator : IEnumerator {
            private readonly UsernameTokenType parent;

            private int nIndex;

            internal CreatedEnumerator(UsernameTokenType par) {
                parent = par;
                nIndex = -1;
            }

            internal UtcDateType Current {
                get {
                    return parent.GetCreatedAt(nIndex);
                }
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                nIndex++;
                return nIndex < parent.CreatedCount;
            }

            object IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// One collection per child kind, created before any constructor body runs.
        /// SetCollectionParents then points each one at this instance.
        /// </summary>
        internal UsernameCollection MyUsernames = new UsernameCollection();
        internal PasswordCollection MyPasswords = new PasswordCollection();
        internal NonceCollection MyNonces = new NonceCollection();
        internal CreatedCollection MyCreateds = new CreatedCollection();

        /// <summary>
        /// Constant bounds for callers: each of the four children may appear zero or one time. The
        /// Get...MinCount and Get...MaxCount methods return the same numbers.
        /// </summary>
        internal static Int32 UsernameMinCount {
            get {
                return 0;
            }
        }

        internal static Int32 UsernameMaxCount {
            get {
                return 1;
            }
        }

        /// <summary>
        /// Counted from the DOM on every access. The enumerator uses this live value as its upper
        /// bound.
        /// </summary>
        internal Int32 UsernameCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Username");
            }
        }

        /// <summary>
        /// Shortcut for index 0, the same as GetUsername.
        /// </summary>
        internal an__35 Username {
            get {
                return GetUsernameAt(0);
            }
        }

        internal static Int32 GetUsernameMinCount() {
            return 0;
        }
        internal static Int32 GetUsernameMaxCount() {
            return 1;
        }
        internal Int32 GetUsernameCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Username");
        }
        /// <summary>
        /// True when at least one Username child exists. Check it before using the index-0 getters
        /// when the element may be absent.
        /// </summary>
        internal bool HasUsername() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Username");
        }

        /// <summary>
        /// Returns an empty an__35 that is not tied to the DOM. Passing it to AddUsername or
        /// InsertUsernameAt is what stores a value.
        /// </summary>
        internal an__35 NewUsername() {
            return new an__35();
        }

        /// <summary>
        /// Reads the text of the Username child at index through GetDomNodeValue and wraps only
        /// that string, so changing the result does not change the XML.
        /// </summary>
        internal an__35 GetUsernameAt(Int32 index) {
            return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Username", index)));
        }

        /// <summary>
        /// Cursor-style access: start here, read with GetUsernameValueAtCursor, and step with
        /// GetAdvancedUsernameCursor until it returns null. AdjustPrefix uses the same loop.
        /// </summary>
        internal XmlNode GetStartingUsernameCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
                                 "Username");
        }

        internal XmlNode GetAdvancedUsernameCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
                                 "Username", curNode);
        }

        /// <summary>
        /// Reads the node's InnerText directly, whereas GetUsernameAt goes through GetDomNodeValue.
        /// A null cursor, which marks the end of the walk, gives an XmlException.
        /// </summary>
        internal an__35 GetUsernameValueAtCursor(XmlNode curNode) {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new an__35(curNode.InnerText);
        }

        internal an__35 GetUsername() {
            return GetUsernameAt(0);
        }

        internal void RemoveUsernameAt(Int32 index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Username", index);
        }

        /// <summary>
        /// Index-0 shortcut for RemoveUsernameAt.
        /// </summary>
        internal void RemoveUsername() {
            RemoveUsernameAt(0);
        }

        /// <summary>
        /// Appends a new Username element holding the text of newValue and returns that element. A
        /// null value adds nothing and returns null, so callers should check the result. newValue
        /// itself must not be a null reference, because IsNull is called on it.
        /// </summary>
        internal XmlNode AddUsername(an__35 newValue) {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Username", newValue.ToString());
            return null;
        }

        /// <summary>
        /// Like AddUsername but at a position. A null value is skipped with no return value to
        /// signal it.
        /// </summary>
        internal void InsertUsernameAt(an__35 newValue, Int32 index) {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Username", index, newValue.ToString());
        }

        /// <summary>
        /// Overwrites the Username at index with newValue.ToString(). This happens without the
        /// IsNull test that Add and Insert apply.
        /// </summary>
        internal void ReplaceUsernameAt(an__35 newValue, Int32 index) {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Username", index, newValue.ToString());
        }

        internal static Int32 PasswordMinCount {
            get {
                return 0;
            }
        }

        internal static Int32 PasswordMaxCount {
            get {
                return 1;
            }
        }

        internal Int32 PasswordCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Password");
            }
        }

        /// <summary>
        /// Index-0 shortcut returning a PasswordType over the child element itself, not a copy of
        /// its text.
        /// </summary>
        internal PasswordType Password {
            get {
                return GetPasswordAt(0);
            }
        }

        internal static Int32 GetPasswordMinCount() {
            return 0;
        }
        internal static Int32 GetPasswordMaxCount() {
            return 1;
        }
        internal Int32 GetPasswordCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Password");
        }
        internal bool HasPassword() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Password");
        }

        /// <summary>
        /// Creates a Password element in the messaging namespace, owned by this element's document
        /// but not yet attached to any parent. Attach it with AddPassword or InsertPasswordAt.
        /// </summary>
        internal PasswordType NewPassword() {
            return new PasswordType(domNode.OwnerDocument.CreateElement("Password", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Passes the node instead of its text, because Password is handled as a full element type
        /// with its own AdjustPrefix.
        /// </summary>
        internal PasswordType GetPasswordAt(Int32 index) {
            return new PasswordType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging",
                                 "Password", index));
        }

        internal XmlNode GetStartingPasswordCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
                                 "Password");
        }

        internal XmlNode GetAdvancedPasswordCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
                                 "Password", curNode);
        }

        /// <summary>
        /// Wraps the cursor node directly, consistent with GetPasswordAt. A null cursor throws
        /// XmlException.
        /// </summary>
        internal PasswordType GetPasswordValueAtCursor(XmlNode curNode) {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new PasswordType(curNode);
        }

        internal PasswordType GetPassword() {
            return GetPasswordAt(0);
        }

        internal void RemovePasswordAt(Int32 index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Password", index);
        }

        internal void RemovePassword() {
            RemovePasswordAt(0);
        }

        /// <summary>
        /// Password is stored through the element-based helpers (AppendDomElement,
        /// InsertDomElementAt, ReplaceDomElementAt) instead of the text-based ones, and has no
        /// IsNull check.
        /// </summary>
        internal XmlNode AddPassword(PasswordType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "Password", newValue);
        }

        internal void InsertPasswordAt(PasswordType newValue, Int32 index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Password", index, newValue);
        }

        internal void ReplacePasswordAt(PasswordType newValue, Int32 index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Password", index, newValue);
        }

        internal static Int32 NonceMinCount {
            get {
                return 0;
            }
        }

        internal static Int32 NonceMaxCount {
            get {
                return 1;
            }
        }

        /// <summary>
        /// Live DOM count, the same value as GetNonceCount.
        /// </summary>
        internal Int32 NonceCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Nonce");
            }
        }

        internal an__35 Nonce {
            get {
                return GetNonceAt(0);
            }
        }

        internal static Int32 GetNonceMinCount() {
            return 0;
        }
        internal static Int32 GetNonceMaxCount() {
            return 1;
        }
        internal Int32 GetNonceCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Nonce");
        }
        internal bool HasNonce() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Nonce");
        }

        internal an__35 NewNonce() {
            return new an__35();
        }

        /// <summary>
        /// Text of the Nonce at index, returned as a detached an__35, in the same way as
        /// GetUsernameAt.
        /// </summary>
        internal an__35 GetNonceAt(Int32 index) {
            return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Nonce", index)));
        }

        internal XmlNode GetStartingNonceCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
                                 "Nonce");
        }

        internal XmlNode GetAdvancedNonceCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
                                 "Nonce", curNode);
        }

        /// <summary>
        /// Reads the cursor's InnerText. A null cursor throws XmlException.
        /// </summary>
        internal an__35 GetNonceValueAtCursor(XmlNode curNode) {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new an__35(curNode.InnerText);
        }

        internal an__35 GetNonce() {
            return GetNonceAt(0);
        }

        internal void RemoveNonceAt(Int32 index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Nonce", index);
        }

        internal void RemoveNonce() {
            RemoveNonceAt(0);
        }

        /// <summary>
        /// Appends a Nonce element only for a value that is not null, and returns null otherwise.
        /// </summary>
        internal XmlNode AddNonce(an__35 newValue) {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Nonce", newValue.ToString());
            return null;
        }

        internal void InsertNonceAt(an__35 newValue, Int32 index) {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Nonce", index, newValue.ToString());
        }

        /// <summary>
        /// Overwrites the Nonce at index with newValue.ToString(), with no IsNull test.
        /// </summary>
        internal void ReplaceNonceAt(an__35 newValue, Int32 index) {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Nonce", index, newValue.ToString());
        }

        internal static Int32 CreatedMinCount {
            get {
                return 0;
            }
        }

        internal static Int32 CreatedMaxCount {
            get {
                return 1;
            }
        }

        /// <summary>
        /// Live DOM count, the same value as GetCreatedCount.
        /// </summary>
        internal Int32 CreatedCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Created");
            }
        }

        /// <summary>
        /// Index-0 shortcut. It parses the text, so it can throw StringParseException for a
        /// malformed value.
        /// </summary>
        internal UtcDateType Created {
            get {
                return GetCreatedAt(0);
            }
        }

        internal static Int32 GetCreatedMinCount() {
            return 0;
        }
        internal static Int32 GetCreatedMaxCount() {
            return 1;
        }
        internal Int32 GetCreatedCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Created");
        }
        internal bool HasCreated() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Created");
        }

        /// <summary>
        /// A detached UtcDateType, to be filled in and passed to AddCreated.
        /// </summary>
        internal UtcDateType NewCreated() {
            return new UtcDateType();
        }

        /// <summary>
        /// Parses the element text with SchemaDateTime.Parse. Null text yields a null value and ""
        /// an empty one. Fewer than ten characters, or a bad date, gives StringParseException. A
        /// value with no "T" part is set to midnight with no time zone.
        /// </summary>
        internal UtcDateType GetCreatedAt(Int32 index) {
            return new UtcDateType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Created", index)));
        }

        internal XmlNode GetStartingCreatedCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging",
                                 "Created");
        }

        internal XmlNode GetAdvancedCreatedCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging",
                                 "Created", curNode);
        }

        /// <summary>
        /// Same parse as GetCreatedAt, but from the cursor's InnerText.
        /// </summary>
        internal UtcDateType GetCreatedValueAtCursor(XmlNode curNode) {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new UtcDateType(curNode.InnerText);
        }

        internal UtcDateType GetCreated() {
            return GetCreatedAt(0);
        }

        internal void RemoveCreatedAt(Int32 index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Created", index);
        }

        internal void RemoveCreated() {
            RemoveCreatedAt(0);
        }

        /// <summary>
        /// Writes newValue.ToString(), which for a value that is not empty is the date part, then
        /// "T", then the time part. A null value adds nothing and returns null.
        /// </summary>
        internal XmlNode AddCreated(UtcDateType newValue) {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Created", newValue.ToString());
            return null;
        }

        internal void InsertCreatedAt(UtcDateType newValue, Int32 index) {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Created", index, newValue.ToString());
        }

        /// <summary>
        /// Overwrites the Created at index with newValue.ToString(), with no IsNull test.
        /// </summary>
        internal void ReplaceCreatedAt(UtcDateType newValue, Int32 index) {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Created", index, newValue.ToString());
        }
    }
}

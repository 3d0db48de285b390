/*
 * Gives typed read and write access to the attributes of one XML element, which is held through
 * the Node base class: ID, language, styleCode, span, width, align, char, charoff and valign. Each
 * attribute has the same family of members: static occurrence bounds, a live count and presence
 * test, indexed get, insert, replace and remove, a forward-only cursor walk over the DOM attribute
 * nodes, and a nested collection and enumerator pair exposed through a My… field. No value is
 * cached: every getter reads the DOM again through the Node helpers and wraps the string in a new
 * SchemaString, or in alignType or valignType for align and valign. Each constructor must call
 * SetCollectionParents so that the nine collection fields can reach this instance when they are
 * enumerated.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
		/// <summary>
		/// Every attribute method here passes a fixed attribute name to a protected Node helper
		/// (DomChildCount, GetDomChildAt, AppendDomChild and so on), so all state lives in the
		/// wrapped DOM node. The only state held in this object is the nine collection fields.
		/// </summary>
		internal class StrucDoc_Col : Node
    {
        /// <summary>
        /// Enumerable view over the ID attribute for foreach. It stores only a back-reference to
        /// this object and reads the values through IDCount and GetIDAt while enumerating. The
        /// back-reference is assigned in SetCollectionParents.
        /// </summary>
        internal IDCollection MyIDs = new IDCollection();
        internal languageCollection Mylanguages = new languageCollection();
        internal styleCodeCollection MystyleCodes = new styleCodeCollection();
        internal spanCollection Myspans = new spanCollection();
        internal widthCollection Mywidths = new widthCollection();
        /// <summary>
        /// Enumerating this view yields alignType values, because its enumerator reads through
        /// GetalignAt. Most of the other views yield SchemaString.
        /// </summary>
        internal alignCollection Myaligns = new alignCollection();
        /// <summary>
        /// Enumerates the DOM attribute named "char". The C# members for it use the char2 spelling
        /// throughout.
        /// </summary>
        internal char2Collection Mychar2s = new char2Collection();
        internal charoffCollection Mycharoffs = new charoffCollection();
        /// <summary>
        /// Like Myaligns, this view yields typed values, in this case valignType through
        /// GetvalignAt.
        /// </summary>
        internal valignCollection Myvaligns = new valignCollection();

        //
        //	constructors 
        //
        internal StrucDoc_Col(XmlDocument doc) : base(doc)
        {
            // Every constructor ends with this call. Without it the collection fields keep a null
            // parent, and the first MoveNext on one of their enumerators throws
            // NullReferenceException when it reads parent's count.
            SetCollectionParents();
        }
        /// <summary>
        /// Wraps an existing DOM node. Callers read existing attributes through this constructor.
        /// </summary>
        internal StrucDoc_Col(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Builds a wrapper over another Node. The collection fields are wired to this new wrapper,
        /// not to the node that was passed in.
        /// </summary>
        internal StrucDoc_Col(Node node) : base(node)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// The only constructor that receives an explicit namespace, prefix and element name. The
        /// base class uses them to establish the element.
        /// </summary>
        internal StrucDoc_Col(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Visits the nine attribute names one after another, in the same order as the accessor
        /// sections below, and hands each matching attribute node to InternalAdjustPrefix with
        /// false. A new attribute added to this class needs its own loop here, or it will be
        /// skipped.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // The loop starts at the first ID attribute node and moves on with GetDomNextChild
            // until it returns null. XML allows a given attribute name only once per element, so
            // in practice the body runs zero or one time.
            for (XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "ID"); DomNode != null; DomNode = GetDomNextChild(NodeType.Attribute, "", "ID", DomNode))
            {
                InternalAdjustPrefix(DomNode, false);
            }

            for (XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "language"); DomNode != null; DomNode = GetDomNextChild(NodeType.Attribute, "", "language", DomNode))
            {
                InternalAdjustPrefix(DomNode, false);
            }

            for (XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "styleCode"); DomNode != null; DomNode = GetDomNextChild(NodeType.Attribute, "", "styleCode", DomNode))
            {
                InternalAdjustPrefix(DomNode, false);
            }

            for (XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "span"); DomNode != null; DomNode = GetDomNextChild(NodeType.Attribute, "", "span", DomNode))
            {
                InternalAdjustPrefix(DomNode, false);
            }

            for (XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "width"); DomNode != null; DomNode = GetDomNextChild(NodeType.Attribute, "", "width", DomNode))
            {
                InternalAdjustPrefix(DomNode, false);
            }

            for (XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "align"); DomNode != null; DomNode = GetDomNextChild(NodeType.Attribute, "", "align", DomNode))
            {
                InternalAdjustPrefix(DomNode, false);
            }

            // The DOM attribute name here is "char", not char2. This loop must use the same string
            // as the char2 accessors.
            for (XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "char"); DomNode != null; DomNode = GetDomNextChild(NodeType.Attribute, "", "char", DomNode))
            {
                InternalAdjustPrefix(DomNode, false);
            }

            for (XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "charoff"); DomNode != null; DomNode = GetDomNextChild(NodeType.Attribute, "", "charoff", DomNode))
            {
                InternalAdjustPrefix(DomNode, false);
            }

            for (XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "valign"); DomNode != null; DomNode = GetDomNextChild(NodeType.Attribute, "", "valign", DomNode))
            {
                InternalAdjustPrefix(DomNode, false);
            }
        }

        //
        // attribute ID
        //
        internal static int GetIDMinCount()
        {
            // A minimum of 0 marks ID as optional, so an element with no ID attribute is valid as
            // far as this class reports.
            return 0;
        }
        
        /// <summary>
        /// Property form of GetIDMinCount. It returns the same constant.
        /// </summary>
        internal static int IDMinCount
        {
            get 
            {
                return 0;
            }
        }
        
        internal static int GetIDMaxCount()
        {
            // A maximum of 1 means IDCount is expected to be 0 or 1. AddID and InsertIDAt do not
            // read this bound, so a caller that must respect it checks HasID or IDCount before
            // adding.
            return 1;
        }

        internal static int IDMaxCount
        {
            get 
            {
                return 1;
            }
        }

        internal int GetIDCount()
        {
            // Counts the matching attribute nodes on the live element at call time. The result
            // changes right after AddID or RemoveIDAt.
            return DomChildCount(NodeType.Attribute, "", "ID");
        }

        /// <summary>
        /// Same count as GetIDCount. IDEnumerator.MoveNext reads this property on every step.
        /// </summary>
        internal int IDCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "ID"); 
            }
        }

        /// <summary>
        /// Presence test that does not fetch the value. Check it before GetID when the attribute
        /// may be absent.
        /// </summary>
        internal bool HasID()
        {
            return HasDomChild(NodeType.Attribute, "", "ID") ;
        }
        
        /// <summary>
        /// Creates a detached SchemaString through its parameterless constructor. Nothing reaches
        /// the element until the value is passed to AddID or InsertIDAt.
        /// </summary>
        internal SchemaString NewID()
        {
            return new SchemaString();
        }

        internal SchemaString GetIDAt(int index)
        {
            // Finds the index-th ID attribute node, reads its text with GetDomNodeValue and wraps
            // it in a new SchemaString. The result carries only the string, so changing it does
            // not change the attribute; write it back with ReplaceIDAt.
            return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "ID", index)));
        }
        
        /// <summary>
        /// Starts a cursor walk. It returns the first ID attribute node, or null when there is
        /// none, and null is the end marker for the whole walk. Example: for (var c =
        /// GetStartingIDCursor(); c != null; c = GetAdvancedIDCursor(c)) reads each value with
        /// GetIDValueAtCursor(c).
        /// </summary>
        internal XmlNode GetStartingIDCursor()
        {
            return this.GetDomFirstChild(NodeType.Attribute, "", "ID") ;
        }
    
        /// <summary>
        /// Returns the ID attribute node after curNode, or null once curNode was the last one.
        /// </summary>
        internal XmlNode GetAdvancedIDCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "ID", curNode) ;
        }
        
        /// <summary>
        /// Reads curNode.Value directly rather than going through GetDomNodeValue. A null cursor
        /// means the walk has passed its end, or that no ID exists; it is reported as an
        /// XmlException with the message "Out of range".
        /// </summary>
        internal SchemaString GetIDValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            
            return new SchemaString(curNode.Value);
        }

        internal SchemaString GetID()
        {
            // Single-value shorthand for the first occurrence. It matches the maximum count of 1.
            return GetIDAt(0);
        }

        /// <summary>
        /// Property form of GetID. A new SchemaString is built on every read.
        /// </summary>
        internal SchemaString ID 
        {
            get
            {
                return GetIDAt(0);
            }
        }

        internal void RemoveIDAt(int index)
        {
            // Removes the index-th ID attribute node through the Node helper. After a removal,
            // later indexes move down by one.
            RemoveDomChildAt(NodeType.Attribute, "", "ID", index);
        }

        internal void RemoveID()
        {
            // Removes the first occurrence, which is the only one when the count bound holds.
            RemoveIDAt(0);
        }

        internal void AddID(SchemaString newValue)
        {
            // A value whose IsNull() is true is skipped without error, so AddID(NewID()) changes
            // nothing if the fresh value reports null. Otherwise the ToString() text is appended
            // as a new attribute node.
            if (!newValue.IsNull())
            {
                AppendDomChild(NodeType.Attribute, "", "ID", newValue.ToString());
            }
        }

        internal void InsertIDAt(SchemaString newValue, int index)
        {
            // Uses the same null rule as AddID. The text goes in at the given index among the ID
            // attribute nodes rather than at the end.
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString());
            }
        }

        internal void ReplaceIDAt(SchemaString newValue, int index)
        {
            // There is no IsNull test on this path. The ToString() text of newValue becomes the
            // value of the index-th ID attribute node as given.
            ReplaceDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString());
        }


        //
        // attribute language
        //
        internal static int GetlanguageMinCount()
        {
            // Same optional, single-occurrence bounds as ID. The language attribute may be absent
            // or present once.
            return 0;
        }
        
        internal static int languageMinCount
        {
            get 
            {
                return 0;
            }
        }
        
        internal static int GetlanguageMaxCount()
        {
            return 1;
        }

        internal static int languageMaxCount
        {
            get 
            {
                return 1;
            }
        }

        internal int GetlanguageCount()
        {
            // Live count of the language attribute nodes. languageEnumerator uses the property
            // form to bound its loop.
            return DomChildCount(NodeType.Attribute, "", "language");
        }

        internal int languageCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "language"); 
            }
        }

        internal bool Haslanguage()
        {
            // True when a language attribute exists. Use it to guard Getlanguage when the
            // attribute is optional.
            return HasDomChild(NodeType.Attribute, "", "language") ;
        }
        
        /// <summary>
        /// Like NewID, this creates a detached SchemaString that is not written until passed to
        /// Addlanguage or InsertlanguageAt.
        /// </summary>
        internal SchemaString Newlanguage()
        {
            return new SchemaString();
        }

        internal SchemaString GetlanguageAt(int index)
        {
            // Reads the index-th language node's text through GetDomNodeValue and returns it in a
            // new SchemaString each time.
            return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "language", index)));
        }
        
        internal XmlNode GetStartinglanguageCursor()
        {
            return this.GetDomFirstChild(NodeType.Attribute, "", "language") ;
        }
    
        internal XmlNode GetAdvancedlanguageCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "language", curNode) ;
        }
        
        /// <summary>
        /// Throws XmlException "Out of range" when the cursor is null, for example when
        /// GetStartinglanguageCursor found no language attribute.
        /// </summary>
        internal SchemaString GetlanguageValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            
            return new SchemaString(curNode.Value);
        }

        /// <summary>
        /// Reads index 0. With the maximum of 1, that is the only language value.
        /// </summary>
        internal SchemaString Getlanguage()
        {
            return GetlanguageAt(0);
        }

        internal SchemaString language 
        {
            get
            {
                return GetlanguageAt(0);
            }
        }

        internal void RemovelanguageAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "language", index);
        }

        internal void Removelanguage()
        {
            RemovelanguageAt(0);
        }

        /// <summary>
        /// Appends only when newValue.IsNull() is false, using its ToString() text.
        /// </summary>
        internal void Addlanguage(SchemaString newValue)
        {
            if (!newValue.IsNull())
            {
                AppendDomChild(NodeType.Attribute, "", "language", newValue.ToString());
            }
        }

        internal void InsertlanguageAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Writes newValue.ToString() over the index-th language node without an IsNull test.
        /// </summary>
        internal void ReplacelanguageAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
        }


        //
        // attribute styleCode
        //
        internal static int GetstyleCodeMinCount()
        {
            return 0;
        }
        
        internal static int styleCodeMinCount
        {
            get 
            {
                return 0;
            }
        }
        
        internal static int GetstyleCodeMaxCount()
        {
            // styleCode is bounded like the others: a minimum of 0 and a maximum of 1, and Add
            // does not enforce the maximum.
            return 1;
        }

        internal static int styleCodeMaxCount
        {
            get 
            {
                return 1;
            }
        }

        internal int GetstyleCodeCount()
        {
            // Counts styleCode attribute nodes on the live element. Nothing is cached between
            // calls.
            return DomChildCount(NodeType.Attribute, "", "styleCode");
        }

        internal int styleCodeCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "styleCode"); 
            }
        }

        internal bool HasstyleCode()
        {
            return HasDomChild(NodeType.Attribute, "", "styleCode") ;
        }
        
        internal SchemaString NewstyleCode()
        {
            return new SchemaString();
        }

        internal SchemaString GetstyleCodeAt(int index)
        {
            // Each call builds a new SchemaString from the current DOM text, so two calls return
            // two separate objects.
            return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "styleCode", index)));
        }
        
        internal XmlNode GetStartingstyleCodeCursor()
        {
            return this.GetDomFirstChild(NodeType.Attribute, "", "styleCode") ;
        }
    
        internal XmlNode GetAdvancedstyleCodeCursor(XmlNode curNode)
        {
            // Moves the cursor to the next styleCode node, or to null at the end. Passing null in
            // is handled by GetDomNextChild, not here.
            return GetDomNextChild(NodeType.Attribute, "", "styleCode", curNode) ;
        }
        
        /// <summary>
        /// Reads the cursor node's Value directly and throws XmlException "Out of range" for a null
        /// cursor.
        /// </summary>
        internal SchemaString GetstyleCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            
            return new SchemaString(curNode.Value);
        }

        internal SchemaString GetstyleCode()
        {
            return GetstyleCodeAt(0);
        }

        internal SchemaString styleCode 
        {
            get
            {
                return GetstyleCodeAt(0);
            }
        }

        internal void RemovestyleCodeAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "styleCode", index);
        }

        internal void RemovestyleCode()
        {
            // Removes occurrence 0. The styleCode property and GetstyleCode read that same index.
            RemovestyleCodeAt(0);
        }

        /// <summary>
        /// A value that reports IsNull() leaves the element unchanged. Any other value is appended
        /// as text.
        /// </summary>
        internal void AddstyleCode(SchemaString newValue)
        {
            if (!newValue.IsNull())
            {
                AppendDomChild(NodeType.Attribute, "", "styleCode", newValue.ToString());
            }
        }

        internal void InsertstyleCodeAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString());
            }
        }

        internal void ReplacestyleCodeAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString());
        }


        //
        // attribute span
        //
        internal static int GetspanMinCount()
        {
            return 0;
        }
        
        internal static int spanMinCount
        {
            get 
            {
                return 0;
            }
        }
        
        internal static int GetspanMaxCount()
        {
            // span may be omitted or given once; this maximum is informational for callers.
            return 1;
        }

        internal static int spanMaxCount
        {
            get 
            {
                return 1;
            }
        }

        internal int GetspanCount()
        {
            // Number of span attribute nodes right now. spanEnumerator reads it again on each
            // MoveNext.
            return DomChildCount(NodeType.Attribute, "", "span");
        }

        internal int spanCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "span"); 
            }
        }

        internal bool Hasspan()
        {
            return HasDomChild(NodeType.Attribute, "", "span") ;
        }
        
        internal SchemaString Newspan()
        {
            return new SchemaString();
        }

        internal SchemaString GetspanAt(int index)
        {
            // The text of the index-th span node is wrapped as a SchemaString with no numeric
            // parsing, so the value stays a string here.
            return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "span", index)));
        }
        
        internal XmlNode GetStartingspanCursor()
        {
            return this.GetDomFirstChild(NodeType.Attribute, "", "span") ;
        }
    
        internal XmlNode GetAdvancedspanCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "span", curNode) ;
        }
        
        /// <summary>
        /// A null cursor, for example one taken after GetAdvancedspanCursor returned null, raises
        /// XmlException "Out of range".
        /// </summary>
        internal SchemaString GetspanValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            
            return new SchemaString(curNode.Value);
        }

        internal SchemaString Getspan()
        {
            return GetspanAt(0);
        }

        internal SchemaString span 
        {
            get
            {
                return GetspanAt(0);
            }
        }

        internal void RemovespanAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "span", index);
        }

        internal void Removespan()
        {
            RemovespanAt(0);
        }

        /// <summary>
        /// Appends the ToString() text of a non-null value. Because the maximum is not checked,
        /// confirm Hasspan is false first when a single span is required.
        /// </summary>
        internal void Addspan(SchemaString newValue)
        {
            if (!newValue.IsNull())
            {
                AppendDomChild(NodeType.Attribute, "", "span", newValue.ToString());
            }
        }

        internal void InsertspanAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "span", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Replaces the index-th span value with newValue.ToString(). This path has no null skip.
        /// </summary>
        internal void ReplacespanAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "span", index, newValue.ToString());
        }


        //
        // attribute width
        //
        internal static int GetwidthMinCount()
        {
            return 0;
        }
        
        internal static int widthMinCount
        {
            get 
            {
                return 0;
            }
        }
        
        internal static int GetwidthMaxCount()
        {
            // width follows the same optional, at-most-once bounds as the other attributes.
            return 1;
        }

        internal static int widthMaxCount
        {
            get 
            {
                return 1;
            }
        }

        internal int GetwidthCount()
        {
            // Live count of width attribute nodes. It is 0 when the attribute is absent.
            return DomChildCount(NodeType.Attribute, "", "width");
        }

        internal int widthCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "width"); 
            }
        }

        internal bool Haswidth()
        {
            return HasDomChild(NodeType.Attribute, "", "width") ;
        }
        
        internal SchemaString Newwidth()
        {
            return new SchemaString();
        }

        internal SchemaString GetwidthAt(int index)
        {
            // Returns the width text as a SchemaString. Like span, it is kept as a string with no
            // unit handling here.
            return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "width", index)));
        }
        
        internal XmlNode GetStartingwidthCursor()
        {
            return this.GetDomFirstChild(NodeType.Attribute, "", "width") ;
        }
    
        internal XmlNode GetAdvancedwidthCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "width", curNode) ;
        }
        
        /// <summary>
        /// Reads curNode.Value and throws XmlException "Out of range" when curNode is null.
        /// </summary>
        internal SchemaString GetwidthValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            
            return new SchemaString(curNode.Value);
        }

        internal SchemaString Getwidth()
        {
            return GetwidthAt(0);
        }

        internal SchemaString width 
        {
            get
            {
                return GetwidthAt(0);
            }
        }

        internal void RemovewidthAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "width", index);
        }

        internal void Removewidth()
        {
            // Removes occurrence 0, which is the value that the width property and Getwidth
            // return.
            RemovewidthAt(0);
        }

        internal void Addwidth(SchemaString newValue)
        {
            if (!newValue.IsNull())
            {
                AppendDomChild(NodeType.Attribute, "", "width", newValue.ToString());
            }
        }

        /// <summary>
        /// Skips values whose IsNull() is true. Otherwise the text goes in at index among the width
        /// attribute nodes.
        /// </summary>
        internal void InsertwidthAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "width", index, newValue.ToString());
            }
        }

        internal void ReplacewidthAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "width", index, newValue.ToString());
        }


        //
        // attribute align
        //
        internal static int GetalignMinCount()
        {
            return 0;
        }
        
        internal static int alignMinCount
        {
            get 
            {
                return 0;
            }
        }
        
        internal static int GetalignMaxCount()
        {
            return 1;
        }

        internal static int alignMaxCount
        {
            get 
            {
                return 1;
            }
        }

        internal int GetalignCount()
        {
            // Counts the align attribute nodes. alignEnumerator bounds its walk with the property
            // form of this count.
            return DomChildCount(NodeType.Attribute, "", "align");
        }

        internal int alignCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "align"); 
            }
        }

        internal bool Hasalign()
        {
            return HasDomChild(NodeType.Attribute, "", "align") ;
        }
        
        /// <summary>
        /// Unlike the string attributes, align uses alignType. This creates a detached alignType
        /// through its parameterless constructor.
        /// </summary>
        internal alignType Newalign()
        {
            return new alignType();
        }

        internal alignType GetalignAt(int index)
        {
            // The DOM text of the index-th align node is passed to the alignType constructor. Any
            // checking of the text is up to alignType, which is not done here.
            return new alignType(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "align", index)));
        }
        
        internal XmlNode GetStartingalignCursor()
        {
            return this.GetDomFirstChild(NodeType.Attribute, "", "align") ;
        }
    
        internal XmlNode GetAdvancedalignCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "align", curNode) ;
        }
        
        /// <summary>
        /// Builds an alignType from the cursor node's Value. A null cursor raises XmlException "Out
        /// of range".
        /// </summary>
        internal alignType GetalignValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            
            return new alignType(curNode.Value);
        }

        /// <summary>
        /// First align value as an alignType. It matches the maximum count of 1.
        /// </summary>
        internal alignType Getalign()
        {
            return GetalignAt(0);
        }

        internal alignType align 
        {
            get
            {
                return GetalignAt(0);
            }
        }

        internal void RemovealignAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "align", index);
        }

        internal void Removealign()
        {
            RemovealignAt(0);
        }

        /// <summary>
        /// Uses alignType.IsNull() to decide whether to write. When it writes, alignType.ToString()
        /// supplies the attribute text.
        /// </summary>
        internal void Addalign(alignType newValue)
        {
            if (!newValue.IsNull())
            {
                AppendDomChild(NodeType.Attribute, "", "align", newValue.ToString());
            }
        }

        internal void InsertalignAt(alignType newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "align", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Writes alignType.ToString() over the index-th align node with no IsNull test.
        /// </summary>
        internal void ReplacealignAt(alignType newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "align", index, newValue.ToString());
        }


        //
        // attribute char
        //
        internal static int Getchar2MinCount()
        {
            // Bounds for the "char" attribute, reported under the char2 member names.
            return 0;
        }
        
        internal static int char2MinCount
        {
            get 
            {
                return 0;
            }
        }
        
        internal static int Getchar2MaxCount()
        {
            return 1;
        }

        internal static int char2MaxCount
        {
            get 
            {
                return 1;
            }
        }

        internal int Getchar2Count()
        {
            // Counts DOM attributes named "char". The count property and the enumerator use the
            // same name.
            return DomChildCount(NodeType.Attribute, "", "char");
        }

        internal int char2Count
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "char"); 
            }
        }

        internal bool Haschar2()
        {
            return HasDomChild(NodeType.Attribute, "", "char") ;
        }
        
        internal SchemaString Newchar2()
        {
            return new SchemaString();
        }

        internal SchemaString Getchar2At(int index)
        {
            // Reads the "char" attribute at index and returns its text as a SchemaString.
            return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "char", index)));
        }
        
        internal XmlNode GetStartingchar2Cursor()
        {
            return this.GetDomFirstChild(NodeType.Attribute, "", "char") ;
        }
    
        internal XmlNode GetAdvancedchar2Cursor(XmlNode curNode)
        {
            // Advances among "char" attribute nodes. The name string must stay identical to the
            // one in GetStartingchar2Cursor, or the walk mixes attributes.
            return GetDomNextChild(NodeType.Attribute, "", "char", curNode) ;
        }
        
        internal SchemaString Getchar2ValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            
            return new SchemaString(curNode.Value);
        }

        internal SchemaString Getchar2()
        {
            return Getchar2At(0);
        }

        internal SchemaString char2 
        {
            get
            {
                return Getchar2At(0);
            }
        }

        internal void Removechar2At(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "char", index);
        }

        internal void Removechar2()
        {
            Removechar2At(0);
        }

        /// <summary>
        /// Appends a "char" attribute when newValue is not null. The member name char2 never
        /// appears in the XML output.
        /// </summary>
        internal void Addchar2(SchemaString newValue)
        {
            if (!newValue.IsNull())
            {
                AppendDomChild(NodeType.Attribute, "", "char", newValue.ToString());
            }
        }

        internal void Insertchar2At(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "char", index, newValue.ToString());
            }
        }

        internal void Replacechar2At(SchemaString newValue, int index)
        {
            // Overwrites the index-th "char" value with the ToString() text, with no null skip.
            ReplaceDomChildAt(NodeType.Attribute, "", "char", index, newValue.ToString());
        }


        //
        // attribute charoff
        //
        internal static int GetcharoffMinCount()
        {
            return 0;
        }
        
        internal static int charoffMinCount
        {
            get 
            {
                return 0;
            }
        }
        
        internal static int GetcharoffMaxCount()
        {
            // charoff may be absent or present once; the bound is only reported, not enforced
            // here.
            return 1;
        }

        internal static int charoffMaxCount
        {
            get 
            {
                return 1;
            }
        }

        internal int GetcharoffCount()
        {
            // Live count of charoff attribute nodes on the element.
            return DomChildCount(NodeType.Attribute, "", "charoff");
        }

        internal int charoffCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "charoff"); 
            }
        }

        internal bool Hascharoff()
        {
            return HasDomChild(NodeType.Attribute, "", "charoff") ;
        }
        
        internal SchemaString Newcharoff()
        {
            return new SchemaString();
        }

        internal SchemaString GetcharoffAt(int index)
        {
            // Returns the charoff text unparsed, wrapped in a new SchemaString on every call.
            return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "charoff", index)));
        }
        
        internal XmlNode GetStartingcharoffCursor()
        {
            return this.GetDomFirstChild(NodeType.Attribute, "", "charoff") ;
        }
    
        internal XmlNode GetAdvancedcharoffCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "charoff", curNode) ;
        }
        
        /// <summary>
        /// Reads the cursor node's Value and rejects a null cursor with XmlException "Out of
        /// range".
        /// </summary>
        internal SchemaString GetcharoffValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            
            return new SchemaString(curNode.Value);
        }

        internal SchemaString Getcharoff()
        {
            return GetcharoffAt(0);
        }

        internal SchemaString charoff 
        {
            get
            {
                return GetcharoffAt(0);
            }
        }

        internal void RemovecharoffAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "charoff", index);
        }

        internal void Removecharoff()
        {
            RemovecharoffAt(0);
        }

        /// <summary>
        /// A null-reporting value is ignored. Any other value is appended using its ToString()
        /// text.
        /// </summary>
        internal void Addcharoff(SchemaString newValue)
        {
            if (!newValue.IsNull())
            {
                AppendDomChild(NodeType.Attribute, "", "charoff", newValue.ToString());
            }
        }

        internal void InsertcharoffAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "charoff", index, newValue.ToString());
            }
        }

        internal void ReplacecharoffAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "charoff", index, newValue.ToString());
        }


        //
        // attribute valign
        //
        internal static int GetvalignMinCount()
        {
            return 0;
        }
        
        internal static int valignMinCount
        {
            get 
            {
                return 0;
            }
        }
        
        internal static int GetvalignMaxCount()
        {
            // valign bounds: optional, at most one.
            return 1;
        }

        internal static int valignMaxCount
        {
            get 
            {
                return 1;
            }
        }

        internal int GetvalignCount()
        {
            // Counts valign attribute nodes. valignEnumerator reads the property form on every
            // step.
            return DomChildCount(NodeType.Attribute, "", "valign");
        }

        internal int valignCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "valign"); 
            }
        }

        internal bool Hasvalign()
        {
            return HasDomChild(NodeType.Attribute, "", "valign") ;
        }
        
        /// <summary>
        /// Creates a detached valignType that is not part of the element until added.
        /// </summary>
        internal valignType Newvalign()
        {
            return new valignType();
        }

        internal valignType GetvalignAt(int index)
        {
            // Passes the index-th valign node's text to the valignType constructor, so callers get
            // the typed wrapper rather than a SchemaString.
            return new valignType(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "valign", index)));
        }
        
        internal XmlNode GetStartingvalignCursor()
        {
            return this.GetDomFirstChild(NodeType.Attribute, "", "valign") ;
        }
    
        internal XmlNode GetAdvancedvalignCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "valign", curNode) ;
        }
        
        /// <summary>
        /// Builds a valignType from curNode.Value. A null cursor raises XmlException "Out of
        /// range".
        /// </summary>
        internal valignType GetvalignValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            
            return new valignType(curNode.Value);
        }

        internal valignType Getvalign()
        {
            return GetvalignAt(0);
        }

        internal valignType valign 
        {
            get
            {
                return GetvalignAt(0);
            }
        }

        internal void RemovevalignAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "valign", index);
        }

        internal void Removevalign()
        {
            RemovevalignAt(0);
        }

        /// <summary>
        /// Writes only when valignType.IsNull() is false, and appends its ToString() text.
        /// </summary>
        internal void Addvalign(valignType newValue)
        {
            if (!newValue.IsNull())
            {
                AppendDomChild(NodeType.Attribute, "", "valign", newValue.ToString());
            }
        }

        internal void InsertvalignAt(valignType newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "valign", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Overwrites the index-th valign value with newValue.ToString(). This path has no IsNull
        /// test.
        /// </summary>
        internal void ReplacevalignAt(valignType newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "valign", index, newValue.ToString());
        }

        /// <summary>
        /// Points each of the nine collection fields back at this instance. The field initializers
        /// have already created the collections before any constructor body runs, so none is null
        /// here. A new collection field must be added to this list, or enumerating it throws
        /// NullReferenceException.
        /// </summary>
        private void SetCollectionParents()
        {
            MyIDs.Parent = this;
            Mylanguages.Parent = this;
            MystyleCodes.Parent = this;
            Myspans.Parent = this;
            Mywidths.Parent = this;
            Myaligns.Parent = this;
            Mychar2s.Parent = this;
            Mycharoffs.Parent = this;
            Myvaligns.Parent = this;

        }

        /// <summary>
        /// Holds only the parent reference. Each GetEnumerator call returns a fresh IDEnumerator,
        /// so two foreach loops over MyIDs do not share a position.
        /// </summary>
        internal class IDCollection : IEnumerable
        {
            private StrucDoc_Col parent;
            /// <summary>
            /// Write-only property, so the parent can be set but not read back through the
            /// collection.
            /// </summary>
            internal StrucDoc_Col Parent { set { parent = value; } }

            /// <summary>
            /// This strongly typed method is what foreach binds to, so foreach over MyIDs yields
            /// SchemaString without a cast.
            /// </summary>
            internal IDEnumerator GetEnumerator() { return new IDEnumerator(parent); }

            /// <summary>
            /// Explicit IEnumerable implementation for callers that hold the collection as a
            /// non-generic IEnumerable. It delegates to the typed method.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index-based enumerator over the parent's ID attribute nodes. nIndex starts at -1, before
        /// the first element.
        /// </summary>
        internal class IDEnumerator : IEnumerator
        {
            private Int32 nIndex;
            private StrucDoc_Col parent;

            internal IDEnumerator(StrucDoc_Col par) { parent = par; nIndex = -1; }

            /// <summary>
            /// Returns to the state right after construction. The next MoveNext then moves to index
            /// 0.
            /// </summary>
            public void Reset() { nIndex = -1; }

            /// <summary>
            /// Increments first, then compares with the parent's live IDCount. Example: with one ID
            /// attribute, the first call gives nIndex 0 and 0 &lt; 1 is true, and the second gives
            /// nIndex 1 and 1 &lt; 1 is false. Removing an ID mid-walk lowers the bound at once.
            /// </summary>
            public Boolean MoveNext()
            {
                nIndex++;
                return (nIndex < parent.IDCount);
            }

            /// <summary>
            /// Reads GetIDAt(nIndex) on each access, so every read yields a new SchemaString that
            /// reflects the DOM at that moment.
            /// </summary>
            internal SchemaString Current { get { return (parent.GetIDAt(nIndex)); } }

            /// <summary>
            /// Object-typed Current for the non-generic interface. It returns the same value as the
            /// typed property.
            /// </summary>
            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        internal class languageCollection : IEnumerable
        {
            private StrucDoc_Col parent;
            internal StrucDoc_Col Parent { set { parent = value; } }

            /// <summary>
            /// Returns a new languageEnumerator positioned before the first language value.
            /// </summary>
            internal languageEnumerator GetEnumerator() { return new languageEnumerator(parent); }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        internal class languageEnumerator : IEnumerator
        {
            private Int32 nIndex;
            private StrucDoc_Col parent;

            internal languageEnumerator(StrucDoc_Col par) { parent = par; nIndex = -1; }

            public void Reset() { nIndex = -1; }

            /// <summary>
            /// Same increment-then-compare walk as IDEnumerator, bounded by the live languageCount.
            /// </summary>
            public Boolean MoveNext()
            {
                nIndex++;
                return (nIndex < parent.languageCount);
            }

            /// <summary>
            /// Each access rereads the language attribute at nIndex through GetlanguageAt.
            /// </summary>
            internal SchemaString Current { get { return (parent.GetlanguageAt(nIndex)); } }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        internal class styleCodeCollection : IEnumerable
        {
            private StrucDoc_Col parent;
            internal StrucDoc_Col Parent { set { parent = value; } }

            /// <summary>
            /// Hands out an independent styleCodeEnumerator on each call.
            /// </summary>
            internal styleCodeEnumerator GetEnumerator() { return new styleCodeEnumerator(parent); }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        internal class styleCodeEnumerator : IEnumerator
        {
            private Int32 nIndex;
            private StrucDoc_Col parent;

            internal styleCodeEnumerator(StrucDoc_Col par) { parent = par; nIndex = -1; }

            public void Reset() { nIndex = -1; }

            /// <summary>
            /// Moves forward one position and stays valid while nIndex is below the current
            /// styleCodeCount.
            /// </summary>
            public Boolean MoveNext()
            {
                nIndex++;
                return (nIndex < parent.styleCodeCount);
            }

            internal SchemaString Current { get { return (parent.GetstyleCodeAt(nIndex)); } }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        internal class spanCollection : IEnumerable
        {
            private StrucDoc_Col parent;
            internal StrucDoc_Col Parent { set { parent = value; } }

            /// <summary>
            /// Each call gives a new spanEnumerator starting at index -1.
            /// </summary>
            internal spanEnumerator GetEnumerator() { return new spanEnumerator(parent); }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        internal class spanEnumerator : IEnumerator
        {
            private Int32 nIndex;
            private StrucDoc_Col parent;

            internal spanEnumerator(StrucDoc_Col par) { parent = par; nIndex = -1; }

            public void Reset() { nIndex = -1; }

            public Boolean MoveNext()
            {
                nIndex++;
                // Bound read from spanCount on every call. Attributes added mid-walk extend the
                // enumeration.
                return (nIndex < parent.spanCount);
            }

            internal SchemaString Current { get { return (parent.GetspanAt(nIndex)); } }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        internal class widthCollection : IEnumerable
        {
            private StrucDoc_Col parent;
            internal StrucDoc_Col Parent { set { parent = value; } }

            /// <summary>
            /// Creates a fresh widthEnumerator over the parent's width attribute nodes.
            /// </summary>
            internal widthEnumerator GetEnumerator() { return new widthEnumerator(parent); }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        internal class widthEnumerator : IEnumerator
        {
            private Int32 nIndex;
            private StrucDoc_Col parent;

            internal widthEnumerator(StrucDoc_Col par) { parent = par; nIndex = -1; }

            public void Reset() { nIndex = -1; }

            /// <summary>
            /// Advances and tests against the live widthCount. An element without width ends the
            /// walk on the first call, since 0 &lt; 0 is false.
            /// </summary>
            public Boolean MoveNext()
            {
                nIndex++;
                return (nIndex < parent.widthCount);
            }

            internal SchemaString Current { get { return (parent.GetwidthAt(nIndex)); } }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        internal class alignCollection : IEnumerable
        {
            private StrucDoc_Col parent;
            internal StrucDoc_Col Parent { set { parent = value; } }

            /// <summary>
            /// The typed enumerator returned here yields alignType values.
            /// </summary>
            internal alignEnumerator GetEnumerator() { return new alignEnumerator(parent); }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        internal class alignEnumerator : IEnumerator
        {
            private Int32 nIndex;
            private StrucDoc_Col parent;

            internal alignEnumerator(StrucDoc_Col par) { parent = par; nIndex = -1; }

            public void Reset() { nIndex = -1; }

            public Boolean MoveNext()
            {
                nIndex++;
                return (nIndex < parent.alignCount);
            }

            /// <summary>
            /// Builds an alignType from the DOM text at nIndex on each access.
            /// </summary>
            internal alignType Current { get { return (parent.GetalignAt(nIndex)); } }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        internal class char2Collection : IEnumerable
        {
            private StrucDoc_Col parent;
            internal StrucDoc_Col Parent { set { parent = value; } }

            /// <summary>
            /// Enumerates DOM attributes named "char" through the char2 members of the parent.
            /// </summary>
            internal char2Enumerator GetEnumerator() { return new char2Enumerator(parent); }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        internal class char2Enumerator : IEnumerator
        {
            private Int32 nIndex;
            private StrucDoc_Col parent;

            internal char2Enumerator(StrucDoc_Col par) { parent = par; nIndex = -1; }

            public void Reset() { nIndex = -1; }

            public Boolean MoveNext()
            {
                nIndex++;
                // char2Count counts "char" attributes, so this bound matches what Getchar2At can
                // read.
                return (nIndex < parent.char2Count);
            }

            internal SchemaString Current { get { return (parent.Getchar2At(nIndex)); } }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        internal class charoffCollection : IEnumerable
        {
            private StrucDoc_Col parent;
            internal StrucDoc_Col Parent { set { parent = value; } }

            /// <summary>
            /// Returns a new charoffEnumerator so that walks do not share a position.
            /// </summary>
            internal charoffEnumerator GetEnumerator() { return new charoffEnumerator(parent); }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        internal class charoffEnumerator : IEnumerator
        {
            private Int32 nIndex;
            private StrucDoc_Col parent;

            internal charoffEnumerator(StrucDoc_Col par) { parent = par; nIndex = -1; }

            public void Reset() { nIndex = -1; }

            public Boolean MoveNext()
            {
                nIndex++;
                // Walk bound taken from the live charoffCount each time.
                return (nIndex < parent.charoffCount);
            }

            internal SchemaString Current { get { return (parent.GetcharoffAt(nIndex)); } }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        internal class valignCollection : IEnumerable
        {
            private StrucDoc_Col parent;
            internal StrucDoc_Col Parent { set { parent = value; } }

            /// <summary>
            /// The typed enumerator returned here yields valignType values.
            /// </summary>
            internal valignEnumerator GetEnumerator() { return new valignEnumerator(parent); }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        internal class valignEnumerator : IEnumerator
        {
            private Int32 nIndex;
            private StrucDoc_Col parent;

            internal valignEnumerator(StrucDoc_Col par) { parent = par; nIndex = -1; }

            public void Reset() { nIndex = -1; }

            public Boolean MoveNext()
            {
                nIndex++;
                // Increments, then compares with the live valignCount. With no valign attribute,
                // the first call returns false.
                return (nIndex < parent.valignCount);
            }

            /// <summary>
            /// Rebuilds a valignType from the current DOM text at nIndex whenever it is read.
            /// </summary>
            internal valignType Current { get { return (parent.GetvalignAt(nIndex)); } }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

    } // end of StrucDoc_Col
}

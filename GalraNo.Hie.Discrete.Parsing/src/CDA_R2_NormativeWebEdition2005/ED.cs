using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Collections.Generic;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    /// <summary>
    /// <para>
    /// Data of any type.  May contain either simple data that is interpreted
    /// as a sequence of character data or remote references that provide
    /// data.  The character data may be compressed, encrypted, signed and
    /// referenced.
    /// </para>
    /// </summary>
    internal class ED
    : ANY
    {
        internal mediaTypeCollection MymediaTypes = new mediaTypeCollection();
        internal languageCollection Mylanguages = new languageCollection();
        internal compressionCollection Mycompressions = new compressionCollection();
        internal integrityCheckCollection MyintegrityChecks = new integrityCheckCollection();
        internal integrityCheckAlgorithmCollection MyintegrityCheckAlgorithms = new integrityCheckAlgorithmCollection();
        internal referenceCollection Myreferences = new referenceCollection();

        internal ED(System.Xml.XmlDocument doc)
        :
        base(doc)
        {
            // Every constructor must end with this call, or enumerating the collection fields
            // fails.
            SetCollectionParents();
        }

        internal ED(System.Xml.XmlNode node)
        :
        base(node)
        {
            SetCollectionParents();
        }

        internal ED(Node node)
        :
        base(node)
        {
            SetCollectionParents();
        }

        internal ED(Document doc, string namespaceURI, string prefix, string name)
        :
        base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Attributes are adjusted with false and reference elements with true. Each reference is
        /// then wrapped as a TEL so its own children are adjusted too. The base class runs last,
        /// after this element's own children.
        /// </summary>
        internal override void AdjustPrefix()
        {
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Attribute, "", "mediaType"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Attribute, "", "mediaType", curNode))
            {
                Node.InternalAdjustPrefix(curNode, false);
            }
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Attribute, "", "representation"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Attribute, "", "representation", curNode))
            {
                Node.InternalAdjustPrefix(curNode, false);
            }
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Attribute, "", "language"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Attribute, "", "language", curNode))
            {
                Node.InternalAdjustPrefix(curNode, false);
            }
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Attribute, "", "compression"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Attribute, "", "compression", curNode))
            {
                Node.InternalAdjustPrefix(curNode, false);
            }
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Attribute, "", "integrityCheck"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Attribute, "", "integrityCheck", curNode))
            {
                Node.InternalAdjustPrefix(curNode, false);
            }
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Attribute, "", "integrityCheckAlgorithm"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Attribute, "", "integrityCheckAlgorithm", curNode))
            {
                Node.InternalAdjustPrefix(curNode, false);
            }
            // Reference is the only member stored as a child element in the urn:hl7-org:v3
            // namespace; every other member here is an attribute with no namespace.
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "reference"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "reference", curNode))
            {
                Node.InternalAdjustPrefix(curNode, true);
                // This recursion reaches the attributes and children of each reference; adjusting
                // only the element itself would leave them unchanged.
                new TEL(curNode).AdjustPrefix();
            }
            base.AdjustPrefix();
        }

        #region representation

        // minOccurs is 0, so this method returns 0
        static internal int GetrepresentationMinCount()
        {
            return 0;
        }

        // minOccurs is 0, so this property returns 0
        static internal int representationMinCount
        {
            get { return 0; }
        }

        // maxOccurs is 1, so this method returns 1
        static internal int GetrepresentationMaxCount()
        {
            return 1;
        }

        // maxOccurs is 1, so this property returns 1
        static internal int representationMaxCount
        {
            get { return 1; }
        }

        // counts the number of representation in this element
        internal int GetrepresentationCount()
        {
            return DomChildCount(Node.NodeType.Attribute, "", "representation");
        }

        // counts the number of representation in this element
        internal int representationCount
        {
            get
            {
                return DomChildCount(Node.NodeType.Attribute, "", "representation");
            }
        }

        // returns true if this element has a representation
        internal bool Hasrepresentation()
        {
            return HasDomChild(Node.NodeType.Attribute, "", "representation");
        }

        // returns a new representation for this element
        internal SchemaString Newrepresentation()
        {
            return new SchemaString();
        }

        // gets the first representation
        internal SchemaString GetrepresentationAt(
            int index)
        {
            // The attribute's text is wrapped in a new SchemaString, so changing the result does
            // not change the document; use ReplacerepresentationAt for that.
            return new SchemaString(Node.GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute, "", "representation", index)));
        }

        // gets the starting representation cursor
        internal System.Xml.XmlNode GetStartingrepresentationCursor()
        {
            return GetDomFirstChild(Node.NodeType.Attribute, "", "representation");
        }

        // gets an advanced representation curNode
        internal System.Xml.XmlNode GetAdvancedrepresentationCursor(
            System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(Node.NodeType.Attribute, "", "representation", curNode);
        }

        // gets a representation value at the cursor
        internal SchemaString GetrepresentationValueAtCursor(
            System.Xml.XmlNode curNode)
        {
            // A null cursor means the walk has passed the last representation; this throws an
            // XmlException rather than returning an empty value.
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }
        
        // gets the representation
        internal SchemaString Getrepresentation()
        {
            // This reads index 0 only, matching representationMaxCount of 1.
            return GetrepresentationAt(0);
        }

        // gets the representation
        internal SchemaString representation
        {
            get
            {
                return GetrepresentationAt(0);
            }
        }

        // removes an representation
        internal void RemoverepresentationAt(
            int index)
        {
            RemoveDomChildAt(Node.NodeType.Attribute, "", "representation", index);
        }

        // removes a representation
        internal void Removerepresentation()
        {
            RemoverepresentationAt(0);
        }

        // adds an representation
        internal void Addrepresentation(SchemaString newValue)
        {
            // A null value is ignored without any error, so a call with a null value leaves the
            // element unchanged, and no count is checked against representationMaxCount.
            if(!newValue.IsNull()) 
                AppendDomChild(Node.NodeType.Attribute, "", "representation", newValue.ToString());
        }

        // inserts an representation
        internal void InsertrepresentationAt(
            SchemaString newValue,
            int index)
        {
            // As with Add, a null value makes this a no-op.
            if (!newValue.IsNull())
                InsertDomChildAt(Node.NodeType.Attribute, "", "representation", index, newValue.ToString());
        }

        // replaces an representation
        internal void ReplacerepresentationAt(
            SchemaString newValue,
            int index)
        {
            // This passes newValue.ToString() straight through, with no IsNull check.
            ReplaceDomChildAt(Node.NodeType.Attribute, "", "representation", index, newValue.ToString());
        }
        #endregion

        #region mediaType

        // minOccurs is 0, so this method returns 0
        static internal int GetmediaTypeMinCount()
        {
            return 0;
        }

        // minOccurs is 0, so this property returns 0
        static internal int mediaTypeMinCount
        {
            get { return 0; }
        }

        // maxOccurs is 1, so this method returns 1
        static internal int GetmediaTypeMaxCount()
        {
            return 1;
        }

        // maxOccurs is 1, so this property returns 1
        static internal int mediaTypeMaxCount
        {
            get { return 1; }
        }

        // counts the number of mediaType in this element
        internal int GetmediaTypeCount()
        {
            return DomChildCount(Node.NodeType.Attribute, "", "mediaType");
        }

        // counts the number of mediaType in this element
        internal int mediaTypeCount
        {
            get
            {
                return DomChildCount(Node.NodeType.Attribute, "", "mediaType");
            }
        }

        // returns true if this element has a mediaType
        internal bool HasmediaType()
        {
            return HasDomChild(Node.NodeType.Attribute, "", "mediaType");
        }

        // returns a new mediaType for this element
        internal SchemaString NewmediaType()
        {
            return new SchemaString();
        }

        // gets the first mediaType
        internal SchemaString GetmediaTypeAt(
            int index)
        {
            return new SchemaString(Node.GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute, "", "mediaType", index)));
        }

        // gets the starting mediaType cursor
        internal System.Xml.XmlNode GetStartingmediaTypeCursor()
        {
            return GetDomFirstChild(Node.NodeType.Attribute, "", "mediaType");
        }

        // gets an advanced mediaType curNode
        internal System.Xml.XmlNode GetAdvancedmediaTypeCursor(
            System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(Node.NodeType.Attribute, "", "mediaType", curNode);
        }

        // gets a mediaType value at the cursor
        internal SchemaString GetmediaTypeValueAtCursor(
            System.Xml.XmlNode curNode)
        {
            // A null cursor, which GetAdvancedmediaTypeCursor returns after the last match, throws
            // an XmlException instead of yielding a value.
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }
        
        // gets the mediaType
        internal SchemaString GetmediaType()
        {
            return GetmediaTypeAt(0);
        }

        // gets the mediaType
        internal SchemaString mediaType
        {
            get
            {
                return GetmediaTypeAt(0);
            }
        }

        // removes an mediaType
        internal void RemovemediaTypeAt(
            int index)
        {
            RemoveDomChildAt(Node.NodeType.Attribute, "", "mediaType", index);
        }

        // removes a mediaType
        internal void RemovemediaType()
        {
            RemovemediaTypeAt(0);
        }

        // adds an mediaType
        internal void AddmediaType(SchemaString newValue)
        {
            // A null value is ignored, and this appends even when a mediaType already exists, so
            // mediaTypeMaxCount of 1 is not enforced here.
            if(!newValue.IsNull()) 
                AppendDomChild(Node.NodeType.Attribute, "", "mediaType", newValue.ToString());
        }

        // inserts an mediaType
        internal void InsertmediaTypeAt(
            SchemaString newValue,
            int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(Node.NodeType.Attribute, "", "mediaType", index, newValue.ToString());
        }

        // replaces an mediaType
        internal void ReplacemediaTypeAt(
            SchemaString newValue,
            int index)
        {
            ReplaceDomChildAt(Node.NodeType.Attribute, "", "mediaType", index, newValue.ToString());
        }
        #endregion

        #region language

        // minOccurs is 0, so this method returns 0
        static internal int GetlanguageMinCount()
        {
            return 0;
        }

        // minOccurs is 0, so this property returns 0
        static internal int languageMinCount
        {
            get { return 0; }
        }

        // maxOccurs is 1, so this method returns 1
        static internal int GetlanguageMaxCount()
        {
            return 1;
        }

        // maxOccurs is 1, so this property returns 1
        static internal int languageMaxCount
        {
            get { return 1; }
        }

        // counts the number of language in this element
        internal int GetlanguageCount()
        {
            return DomChildCount(Node.NodeType.Attribute, "", "language");
        }

        // counts the number of language in this element
        internal int languageCount
        {
            get
            {
                return DomChildCount(Node.NodeType.Attribute, "", "language");
            }
        }

        // returns true if this element has a language
        internal bool Haslanguage()
        {
            return HasDomChild(Node.NodeType.Attribute, "", "language");
        }

        // returns a new language for this element
        internal SchemaString Newlanguage()
        {
            return new SchemaString();
        }

        // gets the first language
        internal SchemaString GetlanguageAt(
            int index)
        {
            return new SchemaString(Node.GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute, "", "language", index)));
        }

        // gets the starting language cursor
        internal System.Xml.XmlNode GetStartinglanguageCursor()
        {
            return GetDomFirstChild(Node.NodeType.Attribute, "", "language");
        }

        // gets an advanced language curNode
        internal System.Xml.XmlNode GetAdvancedlanguageCursor(
            System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(Node.NodeType.Attribute, "", "language", curNode);
        }

        // gets a language value at the cursor
        internal SchemaString GetlanguageValueAtCursor(
            System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }
        
        // gets the language
        internal SchemaString Getlanguage()
        {
            return GetlanguageAt(0);
        }

        // gets the language
        internal SchemaString language
        {
            get
            {
                return GetlanguageAt(0);
            }
        }

        // removes an language
        internal void RemovelanguageAt(
            int index)
        {
            RemoveDomChildAt(Node.NodeType.Attribute, "", "language", index);
        }

        // removes a language
        internal void Removelanguage()
        {
            RemovelanguageAt(0);
        }

        // adds an language
        internal void Addlanguage(SchemaString newValue)
        {
            // A null value is ignored without any error; nothing here checks the count against
            // languageMaxCount.
            if(!newValue.IsNull()) 
                AppendDomChild(Node.NodeType.Attribute, "", "language", newValue.ToString());
        }

        // inserts an language
        internal void InsertlanguageAt(
            SchemaString newValue,
            int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(Node.NodeType.Attribute, "", "language", index, newValue.ToString());
        }

        // replaces an language
        internal void ReplacelanguageAt(
            SchemaString newValue,
            int index)
        {
            ReplaceDomChildAt(Node.NodeType.Attribute, "", "language", index, newValue.ToString());
        }
        #endregion

        #region compression

        // minOccurs is 0, so this method returns 0
        static internal int GetcompressionMinCount()
        {
            return 0;
        }

        // minOccurs is 0, so this property returns 0
        static internal int compressionMinCount
        {
            get { return 0; }
        }

        // maxOccurs is 1, so this method returns 1
        static internal int GetcompressionMaxCount()
        {
            return 1;
        }

        // maxOccurs is 1, so this property returns 1
        static internal int compressionMaxCount
        {
            get { return 1; }
        }

        // counts the number of compression in this element
        internal int GetcompressionCount()
        {
            return DomChildCount(Node.NodeType.Attribute, "", "compression");
        }

        // counts the number of compression in this element
        internal int compressionCount
        {
            get
            {
                return DomChildCount(Node.NodeType.Attribute, "", "compression");
            }
        }

        // returns true if this element has a compression
        internal bool Hascompression()
        {
            return HasDomChild(Node.NodeType.Attribute, "", "compression");
        }

        // returns a new compression for this element
        internal CompressionAlgorithm Newcompression()
        {
            return new CompressionAlgorithm();
        }

        // gets the first compression
        internal CompressionAlgorithm GetcompressionAt(
            int index)
        {
            // The returned CompressionAlgorithm is built from the attribute text; changing it does
            // not write back to the document.
            return new CompressionAlgorithm(Node.GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute, "", "compression", index)));
        }

        // gets the starting compression cursor
        internal System.Xml.XmlNode GetStartingcompressionCursor()
        {
            return GetDomFirstChild(Node.NodeType.Attribute, "", "compression");
        }

        // gets an advanced compression curNode
        internal System.Xml.XmlNode GetAdvancedcompressionCursor(
            System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(Node.NodeType.Attribute, "", "compression", curNode);
        }

        // gets a compression value at the cursor
        internal CompressionAlgorithm GetcompressionValueAtCursor(
            System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new CompressionAlgorithm(curNode.Value);
        }
        
        // gets the compression
        internal CompressionAlgorithm Getcompression()
        {
            return GetcompressionAt(0);
        }

        // gets the compression
        internal CompressionAlgorithm compression
        {
            get
            {
                return GetcompressionAt(0);
            }
        }

        // removes an compression
        internal void RemovecompressionAt(
            int index)
        {
            RemoveDomChildAt(Node.NodeType.Attribute, "", "compression", index);
        }

        // removes a compression
        internal void Removecompression()
        {
            RemovecompressionAt(0);
        }

        // adds an compression
        internal void Addcompression(CompressionAlgorithm newValue)
        {
            // A null value is ignored without any error; nothing here checks the count against
            // compressionMaxCount.
            if(!newValue.IsNull()) 
                AppendDomChild(Node.NodeType.Attribute, "", "compression", newValue.ToString());
        }

        // inserts an compression
        internal void InsertcompressionAt(
            CompressionAlgorithm newValue,
            int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(Node.NodeType.Attribute, "", "compression", index, newValue.ToString());
        }

        // replaces an compression
        internal void ReplacecompressionAt(
            CompressionAlgorithm newValue,
            int index)
        {
            ReplaceDomChildAt(Node.NodeType.Attribute, "", "compression", index, newValue.ToString());
        }
        #endregion

        #region integrityCheck

        // minOccurs is 0, so this method returns 0
        static internal int GetintegrityCheckMinCount()
        {
            return 0;
        }

        // minOccurs is 0, so this property returns 0
        static internal int integrityCheckMinCount
        {
            get { return 0; }
        }

        // maxOccurs is 1, so this method returns 1
        static internal int GetintegrityCheckMaxCount()
        {
            return 1;
        }

        // maxOccurs is 1, so this property returns 1
        static internal int integrityCheckMaxCount
        {
            get { return 1; }
        }

        // counts the number of integrityCheck in this element
        internal int GetintegrityCheckCount()
        {
            return DomChildCount(Node.NodeType.Attribute, "", "integrityCheck");
        }

        // counts the number of integrityCheck in this element
        internal int integrityCheckCount
        {
            get
            {
                return DomChildCount(Node.NodeType.Attribute, "", "integrityCheck");
            }
        }

        // returns true if this element has a integrityCheck
        internal bool HasintegrityCheck()
        {
            return HasDomChild(Node.NodeType.Attribute, "", "integrityCheck");
        }

        // returns a new integrityCheck for this element
        internal SchemaBase64Binary NewintegrityCheck()
        {
            return new SchemaBase64Binary();
        }

        // gets the first integrityCheck
        internal SchemaBase64Binary GetintegrityCheckAt(
            int index)
        {
            // The returned value is built from the attribute's Base64 text; changing it does not
            // write back to the document.
            return new SchemaBase64Binary(Node.GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute, "", "integrityCheck", index)));
        }

        // gets the starting integrityCheck cursor
        internal System.Xml.XmlNode GetStartingintegrityCheckCursor()
        {
            return GetDomFirstChild(Node.NodeType.Attribute, "", "integrityCheck");
        }

        // gets an advanced integrityCheck curNode
        internal System.Xml.XmlNode GetAdvancedintegrityCheckCursor(
            System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(Node.NodeType.Attribute, "", "integrityCheck", curNode);
        }

        // gets a integrityCheck value at the cursor
        internal SchemaBase64Binary GetintegrityCheckValueAtCursor(
            System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new SchemaBase64Binary(curNode.Value);
        }
        
        // gets the integrityCheck
        internal SchemaBase64Binary GetintegrityCheck()
        {
            return GetintegrityCheckAt(0);
        }

        // gets the integrityCheck
        internal SchemaBase64Binary integrityCheck
        {
            get
            {
                return GetintegrityCheckAt(0);
            }
        }

        // removes an integrityCheck
        internal void RemoveintegrityCheckAt(
            int index)
        {
            RemoveDomChildAt(Node.NodeType.Attribute, "", "integrityCheck", index);
        }

        // removes a integrityCheck
        internal void RemoveintegrityCheck()
        {
            RemoveintegrityCheckAt(0);
        }

        // adds an integrityCheck
        internal void AddintegrityCheck(SchemaBase64Binary newValue)
        {
            // A null value is ignored without any error; the value is written in its ToString
            // form.
            if(!newValue.IsNull()) 
                AppendDomChild(Node.NodeType.Attribute, "", "integrityCheck", newValue.ToString());
        }

        // inserts an integrityCheck
        internal void InsertintegrityCheckAt(
            SchemaBase64Binary newValue,
            int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(Node.NodeType.Attribute, "", "integrityCheck", index, newValue.ToString());
        }

        // replaces an integrityCheck
        internal void ReplaceintegrityCheckAt(
            SchemaBase64Binary newValue,
            int index)
        {
            ReplaceDomChildAt(Node.NodeType.Attribute, "", "integrityCheck", index, newValue.ToString());
        }
        #endregion

        #region integrityCheckAlgorithm

        // minOccurs is 0, so this method returns 0
        static internal int GetintegrityCheckAlgorithmMinCount()
        {
            return 0;
        }

        // minOccurs is 0, so this property returns 0
        static internal int integrityCheckAlgorithmMinCount
        {
            get { return 0; }
        }

        // maxOccurs is 1, so this method returns 1
        static internal int GetintegrityCheckAlgorithmMaxCount()
        {
            return 1;
        }

        // maxOccurs is 1, so this property returns 1
        static internal int integrityCheckAlgorithmMaxCount
        {
            get { return 1; }
        }

        // counts the number of integrityCheckAlgorithm in this element
        internal int GetintegrityCheckAlgorithmCount()
        {
            return DomChildCount(Node.NodeType.Attribute, "", "integrityCheckAlgorithm");
        }

        // counts the number of integrityCheckAlgorithm in this element
        internal int integrityCheckAlgorithmCount
        {
            get
            {
                return DomChildCount(Node.NodeType.Attribute, "", "integrityCheckAlgorithm");
            }
        }

        // returns true if this element has a integrityCheckAlgorithm
        internal bool HasintegrityCheckAlgorithm()
        {
            return HasDomChild(Node.NodeType.Attribute, "", "integrityCheckAlgorithm");
        }

        // returns a new integrityCheckAlgorithm for this element
        internal IntegrityCheckAlgorithm NewintegrityCheckAlgorithm()
        {
            return new IntegrityCheckAlgorithm();
        }

        // gets the first integrityCheckAlgorithm
        internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithmAt(
            int index)
        {
            return new IntegrityCheckAlgorithm(Node.GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute, "", "integrityCheckAlgorithm", index)));
        }

        // gets the starting integrityCheckAlgorithm cursor
        internal System.Xml.XmlNode GetStartingintegrityCheckAlgorithmCursor()
        {
            return GetDomFirstChild(Node.NodeType.Attribute, "", "integrityCheckAlgorithm");
        }

        // gets an advanced integrityCheckAlgorithm curNode
        internal System.Xml.XmlNode GetAdvancedintegrityCheckAlgorithmCursor(
            System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(Node.NodeType.Attribute, "", "integrityCheckAlgorithm", curNode);
        }

        // gets a integrityCheckAlgorithm value at the cursor
        internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithmValueAtCursor(
            System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new IntegrityCheckAlgorithm(curNode.Value);
        }
        
        // gets the integrityCheckAlgorithm
        internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithm()
        {
            return GetintegrityCheckAlgorithmAt(0);
        }

        // gets the integrityCheckAlgorithm
        internal IntegrityCheckAlgorithm integrityCheckAlgorithm
        {
            get
            {
                return GetintegrityCheckAlgorithmAt(0);
            }
        }

        // removes an integrityCheckAlgorithm
        internal void RemoveintegrityCheckAlgorithmAt(
            int index)
        {
            RemoveDomChildAt(Node.NodeType.Attribute, "", "integrityCheckAlgorithm", index);
        }

        // removes a integrityCheckAlgorithm
        internal void RemoveintegrityCheckAlgorithm()
        {
            RemoveintegrityCheckAlgorithmAt(0);
        }

        // adds an integrityCheckAlgorithm
        internal void AddintegrityCheckAlgorithm(IntegrityCheckAlgorithm newValue)
        {
            // A null value is ignored without any error; nothing here checks the count against
            // integrityCheckAlgorithmMaxCount.
            if(!newValue.IsNull()) 
                AppendDomChild(Node.NodeType.Attribute, "", "integrityCheckAlgorithm", newValue.ToString());
        }

        // inserts an integrityCheckAlgorithm
        internal void InsertintegrityCheckAlgorithmAt(
            IntegrityCheckAlgorithm newValue,
            int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(Node.NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString());
        }

        // replaces an integrityCheckAlgorithm
        internal void ReplaceintegrityCheckAlgorithmAt(
            IntegrityCheckAlgorithm newValue,
            int index)
        {
            ReplaceDomChildAt(Node.NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString());
        }
        #endregion

        #region reference

        // minOccurs is 0, so this method returns 0
        static internal int GetreferenceMinCount()
        {
            return 0;
        }

        // minOccurs is 0, so this property returns 0
        static internal int referenceMinCount
        {
            get { return 0; }
        }

        // maxOccurs is 1, so this method returns 1
        static internal int GetreferenceMaxCount()
        {
            return 1;
        }

        // maxOccurs is 1, so this property returns 1
        static internal int referenceMaxCount
        {
            get { return 1; }
        }

        // counts the number of reference in this element
        internal int GetreferenceCount()
        {
            return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "reference");
        }

        // counts the number of reference in this element
        internal int referenceCount
        {
            get
            {
                return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "reference");
            }
        }

        // returns true if this element has a reference
        internal bool Hasreference()
        {
            return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "reference");
        }

        // returns a new reference for this element
        internal TEL Newreference()
        {
            // The element is created in the owning document but is not attached to it. It only
            // appears in the tree once it is passed to Addreference, InsertreferenceAt or
            // ReplacereferenceAt.
            return new TEL((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("reference", "urn:hl7-org:v3"));
        }

        // gets the first reference
        internal TEL GetreferenceAt(
            int index)
        {
            // The returned TEL wraps the live child element, not a copy of its value.
            return new TEL(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "reference", index));
        }

        // gets the starting reference cursor
        internal System.Xml.XmlNode GetStartingreferenceCursor()
        {
            return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "reference");
        }

        // gets an advanced reference curNode
        internal System.Xml.XmlNode GetAdvancedreferenceCursor(
            System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "reference", curNode);
        }

        // gets a reference value at the cursor
        internal TEL GetreferenceValueAtCursor(
            System.Xml.XmlNode curNode)
        {
            // A null cursor throws an XmlException. Otherwise the TEL wraps the existing node
            // itself, so changes made through it go into the document.
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new TEL(curNode);
        }
        
        // gets the reference
        internal TEL Getreference()
        {
            return GetreferenceAt(0);
        }

        // gets the reference
        internal TEL reference
        {
            get
            {
                return GetreferenceAt(0);
            }
        }

        // removes an reference
        internal void RemovereferenceAt(
            int index)
        {
            RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "reference", index);
        }

        // removes a reference
        internal void Removereference()
        {
            RemovereferenceAt(0);
        }

        // adds an reference
        internal void Addreference(TEL newValue)
        {
            // Unlike the attribute members, there is no null check here; the TEL is passed to
            // AppendDomElement as given.
            AppendDomElement("urn:hl7-org:v3", "reference", newValue);
        }

        // inserts an reference
        internal void InsertreferenceAt(
            TEL newValue,
            int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "reference", index, newValue);
        }

        // replaces an reference
        internal void ReplacereferenceAt(
            TEL newValue,
            int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "reference", index, newValue);
        }
        #endregion

        #region TextNode
        // adds a text Node
        internal void AddTextNode(SchemaString newValue)
        {
            // The text is appended after all existing children, so it follows any reference
            // element already present.
            AppendDomChild(Node.NodeType.Text, "", "", newValue.ToString());
        }
        #endregion

        #region ProcessingInstruction
        // adds a processing instruction
        internal void AddProcessingInstruction(SchemaString name, SchemaString newValue)
        {
            // The name becomes the processing-instruction target and newValue its data; the
            // instruction is appended as the last child.
            AppendDomChild(Node.NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString());
        }
        #endregion

        #region CDataNode
        // adds a CData Node
        internal void AddCDataNode(SchemaString newValue)
        {
            // The text is appended as the last child, inside a CDATA section.
            AppendDomChild(Node.NodeType.CData, "", "", newValue.ToString());
        }
        #endregion

        #region Comment
        // adds a comment
        internal void AddComment(SchemaString newValue)
        {
            // The comment is appended after all existing children of this element.
            AppendDomChild(Node.NodeType.Comment, "", "", newValue.ToString());
        }
        #endregion

        // sets each collections' Parent pointer to this instance.
        private void SetCollectionParents()
        {
            // The collection fields are built by their initializers before any constructor body
            // runs, so they exist here. Without these assignments an enumerator would get a null
            // parent, and its first MoveNext would throw NullReferenceException.
            this.MymediaTypes.Parent = this;
            this.Mylanguages.Parent = this;
            this.Mycompressions.Parent = this;
            this.MyintegrityChecks.Parent = this;
            this.MyintegrityCheckAlgorithms.Parent = this;
            this.Myreferences.Parent = this;
        }

        // collections in this class
        internal class mediaTypeCollection : System.Collections.IEnumerable
        {
        
            /// <summary>
            /// This is set only through Parent, once from each ED constructor; the collection has
            /// no other way to reach its data.
            /// </summary>
            private ED parent;
            internal ED Parent
            {
                set { parent = value; }
            }
        
            internal mediaTypeEnumerator GetEnumerator()
            {
                return new mediaTypeEnumerator(parent);
            }
        
            /// <summary>
            /// The non-generic interface is implemented explicitly, so foreach uses the typed
            /// GetEnumerator above and gets typed Current values.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        
        }
        
        // enumerators in this class
        internal class mediaTypeEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private ED parent;
        
            /// <summary>
            /// The index starts at -1, so Current is only meaningful after the first MoveNext that
            /// returns true.
            /// </summary>
            internal mediaTypeEnumerator(ED par)
            {
                parent = par;
                nIndex = -1;
            }
        
            public void Reset()
            {
                nIndex = -1;
            }
        
            /// <summary>
            /// MoveNext re-reads mediaTypeCount on every call instead of taking a snapshot, so
            /// adding or removing a mediaType during a loop shifts which value the next index
            /// reaches. Example: with one mediaType, the first call moves to index 0 and returns
            /// true (0 &lt; 1), and the second moves to index 1 and returns false (1 &lt; 1).
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.mediaTypeCount);
            }
        
            internal SchemaString Current
            {
                get
                {
                    return(parent.GetmediaTypeAt(nIndex));
                }
            }
        
            /// <summary>
            /// This boxes the typed Current for non-generic callers; both return the same value.
            /// </summary>
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
        
        }
        // collections in this class
        internal class languageCollection : System.Collections.IEnumerable
        {
        
            private ED parent;
            internal ED Parent
            {
                set { parent = value; }
            }
        
            internal languageEnumerator GetEnumerator()
            {
                return new languageEnumerator(parent);
            }
        
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        
        }
        
        // enumerators in this class
        internal class languageEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private ED parent;
        
            internal languageEnumerator(ED par)
            {
                parent = par;
                nIndex = -1;
            }
        
            public void Reset()
            {
                nIndex = -1;
            }
        
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.languageCount);
            }
        
            internal SchemaString Current
            {
                get
                {
                    return(parent.GetlanguageAt(nIndex));
                }
            }
        
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
        
        }
        // collections in this class
        internal class compressionCollection : System.Collections.IEnumerable
        {
        
            private ED parent;
            internal ED Parent
            {
                set { parent = value; }
            }
        
            internal compressionEnumerator GetEnumerator()
            {
                return new compressionEnumerator(parent);
            }
        
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        
        }
        
        // enumerators in this class
        internal class compressionEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private ED parent;
        
            internal compressionEnumerator(ED par)
            {
                parent = par;
                nIndex = -1;
            }
        
            public void Reset()
            {
                nIndex = -1;
            }
        
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.compressionCount);
            }
        
            internal CompressionAlgorithm Current
            {
                get
                {
                    return(parent.GetcompressionAt(nIndex));
                }
            }
        
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
        
        }
        // collections in this class
        internal class integrityCheckCollection : System.Collections.IEnumerable
        {
        
            private ED parent;
            internal ED Parent
            {
                set { parent = value; }
            }
        
            internal integrityCheckEnumerator GetEnumerator()
            {
                return new integrityCheckEnumerator(parent);
            }
        
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        
        }
        
        // enumerators in this class
        internal class integrityCheckEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private ED parent;
        
            internal integrityCheckEnumerator(ED par)
            {
                parent = par;
                nIndex = -1;
            }
        
            public void Reset()
            {
                nIndex = -1;
            }
        
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.integrityCheckCount);
            }
        
            internal SchemaBase64Binary Current
            {
                get
                {
                    return(parent.GetintegrityCheckAt(nIndex));
                }
            }
        
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
        
        }
        // collections in this class
        internal class integrityCheckAlgorithmCollection : System.Collections.IEnumerable
        {
        
            private ED parent;
            internal ED Parent
            {
                set { parent = value; }
            }
        
            internal integrityCheckAlgorithmEnumerator GetEnumerator()
            {
                return new integrityCheckAlgorithmEnumerator(parent);
            }
        
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        
        }
        
        // enumerators in this class
        internal class integrityCheckAlgorithmEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private ED parent;
        
            internal integrityCheckAlgorithmEnumerator(ED par)
            {
                parent = par;
                nIndex = -1;
            }
        
            public void Reset()
            {
                nIndex = -1;
            }
        
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.integrityCheckAlgorithmCount);
            }
        
            internal IntegrityCheckAlgorithm Current
            {
                get
                {
                    return(parent.GetintegrityCheckAlgorithmAt(nIndex));
                }
            }
        
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
        
        }
        // collections in this class
        internal class referenceCollection : System.Collections.IEnumerable
        {
        
            private ED parent;
            internal ED Parent
            {
                set { parent = value; }
            }
        
            internal referenceEnumerator GetEnumerator()
            {
                return new referenceEnumerator(parent);
            }
        
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        
        }
        
        // enumerators in this class
        internal class referenceEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private ED parent;
        
            internal referenceEnumerator(ED par)
            {
                parent = par;
                nIndex = -1;
            }
        
            public void Reset()
            {
                nIndex = -1;
            }
        
            /// <summary>
            /// The count is read again on each call, so removing a reference mid-loop makes the
            /// loop skip the element that slides into the removed index.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.referenceCount);
            }
        
            internal TEL Current
            {
                get
                {
                    return(parent.GetreferenceAt(nIndex));
                }
            }
        
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
        
        }

    }

}

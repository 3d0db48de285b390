/*
 * Wraps one XML element and gives typed, index-based access to five of its attributes: nullFlavor,
 * root, extension, assigningAuthorityName and displayable. Every accessor passes
 * NodeType.Attribute, an empty namespace URI and the attribute name to the inherited Node helpers.
 * Reads and writes therefore go to the DOM on each call, and the class holds no copy of the
 * values. Values cross as strings: reads wrap the attribute text in NullFlavor, SchemaString, st2
 * or SchemaBoolean, and writes store the wrapper's ToString(). Each constructor links five
 * enumerable collections back to this instance so their enumerators can call the index-based
 * getters.
 */
using System;
using System.Collections.Generic;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    /// <summary>
    /// POCD_MT00040_InfrastructureRoot_typeId module
    /// </summary>
    internal class POCD_MT000040_InfrastructureRoot_typeId : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
    {
        /// <summary>
        /// Wraps an XmlDocument through the base constructor. Like the other three constructors, it
        /// then calls SetCollectionParents, because the collection fields are created by their
        /// initializers with no parent and enumerating them needs one.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId(System.Xml.XmlDocument doc)
            : base(doc)
        {
            SetCollectionParents();
        }


        /// <summary>
        /// Same sequence as the XmlDocument constructor: base wrapping first, then the parent links
        /// for the five collections.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId(System.Xml.XmlNode node)
            : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Builds from another Node wrapper, and sets the collection parents afterwards as every
        /// constructor here does.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
            : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Passes namespace URI, prefix and element name to the base class. The attribute accessors
        /// below still use an empty namespace for their attributes, whatever namespace the element
        /// itself has.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, String namespaceURI, String prefix, String name)
            : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }



        /// <summary>
        /// Overrides the base hook by visiting every attribute node of the five names, in the order
        /// nullFlavor, root, extension, assigningAuthorityName, displayable. Each node goes to
        /// InternalAdjustPrefix with false. Attributes with any other name are not visited by this
        /// method.
        /// </summary>
        internal override void AdjustPrefix()
        {

            // Same cursor loop the Get...Cursor methods expose: start from the first matching
            // attribute, advance from the current node, and stop when the helper returns null.
            // With no nullFlavor attribute the body never runs.
            for (System.Xml.XmlNode domNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"); domNode != null; domNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", domNode))
            {
                InternalAdjustPrefix(domNode, false);
            }

            for (System.Xml.XmlNode domNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "root"); domNode != null; domNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "root", domNode))
            {
                InternalAdjustPrefix(domNode, false);
            }

            for (System.Xml.XmlNode domNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "extension"); domNode != null; domNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "extension", domNode))
            {
                InternalAdjustPrefix(domNode, false);
            }

            for (System.Xml.XmlNode domNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "assigningAuthorityName"); domNode != null; domNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "assigningAuthorityName", domNode))
            {
                InternalAdjustPrefix(domNode, false);
            }

            for (System.Xml.XmlNode domNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "displayable"); domNode != null; domNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "displayable", domNode))
            {
                InternalAdjustPrefix(domNode, false);
            }
        }



        /// <summary>
        /// Schema bounds for nullFlavor: optional, at most once. These are constants, and the add,
        /// insert and remove methods in this class do not consult them.
        /// </summary>
        internal static int GetnullFlavorMinCount()
        {
            return 0;
        }
        internal static int nullFlavorMinCount
        {
            get
            {
                return POCD_MT000040_InfrastructureRoot_typeId.GetnullFlavorMinCount();
            }
        }
        internal static int GetnullFlavorMaxCount()
        {
            return 1;
        }
        internal static int nullFlavorMaxCount
        {
            get
            {
                return POCD_MT000040_InfrastructureRoot_typeId.GetnullFlavorMaxCount();
            }
        }

        /// <summary>
        /// Asks the base for the number of nullFlavor attributes on the wrapped node on every call;
        /// nothing is cached.
        /// </summary>
        internal int GetnullFlavorCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }
        /// <summary>
        /// Property form of GetnullFlavorCount; nullFlavorEnumerator.MoveNext reads it on each
        /// step.
        /// </summary>
        internal int nullFlavorCount
        {
            get
            {
                return GetnullFlavorCount();
            }
        }

        /// <summary>
        /// Asks the base whether a nullFlavor attribute is present. Because nullFlavor has a
        /// minimum of 0, check this before GetnullFlavor, which always reads index 0.
        /// </summary>
        internal bool HasnullFlavor()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }

        /// <summary>
        /// Returns a NullFlavor from its parameterless constructor. Nothing is written to the DOM
        /// until it is passed to AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
        /// </summary>
        internal NullFlavor NewnullFlavor()
        {
            return new NullFlavor();
        }

        /// <summary>
        /// Finds the index-th nullFlavor attribute, takes its text through GetDomNodeValue and
        /// wraps it in a new NullFlavor. Each call builds a new wrapper; to change the stored text,
        /// pass a wrapper to ReplacenullFlavorAt.
        /// </summary>
        internal NullFlavor GetnullFlavorAt(int index)
        {
            return new NullFlavor(GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index)));
        }
        /// <summary>
        /// Starts a manual walk by returning the first nullFlavor attribute node. The loop in
        /// AdjustPrefix treats a null result as the end, so a null here means there is nothing to
        /// walk.
        /// </summary>
        internal System.Xml.XmlNode GetStartingnullFlavorCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }

        /// <summary>
        /// Moves from curNode to the next nullFlavor attribute; pass the node returned by the
        /// previous cursor call. Typical use: for (n = GetStartingnullFlavorCursor(); n != null; n
        /// = GetAdvancednullFlavorCursor(n)) read GetnullFlavorValueAtCursor(n).
        /// </summary>
        internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode);
        }
        /// <summary>
        /// Reads the cursor node's Value property directly, instead of going through
        /// GetDomNodeValue as GetnullFlavorAt does.
        /// </summary>
        internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode)
        {
            // A null cursor means the walk has run past the last attribute. It is reported as an
            // XmlException rather than dereferenced.
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return new NullFlavor(curNode.Value);
        }

        /// <summary>
        /// Shortcut for index 0, matching the maximum count of 1.
        /// </summary>
        internal NullFlavor GetnullFlavor()
        {
            return GetnullFlavorAt(0);
        }
        /// <summary>
        /// Property form of GetnullFlavor, with the same index-0 read.
        /// </summary>
        internal NullFlavor nullFlavor
        {
            get
            {
                return GetnullFlavor();
            }
        }
        /// <summary>
        /// Deletes the index-th nullFlavor attribute through the base helper. Indexes follow the
        /// same order as GetnullFlavorAt and the cursor walk.
        /// </summary>
        internal void RemovenullFlavorAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index);
        }

        /// <summary>
        /// Removes index 0, the single nullFlavor the maximum allows.
        /// </summary>
        internal void RemovenullFlavor()
        {
            RemovenullFlavorAt(0);
        }

        /// <summary>
        /// Appends a nullFlavor attribute holding newValue.ToString().
        /// </summary>
        internal void AddnullFlavor(NullFlavor newValue)
        {
            // A wrapper whose IsNull() is true is skipped without error, so the attribute count
            // stays as it was.
            if (!newValue.IsNull())
            {
                AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", newValue.ToString());
            }

        }

        /// <summary>
        /// Uses the same IsNull() guard as AddnullFlavor, but places the attribute at the given
        /// index among the existing nullFlavor attributes.
        /// </summary>
        internal void InsertnullFlavorAt(NullFlavor newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
            }

        }

        /// <summary>
        /// Overwrites the index-th attribute with newValue.ToString(). Unlike Add and Insert, there
        /// is no IsNull() check, so a null wrapper is written as whatever its ToString() returns.
        /// </summary>
        internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
        {
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }





        /// <summary>
        /// root is required exactly once: minimum and maximum are both 1. As with nullFlavor, these
        /// constants are only returned, and nothing in Removeroot or Addroot checks them.
        /// </summary>
        internal static int GetrootMinCount()
        {
            return 1;
        }
        internal static int rootMinCount
        {
            get
            {
                return POCD_MT000040_InfrastructureRoot_typeId.GetrootMinCount();
            }
        }
        internal static int GetrootMaxCount()
        {
            return 1;
        }
        internal static int rootMaxCount
        {
            get
            {
                return POCD_MT000040_InfrastructureRoot_typeId.GetrootMaxCount();
            }
        }


        /// <summary>
        /// Recounted from the DOM on each call. A node that meets the bounds above gives 1.
        /// </summary>
        internal int GetrootCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "root");
        }
        /// <summary>
        /// Read by rootEnumerator.MoveNext on every step.
        /// </summary>
        internal int rootCount
        {
            get
            {
                return GetrootCount();
            }
        }

        internal bool Hasroot()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "root");
        }


        /// <summary>
        /// root values use SchemaString rather than NullFlavor. This returns one built by its
        /// parameterless constructor.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Newroot()
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
        }

        /// <summary>
        /// Same read path as GetnullFlavorAt: the attribute node at the index, then its text, then
        /// a new SchemaString around it.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetrootAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "root", index)));
        }
        internal System.Xml.XmlNode GetStartingrootCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "root");
        }

        internal System.Xml.XmlNode GetAdvancedrootCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "root", curNode);
        }
        /// <summary>
        /// Throws XmlException once the cursor has run out. Otherwise it wraps the node's Value in
        /// a SchemaString.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetrootValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
        }

        /// <summary>
        /// Because root has minimum 1, index 0 should exist on a node that meets the schema. On
        /// other nodes, check Hasroot first.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Getroot()
        {
            return GetrootAt(0);
        }
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString root
        {
            get
            {
                return Getroot();
            }
        }
        internal void RemoverootAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "root", index);
        }

        internal void Removeroot()
        {
            RemoverootAt(0);
        }

        /// <summary>
        /// Skips a SchemaString whose IsNull() is true and otherwise appends its text. The maximum
        /// count of 1 is not checked here.
        /// </summary>
        internal void Addroot(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
        {
            if (!newValue.IsNull())
            {
                AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "root", newValue.ToString());
            }

        }

        internal void InsertrootAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "root", index, newValue.ToString());
            }

        }

        /// <summary>
        /// Writes newValue.ToString() at the index with no IsNull() check, like the other Replace
        /// methods.
        /// </summary>
        internal void ReplacerootAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "root", index, newValue.ToString());
        }





        /// <summary>
        /// extension is also required once (minimum 1, maximum 1). Its values use st2 rather than
        /// SchemaString.
        /// </summary>
        internal static int GetextensionMinCount()
        {
            return 1;
        }
        internal static int extensionMinCount
        {
            get
            {
                return POCD_MT000040_InfrastructureRoot_typeId.GetextensionMinCount();
            }
        }
        internal static int GetextensionMaxCount()
        {
            return 1;
        }
        internal static int extensionMaxCount
        {
            get
            {
                return POCD_MT000040_InfrastructureRoot_typeId.GetextensionMaxCount();
            }
        }


        internal int GetextensionCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "extension");
        }
        /// <summary>
        /// Read by extensionEnumerator on every MoveNext, so the bound tracks the live DOM.
        /// </summary>
        internal int extensionCount
        {
            get
            {
                return GetextensionCount();
            }
        }

        internal bool Hasextension()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "extension");
        }


        /// <summary>
        /// Returns an st2 from its parameterless constructor; the same type serves
        /// assigningAuthorityName.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2 Newextension()
        {
            return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2();
        }

        /// <summary>
        /// Reads the index-th extension attribute's text and hands it to the st2 string
        /// constructor.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2 GetextensionAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2(GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "extension", index)));
        }
        internal System.Xml.XmlNode GetStartingextensionCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "extension");
        }

        internal System.Xml.XmlNode GetAdvancedextensionCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "extension", curNode);
        }
        internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2 GetextensionValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2(curNode.Value);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2 Getextension()
        {
            return GetextensionAt(0);
        }
        internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2 extension
        {
            get
            {
                return Getextension();
            }
        }
        internal void RemoveextensionAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "extension", index);
        }

        internal void Removeextension()
        {
            RemoveextensionAt(0);
        }

        /// <summary>
        /// Appends only when the st2 is not IsNull(); a skipped value leaves extensionCount
        /// unchanged.
        /// </summary>
        internal void Addextension(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2 newValue)
        {
            if (!newValue.IsNull())
            {
                AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "extension", newValue.ToString());
            }

        }

        internal void InsertextensionAt(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2 newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "extension", index, newValue.ToString());
            }

        }

        /// <summary>
        /// Replaces by index with the st2's ToString(), with no IsNull() guard.
        /// </summary>
        internal void ReplaceextensionAt(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2 newValue, int index)
        {
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "extension", index, newValue.ToString());
        }





        /// <summary>
        /// assigningAuthorityName is optional (minimum 0, maximum 1) and shares the st2 type with
        /// extension.
        /// </summary>
        internal static int GetassigningAuthorityNameMinCount()
        {
            return 0;
        }
        internal static int assigningAuthorityNameMinCount
        {
            get
            {
                return POCD_MT000040_InfrastructureRoot_typeId.GetassigningAuthorityNameMinCount();
            }
        }
        internal static int GetassigningAuthorityNameMaxCount()
        {
            return 1;
        }
        internal static int assigningAuthorityNameMaxCount
        {
            get
            {
                return POCD_MT000040_InfrastructureRoot_typeId.GetassigningAuthorityNameMaxCount();
            }
        }


        internal int GetassigningAuthorityNameCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "assigningAuthorityName");
        }
        /// <summary>
        /// Read by assigningAuthorityNameEnumerator on each MoveNext.
        /// </summary>
        internal int assigningAuthorityNameCount
        {
            get
            {
                return GetassigningAuthorityNameCount();
            }
        }

        internal bool HasassigningAuthorityName()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "assigningAuthorityName");
        }


        internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2 NewassigningAuthorityName()
        {
            return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2();
        }

        /// <summary>
        /// Same attribute-to-st2 conversion as GetextensionAt, keyed on the assigningAuthorityName
        /// attribute instead.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2 GetassigningAuthorityNameAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2(GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "assigningAuthorityName", index)));
        }
        internal System.Xml.XmlNode GetStartingassigningAuthorityNameCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "assigningAuthorityName");
        }

        internal System.Xml.XmlNode GetAdvancedassigningAuthorityNameCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "assigningAuthorityName", curNode);
        }
        internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2 GetassigningAuthorityNameValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2(curNode.Value);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2 GetassigningAuthorityName()
        {
            return GetassigningAuthorityNameAt(0);
        }
        internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2 assigningAuthorityName
        {
            get
            {
                return GetassigningAuthorityName();
            }
        }
        internal void RemoveassigningAuthorityNameAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "assigningAuthorityName", index);
        }

        internal void RemoveassigningAuthorityName()
        {
            RemoveassigningAuthorityNameAt(0);
        }

        /// <summary>
        /// Null-guarded append, the same shape as Addextension.
        /// </summary>
        internal void AddassigningAuthorityName(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2 newValue)
        {
            if (!newValue.IsNull())
            {
                AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "assigningAuthorityName", newValue.ToString());
            }

        }

        internal void InsertassigningAuthorityNameAt(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2 newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "assigningAuthorityName", index, newValue.ToString());
            }

        }

        internal void ReplaceassigningAuthorityNameAt(GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2 newValue, int index)
        {
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "assigningAuthorityName", index, newValue.ToString());
        }





        /// <summary>
        /// displayable is optional (minimum 0, maximum 1). It is the only one of the five
        /// attributes carried as SchemaBoolean.
        /// </summary>
        internal static int GetdisplayableMinCount()
        {
            return 0;
        }
        internal static int displayableMinCount
        {
            get
            {
                return POCD_MT000040_InfrastructureRoot_typeId.GetdisplayableMinCount();
            }
        }
        internal static int GetdisplayableMaxCount()
        {
            return 1;
        }
        internal static int displayableMaxCount
        {
            get
            {
                return POCD_MT000040_InfrastructureRoot_typeId.GetdisplayableMaxCount();
            }
        }


        internal int GetdisplayableCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "displayable");
        }
        /// <summary>
        /// Read by displayableEnumerator on each MoveNext.
        /// </summary>
        internal int displayableCount
        {
            get
            {
                return GetdisplayableCount();
            }
        }

        internal bool Hasdisplayable()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "displayable");
        }


        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean Newdisplayable()
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean();
        }

        /// <summary>
        /// Passes the attribute text to the SchemaBoolean string constructor, which decides how the
        /// text is interpreted.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean GetdisplayableAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean(GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "displayable", index)));
        }
        internal System.Xml.XmlNode GetStartingdisplayableCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "displayable");
        }

        internal System.Xml.XmlNode GetAdvanceddisplayableCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "displayable", curNode);
        }
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean GetdisplayableValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new System.Xml.XmlException("Out of range");
            }
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean(curNode.Value);
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean Getdisplayable()
        {
            return GetdisplayableAt(0);
        }
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean displayable
        {
            get
            {
                return Getdisplayable();
            }
        }
        internal void RemovedisplayableAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "displayable", index);
        }

        internal void Removedisplayable()
        {
            RemovedisplayableAt(0);
        }

        /// <summary>
        /// Writes SchemaBoolean.ToString() as the attribute text, so the stored spelling is
        /// whatever that method produces. Null values are skipped.
        /// </summary>
        internal void Adddisplayable(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue)
        {
            if (!newValue.IsNull())
            {
                AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "displayable", newValue.ToString());
            }

        }

        internal void InsertdisplayableAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "displayable", index, newValue.ToString());
            }

        }

        /// <summary>
        /// Overwrites by index with no IsNull() check.
        /// </summary>
        internal void ReplacedisplayableAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue, int index)
        {
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "displayable", index, newValue.ToString());
        }
        /// <summary>
        /// Gives each of the five collection fields this instance as its parent. C# runs field
        /// initializers before any constructor body, so the collections already exist when a
        /// constructor calls this.
        /// </summary>
        private void SetCollectionParents()
        {
            MynullFlavors.Parent = this;
            Myroots.Parent = this;
            Myextensions.Parent = this;
            MyassigningAuthorityNames.Parent = this;
            Mydisplayables.Parent = this;
        }

        /// <summary>
        /// Collection implementation for nullFlavor
        /// </summary>
        internal class nullFlavorCollection : System.Collections.IEnumerable
        {

            /// <summary>
            /// Set only through Parent. It stays null for a collection created on its own, and an
            /// enumerator built from such a collection fails at the first MoveNext, when it reads
            /// the count through this reference.
            /// </summary>
            private POCD_MT000040_InfrastructureRoot_typeId parent;

            /// <summary>
            /// Default constructor
            /// </summary>
            public nullFlavorCollection()
            {
            }

            /// <summary>
            /// Write-only link to the owner; in this class it is assigned by SetCollectionParents.
            /// </summary>
            internal POCD_MT000040_InfrastructureRoot_typeId Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// Each call builds a new enumerator positioned before the first item, so separate
            /// loops over the collection do not share a position.
            /// </summary>
            internal POCD_MT000040_InfrastructureRoot_typeId.nullFlavorEnumerator GetEnumerator()
            {
                return new POCD_MT000040_InfrastructureRoot_typeId.nullFlavorEnumerator(parent);
            }


            /// <summary>
            /// Non-generic IEnumerable entry point. It returns the same enumerator, whose items
            /// then come through the object-typed Current.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

        }
        /// <summary>
        /// Enumerator for nullFlavor
        /// </summary>
        internal class nullFlavorEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// Position of the current attribute. -1 means before the first item, the state set by
            /// the constructor and by Reset.
            /// </summary>
            private int nIndex;
            private POCD_MT000040_InfrastructureRoot_typeId parent;

            internal nullFlavorEnumerator(POCD_MT000040_InfrastructureRoot_typeId par)
            {
                parent = par;
                nIndex = -1;
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Advances first, then tests against the count. With one nullFlavor attribute, the
            /// first call moves to 0 and returns true (0 &lt; 1), and the second moves to 1 and
            /// returns false. With none, the first call already returns false.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                // The count is re-read on each step, so adding or removing nullFlavor attributes
                // during enumeration changes where it stops.
                return (nIndex < parent.nullFlavorCount);
            }

            /// <summary>
            /// Reads through GetnullFlavorAt at the current index. Use it only after MoveNext has
            /// returned true, since otherwise the index is -1 or past the end.
            /// </summary>
            internal NullFlavor Current
            {
                get
                {
                    return (parent.GetnullFlavorAt(nIndex));
                }
            }

            /// <summary>
            /// Exposes the typed Current as object for IEnumerator callers.
            /// </summary>
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection implementation for root
        /// </summary>
        internal class rootCollection : System.Collections.IEnumerable
        {

            /// <summary>
            /// Same owner link as in nullFlavorCollection, assigned through the Myroots field in
            /// SetCollectionParents.
            /// </summary>
            private POCD_MT000040_InfrastructureRoot_typeId parent;

            /// <summary>
            /// Default constructor
            /// </summary>
            public rootCollection()
            {
            }

            internal POCD_MT000040_InfrastructureRoot_typeId Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// Hands the parent to a new rootEnumerator, which walks indexes 0 to rootCount - 1.
            /// </summary>
            internal POCD_MT000040_InfrastructureRoot_typeId.rootEnumerator GetEnumerator()
            {
                return new POCD_MT000040_InfrastructureRoot_typeId.rootEnumerator(parent);
            }


            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

        }
        /// <summary>
        /// Enumerator for root
        /// </summary>
        internal class rootEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// Starts at -1 so the first MoveNext lands on index 0.
            /// </summary>
            private int nIndex;
            private POCD_MT000040_InfrastructureRoot_typeId parent;

            internal rootEnumerator(POCD_MT000040_InfrastructureRoot_typeId par)
            {
                parent = par;
                nIndex = -1;
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Stops once the index reaches rootCount. For a node with its single required root,
            /// this yields exactly one item.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.rootCount);
            }

            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
            {
                get
                {
                    return (parent.GetrootAt(nIndex));
                }
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection implementation for extension
        /// </summary>
        internal class extensionCollection : System.Collections.IEnumerable
        {

            /// <summary>
            /// Owner link, assigned through Myextensions in SetCollectionParents.
            /// </summary>
            private POCD_MT000040_InfrastructureRoot_typeId parent;

            /// <summary>
            /// Default constructor
            /// </summary>
            public extensionCollection()
            {
            }

            internal POCD_MT000040_InfrastructureRoot_typeId Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal POCD_MT000040_InfrastructureRoot_typeId.extensionEnumerator GetEnumerator()
            {
                return new POCD_MT000040_InfrastructureRoot_typeId.extensionEnumerator(parent);
            }


            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

        }
        /// <summary>
        /// Enumerator for extension
        /// </summary>
        internal class extensionEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// Index into the extension attributes; Reset puts it back to -1.
            /// </summary>
            private int nIndex;
            private POCD_MT000040_InfrastructureRoot_typeId parent;

            internal extensionEnumerator(POCD_MT000040_InfrastructureRoot_typeId par)
            {
                parent = par;
                nIndex = -1;
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Advances, then compares against extensionCount, which is re-read on each step.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.extensionCount);
            }

            /// <summary>
            /// Yields st2 values built by GetextensionAt at the current index.
            /// </summary>
            internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2 Current
            {
                get
                {
                    return (parent.GetextensionAt(nIndex));
                }
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection implementation for assigningAuthorityName
        /// </summary>
        internal class assigningAuthorityNameCollection : System.Collections.IEnumerable
        {

            /// <summary>
            /// Owner link for the assigningAuthorityName collection; without it, the enumerator
            /// cannot read the count.
            /// </summary>
            private POCD_MT000040_InfrastructureRoot_typeId parent;

            /// <summary>
            /// Default constructor
            /// </summary>
            public assigningAuthorityNameCollection()
            {
            }

            internal POCD_MT000040_InfrastructureRoot_typeId Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal POCD_MT000040_InfrastructureRoot_typeId.assigningAuthorityNameEnumerator GetEnumerator()
            {
                return new POCD_MT000040_InfrastructureRoot_typeId.assigningAuthorityNameEnumerator(parent);
            }


            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

        }
        /// <summary>
        /// Enumerator for assigningAuthorityName
        /// </summary>
        internal class assigningAuthorityNameEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// Stays at -1 until the first MoveNext.
            /// </summary>
            private int nIndex;
            private POCD_MT000040_InfrastructureRoot_typeId parent;

            internal assigningAuthorityNameEnumerator(POCD_MT000040_InfrastructureRoot_typeId par)
            {
                parent = par;
                nIndex = -1;
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Returns false on the first call when the optional attribute is absent, because 0
            /// &lt; 0 fails.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.assigningAuthorityNameCount);
            }

            internal GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.st2 Current
            {
                get
                {
                    return (parent.GetassigningAuthorityNameAt(nIndex));
                }
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection implementation for displayable
        /// </summary>
        internal class displayableCollection : System.Collections.IEnumerable
        {

            /// <summary>
            /// Owner link for the displayable collection, assigned through Mydisplayables.
            /// </summary>
            private POCD_MT000040_InfrastructureRoot_typeId parent;

            /// <summary>
            /// Default constructor
            /// </summary>
            public displayableCollection()
            {
            }

            internal POCD_MT000040_InfrastructureRoot_typeId Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal POCD_MT000040_InfrastructureRoot_typeId.displayableEnumerator GetEnumerator()
            {
                return new POCD_MT000040_InfrastructureRoot_typeId.displayableEnumerator(parent);
            }


            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

        }
        /// <summary>
        /// Enumerator for displayable
        /// </summary>
        internal class displayableEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_InfrastructureRoot_typeId parent;

            internal displayableEnumerator(POCD_MT000040_InfrastructureRoot_typeId par)
            {
                parent = par;
                nIndex = -1;
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Same advance-then-compare rule, against displayableCount.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.displayableCount);
            }

            /// <summary>
            /// Yields SchemaBoolean values read by GetdisplayableAt at the current index.
            /// </summary>
            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean Current
            {
                get
                {
                    return (parent.GetdisplayableAt(nIndex));
                }
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection containing all the nullFlavor objects
        /// </summary>
        internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
        /// <summary>
        /// Collection containing all the root objects
        /// </summary>
        internal rootCollection Myroots = new rootCollection();
        /// <summary>
        /// Collection containing all the extension objects
        /// </summary>
        internal extensionCollection Myextensions = new extensionCollection();
        /// <summary>
        /// Collection containing all the assigningAuthorityName objects
        /// </summary>
        internal assigningAuthorityNameCollection MyassigningAuthorityNames = new assigningAuthorityNameCollection();
        /// <summary>
        /// Collection containing all the displayable objects
        /// </summary>
        internal displayableCollection Mydisplayables = new displayableCollection();

    }
}

/*
 * Exposes the XMP Basic schema as typed properties over one child tree of a metadata head.
 * GetSimplifiedRoot finds that child by its namespace URI and keeps the accessor in its ExtraData,
 * and SetSimplifiedRoot swaps the child out. Most properties pass their names to base-class
 * getters and SetValue. Identifier instead goes through SetTree/SetIdentifiers and
 * GetTree/GetIdentifiers, which build and read a Bag of list items, each of which can carry an
 * xmpidq:Scheme qualifier next to its value. ImGearBasicXMPIdentifier is the item type of that
 * bag.
 */
using System.Collections.Generic;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageGear.Formats.XMP.Basic
{
    /// <summary>
    /// A string value paired with an optional scheme qualifier. A null SchemeQualifier means the
    /// identifier is written and read back as a bare value with no qualifier nodes.
    /// </summary>
    public class ImGearBasicXMPIdentifier : ImGearXMPString
    {
        public ImGearBasicXMPIdentifier(string value, string schemeQualifier)
            : base(value)
        {
            SchemeQualifier = schemeQualifier;
        }

        public ImGearBasicXMPIdentifier()
            : base()
        {
        }

        public ImGearBasicXMPIdentifier(string value)
            : base (value)
        {
        }

        /* Properties */

        public string SchemeQualifier
        {
            get
            {
                return _schemeQualifier;
            }
            set
            {
                 _schemeQualifier = value;
            }
        }

        /* Private */

        private string _schemeQualifier;
    }

    public class ImGearBasicXMPMetadata : ImGearXMPFormatMetadata
    {
        /// <summary>
        /// Prefix, namespace URI and qualified element name, written only when an identifier has a
        /// scheme qualifier. GetIdentifiers finds the scheme by tag ids and does not read these
        /// names back.
        /// </summary>
        private const string xmpQualNamespacePrefix = "xmpidq";
        private const string xmpQualNamespaceUri = "http://ns.adobe.com/xmp/Identifier/qual/1.0/";
        private const string xmpQualSchemeName = "xmpidq:Scheme";

        /// <summary>
        /// Format and data type stamped on every tree and leaf this class creates, plus the error
        /// code raised by SetSimplifiedRoot.
        /// </summary>
        private const ImGearMetadataFormats _metadataFormat = (ImGearMetadataFormats)3000;
        private const ImGearNativeDataTypes _stringDataType = (ImGearNativeDataTypes)8;
        private const ImGearErrorCodes _treeMismatchError = (ImGearErrorCodes)3;

        /* Internal */

        internal override string NamespaceURI
        {
            // The same URI is also the name of the head's child tree that holds this schema.
            // GetSimplifiedRoot, SetSimplifiedRoot and the prefix lookup in SetTree/GetTree all
            // key on it.
            get { return _simplifiedRootName; }
        }

        internal override string DefaultNamespacePrefix
        {
            get { return _namespacePrefix; }
        }

        internal ImGearBasicXMPMetadata(ImGearMetadataTree metadataTree)
            : base(metadataTree)
        {
        }

        /// <summary>
        /// Returns the accessor for the head's child tree named by the XMP Basic URI. On first use
        /// it creates the accessor and stores it in ExtraData, so later calls get the same
        /// instance; an ExtraData holding any other object is replaced. Returns null when the head
        /// has no such child.
        /// </summary>
        internal static ImGearBasicXMPMetadata GetSimplifiedRoot(ImGearMetadataTree metadataTree)
        {
            ImGearMetadataTree tChild;

            tChild = metadataTree.Children.GetTree(_simplifiedRootName);
            if(tChild != null)
            {
                if(tChild.ExtraData == null || !(tChild.ExtraData is ImGearBasicXMPMetadata))
                    tChild.ExtraData = new ImGearBasicXMPMetadata(tChild);
                return tChild.ExtraData as ImGearBasicXMPMetadata;
            }
            return null;
        }

        /// <summary>
        /// An accessor whose tree has a different name is rejected by ThrowError before anything
        /// changes. Otherwise the old child is removed by name and the accessor's tree is added, so
        /// a null accessor only removes the child.
        /// </summary>
        internal static void SetSimplifiedRoot(ImGearMetadataTree metadataTree, ImGearBasicXMPMetadata accessor)
        {
            if(accessor != null && ((ImGearMetadataNode)accessor.MetadataTree).Name != _simplifiedRootName)
                ImGearException.ThrowError(_treeMismatchError, "Name of the metadata tree does not match the simplified accessor.");

            /* Remove from head */
            metadataTree.Children.Remove(_simplifiedRootName);

            /* Add XMP Record back to head */
            if(accessor != null)
                metadataTree.Children.Add((ImGearMetadataNode)accessor.MetadataTree);
        }

        private static string _simplifiedRootName = "http://ns.adobe.com/xap/1.0/";
        private static string _namespacePrefix = "xmp";


        /// <summary>
        /// Appends one Item tree per identifier, in bag order. Value "A1" with scheme "S" becomes
        /// Item{Qualifier{Name "xmpidq", URI of the xmpidq namespace}, Value "A1", Struct{Property
        /// "xmpidq:Scheme"{Value "S"}}}. With a null scheme it is just Item{Value "A1"}. Existing
        /// children of identifiersTree are left in place, so SetTree passes a freshly made Bag.
        /// </summary>
        private void SetIdentifiers(ImGearMetadataTree identifiersTree, ImGearXMPBag<ImGearBasicXMPIdentifier> value)
        {
            ImGearMetadataTree liTree;
            ImGearMetadataTree qualTree;
            ImGearMetadataLeaf qualLeaf;
            ImGearMetadataLeaf qualURILeaf;
            ImGearMetadataLeaf valueLeaf;
            ImGearMetadataTree schemeQualTree;
            ImGearMetadataTree schemeQualRDFTree;

            foreach(ImGearBasicXMPIdentifier obj in value)
            {
                /* Create new li tree for the item. */
                liTree = new ImGearMetadataTree(_metadataFormat, (int)ImGearXMPTagIDs.Item);
                identifiersTree.Children.Add((ImGearMetadataNode)liTree);

                /* Qualifier has info, need to create the qualifier context and for adding scheme construct */
                if(obj.SchemeQualifier != null)
                {
                    /* Create qualifier tree for holding the namespace and element construct */
                    qualTree = new ImGearMetadataTree(_metadataFormat, (int)ImGearXMPTagIDs.Qualifier);

                    /* Create a leaf for holding the declaration of namespace */
                    qualLeaf = new ImGearMetadataLeaf(
                        _metadataFormat,
                        (int)ImGearXMPTagIDs.Name,
                        xmpQualNamespacePrefix,
                        _stringDataType,
                        false
                        );

                    /* Create a leaf for holding the namespace URI */
                    qualURILeaf = new ImGearMetadataLeaf(
                        _metadataFormat,
                        (int)ImGearXMPTagIDs.URI,
                        xmpQualNamespaceUri,
                        _stringDataType,
                        false
                        );

                    /* Add the name leaf and the URI value leaf to the qualTree */
                    qualTree.Children.Add((ImGearMetadataNode)qualLeaf);
                    qualTree.Children.Add((ImGearMetadataNode)qualURILeaf);

                    /* Add the qualifier tree to the list item */
                    liTree.Children.Add((ImGearMetadataNode)qualTree);
                }

                /* Create a leaf holding the value, add it to liTree. */
                valueLeaf = new ImGearMetadataLeaf(
                    _metadataFormat,
                    (int)ImGearXMPTagIDs.Value,
                    string.Copy(obj.Value),
                    _stringDataType,
                    false
                    );
                liTree.Children.Add((ImGearMetadataNode)valueLeaf);

                // The Qualifier tree added above only declares the xmpidq namespace. The scheme
                // text itself lives in this Struct/Property pair, which is what GetIdentifiers
                // reads back.
                if(obj.SchemeQualifier != null)
                {
                    schemeQualTree = new ImGearMetadataTree(_metadataFormat, (int)ImGearXMPTagIDs.Struct);
                    liTree.Children.Add((ImGearMetadataNode)schemeQualTree);

                    schemeQualRDFTree = new ImGearMetadataTree(_metadataFormat, (int)ImGearXMPTagIDs.Property, xmpQualSchemeName);
                    schemeQualTree.Children.Add((ImGearMetadataNode)schemeQualRDFTree);
                    schemeQualRDFTree.Children.Add(
                        new ImGearMetadataLeaf(
                        _metadataFormat,
                        (int)ImGearXMPTagIDs.Value,
                        string.Copy(obj.SchemeQualifier),
                        _stringDataType,
                        false
                        ));
                }
            }
        }

        /// <summary>
        /// Writes a whole identifier bag under the property "&lt;prefix&gt;:&lt;name&gt;" inside
        /// the Namespace tree, for example "xmp:Identifier" when the URI resolves to the xmp
        /// prefix. A null value removes that property. Otherwise the old Bag is dropped and a new
        /// one is filled, so an empty bag leaves an empty Bag tree rather than deleting the
        /// property.
        /// </summary>
        private void SetTree(string name, ImGearXMPBag<ImGearBasicXMPIdentifier> value)
        {
            string schemaNamespacePrefix;
            string relativeTagPath;
            ImGearMetadataTree rootTree;
            ImGearMetadataTree descTree;
            ImGearMetadataTree bagTree;

            /* Get the namespace prefix of the schema declaration */
            schemaNamespacePrefix = GetNamespacePrefix(NamespaceURI);

            /* Build the relative tag path based on namespace prefix and specified tag name */
            relativeTagPath = string.Format("{0}:{1}", schemaNamespacePrefix, name);

            /* Get the root tree that stores the XMP data */
            rootTree = MetadataTree;

            /* Get the desc tree */
            descTree = rootTree.EnsurePath(new IGMetadataTreeDesc[] {
                new IGMetadataTreeDesc(_metadataFormat, ImGearXMPTagIDs.Namespace) });

            /* If the value is null, then it is a request to delete */
            if(value == null)
            {
                // The Namespace tree was already created by EnsurePath above, even though this
                // call only deletes.
                descTree.Children.Remove(relativeTagPath);
                return;
            }

            /* Get the tag tree */
            descTree = descTree.EnsurePath(new IGMetadataTreeDesc[] {
                new IGMetadataTreeDesc(_metadataFormat, ImGearXMPTagIDs.Property, relativeTagPath) });

            /* Remove any previous structure */
            descTree.Children.Remove((int)ImGearXMPTagIDs.Bag);

            /* Create a new bag tree to store data */
            bagTree = new ImGearMetadataTree(_metadataFormat, (int)ImGearXMPTagIDs.Bag);
            // The old Bag was removed just before this, so setting the property again replaces its
            // items instead of adding a second bag.
            descTree.Children.Add((ImGearMetadataNode)bagTree);

            /* Call helper to set all data inside the bag */
            SetIdentifiers(bagTree, value);
        }

        /// <summary>
        /// Reads the property's Bag back into one QualifiedString per child, keeping bag order, and
        /// returns null when the property or its Bag is missing. An item without a Value leaf keeps
        /// the default Value. Qualifier is filled only when a Struct with at least one child holds
        /// a Property that has a Value leaf; the Qualifier tree written by SetIdentifiers is not
        /// consulted.
        /// </summary>
        private QualifiedString[] GetIdentifiers(string schemaNamespacePrefix, string name)
        {
            ImGearMetadataTree descTree;
            ImGearMetadataTree bagTree;
            QualifiedString[] identifiers;

            /* Get the desc tree */
            descTree = GetTagNodeBy(schemaNamespacePrefix, name);
            if(descTree == null)
                return null;

            /* Get the bag tree */
            bagTree = descTree.Children.GetTree(ImGearXMPTagIDs.Bag);
            if(bagTree == null)
                return null;

            /* Call helper to realize set of identifiers */
            identifiers = new QualifiedString[bagTree.Children.Count];
            // Array slots line up with bag children by index, and GetTree relies on this when it
            // attaches qualifiers.
            for (int i = 0; i < bagTree.Children.Count; i++)
            {

                ImGearMetadataTree item = bagTree.Children[i] as ImGearMetadataTree;
                ImGearMetadataLeaf valueLeaf = item.Children.LookUpLeaf3(ImGearXMPTagIDs.Value);
                if (valueLeaf != null)
                {
                    identifiers[i].Value = string.Copy(valueLeaf.Data as string);
                }
                ImGearMetadataTree qualifierStructureTree = item.Children.GetTree(ImGearXMPTagIDs.Struct);
                if (qualifierStructureTree != null && qualifierStructureTree.Children.Count > 0)
                {
                    ImGearMetadataTree qualifierElementTree = qualifierStructureTree.Children.GetTree(ImGearXMPTagIDs.Property);
                    if (qualifierElementTree != null)
                    {
                        ImGearMetadataLeaf qlaifierValueLeaf = qualifierElementTree.Children.LookUpLeaf3(ImGearXMPTagIDs.Value);
                        if (qlaifierValueLeaf != null)
                        {
                            identifiers[i].Qualifier = string.Copy(qlaifierValueLeaf.Data as string);
                        }
                    }
                }
            }
            return identifiers;
        }

        /// <summary>
        /// Turns the QualifiedString array into a public bag. Values go in first through the
        /// string-array constructor, then qualifiers are set by index, which assumes the bag keeps
        /// the array's order. The result is null when there is no Identifier property or Bag, and
        /// an empty bag, not null, when the Bag has no children.
        /// </summary>
        private ImGearXMPBag<ImGearBasicXMPIdentifier> GetTree(string name)
        {
            string schemaNamespacePrefix;
            ImGearXMPBag<ImGearBasicXMPIdentifier> value = null;

            /* Get the namespace prefix of the schema declaration */
            schemaNamespacePrefix = GetNamespacePrefix(NamespaceURI);

            /* Call helper to realize the identifiers */
            QualifiedString[] identifiers = GetIdentifiers(schemaNamespacePrefix, name);
            if (identifiers != null)
            {
                string[] identifierValues = new string[identifiers.Length];
                for (int x = 0; x < identifierValues.Length; x++)
                {
                    identifierValues[x] = identifiers[x].Value;
                }
                value = new ImGearXMPBag<ImGearBasicXMPIdentifier>(identifierValues);
                for (int x = 0; x < identifierValues.Length; x++)
                {
                    if (identifiers[x].Qualifier != null)
                    {
                        value[x].SchemeQualifier = string.Copy(identifiers[x].Qualifier);
                    }
                }
            }
            return value;
        }

        public ImGearBasicXMPMetadata()
        {
        }

        /* Properties */

        public ImGearXMPBag<ImGearXMPString> Advisory
        {
            // Like the other simple properties, this passes its own name to the base-class
            // helpers. Only Identifier uses the local tree code, because its items carry
            // qualifiers.
            get
            {
                return GetStringBag("Advisory");
            }
            set
            {
                SetValue("Advisory", value);
            }
        }

        public ImGearXMPString BaseURL
        {
            get
            {
                return GetString("BaseURL");
            }
            set
            {
                SetValue("BaseURL", value);
            }
        }

        public ImGearXMPDate CreateDate
        {
            get
            {
                return GetDate("CreateDate");
            }
            set
            {
                SetValue("CreateDate", value);
            }
        }

        public ImGearXMPString CreatorTool
        {
            get
            {
                return GetString("CreatorTool");
            }
            set
            {
                SetValue("CreatorTool", value);
            }
        }
        
        public ImGearXMPBag<ImGearBasicXMPIdentifier> Identifier
        {
            get
            {
                // Each read builds a new bag from copied strings, so editing the returned bag
                // changes nothing in the tree until it is assigned back through the setter.
                return GetTree("Identifier");
            }
            set
            {
                // Assigning null deletes the Identifier property; see SetTree.
                SetTree("Identifier", value);
            }
        }

        public ImGearXMPString Label
        {
            get
            {
                return GetString("Label");
            }
            set
            {
                SetValue("Label", value);
            }
        }

        public ImGearXMPDate MetadataDate
        {
            get
            {
                return GetDate("MetadataDate");
            }
            set
            {
                SetValue("MetadataDate", value);
            }
        }

        public ImGearXMPDate ModifyDate
        {
            get
            {
                return GetDate("ModifyDate");
            }
            set
            {
                SetValue("ModifyDate", value);
            }
        }

        public ImGearXMPString Nickname
        {
            get
            {
                return GetString("Nickname");
            }
            set
            {
                SetValue("Nickname", value);
            }
        }

        public ImGearXMPInteger Rating
        {
            get
            {
                return GetInteger("Rating");
            }
            set
            {
                SetValue("Rating", value);
            }
        }

        public ImGearXMPAlt<ImGearXMPThumbnail> Thumbnails
        {
            get { return null; }
            set { /* not supported */ }
        }
    }
}

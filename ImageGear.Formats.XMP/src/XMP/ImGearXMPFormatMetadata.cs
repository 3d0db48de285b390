/*
 * Maps typed XMP property values onto an ImGearMetadataTree whose root holds namespace
 * registrations and a Description node with one Property node per "prefix:name" tag. The typed
 * getters and SetValue overloads resolve the schema prefix from NamespaceURI, turn values into
 * strings or string arrays, and hand them to the By-suffixed helpers, which build or read the node
 * layout. That layout is a Value leaf for simple values, a Bag, Seq or Alt node of Item nodes for
 * arrays, Qualifier and Value leaves for language alternatives, and a Struct node of field
 * Property nodes for structures. Readers use GetTree lookups and return null, or an empty
 * collection for structure arrays, when a node is missing. Writers use EnsurePath and remove the
 * tag for a null value, while derived classes supply NamespaceURI and DefaultNamespacePrefix,
 * which the protected constructor reads at once.
 */
namespace ImageGear.Formats.XMP
{
    /// <summary>
    /// This class represents custom metadata in XMP format.
    /// </summary>
    public abstract class ImGearXMPFormatMetadata : ImGearFormatMetadata
    {
        /// <summary>
        /// URI of the schema this metadata writes its own tags under; GetNamespacePrefix compares
        /// against it to decide when DefaultNamespacePrefix may stand in for an unregistered
        /// prefix.
        /// </summary>
        internal abstract string NamespaceURI
        {
            get;
        }

        /// <summary>
        /// Prefix used for NamespaceURI when the tree holds no registration for it, and the prefix
        /// the protected constructor registers for that URI.
        /// </summary>
        internal abstract string DefaultNamespacePrefix
        {
            get;
        }

        /// <summary>
        /// Wraps an existing tree as is; unlike the protected constructor it adds no namespace
        /// registration and does not rename the root.
        /// </summary>
        internal ImGearXMPFormatMetadata(Core.ImGearMetadataTree metadata) :
            base(metadata)
        {
        }

        /// <summary>
        /// Looks up the prefix registered for the URI in the tree; a missing registration falls
        /// back to DefaultNamespacePrefix only for this class's own NamespaceURI, so for any other
        /// URI the result may be null. A null prefix later formats as an empty string in
        /// string.Format, giving a tag such as ":Rating".
        /// </summary>
        internal string GetNamespacePrefix(string strNamespaceURI)
        {
            string strRes = Core.ImGearMetadataUtils.getNameSpacePrefix(MetadataTree, strNamespaceURI);
            if (strRes == null && strNamespaceURI == NamespaceURI)
                strRes = DefaultNamespacePrefix;

            return strRes;
        }

        /// <summary>
        /// Reads a simple property: finds the Property node for "prefix:tagName" without creating
        /// anything and returns the Data of its Value leaf as a string. Returns null when the
        /// Description node, the tag or its Value leaf is absent, or when the Data is not a string.
        /// </summary>
        internal string GetStructFieldValueBy
            (string strSchemaNamespacePrefix, string strTagName)
        {
            Core.ImGearMetadataTree tagT = GetTagNodeBy
                (strSchemaNamespacePrefix, strTagName);
            if (tagT == null)
                return null;

            Core.ImGearMetadataLeaf valL = tagT.Children.LookUpLeaf3
                (ImGearXMPTagIDs.Value);

            if (valL == null)
                return null;

            return valL.Data as string;
        }

        /// <summary>
        /// Writes a simple property under the Description node, which is obtained through
        /// EnsurePath rather than GetTree and is used without a null check. A null value deletes
        /// the whole tag; otherwise an existing Value leaf is overwritten in place and any other
        /// children of the Property node are kept.
        /// </summary>
        internal void SetStructFieldValueBy
            (string strSchemaNamespacePrefix, string strName, string strValue)
        {
            // Tag names join prefix and name with a colon, e.g. prefix "MicrosoftPhoto" and name
            // "Rating" give "MicrosoftPhoto:Rating"; GetTagNodeBy builds the same key, so reader
            // and writer must resolve the same prefix.
            string strTag = string.Format("{0}:{1}", strSchemaNamespacePrefix, strName);

            Core.ImGearMetadataTree rdf_Description = MetadataTree
                .EnsurePath(new Core.IGMetadataTreeDesc[] {
                    new Core.IGMetadataTreeDesc(ImGearMetadataFormats.XMP,
                        ImGearXMPTagIDs.Description) });

            if (strValue == null)
            {
                // Removal is by name, so the Property node and everything below it go; other tags
                // are untouched.
                rdf_Description.Children.Remove(strTag);
            }
            else
            {
                // The Property descriptor carries the tag name, so this path step addresses this
                // exact tag.
                Core.ImGearMetadataTree valT = rdf_Description.EnsurePath
                    (new Core.IGMetadataTreeDesc[] {
                        new Core.IGMetadataTreeDesc(ImGearMetadataFormats.XMP,
                            ImGearXMPTagIDs.Property, strTag) });

                Core.ImGearMetadataLeaf valL = valT.Children.LookUpLeaf3(
                    ImGearXMPTagIDs.Value);
                // A first write adds the leaf with AddOrdered; a later write only replaces Data,
                // so the leaf keeps its position.
                if (valL == null)
                {
                    // String.Copy gives the leaf its own string instance and throws on null; the
                    // null case has already been routed to removal above.
                    valL = new Core.ImGearMetadataLeaf
                        (ImGearMetadataFormats.XMP,
                        (int)ImGearXMPTagIDs.Value,
                        System.String.Copy(strValue),
                        ImGearNativeDataTypes.STRING, false);

                    valT.Children.AddOrdered(valL);
                }
                else
                    valL.Data = System.String.Copy(strValue);
            }
        }

        /// <summary>
        /// Reads an array property as strings: under the tag, the child whose id is
        /// enLiElementTypeID (Bag, Seq or Alt) holds one Item node per element, each with a Value
        /// leaf. Returns null when the tag or that array node is missing, so an absent property and
        /// one stored as a different array kind read the same.
        /// </summary>
        internal string[] GetTagValueListBy
            (string strSchemaNamespacePrefix,
            ImGearXMPTagIDs enLiElementTypeID, string strTagName)
        {
            Core.ImGearMetadataTree tagT = GetTagNodeBy
                (strSchemaNamespacePrefix, strTagName);
            if (tagT == null)
                return null;

            Core.ImGearMetadataTree LabelT = tagT.Children.GetTree
                (enLiElementTypeID);
            if (LabelT == null)
                return null;

            // One slot per child of the array node, in child order; a child with no Value leaf
            // leaves its slot null. An array node with no children gives an empty array, not null.
            string[] strRes = new string[LabelT.Children.Count];
            for (int i = 0; i < LabelT.Children.Count; ++i)
            {
                Core.ImGearMetadataTree liT =
                    LabelT.Children[i] as Core.ImGearMetadataTree;
                Core.ImGearMetadataLeaf valL = liT.Children.LookUpLeaf3
                    (ImGearXMPTagIDs.Value);
                // Values are copied with String.Copy, so the array holds instances separate from
                // the tree.
                if (valL != null)
                    strRes[i] = System.String.Copy(valL.Data as string);
            }
            return strRes;
        }

        /// <summary>
        /// Replaces an array property with the given strings. Null removes the tag; otherwise the
        /// Property node is ensured, its child of the requested array kind is removed and a fresh
        /// one is built, so old elements never survive a write. Only that one kind is removed, so a
        /// node of another array kind already under the same property stays in place.
        /// </summary>
        internal void SetTagValuesListBy
            (string strSchemaNamespacePrefix, string strTagName,
            ImGearXMPTagIDs enLiElementTypeID, string[] strValues)
        {
            string strTag = string.Format("{0}:{1}", strSchemaNamespacePrefix, strTagName);

            Core.ImGearMetadataTree rdf_Description = MetadataTree
                .EnsurePath(new Core.IGMetadataTreeDesc[] {
                    new Core.IGMetadataTreeDesc(ImGearMetadataFormats.XMP,
                        ImGearXMPTagIDs.Description) });

            if (strValues == null)
            {
                rdf_Description.Children.Remove(strTag);
            }
            else
            {
                Core.ImGearMetadataTree oldLabelT = rdf_Description.EnsurePath
                    (new Core.IGMetadataTreeDesc[] {
                        new Core.IGMetadataTreeDesc(ImGearMetadataFormats.XMP,
                            ImGearXMPTagIDs.Property, strTag) });
                // Removal here is by numeric tag id, not by name as at the Description level.
                oldLabelT.Children.Remove((int)enLiElementTypeID);

                Core.ImGearMetadataTree LabelT = new Core.ImGearMetadataTree
                        (ImGearMetadataFormats.XMP, (int)enLiElementTypeID);
                oldLabelT.Children.Add(LabelT);

                // Each element becomes an Item node holding one Value leaf, added in array order;
                // an empty array leaves an empty array node, which a later read returns as a
                // zero-length array. Every element must be non-null, since String.Copy throws on
                // null.
                for (int i = 0; i < strValues.Length; ++i)
                {
                    Core.ImGearMetadataTree liT = new Core.ImGearMetadataTree
                        (ImGearMetadataFormats.XMP, (int)ImGearXMPTagIDs.Item);
                    LabelT.Children.Add(liT);

                    Core.ImGearMetadataLeaf valL =
                        new Core.ImGearMetadataLeaf
                        (ImGearMetadataFormats.XMP,
                        (int)ImGearXMPTagIDs.Value,
                        System.String.Copy(strValues[i]),
                        ImGearNativeDataTypes.STRING, false);

                    liT.Children.Add(valL);
                }
            }
        }

        /// <summary>
        /// Reads a language alternative: Item nodes under the tag's Alt node, each with an optional
        /// Value leaf and an optional Qualifier leaf. Returns null when the tag or the Alt node is
        /// missing.
        /// </summary>
        internal QualifiedString[] GetQualifiedStrings
            (string strSchemaNamespacePrefix, string strTagName)
        {
            Core.ImGearMetadataTree tagT = GetTagNodeBy
                (strSchemaNamespacePrefix, strTagName);
            if (tagT == null)
                return null;

            Core.ImGearMetadataTree LabelT = tagT.Children.GetTree
                (ImGearXMPTagIDs.Alt);
            if (LabelT == null)
                return null;

            // One entry per Item, in order; a missing Value or Qualifier leaf leaves that field of
            // the entry unset. Both leaves are found by id, so their order inside the Item does
            // not matter.
            QualifiedString[] strRes = new QualifiedString[LabelT.Children.Count];
            for (int i = 0; i < LabelT.Children.Count; ++i)
            {
                Core.ImGearMetadataTree liT =
                    LabelT.Children[i] as Core.ImGearMetadataTree;
                Core.ImGearMetadataLeaf valL = liT.Children.LookUpLeaf3
                    (ImGearXMPTagIDs.Value);
                if (valL != null)
                    strRes[i].Value = System.String.Copy(valL.Data as string);
                Core.ImGearMetadataLeaf qualL = liT.Children.LookUpLeaf3
                    (ImGearXMPTagIDs.Qualifier);

                if (qualL != null)
                    strRes[i].Qualifier = System.String.Copy(qualL.Data as string);
            }
            return strRes;
        }

        /// <summary>
        /// Writes a language alternative in the layout GetQualifiedStrings reads: null removes the
        /// tag, otherwise the Alt node is rebuilt with one Item per entry holding a Qualifier leaf
        /// then a Value leaf. Qualifier and Value of every entry must be non-null because of
        /// String.Copy.
        /// </summary>
        internal void SetQualifiedStrings
            (string strSchemaNamespacePrefix, string strName, QualifiedString[] valueL)
        {
            string strTag = string.Format("{0}:{1}", strSchemaNamespacePrefix, strName);

            Core.ImGearMetadataTree rdf_Description = MetadataTree
                .EnsurePath(new Core.IGMetadataTreeDesc[] {
                    new Core.IGMetadataTreeDesc(ImGearMetadataFormats.XMP,
                        ImGearXMPTagIDs.Description) });

            if (valueL == null)
            {
                rdf_Description.Children.Remove(strTag);
            }
            else
            {
                Core.ImGearMetadataTree tagT = rdf_Description.EnsurePath
                    (new Core.IGMetadataTreeDesc[] {
                        new Core.IGMetadataTreeDesc(ImGearMetadataFormats.XMP,
                            ImGearXMPTagIDs.Property, strTag) });
                tagT.Children.Remove((int)ImGearXMPTagIDs.Alt);

                Core.ImGearMetadataTree LabelT = new Core.ImGearMetadataTree
                        (ImGearMetadataFormats.XMP, (int)ImGearXMPTagIDs.Alt);
                tagT.Children.Add(LabelT);

                for (int i = 0; i < valueL.Length; ++i)
                {
                    Core.ImGearMetadataTree liT = new Core.ImGearMetadataTree
                        (ImGearMetadataFormats.XMP, (int)ImGearXMPTagIDs.Item);
                    LabelT.Children.Add(liT);

                    Core.ImGearMetadataLeaf labelL = new Core.ImGearMetadataLeaf
                        (ImGearMetadataFormats.XMP, (int)ImGearXMPTagIDs.Qualifier,
                        System.String.Copy(valueL[i].Qualifier),
                        ImGearNativeDataTypes.STRING, false);

                    liT.Children.Add(labelL);

                    Core.ImGearMetadataLeaf valL = new Core.ImGearMetadataLeaf
                        (ImGearMetadataFormats.XMP,
                        (int)ImGearXMPTagIDs.Value,
                        System.String.Copy(valueL[i].Value),
                        ImGearNativeDataTypes.STRING, false);

                    liT.Children.Add(valL);
                }
            }
        }

        /// <summary>
        /// Read side of the URI-based pair: resolves the prefix for the URI through
        /// GetNamespacePrefix, then reads the simple value stored under "prefix:tagName".
        /// </summary>
        internal string StructFieldValueBy
            (string strNamespaceURI, string strTagName)
        {
            string strPref = this.GetNamespacePrefix(strNamespaceURI);
            string stValue = null;

            stValue = GetStructFieldValueBy(strPref, strTagName);

            return stValue;
        }

        /// <summary>
        /// Write side of the pair; a null value removes the tag, as in SetStructFieldValueBy.
        /// </summary>
        internal void StructFieldValueBy
            (string strNamespaceURI, string strTagName, string stValue)
        {
            string strPref = this.GetNamespacePrefix(strNamespaceURI);

            SetStructFieldValueBy(strPref, strTagName, stValue);
        }

        /// <summary>
        /// Resolves the URI to a prefix and reads the array of the given kind; the argument order
        /// differs from the setter overload, which takes the name before the kind.
        /// </summary>
        internal string[] TagValuesBy
            (string strSchemaURI, ImGearXMPTagIDs enLiElementTypeID, string strName)
        {
            string strPref;
            string[] stValue = null;

            strPref = this.GetNamespacePrefix(strSchemaURI);
            stValue = GetTagValueListBy(strPref, enLiElementTypeID, strName);

            return stValue;
        }

        internal void TagValuesBy
            (string strSchemaURI, string strName,
            ImGearXMPTagIDs enLiElementTypeID, string[] strValueL)
        {
            string strPref = this.GetNamespacePrefix(strSchemaURI);

            SetTagValuesListBy(strPref, strName, enLiElementTypeID, strValueL);
        }

        /// <summary>
        /// Resolves the URI to a prefix, then reads the Alt items together with their qualifiers.
        /// </summary>
        internal QualifiedString[] ReadQualifiedStringsBy
            (string strSchemaURI, string strTagName)
        {
            string strPref = this.GetNamespacePrefix(strSchemaURI);

            return GetQualifiedStrings(strPref, strTagName);
        }

        /// <summary>
        /// Resolves the URI to a prefix, then rebuilds the qualified Alt or, for null, removes the
        /// tag.
        /// </summary>
        internal void SaveQualifiedStringsBy
            (string strSchemaNamespaceURI, string strTagName, QualifiedString[] valueL)
        {
            string strPref = this.GetNamespacePrefix(strSchemaNamespaceURI);

            SetQualifiedStrings(strPref, strTagName, valueL);
        }

        /// <summary>
        /// Every typed getter reads through StructFieldValueBy with this class's own NamespaceURI
        /// and passes a null string to the type's FromString or Parse when the tag is absent.
        /// </summary>
        internal ImGearXMPInteger GetInteger(string strTagName)
        {
            string stValue = StructFieldValueBy(NamespaceURI, strTagName);
            return ImGearXMPInteger.FromString(stValue);
        }

        /// <summary>
        /// Every typed SetValue turns a null wrapper into a null string, which removes the tag, and
        /// otherwise stores a string form of the value as a simple property.
        /// </summary>
        internal void SetValue(string strTagName, ImGearXMPInteger v)
        {
            string stV = v == null ? null : v.Value.ToString();
            this.StructFieldValueBy(NamespaceURI, strTagName, stV);
        }

        internal ImGearXMPEnum<T> GetEnum<T>(string strTagName)
            where T : struct, System.IComparable, System.IFormattable,
            System.IConvertible
        {
            string stValue = StructFieldValueBy(NamespaceURI, strTagName);
            return ImGearXMPEnum<T>.FromString(stValue);
        }

        internal void SetValue<T>(string strTagName, ImGearXMPEnum<T> v)
            where T : struct, System.IComparable, System.IFormattable,
            System.IConvertible
        {
            // Enum values are stored as their integer value, not the member name; a member whose
            // value is 3 is written as "3".
            string stV = v == null ? null : System.Convert.ToInt32(v.Value).ToString();
            this.StructFieldValueBy(NamespaceURI, strTagName, stV);
        }

        internal ImGearXMPBoolean GetBoolean(string strTagName)
        {
            string stValue = StructFieldValueBy(NamespaceURI, strTagName);
            return ImGearXMPBoolean.FromString(stValue);
        }

        internal void SetValue(string strTagName, ImGearXMPBoolean v)
        {
            string stV = v == null ? null : v.Value.ToString();
            this.StructFieldValueBy(NamespaceURI, strTagName, stV);
        }

        internal ImGearXMPReal GetReal(string strTagName)
        {
            string stValue = StructFieldValueBy
               (NamespaceURI, strTagName);
            return ImGearXMPReal.Parse(stValue);
        }

        internal void SetValue(string strTagName, ImGearXMPReal v)
        {
            string stV = v == null ? null : v.Value.ToString();
            this.StructFieldValueBy(NamespaceURI, strTagName, stV);
        }

        internal ImGearXMPDate GetDate(string strTagName)
        {
            string stValue = StructFieldValueBy(NamespaceURI, strTagName);
            return ImGearXMPDate.Parse(stValue);
        }

        internal void SetValue(string strTagName, ImGearXMPDate v)
        {
            // Dates are written through the wrapper's own ToString, not through a Value property
            // as the other simple types are.
            string stV = v == null ? null : v.ToString();
            this.StructFieldValueBy(NamespaceURI, strTagName, stV);
        }

        internal ImGearXMPRational GetRational(string strTagName)
        {
            string strVal = StructFieldValueBy(NamespaceURI, strTagName);
            return ImGearXMPRational.Parse(strVal);
        }

        internal void SetValue(string strTagName, ImGearXMPRational v)
        {
            string stV = v == null ? null : v.Value.ToString();
            this.StructFieldValueBy(NamespaceURI, strTagName, stV);
        }

        internal ImGearXMPString GetString(string strTagName)
        {
            string stValue = StructFieldValueBy(NamespaceURI, strTagName);
            return ImGearXMPString.GetXMPString(stValue);
        }

        internal void SetValue(string strTagName, ImGearXMPString v)
        {
            string stV = v == null ? null : v.Value.ToString();
            this.StructFieldValueBy(NamespaceURI, strTagName, stV);
        }

        /// <summary>
        /// Dimensions are a structure: the tag is found under this class's prefix, while its fields
        /// carry the prefix registered for the Dimensions schema URI. Returns null when the tag or
        /// its Struct node is missing.
        /// </summary>
        internal ImGearXMPDimensions GetDimensions(string strTagName)
        {
            string NamespacePrefix = GetNamespacePrefix(NamespaceURI);
            string SchemaURI = "http://ns.adobe.com/xap/1.0/sType/Dimensions#";
            // With no registration for the Dimensions URI the literal prefix "stDim" is used, so a
            // field named "stDim:x" reads back as "x".
            string strPref = GetNamespacePrefix(SchemaURI);
            if (strPref == null)
                strPref = "stDim";
            NameAndValue[] listNameAndValue = ReadNameAndValuesBy
                (NamespacePrefix, strTagName, strPref);
            if (listNameAndValue != null)
                return new ImGearXMPDimensions(listNameAndValue);
            return null;
        }

        /// <summary>
        /// Uses the same two prefixes as GetDimensions and also passes the Dimensions schema URI,
        /// which SaveNameAndValues records on the Property node. A null value still goes through
        /// SaveNameAndValuesBy, which deletes the old tag and writes a new Property node with an
        /// empty Struct, so the tag stays present.
        /// </summary>
        internal void SetValue(string strTagName, ImGearXMPDimensions v)
        {
            NameAndValue[] nv = v == null ? null : v.GetValues();
            string NamespacePrefix = GetNamespacePrefix(NamespaceURI);
            string SchemaURI = "http://ns.adobe.com/xap/1.0/sType/Dimensions#";
            string strPref = GetNamespacePrefix(SchemaURI);
            if (strPref == null)
                strPref = "stDim";

            SaveNameAndValuesBy(NamespacePrefix, strTagName, strPref, SchemaURI, nv);
        }

        /// <summary>
        /// Returns null when the property or its Bag node is missing; otherwise the wrapper is
        /// built from the element strings, which may include null slots for items without a Value
        /// leaf.
        /// </summary>
        internal ImGearXMPBag<ImGearXMPString> GetStringBag(string strTagName)
        {
            string[] strValueL = TagValuesBy(NamespaceURI, ImGearXMPTagIDs.Bag, strTagName);
            if (strValueL != null)
                return new ImGearXMPBag<ImGearXMPString>(strValueL);
            return null;
        }

        /// <summary>
        /// The Bag, Seq and Alt setters serialize the wrapper to strings and rebuild only the array
        /// node of their own kind; null removes the tag.
        /// </summary>
        internal void SetValue(string strTagName, ImGearXMPBag<ImGearXMPString> value)
        {
            string[] strValueL = value == null ? null : value.Serialize();
            this.TagValuesBy(NamespaceURI, strTagName, ImGearXMPTagIDs.Bag, strValueL);
        }

        internal ImGearXMPSeq<ImGearXMPString> GetStringSeq(string strTagName)
        {
            string[] strValueL = TagValuesBy(NamespaceURI, ImGearXMPTagIDs.Seq, strTagName);
            if (strValueL != null)
                return new ImGearXMPSeq<ImGearXMPString>(strValueL);
            return null;
        }

        internal void SetValue(string strTagName, ImGearXMPSeq<ImGearXMPString> value)
        {
            string[] strValueL = value == null ? null : value.Serialize();
            this.TagValuesBy(NamespaceURI, strTagName, ImGearXMPTagIDs.Seq, strValueL);
        }

        /// <summary>
        /// Integer and rational sequences share the string Seq layout; the element strings are
        /// handed to the wrapper constructor unparsed here.
        /// </summary>
        internal ImGearXMPSeq<ImGearXMPInteger> GetIntegerSeq(string strTagName)
        {
            string[] strValueL = TagValuesBy
                (NamespaceURI, ImGearXMPTagIDs.Seq, strTagName);
            if (strValueL != null)
                return new ImGearXMPSeq<ImGearXMPInteger>(strValueL);
            return null;
        }

        internal void SetValue(string strTagName, ImGearXMPSeq<ImGearXMPInteger> value)
        {
            string[] strValueL = value == null ? null : value.Serialize();
            this.TagValuesBy
                (NamespaceURI, strTagName, ImGearXMPTagIDs.Seq, strValueL);
        }

        internal ImGearXMPSeq<ImGearXMPRational> GetRationalSeq(string strTagName)
        {
            string[] strValueL = TagValuesBy(NamespaceURI, ImGearXMPTagIDs.Seq, strTagName);
            if (strValueL != null)
                return new ImGearXMPSeq<ImGearXMPRational>(strValueL);
            return null;
        }

        internal void SetValue(string strTagName, ImGearXMPSeq<ImGearXMPRational> value)
        {
            string[] strValueL = value == null ? null : value.Serialize();
            this.TagValuesBy(NamespaceURI, strTagName, ImGearXMPTagIDs.Seq, strValueL);
        }

        /// <summary>
        /// Plain Alt of strings without qualifiers; GetLangAlt reads entries that carry a Qualifier
        /// leaf.
        /// </summary>
        internal ImGearXMPAlt<ImGearXMPString> GetStringAlt(string strTagName)
        {
            string[] strValueL = TagValuesBy
                (NamespaceURI, ImGearXMPTagIDs.Alt, strTagName);
            if (strValueL != null)
                return new ImGearXMPAlt<ImGearXMPString>(strValueL);
            return null;
        }

        internal void SetValue(string strTagName, ImGearXMPAlt<ImGearXMPString> value)
        {
            string[] strValueL = value == null ? null : value.Serialize();
            this.TagValuesBy
                (NamespaceURI, strTagName, ImGearXMPTagIDs.Alt, strValueL);
        }

        /// <summary>
        /// Returns null when the tag or its Alt node is missing, otherwise wraps the qualified
        /// entries.
        /// </summary>
        internal ImGearXMPLangAlt GetLangAlt(string strTagName)
        {
            QualifiedString[] strValueL = ReadQualifiedStringsBy(NamespaceURI, strTagName);
            if (strValueL != null)
                return new ImGearXMPLangAlt(strValueL);
            return null;
        }

        internal void SetValue(string strTagName, ImGearXMPLangAlt value)
        {
            QualifiedString[] strValueL = value == null ? null : value.Serialize();
            this.SaveQualifiedStringsBy(NamespaceURI, strTagName, strValueL);
        }

        /// <summary>
        /// Unlike the string array getters, structure arrays are never null: a missing tag or Seq
        /// node gives an empty sequence.
        /// </summary>
        internal ImGearXMPSeq<T> GetStructureSeq<T>(string strTagName,
            string strElementNamespacePrefix) where T : ImGearXMPStructure, new()
        {
            ImGearXMPSeq<T> res = new ImGearXMPSeq<T>();
            this.ReadArray<T>(res, ImGearXMPTagIDs.Seq, strTagName, strElementNamespacePrefix);
            return res;
        }

        /// <summary>
        /// As with GetStructureSeq, a missing tag or Bag node gives an empty bag rather than null.
        /// </summary>
        internal ImGearXMPBag<T> GetStructureBag<T>(string strTagName,
            string strElementNamespacePrefix) where T : ImGearXMPStructure, new()
        {
            ImGearXMPBag<T> res = new ImGearXMPBag<T>();
            this.ReadArray<T>(res, ImGearXMPTagIDs.Bag, strTagName, strElementNamespacePrefix);
            return res;
        }
        
        /// <summary>
        /// Fills the given array from the tag under this class's prefix: walks the children of its
        /// enArrTypeID node and, for each Item tree that has a Struct child, builds one T from the
        /// Struct's fields. Children that are not Item trees, and Items without a Struct, are
        /// skipped, so the result can be shorter than the child count.
        /// </summary>
        internal void ReadArray<T>
            (ImGearXMPArray<T> value, ImGearXMPTagIDs enArrTypeID, string strTagName,
            string strElementNamespacePrefix)
            where T : ImGearXMPStructure, new()
        {
            string strNamespacePrefix = GetNamespacePrefix(NamespaceURI);

            Core.ImGearMetadataTree arr_T = GetTagNodeBy
                (strNamespacePrefix, strTagName);
            if (arr_T == null)
                return;

            Core.ImGearMetadataTree list_T = arr_T.Children.GetTree
                (enArrTypeID);
            if (list_T == null)
                return;

            for (int i = 0; i < list_T.Children.Count; ++i)
            {
                if (list_T.Children[i].Tag ==
                    (int)ImGearXMPTagIDs.Item &&
                    list_T.Children[i] is Core.ImGearMetadataTree)
                {
                    Core.ImGearMetadataTree item_T =
                        list_T.Children[i] as Core.ImGearMetadataTree;

                    // The element prefix resolved here for the Item is what ReadNameAndValues
                    // strips from each field name.
                    string strElementName = Core.ImGearMetadataUtils.getTagName
                        (item_T, strElementNamespacePrefix);

                    Core.ImGearMetadataTree stIP = item_T.Children.GetTree
                        (ImGearXMPTagIDs.Struct);
                    if (stIP != null)
                    {
                        // ReadStructure always returns a new T, so each Item with a Struct node
                        // adds exactly one element.
                        T element = this.ReadStructure<T>(stIP, strElementName);
                        if (element != null)
                            value.Add(element);
                    }
                }
            }
        }

        /// <summary>
        /// Creates a T with its parameterless constructor and passes it the name/value pairs of the
        /// Struct node's children, including default slots for fields that did not match the
        /// prefix.
        /// </summary>
        internal T ReadStructure<T>(Core.ImGearMetadataTree ipTree, string strElementName)
            where T : ImGearXMPStructure, new()
        {
            T element = new T();
            NameAndValue[] listNameAndValue = this.ReadNameAndValues
                (ipTree, strElementName);

            element.SetValues(listNameAndValue);

            return element;
        }

        /// <summary>
        /// The sequence and bag overloads differ only in the array kind they pass on.
        /// </summary>
        internal void SaveArraysBy<T>(string strTagName, string strElementDefaultPrefix,
            string strElementNamespaceURI, ImGearXMPSeq<T> Value
            ) where T : ImGearXMPStructure, new()
        {
            SaveArraysBy<T>(ImGearXMPTagIDs.Seq, strTagName, strElementDefaultPrefix,
                strElementNamespaceURI, Value);
        }

        internal void SaveArraysBy<T>(string strTagName, string strElementDefaultPrefix,
            string strElementNamespaceURI, ImGearXMPBag<T> Value
            ) where T : ImGearXMPStructure, new()
        {
            SaveArraysBy<T>(ImGearXMPTagIDs.Bag, strTagName, strElementDefaultPrefix,
                strElementNamespaceURI, Value);
        }

        /// <summary>
        /// Writes an array of structures: null removes the tag, otherwise the Property node is
        /// obtained through GetTagNode, its array node of this kind is replaced, and each element
        /// is written as an Item holding a Struct of its name/value pairs. arr_T stays null on the
        /// removal path, which skips the rebuild below.
        /// </summary>
        internal void SaveArraysBy<T>(ImGearXMPTagIDs enArrTypeID, string strTagName,
            string strElementDefaultPrefix, string strElementNamespaceURI, ImGearXMPArray<T> value
            ) where T : ImGearXMPStructure, new()
        {
            Core.ImGearMetadataTree arr_T = null;
            // The tag uses the prefix resolved for this class's own NamespaceURI, matching what
            // ReadArray looks up.
            string strTag = string.Format("{0}:{1}", GetNamespacePrefix(NamespaceURI), strTagName);

            if (value == null)
                this.RemoveTag(strTag);
            else
                arr_T = GetTagNode(strTag);

            if (arr_T != null)
            {
                arr_T.Children.Remove((int)enArrTypeID);

                Core.ImGearMetadataTree list_T = new Core.ImGearMetadataTree
                        (ImGearMetadataFormats.XMP, (int)enArrTypeID);
                arr_T.Children.Add(list_T);

                for (int i = 0; i < value.Count; ++i)
                {
                    Core.ImGearMetadataTree item_T = new Core.ImGearMetadataTree
                        (ImGearMetadataFormats.XMP, (int)ImGearXMPTagIDs.Item);
                    list_T.Children.Add(item_T);

                    NameAndValue[] nvL;
                    T element = value[i];
                    nvL = element.GetValues();
                    // Each Item gets the element schema's prefix and URI through
                    // SaveNameAndValues, and its fields are named with strElementDefaultPrefix;
                    // readers must strip the same prefix.
                    this.SaveNameAndValues(item_T, strElementDefaultPrefix, strElementNamespaceURI, nvL);
                }
            }
        }

        /// <summary>
        /// Pure lookup used by the readers: returns null when the Description node or the
        /// "prefix:tagName" Property node is missing, and never creates either.
        /// </summary>
        internal Core.ImGearMetadataTree GetTagNodeBy
            (string strSchemaNamespacePrefix, string strTagName)
        {
            Core.ImGearMetadataTree rdf_Description = MetadataTree.Children
                .GetTree(ImGearXMPTagIDs.Description);
            if (rdf_Description == null)
                return null;
            string strTag = string.Format("{0}:{1}", strSchemaNamespacePrefix, strTagName);
            Core.ImGearMetadataTree tagT = rdf_Description.Children.GetTree
                                           (strTag);
            return tagT;
        }

        /// <summary>
        /// Returns the Property node for a full tag name, reached through EnsurePath along
        /// Description then the named Property; SaveArraysBy uses the result without a null check.
        /// </summary>
        internal Core.ImGearMetadataTree GetTagNode
            (string strTag)
        {
            Core.ImGearMetadataTree rdf_Description = MetadataTree
                .EnsurePath(new Core.IGMetadataTreeDesc[] {
                    new Core.IGMetadataTreeDesc(ImGearMetadataFormats.XMP,
                        ImGearXMPTagIDs.Description),
                    new Core.IGMetadataTreeDesc(ImGearMetadataFormats.XMP,
                        ImGearXMPTagIDs.Property, strTag) });
            return rdf_Description;
        }

        /// <summary>
        /// Removes a tag by full name; with no Description node there is nothing to remove and the
        /// call does nothing.
        /// </summary>
        internal void RemoveTag(string strTag)
        {
            Core.ImGearMetadataTree rdf_Description = MetadataTree.Children
                .GetTree(ImGearXMPTagIDs.Description);
            if (rdf_Description != null)
                rdf_Description.Children.Remove(strTag);
        }

        /// <summary>
        /// Reads a single structure property: null when the tag or its Struct child is missing,
        /// otherwise the fields whose names start with the given prefix.
        /// </summary>
        internal NameAndValue[] ReadNameAndValuesBy(string strSchemaNamespacePrefix,
            string strTagName, string strSchemaDefaultPrefix)
        {
            Core.ImGearMetadataTree tagT = GetTagNodeBy
                (strSchemaNamespacePrefix, strTagName);
            if (tagT == null)
                return null;

            Core.ImGearMetadataTree stIP = tagT.Children.GetTree
                (ImGearXMPTagIDs.Struct);
            if (stIP == null)
                return null;

            return ReadNameAndValues(stIP, strSchemaDefaultPrefix);
        }

        /// <summary>
        /// Turns the children of a Struct node into name/value pairs. The result has one slot per
        /// child, in child order; a slot keeps its default when the child is not a tree, its name
        /// does not start with the prefix, or it has no Value leaf.
        /// </summary>
        internal NameAndValue[] ReadNameAndValues
            (Core.ImGearMetadataTree structFields, string strElementNamespacePrefix)
        {
            NameAndValue[] listNameAndValue = new NameAndValue[structFields.Children.Count];
            for (int i = 0; i < structFields.Children.Count; ++i)
            {
                Core.ImGearMetadataTree fieldT =
                    structFields.Children[i] as Core.ImGearMetadataTree;

                if (fieldT != null &&
                    fieldT.Name.StartsWith(strElementNamespacePrefix))
                {
                    // Drops the prefix plus one character for the separator, e.g. prefix "stDim"
                    // and name "stDim:x" give "x".
                    string strTag = fieldT.Name.Substring(
                        strElementNamespacePrefix.Length + 1);
                    Core.ImGearMetadataLeaf valL = fieldT.Children.LookUpLeaf3
                        (ImGearXMPTagIDs.Value);

                    if (valL != null)
                        listNameAndValue[i] = new NameAndValue
                            (strTag, valL.Data as string);
                }
            }
            return listNameAndValue;
        }

        /// <summary>
        /// Writes a single structure property from scratch: the old tag is removed by name, a new
        /// Property node is inserted with AddOrdered, and the fields go below it. Because the tag
        /// is always recreated, no fields from an earlier value remain.
        /// </summary>
        internal void SaveNameAndValuesBy
            (string strSchemaNamespacePrefix, string strTagName,
            string strElementDefaultPrefix, string strElementNamespaceURI,
            NameAndValue[] values)
        {
            string strTag = string.Format("{0}:{1}", strSchemaNamespacePrefix, strTagName);

            Core.ImGearMetadataTree rdf_Description = MetadataTree
                .EnsurePath(new Core.IGMetadataTreeDesc[] {
                    new Core.IGMetadataTreeDesc(ImGearMetadataFormats.XMP,
                        ImGearXMPTagIDs.Description) });
            rdf_Description.Children.Remove(strTag);

            Core.ImGearMetadataTree tagT = new Core.ImGearMetadataTree
                    (ImGearMetadataFormats.XMP, (int)ImGearXMPTagIDs.Property, strTag);

            rdf_Description.Children.AddOrdered(tagT);

            SaveNameAndValues(tagT, strElementDefaultPrefix,
                strElementNamespaceURI, values);
        }

        /// <summary>
        /// Records the element prefix and URI on the parent through setNameSpace, then adds a new
        /// Struct child and one Property node per pair, each with a Value leaf. The Struct is added
        /// without removing an existing one, so callers pass a freshly created parent. Null values
        /// give an empty Struct; each pair's Value must be non-null for String.Copy.
        /// </summary>
        internal void SaveNameAndValues(Core.ImGearMetadataTree structFields,
            string strElementDefaultPrefix, string strElementNamespaceURI,
            NameAndValue[] values)
        {
            Core.ImGearMetadataUtils.setNameSpace(structFields,
                strElementDefaultPrefix, strElementNamespaceURI);

            Core.ImGearMetadataTree structFieldsT = new Core.ImGearMetadataTree
                (ImGearMetadataFormats.XMP, (int)ImGearXMPTagIDs.Struct);

            structFields.Children.Add(structFieldsT);

            if (values != null)
            {
                for (int i = 0; i < values.Length; ++i)
                {
                    // Field names use the element prefix, e.g. prefix "stDim" and field "x" give
                    // "stDim:x", which ReadNameAndValues strips back to "x".
                    string strTag = string.Format("{0}:{1}",
                        strElementDefaultPrefix, values[i].Name);

                    Core.ImGearMetadataTree tagT = new Core.ImGearMetadataTree
                        (ImGearMetadataFormats.XMP,
                            (int)ImGearXMPTagIDs.Property, strTag);

                    structFieldsT.Children.Add(tagT);

                    Core.ImGearMetadataLeaf valL = new Core.ImGearMetadataLeaf
                        (ImGearMetadataFormats.XMP,
                        (int)ImGearXMPTagIDs.Value,
                        System.String.Copy(values[i].Value),
                        ImGearNativeDataTypes.STRING, false);

                    tagT.Children.Add(valL);
                }
            }
        }

        /// <summary>
        /// Builds a new tree: a Global root named after NamespaceURI with one Namespace node
        /// holding Prefix and URI leaves for this class's own schema. Both abstract properties are
        /// called while this base constructor runs, before any derived constructor body, so
        /// overrides must not depend on instance state set there.
        /// </summary>
        protected ImGearXMPFormatMetadata() :
            base(new Core.ImGearMetadataTree(ImGearMetadataFormats.XMP, (int)ImGearXMPTagIDs.Global))
        {
            MetadataTree.Name = NamespaceURI;

            Core.ImGearMetadataTree regT = new Core.ImGearMetadataTree
                        (ImGearMetadataFormats.XMP, (int)ImGearXMPTagIDs.Namespace);
            this.MetadataTree.Children.Add(regT);

            Core.ImGearMetadataLeaf prefL = new Core.ImGearMetadataLeaf
                (ImGearMetadataFormats.XMP,
                (int)ImGearXMPTagIDs.Prefix,
                this.DefaultNamespacePrefix,
                ImGearNativeDataTypes.STRING, false);

            regT.Children.Add(prefL);

            prefL = new Core.ImGearMetadataLeaf(ImGearMetadataFormats.XMP,
                (int)ImGearXMPTagIDs.URI, this.NamespaceURI,
                ImGearNativeDataTypes.STRING, false);

            regT.Children.Add(prefL);
        }

        /// <summary>
        /// Registers another prefix/URI pair as a further Namespace node, inserted with AddOrdered,
        /// in the same Prefix-and-URI leaf form the constructor writes for its own schema.
        /// </summary>
        internal void TagBy
            (string strSchemaNamespacePrefix, string strNamespaceURI)
        {
            Core.ImGearMetadataTree regT = new Core.ImGearMetadataTree
                    (ImGearMetadataFormats.XMP, (int)ImGearXMPTagIDs.Namespace);
            this.MetadataTree.Children.AddOrdered(regT);

            Core.ImGearMetadataLeaf prefL = new Core.ImGearMetadataLeaf
                (ImGearMetadataFormats.XMP,
                (int)ImGearXMPTagIDs.Prefix, strSchemaNamespacePrefix,
                ImGearNativeDataTypes.STRING, false);

            regT.Children.Add(prefL);

            prefL = new Core.ImGearMetadataLeaf(ImGearMetadataFormats.XMP,
                (int)ImGearXMPTagIDs.URI, strNamespaceURI,
                ImGearNativeDataTypes.STRING, false);

            regT.Children.Add(prefL);
        }
    }
}

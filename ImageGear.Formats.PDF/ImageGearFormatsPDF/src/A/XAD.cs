/*
 * Checks the XMP metadata stream of a PDF document's root for the PDFA_1B_2005 profile (or the
 * zero profile value) and files each problem in the preflight report. Verify first loads the
 * stream, keeping its UTF-8 text in xmpContent and its parsed tree in importantParent, then checks
 * the text for an x:xmpmeta tag and for XML well-formedness. On a well-formed tree,
 * RecurseNodeTree and processMainTag sort the top-level nodes into extension-schema descriptions
 * (ownSchemaTypes) and schemas in use (otherSchemaTypes), while proccessProperty queues unknown
 * property names. LastCheckBeforeVerification then matches each schema in use to its description
 * and checks properties, value types and fields; verifySchemes checks the queued names and fixed
 * extension paths, and verifyDocInformation checks the first text line. All findings go through
 * RegisterIssue, and the gathered lists live on the instance and are never cleared.
 */
using A;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.PDF;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;
using System.Xml.Schema;

namespace A
{
    internal sealed class XAD
    {
        ImGearPDFDocument document;
        ImGearPDFPreflightReport preflightReport;
        ImGearPDFPreflightProfile preflightProfile;
        /// <summary>
        /// UTF-8 text of the metadata stream, set by GetXMLMetaData; it stays null when the root
        /// has no stream under the key, which makes Verify skip the text checks and report a bad
        /// XML structure.
        /// </summary>
        string xmpContent = null;
        /// <summary>
        /// Parsed metadata tree; null when no stream exists or the parse returns null, in which
        /// case Verify reports the missing object and skips every tree-based check.
        /// </summary>
        ImGearMetadataTree importantParent = null;
        /// <summary>
        /// Used only by findMappingValue, to look up the expected local name for each required
        /// extension path.
        /// </summary>
        FAD verifier;

        /// <summary>
        /// Paths read through document.MetaData.ReadMetadata in verifySchemes; a path whose value
        /// is null or empty is skipped rather than reported.
        /// </summary>
        List<String> requiredExtensionSchemes = new List<string>() { "/ExtensionSchemas/PDFA-Schema:schemas", "/ExtensionSchemas/PDFA-Schema:schema", "/ExtensionSchemas/PDFA-Schema:namespace", "/ExtensionSchemas/PDFA-Schema:prefix", "/ExtensionSchemas/PDFA-Property", "/ExtensionSchemas/PDFA-Property:category", "/ExtensionSchemas/PDFA-Property:description", "/ExtensionSchemas/PDFA-Property:property" };
        /// <summary>
        /// Only the first two '/'-separated segments of each entry matter to proccessProperty, and
        /// the first entry whose first segment equals a node name wins, so entry order decides
        /// which check runs. For example, a node named ExtensionSchemas hits the first entry, which
        /// has one segment, so no further check runs for it.
        /// </summary>
        List<String> mappingPaths = new List<string>()
        {
            "ExtensionSchemas", "ExtensionSchemas/Bag", "ExtensionSchemas/Bag/li", "ExtensionSchemas/schemas", "ExtensionSchemas/schemas/Bag", "ExtensionSchemas/schemas/Bag/li", "ExtensionSchemas/schemas/Bag/li/namespace", "ExtensionSchemas/schemas/Bag/li/schema", "ExtensionSchemas/schemas/Bag/li/prefix", "ExtensionSchemas/schemas/Bag/li/property", "ExtensionSchemas/schemas/Bag/li/property/Seq", "ExtensionSchemas/schemas/Bag/li/property/Seq/li", "ExtensionSchemas/schemas/Bag/li/property/Seq/li/name", "ExtensionSchemas/schemas/Bag/li/property/Seq/li/valueType", "ExtensionSchemas/schemas/Bag/li/property/Seq/li/category", "ExtensionSchemas/schemas/Bag/li/property/Seq/li/description", "ExtensionSchemas/schemas/Bag/li/valueType", "ExtensionSchemas/schemas/Bag/li/valueType/Seq", "ExtensionSchemas/schemas/Bag/li/valueType/Seq/li", "ExtensionSchemas/schemas/Bag/li/valueType/Seq/li/namespace", "ExtensionSchemas/schemas/Bag/li/valueType/Seq/li/field", "ExtensionSchemas/schemas/Bag/li/valueType/Seq/li/field/Seq", "ExtensionSchemas/schemas/Bag/li/valueType/Seq/li/field/Seq/li", "ExtensionSchemas/schemas/Bag/li/valueType/Seq/li/field/Seq/li/name", "ExtensionSchemas/schemas/Bag/li/valueType/Seq/li/field/Seq/li/valueType", "ExtensionSchemas/schemas/Bag/li/valueType/Seq/li/field/Seq/li/description", "ExtensionSchemas/schemas/Bag/li/valueType/Seq/li/type", "ExtensionSchemas/schemas/Bag/li/valueType/Seq/li/description", "ExtensionSchemas/schemas/Bag/li/valueType/Seq/li/prefix", "ExtensionSchemas/schemas/Bag/li/category", "ExtensionSchemas/schemas/Bag/li/description", "ExtensionSchemas/schemas/Bag/li/schema", "ExtensionSchemas/schemas/Bag/li/prefix", "ExtensionSchemas/schemas/Bag/li/namespace",
            YBD.B(11061), YBD.B(11084), YBD.B(11121), YBD.B(11140), YBD.B(11165), YBD.B(11186),
            "ExtensionSchemas/schemas", "ExtensionSchemas/schemas/Bag", "ExtensionSchemas/schemas/Bag/li", "ExtensionSchemas/schemas/Bag/li/namespace", "ExtensionSchemas/schemas/Bag/li/schema", "ExtensionSchemas/schemas/Bag/li/prefix", "ExtensionSchemas/schemas/Bag/li/property", "ExtensionSchemas/schemas/Bag/li/property/Seq", "ExtensionSchemas/schemas/Bag/li/property/Seq/li", "ExtensionSchemas/schemas/Bag/li/property/Seq/li/name", "ExtensionSchemas/schemas/Bag/li/property/Seq/li/valueType", "ExtensionSchemas/schemas/Bag/li/property/Seq/li/category",
            YBD.B(11215), YBD.B(11274), YBD.B(11307), YBD.B(11334), YBD.B(11367), YBD.B(11426), YBD.B(11453), YBD.B(11482),
            YBD.B(11511), YBD.B(11552), YBD.B(11593), YBD.B(11636), YBD.B(11667), YBD.B(11704), YBD.B(11727), YBD.B(11764),
            YBD.B(11823), YBD.B(11856), YBD.B(11883), YBD.B(11916), YBD.B(11975), YBD.B(12002), YBD.B(12031), YBD.B(12060),
            YBD.B(12101), YBD.B(12142), YBD.B(12185), YBD.B(12216), YBD.B(12245), YBD.B(12278), YBD.B(12315), YBD.B(12342),
            YBD.B(12375), YBD.B(12416), YBD.B(12459), YBD.B(12502), YBD.B(12535), YBD.B(12566), YBD.B(12607), YBD.B(12652),
            YBD.B(12695), YBD.B(12728), YBD.B(12759), YBD.B(12800), YBD.B(12845), YBD.B(12906), YBD.B(12939), YBD.B(12980),
            YBD.B(13029), YBD.B(13072), YBD.B(13115), YBD.B(13148), YBD.B(13181), YBD.B(13220), YBD.B(13263), YBD.B(13294),
            YBD.B(13347), YBD.B(13392), YBD.B(13441), YBD.B(13468), YBD.B(13511), YBD.B(13530), YBD.B(13551), YBD.B(13578),
            YBD.B(13601), YBD.B(13630), YBD.B(13681), YBD.B(13728), YBD.B(13765), YBD.B(13794), YBD.B(13829), YBD.B(13862),
            YBD.B(13905), YBD.B(13942), YBD.B(13987), YBD.B(14020), YBD.B(14051), YBD.B(14116), YBD.B(14179), YBD.B(14214),
            YBD.B(14251), YBD.B(14284), YBD.B(14317), YBD.B(14348), YBD.B(14371), YBD.B(14408), YBD.B(14437), YBD.B(14472),
            YBD.B(14521), YBD.B(14570), YBD.B(14617), YBD.B(14642), YBD.B(14665), YBD.B(14690), YBD.B(14719), YBD.B(14746),
            YBD.B(14773), YBD.B(14800), YBD.B(14829), YBD.B(14856), YBD.B(14881), YBD.B(14906), YBD.B(14945), YBD.B(14968),
            YBD.B(14999), YBD.B(15044), YBD.B(15075), YBD.B(15096), YBD.B(15131), YBD.B(15160), YBD.B(15183), YBD.B(15212),
            YBD.B(15239), YBD.B(15270), YBD.B(15287), YBD.B(15314), YBD.B(15349), YBD.B(15372), YBD.B(15409), YBD.B(15450),
            YBD.B(15483), YBD.B(15524), YBD.B(15565), YBD.B(15604), YBD.B(15645), YBD.B(15688), YBD.B(15715), YBD.B(15756),
            YBD.B(15793)
        };
        /// <summary>
        /// Names of bag entries that matched no first segment in mappingPaths; verifySchemes
        /// requires each to be declared as prefix:propertyName by some extension schema. Duplicates
        /// are kept, so a repeated name is reported once per occurrence.
        /// </summary>
        internal List<string> namesToBeVerifiedInMapping = new List<string>();
        internal List<string> namesToBeVerifiedInMappingInBag = new List<string>();
        /// <summary>
        /// Shared state filled during RecurseNodeTree and read by LastCheckBeforeVerification and
        /// verifySchemes; nothing resets it, so a second Verify on the same instance appends to
        /// what the first left.
        /// </summary>
        extensionSchemeToBeCompared schemaMapping = new extensionSchemeToBeCompared();

        /// <summary>
        /// Verifier for the metadata stream of top document. 
        /// </summary>
        /// <param name="docB"> The document containing the entry-point page dictionary of the page tree.</param>
        /// <param name="reportB"> The preflight report buffer to which any issues should be added.</param>
        /// <param name="profileB"> The preflight profile that should be used for verification.</param>
        internal XAD(ImGearPDFDocument docB, ImGearPDFPreflightReport reportB, ImGearPDFPreflightProfile profileB)
        {
            document = docB;
            preflightReport = reportB;
            preflightProfile = profileB;
            // The verifier gets the same document, so its local-name lookups read the metadata
            // being checked.
            verifier = new FAD(document);
        }

        /// <summary>
        /// Method actually does verification of metadata
        /// </summary>
        public void Verify()
        {
            // Checks run for the zero profile value or PDFA_1B_2005; any other profile returns
            // with no records added.
            if (preflightProfile == 0 || preflightProfile == ImGearPDFPreflightProfile.PDFA_1B_2005)
            {
                // Must run first: besides returning the tree, it sets xmpContent, which the text
                // checks below depend on.
                importantParent = (ImGearMetadataTree)GetXMLMetaData();
                // A missing tree is reported but the method goes on, so a stream that exists but
                // yields no tree can still draw the text-based issues too.
                if (importantParent == null)
                    RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "Metadata Object not found. This conformance mode requires an XMP Meta Data Object.");

                bool isCorrectXml = false;
                // Empty or absent text leaves isCorrectXml false, so the structure issue below is
                // filed as well; a document with no stream therefore gets two issues.
                if (xmpContent != null && xmpContent.Length > 0)
                {
                    // A plain substring test: the tag must appear literally with the x prefix, so
                    // a different prefix bound to the same namespace is reported.
                    if (!xmpContent.Contains("<x:xmpmeta"))
                        RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "Missing x:xmpmeta tag in the xml file.");

                    // The xmpmeta check does not gate parsing; both results are reported
                    // independently.
                    isCorrectXml = DoesSupportXMLFile(xmpContent);
                }
                if (isCorrectXml)
                {
                    // Well-formed text does not guarantee a tree, because GetXMLMetaData builds
                    // the tree separately; without one, no tree-based check runs and no further
                    // issue is filed.
                    if (importantParent != null)
                    {
                        // Order matters: the walk fills schemaMapping and
                        // namesToBeVerifiedInMapping, which the next two calls read. Level 0 is
                        // the root, so its direct subtree children are level 1.
                        RecurseNodeTree(importantParent, 0);
                        LastCheckBeforeVerification();
                        verifySchemes();
                        // xmpContent is non-null here, because isCorrectXml can only become true
                        // after the non-empty test above.
                        verifyDocInformation();
                    }

                }
                else
                {
                    RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "Incorrect XML Structure for the Meta Data Object.");
                }
            }
        }

        #region XMP related method

        /// <summary>
        /// Reports whether the text parses as XML by reading every node with default XmlReader
        /// settings. Any exception yields false, such as malformed markup or a DTD, which the
        /// default settings prohibit. Content is not validated against any schema.
        /// </summary>
        private bool DoesSupportXMLFile(string txt)
        {
            using (var stringReader = new StringReader(txt))
            using (var xmlReader = XmlReader.Create(stringReader))
                try
                {
                    // The loop body is empty because reading to the end is what surfaces
                    // well-formedness errors; XmlReader raises them only as it reaches the faulty
                    // spot.
                    while (xmlReader.Read())
                    {
                        ;
                    }//iterate whole xml
                }
                catch (Exception)
                {
                    return false;
                }
            return true;
        }
        /// <summary>
        /// Inspects only the first line of xmpContent. Example: text starting '&lt;?xml
        /// version="1.0"?&gt;' followed by a newline has a first line containing both '="' and
        /// '?&gt;', so both issues are filed; a first line of '&lt;x:xmpmeta&gt;' files neither.
        /// </summary>
        private void verifyDocInformation()
        {
            string txt = xmpContent;
            // A newline is preferred as the line end, and a carriage return is used only when the
            // text has no newline at all. With CRLF endings the cut falls at the LF, so the first
            // line keeps its trailing CR.
            int firstIndex = txt.IndexOf('\n');
            if (firstIndex < 0)
                firstIndex = txt.IndexOf('\r');

            // With no line break, the whole text counts as the first line.
            if (firstIndex >= 0)
                txt = txt.Substring(0, firstIndex);

            if (txt.IndexOf("=\"") >= 0)
            {
                RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "UTF-8 not encoding the XML stream");
            }

            if (txt.IndexOf("?>") >= 0)
            {
                RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "Bad header follows to the close XML tag");
            }
        }

        /// <summary>
        /// Runs in two passes: first each fixed extension path is compared against the verifier's
        /// table, then every queued unknown property name must be declared by some extension
        /// schema. Example: a schema with prefix 'ex' declaring property 'Foo' builds 'ex:Foo',
        /// which clears a queued 'ex:Foo'; a queued 'ex:Bar' with no such declaration is reported
        /// by name.
        /// </summary>
        private void verifySchemes()
        {
            foreach (var mapToVerify in requiredExtensionSchemes)
                findMappingValue(mapToVerify);


            // An empty queue files nothing; with no schema descriptions gathered, every queued
            // name is reported.
            foreach (var fieldName in namesToBeVerifiedInMapping)
            {
                bool exist = false;
                foreach (var ownSchemaInBag in schemaMapping.ownSchemaTypes)
                {
                    foreach (var foundedProperties in ownSchemaInBag.properties)
                    {
                        // The comparison is ordinal and case-sensitive; a null prefix or property
                        // name concatenates as empty, giving for example ':Foo'.
                        string str = ownSchemaInBag.nsPrefix + ":" + foundedProperties.propertyName;
                        if (str == fieldName)
                        {
                            exist = true;
                            break;
                        }
                    }
                    // Leaves the outer schema loop as soon as any schema declares the name.
                    if (exist)
                        break;
                }
                if (!exist)
                    RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "Missing required fields nested in ExtensionSchemas: " + fieldName);
            }
        }

        /// <summary>
        /// Reads the value at one required path; a null or empty value means the path is absent,
        /// and nothing is reported. Otherwise the verifier must know a local name for the path and
        /// that name must match the value; either failure files one issue naming the path, with the
        /// same message.
        /// </summary>
        private void findMappingValue(string name)
        {
            var value = document.MetaData.ReadMetadata(name);
            if (!string.IsNullOrEmpty(value))
            {
                string localName;
                bool wasFound = verifier.FindLocalName(name, out localName);
                if (!wasFound)
                    RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "Missing '" + name + "' in extension mapping table");
                else
                {
                    if (!compareLocalNames(name, value, localName))
                        RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "Missing '" + name + "' in extension mapping table");
                }
            }
        }

        /// <summary>
        /// For the description and property paths, punctuation is stripped before an exact
        /// comparison; all other paths compare exactly. Example: value '&lt;a:b&gt;' loses ':',
        /// '&gt;' and '&lt;' to become 'ab', and local name 'a: b&lt;' loses ' ', ':' and '&lt;' to
        /// become 'ab', so the two match.
        /// </summary>
        private bool compareLocalNames(string name, string value, string localName)
        {
            if (name == "/ExtensionSchemas/PDFA-Property:description" || name == "/ExtensionSchemas/PDFA-Property:property")
            {
                // The two sides strip different character sets: '?' and '>' only from the value,
                // spaces only from the local name.
                value = value.Replace("?", "").Replace(":", "").Replace(">", "").Replace("<", "");
                localName = localName.Replace(" ", "").Replace(":", "").Replace("<", "");
                return value == localName;
            }
            
            return value == localName;
        }
        /// <summary>
        /// Returns the first direct child whose Name equals pName exactly, or null when there are
        /// no children or none match. The search never descends, so callers chain calls to walk a
        /// known path.
        /// </summary>
        private ImGearMetadataNode FindParameterByTypeInParent(ImGearMetadataTree parent, string pName)
        {
            ImGearMetadataNode searchedPropery = null;
            if (parent.Children != null)
            {
                if (parent.Children.Count > 0)
                {
                    for (int i = 0; i < parent.Children.Count; i++)
                    {
                        if (parent.Children[i].Name == pName)
                        {
                            searchedPropery = parent.Children[i];
                            break;
                        }
                    }
                }
            }
            return searchedPropery;
        }

        /// <summary>
        /// Reads text two levels down: first the child named pName, then that child's 'a:' child,
        /// whose leaf Data is returned as a string. Any missing step returns null, which callers
        /// store as a missing value that is reported later.
        /// </summary>
        private string FindValueInParent(ImGearMetadataNode nodeToFind, string pName)
        {
            if (nodeToFind == null)
                return null;
            // The child named pName is cast without a type test, so it is expected to be a tree
            // node.
            ImGearMetadataTree foundedParent = (ImGearMetadataTree)FindParameterByTypeInParent((ImGearMetadataTree)nodeToFind, pName);
            if (foundedParent == null)
                return null;
            ImGearMetadataNode txtNode = FindParameterByTypeInParent(foundedParent, "a:");
            if (txtNode == null)
                return null;

            return ((ImGearMetadataLeaf)txtNode).Data.ToString();
        }

        /// <summary>
        /// Single-level variant: returns the text of the node's own 'a:' child, or null when the
        /// node is a leaf or has no such child.
        /// </summary>
        private string FindValueInParent(ImGearMetadataNode desiredNode)
        {
            if (desiredNode is ImGearMetadataTree)
            {
                ImGearMetadataTree convertedNode = desiredNode as ImGearMetadataTree;
                var nodeContainingText = FindParameterByTypeInParent(convertedNode, "a:");
                if (nodeContainingText == null)
                    return null;
                return ((ImGearMetadataLeaf)nodeContainingText).Data.ToString();
            }
            return null;
        }

        /// <summary>
        /// Builds one property description from a Seq entry of pdfaSchema:property. Each value is
        /// null when its node is absent, and verifySchemaMappingTable reports those nulls later; if
        /// the YBD.B(5022) child is missing, every member stays null.
        /// </summary>
        private extensionPropertyInfo FindAllChildsInProperty(ImGearMetadataNode foundedProperty)
        {
            extensionPropertyInfo infoAboutProperty = new extensionPropertyInfo();

            ImGearMetadataNode propertyNode = FindParameterByTypeInParent((ImGearMetadataTree)foundedProperty, YBD.B(5022));
            infoAboutProperty.propertyName = FindValueInParent(propertyNode, "pdfaProperty:name");
            infoAboutProperty.description = FindValueInParent(propertyNode, "pdfaProperty:description");
            infoAboutProperty.category = FindValueInParent(propertyNode, "pdfaProperty:category");
            infoAboutProperty.valueType = FindValueInParent(propertyNode, "pdfaType:valueType");

            return infoAboutProperty;
        }

        /// <summary>
        /// Same pattern for one field entry of a custom value type; VerifyForFieldInformation
        /// checks the three values.
        /// </summary>
        private extensionFieldsInfo FindAllChildsInSeqElement(ImGearMetadataNode mainNode)
        {
            extensionFieldsInfo infoAboutField = new extensionFieldsInfo();
            ImGearMetadataNode fieldNode = FindParameterByTypeInParent((ImGearMetadataTree)mainNode, YBD.B(5022));

            infoAboutField.fieldName = FindValueInParent(fieldNode, "pdfaField:name");
            infoAboutField.description = FindValueInParent(fieldNode, "pdfaField:description");
            infoAboutField.valueType = FindValueInParent(fieldNode, "pdfaField:valueType");

            return infoAboutField;
        }

        /// <summary>
        /// Builds one custom value type: its type name, description and prefix, plus one field
        /// entry for each child of the rdf:Seq under the YBD.B(5386) child. The name is what
        /// checkForTypeArray and FindFieldInPType match a valueType string against.
        /// </summary>
        private extensionValueInfo FindAllChildsInValueType(ImGearMetadataNode mainNode)
        {
            extensionValueInfo infoAboutValue = new extensionValueInfo();
            ImGearMetadataNode valueNode = FindParameterByTypeInParent((ImGearMetadataTree)mainNode, YBD.B(5022));
            infoAboutValue.name = FindValueInParent(valueNode, "pdfaType:type");
            infoAboutValue.description = FindValueInParent(valueNode, "pdfaType:description");
            infoAboutValue.nsPrefix = FindValueInParent(valueNode, "pdfaType:prefix");

            // When the container child is missing, the fields lookup is skipped and the field list
            // stays empty.
            ImGearMetadataNode foundedFields = (valueNode == null) ? null : FindParameterByTypeInParent((ImGearMetadataTree)valueNode, YBD.B(5386));
            if (foundedFields != null)
            {
                ImGearMetadataNode nodeToRead = FindParameterByTypeInParent((ImGearMetadataTree)foundedFields, "rdf:Seq");
                ImGearMetadataTree convertedNode = nodeToRead as ImGearMetadataTree;
                // Every child of the Seq counts as one field, whatever its name; an empty Seq
                // leaves the list empty.
                for (int i = 0; i < convertedNode.Children.Count; i++)
                    infoAboutValue.fields.Add(FindAllChildsInSeqElement(convertedNode.Children[i]));
            }

            return infoAboutValue;
        }

        /// <summary>
        /// Turns one schema entry of the extension bag into an extensionBagInfo: its schema name
        /// and prefix, a valueType read from the leaf at the YBD.B(5415) then YBD.B(5434) path, the
        /// declared properties and the declared custom value types. LastCheckBeforeVerification
        /// matches schemaName against the names of schemas in use and requires this valueType to
        /// equal PDFA_Array.
        /// </summary>
        private extensionBagInfo FindAllChildsInBagLiElement(ImGearMetadataNode mainNode)
        {
            extensionBagInfo infoAboutSchema = new extensionBagInfo();

            ImGearMetadataNode schemaNode = FindParameterByTypeInParent((ImGearMetadataTree)mainNode, YBD.B(5022));
            ImGearMetadataNode valueTypeParent = FindParameterByTypeInParent((ImGearMetadataTree)mainNode, YBD.B(5415));
            ImGearMetadataNode valueTypeNode = FindParameterByTypeInParent((ImGearMetadataTree)valueTypeParent, YBD.B(5434));
            infoAboutSchema.schemaName = FindValueInParent(schemaNode, "pdfaSchema:schema");
            infoAboutSchema.nsPrefix = FindValueInParent(schemaNode, "pdfaSchema:prefix");
            // The leaf at that path is read without a null test, so each entry is expected to
            // carry it.
            infoAboutSchema.valueType = ((ImGearMetadataLeaf)valueTypeNode).Data.ToString();

            // Properties and value types hang off the YBD.B(5022) child, not off the entry itself.
            ImGearMetadataNode foundedProperty = FindParameterByTypeInParent((ImGearMetadataTree)schemaNode, "pdfaSchema:property");
            if (foundedProperty != null)
            {
                infoAboutSchema.hasProperties = true;
                ImGearMetadataTree foundedSecondParent = FindParameterByTypeInParent((ImGearMetadataTree)foundedProperty, "rdf:Seq") as ImGearMetadataTree;
                // Each Seq child becomes one property, kept in document order.
                for (int i = 0; i < foundedSecondParent.Children.Count; i++)
                    infoAboutSchema.properties.Add(FindAllChildsInProperty(foundedSecondParent.Children[i]));
            }

            ImGearMetadataNode foundValuetype = FindParameterByTypeInParent((ImGearMetadataTree)schemaNode, "pdfaSchema:valueType");
            if (foundValuetype != null)
            {
                ImGearMetadataNode nodeToRead = FindParameterByTypeInParent((ImGearMetadataTree)foundValuetype, "rdf:Seq");
                ImGearMetadataTree convertedNode = nodeToRead as ImGearMetadataTree;
                for (int i = 0; i < convertedNode.Children.Count; i++)
                    infoAboutSchema.ownValueTypes.Add(FindAllChildsInValueType(convertedNode.Children[i]));
            }

            return infoAboutSchema;
        }

        /// <summary>
        /// Descends rdf:Bag, then YBD.B(5603), then YBD.B(1354), setting one flag per level
        /// reached, so the flags record how deep the structure went; LastCheckBeforeVerification
        /// reports the first level that was not set. Only children of the last node that are named
        /// YBD.B(1361) become schema descriptions, and other children are ignored.
        /// </summary>
        private void findRootParameter(ImGearMetadataTree extensionNode)
        {
            ImGearMetadataNode bagNode = FindParameterByTypeInParent(extensionNode, "rdf:Bag");
            if (bagNode is ImGearMetadataTree)
            {
                schemaMapping.verifiedExtensionsShemas = true;
                ImGearMetadataNode listNode = FindParameterByTypeInParent((ImGearMetadataTree)bagNode, YBD.B(5603));
                if (listNode is ImGearMetadataTree)
                {
                    schemaMapping.verifiedValueType = true;
                    ImGearMetadataNode schemasNode = FindParameterByTypeInParent((ImGearMetadataTree)listNode, YBD.B(1354));
                    // A missing third level returns with only the first two flags set.
                    if (schemasNode == null)
                        return;
                    if (schemasNode is ImGearMetadataTree)
                    {
                        schemaMapping.verifiedFieldsFromValueType = true;
                        ImGearMetadataTree convertedNode = (ImGearMetadataTree)schemasNode;
                        for (int i = 0; i < convertedNode.Children.Count; i++)
                        {
                            ImGearMetadataNode child = convertedNode.Children[i];
                            if (child.Name == YBD.B(1361))
                                schemaMapping.ownSchemaTypes.Add(FindAllChildsInBagLiElement(child));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Records a schema in use: its node name, the node itself for CompareNameInFields, and the
        /// names of its rdf:Bag's direct children, which CompareNameInProperties checks against the
        /// matching description. Without an rdf:Bag child, the property list stays empty.
        /// </summary>
        private extensionTypeInfo FindAllChildsInMainTag(ImGearMetadataTree mainNode)
        {
            extensionTypeInfo infoAboutType = new extensionTypeInfo();
            infoAboutType.extensionName = (mainNode as ImGearMetadataNode).Name;
            infoAboutType.notConvertedNode = mainNode;

            var desiredNode = FindParameterByTypeInParent(mainNode, "rdf:Bag");
            if (desiredNode != null)
            {
                ImGearMetadataTree convertedNode = desiredNode as ImGearMetadataTree;
                if (convertedNode.Children != null)
                    if (convertedNode.Children.Count > 0)
                        foreach (ImGearMetadataNode valuesInBag in convertedNode.Children)
                            infoAboutType.properties.Add(valuesInBag.Name);
            }

            return infoAboutType;
        }

        /// <summary>
        /// Acts only on level-1 nodes; deeper levels fall through with no effect. Example: a
        /// level-1 'pdfaExtension:schemas' goes to findRootParameter, a level-1 'ex:Data' missing
        /// from the ifArrayItems list is recorded as a schema in use, and a listed name has its
        /// rdf:Bag children passed to proccessProperty.
        /// </summary>
        private void processMainTag(ImGearMetadataTree imGearMetadataTree, int level)
        {
            // This test comes before the ifArrayItems test; otherwise this name, which is also on
            // that list, would go to proccessProperty.
            if ((imGearMetadataTree as ImGearMetadataNode).Name == "pdfaExtension:schemas" && level == 1)
            {
                findRootParameter(imGearMetadataTree);
                return;
            }

            if (level == 1)
            {
                if (!ifArrayItems((imGearMetadataTree as ImGearMetadataNode).Name))
                {
                    var objectToBeAdded = FindAllChildsInMainTag(imGearMetadataTree);
                    schemaMapping.otherSchemaTypes.Add(objectToBeAdded);
                    return;
                }

                var desiredNode = FindParameterByTypeInParent(imGearMetadataTree, "rdf:Bag");
                if (desiredNode != null)
                {
                    ImGearMetadataTree convertedNode = (ImGearMetadataTree)desiredNode;
                    if (convertedNode.Children != null)
                        if (convertedNode.Children.Count > 0)
                            foreach (ImGearMetadataNode child in convertedNode.Children)
                                proccessProperty(child);
                }
            }
        }

        /// <summary>
        /// Depth-first walk that calls processMainTag on each subtree child before descending into
        /// it, skipping leaf children. Because processMainTag ignores every level but 1, only the
        /// root's direct subtree children lead to any work.
        /// </summary>
        void RecurseNodeTree(ImGearMetadataTree imGearMetadataTree, int level)
        {
            if (imGearMetadataTree.Children != null)
            {
                if (imGearMetadataTree.Children.Count > 0)
                {
                    for (int i = 0; i < imGearMetadataTree.Children.Count; i++)
                    {
                        if (imGearMetadataTree.Children[i] is ImGearMetadataTree)
                        {
                            processMainTag((ImGearMetadataTree)(imGearMetadataTree.Children[i]), level + 1);
                            RecurseNodeTree((ImGearMetadataTree)(imGearMetadataTree.Children[i]), level + 1);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Files an Unfixable issue under a single parent record: the first top-level record with
        /// code INCOMPLIANT_METADATA, or a new 'Metadata issues.' record when none exists. Later
        /// calls find that same parent, so all issues from this class collect under one entry in
        /// call order.
        /// </summary>
        private void RegisterIssue(ImGearPDFPreflightReportCodes code, string description)
        {
            ImGearPDFPreflightReport issueRecord = new ImGearPDFPreflightReport(code, ImGearPDFPreflightStatusCode.Unfixable, description, 0);

            ImGearPDFPreflightReport parent = null;
            if (preflightReport.Records != null)
            {
                foreach (ImGearPDFPreflightReport rep in preflightReport.Records)
                {
                    if (rep.Code == ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA)
                    {
                        parent = rep;
                        break;
                    }
                }
            }
            if (parent == null)
            {
                parent = new ImGearPDFPreflightReport(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, ImGearPDFPreflightStatusCode.Unfixable, "Metadata issues.", 0);
                // Inserting at index 0 places the metadata group ahead of any records already in
                // the report.
                preflightReport.Records.Insert(0, parent);
            }

            // The child keeps whatever code the caller passes, while the parent is always chosen
            // by code INCOMPLIANT_METADATA.
            parent.Records.Add(issueRecord);
        }

        /// <summary>
        /// Files one issue for each null name, description, category or valueType of a declared
        /// property. A present valueType must be a built-in type or a custom type declared in the
        /// same schema entry.
        /// </summary>
        private void verifySchemaMappingTable(extensionBagInfo mappTable)
        {
            foreach (var foundedProperty in mappTable.properties)
            {
                if (foundedProperty.propertyName == null)
                    RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "Missing schema name in schema mapping.");
                if (foundedProperty.description == null)
                    RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "Missing namespace prefix in schema mapping.");
                if (foundedProperty.category == null)
                    RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "Need to define namespace not a empty value.");
                if (foundedProperty.valueType == null)
                    RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "Missing properties in schema mapping.");
                else
                    checkForTypeArray(foundedProperty.valueType, mappTable, false);
            }
        }

        /// <summary>
        /// Exact, case-sensitive membership test over fifteen fixed names. A true result makes
        /// processMainTag walk the node's bag entries through proccessProperty instead of recording
        /// the node as a schema in use.
        /// </summary>
        private bool ifArrayItems(string name)
        {
            bool result = false;
            switch (name)
            {
                case "extensionSchemas":
                    {
                        result = true;
                        break;
                    }
                case "pdfaSchema:original":
                    {
                        result = true;
                        break;
                    }
                case "pdfaType:result":
                    {
                        result = true;
                        break;
                    }
                case "pdfaExtension:schemas":
                    {
                        result = true;
                        break;
                    }
                case "pdfaType:resultPropertyName":
                    {
                        result = true;
                        break;
                    }
                case "pdfaType:combineSimple":
                    {
                        result = true;
                        break;
                    }
                case "pdfaType:combineComplex":
                    {
                        result = true;
                        break;
                    }
                case "pdfaType:toplevel":
                    {
                        result = true;
                        break;
                    }
                case "pdfaType:className":
                    {
                        result = true;
                        break;
                    }
                case "pdfaType:description":
                    {
                        result = true;
                        break;
                    }
                case "pdfaType:field":
                    {
                        result = true;
                        break;
                    }
                case "pdfaType:property":
                    {
                        result = true;
                        break;
                    }
                case "pdfaType:type":
                    {
                        result = true;
                        break;
                    }
                case "pdfaType:namespaceURI":
                    {
                        result = true;
                        break;
                    }
                case "pdfaType:prefix":
                    {
                        result = true;
                        break;
                    }
            }
            return result;
        }

        /// <summary>
        /// Classifies one bag entry by comparing its name with mappingPaths. The first entry whose
        /// first segment equals the name decides; its second segment selects the structural check,
        /// and processChildTags recurses into nested entries. A name that matches no entry is
        /// queued in namesToBeVerifiedInMapping for verifySchemes.
        /// </summary>
        private void proccessProperty(ImGearMetadataNode mainNode)
        {
            bool found = false;
            foreach (var infoToVerify in mappingPaths)
            {
                // Example: 'ExtensionSchemas/schemas/Bag' splits into three parts, and only parts
                // [0] and [1] are used.
                string[] currentSplitter = infoToVerify.Split('/');
                if (mainNode.Name == currentSplitter[0])
                {
                    found = true;
                    // A one-segment entry marks the name as known without any structural check.
                    if (currentSplitter.Length <= 1)
                        break;
                    // The rdf:Seq check does not end the loop by itself; the remaining tests still
                    // run, and the break after them stops the search.
                    if (currentSplitter[1] == "rdf:Seq")
                        searchTags(mainNode);
                    if (currentSplitter[1] == YBD.B(1354))
                    {
                        checkForSeqTag(mainNode);
                        break;
                    }
                    if (currentSplitter[1] == "rdf:li")
                    {
                        processChildTags(mainNode);
                        break;
                    }
                    if (currentSplitter[1] == YBD.B(5434))
                        checkForValueAndDescription(mainNode);
                    break;
                }
            }

            if (!found)
                namesToBeVerifiedInMapping.Add(mainNode.Name);
        }

        /// <summary>
        /// Recurses into a nested entry through its YBD.B(5022) child, or through its rdf:Bag child
        /// when that is absent, handing each child back to proccessProperty. Leaves and entries
        /// with neither child are ignored, which is where the recursion ends.
        /// </summary>
        private void processChildTags(ImGearMetadataNode imGearMetadataNode)
        {
            if (imGearMetadataNode is ImGearMetadataTree)
            {
                var convertedNode = (ImGearMetadataTree)imGearMetadataNode;
                ImGearMetadataNode containerNode = FindParameterByTypeInParent(convertedNode, YBD.B(5022));
                if (containerNode == null)
                    containerNode = FindParameterByTypeInParent(convertedNode, "rdf:Bag");
                if (containerNode != null)
                {
                    var containerTree = (ImGearMetadataTree)containerNode;
                    if (containerTree.Children != null)
                        if (containerTree.Children.Count > 0)
                            foreach (ImGearMetadataNode child in containerTree.Children)
                                proccessProperty(child);
                }
            }
        }

        /// <summary>
        /// Requires the node's 'a:' text to contain a colon. Example: 'xmp:Text' splits into two
        /// parts and passes, while 'Text' or an empty string splits into one part and is reported;
        /// a node with no text is not reported.
        /// </summary>
        private void checkForValueAndDescription(ImGearMetadataNode imGearMetadataNode)
        {
            string foundedValue = FindValueInParent(imGearMetadataNode);
            if (foundedValue != null)
            {
                string[] vldx = foundedValue.Split(':');
                if (vldx.Length == 1)
                {
                    RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "Missing ':' inside value '" + imGearMetadataNode.Name);
                }
            }
        }

        /// <summary>
        /// Reports the node unless it is a tree with a direct child named YBD.B(1354); a leaf is
        /// always reported.
        /// </summary>
        private void checkForSeqTag(ImGearMetadataNode imGearMetadataNode)
        {
            bool rdf = false;
            if (imGearMetadataNode is ImGearMetadataTree)
            {
                rdf = false;
                var convertedNode = (ImGearMetadataTree)imGearMetadataNode;
                if (convertedNode.Children != null)
                    if (convertedNode.Children.Count > 0)
                        foreach (ImGearMetadataNode child in convertedNode.Children)
                            if (child.Name == YBD.B(1354))
                            {
                                rdf = true;
                                break;
                            }
            }
            if (!rdf)
                RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "Missing rdf:li element '" + imGearMetadataNode.Name);
        }

        /// <summary>
        /// Reports the node only when it is a tree without a direct child named rdf:Seq; a leaf
        /// passes because rdf starts true.
        /// </summary>
        private void searchTags(ImGearMetadataNode imGearMetadataNode)
        {
            bool rdf = true;
            if (imGearMetadataNode is ImGearMetadataTree)
            {
                rdf = false;
                var convertedNode = (ImGearMetadataTree)imGearMetadataNode;
                if (convertedNode.Children != null)
                    if (convertedNode.Children.Count > 0)
                        foreach (ImGearMetadataNode child in convertedNode.Children)
                            if (child.Name == "rdf:Seq")
                            {
                                rdf = true;
                                break;
                            }
            }

            if (!rdf)
            {
                RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "Missing rdf:li element '" + imGearMetadataNode.Name);
            }
        }

        /// <summary>
        /// Accepts a valueType that equals one of the fixed built-in names; otherwise it must name
        /// a custom type in mappTable.ownValueTypes whose description and prefix are present.
        /// isSchemaValue is false for a property's type and true for a field's type, and it selects
        /// the messages. Only property types go on to field checks, so the descent stops one level
        /// down even when a field refers to its own type, which would otherwise recurse without
        /// end.
        /// </summary>
        private void checkForTypeArray(string valueType, extensionBagInfo mappTable, bool isSchemaValue)
        {
            string[] builtInTypes =
            {
                YBD.B(7458), YBD.B(7477), YBD.B(7484), YBD.B(1354), YBD.B(7495), YBD.B(7510), YBD.B(7523), YBD.B(7548),
                YBD.B(7565), YBD.B(7588), YBD.B(7597), YBD.B(284), YBD.B(7618), YBD.B(7645), YBD.B(7660), YBD.B(7667),
                YBD.B(7682), YBD.B(7695), YBD.B(7712), YBD.B(7725), YBD.B(7746), YBD.B(7767), YBD.B(7784), YBD.B(7793),
                YBD.B(7822), "rdf:li", "rdf:Seq", YBD.B(7849), YBD.B(7874), YBD.B(7893), YBD.B(7902), YBD.B(7921),
                YBD.B(7930), YBD.B(7937), YBD.B(5434), YBD.B(7944), YBD.B(7951), YBD.B(7966)
            };
            // The match is exact and ordinal.
            foreach (string builtInType in builtInTypes)
            {
                if (valueType == builtInType)
                    return;
            }

            // Only types declared in the same schema entry count; a type declared in another entry
            // is not found here.
            foreach (var foundedType in mappTable.ownValueTypes)
            {
                if (foundedType.name == valueType)
                {
                    if (foundedType.description == null)
                    {
                        if (!isSchemaValue)
                            RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, YBD.B(7977));
                        else
                            RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "Missing required 'type' node for OTHER TAGS FROM BAG IN PDF");

                    }
                    if (foundedType.nsPrefix == null)
                    {
                        if (!isSchemaValue)
                            RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, YBD.B(8246));
                        else
                            RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, YBD.B(8357));
                    }
                    if (!isSchemaValue)
                        VerifyForFieldInformation(foundedType, mappTable);
                    // Only the first type with a matching name is checked.
                    return;
                }
            }

            // Reached when the name is neither built-in nor declared in this schema entry.
            if (isSchemaValue)
                RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, YBD.B(8511));
            else
                RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, YBD.B(8612));
        }

        /// <summary>
        /// Checks each field of a custom type for a name, description and valueType, and sends a
        /// present valueType through checkForTypeArray with isSchemaValue true.
        /// </summary>
        private void VerifyForFieldInformation(extensionValueInfo typeToVerify, extensionBagInfo mappTable)
        {
            foreach (var nodeContainingFields in typeToVerify.fields)
            {
                if (nodeContainingFields.fieldName == null)
                {
                    RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "Error: No fieldName");
                }
                if (nodeContainingFields.description == null)
                {
                    RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, YBD.B(8877));
                }
                if (nodeContainingFields.valueType == null)
                {
                    RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, YBD.B(9049));
                }
                else
                {
                    checkForTypeArray(nodeContainingFields.valueType, mappTable, true);
                }
            }
        }

        /// <summary>
        /// Runs only when at least one schema in use was recorded. All three flags from
        /// findRootParameter must be set; otherwise a single issue names the first missing level
        /// and no schema is matched. Each schema in use is then matched by exact name to the first
        /// description with that schemaName; a match needs valueType PDFA_Array before the
        /// property, type and field checks run, and no match files one issue.
        /// </summary>
        private void LastCheckBeforeVerification()
        {
            if (schemaMapping.otherSchemaTypes.Count > 0)
            {
                if (schemaMapping.verifiedExtensionsShemas)
                {
                    if (schemaMapping.verifiedValueType)
                    {
                        if (schemaMapping.verifiedFieldsFromValueType)
                        {
                            for (int i = 0; i < schemaMapping.otherSchemaTypes.Count; i++)
                            {
                                bool wasMappingSchemaFound = false;
                                for (int j = 0; j < schemaMapping.ownSchemaTypes.Count; j++)
                                {
                                    if (schemaMapping.otherSchemaTypes[i].extensionName == schemaMapping.ownSchemaTypes[j].schemaName)
                                    {
                                        wasMappingSchemaFound = true;
                                        // A description whose valueType is not PDFA_Array is
                                        // reported, and its tables are not checked.
                                        if (schemaMapping.ownSchemaTypes[j].valueType != "PDFA_Array")
                                        {
                                            RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, YBD.B(9288));
                                            break;
                                        }
                                        // Only descriptions matched by a schema in use reach these
                                        // checks; a description that no schema uses gets no table
                                        // checks.
                                        verifySchemaMappingTable(schemaMapping.ownSchemaTypes[j]); CompareNameInProperties(schemaMapping.otherSchemaTypes[i], schemaMapping.ownSchemaTypes[j]); CompareNameInFields(schemaMapping.otherSchemaTypes[i], schemaMapping.ownSchemaTypes[j]);
                                        break;
                                    }
                                }
                                if (!wasMappingSchemaFound)
                                    RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, YBD.B(9385));
                            }
                        }
                        else
                        {
                            RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "Not verified val");
                        }
                    }
                    else
                    {
                        RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "Not verified value in the bag");
                    }
                }
                else
                {
                    RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "Not found schemes in bag");
                }
            }
        }
        /// <summary>
        /// Every name in the used schema's bag must equal prefix:propertyName for some property
        /// declared in its description. Example: prefix 'ex' with declared properties 'A' and 'B'
        /// accepts bag children 'ex:A' and 'ex:B' and reports 'ex:C'.
        /// </summary>
        private void CompareNameInProperties(extensionTypeInfo typeToVerify, extensionBagInfo mappTable)
        {
            foreach (var foundedType in typeToVerify.properties)
            {
                bool wasNameFound = false;
                foreach (var valuesInValues in mappTable.properties)
                {
                    string nName = mappTable.nsPrefix + ":" + valuesInValues.propertyName;
                    if (nName == foundedType)
                    {
                        wasNameFound = true;
                        break;
                    }
                }
                if (!wasNameFound)
                    RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, "Missing 'type' Node in Fields in extension schema mapping in node '" + foundedType);
            }
        }
        /// <summary>
        /// For each declared property whose valueType names a custom type with at least one field,
        /// finds the bag child named prefix:propertyName and reports it when it has an 'a:' text
        /// child but no YBD.B(5022) child. Properties absent from the bag are skipped.
        /// </summary>
        private void CompareNameInFields(extensionTypeInfo typeToVerify, extensionBagInfo mappTable)
        {
            var convertedNode = (ImGearMetadataTree)FindParameterByTypeInParent(typeToVerify.notConvertedNode, "rdf:Bag");

            if (convertedNode != null)
            {
                foreach (var property in mappTable.properties)
                {
                    // A built-in or undeclared valueType returns null here, so only custom types
                    // with fields are examined.
                    var fFPR = mappTable.FindFieldInPType(property.valueType);
                    if (fFPR != null)
                    {
                        if (fFPR.fields.Count > 0)
                        {
                            string cName = mappTable.nsPrefix + ":" + property.propertyName;
                            var fSNTV = (ImGearMetadataTree)FindParameterByTypeInParent(convertedNode, cName);
                            if (fSNTV != null)
                            {
                                var aMV = FindParameterByTypeInParent(fSNTV, "a:");
                                var pfaAP = FindParameterByTypeInParent(fSNTV, YBD.B(5022));
                                if (aMV != null && pfaAP == null)
                                {
                                    RegisterIssue(ImGearPDFPreflightReportCodes.INCOMPLIANT_METADATA, YBD.B(9982));
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Looks up the metadata stream under the YBD.B(4201) key of the document root, stores its
        /// bytes as UTF-8 text in xmpContent, and passes the same bytes to UWB.O for the tree. A
        /// missing key, or a value that is not a stream, returns null and leaves xmpContent null.
        /// </summary>
        private ImGearMetadataNode GetXMLMetaData()
        {
            ImGearMetadataTree metadataTree = null;
            ImGearPDFBasDict root = document.GetRoot();
            ImGearPDFBasStream metadataStream = null;
            ImGearPDFAtom metadataKey = new ImGearPDFAtom(YBD.B(4201));
            if (root.Known(metadataKey))
                metadataStream = root.Get(metadataKey) as ImGearPDFBasStream;

            if (metadataStream != null)
            {
                // A read-only MemoryStream over the stream's Value bytes.
                using (Stream stream = new MemoryStream(metadataStream.Value, false))
                {
                    byte[] buffer = new byte[stream.Length];
                    stream.Read(buffer, 0, (int)stream.Length);
                    // Rewinds after the full read; without this, UWB.O would receive a stream
                    // positioned at its end.
                    stream.Seek(0L, SeekOrigin.Begin);
                    // The text is set before the length test, so an empty stream gives an empty
                    // string, which Verify treats as a bad structure.
                    xmpContent = Encoding.UTF8.GetString(buffer);
                    if (stream.Length > 0L)
                    {
                        metadataTree = UWB.O(stream);
                        // Format and tag are set only when a tree was returned.
                        if (metadataTree != null)
                        {
                            ((ImGearMetadataNode)metadataTree).Format = (ImGearMetadataFormats)13;
                            ((ImGearMetadataNode)metadataTree).Tag = 14;
                        }
                    }
                }
            }
            return metadataTree;
        }

        #endregion

        /// <summary>
        /// One declared property from a schema's pdfaSchema:property list; a null member means its
        /// node was absent, and verifySchemaMappingTable reports it.
        /// </summary>
        internal class extensionPropertyInfo
        {
            internal string propertyName;
            internal string description;
            internal string category;
            internal string valueType;
        }

        /// <summary>
        /// One field of a custom value type; VerifyForFieldInformation reports its null members.
        /// </summary>
        internal class extensionFieldsInfo
        {
            internal string fieldName;
            internal string description;
            internal string valueType;
        }

        /// <summary>
        /// One custom value type declared by a schema; name is the key that valueType strings are
        /// matched against.
        /// </summary>
        internal class extensionValueInfo
        {
            internal string name;
            internal string description;
            internal string nsPrefix;
            internal List<extensionFieldsInfo> fields = new List<extensionFieldsInfo>();
        }

        /// <summary>
        /// One schema description from the extension bag, holding its declared properties and
        /// custom value types.
        /// </summary>
        internal class extensionBagInfo
        {
            internal string schemaName;
            internal string valueType;
            internal string nsPrefix;
            internal bool hasProperties;
            internal List<extensionPropertyInfo> properties = new List<extensionPropertyInfo>();
            internal List<extensionValueInfo> ownValueTypes = new List<extensionValueInfo>();

            /// <summary>
            /// Returns the first declared type with the given name, or null, which callers read as
            /// a built-in or undeclared type.
            /// </summary>
            internal extensionValueInfo FindFieldInPType(string name)
            {
                foreach (extensionValueInfo valueInfo in ownValueTypes)
                {
                    if (valueInfo.name == name)
                        return valueInfo;
                }
                return null;
            }
        }

        /// <summary>
        /// A schema in use: a level-1 node absent from the ifArrayItems list, together with the
        /// names of its bag entries.
        /// </summary>
        internal class extensionTypeInfo
        {
            internal string extensionName;
            internal ImGearMetadataTree notConvertedNode;
            internal List<string> properties = new List<string>();
        }

        /// <summary>
        /// Everything the tree walk gathers for the later checks: three flags for how far the
        /// extension structure was found, the schema descriptions, and the schemas in use.
        /// </summary>
        internal class extensionSchemeToBeCompared
        {
            /// <summary>
            /// findRootParameter sets these in order, and a later flag is set only when the earlier
            /// ones are.
            /// </summary>
            internal bool verifiedExtensionsShemas;
            internal bool verifiedValueType;
            internal bool verifiedFieldsFromValueType;
            internal List<extensionBagInfo> ownSchemaTypes = new List<extensionBagInfo>();
            internal List<extensionTypeInfo> otherSchemaTypes = new List<extensionTypeInfo>();
        }
    }
}

/*
 * Renders a Word hyperlink into the paragraph's SVG by rendering its runs, simple fields and
 * nested hyperlinks into a new container element, then resolving the hyperlink's relationship id
 * to a URI and appending the container. A redirects para.BindingElementSubstitution to the
 * container while the children render and restores it afterwards. B writes the resolved URI onto
 * the container as an attribute.
 */
namespace XXY
{
    using System.Collections.Generic;
    using DocumentFormat.OpenXml;
    using DocumentFormat.OpenXml.Packaging;
    using DocumentFormat.OpenXml.Wordprocessing;
    using System.Xml;

    /// <summary>
    /// Functions for rendering Hyperlinks.
    /// </summary>
    internal static class HUC
    {
        /// <summary>
        ///  Render HyperLink.
        /// </summary>
        /// <param name="hyperlink">Represents a link to an external object.</param>
        /// <param name="para">Paragraph to which Hyperlink belongs to.</param>
        /// <param name="style">Run level properties.</param>
        /// <param name="page">Current page to which Hyperlink belongs to.</param>
        public static void A(Hyperlink hyperlink, NNC para, NVC style, ONC page)
        {
            JWD svg = para.BindingElement.SP;

            VCD outer = svg.CreateElement(string.Empty, JZC.B(12672), JZC.B(1060)) as VCD;

            // The current substitution is saved here because it is restored after the loop; the
            // paragraph would otherwise keep pointing at this container.
            VCD parent = para.BindingElementSubstitution;

            para.BindingElementSubstitution = outer;

            foreach (DocumentFormat.OpenXml.OpenXmlElement element in hyperlink.Elements())
            {
                Run runElement = element as Run;
                SimpleField simpleField = element as SimpleField;
                Hyperlink innerLink = element as Hyperlink;

                if (runElement != null)
                {
                    var drawingElement = ZRC.VE(runElement, para, style, page);
                }
                else if (simpleField != null)
                {
                    QPC.A(simpleField, para, style, page);
                }
                else if (innerLink != null)
                {
                    // Nested hyperlinks recurse, and each recursive call swaps in its own
                    // container and restores the previous substitution before returning.
                    A(innerLink, para, style, page);
                }
            }

            para.BindingElementSubstitution = parent;

            // An empty container is dropped, so a hyperlink with no renderable children adds
            // nothing to the paragraph.
            if (outer.ChildNodes.Count > 0)
            {
                string uri = null;
                // Three lookups are tried in order: reference relationships, external
                // relationships, then the HyperlinkRelationships list. Each later lookup runs only
                // while uri is still null. A KeyNotFoundException for an unknown id is swallowed
                // so the next lookup still runs.
                if (hyperlink.Id != null)
                {
                    try
                    {
                        var externalRelationship = page.WordDocument.MainDocumentPart.GetReferenceRelationship(hyperlink.Id);
                        if (externalRelationship != null)
                        {
                            uri = externalRelationship.Uri.ToString();
                        }
                    }
                    catch (System.Collections.Generic.KeyNotFoundException)
                    {
                    }

                    if (uri == null)
                    {
                        try
                        {
                            var externalRelationship = page.WordDocument.MainDocumentPart.GetExternalRelationship(hyperlink.Id);
                            if (externalRelationship != null)
                            {
                                uri = externalRelationship.Uri.ToString();
                            }
                        }
                        catch (System.Collections.Generic.KeyNotFoundException)
                        {
                        }
                    }

                    if (uri == null)
                    {
                        foreach (HyperlinkRelationship rel in page.WordDocument.MainDocumentPart.HyperlinkRelationships)
                        {
                            if (rel.Id == hyperlink.Id)
                            {
                                uri = rel.Uri.ToString();
                                break;
                            }
                        }
                    }

                    // If no lookup matches, the container is still appended, but without a link
                    // target.
                    if (uri != null)
                    {
                        HUC.B(outer, uri);
                    }
                }

                para.BindingElement.AppendChild(outer);
            }
        }

        /// <summary>
        /// Set href attribute for link.
        /// </summary>
        /// <param name="anchor">XmlElement to which href will be added.</param>
        /// <param name="href">Target href.</param>
        public static void B(VCD anchor, string href)
        {
            XmlAttribute attr = anchor.SP.CreateAttribute(JZC.B(4165), JZC.B(4186));

            // Only leading and trailing double quotes are removed; a target of "\"a.htm\"" becomes
            // a.htm, and inner quotes are kept.
            attr.Value = href.Trim('"');

            XmlAttribute output3 = anchor.Attributes.Append(attr);
        }
    }
}

/*
 * Locates CDA body sections by template IDs and extracts display text and identifiers from them
 * for the discrete model. Section lookup tries candidate template sets in order and requires every
 * ID in a set to appear among a section's templateId roots. Display names come from narrative text
 * linked by a code's originalText reference, or else from the code's own displayName.
 */
using System.Collections.Generic;
using System.Linq;
using System.Xml.XPath;
using GalraNo.Core.Logging;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;

namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda
{
    internal abstract partial class CdaElementsParser
    {
        protected POCD_MT000040_Section GetSectionByTemplate(POCD_MT000040_ClinicalDocument cdaData, List<string[]> templateIds)
        {
            // Select is lazy, so sets after the first one that yields a section are never
            // searched; null if none match.
            return templateIds.Select(templateId => GetSectionByTemplate(cdaData, templateId)).FirstOrDefault(section => section != null);
        }

        private POCD_MT000040_Section GetSectionByTemplate(POCD_MT000040_ClinicalDocument cdaData, string[] templateId)
        {
            Logger.Info("Getting section based on template(s) " + string.Join(", ", templateId));
            POCD_MT000040_Section foundSection = null;
            bool result = false;

            if (cdaData.Hascomponent())
            {
                Logger.Trace("Hascomponent");
                if (cdaData.component.HasstructuredBody())
                {
                    Logger.Trace("HasstructuredBody");
                    if (cdaData.component.structuredBody.Hascomponent())
                    {
                        Logger.Trace("Hascomponent");
                        foreach (var c in cdaData.component.structuredBody.Mycomponents)
                        {
                            // A section matches only if every entry of templateId equals one of
                            // its templateId roots, e.g. {"A","B"} matches roots A, B, C, while a
                            // section with only root A fails the count check first.
                            var sections = c.Mysections.Cast<POCD_MT000040_Section>().Where(section1 => section1.HastemplateId()).Where(section1 => section1.templateIdCount >= templateId.Length).Select(section => new { section, foundCount = templateId.Count(sTemplate => section.MytemplateIds.Cast<II>().Where(template => template.Hasroot()).Any(template => template.root.Value.Equals(sTemplate))) }).Where(a => a.foundCount.Equals(templateId.Length)).Select(a => a.section);
                            // Only the first matching section is taken, and the outer loop then
                            // stops, so earlier components win.
                            foreach (var poc in sections)
                            {
                                foundSection = poc;
                                result = true;
                                break;
                            }
                            if (result)
                            {
                                break;
                            }
                        }
                    }
                }
            }
            Logger.Info("Found section");
            return foundSection;
        }

        protected string GetDisplayName(CE code, POCD_MT000040_Section section)
        {
            Logger.Info("Getting display name");
            var displayName = string.Empty;
            if (code.HasoriginalText())
            {
                Logger.Trace("HasoriginalText");
                if (code.originalText.Hasreference())
                {
                    Logger.Trace("Hasreference");
                    if (code.originalText.reference.Hasvalue2())
                    {
                        Logger.Trace("Hasvalue2");
                        // A null reference value is passed on as an empty string.
                        displayName = GetValueByIdFromText(section, code.originalText.reference.value2.Value ?? "");
                        if (string.IsNullOrEmpty(displayName) && code.HasdisplayName()) displayName = code.displayName.Value;
                    }
                }
            }

            // Falls back to the code's displayName when there is no reference or the referenced
            // text is empty; yields an empty string if neither exists.
            if (string.IsNullOrEmpty(displayName) && code.HasdisplayName()) displayName = code.displayName.Value;
            Logger.Info(string.Format("Result {0}", displayName));
            return displayName;
        }

        protected string GetValueByIdFromText(POCD_MT000040_Section section, string refId)
        {
            Logger.Info(string.Format("Getting Value By Id {0} FromText", refId));
            var op = string.Empty;
            // References are fragment links, so "#prob1" becomes "prob1" before it is compared
            // with ID attributes.
            if (refId.StartsWith("#")) refId = refId.Remove(0, 1);
            if (section.Hastext())
            {
                Logger.Trace("Hastext");
                var node = section.domNode;
                var nav = node.CreateNavigator();
                // The leading // makes XPath search from the root of the navigator's document, not
                // only beneath the section node.
                string xpath = "//@ID";
                XPathNodeIterator mydom = nav.Select(xpath);
                while (mydom.MoveNext())
                {
                    if (mydom.Current != null && !mydom.Current.Value.Equals(refId)) continue;
                    if (mydom.Current == null) break;
                    // The match is an attribute, so its parent is the owning element, whose Value
                    // is the joined text of it and its descendants.
                    mydom.Current.MoveToParent();
                    op = mydom.Current.Value;
                    break;
                }
            }

            Logger.Info(string.Format("Value found {0}", op));
            return op;
        }

        protected void GetId(II id, ImportableEntity importableEntity)
        {
            Logger.Info("GetId");
            if (!id.Hasroot()) return;
            Logger.Trace("Id Has Root");
            // Root "1.2.3" with extension "45" gives "1.2.3^45"; without a root the entity stays
            // unchanged even if an extension exists.
            importableEntity.ExternalId = id.root.Value ?? "";
            if (id.Hasextension())
            {
                Logger.Trace("Id has Extension");
                importableEntity.ExternalId += string.Format("^{0}", id.extension.Value ?? "");
            }
        }
    }
}

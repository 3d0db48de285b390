namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using Core.Extensions;
    using Core.Logging;
    using Model;
    using Types.CDA_R2_NormativeWebEdition2005;

    /// <summary>
    /// Parses the Risk Indicator
    /// </summary>
    internal class RiskIndicatorParser : ProblemParser
    {
        private Lookup<ImportableDocType, string[]> lookupSectionTemplates;

        /// <summary>
        /// Mapping of Document Type to ids of Risk Indicator Sections
        /// </summary>
        internal override Lookup<ImportableDocType, string[]> LookupSectionTemplates
        {
            get
            {
                // Built once on first access and cached; only the clinical decision support alerts
                // document type maps to a risk indicator section template.
                return lookupSectionTemplates ??
                       (lookupSectionTemplates =
                           (Lookup<ImportableDocType, string[]>)new List<ImportableDocTypeSectionTemplate>
                           {
                               new ImportableDocTypeSectionTemplate
                               {
                                   DocType = ImportableDocType.ClinicalDecisionSupportAlerts,
                                   SectionTemplateIds = new[]
                                   {
                                       "1.3.6.1.4.1.19376.1.7.3.1.1.15.3.1"
                                   }
                               }
                           }.ToLookup(o => o.DocType, o => o.SectionTemplateIds));
            }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="RiskIndicatorParser" /> class.
        /// </summary>
        /// <param name="docTypes">Document Type</param>
        /// <param name="cdaData">POCD_MT000040_ClinicalDocument type passed by the caller</param>
        public RiskIndicatorParser(List<ImportableDocType> docTypes, POCD_MT000040_ClinicalDocument cdaData)
            : base(docTypes, cdaData)
        {
        }

        /// <summary>
        /// Parses the risk indicator
        /// </summary>
        /// <returns>List of Risk Indicator</returns>
        internal override List<ImportableEntity> Parse()
        {
            // Initialize list of importable entities
            var list = new List<ImportableEntity>();

            // Get all configured section templates for the doc type
            var sectionTemplates = GetSectionTemplates(DocTypes);

            // Get the risk indicator section using all possible section templates that were configured for the doc type
            var section = GetSectionByTemplate(CdaData, sectionTemplates);

            // If the section is not found
            if (section == null)
            {
                // Return the empty list back
                return list;
            }

            // Detect source of the section
            var sectionSource = DetectSource(section, true);

            // Go through list of entries
            foreach (var entry in section.Myentrys.Cast<POCD_MT000040_Entry>().Where(entry => entry.Hasorganizer()))
            {
                // And then, for each entry go through list of Risk Indicator organizers
                using (var organizer = entry.organizer)
                {
                    // Only organizers with classCode BATTERY and moodCode EVN are read; any other
                    // organizer is skipped with no entity produced.
                    Logger.Trace("Got Organizer");
                    if (!organizer.HasclassCode())
                        continue;
                    Logger.Trace("HasclassCode");
                    // The comparison is exact and case-sensitive, so "battery" is not accepted.
                    if (string.IsNullOrEmpty(organizer.classCode.Value) || organizer.classCode.Value != "BATTERY")
                        continue;
                    Logger.Trace("classCode is BATTERY");
                    if (!organizer.HasmoodCode())
                        continue;
                    Logger.Trace("HasmoodCode");
                    // Likewise moodCode must equal "EVN" exactly.
                    if (string.IsNullOrEmpty(organizer.moodCode.Value) || organizer.moodCode.Value != "EVN")
                        continue;
                    Logger.Trace("moodCode is EVN");

                    // For each organizer
                    foreach (POCD_MT000040_Component4 component in organizer.Mycomponents)
                    {
                        // Process all child observations
                        foreach (
                            POCD_MT000040_Observation observation in component.Myobservations.Cast<POCD_MT000040_Observation>())
                        {
                            // Store the Risk Indicator
                            ProcessObservation(observation, section, organizer, list, sectionSource);
                        }
                    }
                }
            }
            // Empty when the section is missing or no organizer passes the checks.
            return list;

        }
    }
}

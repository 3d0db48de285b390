/*
 * Extracts problem entries from a CDA clinical document into Problem entities for import. Parse
 * picks the problem section whose template ids are listed for the current document types, walks
 * each act in that section and the observations under it, and passes every kept observation to
 * ProcessObservation. ProcessObservation builds one Problem from the observation's text, value
 * codes, code, times, status, severity and id, and adds it to a shared result list only when it
 * has both a name and an external id. The information source found once for the section is passed
 * down and combined with the document-wide source and the observation's own source.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core.Logging;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;
namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda
{
    internal class ProblemParser : HealthIssueParser
    {
        /// <summary>
        /// Cache for LookupSectionTemplates; it stays null until the property is first read and is
        /// reused after that.
        /// </summary>
        private Lookup<ImportableDocType, string[]> lookupSectionTemplates;

        public ProblemParser(List<ImportableDocType> docTypes, POCD_MT000040_ClinicalDocument cdaData) : base(docTypes, cdaData)
        {
        }

        /// <summary>
        ///     Dictionary where key is current 'section Type from file x' 
        ///     and the value is list of template ids to search in the CDA document
        /// </summary>
        internal override Lookup<ImportableDocType, string[]> LookupSectionTemplates
        {
            get
            {
                // The lookup is built once, on first read. ToLookup groups rows that share a
                // DocType, so CcdaCarecoordination maps to three template-id arrays in list order,
                // while every other type maps to one array.
                return lookupSectionTemplates ??
                       (lookupSectionTemplates = (Lookup<ImportableDocType, string[]>)new List<ImportableDocTypeSectionTemplate>
                       {
                           new ImportableDocTypeSectionTemplate
                           {DocType = ImportableDocType.CccoPwh,
                               SectionTemplateIds = new[] {"2.16.840.1.113883.10.20.1.11"}},
                           new ImportableDocTypeSectionTemplate
                           {DocType = ImportableDocType.CccoCmsPatSumm,
                               SectionTemplateIds = new[] {"2.16.840.1.113883.3.88.11.83.103", "1.3.6.1.4.1.19376.1.5.3.1.3.6", "2.16.840.1.113883.10.20.1.11"}},
                           new ImportableDocTypeSectionTemplate
                           {DocType = ImportableDocType.CcdaTransportXdm, SectionTemplateIds = new[] {"1.3.6.1.4.1.19376.1.5.3.1.3.6", "2.16.840.1.113883.10.20.1.11"}},
                           new ImportableDocTypeSectionTemplate
                           {DocType = ImportableDocType.CcdaNysDohShin, SectionTemplateIds = new[] {"1.3.6.1.4.1.19376.1.5.3.1.3.6", "2.16.840.1.113883.10.20.1.11"}},
                           new ImportableDocTypeSectionTemplate
                           {DocType = ImportableDocType.CcdaXdr, SectionTemplateIds = new[] {"1.3.6.1.4.1.19376.1.5.3.1.3.6", "2.16.840.1.113883.10.20.1.11"}},
                           new ImportableDocTypeSectionTemplate
                           {DocType = ImportableDocType.CcdaCcd, SectionTemplateIds = new[] {"1.3.6.1.4.1.19376.1.5.3.1.3.6", "2.16.840.1.113883.10.20.1.11"}},
                           new ImportableDocTypeSectionTemplate
                           {DocType = ImportableDocType.CcdaCcda, SectionTemplateIds = new[] {"1.3.6.1.4.1.19376.1.5.3.1.3.6", "2.16.840.1.113883.10.20.1.11"}},
                           new ImportableDocTypeSectionTemplate
                           {DocType = ImportableDocType.CcdaCdaR20, SectionTemplateIds = new[] {"1.3.6.1.4.1.19376.1.5.3.1.3.6", "2.16.840.1.113883.10.20.1.11"}},
                           new ImportableDocTypeSectionTemplate
                           {DocType = ImportableDocType.CcdaCarecoordination,
                               SectionTemplateIds = new[] {"2.16.840.1.113883.10.20.22.2.5.1"}},
                           new ImportableDocTypeSectionTemplate
                           {DocType = ImportableDocType.CcdaCarecoordination, SectionTemplateIds = new[] {"2.16.840.1.113883.10.20.22.2.5"}},
                           new ImportableDocTypeSectionTemplate
                           {DocType = ImportableDocType.CcdaCarecoordination,
                               SectionTemplateIds = new[] {"2.16.840.1.113883.10.20.22.2.5", "2.16.840.1.113883.10.20.22.2.5.1"}},
                           new ImportableDocTypeSectionTemplate
                           {DocType = ImportableDocType.Ccda21, SectionTemplateIds = new[] {"1.3.6.1.4.1.19376.1.5.3.1.3.6"}}
                       }.ToLookup(o => o.DocType, o => o.SectionTemplateIds));
            }
        }

        /// <summary>
        ///     Returns list of parsed problems from cdaData
        /// </summary>
        internal override List<ImportableEntity> Parse()
        {
            // Starts empty and is returned as it is when no problem section matches, so callers
            // get an empty list rather than null.
            var foundProblems = new List<ImportableEntity>();
            List<string[]> sectionTemplates = GetSectionTemplates(DocTypes);

            // A single section is chosen from all the candidate template arrays; a null result
            // means the document has no usable problem section.
            POCD_MT000040_Section problemSection = GetSectionByTemplate(CdaData, sectionTemplates);
            if (problemSection != null)
            {
                // Go trough all acts in the Problem Section
                InformationSource sectionSource = DetectSource(problemSection, true);
                // Only entries that carry an act are visited. Each act is disposed at the end of
                // its own iteration, so nothing may keep a reference to it after
                // ProcessObservation returns.
                foreach (var entry in problemSection.Myentrys.Cast<POCD_MT000040_Entry>().Where(entry => entry.Hasact()))
                using (var act = entry.act)
                {
                    if (!ValidAct(act)) continue;

                    // Go trough all observations in the act
                    foreach (POCD_MT000040_EntryRelationship entryRelationship in act.MyentryRelationships)
                        foreach (POCD_MT000040_Observation observation in entryRelationship.Myobservations.Cast<POCD_MT000040_Observation>()
                            .Where(observation => !observation.HasPositiveNegationIndicator()))
                            ProcessObservation(observation, problemSection, act, foundProblems, sectionSource);
                }
            }

            return foundProblems;
        }

        /// <summary>
        ///     Process a valid observation from conditions section, creates an importable problem and
        ///     adds it to importableProblems list
        /// </summary>
        protected virtual void ProcessObservation(POCD_MT000040_Observation observation, POCD_MT000040_Section problemSection, dynamic act,
            List<ImportableEntity> foundProblems, InformationSource sectionSource)
        {
            // Discard observations that are not valid
            if (!ValidObservation(observation))
                return;

            // determine if we find valuable content in value field
            var problem = (observation.Hastext() && observation.text.Hasreference() && observation.text.reference.Hasvalue2() && !string.IsNullOrEmpty(observation.text.reference.value2.Value)
                               ? new Problem {Name = GetValueByIdFromText(problemSection, observation.text.reference.value2.Value),
                                              InformationSource = SelectSource(GlobalInfoSource, sectionSource, DetectSource(observation, true))}
                               : new Problem {InformationSource = SelectSource(GlobalInfoSource, sectionSource, DetectSource(observation, true))}
                          );

            // If value tag exists, read its codes
            if (observation.Hasvalue2())
            {
                // Fills problem.CodedValues from the value element. These codes are used both for
                // the exclusion check and for the fallback name.
                GetCodesFromAny(observation.value2, problem);
                // Exclude problems coded as SNOMED CT 396782006
                if (problem.CodedValues.Any(cv => cv != null && !string.IsNullOrEmpty(cv.CodeSystem) && !string.IsNullOrEmpty(cv.Code) &&
                    cv.CodeSystem == Constants.SnomedCTOid && cv.Code == "396782006"))
                    return;

                // Use the first code's name in case the value doesn't contains a 'Name'
                if (string.IsNullOrEmpty(problem.Name) && problem.CodedValues != null)
                {
                    // Takes the first code that has a name, not just the first code. For example,
                    // if the codes are [no name, "X"], the name becomes "X".
                    CodedValue codedValue = problem.CodedValues.FirstOrDefault(cv => !string.IsNullOrEmpty(cv.Name));
                    if (codedValue != null)
                        problem.Name = codedValue.Name;
                }
            }

            // Get the type and description from the 'code' tag
            if (observation.Hascode())
                GetCodes(observation.code, problem.ProblemType);

            // The act is passed through so that effective times can draw on the act as well as the
            // observation.
            ProcessEffectiveTimes(observation, problem, act);
            // Status and severity are looked up with the section as context, which lets values
            // given by reference be resolved against the section.
            GetHealthIssueStatus(problemSection, problem, observation);
            GetSeverityOfTheProblem(problemSection, problem, observation);

            // Set the entity ID. First look for the 'id' tag on the act level,
            // if not found, then look for the 'id' tag on the observation
            if (act != null && act.Hasid() && !act.id.HasnullFlavor())
            {
                Logger.Trace("Hasid");
                II id = act.id;
                GetId(id, problem);
            }
            else if (observation.Hasid() && !observation.id.HasnullFlavor())
            {
                Logger.Trace("Hasid");
                II id = observation.id;
                GetId(id, problem);
            }
            else
                Logger.Warning("Problem act has no id, so problem can not be imported");

            // This is the last gate. A problem missing its name or its external id is dropped
            // without a further message, apart from the warning logged just above when no id was
            // found.
            if (!string.IsNullOrEmpty(problem.Name) && !string.IsNullOrEmpty(problem.ExternalId))
                foundProblems.Add(problem);
        }

        /// <summary>
        ///     Get Severity Of The Problem from C-CDA
        /// </summary>
        private void GetSeverityOfTheProblem(POCD_MT000040_Section problemSection, Problem problem, POCD_MT000040_Observation observation)
        {
            // Get 'Problem Severity' if it exists
            POCD_MT000040_Observation severityObservation = GetObservationFromEntryRelationshipByTemplate(observation.MyentryRelationships, "2.16.840.1.113883.10.20.1.55");
            // With no severity observation, problem.Severity is left untouched and no error is
            // raised.
            if (severityObservation == null)
                return;

            // A new entity is assigned first so that GetCodableObservation has a target to fill
            // from the severity observation.
            problem.Severity = new ImportableCodableEntity();
            GetCodableObservation(severityObservation, problemSection, problem.Severity);
        }
    }
}

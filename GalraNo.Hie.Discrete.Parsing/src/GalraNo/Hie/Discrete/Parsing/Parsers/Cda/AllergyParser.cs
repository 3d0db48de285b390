/*
 * Builds allergy entities from the allergy section of a parsed clinical document. The section is
 * located through template IDs looked up per document type, and the lookup's keys also decide
 * whether the document parser includes this parser at all. Parse walks each act entry, then each
 * non-negated observation under it, and fills one Allergy per accepted observation. It sets the
 * name and codes, effective times, reactions, severity, status and id.
 * GetAllregyFromRootObservation resolves the name, first from the observation value's text
 * reference and then from the participant's product code. An allergy is returned only when its act
 * has an id and a name was found.
 */
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Parsers.Cda;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda
{
    internal class AllergyParser : HealthIssueParser
    {
        /// <summary>
        /// Caches the template lookup, so the list below is built on first access only.
        /// </summary>
        private Lookup<ImportableDocType, string[]> lookupSectionTemplates;

        public AllergyParser(List<ImportableDocType> docTypes,
            POCD_MT000040_ClinicalDocument cdaData) : base(docTypes, cdaData)
        {
            // The base constructor has already run with the same argument before this check.
            if (docTypes == null)
            {
                throw new ArgumentNullException("docTypes");
            }
        }

        /// <summary>
        /// Maps each document type to one or more arrays of section template IDs. Ccr appears three
        /// times, so its key groups three arrays. The cast relies on Enumerable.ToLookup returning
        /// a Lookup&lt;,&gt; instance behind its ILookup type.
        /// </summary>
        internal override Lookup<ImportableDocType, string[]> LookupSectionTemplates
        {
            get
            {
                return lookupSectionTemplates ?? (lookupSectionTemplates = (Lookup<ImportableDocType, string[]>)new List<ImportableDocTypeSectionTemplate>
                        {
                            new ImportableDocTypeSectionTemplate
                            {
                                DocType = ImportableDocType.CCD,
                                SectionTemplateIds = new []
                                {
                                    "2.16.840.1.113883.10.20.1.2"
                                }
                            },
                            new ImportableDocTypeSectionTemplate
                            {
                                DocType = ImportableDocType.CCDA,
                                SectionTemplateIds = new []
                                {
                                    "2.16.840.1.113883.3.88.11.83.102"
                                }
                            },
                            new ImportableDocTypeSectionTemplate
                            {
                                DocType = ImportableDocType.Soap,
                                SectionTemplateIds = new []
                                {
                                    "1.3.6.1.4.1.19376.1.5.3.1.3.13",
                                    "2.16.840.1.113883.10.20.1.2"
                                }
                            },
                            new ImportableDocTypeSectionTemplate
                            {
                                DocType = ImportableDocType.NglSoap,
                                SectionTemplateIds = new []
                                {
                                    "1.3.6.1.4.1.19376.1.5.3.1.3.13",
                                    "2.16.840.1.113883.10.20.1.2"
                                }
                            },
                            new ImportableDocTypeSectionTemplate
                            {
                                DocType = ImportableDocType.EccerDoc,
                                SectionTemplateIds = new []
                                {
                                    "1.3.6.1.4.1.19376.1.5.3.1.3.13",
                                    "2.16.840.1.113883.10.20.1.2"
                                }
                            },
                            new ImportableDocTypeSectionTemplate
                            {
                                DocType = ImportableDocType.EccerTransition,
                                SectionTemplateIds = new []
                                {
                                    "1.3.6.1.4.1.19376.1.5.3.1.3.13",
                                    "2.16.840.1.113883.10.20.1.2"
                                }
                            },
                            new ImportableDocTypeSectionTemplate
                            {
                                DocType = ImportableDocType.PAT,
                                SectionTemplateIds = new []
                                {
                                    "1.3.6.1.4.1.19376.1.5.3.1.3.13",
                                    "2.16.840.1.113883.10.20.1.2"
                                }
                            },
                            new ImportableDocTypeSectionTemplate
                            {
                                DocType = ImportableDocType.MUSE,
                                SectionTemplateIds = new []
                                {
                                    "1.3.6.1.4.1.19376.1.5.3.1.3.13",
                                    "2.16.840.1.113883.10.20.1.2"
                                }
                            },
                            new ImportableDocTypeSectionTemplate
                            {
                                DocType = ImportableDocType.Ccr,
                                SectionTemplateIds = new []
                                {
                                    "2.16.840.1.113883.10.20.22.2.6.1"
                                }
                            },
                            new ImportableDocTypeSectionTemplate
                            {
                                DocType = ImportableDocType.Ccr,
                                SectionTemplateIds = new []
                                {
                                    "2.16.840.1.113883.10.20.22.2.6"
                                }
                            },
                            new ImportableDocTypeSectionTemplate
                            {
                                DocType = ImportableDocType.Ccr,
                                SectionTemplateIds = new []
                                {
                                    "2.16.840.1.113883.10.20.22.2.6", "2.16.840.1.113883.10.20.22.2.6.1"
                                }
                            }
                        }
                    .ToLookup(o => o.DocType, o => o.SectionTemplateIds));
            }
        }

        /// <summary>
        /// Returns an empty list when no matching section is found. Otherwise the result can hold
        /// several allergies per act, one for each accepted observation under it.
        /// </summary>
        internal override List<ImportableEntity> Parse()
        {
            var allergies = new List<ImportableEntity>();

            var sectionTemplateIds = GetSectionTemplates(DocTypes);

            var allergy_Section = GetSectionByTemplate(CdaData, sectionTemplateIds);
            if (allergy_Section != null)
            {
                // The section-level source is computed once. Per observation it is combined with
                // the global and observation sources through SelectSource.
                var sectionSource = DetectSource(allergy_Section, true);

                // Entries without an act are filtered out before the try block, so only acts that
                // exist are disposed.
                foreach (var entryObject in allergy_Section.Myentrys.Cast<POCD_MT000040_Entry>().Where(entry => entry.Hasact()))
                {
                    var allergyAct = entryObject.act;
                    // The finally block also runs on each continue, so an act skipped by ValidAct
                    // is still disposed.
                    try
                    {
                        if (!ValidAct(allergyAct))
                        {
                            continue;
                        }

                        foreach (var entryRelationship in allergyAct.MyentryRelationships)
                        {
                            // Observations whose negation indicator is set are skipped entirely
                            // and produce no allergy.
                            foreach (var observation in entryRelationship.Myobservations.Cast<POCD_MT000040_Observation>().Where(observation => !observation.HasPositiveNegationIndicator()))
                            {
                                if (!ValidObservation(observation))
                                {
                                    continue;
                                }

                                // An observation is accepted when its code system differs from the
                                // listed one, whatever its code. Under the listed system it is
                                // accepted only for one of the three listed codes. For example,
                                // listed system with code "59037007" is accepted, while listed
                                // system with any other code is skipped without logging.
                                if (!observation.code.codeSystem.Value.Equals("2.16.840.1.113883.6.96") || observation.code.code.Value.Equals("416098002") ||
                                    observation.code.code.Value.Equals("59037007") || observation.code.code.Value.Equals("419511003"))
                                {
                                    Logger.Trace(string.Format("Hascode and it is drug allergy/intolerance using {0}", observation.code.codeSystem.Value));
                                    var observationSource = DetectSource(observation, true);
                                    // IsIntolerance is true only for the listed system combined
                                    // with code "59037007". Any other accepted observation is left
                                    // as false.
                                    var allergy = new Allergy
                                                    {
                                                        InformationSource = SelectSource(GlobalInfoSource, sectionSource, observationSource),
                                                        IsIntolerance = observation.code.codeSystem.Value.Equals("2.16.840.1.113883.6.96") && observation.code.code.Value.Equals("59037007")
                                                    };

                                    // The name and codes are filled before the times, reactions
                                    // and severity that follow.
                                    GetAllregyFromRootObservation(observation, allergy_Section, allergy);
                                    ProcessEffectiveTimes(observation, allergy, allergyAct);

                                    // If Ccr appears anywhere in DocTypes, the Ccr template ID is
                                    // used for every document, even when other types are also
                                    // configured.
                                    var reactionTemplateId = DocTypes.Contains(ImportableDocType.Ccr) ? "2.16.840.1.113883.10.20.22.4.9" : "2.16.840.1.113883.10.20.1.54";

                                    var reactionObservations = GetObservationsFromEntryRelationshipByTemplate(observation.MyentryRelationships, reactionTemplateId);
                                    // Reaction stays null when no matching observation exists.
                                    // Otherwise each matching observation becomes one
                                    // AllergyReaction, in document order.
                                    if (reactionObservations != null && reactionObservations.Any())
                                    {
                                        allergy.Reaction = new MultipleAllergyReactions();
                                        foreach (var reactionObservation in reactionObservations)
                                        {
                                            var allergyReaction = new AllergyReaction();
                                            GetCodableObservation(reactionObservation, allergy_Section, allergyReaction);
                                            allergy.Reaction.Reactions.Add(allergyReaction);
                                        }
                                    }

                                    var severityReactionTemplateId = DocTypes.Contains(ImportableDocType.Ccr) ? "2.16.840.1.113883.10.20.22.4.8" : "2.16.840.1.113883.10.20.1.55";

                                    // Only a single severity observation is read, unlike
                                    // reactions, which may be several.
                                    var severityReaction = GetObservationFromEntryRelationshipByTemplate(observation.MyentryRelationships, severityReactionTemplateId);
                                    if (severityReaction != null)
                                    {
                                        allergy.SeverityOfReaction = new SeverityOfReaction();
                                        GetCodableObservation(severityReaction, allergy_Section, allergy.SeverityOfReaction);
                                    }

                                    GetHealthIssueStatus(allergy_Section, allergy, observation);

                                    // An act without an id drops every allergy built from it,
                                    // after all the work above.
                                    if (allergyAct.Hasid())
                                    {
                                        Logger.Trace("Hasid");
                                        var observationAct_ii_identifies = allergyAct.id;

                                        GetId(observationAct_ii_identifies, allergy);
                                        // An allergy whose act has an id but whose name is still
                                        // empty is dropped without a log message.
                                        if (!string.IsNullOrEmpty(allergy.Name))
                                        {
                                            allergies.Add(allergy);
                                        }
                                    }
                                    else
                                    {
                                        Logger.Warning("Allergy act has no id, so allergy can not be imported");
                                    }
                                }
                            }
                        }
                    }
                    finally
                    {
                        // Disposing here releases the act whether it was processed, skipped or
                        // threw.
                        if (allergyAct != null)
                        {
                            allergyAct.Dispose();
                        }
                    }
                }
            }

            return allergies;
        }

        /// <summary>
        /// Name precedence works like this: the value's text reference sets a first name, a
        /// non-empty product display name overwrites it, and the product code's text reference is
        /// tried only if the name is still empty. For example, a value reference giving "A" and a
        /// display name "B" yield "B". An empty display name keeps "A".
        /// </summary>
        private void GetAllregyFromRootObservation(POCD_MT000040_Observation observation, POCD_MT000040_Section allergySection, Allergy allergy)
        {
            if (observation.Hasvalue2())
            {
                Logger.Trace("Hasvalue2");
                if (observation.value2.HasoriginalText())
                {
                    Logger.Trace("HasoriginalText");
                    // Only the first originalText element is read.
                    var QualifiedEntityNameRef_ED_originalText = observation.value2.GetoriginalTextAt(0);
                    if (QualifiedEntityNameRef_ED_originalText.Hasreference())
                    {
                        Logger.Trace("Hasreference");
                        if (QualifiedEntityNameRef_ED_originalText.reference.Hasvalue2())
                        {
                            Logger.Trace("Hasvalue2");
                            // A null reference becomes an empty string before the lookup. An empty
                            // lookup result leaves Name unchanged.
                            var SectionText_ED_reference_value = QualifiedEntityNameRef_ED_originalText.reference.value2.Value ?? "";

                            var allergyText = GetValueByIdFromText(allergySection, SectionText_ED_reference_value);
                            if (!string.IsNullOrEmpty(allergyText))
                            {
                                allergy.Name = allergyText;
                            }
                        }
                    }
                }
            }

            // Each guard below stops at the first missing element or unexpected code. The codes
            // are compared exactly and case-sensitively, and null values count as a mismatch. Any
            // name from the value step survives an early return.
            if (!observation.Hasparticipant())
            {
                return;
            }

            Logger.Trace("Hasparticipant");
            if (!observation.participant.HastypeCode())
            {
                return;
            }

            Logger.Trace("HastypeCode");
            if (!(observation.participant.typeCode.Value ?? "").Equals("CSM"))
            {
                return;
            }

            Logger.Trace("CSM");
            if (!observation.participant.HasparticipantRole())
            {
                return;
            }

            Logger.Trace("HasparticipantRole");
            if (!observation.participant.participantRole.HasclassCode())
            {
                return;
            }

            Logger.Trace("HasclassCode");
            if (!(observation.participant.participantRole.classCode.Value ?? "").Equals("MANU"))
            {
                return;
            }

            Logger.Trace("MANU");
            if (!observation.participant.participantRole.HasplayingEntity())
            {
                return;
            }

            Logger.Trace("HasplayingEntity");
            if (!observation.participant.participantRole.playingEntity.HasclassCode())
            {
                return;
            }

            Logger.Trace("HasclassCode");
            if (!(observation.participant.participantRole.playingEntity.classCode.Value ?? "").Equals("MMAT"))
            {
                return;
            }

            Logger.Trace("MMAT");
            if (!observation.participant.participantRole.playingEntity.Hascode())
            {
                return;
            }

            Logger.Trace("Hascode");
            // Codes are recorded as soon as the participant chain matches, even if no name is
            // found afterwards.
            GetCodes(observation.participant.participantRole.playingEntity.code, allergy, allergySection);

            if (observation.participant.participantRole.playingEntity.code.HasdisplayName())
            {
                Logger.Trace("HasdisplayName");
                if (!string.IsNullOrEmpty(observation.participant.participantRole.playingEntity.code.displayName.Value))
                {
                    allergy.Name = observation.participant.participantRole.playingEntity.code.displayName.Value;
                }
            }

            // Stops here so that a name already set, from either the display name or the value
            // step, is not replaced by the text lookup.
            if (!string.IsNullOrEmpty(allergy.Name))
            {
                return;
            }

            if (!observation.participant.participantRole.playingEntity.code.HasoriginalText())
            {
                return;
            }

            Logger.Trace("HasoriginalText");
            // The originalText object is disposed when the block exits, including through the
            // early returns inside it.
            using (var QualifiedEntityNameRef_ED_originalText = observation.participant.participantRole.playingEntity.code.GetoriginalTextAt(0))
            {
                if (!QualifiedEntityNameRef_ED_originalText.Hasreference())
                {
                    return;
                }

                Logger.Trace("Hasreference");
                if (!QualifiedEntityNameRef_ED_originalText.reference.Hasvalue2())
                {
                    return;
                }

                Logger.Trace("Hasvalue2");
                var SectionText_ED_reference_value = QualifiedEntityNameRef_ED_originalText.reference.value2.Value ?? "";
                var text = GetValueByIdFromText(allergySection, SectionText_ED_reference_value);
                if (!string.IsNullOrEmpty(text))
                {
                    allergy.Name = text;
                }
            }
        }
    }
}

/*
 * Turns the entries of one CDA procedures section into Model.Procedure objects. Parse picks the
 * section template IDs for the requested document types, finds the matching section, and walks
 * every procedure in its entries that has no positive negation indicator. For each one it fills
 * the name, codes, dates, ID, status, priority, sites, performer and reasons, using
 * ManageEffectiveTimes and AssignPerformer as helpers. The found section is passed to the code and
 * text lookups so that references inside a procedure are resolved against that section. A
 * procedure with no ID is skipped at once, and one that still has no name at the end is dropped.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using GalraNo.Core.Extensions;
using GalraNo.Core.Logging;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Model.ExtensionMethods;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;

namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda
{
    /// <summary>
    /// Both Parse and LookupSectionTemplates are overridable. AnesthesiaAsProcedureParser replaces
    /// both and still calls this Parse.
    /// </summary>
    internal class ProcedureParser : CdaSectionParser
    {
        /// <summary>
        /// Holds the document types the caller asked for; they select which section template IDs
        /// are searched. Subclasses also read this list to decide whether to parse at all.
        /// </summary>
        protected readonly List<ImportableDocType> DocTypes;

        public ProcedureParser(List<ImportableDocType> docTypes, POCD_MT000040_ClinicalDocument cdaData) : base(cdaData)
        {
            // Null is refused here so that Parse and subclass overrides can use DocTypes without
            // checks. An empty list is accepted.
            if (docTypes == null)
                throw new ArgumentNullException("docTypes");
            DocTypes = docTypes;
        }

        #region Overrides of Parser

        internal override List<ImportableEntity> Parse()
        {
            // Stays empty, and is returned as such, when no matching section exists or no
            // procedure passes the checks below.
            var parsedProcedures = new List<ImportableEntity>();

            Logger.Info("Parsing Procedures");

            // The template IDs depend on DocTypes together with whatever LookupSectionTemplates
            // the runtime class supplies.
            var templates = GetSectionTemplates(DocTypes);

            var cdaProcedures =
                GetSectionByTemplate(CdaData, templates);

            // A null section means no template matched. Only a log line results, not an error.
            if (cdaProcedures != null)
            {
                // The section-level source is detected once and reused for every procedure. Each
                // procedure's own source is detected separately, and SelectSource chooses among
                // the document-wide, section and procedure values.
                var globalSource = DetectSource(cdaProcedures, true);
                // Every entry is scanned, and an entry may hold several procedures. Procedures
                // whose negation indicator is set to true are filtered out before any work is
                // done.
                foreach (POCD_MT000040_Entry entry in
                    cdaProcedures.Myentrys)
                    foreach (POCD_MT000040_Procedure procedure in
                        entry.Myprocedures.Cast<POCD_MT000040_Procedure>()
                            .Where(proc => !proc.HasPositiveNegationIndicator()))
                    {
                        var localSource = DetectSource(procedure, true);

                        var procedureObject = new Model.Procedure
                        {
                            InformationSource = SelectSource(GlobalInfoSource, globalSource, localSource)
                        };

                        // The name comes first from the narrative: the reference value is looked
                        // up as an ID in the section's text. Each Has check guards the next member
                        // access in the chain.
                        if (procedure.Hastext() && procedure.text.Hasreference() && procedure.text.reference.Hasvalue() &&
                            !string.IsNullOrEmpty(procedure.text.reference.value2.Value))
                        {
                            procedureObject.Name = GetValueByIdFromText(cdaProcedures,
                                procedure.text.reference.value2.Value);
                        }

                        if (procedure.Hascode())
                        {
                            GetCodes(procedure.code, procedureObject, cdaProcedures);
                            // Coded names are only a fallback. When both exist, the text-reference
                            // name wins, and here the first coded value with a non-empty Name is
                            // taken.
                            if (procedureObject.Name.IsNullOrEmpty())
                            {
                                CodedValue firstOrDefault = procedureObject.CodedValues.FirstOrDefault(
                                    cv => !string.IsNullOrEmpty(cv.Name));
                                if (firstOrDefault != null)
                                    procedureObject.Name = firstOrDefault.Name;
                            }
                        }

                        if (procedure.HaseffectiveTime())
                        {
                            Logger.Trace("HaseffectiveTime");

                            ManageEffectiveTimes(procedure, procedureObject);
                        }

                        // An ID is required. The continue drops the procedure before status,
                        // sites, performer or reasons are read, so an unidentified procedure never
                        // reaches parsedProcedures even if it has a name.
                        if (procedure.Hasid())
                        {
                            Logger.Trace("Hasid");
                            POCD_MT000040_Procedure procElement = procedure;
                            GetId(procElement.id, procedureObject);
                        }
                        else
                        {
                            Logger.Warning("Procedure has no external ID so it can not be imported");
                            continue;
                        }

                        // Status and priority are set only from non-empty code values and
                        // otherwise keep their defaults.
                        if (procedure.HasstatusCode() && procedure.statusCode.Hascode() &&
                            !string.IsNullOrEmpty(procedure.statusCode.code.Value))
                        {
                            Logger.Trace("HasstatusCode");
                            procedureObject.Status = procedure.statusCode.code.Value;
                        }

                        if (procedure.HaspriorityCode() && procedure.priorityCode.Hascode() &&
                            !string.IsNullOrEmpty(procedure.priorityCode.code.Value))
                        {
                            Logger.Trace("HaspriorityCode");
                            procedureObject.Priority = procedure.priorityCode.code.Value;
                        }

                        if (procedure.HasapproachSiteCode())
                        {
                            Logger.Trace("HasapproachSiteCode");
                            POCD_MT000040_Procedure procElement = procedure;
                            // A fresh codable entity is created only when the site exists, so
                            // ApproachSite and TargetSite keep their defaults when absent.
                            procedureObject.ApproachSite = new ImportableCodableEntity();
                            GetCodes(procElement.approachSiteCode, procedureObject.ApproachSite, cdaProcedures);
                        }

                        if (procedure.HastargetSiteCode())
                        {
                            Logger.Trace("HastargetSiteCode");
                            POCD_MT000040_Procedure procElement = procedure;
                            procedureObject.TargetSite = new ImportableCodableEntity();
                            GetCodes(procElement.targetSiteCode, procedureObject.TargetSite, cdaProcedures);
                        }

                        // The performer is kept only when typeCode is exactly "PRF" (ordinal,
                        // case-sensitive Equals) and an assignedEntity is present; any other type
                        // code leaves Performer unset.
                        if (procedure.Hasperformer() && procedure.performer.HastypeCode() &&
                            !string.IsNullOrEmpty(procedure.performer.typeCode.Value) &&
                            procedure.performer.typeCode.Value.Equals("PRF") && procedure.performer.HasassignedEntity())
                        {
                            procedureObject.Performer = new Performer();
                            AssignPerformer(procedureObject.Performer, procedure.performer.assignedEntity);
                        }
                        // A reason must be an entryRelationship with typeCode "RSON" whose act has
                        // classCode "ACT" and moodCode "EVN". Each matching act adds one entry, so
                        // several reasons can accumulate in order.
                        foreach (POCD_MT000040_EntryRelationship entryRelationship in procedure.MyentryRelationships.Cast<POCD_MT000040_EntryRelationship>()
                       .Where(entryRelationship => entryRelationship.HastypeCode() &&
                            !(string.IsNullOrEmpty(entryRelationship.typeCode.Value)) &&
                            (entryRelationship.typeCode.Value.Equals("RSON")))
                       .Where(entryRelationship => (entryRelationship.Hasact() &&
                            (entryRelationship.act.HasclassCode() && (!(string.IsNullOrEmpty(entryRelationship.act.classCode.Value)) && entryRelationship.act.classCode.Value.Equals("ACT"))) &&
                            (entryRelationship.act.HasmoodCode() && (!(string.IsNullOrEmpty(entryRelationship.act.moodCode.Value)) &&
                            entryRelationship.act.moodCode.Value.Equals("EVN")))))){
                            // An act that passes the filters but has no code adds nothing.
                            if (entryRelationship.act.Hascode())
                            {
                                var result = new ImportableCodableEntity();
                                GetCodes(entryRelationship.act.code, result, cdaProcedures);
                                procedureObject.Reasons.Add(result);
                            }
                        }

                        // The name is the final gate: a procedure with an ID, codes and dates is
                        // still discarded if neither the text reference nor any coded value gave
                        // it a name.
                        if (!procedureObject.Name.IsNullOrEmpty())
                            parsedProcedures.Add(procedureObject);
                    }
            }
            else
            {
                Logger.Info("Procedures section is not present");
            }

            return parsedProcedures;
        }

        /// <summary>
        /// Copies identity, name, address and phones from a CDA assigned entity onto the performer.
        /// Each part is optional and is skipped when absent or null-flavored, so a bare
        /// assignedEntity yields an empty Performer.
        /// </summary>
        private void AssignPerformer(Performer ngEntity, POCD_MT000040_AssignedEntity hl7Entity)
        {
            Logger.Trace("AssignPerformer");
            // The ID is built from root and extension. For example, root "1.2" with extension "77"
            // gives "1.2^77", and root alone gives "1.2". Without a usable root no ID is set, even
            // when an extension exists.
            if (hl7Entity.Hasid() && !hl7Entity.id.HasnullFlavor() && hl7Entity.id.Hasroot() &&
                !String.IsNullOrEmpty(hl7Entity.id.root.Value))
            {
                ngEntity.Id = hl7Entity.id.root.Value;

                Logger.Trace("Got root");

                if (hl7Entity.id.Hasextension() && !String.IsNullOrEmpty(hl7Entity.id.@extension.Value))
                {
                    Logger.Trace("Got Extension");

                    ngEntity.Id += String.Format("^{0}", hl7Entity.id.@extension.Value);
                }
            }


            // The name is converted only when neither the person nor the name carries a
            // nullFlavor.
            if (hl7Entity.HasassignedPerson() && !hl7Entity.assignedPerson.HasnullFlavor() &&
                hl7Entity.assignedPerson.Hasname() && !hl7Entity.assignedPerson.name.HasnullFlavor())
            {
                Logger.Trace("Got Name");

                ngEntity.Name = hl7Entity.assignedPerson.name.ToModel();
            }

            if (hl7Entity.Hasaddr() && hl7Entity.addr != null && !hl7Entity.addr.HasnullFlavor())
            {
                Logger.Trace("Got Address");

                ngEntity.Address = hl7Entity.addr.ToModel();
            }

            // Phones is replaced by a new list that keeps only telecoms with no nullFlavor, a
            // non-empty use and a non-empty value. If none qualify, the list is empty rather than
            // null.
            if (hl7Entity.Hastelecom())
            {
                Logger.Trace("Got telecom");

                ngEntity.Phones = hl7Entity.Mytelecoms.Cast<TEL>().Where(t => t != null && !t.HasnullFlavor() && t.Hasuse() &&
                                                                              !string.IsNullOrEmpty(t.use.Value) &&
                                                                              t.Hasvalue2() &&
                                                                              !string.IsNullOrEmpty(t.value2.Value))
                    .Select(t => new Phone { Number = t.value2.Value, Use = t.use.Value })
                    .ToList();
            }
        }

        /// <summary>
        /// Reads every effectiveTime element in order, so a later low or high overwrites what an
        /// earlier element set. The fallback string passed to LoadAsDateTime is the
        /// ReturnIfNotParsed.Min option.
        /// </summary>
        private void ManageEffectiveTimes(POCD_MT000040_Procedure procElement, Model.Procedure procedure)
        {
            foreach (SXCM_TS effTimes in procElement.MyeffectiveTimes)
            {
                if (effTimes.Haslow())
                {
                    Logger.Trace("HasLow");
                    if (effTimes.low.Hasvalue2() && !String.IsNullOrEmpty(effTimes.low.value2.Value))
                    {
                        procedure.DateStarted =
                            (effTimes.Getlow().value2.Value.LoadAsDateTime(Extensions.ReturnIfNotParsed.Min));
                    }
                }

                if (effTimes.Hashigh())
                {
                    Logger.Trace("Hashigh");
                    if (effTimes.high.Hasvalue2() && !String.IsNullOrEmpty(effTimes.high.value2.Value))
                    {
                        procedure.DateStopped =
                            (effTimes.Gethigh().value2.Value.LoadAsDateTime(Extensions.ReturnIfNotParsed.Min));
                    }
                }

                // A bare value counts as the start only if no start has been set yet. For example,
                // with elements [value X] then [low Y], X is set first and Y then overwrites it;
                // with [low Y] then [value X], Y stays.
                if (effTimes.Hasvalue2() && !procedure.DateStarted.HasValue)
                {
                    Logger.Trace("Hasvalue2");
                    if (!String.IsNullOrEmpty(effTimes.value2.Value))
                        procedure.DateStarted =
                            (effTimes.value2.Value.LoadAsDateTime(Extensions.ReturnIfNotParsed.Min));
                }
            }
        }

        #endregion

        #region Implementation of CdaSectionParser

        /// <summary>
        /// Caches the template table; it is filled on first read of LookupSectionTemplates.
        /// </summary>
        private Lookup<ImportableDocType, string[]> lookupSectionTemplates;

        internal override Lookup<ImportableDocType, string[]> LookupSectionTemplates
        {
            get
            {
                // The first read builds the lookup and stores it, and later reads return the same
                // instance. ARADPsySocialAssessment appears three times, so that key yields three
                // arrays in the order listed.
                return lookupSectionTemplates ??
                       (lookupSectionTemplates =
                           (Lookup<ImportableDocType, string[]>)new List<ImportableDocTypeSectionTemplate>
                           {
                               new ImportableDocTypeSectionTemplate
                               {
                                   DocType = ImportableDocType.DischargeSummary,
                                   SectionTemplateIds = new[]
                                          {
                                              "2.16.840.1.113883.10.20.1.12"
                                          }
                               },
                               new ImportableDocTypeSectionTemplate
                               {
                                   DocType = ImportableDocType.AvsHospitalDischarge,
                                   SectionTemplateIds = new[]
                                          {
                                              "2.16.840.1.113883.3.88.11.83.108"
                                          }
                               },
                               new ImportableDocTypeSectionTemplate
                               {
                                   DocType = ImportableDocType.CcdaAmbulatorySummary,
                                   SectionTemplateIds= new[]
                                     {
                                         "1.3.6.1.4.1.19376.1.5.3.1.3.11",
                                         "2.16.840.1.113883.10.20.1.12"
                                     }
                               },
                               new ImportableDocTypeSectionTemplate
                               {
                                   DocType = ImportableDocType.CcdaCcd,
                                   SectionTemplateIds= new[]
                                     {
                                         "1.3.6.1.4.1.19376.1.5.3.1.3.11",
                                         "2.16.840.1.113883.10.20.1.12"
                                     }
                               },
                               new ImportableDocTypeSectionTemplate
                               {
                                   DocType = ImportableDocType.CcdaConsultationNote,
                                   SectionTemplateIds= new[]
                                     {
                                         "1.3.6.1.4.1.19376.1.5.3.1.3.11",
                                         "2.16.840.1.113883.10.20.1.12"
                                     }
                               },
                               new ImportableDocTypeSectionTemplate
                               {
                                   DocType = ImportableDocType.CcdaDischargeSummary,
                                   SectionTemplateIds= new[]
                                     {
                                         "1.3.6.1.4.1.19376.1.5.3.1.3.11",
                                         "2.16.840.1.113883.10.20.1.12"
                                     }
                               },
                               new ImportableDocTypeSectionTemplate
                               {
                                   DocType = ImportableDocType.SsaHistoryAndPhysicalExam,
                                   SectionTemplateIds = new[]
                                        {
                                            "1.3.6.1.4.1.19376.1.5.3.1.3.11",
                                            "2.16.840.1.113883.10.20.1.12"
                                        }
                               },
                               new ImportableDocTypeSectionTemplate
                               {
                                   DocType = ImportableDocType.SsaProcedureNote,
                                   SectionTemplateIds = new[]
                                        {
                                            "1.3.6.1.4.1.19376.1.5.3.1.3.11",
                                            "2.16.840.1.113883.10.20.1.12"
                                        }
                               },
                               new ImportableDocTypeSectionTemplate{ DocType = ImportableDocType.ARADPsySocialAssessment, SectionTemplateIds = new[] { "2.16.840.1.113883.10.20.22.2.7" }},
                               new ImportableDocTypeSectionTemplate{ DocType = ImportableDocType.ARADPsySocialAssessment, SectionTemplateIds = new[] { "2.16.840.1.113883.10.20.22.2.7.1" }},
                               new ImportableDocTypeSectionTemplate{ DocType = ImportableDocType.ARADPsySocialAssessment, SectionTemplateIds = new[] { "2.16.840.1.113883.10.20.22.2.7", "2.16.840.1.113883.10.20.22.2.7.1" }},
                               new ImportableDocTypeSectionTemplate {DocType = ImportableDocType.VAmbHealthSummaryContinuityOfCareDocumentHealthSummarySection,SectionTemplateIds = new[] {"1.3.6.1.4.1.19376.1.5.3.1.1.13.2.11"}}
                           }.ToLookup(o => o.DocType, o => o.SectionTemplateIds));
            }
        }

        #endregion
    }
}

/*
 * Holds the shared checks and field-filling steps for parsers that read problems, allergies and
 * similar health issues out of CDA entries. Subclasses pass in their document types, which decide
 * which status template is searched for. The static validators screen acts and observations first.
 * The instance methods then fill the dates from effectiveTime and set a status from a nested
 * observation.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;

namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda
{
    /// <summary>
    ///     This class contains the most common funtionalities used to parse available health issue(problem, allergy, medication) from CDA documents
    /// </summary>
    internal abstract class HealthIssueParser : CdaSectionParser
    {
        #region Fields

        /// <summary>
        /// Stored as passed, not copied. Whether it contains CCD picks the status template id in
        /// GetHealthIssueStatus.
        /// </summary>
        protected readonly List<ImportableDocType> DocTypes;

        #endregion Fields

        #region Constructors

        protected HealthIssueParser(List<ImportableDocType> docTypes, POCD_MT000040_ClinicalDocument cdaData)
            : base(cdaData)
        {
            if (docTypes == null)
                throw new ArgumentNullException("docTypes");

            DocTypes = docTypes;
        }

        #endregion Constructors

        #region Methods

        protected static bool ValidAct(POCD_MT000040_Act act)
        {
            // Passes only when classCode is exactly ACT and moodCode is exactly EVN, compared
            // case-sensitively. Any missing attribute fails the check.
            if (!act.HasclassCode())
                return false;
            Logger.Trace("HasclassCode");

            if (string.IsNullOrEmpty(act.classCode.Value) || (act.classCode.Value != "ACT"))
                return false;
            Logger.Trace("classCode is ACT");

            if (!act.HasmoodCode())
                return false;
            Logger.Trace("HasmoodCode");

            if (string.IsNullOrEmpty(act.moodCode.Value) || (act.moodCode.Value != "EVN"))
                return false;
            Logger.Trace("moodCode is EVN");

            return true;
        }

        /// <summary>
        ///     This verifies that a valid Observation is contained in the Act included in the Problem Section analized
        /// </summary>
        protected static bool ValidObservation(POCD_MT000040_Observation observation)
        {
            // Accepts only classCode COND or OBS. It then requires a code element that carries
            // both a non-empty code and a non-empty codeSystem.
            if (!observation.HasclassCode())
                return false;
            Logger.Trace("HasclassCode");

            if (string.IsNullOrEmpty(observation.classCode.Value) ||
                (!observation.classCode.Value.Equals("COND") && !observation.classCode.Value.Equals("OBS")))
                return false;
            Logger.Trace("classCode COND or OBS");

            if (!observation.Hascode())
                return false;
            Logger.Trace("Hascode");

            if (!observation.code.Hascode())
                return false;
            if (observation.code.code == null)
                return false;
            if (string.IsNullOrEmpty(observation.code.code.Value))
                return false;
            if (!observation.code.HascodeSystem() || (observation.code.codeSystem == null) ||
                string.IsNullOrEmpty(observation.code.codeSystem.Value))
                return false;

            return true;
        }

        protected void ProcessEffectiveTimes(POCD_MT000040_Observation observation, HealthIssue healthIssue, dynamic act)
        {
            // act is dynamic, so HaseffectiveTime and effectiveTime are resolved at run time on
            // whatever object is passed. A null act skips straight to the observation.
            if (act != null && act.HaseffectiveTime())
            {
                Logger.Trace("HaseffectiveTime");
                AddEffectiveTimeToHealthIssue(act.effectiveTime, healthIssue);
            }

            // The observation is read only when the act left a date unset. Any low or high it
            // carries then overwrites the act's value, even a date that was already set.
            if (healthIssue.DateStarted == null || healthIssue.DateStopped == null)
            {
                if (observation.HaseffectiveTime())
                {
                    Logger.Trace("HaseffectiveTime");
                    AddEffectiveTimeToHealthIssue(observation.effectiveTime, healthIssue);
                }
            }
        }

        private static void AddEffectiveTimeToHealthIssue(IVL_TS effectiveTime, HealthIssue healthIssue)
        {
            // Each bound is written only when it is present with non-empty text, so a missing high
            // leaves DateStopped as it was. ReturnIfNotParsed.Min is passed as the fallback for
            // text that does not parse.
            if (effectiveTime.Haslow() && effectiveTime.low.Hasvalue2() &&
                !string.IsNullOrEmpty(effectiveTime.low.value2.Value))
                healthIssue.DateStarted = effectiveTime.low.value2.Value.LoadAsDateTime(Extensions.ReturnIfNotParsed.Min);
            Logger.Trace("Haslow");

            if (!effectiveTime.Hashigh())
                return;
            Logger.Trace("Hashigh");

            if (effectiveTime.high.Hasvalue2() && !string.IsNullOrEmpty(effectiveTime.high.value2.Value))
                healthIssue.DateStopped = effectiveTime.high.value2.Value.LoadAsDateTime(Extensions.ReturnIfNotParsed.Min);
        }

        /// <summary>
        ///     Sets the status of the problem, using its Health Issue Status Observation
        /// </summary>
        protected void GetHealthIssueStatus(POCD_MT000040_Section section, HealthIssue healthIssue,
            POCD_MT000040_Observation observation)
        {
            // Problems and allergies each get one of two template ids, taking the first when
            // DocTypes includes CCD. Any other health issue gets an empty id.
            string templateId = healthIssue is Problem
                ? (DocTypes.Contains(ImportableDocType.CCD) ? "2.16.840.1.113883.10.20.22.4.6" : "2.16.840.1.113883.10.20.1.50")
                : healthIssue is Allergy
                    ? (DocTypes.Contains(ImportableDocType.CCD) ? "2.16.840.1.113883.10.20.22.4.28" : "2.16.840.1.113883.10.20.1.39")
                    : "";

            POCD_MT000040_Observation problemObservation = GetObservationFromEntryRelationshipByTemplate(observation.MyentryRelationships, templateId);

            // When no nested observation matches, Status keeps whatever value it had.
            if (problemObservation == null)
                return;

            // A fresh entity is assigned here, and GetCodableObservation then fills it from the
            // found observation and the section.
            healthIssue.Status = new ImportableCodableEntity();

            GetCodableObservation(problemObservation, section, healthIssue.Status);
        }

        #endregion Methods
    }
}

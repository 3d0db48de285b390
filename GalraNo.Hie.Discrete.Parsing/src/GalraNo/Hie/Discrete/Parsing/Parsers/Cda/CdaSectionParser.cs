/*
 * Turns a list of document types into the template id arrays registered for them. Each concrete
 * parser supplies the lookup, and GetSectionTemplates matches against it and returns one flat
 * list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core.Logging;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;

namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda
{
    /// <summary>
    ///     This class contains the most common funtionalities used to parse sections from CDA documents
    /// </summary>
    internal abstract class CdaSectionParser : CdaElementsParser
    {
        #region Constructors

        protected CdaSectionParser(POCD_MT000040_ClinicalDocument cdaData) : base(cdaData)
        {
            if (cdaData == null)
                throw new ArgumentNullException("cdaData");

            Logger.Info(string.Format("Starting {0}", GetType()));
        }

        #endregion Constructors

        #region Properties

        /// <summary>
        /// Each concrete parser implements this. A key may group several arrays, and each array
        /// becomes its own entry in the result of GetSectionTemplates.
        /// </summary>
        internal abstract Lookup<ImportableDocType, string[]> LookupSectionTemplates { get; }

        #endregion Properties

        #region Methods

        /// <summary>
        ///     Gets list of template Ids that are associated with the current document type.
        /// </summary>
        /// <param name="docTypes">Document type</param>
        /// <returns>List of template ids</returns>
        protected List<string[]> GetSectionTemplates(List<ImportableDocType> docTypes)
        {
            Logger.Info(string.Format("Getting section templates by {0}", string.Join(", ", docTypes)));

            var foundTemplates = new List<string[]>();
            // Pairs every lookup group with every requested type and keeps the pairs whose names
            // match, ignoring case. It then appends each kept group's arrays to the seed list. For
            // [CCD] and a CCD key holding two arrays, the result has two entries. An empty
            // docTypes list gives an empty result.
            List<string[]> result =
                LookupSectionTemplates.SelectMany(templateId => docTypes,
                    (templateIds, docType) => new { templateIds, docType }).Where(a => string.Equals(a.templateIds.Key.ToString(), a.docType.ToString(), StringComparison.OrdinalIgnoreCase)).Select(a => a.templateIds).Aggregate(foundTemplates, (current, tids) => (List<string[]>) current.Concat(tids).ToList());

            // Distinct compares the arrays by reference. It drops the repeats that appear when a
            // type is listed twice, but keeps separate arrays that have equal contents.
            result = result.Distinct().ToList();

            Logger.Info("Template(s) found: " + string.Join(", ", docTypes));

            return result;
        }

        #endregion Methods
    }
}

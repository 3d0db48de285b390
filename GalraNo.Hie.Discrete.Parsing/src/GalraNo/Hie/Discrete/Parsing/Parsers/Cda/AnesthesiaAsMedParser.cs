/*
 * Narrows medication parsing to two anesthesia document types, both mapped to a single section
 * template ID. Parse returns an empty list when neither type was requested, and otherwise hands
 * over to MedicationParser.Parse.
 */
using System.Collections.Generic;
using System.Linq;

using GalraNo.Core.Logging;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;

namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda
{
    internal class AnesthesiaAsMedParser : MedicationParser
    {
        public AnesthesiaAsMedParser(List<ImportableDocType> docTypes, POCD_MT000040_ClinicalDocument cdaData)
            : base(docTypes, cdaData)
        {
        }

        #region Overrides of MedicationParser

        /// <summary>
        /// Builds a new list and lookup on every read rather than caching it. Each of the two keys
        /// yields one array holding the same template ID.
        /// </summary>
        internal override Lookup<ImportableDocType, string[]> LookupSectionTemplates
        {
            get
            {
                var importableDocTypeSectionTemplates = new List<ImportableDocTypeSectionTemplate>
                {
                    new ImportableDocTypeSectionTemplate
                    {
                        DocType = ImportableDocType.ASCAnesthesiaProcedure,
                        SectionTemplateIds =
                            new[] { "2.16.840.1.113883.10.20.22.2.25" }
                    },
                    new ImportableDocTypeSectionTemplate
                    {
                        DocType = ImportableDocType.SCDFTransanesthesiaSubsequentCare,
                        SectionTemplateIds =
                            new[] { "2.16.840.1.113883.10.20.22.2.25" }
                    }
                };
                // ToLookup is declared as ILookup, but its runtime object is a Lookup, so this
                // cast succeeds.
                return (Lookup<ImportableDocType, string[]>)importableDocTypeSectionTemplates.ToLookup(o => o.DocType, o => o.SectionTemplateIds);
            }
        }

        internal override List<ImportableEntity> Parse()
        {
            // Needs at least one anesthesia type in DocTypes. For example, a request for only
            // DischargeSummary gives an empty intersection and stops here.
            if (!DocTypes.Intersect(new List<ImportableDocType>
            {
                ImportableDocType.ASCAnesthesiaProcedure, ImportableDocType.SCDFTransanesthesiaSubsequentCare
            }).Any())
            {
                return new List<ImportableEntity>();
            }
            return base.Parse();
        }

        #endregion
    }
}

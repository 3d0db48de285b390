/*
 * Narrows procedure parsing to the same two anesthesia document types and the same single section
 * template ID. When neither type was requested, Parse returns an empty list without touching the
 * document; otherwise ProcedureParser.Parse runs with this template table.
 */
using System.Collections.Generic;
using System.Linq;

using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;

namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda
{
    internal class AnesthesiaAsProcedureParser : ProcedureParser
    {
        public AnesthesiaAsProcedureParser(List<ImportableDocType> docTypes, POCD_MT000040_ClinicalDocument cdaData)
            : base(docTypes, cdaData)
        {
        }

        #region Overrides of ProcedureParser

        /// <summary>
        /// Takes the place of ProcedureParser's cached table whenever this property is read on this
        /// class. Unlike the base, it rebuilds the list on every read.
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
                return (Lookup<ImportableDocType, string[]>)importableDocTypeSectionTemplates.ToLookup(o => o.DocType, o => o.SectionTemplateIds);
            }
        }

        internal override List<ImportableEntity> Parse()
        {
            // Returns early without logging or section lookup when DocTypes shares no member with
            // the two anesthesia types.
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

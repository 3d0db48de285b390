/*
 * Limits the inherited problem parsing to discharge summaries, the only doc type given a section
 * template id here. Parse returns an empty list for any DocTypes without DischargeSummary and
 * otherwise defers to the base Parse.
 */
using System.Linq;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;

namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda {
	internal class PostProcedureDiagnosesParser : ProblemParser {
		#region Ctors and Dtors
		public PostProcedureDiagnosesParser(System.Collections.Generic.List<ImportableDocType> docTypes, POCD_MT000040_ClinicalDocument cdaData) : base(docTypes, cdaData) { }
		#endregion

		#region Properties
		/// <summary>
		/// A single entry, so any other doc type finds no template in this lookup.
		/// </summary>
		internal override System.Linq.Lookup<ImportableDocType, string[]> LookupSectionTemplates => (System.Linq.Lookup<ImportableDocType, string[]>)new System.Collections.Generic.List<ImportableDocTypeSectionTemplate> {
			new ImportableDocTypeSectionTemplate {DocType = ImportableDocType.DischargeSummary, SectionTemplateIds = new[] {"2.16.840.1.113883.10.20.22.2.36"}}
		}.ToLookup(o => o.DocType, o => o.SectionTemplateIds);
		#endregion

		#region Behavior
		internal override System.Collections.Generic.List<ImportableEntity> Parse() {
			// A list that holds DischargeSummary among other types still goes on to base.Parse.
			return !DocTypes.Contains(ImportableDocType.DischargeSummary)
				? new System.Collections.Generic.List<ImportableEntity>()
				: base.Parse();
		}
		#endregion
	}
}

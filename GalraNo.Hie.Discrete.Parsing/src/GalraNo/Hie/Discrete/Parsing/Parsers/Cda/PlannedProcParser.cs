/*
 * Limits the inherited procedure parsing to consult notes and discharge summaries, and maps both
 * to the same section template id. Parse returns an empty list when DocTypes contains neither type
 * and otherwise defers to the base Parse.
 */
using System.Linq;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;

namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda {
	internal class PlannedProcParser : ProcedureParser {
		#region Ctors and Dtors
		public PlannedProcParser(System.Collections.Generic.List<ImportableDocType> docTypes, POCD_MT000040_ClinicalDocument cdaData) : base(docTypes, cdaData) { }
		#endregion

		#region Properties
		/// <summary>
		/// Both entries carry the same id, but the lookup still keeps them under two separate keys.
		/// </summary>
		internal override System.Linq.Lookup<ImportableDocType, string[]> LookupSectionTemplates => (System.Linq.Lookup<ImportableDocType, string[]>)new System.Collections.Generic.List<ImportableDocTypeSectionTemplate> {
			new ImportableDocTypeSectionTemplate {DocType = ImportableDocType.ConsultNote, SectionTemplateIds = new[] {"2.16.840.1.113883.10.20.22.2.30"}},
			new ImportableDocTypeSectionTemplate {DocType = ImportableDocType.DischargeSummary, SectionTemplateIds = new[] {"2.16.840.1.113883.10.20.22.2.30"}}
		}.ToLookup(o => o.DocType, o => o.SectionTemplateIds);
		#endregion

		#region Behavior
		internal override System.Collections.Generic.List<ImportableEntity> Parse() {
			// Works the same as testing Contains for either type. The comparison list is built new
			// on each call.
			if(!DocTypes.Intersect(new System.Collections.Generic.List<ImportableDocType> {ImportableDocType.ConsultNote, ImportableDocType.DischargeSummary}).Any())
				return new System.Collections.Generic.List<ImportableEntity>();
			return base.Parse();
		}
		#endregion
	}
}

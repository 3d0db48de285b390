/*
 * Limits the inherited problem parsing to consult notes and discharge summaries, and keys both to
 * the same section template id. Parse returns an empty list when DocTypes contains neither type
 * and otherwise defers to the base Parse.
 */
using System.Linq;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;

namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda {
	internal class PreOperativeDiagnosesParser : ProblemParser {
		#region Ctors and Dtors
		public PreOperativeDiagnosesParser(System.Collections.Generic.List<ImportableDocType> docTypes, POCD_MT000040_ClinicalDocument cdaData) : base(docTypes, cdaData) { }
		#endregion

		#region Properties
		/// <summary>
		/// The lookup is built again each time the property is read, so it keeps no cached state.
		/// </summary>
		internal override System.Linq.Lookup<ImportableDocType, string[]> LookupSectionTemplates => (System.Linq.Lookup<ImportableDocType, string[]>)new System.Collections.Generic.List<ImportableDocTypeSectionTemplate> {
			new ImportableDocTypeSectionTemplate {DocType = ImportableDocType.ConsultNote, SectionTemplateIds = new[] {"2.16.840.1.113883.10.20.22.2.34"}},
			new ImportableDocTypeSectionTemplate {DocType = ImportableDocType.DischargeSummary, SectionTemplateIds = new[] {"2.16.840.1.113883.10.20.22.2.34"}}
		}.ToLookup(o => o.DocType, o => o.SectionTemplateIds);
		#endregion

		#region Behavior
		internal override System.Collections.Generic.List<ImportableEntity> Parse() {
			// For example, DocTypes of [ConsultNote] reaches base.Parse, while [SurgeryNote]
			// returns an empty list at once.
			return !DocTypes.Contains(ImportableDocType.ConsultNote) && !DocTypes.Contains(ImportableDocType.DischargeSummary)
				? new System.Collections.Generic.List<ImportableEntity>() : base.Parse();
		}
		#endregion
	}
}

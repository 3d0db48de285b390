/*
 * Limits the inherited medication parsing to post-procedure notes and surgery notes, with a
 * section template id chosen for each doc type. Parse returns an empty list unless DocTypes shares
 * a member with typesWithDischargedMeds, and otherwise defers to the base Parse.
 */
using System.Linq;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;

namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda {
	internal class DischargedMedicationParser : MedicationParser {
		#region Fields
		/// <summary>
		/// Holds the same two doc types that key LookupSectionTemplates. Adding a type to one but
		/// not the other either makes Parse skip it or leaves it without a template.
		/// </summary>
		private readonly System.Collections.Generic.List<ImportableDocType> typesWithDischargedMeds;
		#endregion

		#region Ctors
		public DischargedMedicationParser(System.Collections.Generic.List<ImportableDocType> docTypes, POCD_MT000040_ClinicalDocument cdaData)
			: base(docTypes, cdaData) {
			typesWithDischargedMeds = new System.Collections.Generic.List<ImportableDocType> {ImportableDocType.PostProcedureNote, ImportableDocType.SurgeryNote};
		}
		#endregion

		#region Behavior
		internal override System.Collections.Generic.List<ImportableEntity> Parse() {
			// For example, DocTypes of [SurgeryNote, ConsultNote] intersects on SurgeryNote and
			// reaches base.Parse, while [ConsultNote] alone returns an empty list.
			return !typesWithDischargedMeds.Intersect(DocTypes).Any() ? new System.Collections.Generic.List<ImportableEntity>() : base.Parse();
		}

		internal override System.Linq.Lookup<ImportableDocType, string[]> LookupSectionTemplates => (System.Linq.Lookup<ImportableDocType, string[]>)new System.Collections.Generic.List<ImportableDocTypeSectionTemplate> {
			new ImportableDocTypeSectionTemplate {DocType = ImportableDocType.PostProcedureNote, SectionTemplateIds = new[] {"1.3.6.1.4.1.19376.1.5.3.1.3.22"}},
			new ImportableDocTypeSectionTemplate {DocType = ImportableDocType.SurgeryNote, SectionTemplateIds = new[] {"2.16.840.1.113883.10.20.22.2.11.1"}}
		}.ToLookup(o => o.DocType, o => o.SectionTemplateIds);
		#endregion
	}
}

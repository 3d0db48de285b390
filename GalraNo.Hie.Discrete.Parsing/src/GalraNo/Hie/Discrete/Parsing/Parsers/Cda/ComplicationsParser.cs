/*
 * Extracts problem entities from one CDA section for consult notes and discharge summaries. Parse
 * first looks up the section template ids for the requested doc types in LookupSectionTemplates
 * and finds the matching section in the clinical document. It then passes each observation of each
 * entry in that section to the inherited ProcessObservation, together with the shared problems
 * list and the source detected for the section.
 */
using System;
using System.Linq;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;

namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda {
	internal class ComplicationsParser : ProblemParser {
		#region Ctors and Dtors
		public ComplicationsParser(System.Collections.Generic.List<ImportableDocType> docTypes, POCD_MT000040_ClinicalDocument cdaData) : base(docTypes, cdaData) { }
		#endregion

		#region Properties
		/// <summary>
		/// Built again on every read. Each doc type maps to one array of template ids, and a doc
		/// type with no entry here has no templates in the lookup.
		/// </summary>
		internal override System.Linq.Lookup<ImportableDocType, string[]> LookupSectionTemplates => (System.Linq.Lookup<ImportableDocType, string[]>)new System.Collections.Generic.List<ImportableDocTypeSectionTemplate> {
			new ImportableDocTypeSectionTemplate {DocType = ImportableDocType.ConsultNote, SectionTemplateIds = new[] {"2.16.840.1.113883.10.20.22.2.25"}},
			new ImportableDocTypeSectionTemplate {DocType = ImportableDocType.DischargeSummary, SectionTemplateIds = new[] {"2.16.840.1.113883.10.20.22.2.37"}}
		}.ToLookup(o => o.DocType, o => o.SectionTemplateIds);
		#endregion

		#region Behavior
		internal override System.Collections.Generic.List<ImportableEntity> Parse() {
			// Any mix of doc types without either of these two returns an empty list before the
			// document is touched.
			if(!DocTypes.Contains(ImportableDocType.ConsultNote) && !DocTypes.Contains(ImportableDocType.DischargeSummary))
				return new System.Collections.Generic.List<ImportableEntity>();
			var problems = new System.Collections.Generic.List<ImportableEntity>();
			var sectionTemplates = GetSectionTemplates(DocTypes);
			var section = GetSectionByTemplate(CdaData, sectionTemplates);
			// A document without the section still returns the empty list, never null.
			if(section != null) {
				var docSource = DetectSource(section, true);
				// Entries without an observation are skipped. One entry may hold several
				// observations, and each is processed in turn.
				foreach(var entry in section.Myentrys.Cast<POCD_MT000040_Entry>().Where(entry => entry.Hasobservation())) {
					foreach(POCD_MT000040_Observation o in entry.Myobservations)
						ProcessObservation(o, section, null, problems, docSource);
				}
			}
			return problems;
		}
		#endregion
	}
}

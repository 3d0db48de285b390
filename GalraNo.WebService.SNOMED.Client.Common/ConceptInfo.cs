using System;

namespace GalraNo.WebService.SNOMED.Client.Common
{
    /// <summary>
    /// A concept as the browser shows it. Synonyms, SuperConcepts and SubConcepts rows: [0] name, [1] concept id,
    /// [2] namespace id. Properties rows: [0] name, [1] value. Associations and InverseAssociations rows: [0] name,
    /// [1] namespace id, [2] concept id, [3] the related concept's name.
    /// </summary>
    [Serializable]
    public class ConceptInfo
    {
        public int Id { get; set; }
        public int NamespaceId { get; set; }
        public string Namespace { get; set; }
        public string Code { get; set; }
        public string Name { get; set; }
        public string PreferredTerm { get; set; }
        public string[][] Synonyms { get; set; }
        public string[][] Properties { get; set; }
        public string[][] SuperConcepts { get; set; }
        public string[][] SubConcepts { get; set; }
        public string[][] Associations { get; set; }
        public string[][] InverseAssociations { get; set; }
    }
}

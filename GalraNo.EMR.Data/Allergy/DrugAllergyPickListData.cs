namespace GalraNo.EMR.Data
{
    /// <summary>One row of the allergen pick list: concept id, its description and its type.</summary>
    public class DrugAllergyPickListData
    {
        public int ConceptId { get; set; }
        public string ConceptIdDescription { get; set; }
        public int ConceptIdType { get; set; }
        public string ConceptIdTypeDescription { get; set; }
    }
}

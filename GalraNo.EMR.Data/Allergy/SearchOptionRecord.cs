namespace GalraNo.EMR.Data
{
    /// <summary>What the allergen search looks in (allergens, ingredients, medication names) and how the text matches.</summary>
    public class SearchOptionRecord
    {
        public bool CheckAllergen { get; set; }
        public bool CheckIngredient { get; set; }
        public bool CheckMedName { get; set; }
        public bool CheckStartsWith { get; set; }
        public bool CheckEndsWith { get; set; }
        public bool CheckContains { get; set; }
        /// <summary>The search text, apostrophes doubled as in an SQL literal.</summary>
        public string SearchStr { get; set; }
    }
}

namespace GalraNo.EMR.Data
{
    /// <summary>Search options of the allergen pick list (which kinds of entries to search, and how the text matches).</summary>
    public class DrugAllergyDbHelper
    {
        public bool checkAllergen;
        public bool checkIngredient;
        public bool checkMedName;
        public bool checkStartsWith;
        public bool checkEndsWith;
    }
}

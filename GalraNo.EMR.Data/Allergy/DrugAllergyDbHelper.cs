using System.Collections.Generic;

namespace GalraNo.EMR.Data
{
    /// <summary>
    /// The allergen pick list's search (drug_allergy_picklist, through DrugAllergyRecord): which kinds of entries to
    /// search, and how the text matches (both the starts and ends flags: the text anywhere).
    /// </summary>
    public class DrugAllergyDbHelper
    {
        public bool checkAllergen;
        public bool checkIngredient;
        public bool checkMedName;
        public bool checkStartsWith;
        public bool checkEndsWith;

        /// <summary>The entries of the checked kinds that the text finds, by description.</summary>
        public List<DrugAllergyPickListData> GetAllergens(string searchText)
        {
            var input = new DrugAllergyRecord
            {
                Options = new SearchOptionRecord
                {
                    CheckAllergen = checkAllergen,
                    CheckIngredient = checkIngredient,
                    CheckMedName = checkMedName,
                    CheckStartsWith = checkStartsWith && !checkEndsWith,
                    CheckEndsWith = checkEndsWith && !checkStartsWith,
                    CheckContains = checkStartsWith == checkEndsWith,
                    SearchStr = searchText.Replace("'", "''")
                }
            };
            var list = new List<DrugAllergyPickListData>();
            foreach (DrugAllergyRecord r in SmartDBHelper<DrugAllergyRecord, StringKey>.Instance.ReadTable(input))
            {
                int id;
                int.TryParse(r.AllergyID, out id);
                list.Add(new DrugAllergyPickListData { ConceptId = id, ConceptIdDescription = r.AllergyDescription, ConceptIdType = r.AllergyTypeID, ConceptIdTypeDescription = r.AllergyType });
            }
            return list;
        }
    }
}

using System.Collections.Generic;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    /// <summary>
    /// One entry of the allergen pick list (drug_allergy_picklist): an allergen group (type 1), a medication
    /// name (type 2) or a base ingredient (type 6). As search input it carries the search options.
    /// </summary>
    public class DrugAllergyRecord : ISmartDBRecord<DrugAllergyRecord>
    {
        public string AllergyID { get; set; }
        public string AllergyDescription { get; set; }
        public int AllergyTypeID { get; set; }
        public string AllergyType { get; set; }
        public SearchOptionRecord Options { get; set; }
        /// <summary>The base ingredients of a medication name, read by GetBrandMedicationIngredients.</summary>
        public List<DrugAllergyRecord> Ingredients { get; private set; }

        /// <summary>The pick list's image: 0 base ingredient, 1 medication name, 2 allergen group; 0 for any other type.</summary>
        public int ImageIndex
        {
            get
            {
                if (AllergyTypeID == 2) return 1;
                if (AllergyTypeID == 1) return 2;
                return 0;
            }
        }

        /// <summary>The entries of the checked kinds whose description starts with, ends with or contains the search text.</summary>
        public List<DrugAllergyRecord> ReadTable(DatabaseClient client)
        {
            List<DrugAllergyRecord> list = new List<DrugAllergyRecord>();
            SearchOptionRecord o = Options;
            if (o == null || string.IsNullOrEmpty(o.SearchStr))
                return list;
            List<string> types = new List<string>();
            if (o.CheckAllergen) types.Add("1");
            if (o.CheckMedName) types.Add("2");
            if (o.CheckIngredient) types.Add("6");
            if (types.Count == 0)
                return list;
            // The text comes with apostrophes doubled for an SQL literal; as a parameter it is sent plain.
            string text = o.SearchStr.Replace("''", "'").ToUpperInvariant();
            string pattern = o.CheckStartsWith ? text + "%" : o.CheckEndsWith ? "%" + text : "%" + text + "%";
            using (SmartDataTable table = new SmartDataTable("SELECT allergy_id, description, allergy_type_id, allergy_type FROM drug_allergy_picklist "
                + "WHERE allergy_type_id IN (" + string.Join(", ", types) + ") AND UPPER(description) LIKE @pattern ORDER BY description",
                client, new SmartParam("@pattern", pattern)))
            {
                for (int i = 0; i < table.Count; i++)
                    list.Add(FromRow(table[i]));
            }
            return list;
        }

        /// <summary>Reads the base ingredients of this medication name into Ingredients.</summary>
        public void GetBrandMedicationIngredients()
        {
            Ingredients = new List<DrugAllergyRecord>();
            using (DatabaseClient client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT p.allergy_id, p.description, p.allergy_type_id, p.allergy_type "
                + "FROM drug_allergy_med_ingredient x JOIN drug_allergy_picklist p ON p.allergy_id = x.ingredient_id AND p.allergy_type_id = 6 "
                + "WHERE x.med_allergy_id = @allergy_id ORDER BY p.description", client, new SmartParam("@allergy_id", AllergyID)))
            {
                for (int i = 0; i < table.Count; i++)
                    Ingredients.Add(FromRow(table[i]));
            }
        }

        private static DrugAllergyRecord FromRow(SmartRow row)
        {
            return new DrugAllergyRecord
            {
                AllergyID = row["allergy_id"].GetString(),
                AllergyDescription = row["description"].GetString(),
                AllergyTypeID = row["allergy_type_id"].GetInt32Safe(),
                AllergyType = row["allergy_type"].GetString()
            };
        }
    }
}

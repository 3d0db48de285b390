namespace GalraNo.EMR.Data
{
    /// <summary>The allergen chosen in the drug allergy dialog (id, description, type).</summary>
    public class DrugAllergyData
    {
        public int AllergyID { get; set; }
        public string AllergyDescription { get; set; }
        public string AllergyType { get; set; }
        /// <summary>Type code of the allergen; 2 marks a medication (see DrugAllergy.IsMed).</summary>
        public int AllergyTypeID { get; set; }
        public string[] Ingredients { get; set; }

        /// <summary>The type description; no caller gives a different legacy form, so both forms are the same.</summary>
        public string GetAllergyType(bool legacy)
        {
            return AllergyType;
        }

        /// <summary>The type code as text; no caller gives a different legacy form, so both forms are the same.</summary>
        public string GetAllergyTypeID(bool legacy)
        {
            return AllergyTypeID.ToString();
        }
    }
}

using System;
using System.ComponentModel.DataAnnotations;

namespace GalraNo.Hie.Discrete.Model
{
    public abstract partial class ImportableEntity
    {
        /// <summary>The id of the chart's own vocabulary entry that the item was looked up as.</summary>
        [UIHint("Hidden")]
        public string InternalId { get; set; }

        /// <summary>The chart vocabulary's description of the item.</summary>
        [UIHint("Hidden")]
        public string InternalDescription { get; set; }
    }

    /// <summary>
    /// One entry of the chart's vocabulary found by the item look-up. The look-up grid is shaped
    /// by "&lt;Entity&gt;VocabularyMember", found by name in this assembly.
    /// </summary>
    public class VocabularyMember
    {
        [Display(Name = "Description", Order = 0)]
        public string InternalDescription { get; set; }

        [Display(Name = "Code", Order = 1)]
        public string Code { get; set; }

        [UIHint("Hidden")]
        public string CodeSystem { get; set; }

        [UIHint("Hidden")]
        public string InternalId { get; set; }
    }

    public class AllergyVocabularyMember : VocabularyMember
    {
        [Display(Name = "Type", Order = 2)]
        public string AllergyTypeId { get; set; }
    }

    public class MedicationVocabularyMember : VocabularyMember
    {
    }

    public class ProblemVocabularyMember : VocabularyMember
    {
    }

    public class ProcedureVocabularyMember : VocabularyMember
    {
    }

    /// <summary>One ingredient of a drug allergen.</summary>
    public class AllergyIngredient
    {
        public string IngredientId { get; set; }

        public string Description { get; set; }
    }

    /// <summary>A provider of the practice.</summary>
    public class Provider
    {
        public Guid ProviderId { get; set; }

        public string Description { get; set; }
    }

    /// <summary>One of the patient's current medications as the current-items dialog lists it.</summary>
    public class CurrentMedView
    {
        [UIHint("Hidden")]
        public Guid Id { get; set; }

        [Display(Name = "Medication", Order = 0)]
        public string Description { get; set; }
    }

    /// <summary>One of the patient's procedures as the current-items dialog lists it.</summary>
    public class CurrentProcView
    {
        [UIHint("Hidden")]
        public Guid Id { get; set; }

        [Display(Name = "Procedure", Order = 0)]
        public string Description { get; set; }

        [Display(Name = "Date", Order = 1)]
        public string ServiceDate { get; set; }
    }
}

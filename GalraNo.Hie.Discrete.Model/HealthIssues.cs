using System;
using System.Collections.Generic;

namespace GalraNo.Hie.Discrete.Model
{
    /// <summary>
    /// A problem, allergy or medication: coded, with the time it applied and its status.
    /// </summary>
    public partial class HealthIssue : ImportableCodableEntity
    {
        public DateTime? DateStarted { get; set; }

        public DateTime? DateStopped { get; set; }

        public ImportableCodableEntity Status { get; set; }
    }

    public partial class Medication : HealthIssue
    {
        public string GenericName { get; set; }

        public ImportableCodableEntity Route { get; set; }

        public MedAmount Dose { get; set; }

        public ValueWithUnit Frequency { get; set; }

        public string Directions { get; set; }

        public string MedNote { get; set; }

        public InformationSource PrescribedBy { get; set; }

        public InformationSource Pharmacy { get; set; }
    }

    /// <summary>
    /// A number with its unit of measure, both as the document wrote them.
    /// </summary>
    public class ValueWithUnit
    {
        public string Value { get; set; }

        public string Uom { get; set; }
    }

    /// <summary>
    /// A dose: one amount, or a low-high range.
    /// </summary>
    public class MedAmount
    {
        public MedAmount()
        {
            AmountValue = new ValueWithUnit();
        }

        public ValueWithUnit AmountValue { get; set; }

        public ValueWithUnit LowValue { get; set; }

        public ValueWithUnit HighValue { get; set; }
    }

    public partial class Allergy : HealthIssue
    {
        /// <summary>
        /// An intolerance rather than an allergy.
        /// </summary>
        public bool IsIntolerance { get; set; }

        public MultipleAllergyReactions Reaction { get; set; }

        public SeverityOfReaction SeverityOfReaction { get; set; }
    }

    public class MultipleAllergyReactions
    {
        public MultipleAllergyReactions()
        {
            Reactions = new List<AllergyReaction>();
        }

        public List<AllergyReaction> Reactions { get; set; }
    }

    public class AllergyReaction : ImportableCodableEntity
    {
    }

    public class SeverityOfReaction : ImportableCodableEntity
    {
    }

    public partial class Problem : HealthIssue
    {
        public Problem()
        {
            ProblemType = new ImportableCodableEntity();
        }

        /// <summary>
        /// The kind of problem (finding, diagnosis, complaint...), from the observation's code.
        /// </summary>
        public ImportableCodableEntity ProblemType { get; set; }

        public ImportableCodableEntity Severity { get; set; }
    }

    public partial class Procedure : ImportableCodableEntity
    {
        public Procedure()
        {
            Reasons = new List<ImportableCodableEntity>();
        }

        public DateTime? DateStarted { get; set; }

        public DateTime? DateStopped { get; set; }

        public string Status { get; set; }

        public string Priority { get; set; }

        public ImportableCodableEntity ApproachSite { get; set; }

        public ImportableCodableEntity TargetSite { get; set; }

        public Performer Performer { get; set; }

        public List<ImportableCodableEntity> Reasons { get; set; }
    }

    /// <summary>
    /// Who performed a procedure.
    /// </summary>
    public class Performer
    {
        public string Id { get; set; }

        public PersonName Name { get; set; }

        public Address Address { get; set; }

        public List<Phone> Phones { get; set; }
    }

    /// <summary>
    /// The document itself: its id, kind, title and time, as an item of its own.
    /// </summary>
    public class DocumentHeader : ImportableEntity
    {
        public ImportableCodableEntity Code { get; set; }

        public DateTime? EffectiveTime { get; set; }

        public ImportableCodableEntity ConfidentialityCodes { get; set; }

        public string LanguageCode { get; set; }

        public List<ImportableDocType> ImportableDocTypes { get; set; }
    }
}

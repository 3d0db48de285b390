using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;

namespace GalraNo.Hie.Discrete.Model
{
    /// <summary>
    /// How the discrete dialog is opened. No source gives the values: only uniqueness matters,
    /// so they are numbered in order.
    /// </summary>
    public enum DiscreteMode
    {
        Normal,
        Import,
        Diff,
        Recon,
        Multiview,
        Quickview,
        ExcludeView,
        BackupProcessingView
    }

    /// <summary>
    /// What the user chose to do with an imported or a chart item. The action dropdowns carry
    /// these as their ID column. No source gives the values: only uniqueness matters.
    /// </summary>
    public enum ReconciliationActions
    {
        None,
        NoChange,
        Add,
        Keep,
        Replace,
        Continue,
        Stop,
        Delete
    }

    /// <summary>
    /// The kinds of chart items that the current-items dialog lists. No source gives the
    /// values: only uniqueness matters.
    /// </summary>
    public enum DiscreteItemTypes
    {
        MedicationList,
        ProcedureList
    }

    /// <summary>
    /// The kind of problem looked up in the vocabulary. No source gives the values.
    /// </summary>
    public enum NgProblemType
    {
        Diagnosis,
        Concept
    }

    /// <summary>
    /// How an imported allergy is held: a plain allergy, a drug allergy split into its
    /// ingredients, or a medication. No source gives the values.
    /// </summary>
    public enum AllergyType
    {
        Allergy,
        DrugAllergy,
        Medication
    }

    /// <summary>
    /// An item that is reconciled against the chart: the chart item it is matched with and the
    /// action chosen for it.
    /// </summary>
    public interface IReconcilable
    {
        IReconcilable MatchingEntity { get; set; }

        /// <summary>The item's id in the chart (Guid.Empty for an item not in the chart).</summary>
        Guid EhrId { get; set; }

        ReconciliationActions ReconciliationAction { get; set; }

        /// <summary>The item's status as text ("PENDING" locks a chart item's actions).</summary>
        string StatusDesc { get; }
    }

    public abstract partial class ImportableEntity : IReconcilable
    {
        [UIHint("Hidden")]
        public IReconcilable MatchingEntity { get; set; }

        [UIHint("Hidden")]
        public Guid EhrId { get; set; }

        [UIHint("Hidden")]
        public ReconciliationActions ReconciliationAction { get; set; }

        /// <summary>The chart item that this item replaces.</summary>
        [UIHint("Hidden")]
        public Guid EntityIdToReplace { get; set; }

        /// <summary>Set when the item was changed while it was normalized (looked up again).</summary>
        [UIHint("Hidden")]
        public bool EntityChanged { get; set; }
    }

    public partial class Allergy
    {
        public AllergyType TypeOfAllergy { get; set; }

        public List<Allergy> Ingredients { get; set; }
    }

    public partial class Problem
    {
        /// <summary>A concept (SNOMED) problem rather than a diagnosis code.</summary>
        public bool IsConceptProblem { get; set; }
    }

    /// <summary>A problem as the Problems tab shows it.</summary>
    public class ProblemModel : Problem
    {
    }

    /// <summary>A problem as the Diagnosis Codes tab shows it.</summary>
    public class DiagnosisModel : Problem
    {
    }

    /// <summary>
    /// A document of the patient's chart that can be viewed and reconciled.
    /// </summary>
    public class HieDocument
    {
        public HieDocument()
        {
            Childrens = new List<HieDocument>();
            Parents = new List<HieDocument>();
        }

        public Guid DocumentId { get; set; }

        public string ExternalRecId { get; set; }

        public string Description { get; set; }

        public string PracticeId { get; set; }

        public bool Deprecated { get; set; }

        public bool IsOnDemand { get; set; }

        public bool IsSnapshot { get; set; }

        public List<HieDocument> Childrens { get; set; }

        public List<HieDocument> Parents { get; set; }
    }

    /// <summary>One reconciliation run on a document.</summary>
    public class Reconciliation
    {
        public Reconciliation()
        {
            Details = new List<ReconciliationDetail>();
        }

        [Display(Name = "Date", Order = 0)]
        public DateTime ReconciliationDate { get; set; }

        [Display(Name = "User", Order = 1)]
        public string UserName { get; set; }

        [UIHint("Hidden")]
        public Guid ReconciliationId { get; set; }

        public List<ReconciliationDetail> Details { get; set; }
    }

    /// <summary>One item's action in a reconciliation run.</summary>
    public class ReconciliationDetail
    {
        [Display(Name = "Item", Order = 0)]
        public string ItemName { get; set; }

        [Display(Name = "Action", Order = 1)]
        public string Action { get; set; }

        [UIHint("Hidden")]
        public Guid ReconciliationId { get; set; }
    }
}

namespace GalraNo.Hie.Discrete.Model
{
    using System.Linq;

    public abstract partial class ImportableEntity
    {
        /// <summary>The notes the user wrote on the item while reconciling it.</summary>
        [UIHint("Hidden")]
        public string UserNotes { get; set; }

        /// <summary>The item's status as text; the grids group their rows on it.</summary>
        [Display(Name = "Status", Order = 90)]
        public virtual string StatusDesc
        {
            get { return null; }
        }
    }

    public partial class HealthIssue
    {
        public override string StatusDesc
        {
            get { return Status == null ? null : Status.Name; }
        }
    }

    public partial class Procedure
    {
        public override string StatusDesc
        {
            get { return Status; }
        }
    }

    public partial class Medication
    {
        /// <summary>The name the medication grid shows and sorts on.</summary>
        [Display(Name = "Medication", Order = 0)]
        public string NameDesc
        {
            get { return Name; }
        }

        /// <summary>The start date as the medication grid shows and sorts it.</summary>
        [Display(Name = "Date Started", Order = 1)]
        public string DateStartedDesc
        {
            get { return DateStarted.HasValue ? DateStarted.Value.ToString("yyyy/MM/dd") : string.Empty; }
        }
    }

    public partial class Allergy
    {
        /// <summary>SNOMED CT's "no known allergy" and "no known drug allergy" concepts.</summary>
        private static readonly string[] NoKnownAllergyCodes = { "716186003", "409137002" };

        /// <summary>The entry states that the patient has no known allergies.</summary>
        [UIHint("Hidden")]
        public bool IsNoKnownAllergy
        {
            get { return CodedValues != null && CodedValues.Any(c => c.CodeSystem == Constants.SnomedCTOid && NoKnownAllergyCodes.Contains(c.Code)); }
        }
    }
}

/*
 * Holds the state of the holding tank menu: one on/off flag per menu action, plus five lists of
 * clinical menu items for the allergy, medication, lab order, lab provider and lab test entries.
 * It only stores values. Whatever builds the menu sets the flags and fills the lists, and the menu
 * reads them back to enable commands and build submenus.
 */
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Menu
{
    public class HoldingTankMenuState
    {
        /// <summary>
        /// Each list starts out empty rather than null, so a new state can be enumerated or added
        /// to straight away; unused categories simply show no items.
        /// </summary>
        public HoldingTankMenuState()
        {
            AllergyMenuItemList = new List<ClinicalMenuItemSummary>();
            MedicationMenuItemList = new List<ClinicalMenuItemSummary>();
            LabOrderMenuItemList = new List<ClinicalMenuItemSummary>();
            LabProviderMenuItemList = new List<ClinicalMenuItemSummary>();
            LabTestMenuItemList = new List<ClinicalMenuItemSummary>();
        }

        public bool OrphanedViewEnabled { get; set; }
        public bool MatchCategoryEnabled { get; set; }
        public bool MatchPersonEnabled { get; set; }
        public bool MatchLocationEnabled { get; set; }
        public bool MatchProviderEnabled { get; set; }
        public bool MatchAllergyEnabled { get; set; }
        public bool MatchMedicationEnabled { get; set; }
        public bool MatchLabOrderEnabled { get; set; }
        public bool RevertSelectedEnabled { get; set; }
        public bool RevertAllEnabled { get; set; }
        public bool CommitSelectedEnabled { get; set; }
        public bool CommitAllEnabled { get; set; }
        public bool RefreshEnabled { get; set; }
        public bool AutoMatchAllEnabled { get; set; }
        public bool AutoMatchSelectedEnabled { get; set; }
        public bool MarkAutoGenerationEnabled { get; set; }
        public bool MatchExternalSystemEnabled { get; set; }
        public bool DeleteSelectedEnabled { get; set; }

        /// <summary>
        /// These setters are public, so a caller can replace a whole list, including with null,
        /// after construction.
        /// </summary>
        public List<ClinicalMenuItemSummary> AllergyMenuItemList { get; set; }
        public List<ClinicalMenuItemSummary> MedicationMenuItemList { get; set; }
        public List<ClinicalMenuItemSummary> LabOrderMenuItemList { get; set; }
        public List<ClinicalMenuItemSummary> LabProviderMenuItemList { get; set; }
        public List<ClinicalMenuItemSummary> LabTestMenuItemList { get; set; }

        /// <summary>
        /// This flag is separate from OrphanedViewEnabled, so the orphan-record action and the
        /// orphaned view can be enabled independently.
        /// </summary>
        public bool OrphanRecordEnabled { get; set; }
    }
}

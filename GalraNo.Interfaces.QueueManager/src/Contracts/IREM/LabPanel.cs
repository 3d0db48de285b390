using System;

namespace GalraNo.Interfaces.QueueManager.Contracts.IREM
{
    /// <summary>
    /// Gets the laboratory observation.
    /// </summary>
    public class LabPanel
    {
        /// <summary>
        /// The -1 indexes mark a panel that was built without a position; the positioned
        /// constructor never allows them.
        /// </summary>
        public LabPanel()
        {
            this.LabOrderNumber = string.Empty;
            this.LabOrderIndex = -1;
            this.PanelIndex = -1;
            this.Description = string.Empty;
            this.Code = string.Empty;
            this.Producer = string.Empty;
            this.PanelLevelStatus = string.Empty;
            // The empty Guid stands for "no ordered test", and IsGalraNoTestIdEmpty treats it the
            // same as null or "".
            this.NgOrderedTestId = Guid.Empty.ToString();
            this.UserFriendlyTestId = string.Empty;
        }

        /// <summary>
        /// Chains to the default constructor first, so the other fields keep their empty defaults.
        /// </summary>
        public LabPanel(string labOrderNumber, int labOrderIndex, int panelIndex): this()
        {
            if (labOrderIndex < 0)
            {
                throw new ArgumentOutOfRangeException("labOrderIndex",
                    "Index of LabOrder within the iREM cannot be negative");
            }
            if (panelIndex < 0)
            {
                throw new ArgumentOutOfRangeException("panelIndex",
                    "Index of LabPanel within its LabOrder cannot be negative");
            }

            this.LabOrderNumber = labOrderNumber;
            this.LabOrderIndex = labOrderIndex;
            this.PanelIndex = panelIndex;
        }

        /// <summary>
        /// The Lab Order Number associated with this LabPanel
        /// </summary>
        public string LabOrderNumber { get; private set; }

        /// <summary>
        /// The index of the LabOrder within the iREM
        /// </summary>
        public int LabOrderIndex { get; private set; }

        /// <summary>
        /// The index of the LabPanel within its LabOrder
        /// </summary>
        public int PanelIndex { get; private set; }

        /// <summary>
        /// The panel description.
        /// </summary>
        public string Description { get; set; }

        public string GetCaptionString()
        {
            // PanelIndex is zero-based, so a default panel (-1) shows as "Lab Test 0".
            return string.Format("Lab Test {0}", this.PanelIndex + 1);
        }

        /// <summary>
        /// The panel code.
        /// </summary>
        public string Code { get; set; }

        /// <summary>
        /// The lab that produced the lab panel
        /// </summary>
        public string Producer { get; set; }

        /// <summary>
        /// The original panel status
        /// </summary>
        public string PanelLevelStatus { get; set; }

        /// <summary>
        /// Galrano Ordered Test Id
        /// </summary>
        public string NgOrderedTestId { get; set; }

        /// <summary>
        /// Is the galrano ordered id valid 
        /// (just because user friendly id is empty doesn't make the XML panel invalid)
        /// </summary>
        public bool IsGalraNoTestIdEmpty()
        {
            bool empty = false;

            // Compares against the standard lowercase "D" format of Guid.Empty, so an upper-case
            // or braced empty Guid is not seen as empty.
            if(string.IsNullOrEmpty(this.NgOrderedTestId) || this.NgOrderedTestId.Equals(Guid.Empty.ToString()))
            {
                empty = true;
            }

            return empty;
        }

        /// <summary>
        /// The user friendly lab id.
        /// </summary>
        public string UserFriendlyTestId { get; set; }

        public bool IsGalraNoTestIdValid()
        {
            bool isValid = true;

            // A panel is invalid only when it has a friendly id but no ordered test id. Both empty
            // is still valid.
            if(this.IsGalraNoTestIdEmpty() == true && string.IsNullOrEmpty(this.UserFriendlyTestId) == false)
            {
                isValid = false;
            }

            return isValid;
        }

        public bool IsEquivalent(LabPanel otherPanel)
        {
            // Code, Producer, status and indexes are not part of equivalence.
            if (this.Description != otherPanel.Description)
                return false;

            if(this.NgOrderedTestId != otherPanel.NgOrderedTestId)
                return false;

            if(this.UserFriendlyTestId != otherPanel.UserFriendlyTestId)
                return false;

            return true;
        }
    }
}

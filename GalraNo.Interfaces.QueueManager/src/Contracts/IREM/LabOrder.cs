using System;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.IREM
{
    /// <summary>
    /// Provides the abstraction of a lab order
    /// </summary>
    public class LabOrder
    {
        /// <summary>
        /// LabOrder Default Constructor
        /// </summary>
        public LabOrder()
        {
            this.OrderNumber = string.Empty;
            this.PlacerOrderNumber = string.Empty;
            this.OriginalPlacerOrderNumber = string.Empty;
            this.FillerOrderNumber = string.Empty;
            // Provider is not initialised here and stays null until it is assigned.
            this.LabPanels = new List<LabPanel>();
            this.Index = 0;
            this.Status = string.Empty;
            this.EncounterId = string.Empty;
        }

        #region Properties

        /// <summary>
        /// Gets or Sets the Encounter Id
        /// </summary>
        protected String EncounterId { get; set; }
        
        /// <summary>
        /// Gets or Sets the Order Number 
        /// </summary>
        public string OrderNumber { get; set; }

        /// <summary>
        /// Gets or Sets the Placer Order Number 
        /// </summary>
        public string PlacerOrderNumber { get; set; }

        /// <summary>
        /// Gets or Sets the Previous Placer Order  Number 
        /// </summary>
        public string OriginalPlacerOrderNumber { get; set; }

        /// <summary>
        /// Gets or Sets the Filler Order Number 
        /// </summary>
        public string FillerOrderNumber { get; set; }

        /// <summary>
        /// Gets or Sets the Physician associated with the Order
        /// </summary>
        public Provider Provider { get; set; }

        /// <summary>
        /// Gets or Sets a list of Observations tied to this LabOrder
        /// </summary>
        public List<LabPanel> LabPanels { get; set; }

        /// <summary>
        /// Gets or Sets the LabOrder Index. This corresponds to the index in the &lt;FC_PatientLABOrder.XML&gt; file.
        /// </summary>
        public int Index { get; set; }


        /// <summary>
        /// Gets or Sets the Lab Status.
        /// </summary>
        public string Status { get; set; }

        #endregion

        #region Public Methods

        /// <summary>
        /// returns a string representing the LabOrder's IREM suggested display string.
        /// </summary>
        /// <returns></returns>
        public string GetCaptionString()
        {
            // Index is zero-based, so Index 2 gives "Lab Order 3".
            int displayIndex = this.Index + 1;
            return "Lab Order " + displayIndex.ToString();
        }

        public bool IsComplete
        {
            get
            {
                // The placer and filler numbers do not count toward completeness; only OrderNumber
                // does.
                return !string.IsNullOrEmpty(this.OrderNumber);
            }
        }

        public bool IsEquivalent(LabOrder otherOrder)
        {
            if (this.GetCaptionString() != otherOrder.GetCaptionString())
                return false;

            // The caption and OrderNumber must both match. Panels, provider and status are not
            // compared.
            if (this.OrderNumber != otherOrder.OrderNumber)
                return false;

            return true;
        }

        /// <summary>
        /// This property is specifically used for non-galranoorder to determine if auto-gen should be performed
        /// on this lab order.
        /// </summary>
        public bool IsCandidateForAutoGeneration
        {
            get
            {
                // True only when a prior placer number is known and no order number has been
                // assigned yet.
                return !string.IsNullOrEmpty(this.OriginalPlacerOrderNumber) && string.IsNullOrEmpty(this.OrderNumber);
            }
        }

        #endregion
    }
}

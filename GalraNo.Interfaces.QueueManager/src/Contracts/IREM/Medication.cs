/*
 * Holds a medication line, with its zero-based position kept as the string Index, and identifies
 * it by that position and its NdcID.
 */
using System;
using System.Linq;

namespace GalraNo.Interfaces.QueueManager.Contracts.IREM
{
    public class Medication
    {
        public Medication()
        {
            this.Index = "0";
            this.NdcID = string.Empty;
            this.DrugName = string.Empty;
            this.Quantity = string.Empty;
            this.Unit = string.Empty;
            this.SigText = string.Empty;
        }

        public string DrugName { get; set; }
        public string Quantity { get; set; }
        public string Index { get; set; }
        public string NdcID { get; set; }
        public string Unit { get; set; }
        public string SigText { get; set; }

        public string GetCaptionString()
        {
            // Index must parse as an integer: "0" gives "Medication 1", and a non-numeric value
            // throws FormatException.
            int str = Convert.ToInt32(this.Index) + 1;
            return string.Concat("Medication ", str);
        }

        /// <summary>
        /// Unlike the other records, this flag is not derived from any field; it stays false until
        /// a caller sets it.
        /// </summary>
        public bool IsComplete
        {
            get;set;
        }

        public bool IsEquivalent(Medication otherMedication)
        {
            if (this.GetCaptionString() != otherMedication.GetCaptionString())
                return false;
            if (this.NdcID != otherMedication.NdcID)
                return false;

            return true;
        }
    }
}

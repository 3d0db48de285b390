/*
 * Holds one immunization's code text, amount and units as strings, each defaulting to empty.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.IREM
{
    public class Immunization
    {
        public Immunization()
        {
            this.Amount = string.Empty;
            this.UnitsCode = string.Empty;
            this.CodeText = string.Empty;
        }

        public string Amount { get; set; }
        public string UnitsCode { get; set; }
        public string CodeText { get; set; }

        public string GetCaptionString()
        {
            // CodeText "X", Amount "0.5" and UnitsCode "mL" give "CodeText: X Amount: 0.5 mL".
            return "CodeText: " + this.CodeText + " Amount: " + this.Amount + " " + this.UnitsCode;
        }
    }
}

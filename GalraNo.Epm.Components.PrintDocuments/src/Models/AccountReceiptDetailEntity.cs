/*
 * Holds one display row of an account receipt as preformatted strings, with three flags marking
 * whether the row starts an encounter, carries a total or holds a dunning message.
 */
namespace GalraNo.Epm.Components.PrintDocuments.Models
{
    public class AccountReceiptDetailEntity
    {
        public string Date { get; set; }

        public string AcctPatientName { get; set; }

        public string EncounterNum { get; set; }

        public string Description { get; set; }

        public string PayOnAcct { get; set; }

        public string PayApplied { get; set; }

        public bool IsEncounterStart { get; set; }

        public bool IsTotalLine { get; set; }

        public bool IsDunningMessage { get; set; }
    }
}

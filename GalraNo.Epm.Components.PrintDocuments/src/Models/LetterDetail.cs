/*
 * Carries the remit and guarantor addresses, date, account number, amount due and header text for
 * one printed letter. It also holds SourceID, LetterID, and the Letter object from
 * GalraNo.Shared.Letters that supplies the body.
 */
using GalraNo.Shared.Letters;

namespace GalraNo.Epm.Components.PrintDocuments.Models
{
    public class LetterDetail
    {
        public string RemitZip { get; set; }
        public string RemitName { get; set; }
        public string RemitAddress_1 { get; set; }
        public string RemitAddress_2 { get; set; }
        public string RemitCityStateZipCountry { get; set; }
        public string RemitPhoneAndFax { get; set; }
        public string RemitEmail { get; set; }
        public string Date { get; set; }
        public string GuarantorAcctNbr { get; set; }
        public string GuarantorZip { get; set; }
        public string GuarantorName { get; set; }
        public string GuarantorAddress_1 { get; set; }
        public string GuarantorAddress_2 { get; set; }
        public string GuarantorCityStateZipCountry { get; set; }

        public string PayThisAmount { get; set; }

        public string LetterHeaderText { get; set; }

        public string SourceID { get; set; }
        public string LetterID { get; set; }
        /// <summary>
        /// Unlike the other members, the body is an object reference rather than a string, and it
        /// stays null until it is set.
        /// </summary>
        public GalraNo.Shared.Letters.Letter LetterBody { get; set; }
    }
}

using System.Collections.Generic;

namespace GalraNo.Epm.Components.PrintDocuments.Models
{
    /// <summary>
    /// Data for a payment receipt: the practice header (MCPT fields), the guarantor address (AD
    /// fields), the remittance block (RT fields) and the detail rows.
    /// </summary>
    public class AccountReceiptEntity
    {
        public string MCPTPracticeName { get; set; }
        /// <summary>
        /// Practice Address line1
        /// </summary>
        public string MCPTRemitAddress1 { get; set; }
        /// <summary>
        /// Practice Address line2
        /// </summary>
        public string MCPTRemitAddress2 { get; set; }
        /// <summary>
        /// Practice city, state, zip and country
        /// </summary>
        public string MCPTRemitCityStateZip { get; set; }
        /// <summary>
        /// Practice Phone
        /// </summary>
        public string MCPTPhone { get; set; }
        /// <summary>
        /// Practice Zip
        /// </summary>
        public string MCPTZip { get; set; }
        /// <summary>
        /// First, Middle, Last Name
        /// </summary>
        public string ADFirstMiddleLastName { get; set; }
        /// <summary>
        /// Guarantor Address Line1
        /// </summary>
        public string ADAddress1 { get; set; }
        /// <summary>
        /// Guarantor Address Line2
        /// </summary>
        public string ADAddress2 { get; set; }
        /// <summary>
        /// Guarantor city ,state, zip and country
        /// </summary>
        public string ADPersonCityStateZip { get; set; }
        /// <summary>
        /// Kept apart from ADPersonCityStateZip, which already includes the country.
        /// </summary>
        public string ADCountry { get; set; }
        /// <summary>
        /// Guarantor Zip
        /// </summary>
        public string ADZip { get; set; }
        /// <summary>
        /// Practice name for remitance address
        /// </summary>
        public string RTPracticeName { get; set; }
        /// <summary>
        /// Practice Address line1 for remitance
        /// </summary>
        public string RTRemitAddress1 { get; set; }
        /// <summary>
        /// Practice Address line2 for remitance
        /// </summary>
        public string RTRemitAddress2 { get; set; }
        /// <summary>
        /// Practice city, state, zip and country for remitance
        /// </summary>
        public string RTRemitCityStateZip { get; set; }
        /// <summary>
        /// Practice phone for remitance
        /// </summary>
        public string RTPhone { get; set; }
        /// <summary>
        /// Practice Zip for Remitance
        /// </summary>
        public string RTZip { get; set; }
        /// <summary>
        /// Dynamic message text to be shown for check box.
        /// </summary>
        public string CheckBoxMsg { get; set; }
        public string PDetachRetMsg { get; set; }
        public string HeaderMsg { get; set; }
        /// <summary>
        /// Generic list of statemetn detail, responsible to hold all the detail row for account record.
        /// </summary>
        public List<AccountReceiptDetailEntity> AccountReceiptDetails { get; set; }
        public string Message { get; set; }
        public string AmtPaid { get; set; }
        public string pagebottom { get; set; }
    }
}

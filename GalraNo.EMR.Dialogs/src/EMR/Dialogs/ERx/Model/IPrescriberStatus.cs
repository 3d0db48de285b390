/*
 * Status values shown for one prescriber. Most fields are strings, including the enrollment dates
 * and the self-relationship flag. The retail and mail-order service levels are lists of booleans.
 */
using System.Collections.Generic;

namespace GalraNo.EMR.Dialogs.ERx.Model
{
    public interface IPrescriberStatus
    {
        string SiteId { get; set; }
        string Relationship { get; set; }
        string RefillsGroup { get; set; }
        string RefillsCategory { get; set; }
        string RefillsErrorGroup { get; set; }
        string SPI { get; set; }
        string NPI { get; set; }
        string ProviderErxAccess { get; set; }
        string RetailStatus { get; set; }
        string RetailEnrollDate { get; set; }
        string RetailUnenrollDate { get; set; }
        /// <summary>
        /// Holds one bool per service level. The meaning of each index is set by whatever code
        /// fills the list.
        /// </summary>
        List<bool> RetailServiceLevel { get; set; }
        string MailOrderStatus { get; set; }
        string MailOrderEnrollDate { get; set; }
        List<bool> MailOrderServiceLevel { get; set; }
        string ProviderHasSelfRelationship { get; set; }
    }
}

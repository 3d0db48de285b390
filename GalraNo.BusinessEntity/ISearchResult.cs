namespace GalraNo.BusinessEntity
{
    /// <summary>
    /// One row of a payer/provider/pharmacy search (filled by GalraNo.DataAccess.PayerDAL, read by the dialogs).
    /// </summary>
    public interface ISearchResult
    {
        string ID { get; set; }
        string Name { get; set; }
        string Type { get; set; }
        string LastName { get; set; }
        string FirstName { get; set; }
        string MiddleName { get; set; }
        string Address1 { get; set; }
        string Address2 { get; set; }
        string City { get; set; }
        string State { get; set; }
        string Zip { get; set; }
        string Phone { get; set; }
        string Ext { get; set; }
        string Fax { get; set; }
        string FaxExtras { get; set; }
        string TollInd { get; set; }
        string MailOrderInd { get; set; }
    }
}

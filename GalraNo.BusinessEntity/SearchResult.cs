namespace GalraNo.BusinessEntity
{
    public class SearchResult : ISearchResult
    {
        public string ID { get; set; }
        public string Name { get; set; }
        public string Type { get; set; }
        public string LastName { get; set; }
        public string FirstName { get; set; }
        public string MiddleName { get; set; }
        public string Address1 { get; set; }
        public string Address2 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Zip { get; set; }
        public string Phone { get; set; }
        public string Ext { get; set; }
        public string Fax { get; set; }
        public string FaxExtras { get; set; }
        public string TollInd { get; set; }
        public string MailOrderInd { get; set; }
    }
}

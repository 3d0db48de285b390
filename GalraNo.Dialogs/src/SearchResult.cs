/*
 * A SearchResult subclass marked obsolete with a warning, not an error. It can be built empty or
 * by copying each field of any ISearchResult into a new instance.
 */
using System;

namespace GalraNo.Dialogs
{
    [Obsolete("This class is superceded by the GalraNo.BusinessEntity.SearchResult class.", false)]
    public class SearchResult : GalraNo.BusinessEntity.SearchResult
    {
        public SearchResult() : base() { }

        /// <summary>
        /// Chains to the parameterless constructor first, then copies each field from p one by one.
        /// </summary>
        public SearchResult(GalraNo.BusinessEntity.ISearchResult p) : this()
        {
            this.Address1 = p.Address1;
            this.Address2 = p.Address2;
            this.City = p.City;
            this.Ext = p.Ext;
            this.Fax = p.Fax;
            this.FaxExtras = p.FaxExtras;
            this.FirstName = p.FirstName;
            this.ID = p.ID;
            this.LastName = p.LastName;
            this.MailOrderInd = p.MailOrderInd;
            this.MiddleName = p.MiddleName;
            this.Name = p.Name;
            this.Phone = p.Phone;
            this.State = p.State;
            this.TollInd = p.TollInd;
            this.Type = p.Type;
            this.Zip = p.Zip;
        }
    }
}

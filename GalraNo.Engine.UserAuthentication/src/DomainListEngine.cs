/*
 * Returns domain names by creating a new DomainListDataAccess on each call and passing its list
 * back unchanged.
 */
using GalraNo.DataAccess.UserAuthentication;
using System.Collections.Generic;

namespace GalraNo.Engine.UserAuthentication
{
    public class DomainListEngine : IDomainListEngine
    {
        IDomainListDataAccess _domainListDataAccess;

        public List<string> GetDomainList()
        {
            _domainListDataAccess = new DomainListDataAccess();
            return _domainListDataAccess.GetDomainList();
        }
    }
}

/*
 * LINQ to SQL context with a single AffinityDomainCodes table, opened per call by
 * AffinityDomainCodeDao.
 */
#region

using System.Data.Linq;
using GalraNo.Hie.Gateway.Db.XdsCode;

#endregion
namespace GalraNo.Hie.Gateway.AdminChannel.XdsCode
{
    public class AffinityDomainCodeDataContext : DataContext
    {
        public Table<AffinityDomainCode> AffinityDomainCodes;

        public AffinityDomainCodeDataContext(string connection) : base(connection) { }
    }
}

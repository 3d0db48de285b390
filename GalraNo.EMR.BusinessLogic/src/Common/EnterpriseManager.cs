/*
 * Resolves an enterprise name by id. It creates a fresh EnterpriseDataAccess for every call and
 * returns that object's answer unchanged.
 */
using GalraNo.EMR.Data.Common;

namespace GalraNo.EMR.BusinessLogic.Common
{
    public class EnterpriseManager
    {
        public string GetEnterpriseName(string enterpriseId)
        {
            EnterpriseDataAccess enterpriseDataAccess = new EnterpriseDataAccess();
            return enterpriseDataAccess.GetEnterpriseName(enterpriseId);
        }
    }
}

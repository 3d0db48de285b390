/*
 * Declares a lookup that returns the enterprise preference data for one practice id.
 */
using GalraNo.Hie.Gateway.BusinessObjects;

namespace GalraNo.Hie.Gateway.AdminChannel.EnterprisePref
{
    public interface IEnterprisePrefDao
    {
        EnterprisePrefsDto GetEnterprisePref(string practiceId);
    }
}

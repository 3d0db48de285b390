/*
 * Implements the user-settings contract by handing each call to the base class's Invoke, with the
 * calling method's own name and its arguments. The constructor opens the channel from the given
 * base address before any method can be called.
 */
using System.Collections.Generic;
using System.Reflection;

using GalraNo.Contract.OrganizationalUnits;
using GalraNo.Contract.UserSettings;
using GalraNo.iFX.Proxy;

namespace GalraNo.Proxy.UserSettings
{
    public class UserSettingsProxy : IntranetProxyBase<IUserSettingsManager>, IUserSettingsManager
    {
        public UserSettingsProxy(string baseAddress)
        {
            OpenChannel(baseAddress);
        }
        public Contract.UserSettings.UserSettings Get()
        {
            // The name is read by reflection at run time, so renaming a method changes the name
            // handed to Invoke.
            return Invoke<Contract.UserSettings.UserSettings>(MethodBase.GetCurrentMethod().Name);
        }
        public IEnumerable<Enterprise> GetEnterprises()
        {
            return (Invoke<IEnumerable<Enterprise>>(MethodBase.GetCurrentMethod().Name));
        }                   
        public IEnumerable<Practice> GetPractices(IEnumerable<Enterprise> enterprises, string filter)
        {
            // The arguments follow the name in parameter order.
            return (Invoke<IEnumerable<Practice>>(MethodBase.GetCurrentMethod().Name, enterprises, filter));
        }
        public IEnumerable<Location> GetLocations()
        {
            return (Invoke<IEnumerable<Location>>(MethodBase.GetCurrentMethod().Name));
        }
    }
}

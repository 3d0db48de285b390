/*
 * Validates a login for a domain under Windows integrated authentication by handing both values to
 * a new WindowsIntegratedAuthDataAccess on each call and returning its answer.
 */
using GalraNo.DataAccess.UserAuthentication;

namespace GalraNo.Engine.UserAuthentication
{
    public class WindowsIntegratedAuthEngine : IWindowsIntegratedAuthEngine
    {
        IWindowsIntegratedAuthDataAccess _windowsIntegratedAuthDataAccess;

        public bool ValidateWindowsIntegratedUser(string loginId, string domain)
        {
            _windowsIntegratedAuthDataAccess = new WindowsIntegratedAuthDataAccess();
            return _windowsIntegratedAuthDataAccess.validateWindowsIntegratedUser(loginId, domain);
        }
    }
}

using System;
using System.Collections.Generic;
using GalraNo.Contract.OrganizationalUnits;
using GalraNo.iFX.Contract;
using GalraNo.iFX.Server.Core;
using GalraNo.iFX.Server.SessionManagement;

namespace GalraNo.Manager.UserSettings
{
    /// <summary>
    /// The user settings service of the intranet: the settings that the session's user has saved in the
    /// session's enterprise and practice, and the enterprises, practices and locations open to the user. Its
    /// proxy (167) reaches it at its base address + this class's name.
    /// </summary>
    [IntranetServiceBehavior]
    public class UserSettingsManager : ServiceBase, Contract.UserSettings.IUserSettingsManager
    {
        public Contract.UserSettings.UserSettings Get()
        {
            return DataAccess().GetSettings();
        }

        public IEnumerable<Enterprise> GetEnterprises()
        {
            return DataAccess().GetEnterprises();
        }

        public IEnumerable<Practice> GetPractices(IEnumerable<Enterprise> enterprises, string filter)
        {
            return DataAccess().GetPractices(filter);
        }

        public IEnumerable<Location> GetLocations()
        {
            return DataAccess().GetLocations();
        }

        public void Dispose()
        {
        }

        /// <summary>The data access for the user that the call's session (by its session header) is signed in as.</summary>
        private UserSettingsDataAccess DataAccess()
        {
            if (Session == null)
            {
                SessionHeader header = Header<SessionHeader>.Get();
                Session = header == null ? null : SessionManager.Get(header.SessionId);
            }
            if (Session == null || Session.User == null)
                throw new InvalidOperationException("The call has no signed-in session.");
            return new UserSettingsDataAccess(Session.User.EnterpriseId, Session.User.PracticeId, Session.User.UserId);
        }
    }
}

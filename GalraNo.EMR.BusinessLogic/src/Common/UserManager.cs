/*
 * Looks up a user's login name, full name or full UserData record by integer id. Each call gets a
 * new IUserDataAccess from DataAccessFactory and returns its answer unchanged.
 */
using GalraNo.EMR.Data.Common;
using GalraNo.EMR.Data;

namespace GalraNo.EMR.BusinessLogic.Common
{
    public class UserManager : BaseManager
    {
        public string GetUserLoginName( int userId )
        {
            IUserDataAccess userDataAccess = DataAccessFactory.GetUserDataAccess();
            return userDataAccess.GetUserLoginName( userId );
        }

        public string GetUserFullName( int userId )
        {
            IUserDataAccess userDataAccess = DataAccessFactory.GetUserDataAccess();
            return userDataAccess.GetUserFullName( userId );
        }

        public UserData GetUserData( int userId )
        {
            IUserDataAccess userDataAccess = DataAccessFactory.GetUserDataAccess();
            return userDataAccess.GetUserData( userId );
        }
    }
}

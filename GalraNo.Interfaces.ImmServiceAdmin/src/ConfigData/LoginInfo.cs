using System;

namespace GalraNo.Interfaces.ImmServiceAdmin.ConfigData
{
    /// <summary>
    /// Represents login credentials for agent
    /// </summary>
    public class LoginInfo
    {
        private Guid m_locationID = Guid.Empty;
        private string m_userID = string.Empty;
        private string m_password = string.Empty;
        private string m_locationName = string.Empty;

        /// <summary>
        /// Initializes new instance bound to particular location
        /// </summary>
        /// <param name="locationID"></param>
        public LoginInfo( Guid locationID)
        {
            m_locationID = locationID;
        }

        /// <summary>
        /// Gets location
        /// </summary>
        public Guid LocationID
        {
            get { return m_locationID; }
        }

        public string LocationName
        {
            get { return m_locationName; }
            set { m_locationName = value; }
        }

        /// <summary>
        /// Gets username
        /// </summary>
        public string UserId
        {
            get { return m_userID; }
            set { m_userID = value; }
        }

        /// <summary>
        /// Gets user password
        /// </summary>
        public string Password
        {
            get { return m_password; }
            set { m_password = value; }
        }
    }//class
}//namespace

/*
 * Stores the credential and identifier strings for one connection as settable properties on an
 * InfoItem, with no checks or formatting applied to any value. The Maintenance root keeps these in
 * a flat collection of their own, beside the clearinghouse tree rather than inside it.
 */
using System;

namespace GalraNo.RT.MaintenanceObject
{
    [Serializable]
    public class ConnectionInfo : InfoItem
    {    
        private string userId;
	    private string password;
	    private string interchangeSenderId;
	    private string securityInfo;
	    private string authorizationInfo;
        private string applicationSenderCode;
	    private string clearinghouseId;
        private string billingAccountId;
        
        /// <summary>
        /// Seven of the eight string fields start empty so reads return a non-null string;
        /// applicationSenderCode is not set here, so ApplicationSenderCode reads null until
        /// assigned.
        /// </summary>
        public ConnectionInfo()
        {
            userId = string.Empty;
            password = string.Empty;
            interchangeSenderId = string.Empty;
            securityInfo = string.Empty;
            authorizationInfo = string.Empty;
            clearinghouseId = string.Empty;
            billingAccountId = string.Empty;
        }

        #region Properties        
        
        /// <summary>
        /// Each setter below stores the value as given, so assigning null brings back null reads
        /// despite the constructor's empty defaults.
        /// </summary>
        public string UserId
        {
            get { return userId; }
            set { userId = value; }
        }

        public string Password
        {
            get { return password; }
            set { password = value; }
        }

        public string InterchangeSenderId
        {
            get { return interchangeSenderId; }
            set { interchangeSenderId = value; }
        }

        public string SecurityInfo
        {
            get { return securityInfo; }
            set { securityInfo = value; }
        }

        public string AuthorizationInfo
        {
            get { return authorizationInfo; }
            set { authorizationInfo = value; }
        }

        public string ClearinghouseId
        {
            get { return clearinghouseId; }
            set { clearinghouseId = value; }
        }

        public string BillingAccountId
        {
            get { return billingAccountId; }
            set { billingAccountId = value; }
        }

        public string ApplicationSenderCode
        {
            get { return applicationSenderCode; }
            set { applicationSenderCode = value; }
        }
        #endregion             
    }
}

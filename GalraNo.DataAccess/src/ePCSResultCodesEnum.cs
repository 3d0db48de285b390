using System;
namespace GalraNo.DataAccess
{
    /******** DO NOT modify this code unless instructed to do so. *******************/

    /// <summary>
    /// Enum of IBM MQ Result Codes
    /// </summary>
    /// <remarks>
    /// SP return result codes defined in 
    /// Technical Specification (Real-Time Transactions)
    /// version 10.0 August 2014.
    /// </remarks>
    public enum ePCSResultCodesEnum
    {
        /// <summary>
        /// Success
        /// </summary>
        SUCCESS = 0,

        /// <summary>
        /// Another user within the same organization attempted to modify organization account (subadmin role exemption)
        /// </summary>
        FAILURE_USER1_CANNOT_SET_OWN_STATUS = 1,

        /// <summary>
        /// A user attempted to change their own user status.
        /// </summary>
        FAILURE_USER2_CANNOT_SET_OWN_STATUS = 2,

        /// <summary>
        /// user1 is not a registrar (subadmin role)
        /// </summary>
        FAILURE_USER1_NOT_A_REGISTRAR = 3,

        /// <summary>
        /// user2 is not a registrar (subadmin role)
        /// </summary>
        FAILURE_USER2_NOT_A_REGISTRAR = 4,

        /// <summary>
        /// User1 and User2 cannot be the same
        /// </summary>
        FAILURE_USER1_AND_USER2_CANNOT_BE_SAME = 5,

        /// <summary>
        /// A user does not have a DEA Number
        /// </summary>
        FAILURE_USER_HAS_NO_DEA_NUMBER = 6,

        /// <summary>
        /// Other failures
        /// </summary>
        FAILURE_OTHER = 99
    }
}

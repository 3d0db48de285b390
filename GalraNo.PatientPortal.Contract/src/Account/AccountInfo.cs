using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Account
{
	/// <summary>
	/// AccountInfo Details - to get the account details for publishing the email
	/// </summary>
	[DataContract(Namespace = NgPpConstants.CONTRACT_NAMESPACE)]
	public class AccountInfo : IExtensibleDataObject
	{
        #region -- Public Properties --
        /// <summary>
		/// Extension Data
		/// </summary>
		public ExtensionDataObject ExtensionData {get; set;}

        /// <summary>
        /// Account id
        /// </summary>
        [DataMember]
        public Guid AccountId { get; set; }

        /// <summary>
        /// UserName for which the grant information has to be retrieved
        /// </summary>
        [DataMember]
        public string Username { get; set; }

        /// <summary>
        /// New UserName for update
        /// </summary>
        [DataMember]
        public string NewUsername { get; set; }

        /// <summary>
        /// Password for update
        /// </summary>
        [DataMember]
        public string Password { get; set; }

        /// <summary>
        /// Password Hash for update
        /// </summary>
        [DataMember]
        public byte[] PasswordHash { get; set; }

        /// <summary>
        /// NewPassword for update
        /// </summary>
        [DataMember]
        public string NewPassword { get; set; }

        /// <summary>
        /// Password Hash for update
        /// </summary>
        [DataMember]
        public byte[] NewPasswordHash { get; set; }

        /// <summary>
        /// Security Question Id for update
        /// </summary>
        [DataMember]
        public int SecurityQuetsionId { get; set; }

        /// <summary>
        /// Security Answer for update
        /// </summary>
        [DataMember]
        public string SecurityAnswer { get; set; }

        /// <summary>
        /// Forget Password question for update
        /// </summary>
        [DataMember]
        public string ForgotPasswordQuestion { get; set; }

        /// <summary>
        /// Forget Password Answer for update
        /// </summary>
        [DataMember]
        public string ForgotPasswordAnswer { get; set; }

        /// <summary>
        /// Ip address for Audit Log
        /// </summary>
        [DataMember]
        public string IpAddress { get; set; }
        #endregion
    }
}

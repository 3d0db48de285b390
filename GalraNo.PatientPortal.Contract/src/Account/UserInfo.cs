namespace GalraNo.PatientPortal.Contract.Account
{
    using System;
    using System.Runtime.Serialization;

    /// <summary>
    /// The user info.
    /// </summary>
    [DataContract(Namespace = Contracts.NameSpace)]
    public class UserInfo : IExtensibleDataObject
    {
        /// <summary>
        /// gets and sets the ExtensionDataObject
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// The account status.
        /// </summary>
        [DataMember]
        public AccountStatus Status { get; set; }

        /// <summary>
        /// Gets or sets the security question.</summary>
        [DataMember]
        public string SecurityQuestion { get; set; }

        /// <summary>
        /// Gets or sets the password hash.</summary>
        [DataMember]
        public byte[] PasswordHash { get; set; }

        /// <summary>
        /// The account id.
        /// </summary>
        [DataMember]
        public Guid AccountId { get; set; }

        /// <summary>
        /// Gets or sets the password.
        /// </summary>
        [DataMember]
        public string Password { get; set; }

        /// <summary>
        /// Gets or sets the account number of attempts.
        /// </summary>
        [DataMember]
        public int NumberOfAttempts { get; set; }
    }
}

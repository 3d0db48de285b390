using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Account
{
	/// <summary>
	/// grants for accounts i manage and managed by others
	/// </summary>
	[DataContract(Namespace = NgPpConstants.CONTRACT_NAMESPACE)]
	public class AccountGrants : IExtensibleDataObject
	{
		#region -- Public Properties --
		/// <summary>
		/// Extension Data
		/// </summary>
		public ExtensionDataObject ExtensionData {get; set;}

        /// <summary>
        /// accounts with which preson can manage
        /// </summary>
        [DataMember]
        public PersonGrant[] AccountsIManage { get; set; }

        /// <summary>
        /// person who can manage my account
        /// </summary>
        [DataMember]
        public PersonGrant[] MyAccountManagedByOthers { get; set; }
		

		#endregion
	}
}

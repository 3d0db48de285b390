using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Account
{
	/// <summary>
	/// AccountSecurity Details
	/// </summary>
	[DataContract(Namespace = NgPpConstants.CONTRACT_NAMESPACE)]
	public class AccountSecurity : IExtensibleDataObject 
	{
		#region -- Public Properties --
		/// <summary>
		/// Extension Data
		/// </summary>
		public ExtensionDataObject ExtensionData {get; set;}

		/// <summary>
		/// public user name
		/// </summary>
		[DataMember]
		public string UserName {get; set;}
		/// <summary>
		/// Account Id
		/// </summary>
		[DataMember]
		public Guid AccountId {get; set;}
		/// <summary>
		/// password
		/// </summary>
		[DataMember]
		public string Password {get; set;}
		/// <summary>
		/// password hash
		/// </summary>
		[DataMember]
		public byte[] PasswordHash {get; set;}
		/// <summary>
		/// security question Id
		/// </summary>
		[DataMember]
		public int SecurityQuestionId {get; set;}
		/// <summary>
		/// security question answer
		/// </summary>
		[DataMember]
		public string SecurityQuestionAnswer {get; set;}
		/// <summary>
		/// forget password question
		/// </summary>
		[DataMember]
		public string ForgotPasswordQuestion {get; set;}

		/// <summary>
		/// forget password answer
		/// </summary>
		[DataMember]
		public string ForgotPasswordAnswer {get; set;}

		/// <summary>
		/// Ip address
		/// </summary>
		[DataMember]
		public string IpAddress {get; set;}

		#endregion
	}
}

using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.Account
{
	/// <summary>
	/// Securable Details
	/// </summary>
	[DataContract(Namespace = NgPpConstants.CONTRACT_NAMESPACE)]
	public class Securable : IExtensibleDataObject
	{
		#region -- Public Properties --
		/// <summary>
		/// Extension Data
		/// </summary>
		public ExtensionDataObject ExtensionData {get; set;}

		/// <summary>
		/// Securable Id
		/// </summary>
		[DataMember, Column("securable_id")]
		public Guid SecurableId {get; set;}

		/// <summary>
		/// Securable Name
		/// </summary>
		[DataMember, Column("securable_name")]
		public string SecurableName {get; set;}

		/// <summary>
		/// Module Id
		/// </summary>
		[DataMember, Column("module_id")]
		public Guid ModuleId {get; set;}

		/// <summary>
		/// Global indicator
		/// </summary>
		[DataMember, Column("global_ind")]
		public Guid GlobalIndicator {get; set;}

		/// <summary>
		/// Module name
		/// </summary>
		[DataMember, Column("module_name")]
		public string ModuleName {get; set;}

		/// <summary>
		/// Practice Id
		/// </summary>
		[DataMember, Column("nx_practice_id")]
		public Guid PracticeId {get; set;}

		/// <summary>
		/// Order id
		/// </summary>
		[DataMember, Column("order_id")]
		public int OrderId {get; set;}
		#endregion
	}
}

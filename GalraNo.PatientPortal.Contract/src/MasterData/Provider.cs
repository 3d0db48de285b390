namespace GalraNo.PatientPortal.Contract.MasterData
{
	using System;
	using System.Runtime.Serialization;

	using GalraNo.iFX.Data.Entity;

	/// <summary>
	/// Provider data
	/// </summary>
	[DataContract(Namespace = Contracts.NameSpace)]
	public class Provider : IExtensibleDataObject
	{
		/// <summary>
		/// gets and sets the ExtensionDataObject
		/// </summary>
		public ExtensionDataObject ExtensionData { get; set; }

		/// <summary>
		/// Provider ID
		/// </summary>
		[DataMember]
		[Column("provider_id")]
		public Guid ProvideId { get; set; }
		/// <summary>
		/// Practice ID
		/// </summary>
		[Column("nx_practice_id")]
		[DataMember]
		public Guid PracticeId { get; set; }
		/// <summary>
		/// DEA Number
		/// </summary>
		[Column("dea_nbr")]
		[DataMember]
		public string DeaNumber { get; set; }
		/// <summary>
		/// First name
		/// </summary>
		[Column("first_name")]
		[DataMember]
		public string FirstName { get; set; }
		/// <summary>
		/// Middle Name
		/// </summary>
		[DataMember]
		[Column("middle_name")]
		public string MiddleName { get; set; }
		/// <summary>
		/// Last Name
		/// </summary>
		[DataMember]
		[Column("last_name")]
		public string LastName { get; set; }


		/// <summary>
		/// Address Line 1
		/// </summary>
		[Column("address_line_1")]
		[DataMember]
		public string AddressLine1 { get; set; }

		/// <summary>
		/// Address Line 2
		/// </summary>
		[Column("address_line_2")]
		[DataMember]
		public string AddressLine2 { get; set; }
		/// <summary>
		/// City
		/// </summary>
		[DataMember]
		[Column("city")]
		public string City { get; set; }

		/// <summary>
		/// State
		/// </summary>
		[Column("state")]
		[DataMember]
		public string State { get; set; }
		/// <summary>
		/// Zip
		/// </summary>
		[DataMember]
		[Column("zip")]
		public string Zip { get; set; }
	}
}

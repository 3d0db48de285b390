/*
 * Carries one prescription's details (drug names, dose, dates, prescriber and patient names,
 * status) as a data contract; the contract sets no Namespace, so its members serialize under the
 * default namespace derived from the CLR namespace.
 */
using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.Medication
{
	/// <summary>
	/// Medication detail
	/// </summary>
	[DataContract]
	public class MedicationDetail
	{
		#region Properties

		/// <summary>
		/// Not a DataMember, and the class does not implement IExtensibleDataObject, so
		/// DataContractSerializer neither writes this property nor keeps unknown elements in it.
		/// </summary>
		public ExtensionDataObject ExtensionData { get; set; }

		[DataMember]
		public string PrescriptionId { get; set; }

		[DataMember]
		public string PrescriptionName { get; set; }

		[DataMember]
		public Guid PatientId { get; set; }

		[DataMember]
		public string BrandName { get; set; }

		[DataMember]
		public string GenericName { get; set; }

		[DataMember]
		public string Dose { get; set; }

		[DataMember]
		public string DoseDescription { get; set; }

		[DataMember]
		public string Description { get; set; }

		/// <summary>
		/// Non-nullable, so an absent date deserializes as DateTime.MinValue rather than null.
		/// </summary>
		[DataMember]
		public DateTime StartDate { get; set; }

		/// <summary>
		/// Same as StartDate: an absent stop date arrives as DateTime.MinValue.
		/// </summary>
		[DataMember]
		public DateTime StopDate { get; set; }

		[DataMember]
		public string PracticeName { get; set; }

		[DataMember]
		public string UniqueId { get; set; }

		[DataMember]
		public bool PrescribedElseWhere { get; set; }

		[DataMember]
		public string ProviderFirstName { get; set; }

		[DataMember]
		public string ProviderLastName { get; set; }

		[DataMember]
		public string PatientFirstName { get; set; }

		[DataMember]
		public string PatientLastName { get; set; }

        [DataMember]
        public string SigDesc { get; set; }

        [DataMember]
        public string Status { get; set; }
		#endregion Properties
	}
}

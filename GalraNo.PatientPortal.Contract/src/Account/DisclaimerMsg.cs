/*
 * Carries four disclaimer texts (appointment, medication renewal, communication and PHR) as a
 * serializable data contract. Each string property is a DataMember and also carries a Column
 * attribute naming its source column. Unknown elements from a newer sender are kept in
 * ExtensionData and written back out when the object is serialized again.
 */
using GalraNo.iFX.Data.Entity;
using System.Runtime.Serialization;
using GalraNo.iFX.Generator;

namespace GalraNo.PatientPortal.Contract.Account 
{	
	[DataContract(Namespace = "http://portal.example/PatientPortal")]	
	public class DisclaimerMsg : IExtensibleDataObject
	{
		#region Fields
		private string _AppmntDisclaimer;

		private string _MedicationDisclaimer;

		private string _CommDiscliamer;

		private string _PHRDisclaimer;

		#endregion

		#region Properties
		[DataMember()]
		[Column("apt_disclaimer")]
		public string AppmntDisclaimer
		{
			get{return _AppmntDisclaimer;}
			set{_AppmntDisclaimer = value;}
		}

		[DataMember()]
		[Column("med_rnwl_disclaimer")]
		public string MedicationDisclaimer
		{
			get{return _MedicationDisclaimer;}
			set{_MedicationDisclaimer = value;}
		}

		/// <summary>
		/// The wire name is the property name as spelled here, because DataMember sets no Name, so
		/// renaming the property changes the contract.
		/// </summary>
		[DataMember()]
		[Column("comm_disclaimer")]
		public string CommDiscliamer
		{
			get{return _CommDiscliamer;}
			set{_CommDiscliamer = value;}
		}

		[DataMember()]
		[Column("phr_disclaimer")]
		public string PHRDisclaimer
		{
			get{return _PHRDisclaimer;}
			set{_PHRDisclaimer = value;}
		}		

		#endregion

		#region Implementation of IExtensibleDataObject
		private System.Runtime.Serialization.ExtensionDataObject extensionData;
		public System.Runtime.Serialization.ExtensionDataObject ExtensionData
		{
			get{return extensionData;}
			set{extensionData = value;}
		}		
		#endregion
}
}

/*
 * Data contract describing a payment provider by id, name and configured provider id, all held as
 * strings and without Column attributes.
 */
using GalraNo.iFX.Data.Entity;
using System.Runtime.Serialization;
using GalraNo.iFX.Generator;

namespace GalraNo.PatientPortal.Contract.PaymentProviders
{	
	[DataContract(Namespace = "http://portal.example/PatientPortal")]
	public class PaymentProvider : IExtensibleDataObject
	{
		#region Fields
		private string _PaymentProviderId;

		private string _PaymentProviderName;

		private string _ConfiguredProviderId;
		#endregion

		#region Properties
		[DataMember()]
		public string PaymentProviderId
		{
			get{return _PaymentProviderId;}
			set{_PaymentProviderId = value;}
		}

		[DataMember()]
		public string PaymentProviderName
		{
			get{return _PaymentProviderName;}
			set{_PaymentProviderName = value;}
		}

		[DataMember()]
		public string ConfiguredProviderId
		{
			get{return _ConfiguredProviderId;}
			set{_ConfiguredProviderId = value;}
		}
				
		#endregion

		#region Implementation of IExtensibleDataObject
		private System.Runtime.Serialization.ExtensionDataObject extensionData;
		/// <summary>
		/// ExtensionData is implemented explicitly, so it can be reached only through an
		/// IExtensibleDataObject reference. DataContractSerializer goes through that interface, so
		/// unknown elements still round-trip.
		/// </summary>
		System.Runtime.Serialization.ExtensionDataObject IExtensibleDataObject.ExtensionData
		{
			get{return extensionData;}
			set{extensionData = value;}
		}
		#endregion		
}
}

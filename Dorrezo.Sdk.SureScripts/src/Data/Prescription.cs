/*
 * Prescription message, a data-graph root derived from Message, which supplies TransportDetail. It
 * gathers order number, pharmacy, patient, prescriber, supervisor, prescribed medication and
 * reference number, all stored as given with no checks. The constructor creates nothing, so every
 * member is null until assigned.
 */
using System;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Data.Internal;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.SureScripts.Data
{
	/// <summary>
	/// Prescription message type
	/// </summary>
	[Serializable()]
	[DataGraphRoot()]
	public sealed class Prescription : Message, IValidation
	{
		#region MetaDataProvider
		[NonSerialized()]
		private SureScriptsMetaDataProvider _MetaDataProvider;
		[NonSerialized()]
		private InstanceIdentifier _InternalClassIdentifier;
		private string _InternalClassIdentifierRoot;
		private string _InternalClassIdentifierExtension;
		/// <summary>
		/// Creates the non-serialized SureScriptsMetaDataProvider on first use. On each read it
		/// resets the same identifier to root "ssc" and extension "Prescription", so callers keep
		/// getting the same provider instance.
		/// </summary>
		public IMetaDataProvider MetaDataProvider
		{
			get
			{
				if(null == _MetaDataProvider)
				{
					_MetaDataProvider = new SureScriptsMetaDataProvider();
				}
				_InternalClassIdentifierRoot = @"ssc";
				_InternalClassIdentifierExtension = @"Prescription";
				if(null == _InternalClassIdentifier)
				{
					_InternalClassIdentifier = new InstanceIdentifier(_InternalClassIdentifierRoot, _InternalClassIdentifierExtension);
				}
				else
				{
					_InternalClassIdentifier.Root = _InternalClassIdentifierRoot;
					_InternalClassIdentifier.Extension = _InternalClassIdentifierExtension;
				}
				_MetaDataProvider.Identifier = _InternalClassIdentifier;
				return _MetaDataProvider;
			}
		}
		#endregion
		
		/// <summary>
		/// Default constructor
		/// </summary>
		public Prescription()
		{
		}
				
		private string _PrescriberOrderNumber;

		public string PrescriberOrderNumber
		{
			get
			{
				return _PrescriberOrderNumber;
			}
			set
			{
				_PrescriberOrderNumber = value;
			}
		}
		
		private Pharmacy _Pharmacy;

		public Pharmacy Pharmacy
		{
			get
			{
				return _Pharmacy;
			}
			set
			{
				_Pharmacy = value;
			}
		}
		
		private Patient _Patient;

		public Patient Patient
		{
			get
			{
				return _Patient;
			}
			set
			{
				_Patient = value;
			}
		}
		
		private Prescriber _Prescriber;

		public Prescriber Prescriber
		{
			get
			{
				return _Prescriber;
			}
			set
			{
				_Prescriber = value;
			}
		}
		
		/// <summary>
		/// The Medication is held by reference, so changes made through this property or through
		/// any other reference are seen by both.
		/// </summary>
		private Medication _MedicationPrescribed;

		public Medication MedicationPrescribed
		{
			get
			{
				return _MedicationPrescribed;
			}
			set
			{
				_MedicationPrescribed = value;
			}
		}
		
		private Supervisor _Supervisor;

		public Supervisor Supervisor
		{
			get
			{
				return _Supervisor;
			}
			set
			{
				_Supervisor = value;
			}
		}

		/// <summary>
		/// PrescriptionReferenceNumber and PrescriberOrderNumber are separate strings, and neither
		/// is derived from the other.
		/// </summary>
		private string _PrescriptionReferenceNumber;

		public string PrescriptionReferenceNumber
		{
			get
			{
				return _PrescriptionReferenceNumber;
			}
			set
			{
				_PrescriptionReferenceNumber = value;
			}
		}
	}
}

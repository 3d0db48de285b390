/*
 * Data contract for one insurance entry on a patient chart. It is keyed by request, person,
 * practice, visit and insurance ids, and it describes the plan name, insurance type, covered party
 * and policy group. Each property is a DataMember paired with a column name, and ExtensionData
 * keeps unknown elements on a round trip.
 */
using System;
using GalraNo.iFX.Data.Entity;
using System.Runtime.Serialization;
using GalraNo.iFX.Generator;

namespace GalraNo.PatientPortal.Contract.PatientChart 
{	
	[DataContract(Namespace = "http://portal.example/PatientPortal")]
	public class PhrInsurance : IExtensibleDataObject
	{
		#region Fields

		/// <summary>
		/// The Guid ids default to Guid.Empty when unset, so an entry with no visit reference shows
		/// Guid.Empty rather than null.
		/// </summary>
		private Guid _RequestId;

		private Guid _PersonId;

		private Guid _PracticeId;

		private Guid _VisitRefId;

		private Guid _InsuranceId;

		private string _Name;

		private string _InsuranceType;

		private string _CoveredParty;

		private string _PolicyGroup;
		#endregion

		#region Properties
		[DataMember()]
		[Column("request_id")]
		public Guid RequestId
		{
			get{return _RequestId;}
			set{_RequestId = value;}
		}

		[DataMember()]
		[Column("person_id")]
		public Guid PersonId
		{
			get{return _PersonId;}
			set{_PersonId = value;}
		}

		[DataMember()]
		[Column("practice_id")]
		public Guid PracticeId
		{
			get{return _PracticeId;}
			set{_PracticeId = value;}
		}

		[DataMember()]
		[Column("visit_ref_id")]
		public Guid VisitRefId
		{
			get{return _VisitRefId;}
			set{_VisitRefId = value;}
		}

		[DataMember()]
		[Column("insurance_id")]
		public Guid InsuranceId
		{
			get{return _InsuranceId;}
			set{_InsuranceId = value;}
		}

		[DataMember()]
		[Column("name")]
		public string Name
		{
			get{return _Name;}
			set{_Name = value;}
		}

		/// <summary>
		/// The column names for InsuranceType, CoveredParty and PolicyGroup have no underscores,
		/// unlike the id columns, while their wire names stay the property names.
		/// </summary>
		[DataMember()]
		[Column("insurancetype")]
		public string InsuranceType
		{
			get{return _InsuranceType;}
			set{_InsuranceType = value;}
		}

		[DataMember()]
		[Column("coveredparty")]
		public string CoveredParty
		{
			get{return _CoveredParty;}
			set{_CoveredParty = value;}
		}

		[DataMember()]
		[Column("policygroup")]
		public string PolicyGroup
		{
			get{return _PolicyGroup;}
			set{_PolicyGroup = value;}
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

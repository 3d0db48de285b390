/*
 * Data contract that pairs a PHR document id and a request id, both held as strings, with a chart
 * date. Each property is tied to a column name, and unknown elements round-trip through
 * ExtensionData.
 */
using System;
using GalraNo.iFX.Data.Entity;
using System.Runtime.Serialization;
using GalraNo.iFX.Generator;

namespace GalraNo.PatientPortal.Contract.PHR 
{	
	[DataContract(Namespace = "http://portal.example/PatientPortal")]
	public class ChartDate : IExtensibleDataObject
	{
		#region Fields
		private string _DocumentId;
		private string _RequestId;
		private DateTime _PhrChartDate;
		#endregion

		#region Properties
		[DataMember()]
		[Column("document_id")]
		public string DocumentId
		{
			get{return _DocumentId;}
			set{_DocumentId = value;}
		}

		[DataMember()]
		[Column("request_id")]
		public string RequestId
		{
			get{return _RequestId;}
			set{_RequestId = value;}
		}

		/// <summary>
		/// The column is modify_timestamp while the wire name is PhrChartDate, so renaming the
		/// property changes the contract but not the column. An unset value reads as
		/// DateTime.MinValue.
		/// </summary>
		[DataMember()]
		[Column("modify_timestamp")]
		public DateTime PhrChartDate
		{
			get{return _PhrChartDate;}
			set{_PhrChartDate = value;}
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

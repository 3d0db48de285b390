/*
 * Wire contract that bundles the context of one health record request: the selected person,
 * practice, request and proxy ids, related person and practice arrays, the aggregated chart data
 * and visit dates. It has no column mappings. Array members may arrive as null when the sender
 * leaves them out.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public class PhrDetails : IExtensibleDataObject
	{
		// Implement ExtensionData
		// For version tolerance
		ExtensionDataObject extensionDataValue;
		public ExtensionDataObject ExtensionData
		{
			get
			{
				return extensionDataValue;
			}
			set
			{
                extensionDataValue = value;
			}
		}

		[DataMember]
		public Guid SelectedPersonId { get; set; }

		[DataMember]
		public Guid PracticeId { get; set; }

		[DataMember]
		public Guid RequestId { get; set; }

        [DataMember]
		public Guid ProxyId { get; set; }

        /// <summary>
        /// The member name is taken from the property name as spelled, so correcting it would
        /// change the contract.
        /// </summary>
        [DataMember]
		public string CareMangerName { get; set; }

		[DataMember]
        public Guid[] PersonIds { get; set; }

		[DataMember]
        public PhrUnlockedPractice[] Practices { get; set; }

		[DataMember]
        public Guid[] AccountPractices { get; set; }

        /// <summary>
        /// Defaults to false when the sender omits it.
        /// </summary>
        [DataMember]
        public bool IsAggregationFailed { get; set; }

		[DataMember]
        public PhrCcdObj MychartData { get; set; }

        [DataMember]
        public ChartDate[] VisitDates { get; set; }
    }
}

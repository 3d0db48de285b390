/*
 * Gives the filter for a PHR query: a date range, a search flag, the request id and a set of care
 * manager ids.
 */
using System;
using System.Net.Mail;

using GalraNo.iFX.Data;
using GalraNo.iFX.Data.Entity;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class PhrFilterCriteria : IExtensibleDataObject
    {
        /// <summary>
        /// Extension data
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            get;
            set;
        }

        /// <summary>
        /// Nothing here checks that StartDate comes before EndDate; both are non-nullable and stay
        /// at default(DateTime) when missing.
        /// </summary>
        [DataMember]        
        public DateTime StartDate
        {
            get;
            set;
        }

        [DataMember]
        public DateTime EndDate
        {
            get;
            set;
        }

        [DataMember]
        public bool IsSearch
        {
            get;
            set;
        }

        [DataMember]
        public Guid RequestId
        {
            get;
            set;
        }

        /// <summary>
        /// Stays null, not empty, when the member is absent from the message.
        /// </summary>
        [DataMember]
        public Guid[] CareManagers
        {
            get;
            set;
        }
    }
}

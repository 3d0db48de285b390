/*
 * Sealed contract holding one audit history entry: who acted, what the entry is for, a description
 * and when it happened.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public sealed class AuditHistory : IExtensibleDataObject
    {
        #region IExtensibleDataObject

        public ExtensionDataObject ExtensionData { get; set; }

        #endregion

        [DataMember]
        public string UserName { get; set; }

        [DataMember]
        public string HistoryFor { get; set; }
        [DataMember]
        public string EventDescription { get; set; }        
        /// <summary>
        /// Non-nullable, so an unset date serializes as DateTime.MinValue.
        /// </summary>
        [DataMember]
        public DateTime EventDate { get; set; }
    }
}

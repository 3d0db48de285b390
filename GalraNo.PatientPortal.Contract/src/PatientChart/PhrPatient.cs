/*
 * Summary of one health record request, carrying its id, date, the person's name and the proxy id.
 * It is used both as a contract and as a column-mapped entity.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PhrPatient : IExtensibleDataObject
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

        /// <summary>
        /// The wire name is PhrRequestId, while the column is request_id.
        /// </summary>
        [DataMember]
        [iFX.Data.Entity.Column("request_id")]
        public Guid PhrRequestId { get; set; }
        [DataMember]
        [iFX.Data.Entity.Column("person_name")]
        public string PersonName { get; set; }
        /// <summary>
        /// Not nullable, so an omitted value deserializes to DateTime.MinValue.
        /// </summary>
        [DataMember]
        [iFX.Data.Entity.Column("request_date")]
        public DateTime PhrRequestDate { get; set; }
        /// <summary>
        /// Guid.Empty when not supplied, since Guid is a value type.
        /// </summary>
        [DataMember]
        [iFX.Data.Entity.Column("proxy_id")]
        public Guid ProxyId { get; set; }
    }
}

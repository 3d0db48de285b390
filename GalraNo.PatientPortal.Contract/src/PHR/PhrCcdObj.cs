/*
 * Wraps a CCD document's content together with its document id and a request id, as a data
 * contract.
 */
using System;
using System.Net.Mail;

using GalraNo.iFX.Data;
using GalraNo.iFX.Data.Entity;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PHR
{
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class PhrCcdObj : IExtensibleDataObject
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
        /// Typed as object, so the data contract serializer must know the actual runtime type, for
        /// example through known types, or serialization fails.
        /// </summary>
        [DataMember]
        [Column("content")]        
        public object CcdObject
        {
            get;
            set;
        }

        [Column("document_id")]
        [DataMember]
        public Guid DocumentId
        {
            get;
            set;
        }

        [Column("request_id")]
        [DataMember]
        public Guid RequestId
        {
            get;
            set;
        }
    }
}

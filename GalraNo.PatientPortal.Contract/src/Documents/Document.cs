/*
 * A stored document's metadata and its file bytes, carried over WCF and mapped to columns by
 * Column attributes. FileData travels inline in the message, so its size grows the payload
 * directly, and ExtensionData keeps unknown members across a round trip.
 */
namespace GalraNo.PatientPortal.Contract.Documents
{
    using System;
    using System.Runtime.Serialization;
    using GalraNo.iFX.Data.Entity;

    [DataContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public class Document : IExtensibleDataObject
    {
        private ExtensionDataObject extensionDataObject;

        [DataMember]
        [Column("doc_guid")]
        public Guid DocumentId { get; set; }

        [DataMember]
        [Column("prv_guid")]
        public Guid PrvGuid { get; set; }

        [DataMember]
        [Column("file_name")]
        public string FileName { get; set; }
        
        [DataMember]
        [Column("file_desc")]
        public string FileDesc { get; set; }

        [DataMember]
        [Column("file_type")]
        public string FileType { get; set; }
        
        /// <summary>
        /// Kept as a long apart from FileData, so nothing here checks that it equals the length of
        /// FileData.
        /// </summary>
        [DataMember]
        [Column("file_size")]
        public long FileSize { get; set; }
        
        /// <summary>
        /// Non-nullable, so a value that is not supplied arrives as DateTime.MinValue rather than
        /// null.
        /// </summary>
        [DataMember]
        [Column("date_created")]
        public DateTime DateCreated { get; set; }
        
        [DataMember]
        [Column("date_uploaded")]
        public DateTime DateUploaded { get; set; }

        [DataMember]
        [Column("master_file")]
        public string MasterFile { get; set; }
        
        [DataMember]
        [Column("file_data")]
        public byte[] FileData { get; set; }
        
        /// <summary>
        /// Like the other Guid members, Guid.Empty when not supplied.
        /// </summary>
        [DataMember]
        [Column("file_id")]
        public Guid FileId { get; set; }

        [DataMember]
        [Column("external_id")]
        public Guid ExternalId { get; set; }
               
        [DataMember]
        [Column("comments")]
        public string Comments { get; set; }

        public ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataObject;
            }

            set
            {
                this.extensionDataObject = value;
            }
        }
    }
}

/*
 * Describes one file attached to a communication. It is serialized as a data contract, and the
 * Column attribute pairs each member with a column name, such as comm_id for CommunicationId. The
 * attachment's identifier is held as a string while the other identifiers are Guids, so no Guid
 * format is checked for it.
 */
using GalraNo.iFX.Contract;
using GalraNo.iFX.Data;
using GalraNo.iFX.Data.Entity;
using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Communication
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class Attachment: IExtensibleDataObject
    {
        /// <summary>
        /// Holds incoming members this class does not declare, so they are written back out when
        /// the object is serialized again.
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// Attachment Row Id
        /// </summary>
        [DataMember]
        [Column("row_id")]
        public Guid AttachmentRowId { get; set; }

        /// <summary>
        /// Communication Id
        /// </summary>
        [DataMember]
        [Column("comm_id")]
        public Guid CommunicationId { get; set; }

        /// <summary>
        /// Attachment Type
        /// </summary>
        [DataMember]
        [Column("attachment_type")]
        public Int32 AttachmentType { get; set; }

        /// <summary>
        /// Attachment Name
        /// </summary>
        [DataMember]
        [Column("attachment_name")]
        public String AttachmentName { get; set; }

        /// <summary>
        /// Attachment Guid
        /// </summary>
        [DataMember]
        [Column("attachment_id")]
        public String AttachmentId { get; set; }

        /// <summary>
        /// Attachment Path
        /// </summary>
        [DataMember]
        [Column("attachment_path")]
        public String AttachmentPath { get; set; }

        /// <summary>
        /// AttachmentAssignmentId
        /// </summary>
        [DataMember]
        [Column("assignment_id")]
        public Guid AttachmentAssignmentId { get; set; }

    }
}

/*
 * Carries one patient-portal alert as a WCF data contract, and each serialized property also
 * carries a ColumnAttribute naming its paired column, so the same type serves as both a row shape
 * and a wire shape.
 */
using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;
using System.Xml.Serialization;
namespace GalraNo.PatientPortal.Contract.Alert
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class AlertDetail
    {
        /// <summary>
        /// This property has no DataMember, so DataContractSerializer leaves it out of the
        /// serialized form.
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        [ColumnAttribute("row_id")]
        [DataMember]
        public Guid RowId { get; set; }

        [ColumnAttribute("person_id")]
        [DataMember]
        public Guid PersonId { get; set; }

        [ColumnAttribute("person_name")]
        [DataMember]
        public string PatientName { get; set; }

        [ColumnAttribute("nx_practice_id")]
        [DataMember]
        public Guid PracticeId { get; set; }

        [ColumnAttribute("form_id")]
        [DataMember]
        public Guid FormId { get; set; }

        [ColumnAttribute("recall_plan_id")]
        [DataMember]
        public Guid RecallPlanId { get; set; }

        /// <summary>
        /// These dates are nullable, while the Guid properties are not, so an unset Guid reads as
        /// Guid.Empty rather than null.
        /// </summary>
        [ColumnAttribute("notification_send_ts")]
        [DataMember]
        public DateTime? NotificationSendDate { get; set; }

        [ColumnAttribute("notification_sent_ind")]
        [DataMember]
        public bool NotificationSent { get; set; }

         [ColumnAttribute("read_when")]
        [DataMember]
        public DateTime? ReadWhen { get; set; }

         [ColumnAttribute("read_by")]
         [DataMember]
         public Guid Readby { get; set; }

        [ColumnAttribute("seq_nbr")]
        [DataMember]
        public int? SequenceNumber { get; set; }

        /// <summary>
        /// Subject is paired with the file_name column and Body with practice_name, so their column
        /// names don't follow the property names.
        /// </summary>
        [ColumnAttribute("file_name")]
        [DataMember]
        public string Subject { get; set; }

        [ColumnAttribute("practice_name")]
        [DataMember]
        public string Body { get; set; }
    }
}

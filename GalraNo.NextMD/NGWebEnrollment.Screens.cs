using System;
using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.GaldaRel.Documents;
using GalraNo.GaldaRel.Guardian;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    // What the enrollment screens read and set on a patient's enrollment besides: the person, the enrollment
    // code and its expiry, the status, what is sent with it and who may see the account.
    public partial class NGWebEnrollment
    {
        public string EnrollmentToken { get; set; }
        public PatientEnrollmentStatuses EnrollmentStatus { get; set; }
        public DateTime? EnrolledWhen { get; set; }
        public bool DefaultAttachmentsSelected { get; set; }

        private List<NGWebObject> m_Attachements = new List<NGWebObject>();
        private List<IICSImage> m_ICSImageAttachments = new List<IICSImage>();
        private NGWebGrantsCollection m_Grants = new NGWebGrantsCollection();

        /// <summary>The documents and forms sent with the enrollment.</summary>
        public List<NGWebObject> Attachements
        {
            get { return m_Attachements; }
            set { m_Attachements = value; }
        }

        /// <summary>The chart images sent with the enrollment.</summary>
        public List<IICSImage> ICSImageAttachments
        {
            get { return m_ICSImageAttachments; }
        }

        /// <summary>Who may see the account.</summary>
        public NGWebGrantsCollection Grants
        {
            get { return m_Grants; }
            set { m_Grants = value; }
        }

        /// <summary>The last change in Greenwich time.</summary>
        public DateTime ModifyTimeStampTZAdjusted
        {
            get { return ModifyTimeStamp.ToUniversalTime(); }
        }

        /// <summary>Keeps other users from changing the enrollment (column locked_by).</summary>
        public void LockEnrollment(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            cdb.ExecuteNonQuery("UPDATE nx_enrollment SET locked_by = @locked_by WHERE row_id = @row_id",
                new SmartParam("@locked_by", currentUser.Id), new SmartParam("@row_id", Id));
        }

        public void UnlockEnrollment(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            cdb.ExecuteNonQuery("UPDATE nx_enrollment SET locked_by = NULL WHERE row_id = @row_id", new SmartParam("@row_id", Id));
        }
    }
}

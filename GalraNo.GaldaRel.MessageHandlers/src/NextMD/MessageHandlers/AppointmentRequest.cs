/*
 * Records an audit entry when a client-side appointment request message is processed. Both
 * pre-process hooks accept every message as is. The client hook runs the base processing first,
 * then loads the request's practice and patient. It points the audit singleton at the first
 * practice and the connection's credentials, and logs the request id, patient id, built patient
 * name and creation time.
 */
using GalraNo.NextMD.Appointments;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Auditing;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Practice;

namespace GalraNo.NextMD.MessageHandlers
{
    [MessageProcessorClassCategory(MessageProcessorProductCategory.ePTAccess)]
    [MessageProcessorClassAttribute("APT_REQ", "A008110D-5C45-4753-A286-0C88DAD7526A", "Appointment Request", "Sending an appointment request", true)]
    public sealed class AppointmentRequest : MessageProcessorBase<NextMDAppointmentRequest>
    {

        public AppointmentRequest(ref iQueueProcessorConfig cfg, ref iNextMDMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Appointment Request")
        {
        }

        public override bool PreProcessClientMessage(ClientDatabaseConnection cdb)
        {
            bool retVal = true;
            return retVal;
        }

        public override bool PreProcessServerMessage(ClientDatabaseConnection cdb)
        {
            bool retVal = true;
            return retVal;
        }

        protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool retVal = base.ClientMessageSpecificProcessing(cdb);

            try
            {

                // The audit context below reads practices[0], so a lookup that returns no practice
                // throws and lands in the empty catch.
                NextMDPracticesCollection practices = new NextMDPracticesCollection(cdb, m_GalraNoObject.NxPracticeId, false);
                NextMDPatient patient = new NextMDPatient(cdb, m_GalraNoObject.PatientId);
                Audit au = Audit.GetInstance();

                au.SetContext(practices[0].EnterpriseId, practices[0].PracticeId, cdb.DataSourceName, cdb.NGUserName, cdb.NGPassword,
                    cdb.ConnectionString, true, "BRILELIX", "-50", "ZENDAVO", "ZENDAVO");

                au.AppointmentRequested(m_GalraNoObject.Id, m_GalraNoObject.PatientId, patient.BuildNameString(), m_GalraNoObject.CreateTimeStamp.ToString());
            }
            catch
            {
            }
            // The result is always the base processing's outcome, because the catch above discards
            // audit failures without touching retVal.
            return retVal;
        }
    }
}

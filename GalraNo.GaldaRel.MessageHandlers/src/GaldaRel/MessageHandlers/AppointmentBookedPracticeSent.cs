/*
 * Stores a booked appointment on the server side when an APTBOOK2 message arrives carrying an
 * EPMAppointment. The only hook first asks EPMAppointment whether this appointment was already
 * sent, and if so returns success without saving. Otherwise it gives a blank provider id the
 * empty-GUID string and saves the appointment under the service account. Any exception is reported
 * through HandleException and turns the result to false.
 */
using System;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("APTBOOK2",
                            "A008110D-5C45-4753-A286-0C88DAD7526A",
                            "Appointment Booked Message",
                            "Sending a patient booked appointment message",
                            true
    )]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GALDAREL)]
    public sealed class AppointmentBookedPracticeSent : MessageProcessorBase<EPMAppointment>
    {
        #region ctor

        /// <summary>
        /// ctor
        /// </summary>
        public AppointmentBookedPracticeSent(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Booked Appointments")
        {
            // null
        }
        #endregion

        #region Processing Hooks

        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool exitStatus = true;
            try
            {
                #region Check for Appointment status

                if (EPMAppointment.HasAppointmentBeenSent(cdb, m_GalraNoObject))
                {
                    // No need to process since it is already sent to practice
                    return true;
                }

                #endregion

                // A null or empty ProviderId is replaced before saving, so the stored row always
                // carries a provider value; an existing id, even whitespace, is kept as it is.
                if (string.IsNullOrEmpty(m_GalraNoObject.ProviderId))
                {
                    m_GalraNoObject.ProviderId = Guid.Empty.ToString();
                }
                m_GalraNoObject.Save(cdb, m_ServiceUserAccount);
            }
            catch (Exception exc)
            {
                exitStatus = false;
                HandleException(exc, "Error -- PreProcessClientMessage -- Expanding List");
            }

            return exitStatus;
            
        }
        #endregion
    }
}

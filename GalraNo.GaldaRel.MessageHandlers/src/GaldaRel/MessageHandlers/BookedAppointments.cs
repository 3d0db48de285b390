/*
 * Registers the APT_BOOK handler for booked-appointment messages carrying an EPMAppointment. It
 * overrides nothing, so unlike the APTBOOK2 handler it has no already-sent check and no provider
 * id default; all processing comes from MessageProcessorBase.
 */
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Auditing;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("APT_BOOK",
                            "A008110D-5C45-4753-A286-0C88DAD7526A",
                            "Appointment Booked Message",
                            "Sending a patient booked appointment message",
                            true
    )]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GALDAREL)]
    public sealed class BookedAppointments : MessageProcessorBase<Appointments.EPMAppointment>
    {
        #region ctor

        /// <summary>
        /// ctor
        /// </summary>
        public BookedAppointments(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Booked Appointments")
        {
            // null
        }
        #endregion
    }
}

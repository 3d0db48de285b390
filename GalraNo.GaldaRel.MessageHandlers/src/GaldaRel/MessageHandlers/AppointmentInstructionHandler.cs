/*
 * Registers the APT_INST appointment instruction handler, which adds no code of its own. A queued
 * ApptInstruction contract is processed by QueuedMessageProcessorBase, with ApptInstructionData as
 * its data layer, under the label passed to the base constructor.
 */
using System.Linq;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("APT_INST",
        "A008110D-5C45-4753-A286-0C88DAD7526A",
        "Appointment Instruction Message",
        "Patient Cancels the appointment from the web site",
        true,
        true
    )]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GALDAREL)]
    public sealed class AppointmentInstructionHandler : QueuedMessageProcessorBase<ApptInstruction, ApptInstructionData>
    {
        #region fields and constructors

        /// <summary>
        /// ctor
        /// </summary>
        public AppointmentInstructionHandler(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Cancelled Appointments")
        {
            // null
        }
        #endregion
    }
}

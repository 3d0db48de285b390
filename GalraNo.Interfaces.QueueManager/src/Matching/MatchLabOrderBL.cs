/*
 * Replaces one lab order inside a lab message's modified IREM with an order the user picks. It
 * also reassigns the message to that order's person. MatchLabOrder stores the target index and
 * calls the inherited Match. SetInputAndReturnResult stores the picked order wrapper, which
 * ChangeIREM then applies. CanMatch limits the work to lab-type messages, and UpdateRepository
 * saves both the IREM and the person id as a holding-tank modified row.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.IREM.Edit;
using GalraNo.Interfaces.QueueManager.Contracts.Matching;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.Interfaces.QueueManager.IREM.Edit;
using GalraNo.Interfaces.QueueManager.LabResults;

namespace GalraNo.Interfaces.QueueManager.Matching
{
    public class MatchLabOrderBL : BaseMatchBL, IMatchLabOrderBL
    {
        /// <summary>
        /// The index is set by MatchLabOrder and the wrapper by SetInputAndReturnResult; ChangeIREM
        /// reads both.
        /// </summary>
        private int labOrderIndex;
        private LabOrderWrapper matchedlabOrder;

        public MatchLabOrderBL(ICoreLogger logger
                               , IIntrfQueueRepository repository
                               , IMessageUpdater updater
                               , ILabOrderInput labOrderInput
                               , IAuditor auditor
                               , IUser user)
            : base(logger, repository, updater, auditor, user)
        {
            if (labOrderInput == null)
            {
                throw new ArgumentNullException("LabOrderInput");
            }

            LabOrderInput = labOrderInput;

            matchType = MatchType.LabOrderMatch;
        }

        public ILabOrderInput LabOrderInput { get; set; }

        public MatchChangeResult MatchLabOrder(System.Collections.Generic.List<string> queueId, int labOrderIndex)
        {
            Logger.Trace("MatchLabOrderBL.MatchLabOrder called");

            // Stored before Match because ChangeIREM reads the field, not a parameter.
            this.labOrderIndex = labOrderIndex;

            return Match(queueId);
        }

        protected override BaseMatchInputResult SetInputAndReturnResult()
        {
            LabOrderInputResult result = LabOrderInput.GetLabOrderInput();
            
            matchedlabOrder = result.Input;
            
            return result;
        }

        protected override void ChangeIREM(IMessage message)
        {
            IRemEditor = new IRemEditorBL(message.ModifiedIREM, Logger);

            // This changes the picked wrapper's own provider so that it carries the same index as
            // the order being replaced.
            matchedlabOrder.Provider.LabIndex = labOrderIndex;

            // The editor receives the order and placer numbers, the person, the provider, the
            // location id and the encounter id of the picked order.
            IRemEditor.ChangeLabOrder(
                labOrderIndex,
                matchedlabOrder.OrderNumber,
                matchedlabOrder.PlacerOrderNumber,
                matchedlabOrder.Person,
                matchedlabOrder.Provider,
                matchedlabOrder.Location.LocationId,
                matchedlabOrder.OrderEncounterId);

            message.ModifiedIREM = IRemEditor.IRem;
            // This matcher also reassigns the message's person. A PersonId that is not in a GUID
            // format throws FormatException.
            message.PersonId = new Guid(matchedlabOrder.Person.PersonId);
        }

        /// <summary>
        /// Only lab-type messages are accepted.
        /// </summary>
        protected override bool CanMatch(IMessage message)
        {
            return MessageTypeHelper.IsLabType(message.Type);
        }

        /// <summary>
        /// Saves the modified IREM together with the new person id. A false return from the
        /// repository becomes an exception.
        /// </summary>
        protected override void UpdateRepository(IMessage message)
        {
            if (!Repository.UpdateRowAsHoldingTankModified(message.QueueId, message.ModifiedIREM, message.PersonId, Convert.ToInt32(User.UserId)))
            {
                throw new Exception("Unable to Update Database Row");
            }
        }
    }
}

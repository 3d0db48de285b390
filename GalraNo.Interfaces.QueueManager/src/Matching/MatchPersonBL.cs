/*
 * Reassigns one or more queued messages to a person chosen through IPersonInput, returning one
 * combined MatchChangeResult. The public MatchPerson reads the input first, which also stores the
 * chosen person in matchedPerson; it then loads every message and runs each through the updater.
 * Next it checks the whole batch once for lab demographics conflicts and, if one is found, asks
 * the user what to do. Cancel and MatchLabOrder end the call before any message is edited;
 * otherwise each message is edited, saved and audited on its own. Lab messages without a conflict
 * also get their lab orders re-linked from data in the lab repository.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Interfaces.QueueManager.Contracts.Matching;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI;
using GalraNo.Interfaces.QueueManager.IREM;
using GalraNo.Interfaces.QueueManager.IREM.Edit;

namespace GalraNo.Interfaces.QueueManager.Matching
{
    public class MatchPersonBL : BaseMatchBL, IMatchPersonBL
    {
        public MatchPersonBL(ICoreLogger logger, IIntrfQueueRepository repository, IMessageUpdater updater, IPersonInput personInput, IAuditor auditor, IUser user, ILabRepository labRepository, ILabDemographicsConflictDetector conflictDetector, ILabDemographicsConflictInput conflictInput)
            : base(logger, repository, updater, auditor, user)
        {
            if (personInput == null)
            {
                throw new ArgumentNullException("PersonInput");
            }
            if (conflictDetector == null)
            {
                throw new ArgumentNullException("LabDemographicsConflictDetector");
            }
            if (conflictInput == null)
            {
                throw new ArgumentNullException("LabDemographicsConflictInput");
            }
            if (labRepository == null)
            {
                throw new ArgumentNullException("LabRespository");
            }
            PersonInput = personInput;
            LabDemographicsConflictDetector = conflictDetector;
            ConflictInput = conflictInput;
            LabRepository = labRepository;
            // The matchType field belongs to the base class; this instance always marks it as a
            // person match.
            matchType = MatchType.PersonMatch;
        }

        IPersonInput PersonInput
        {
            get;
            set;
        }

        ILabDemographicsConflictDetector LabDemographicsConflictDetector
        {
            get;
            set;
        }

        ILabDemographicsConflictInput ConflictInput
        {
            get;
            set;
        }

        /// <summary>
        /// Holds the action decided for the most recent batch; it is NoConflict whenever the
        /// detector found no conflict.
        /// </summary>
        LabDemographicsConflictAction ConflictAction
        {
            get;
            set;
        }

        ILabRepository LabRepository
        {
            get;
            set;
        }

        /// <summary>
        /// The person picked by the user. It is set in SetInputAndReturnResult and read by conflict
        /// detection, ChangeIREM and ChangeMessage, so the input must be read before any of those
        /// run.
        /// </summary>
        private Demographics matchedPerson;

        public MatchChangeResult MatchPerson(List<string> queueIdList)
        {
            Logger.Trace("MatchPersonBL.MatchPerson Called");
            try
            {
                // Must run first, because every later step reads matchedPerson, which this call
                // fills in.
                BaseMatchInputResult inputResult = SetInputAndReturnResult();
                if (inputResult.Type != MatchInputType.Matched)
                {
                    Logger.Info("MatchPersonBL.MatchPerson InputResult was " + inputResult.ToString());
                    // Any input result other than Matched returns at once, before a single message
                    // is loaded or changed.
                    return ChangeResultHelper.CreateFromErrorInputResult(inputResult);
                }

                // A failed load for any one id throws, and the catch below turns that into one
                // Error result for the whole batch.
                List<IMessage> fullMessages = GetFullMessages(queueIdList);

                // Every message goes through the updater before conflict detection, so detection
                // and the edits both work on the updated messages.
                UpdateMessages(fullMessages);

                // Conflicts are checked across the whole batch at once, so the user is asked at
                // most once for each call, not once for each message.
                ConflictAction = GetLabDemographicsConflictAction(fullMessages);

                // Both of these returns happen before any message is edited or written, so the
                // database is left as it was.
                if (ConflictAction == LabDemographicsConflictAction.Cancel)
                {
                    return new MatchChangeResult { Status = MatchChangeStatus.Cancelled };
                }
                 else if (ConflictAction == LabDemographicsConflictAction.MatchLabOrder)
                {
                    return new MatchChangeResult { Status = MatchChangeStatus.MatchLabOrder };
                }

                List<MatchChangeResult> results = new List<MatchChangeResult>();

                // Each message is matched on its own; the private overload catches its own errors,
                // so one bad message does not stop the rest.
                foreach (IMessage fullMessage in fullMessages)
                {
                    results.Add(MatchPerson(fullMessage));
                }

                return ChangeResultHelper.CreateFromList(results);
            }
            catch (Exception e)
            {
                // This catches failures from reading the input, loading the messages, the updater
                // or the conflict step, and returns the full exception text as the error.
                return new MatchChangeResult { Status = MatchChangeStatus.Error, Error = e.ToString() };
            }
            finally
            {
                Logger.Trace("MatchPersonBL.MatchPerson Exited");
            }
        }

        /// <summary>
        /// Picks one of three edits. A message that is not a lab type only gets the person changed.
        /// A lab message that conflicts with the person gets the person changed and its placer
        /// order numbers cleared. A lab message with no conflict gets the person changed, and then
        /// each lab order that resolves to an order number is re-linked to its provider, location,
        /// placer number and encounter, all taken from the lab repository.
        /// </summary>
        protected override void ChangeIREM(IMessage message)
        {
            IRemEditor = new IRemEditorBL(message.ModifiedIREM, Logger);

            if (!MessageTypeHelper.IsLabType(message.Type))
            {
                IRemEditor.ChangePerson(matchedPerson);
                message.ModifiedIREM = IRemEditor.IRem;
                return;
            }

            if (LabDemographicsConflictDetector.DetectConflict(matchedPerson, message))
            {
                IRemEditor.ChangePersonAndClearPlacerOrderNumbers(matchedPerson);
                message.ModifiedIREM = IRemEditor.IRem;
                return;
            }

            // The reader is built from message.ModifiedIREM, which has not yet been reassigned on
            // this path, so the lab order indexes it gives are the ones passed to ChangeLabOrder.
            IRemReader reader = new IRemReader(message.ModifiedIREM);

            IRemEditor.ChangePerson(matchedPerson);

            foreach (LabOrder labOrder in reader.LabOrders)
            {
                string galraNoOrderNumber = GetGalraNoOrderNumberForLabOrder(labOrder);

                // An order that cannot be resolved to an order number is left with only the person
                // change.
                if (galraNoOrderNumber != string.Empty)
                {
                    Provider provider = LabRepository.GetProviderForLabOrderNumber(galraNoOrderNumber);
                    string locationId = LabRepository.GetLocationIdForLabOrderNumber(galraNoOrderNumber);
                    string placerOrderNumber = LabRepository.GetPlacerOrderNumberForLabOrderNumber(galraNoOrderNumber);
                    string encounterId = LabRepository.GetEncounterIdForLabOrderNumber(galraNoOrderNumber);
                    IRemEditor.ChangeLabOrder(labOrder.Index, galraNoOrderNumber, placerOrderNumber, matchedPerson, provider, locationId, encounterId); 
                }

            }

            // Writes back the editor's result; the lookups above do not touch the message.
            message.ModifiedIREM = IRemEditor.IRem;
        }

        /// <summary>
        /// Stores the input person even when the result is not Matched; the caller then checks Type
        /// and stops.
        /// </summary>
        protected override BaseMatchInputResult SetInputAndReturnResult()
        {
            PersonInputResult result = PersonInput.GetPersonInput();

            matchedPerson = result.Input;
            return result;
        }

        /// <summary>
        /// Keeps the order of queueIdList, so the results are built in the same order as the ids.
        /// </summary>
        private List<IMessage> GetFullMessages(List<string> queueIdList)
        {
            List<IMessage> fullMessages = new List<IMessage>();

            foreach (string id in queueIdList)
            {
                fullMessages.Add(GetMessageFromDatabase(id));
            }

            return fullMessages;
        }

        private void UpdateMessages(List<IMessage> messages)
        {
            foreach (IMessage message in messages)
            {
                Updater.UpdateMessage(message);
            }
        }

        /// <summary>
        /// The user is asked for an action only when the detector reports a conflict for the batch;
        /// otherwise NoConflict lets matching go ahead.
        /// </summary>
        private LabDemographicsConflictAction GetLabDemographicsConflictAction(List<IMessage> messages)
        {
            if (LabDemographicsConflictDetector.DetectConflicts(matchedPerson, messages))
            {
                return ConflictInput.GetActionToTake();
            }
            return LabDemographicsConflictAction.NoConflict;
        }

        /// <summary>
        /// The steps run in this order: edit the IREM, set the PersonId, write the row, then audit.
        /// If a step throws, the later steps are skipped and only this message is reported as an
        /// Error. For example, a failed database write means no audit entry is made.
        /// </summary>
        private MatchChangeResult MatchPerson(IMessage message)
        {
            try
            {
                ChangeIREM(message);
                ChangeMessage(message);
                UpdateRepository(message);
                AuditChange(message);
                return new MatchChangeResult { Status = MatchChangeStatus.Success };
            }
            catch (Exception e)
            {
                return new MatchChangeResult { Status = MatchChangeStatus.Error, Error = e.ToString() };
                
            }
        }

        private void ChangeMessage(IMessage message)
        {
            // The person's id string is parsed as a Guid, so a badly formed id throws here and is
            // reported as an Error for this message.
            message.PersonId = new Guid(matchedPerson.PersonId);
        }

        /// <summary>
        /// Tries the sources in order of priority. The lab order's own OrderNumber is used first.
        /// If that is empty, the placer number is looked up; if that is also empty, the filler
        /// number is looked up. For example, an empty OrderNumber with placer "P1" uses the placer
        /// lookup, and the filler number is never checked. When all three are empty, it returns
        /// string.Empty and the caller skips the order.
        /// </summary>
        private string GetGalraNoOrderNumberForLabOrder(LabOrder labOrder)
        {
            if (labOrder.OrderNumber != string.Empty)
            {
                return labOrder.OrderNumber;
            }
            if (labOrder.PlacerOrderNumber != string.Empty)
            {
                return LabRepository.GetLabOrderNumberForPlacerOrderNumber(labOrder.PlacerOrderNumber);
            }
            if (labOrder.FillerOrderNumber != string.Empty)
            {
                return LabRepository.GetLabOrderNumberForFillerOrderNumber(labOrder.FillerOrderNumber);
            }
            return string.Empty;
        }

        /// <summary>
        /// Saves the edited IREM and the new PersonId against the current user's id. A false return
        /// becomes an exception, which the per-message MatchPerson reports as an Error.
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
